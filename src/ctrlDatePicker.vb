''' <summary>
''' Keeps a masked text box for typing a date and a DateTimePicker used as its calendar in step with
''' one SqlDateTime value. Typing reaches UpdateValue through txtDate_TextChanged; UpdateValue
''' parses the text in the current day/month/year order, stores the date or Null, colours the box
''' black or red, and copies a valid date into the picker. A date picked in the calendar is written
''' back to the box at close-up. The _bTextChanging and _bDTPChanging flags keep each write from
''' re-entering the other side's handler, and _bInit silences both handlers until Load. DateChanged
''' reports committed changes against a snapshot taken on entry.
''' </summary>
Public Class ctrlDatePicker

    Public Enum DateFormatTypes
        DMY
        MDY
        YMD
        Auto
    End Enum

    ''' <summary>
    ''' Always a concrete order, because Auto is mapped to DMY when it is set; the parsing,
    ''' formatting and mask code relies on this.
    ''' </summary>
    Private innerDateFormat As DateFormatTypes  ' format type : DMY | MDY | YMD not auto
    ''' <summary>
    ''' Holds what the caller set, Auto included, so the property reads back unchanged.
    ''' </summary>
    Private propDateFormat As DateFormatTypes   ' format type : DMY | MDY | YMD | Auto
    Private bAllowNull As Boolean
    ''' <summary>
    ''' Stays False until Load, so text and picker changes made while the form is built raise no
    ''' events.
    ''' </summary>
    Private _bInit As Boolean
    ' Events
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SelectedDropDown(ByVal sender As Object, ByVal e As Date)
    ''' <summary>
    ''' Carries the parsed Date, or Nothing when the text is empty or invalid.
    ''' </summary>
    Public Event TimeTextChanged(ByVal sender As Object, ByVal dtDate As Object)
    Public Event KeyPressCtrl(ByVal sender As Object, ByVal e As KeyPressEventArgs)

    ''' <summary>
    ''' Raised on leaving the control or pressing Enter, and only for a valid value.
    ''' </summary>
    Public Event DateChanged(ByVal sender As Object, ByVal sqlValue As SqlTypes.SqlDateTime) 'object? 在enter事件时发生改变
    ''' <summary>
    ''' Raised on every user edit, with the validity and the value that UpdateValue just stored.
    ''' </summary>
    Public Event TextChanged(ByVal sender As Object, ByVal bValid As Boolean, ByVal sqlValue As SqlTypes.SqlDateTime)

    ''' <summary>
    ''' Puts the picker behind the text box at the control's origin, so the picker's calendar button
    ''' stays reachable.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        Me.dtpDate.SendToBack()
        Me.dtpDate.Left = 0
        Me.dtpDate.Top = 0
        ' The control's height follows the picker, so a height set by the caller is overridden.
        Me.Height = Me.dtpDate.Height

        Me.dtpDate.Width = Me.Width

        Dim gr As System.Drawing.Graphics = Me.txtRef.CreateGraphics

        ' The gap between txtRef's outer width and its visible drawing width is the width its
        ' frame takes up.
        Dim otherSize As Integer = CInt(txtRef.Width - gr.VisibleClipBounds.Width)
        gr.Dispose()
        Me.txtDate.Left = Me.dtpDate.Margin.Left
        Me.txtDate.Top = Me.dtpDate.Margin.Top
        ' The text box covers the picker's width less that frame width and one pixel.
        Me.txtDate.Width = Me.Width - otherSize - 1
        MyBase.OnResize(e)

    End Sub


    Private Sub ctrlDatePicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _bInit = True
    End Sub 'ctrlDatePicker_Load 

    ' 获得字符串
    Private Function GetFormatedValue(ByVal dtDate As Date) As String
        ' Formats in the concrete order, never in Auto.
        Dim szFormat As String = GetFormateDateString(innerDateFormat)
        Return Format(dtDate, szFormat)
    End Function 'GetFormatedValue 

    ' 获得字符串
    Public Function GetFormatedValue() As String
        Dim szFormat As String = GetFormateDateString(innerDateFormat)
        ' An invalid box yields "" even though sqlValue is Null then anyway; a valid empty box
        ' yields "" too.
        If Not IsValid() OrElse sqlValue.IsNull Then
            Return ""
        Else
            Return Format(sqlValue.Value, szFormat)
        End If
    End Function 'GetFormatedValue 

    ' 获得字符串
    Public Shared Function GetFormatedValue(ByVal dtDate As Date, ByVal FormatType As DateFormatTypes) As String
        Dim szFormat As String = GetFormateDateString(FormatType)
        Return Format(dtDate, szFormat)
    End Function 'GetFormatedValue 

    ' 获得格式字符串 能够直接格式的, 不能是auto
    Private Shared Function GetFormateDateString(ByVal FormatType As DateFormatTypes) As String
        ' Precondition: FormatType must not be Auto; that case only asserts and returns Nothing.
        Select Case FormatType
            Case DateFormatTypes.DMY
                Return "dd/MM/yyyy"
            Case DateFormatTypes.MDY
                Return "MM/dd/yyyy"
            Case DateFormatTypes.YMD
                Return "yyyy/MM/dd"
            Case Else
                Debug.Assert(False)
        End Select 
    End Function 'GetFormateDateString 

    ' 获得蒙板
    Private Function GetFormateMask() As String
        ' DMY and MDY share one mask, because only the order of the digit groups differs.
        Select Case innerDateFormat
            Case DateFormatTypes.DMY
                Return "00/00/0000"
            Case DateFormatTypes.MDY
                Return "00/00/0000"
            Case DateFormatTypes.YMD
                Return "0000/00/00"
            Case Else
                Debug.Assert(False)
        End Select 
    End Function 'GetFormateMask 

    ' 获得 日期格式
    ' Attribute属性
    Public Property DateFormat() As DateFormatTypes
        Get
            Return propDateFormat
        End Get
        Set(ByVal Value As DateFormatTypes)
            propDateFormat = Value
            ' Auto behaves as DMY for masking, parsing and display.
            If (propDateFormat = DateFormatTypes.Auto) Then
                innerDateFormat = DateFormatTypes.DMY
            Else
                innerDateFormat = propDateFormat
            End If
            txtDate.Mask = Me.GetFormateMask()
            dtpDate.CustomFormat = GetFormateDateString(innerDateFormat)
            dtpDate.Format = DateTimePickerFormat.Custom

            ' Any text entered under the old order is dropped; once loaded, this change goes
            ' through txtDate_TextChanged like an edit.
            txtDate.Text = ""
        End Set
    End Property 'DateFormat 

    ' Data date
    ' 如果空, 返回空. 否则 返回 dateTime
    ' Attribute属性
    Public ReadOnly Property Value() As Object
        Get
            ' A Null sqlValue covers both an empty box and an invalid one; IsValid tells them
            ' apart.
            If (sqlValue.IsNull) Then
                Return Nothing
            Else
                Return sqlValue.Value
            End If
        End Get
    End Property 'Value 

    Public Function IsValid() As Boolean
        ' Validity is read back from the colour UpdateValue gave the text, so it reflects the last
        ' parse.
        Return txtDate.ForeColor = Color.Black
    End Function 'IsValid 

    ''' <summary>
    ''' Checks a text against the current order and the AllowNull rule without changing any state;
    ''' in DMY, "31/12/2020" passes and "31/02/2020" fails.
    ''' </summary>
    Public Function IsValid(ByVal szRef As String) As Boolean
        Dim bNull As Boolean = False
        Dim dtDate As DateTime
        Dim bError As Boolean = TextToDate(szRef, dtDate, bNull)
        Return (Not bError)
    End Function 'IsValid 

    ' 判断结果为空
    Private Shared Function IsNullDateText(ByVal szRef As String, ByVal FormatType As DateFormatTypes) As Boolean
        ' Empty text means null, and so does a text made only of blanks and separators, once
        ' trailing blanks are trimmed.
        Dim bNull As Boolean = False
        If szRef = "" Then
            bNull = True
        Else
            Select Case FormatType
                Case DateFormatTypes.DMY, DateFormatTypes.MDY
                    ' An empty DMY box reads as "  /  /    ", which trims to "  /  /"; taking out
                    ' the slashes at 5 and 2 leaves four blanks.
                    If szRef.Length = 6 Then
                        Dim szTmp As String = szRef.Remove(5, 1).Remove(2, 1)
                        If szTmp = "    " Then
                            bNull = True
                        End If
                    End If
                Case DateFormatTypes.YMD
                    ' For YMD, "    /  /" has slashes at 7 and 4; removing them leaves six blanks.
                    If szRef.Length = 8 Then
                        Dim szTmp As String = szRef.Remove(7, 1).Remove(4, 1)
                        If szTmp = "      " Then
                            bNull = True
                        End If
                    End If
                Case Else
                    Debug.Assert(False)
            End Select
        End If
        Return bNull
    End Function

    ''' <summary>
    ''' Also returns True on error, and adds the AllowNull rule: an empty text counts as an error
    ''' when nulls are not allowed.
    ''' </summary>
    Private Function TextToDate(ByVal szRef As String, ByRef dtDate As DateTime, ByRef bNull As Boolean) As Boolean
        Dim bError As Boolean = Me.TextToDate(szRef, dtDate, bNull, innerDateFormat)
        If (Not bError AndAlso bNull) Then
            ' A permitted null needs nothing more, so this branch is empty.
            If (bAllowNull) Then
            Else
                bError = True
            End If
        End If
        Return bError
    End Function

    Private Function TextToDate(ByVal szRef As String, ByRef dtDate As DateTime, ByRef bNull As Boolean, ByVal FormatType As DateFormatTypes) As Boolean
        ' Returns True on error. Empty text is no error; anything else must be one whole date in
        ' FormatType's order, within SqlDateTime's range.
        bNull = IsNullDateText(szRef, FormatType)
        If bNull Then Return False
        ' The text must match the whole pattern; a partly typed date such as "12/03/20" fails
        ' here.
        If Not DateTime.TryParseExact(szRef, GetFormateDateString(FormatType), Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dtDate) Then Return True
        ' Dates outside SqlDateTime's range are errors even when they parse, so "01/01/1700" is
        ' rejected because the range starts in 1753.
        Return dtDate < SqlTypes.SqlDateTime.MinValue.Value OrElse dtDate > SqlTypes.SqlDateTime.MaxValue.Value
    End Function

    ' Reads txtDate into sqlValue; the text colour records whether it was valid.
    Private Function UpdateValue() As Boolean
        Dim dtDate As DateTime
        Dim bNull As Boolean = False
        ' Mono's TextChanged sees the prompts in Text; they are read as blanks.
        If TextToDate(txtDate.Text.Replace(txtDate.PromptChar, " "c).TrimEnd(), dtDate, bNull) Then
            ' An invalid text clears the value; the picker keeps its last date.
            sqlValue = SqlTypes.SqlDateTime.Null
            txtDate.ForeColor = Color.Red
            Return False
        End If
        If bNull Then
            sqlValue = SqlTypes.SqlDateTime.Null
        Else
            sqlValue = New SqlTypes.SqlDateTime(dtDate)
            ' Only a real date reaches the picker, which cannot show null.
            SetDTPValue(dtDate)
        End If
        txtDate.ForeColor = Color.Black
        Return True
    End Function

    Private Sub SetDTPValue(ByVal dtDate As Date)
        ' Makes dtpDate_ValueChanged return early, so setting the picker from code raises no
        ' ValueChanged.
        _bDTPChanging = True
        dtpDate.Value = dtDate
        _bDTPChanging = False
    End Sub

    Private Sub SetTextBoxValue(ByVal szStr As String)
        ' Makes txtDate_TextChanged ignore this write; callers run UpdateValue themselves where
        ' needed.
        _bTextChanging = True
        txtDate.Text = szStr
        _bTextChanging = False
    End Sub

    ' 是否可以保存日期为空
    ' Attribute属性
    Public Property AllowNull() As Boolean
        Get
            Return bAllowNull
        End Get
        Set(ByVal Value As Boolean)
            bAllowNull = Value
            ' The current text is judged again, so an empty box can turn red or black at once.
            Me.UpdateValue()
        End Set
    End Property 'AllowNull 

    ' 返回 格式
    Public Function GetDateFormat() As DateFormatTypes
        Return innerDateFormat
    End Function 'GetDateFormat 

    ' 返回天
    Public Function Day() As Short
        ' Each accessor throws on a red box first and on an empty one second.
        If Not IsValid() Then
            Throw (New Exception("Date Error"))
        End If
        If sqlValue.IsNull Then
            Throw (New Exception("Date is null"))
        End If
        Dim dt As DateTime = sqlValue.Value
        Return CShort(dt.Day)
    End Function 'Day 

    Public Function Month() As Short
        If Not IsValid() Then
            Throw (New Exception("Date Error"))
        End If
        If sqlValue.IsNull Then
            Throw (New Exception("Date is null"))
        End If
        Dim dt As DateTime = sqlValue.Value
        Return CShort(dt.Month)
    End Function 'Month 

    Public Function Year() As Short
        If Not IsValid() Then
            Throw (New Exception("Date Error"))
        End If
        If sqlValue.IsNull Then
            Throw (New Exception("Date is null"))
        End If
        Dim dt As DateTime = sqlValue.Value
        Return CShort(dt.Year)
    End Function 'Year 

    Public Property ReadOnlyCtrl() As Boolean
        Get
            Return txtDate.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            txtDate.ReadOnly = Value
            ' Disabling the picker keeps the calendar from changing a read-only date.
            dtpDate.Enabled = Not Value
        End Set
    End Property 'ReadOnlyCtrl 

    ' 是否下拉 浮动窗口
    Private _bDropDown As Boolean
    ' 下拉时的日期
    Private _sqlDropDownDate As SqlTypes.SqlDateTime
    ' 是否是修改自身value引起的文本改变   总的来说，是用来区分能否触发textChanged事件
    Private _bTextChanging As Boolean
    ''' <summary>
    ''' Set only inside SetDTPValue.
    ''' </summary>
    Private _bDTPChanging As Boolean
    ''' <summary>
    ''' The last value parsed from the box; Null when the box is empty or invalid.
    ''' </summary>
    Private sqlValue As SqlTypes.SqlDateTime
    Public ReadOnly Property IsDropDown() As Boolean
        Get
            Return _bDropDown
        End Get
    End Property 'IsDropDown 

    ' 获得焦点时的判断
    Private _sqlWhenEnter As SqlTypes.SqlDateTime
    ''' <summary>
    ''' Together with _sqlWhenEnter, forms the snapshot that Leave and the Enter key compare
    ''' against.
    ''' </summary>
    Private _bValidWhenEnter As Boolean
    Private Sub ctrlDatePicker_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        _bValidWhenEnter = IsValid()
        ' _sqlWhenEnter is kept only from a valid state; the False flag makes Leave ignore it
        ' otherwise.
        If (IsValid) Then
            _sqlWhenEnter = sqlValue
        End If
    End Sub

    ' 离开焦点时的时候, 触发事件 刷新
    Private Sub ctrlDatePicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        ' Leaving always ends drop-down mode, even when the calendar did not close normally.
        _bDropDown = False
        ' 验证
        If (Not IsValid OrElse (_bValidWhenEnter AndAlso _sqlWhenEnter.Equals(sqlValue))) Then
        Else
            ' For example, entering with 01/01/2020 and leaving with the same date raises nothing,
            ' while entering red and leaving valid raises DateChanged even for the same date.
            RaiseEvent DateChanged(Me, sqlValue)
        End If
    End Sub

    Private Sub dtpDate_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDate.DropDown
        ' The snapshot lets close-up tell whether a different day was picked.
        _sqlDropDownDate = sqlValue
        _bDropDown = True
    End Sub

    ' At close-up a date picked in the calendar goes into the box and the value.
    Private Sub dtpDate_CloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDate.CloseUp
        _bDropDown = False
        ' Only the date part is kept, so a time held by the picker does not spoil the comparison.
        Dim dtDate As Date = dtpDate.Value.Date
        If Not _sqlDropDownDate.Equals(New SqlTypes.SqlDateTime(dtDate)) Then
            ' The guarded write skips the TextChanged handler, so UpdateValue is called directly
            ' next.
            SetTextBoxValue(GetFormatedValue(dtDate))
            UpdateValue()
            RaiseEvent SelectedDropDown(Me, dtDate)
        End If
    End Sub

    ' public 选择引发
    Private Sub dtpDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        ' Ignored before Load, during SetDTPValue and while the calendar is open; close-up reports
        ' through SelectedDropDown instead.
        If (Not _bInit) Then Return

        If (_bDTPChanging) Then Return

        If (_bDropDown) Then
        Else
            ' The picker, not this control, is passed as sender.
            RaiseEvent ValueChanged(sender, e)
        End If
    End Sub

    ' 按回车
    Private Sub txtDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDate.KeyDown
        e.Handled = False
        If (e.KeyCode = System.Windows.Forms.Keys.Enter) Then
            ' Enter is consumed here whether or not the date is valid.
            e.Handled = True
            If (IsValid()) Then
                ' Moving the snapshot forward keeps Leave from raising DateChanged again for the
                ' same value.
                _bValidWhenEnter = True
                _sqlWhenEnter = sqlValue
                RaiseEvent DateChanged(Me, sqlValue)
            End If
        End If
    End Sub

    Private Sub txtDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.TextChanged
        ' 调用时, 如果 调用代码是 _bInit 为真 "d/ / "
        If (Not _bInit) Then Return

        ' Writes from SetTextBoxValue are skipped; their callers update the value themselves.
        If (_bTextChanging) Then Return

        ' Runs on every keystroke, so a partly typed date turns the box red until it is complete.
        Dim bValid As Boolean = UpdateValue()

        RaiseEvent TextChanged(Me, bValid, sqlValue)

        If (bValid AndAlso Not sqlValue.IsNull) Then
            RaiseEvent TimeTextChanged(Me, sqlValue.Value)
        Else
            RaiseEvent TimeTextChanged(Me, Nothing)
        End If

    End Sub

    ' ctrlDatePicker  Text属性 改变样本文本内容
    ' Attribute属性
    Public Property SelectedText() As String
        Get
            Return txtDate.SelectedText
        End Get
        Set(ByVal Value As String)
            ' Goes through the box's own SelectedText, so the text is rebuilt through its mask.
            txtDate.SelectedText = Value
        End Set
    End Property 'SelectedText 

    ' Attribute属性
    Public Property SelectionStart() As Integer
        Get
            Return txtDate.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            txtDate.SelectionStart = Value
        End Set
    End Property 'SelectionStart 

    ' Attribute属性
    Public Property Text() As String
        Get
            Return txtDate.Text
        End Get
        Set(ByVal Value As String)
            txtDate.Text = Value
            ' Parsed here as well, because the TextChanged handler does nothing before Load.
            UpdateValue()
        End Set
    End Property 'Text 

    ' Methods

    Public Sub Copy()
        Clipboard.SetDataObject(txtDate.SelectedText)
    End Sub 'Copy 

    Public Sub Cut()
        Clipboard.SetDataObject(txtDate.SelectedText)
        ' Clearing the selection through SelectedText leaves mask prompts in place of the removed
        ' digits.
        txtDate.SelectedText = String.Empty
    End Sub 'Cut 

    Public Sub Paste()
        Dim data As IDataObject = Clipboard.GetDataObject
        ' Only text data is pasted; other clipboard formats are ignored.
        If data.GetDataPresent(DataFormats.Text) Then
            txtDate.SelectedText = CType(data.GetData(DataFormats.Text), String)
        End If
    End Sub 'Paste 

    Public Sub SelectAll()
        txtDate.SelectAll()
    End Sub 'SelectAll 

    ' preprocess text
    Public Overrides Function PreProcessMessage(ByRef msg As Windows.Forms.Message) As Boolean
        ' Gives CtrlPreProcessMessage the first chance; the message reaches the base class only
        ' when the hook returns False.
        If Not CtrlPreProcessMessage(Me, Me, msg) Then
            Return MyBase.PreProcessMessage(msg)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A hook for subclasses. The inner masked box also calls it with this control and itself as
    ''' senderItem, so an override sees keys from both.
    ''' </summary>
    Public Overridable Function CtrlPreProcessMessage(ByVal senderControl As Object, ByVal senderItem As Object, ByRef msg As Windows.Forms.Message) As Boolean
        Return False
    End Function 'CtrlPreProcessMessage

    Private Sub txtDate_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtDate.KeyPress
        ' Passed on with this control as sender, and e is shared, so a handler that sets Handled
        ' affects the text box.
        RaiseEvent KeyPressCtrl(Me, e)
    End Sub
End Class
