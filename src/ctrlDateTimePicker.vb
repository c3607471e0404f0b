''' <summary>
''' A date entry control that lays a masked text box (txtDate) over a date picker (dtpDate) and
''' keeps both in step with objValue, which holds either DBNull or a Date. Typed text is parsed by
''' VerifyValue on each text change, on Enter and when the box is left, while picker changes are
''' copied back to the text and value by dtpDate_TextChanged. The Value setter raises bValueChanging
''' so that the text it writes is not parsed again. While the drop-down is open,
''' dtpDate_ValueChanged records each browsed date and puts back the previous one, and CloseUp
''' applies the last pick. DateFormat sets the picker format and mask, and VerifyValue locates the
''' day, month and year fields from that format.
''' </summary>
Public Class ctrlDateTimePicker

#Region "Members"
    ''' <summary>
    ''' Either DBNull for "no date" or a Date; Value, VerifyValue and the picker handlers all
    ''' overwrite it.
    ''' </summary>
    Private objValue            As Object = Convert.DBNull
    ''' <summary>
    ''' Format actually in use; until DateFormat is set it holds the enum's zero value, DMY.
    ''' </summary>
    Private innerDateFormat     As DateFormatTypes
    Private propDateFormat      As DateFormatTypes = DateFormatTypes.Auto
    Private bChecked            As Boolean = False
    Private bAllowNull          As Boolean = True
    ''' <summary>
    ''' False after a failed parse, when the text is also shown in red.
    ''' </summary>
    Private ValidInput          As Boolean = True
    Public Enum DateFormatTypes
        DMY
        MDY
        YMD
        Auto
    End Enum
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SelectedDropDown(ByVal sender As Object, ByVal e As Date)
    Public Event TimeTextChanged(ByVal sender As Object, ByVal dtDate As Object)
    ''' <summary>
    ''' True between the picker's DropDown and its CloseUp, or until the control or text box is
    ''' left.
    ''' </summary>
    Private bDropDown As Boolean = False
    ''' <summary>
    ''' dtPrevDate is the picker date when the drop-down opened; dtLastSelectedDate is the last date
    ''' browsed while it was open.
    ''' </summary>
    Dim dtPrevDate, dtLastSelectedDate As Date

    ''' <summary>
    ''' Re-entrancy guard checked by txtDate_TextChanged and dtpDate_ValueChanged.
    ''' </summary>
    Dim bValueChanging As Boolean = False
#End Region

#Region "Methods"

    Public ReadOnly Property isValid() As Boolean
        Get
            Return ValidInput
        End Get
    End Property

    Public Shadows Property AllowNull() As Boolean
        Get
            Return bAllowNull
        End Get

        Set(ByVal Value As Boolean)
            bAllowNull = Value
            ' Disallowing null fills the text with today, but objValue keeps its current value;
            ' allowing null clears both.
            txtDate.Text = IIf(bAllowNull, "", getDTPFormatedValue(Date.Today.Date))
            If bAllowNull Then
                Me.Value = Convert.DBNull
            End If
        End Set
    End Property

    Public ReadOnly Property IsDropDown() As Boolean
        Get
            Return bDropDown
        End Get
    End Property

    Public Property Checked() As Boolean
        Get
            Return bChecked
        End Get
        Set(ByVal Value As Boolean)
            bChecked = Value
        End Set
    End Property

    Public Property DateFormat() As DateFormatTypes
        Get
            Return propDateFormat
        End Get
        Set(ByVal Value As DateFormatTypes)
            propDateFormat = Value
            ' Auto resolves to DMY.
            If propDateFormat = DateFormatTypes.Auto Then
                innerDateFormat = DateFormatTypes.DMY
            Else
                innerDateFormat = propDateFormat
            End If

            ' The CustomFormat strings must match those in VerifyValue exactly, because
            ' VerifyValue picks the field positions by comparing against them.
            Select Case innerDateFormat
                Case DateFormatTypes.DMY
                    dtpDate.CustomFormat = "dd/MM/yyyy"
                    txtDate.Mask = "##/##/####"
                Case DateFormatTypes.MDY
                    dtpDate.CustomFormat = "MM/dd/yyyy"
                    txtDate.Mask = "##/##/####"
                Case DateFormatTypes.YMD
                    dtpDate.CustomFormat = "yyyy/MM/dd"
                    txtDate.Mask = "####/##/##"
            End Select
        End Set
    End Property

    Public Function GetDateFormat() As DateFormatTypes
        Return innerDateFormat
    End Function

    Public ReadOnly Property Day() As Short
        Get
            ' Day, Month and Year read the picker rather than objValue and give 0 when there is no
            ' date; IIf evaluates both branches, so the picker is read in either case.
            Return IIf(IsDBNull(objValue) OrElse IsNothing(objValue), 0, dtpDate.Value.Day)
        End Get
    End Property

    Public ReadOnly Property Month() As Short
        Get
            Return IIf(IsDBNull(objValue) OrElse IsNothing(objValue), 0, dtpDate.Value.Month)
        End Get
    End Property

    Public ReadOnly Property Year() As Short
        Get
            Return IIf(IsDBNull(objValue) OrElse IsNothing(objValue), 0, dtpDate.Value.Year)
        End Get
    End Property
    Public Property ReadOnlyCtrl() As Boolean
        Get
            Return txtDate.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            txtDate.ReadOnly = Value
            ' Disabling the picker stops the drop-down from changing a read-only value.
            dtpDate.Enabled = Not Value
        End Set
    End Property

    Public Property Value() As Object
        Get
            Return objValue
        End Get
        Set(ByVal Value As Object)
            Try
                ' Blocks txtDate_TextChanged from reparsing the text written below.
                bValueChanging = True
                dtpDate.SuspendLayout()
                txtDate.SuspendLayout()
                objValue = Value
                ' The empty strings match the mask with no digits typed, which VerifyValue also
                ' treats as null.
                If IsDBNull(objValue) OrElse IsNothing(objValue) Then
                    Select Case innerDateFormat
                        Case DateFormatTypes.DMY
                            txtDate.Text = "  /  /"
                        Case DateFormatTypes.MDY
                            txtDate.Text = "  /  /"
                        Case DateFormatTypes.YMD
                            txtDate.Text = "    /  /"
                    End Select


                Else
                    Debug.Assert(TypeOf objValue Is Date) 'hela tiden

                    ' Members are late-bound on Object, so a value that is not a Date throws and
                    ' ends in the catch; the time of day is dropped.
                    dtpDate.Value = New Date(objValue.Year, objValue.Month, objValue.Day)

                    txtDate.Text = getDTPFormatedValue(objValue)
                End If
                txtDate.ForeColor = Color.Black
                ValidInput = True

            Catch ex As Exception
                ' Only objValue is reset here; the text, colour and ValidInput keep whatever they
                ' held before the failure.
                objValue = Convert.DBNull
            End Try
            dtpDate.ResumeLayout()
            txtDate.ResumeLayout()
            bValueChanging = False

        End Set
    End Property
    Public ReadOnly Property SQLValue() As Object
        Get
            If IsDBNull(objValue) Then
                Return Convert.DBNull
            Else
                ' Quoted slashes are literal, so the result is always yyyy/MM/dd whatever the
                ' culture's date separator.
                Return Format(objValue, "yyyy'/'MM'/'dd")
            End If
        End Get
    End Property
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The picker fills the control behind the text box and sets its height.
        dtpDate.SendToBack()
        dtpDate.Left = 0
        dtpDate.Top = 0

        Me.Height = dtpDate.Height
        dtpDate.Width = Me.Width
        Dim g As Graphics = txtRef.CreateGraphics

        ' Frame size measured on txtRef: for example a width of 100 with a drawable width of 96
        ' gives 4, so a control 150 wide makes txtDate 145 wide.
        Dim otherSize As Integer = txtRef.Width - g.VisibleClipBounds.Width
        g.Dispose()

        txtDate.Left = dtpDate.Margin.Left
        txtDate.Top = dtpDate.Margin.Top
        txtDate.Width = Me.Width - otherSize - 1
        MyBase.OnResize(e)
    End Sub
    Private Function getDTPFormatedValue(ByVal val As Date) As String
        Select Case innerDateFormat
            Case DateFormatTypes.DMY
                Return Format$(val, "dd/MM/yyyy")
            Case DateFormatTypes.MDY
                Return Format$(val, "MM/dd/yyyy")
            Case DateFormatTypes.YMD
                Return Format$(val, "yyyy/MM/dd")
            ' Reached only if innerDateFormat were Auto, which DateFormat never stores.
            Case Else
                Return ""
        End Select
    End Function
    Private Sub ctrlDateTimePicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        bDropDown = False
    End Sub

    Private Sub ctrlDateTimePicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Repeats the DateFormat setup so that a control whose DateFormat was never set still gets
        ' the DMY format and mask.
        Select Case innerDateFormat
            Case DateFormatTypes.DMY
                dtpDate.CustomFormat = "dd/MM/yyyy"
                txtDate.Mask = "##/##/####"
            Case DateFormatTypes.MDY
                dtpDate.CustomFormat = "MM/dd/yyyy"
                txtDate.Mask = "##/##/####"
            Case DateFormatTypes.YMD
                dtpDate.CustomFormat = "yyyy/MM/dd"
                txtDate.Mask = "####/##/##"
        End Select
        ' CustomFormat takes effect only with the Custom format.
        dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        dtpDate.DropDownAlign = System.Windows.Forms.LeftRightAlignment.Right
        ' Mono raises the mask's TextChanged while Text still shows the prompts, so the text is
        ' checked again.
        VerifyValue()

        ' A control that disallows null starts on today's date.
        If Not bAllowNull Then
            dtpDate.Value = Date.Today.Date
            txtDate.Text = getDTPFormatedValue(dtpDate.Value)
        End If
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub txtDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDate.KeyDown
        e.Handled = False
        If e.KeyCode = Keys.Enter Then
            VerifyValue()
            ' Marked handled so that Enter goes no further once the text has been parsed.
            e.Handled = True
        End If

    End Sub
    Private Sub txtDate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.Leave
        bDropDown = False
        VerifyValue()
    End Sub
    ''' <summary>
    ''' Parses the masked text into objValue; non-digits, a partly typed field, an impossible date
    ''' such as month 13 and an empty value when null is disallowed all end in the catch, which sets
    ''' DBNull, red text and ValidInput False.
    ''' </summary>
    Private Sub VerifyValue()
        Dim bNull As Boolean = False
        Dim iDay, iMonth, iYear As Integer
        ' The mask shows the culture's date separator where it has a slash.
        Dim szText As String = txtDate.Text.Replace(txtDate.Culture.DateTimeFormat.DateSeparator, "/")
        Try
            If dtpDate.CustomFormat = "dd/MM/yyyy" Then
                If szText = "  /  /" Then
                    bNull = True
                Else
                    ' Positions assume one-character separators: for dd/MM/yyyy, characters 0-1
                    ' are the day, 3-4 the month and 6 onward the year.
                    iYear = CInt(txtDate.Text.Substring(6))
                    iMonth = CInt(txtDate.Text.Substring(3, 2))
                    iDay = CInt(txtDate.Text.Substring(0, 2))
                End If
            ElseIf dtpDate.CustomFormat = "MM/dd/yyyy" Then
                If szText = "  /  /" Then
                    bNull = True
                Else
                    iYear = CInt(txtDate.Text.Substring(6))
                    iMonth = CInt(txtDate.Text.Substring(0, 2))
                    iDay = CInt(txtDate.Text.Substring(3, 2))
                End If
            ElseIf dtpDate.CustomFormat = "yyyy/MM/dd" Then
                If szText = "    /  /" Then
                    bNull = True
                Else
                    iYear = CInt(txtDate.Text.Substring(0, 4))
                    iMonth = CInt(txtDate.Text.Substring(5, 2))
                    iDay = CInt(txtDate.Text.Substring(8, 2))
                End If
            End If
            ' An empty mask gives DBNull when allowed; otherwise the throw routes it to the same
            ' failure path as bad input.
            If bNull AndAlso AllowNull Then
                objValue = Convert.DBNull
                txtDate.ForeColor = Color.Black
                ValidInput = True
                Exit Sub
            ElseIf bNull AndAlso Not AllowNull Then
                Throw New Exception("Not Allow Null")
            End If
            ' The Date constructor rejects impossible combinations such as day 31 in month 4;
            ' changing the picker then rewrites the text through dtpDate_TextChanged.
            objValue = New Date(iYear, iMonth, iDay)
            dtpDate.Value = New Date(iYear, iMonth, iDay)
            txtDate.ForeColor = Color.Black
            ValidInput = True
        Catch ex As Exception
            objValue = Convert.DBNull
            txtDate.ForeColor = Color.Red
            ValidInput = False
        End Try

    End Sub
    Private Sub dtpDate_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.CloseUp
        bDropDown = False
        ' Because bDropDown is already False, this assignment passes through dtpDate_ValueChanged
        ' and raises ValueChanged; SelectedDropDown follows only if the pick differs from the date
        ' at opening.
        If Not dtpDate.Focused Then
            dtpDate.Value = dtLastSelectedDate
            If dtPrevDate <> dtpDate.Value Then
                RaiseEvent SelectedDropDown(sender, dtpDate.Value)
            End If
        End If
        txtDate.Focus()
        txtDate.SelectAll()
    End Sub

    Private Sub dtpDate_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.DropDown
        ' Snapshot taken at opening, so CloseUp can tell whether the pick changed anything.
        dtLastSelectedDate = dtpDate.Value
        dtPrevDate = dtpDate.Value
        bDropDown = True
    End Sub

    Private Sub dtpDate_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.Resize
    End Sub

    ''' <summary>
    ''' This keeps text and value in step with the picker after any picker change. Mono's picker
    ''' raises only ValueChanged when its value changes, so that is handled too.
    ''' </summary>
    Private Sub dtpDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.TextChanged, dtpDate.ValueChanged
        Try
            ' Writing the text triggers txtDate_TextChanged, which reparses it unless
            ' bValueChanging is set.
            txtDate.Text = getDTPFormatedValue(dtpDate.Value)
            objValue = dtpDate.Value
            txtDate.ForeColor = Color.Black
            ValidInput = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    Private Sub dtpDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        ' While the drop-down is open, each change is recorded and then undone, so the previous
        ' date stays in place until CloseUp; the guard stops the restoring assignment from
        ' re-entering.
        If bDropDown Then
            If bValueChanging Then Exit Sub
            bValueChanging = True
            dtLastSelectedDate = dtpDate.Value
            dtpDate.Value = dtPrevDate
            bValueChanging = False
            Exit Sub
        End If
        RaiseEvent ValueChanged(sender, e)
    End Sub

    Public Sub clear()
        If bAllowNull Then
            txtDate.Text = ""
            Value = Convert.DBNull
            ValidInput = True
        Else
            ' Without null, clearing resets to today instead.
            Value = Date.Today
            ValidInput = True
        End If
        txtDate.ForeColor = Color.Black
    End Sub

    Private Sub txtDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.TextChanged
        ' Ignores the text written by the Value setter.
        If bValueChanging Then Exit Sub

        VerifyValue()
        If isValid Then
            ' Listeners receive either a Date or Nothing, never DBNull; an invalid entry also
            ' sends Nothing.
            RaiseEvent TimeTextChanged(Me, IIf(objValue Is DBNull.Value, Nothing, objValue))

        Else
            RaiseEvent TimeTextChanged(Me, Nothing)

        End If
    End Sub
#End Region
End Class
