''' <summary>
''' Turns a ComboBox bound to a DataTable into a multi-line picker whose list entries show the
''' Cr-separated lines of the ItemMember column, with the first line optionally bold and a separator
''' under each entry. A TextBox, txtText, is laid over the combo's edit area, and selection changes
''' copy the combo text into it. The DataSource setter first counts the longest entry's lines in
''' calMaxItemLine and then binds. After that, MeasureItem gives every entry the same height (line
''' count times the tallest line) and widens the drop-down, and DrawItem paints the lines at that
''' pitch. ItemMember, DisplayMember and ValueMember must all be set before DataSource, or
''' MeasureItem throws. Most public members forward to the inner combo, and its events are raised
''' again under this control's own event names.
''' </summary>
Public Class ctrlComboMultiLine

#Region "Variables for adaption"
    ''' <summary>
    ''' Starts at 50 and only grows: MeasureItem keeps the larger of this and each measured width,
    ''' so a new data source never makes the drop-down narrower than an earlier one.
    ''' </summary>
    Dim _nDropDownWidth As Integer = 50
    Dim _nDropDownHeight As Integer = 20
    Dim _bBoldInFirstLine As Boolean = False
    Dim _ItemMember As String = ""
    ''' <summary>
    ''' The tallest single line that MeasureItem has seen over all entries. It is never reset, and
    ''' DrawItem uses it as the vertical pitch between lines.
    ''' </summary>
    Dim _nItemStringHeight As Integer = 0
    ''' <summary>
    ''' The line count of the longest entry in the current table, set by calMaxItemLine. Every list
    ''' slot is this many lines tall.
    ''' </summary>
    Dim _MaxItemLine As Integer = 0
    'define another read-only flag, the original one doesn't work!!!
    Private lcbCtrlReadOnly As Boolean = False
#End Region

#Region "New Events for adaption"
    Public Event DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event CBLostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
    Public Event DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "Load control to set some properties"
    ''' <summary>
    ''' IntegralHeight makes the drop-down list show only whole entries.
    ''' </summary>
    Private Sub ctrlComboMultiLine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ''''''only set to true here
        Me.cbCombo.IntegralHeight = True
    End Sub
#End Region

#Region "Resize control"
    ''' <summary>
    ''' Lays out the child controls so the combo fills the control and txtText covers its edit area.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        Dim nScrollWidth As Integer
        Dim g As Graphics = txtRef.CreateGraphics()
        ' The gap between txtRef's outer width and its drawable width gives the width to keep
        ' clear on the right. For example, if txtRef is 100 wide and its clip width is 83,
        ' nScrollWidth is 17.
        nScrollWidth = CInt(txtRef.Width - g.VisibleClipBounds.Width)
        g.Dispose()
        cbCombo.Left = 0
        cbCombo.Top = 0
        cbCombo.Width = Me.Width
        ' The edit-portion height follows the control height, so the combo fills the control
        ' vertically.
        cbCombo.ItemHeight = Me.Height - cbCombo.Margin.Vertical
        txtText.Left = cbCombo.Margin.Left
        txtText.Top = cbCombo.Margin.Top
        ' Leaves nScrollWidth + 1 pixels uncovered at the right. With a control 200 wide and
        ' nScrollWidth 17, txtText is 182 wide.
        txtText.Width = Me.Width - nScrollWidth - 1
        txtText.Height = Me.Height - txtText.Top - cbCombo.Margin.Bottom
        ' The base handler runs only after the children are placed.
        MyBase.OnResize(e)
    End Sub
#End Region

#Region "control Combobox and textbox"
    'Combobox Drawing
    Private Sub cbCombo_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cbCombo.DrawItem
        'Check output text
        If _ItemMember = "" Then Exit Sub

        ' The text is read by column name, so both member names are needed. Index -1 means there
        ' is no entry to paint.
        If cbCombo.DisplayMember = "" OrElse cbCombo.ValueMember = "" OrElse (e.Index = -1) Then Exit Sub

        'wondering if any valid datasource
        Debug.Assert(TypeOf cbCombo.DataSource Is DataTable) 'should be a datatable object
        e.DrawBackground()
        ' The ComboBoxEdit state marks the paint of the edit portion. It shows the DisplayMember
        ' text, with no bold line and no separator.
        Dim bComboboxText As Boolean = ((e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit)
        Dim strItem As String()

        Dim strSelect As String
        If bComboboxText Then
            'does not mean it is selected,but means it the drawing of the text showing in the textbox
            strSelect = CStr(CType(cbCombo.DataSource, DataTable).Rows(e.Index).Item(cbCombo.DisplayMember))
        Else
            strSelect = CStr(CType(cbCombo.DataSource, DataTable).Rows(e.Index).Item(_ItemMember))
        End If
        ' On empty text only the background is painted: no separator, no focus rectangle and no
        ' DrawItem event.
        If strSelect = "" Then Exit Sub


        ' Splitting on Cr alone turns "A" & CrLf & "B" into "A" and Lf & "B". The loop removes the
        ' stray Lf, then draws line k at Top + k * _nItemStringHeight, so with a height of 15 the
        ' second line sits at Top + 15.
        strItem = strSelect.Split(ControlChars.Cr) 'character return
        Dim textBrush As New SolidBrush(e.ForeColor), boldFont As New Font(e.Font, FontStyle.Bold)
        For k As Integer = 0 To strItem.Length - 1
            strItem(k) = strItem(k).Replace(ControlChars.Cr, "")
            strItem(k) = strItem(k).Replace(ControlChars.Lf, "")
            ' Bold is applied only in the list, never in the edit portion.
            If Not bComboboxText AndAlso _bBoldInFirstLine AndAlso k = 0 Then
                e.Graphics.DrawString(strItem(k), _
                boldFont, _
                textBrush, _
                0.0F, CSng(e.Bounds.Top + k * _nItemStringHeight))
            Else
                e.Graphics.DrawString(strItem(k), e.Font, textBrush, 0.0F, CSng(e.Bounds.Top + k * _nItemStringHeight))
            End If
        Next k
        textBrush.Dispose()
        boldFont.Dispose()

        If Not bComboboxText Then
            ' The separator marks the last pixel row of the fixed slot that MeasureItem sized.
            ' With _MaxItemLine 2, a line height of 15 and Top 30, it is drawn at y = 59, just
            ' above the next entry at 60.
            Dim nPosition As Integer = e.Bounds.Top + _MaxItemLine * _nItemStringHeight - 1
            e.Graphics.DrawLine(Pens.Black, 0, nPosition, e.Bounds.Right, nPosition)
        End If


        e.DrawFocusRectangle()
        ' Handlers receive the event after this control has drawn, so anything they paint lies on
        ' top.
        RaiseEvent DrawItem(sender, e)
    End Sub

#Region "adjust Draw format"
    'adjust DrawMode
    Private Sub calMaxItemLine(ByVal dataobj As Object)
        ' _MaxItemLine is counted again for each table. n counts the lines in all rows. For rows
        ' "A" & Cr & "B" and "C", n = 3 and _MaxItemLine = 2.
        If dataobj Is Nothing Then Exit Sub
        ' Recounted for each table. A Nothing source returns above, leaving the old count and
        ' MaxDropDownItems unchanged.
        _MaxItemLine = 0
        Dim obj As DataTable = CType(dataobj, DataTable)
        Dim n As Integer = 0
        Dim k As Integer
        For k = 0 To obj.Rows.Count - 1
            ' Reads the ItemMember column, so ItemMember has to be set before DataSource is
            ' assigned.
            Dim strItem As String = CStr(obj.Rows.Item(k).Item(_ItemMember))
            If strItem = "" Then Continue For
            Dim strItems As String() = strItem.Split(ControlChars.Cr)
            n += strItems.Length

            _MaxItemLine = CInt(IIf(_MaxItemLine > strItems.Length, _MaxItemLine, strItems.Length))
        Next k
        ' Uses the total line count over all rows, not the row count, and falls back to 1 when no
        ' row has text.
        cbCombo.MaxDropDownItems = CInt(IIf(n = 0, 1, n))
    End Sub

    ''' <summary>
    ''' Gives every entry one uniform height and grows the shared widths. Which column it reads
    ''' depends on the member names already being set.
    ''' </summary>
    Private Sub cbCombo_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles cbCombo.MeasureItem
        'Once the value members changed ,then call the meastureitem
        'Default ItemHeight:16
        'selected width and height

        If _ItemMember = "" OrElse cbCombo.DisplayMember = "" OrElse cbCombo.ValueMember = "" Then
            ' Fails here, while the new rows are being measured, when any member name is still
            ' empty.
            Throw New Exception("Data Source must be set after 'ItemMember','DisplayMember' and 'ValueMember'")
        End If
        Debug.Assert(TypeOf cbCombo.DataSource Is DataTable)
        Dim sizef As SizeF


        Dim strItem As String = CStr(CType(cbCombo.DataSource, DataTable).Rows(e.Index).Item(_ItemMember))
        ' An empty entry gets zero height and leaves the shared line height and width unchanged.
        If strItem = "" Then e.ItemHeight = 0 : Exit Sub


        Dim strItems As String() = strItem.Split(ControlChars.Cr)
        Dim nHeight As Integer = 0
        Dim nWidth As Integer = 0
        For k As Integer = 0 To strItems.Length - 1
            strItems(k) = strItems(k).Replace(ControlChars.Cr, "")
            strItems(k) = strItems(k).Replace(ControlChars.Lf, "")
            ' The first line is measured in bold only when DrawItem will also draw it bold, so the
            ' measured sizes match the drawn text.
            If _bBoldInFirstLine AndAlso k = 0 Then
                Using boldFont As New Font(cbCombo.Font, FontStyle.Bold)
                    sizef = e.Graphics.MeasureString(strItems(k), boldFont)
                End Using
            Else
                sizef = e.Graphics.MeasureString(strItems(k), cbCombo.Font)
            End If
            ' CInt rounds the Single, so 14.6 becomes 15. The value is a running maximum across
            ' every entry measured so far.
            _nItemStringHeight = CInt(IIf(_nItemStringHeight > sizef.Height, _nItemStringHeight, sizef.Height))
            nHeight = CInt(nHeight + sizef.Height)
            nWidth = CInt(IIf(sizef.Width > nWidth, sizef.Width, nWidth))
        Next k

        'calculate the maximum drop down item
        nWidth += SystemInformation.VerticalScrollBarWidth + 5 'sizef - width + margin=5
        _nDropDownWidth = CInt(IIf(_nDropDownWidth > nWidth, _nDropDownWidth, nWidth))
        e.ItemWidth = _nDropDownWidth
        ' Every entry gets the full slot whatever its own line count. A one-line entry with
        ' _MaxItemLine 3 and a line height of 15 is 45 tall.
        e.ItemHeight = _MaxItemLine * _nItemStringHeight
        cbCombo.DropDownWidth = _nDropDownWidth

    End Sub
#End Region

#Region " Control ReadOnly status "

#Region "README please, first Read-Only functions on Control "
    'If we want ComboBox be told ReadOnly ,we can not set some properties to be not read only and 
    'set enabled properties to false,except in a caes that the DropDownStyle is DropDownList as 
    'reference to the MSDN, then we can not avoid Delegate, so in a word we discard readonly property
    'directly,now imlement all properties in the Extended ComboBox model 
#End Region


    ''' <summary>
    ''' Setting this applies the change at once through CtrlTraffic.
    ''' </summary>
    <System.ComponentModel.Category("Extended ComboBox")> Public Property ReadOnlyCtrl() As Boolean
        Get
            Return lcbCtrlReadOnly
        End Get
        Set(ByVal Value As Boolean)
            lcbCtrlReadOnly = Value
            'Deal with txtText first
            CtrlTraffic()
        End Set
    End Property

    Private Sub CtrlTraffic()
        txtText.ReadOnly = lcbCtrlReadOnly
        cbCombo.Enabled = Not lcbCtrlReadOnly
    End Sub

    ''' <summary>
    ''' Changes made straight on the returned combo skip this control's bookkeeping. For example,
    ''' setting its DataSource does not run calMaxItemLine.
    ''' </summary>
    <System.ComponentModel.Category("Extended ComboBox")> Public ReadOnly Property GetComboBox() As ComboBox
        Get
            Return cbCombo
        End Get
    End Property

#End Region

#Region "Data Properties for Extended Combobox control"

    <System.ComponentModel.Category("Extended ComboBox")> Public ReadOnly Property Items() As ComboBox.ObjectCollection
        Get
            Return cbCombo.Items
        End Get
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property SelectedIndex() As Integer
        Get
            Return cbCombo.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            cbCombo.SelectedIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' BackColor and ForeColor reach only the combo, not txtText.
    ''' </summary>
    <System.ComponentModel.Category("Extended ComboBox")> Public Property BackColor() As Color
        Get
            Return cbCombo.BackColor
        End Get
        Set(ByVal Value As Color)
            cbCombo.BackColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property ForeColor() As Color
        Get
            Return cbCombo.ForeColor
        End Get
        Set(ByVal Value As Color)
            cbCombo.ForeColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property SelectedItem() As Object
        Get
            Return cbCombo.SelectedItem
        End Get
        Set(ByVal Value As Object)
            cbCombo.SelectedItem = Value
        End Set
    End Property


    <System.ComponentModel.Category("Extended ComboBox")> Public Property SelectedText() As String
        Get
            Return cbCombo.SelectedText
        End Get
        Set(ByVal Value As String)
            ' In DropDownList there is no editable text, so the value is silently ignored.
            ' SelectionLength and SelectionStart below behave the same way.
            If cbCombo.DropDownStyle = ComboBoxStyle.DropDownList Then Exit Property
            cbCombo.SelectedText = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property SelectedValue() As Object
        Get
            Return cbCombo.SelectedValue
        End Get
        Set(ByVal Value As Object)
            cbCombo.SelectedValue = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property SelectionLength() As Integer
        Get
            Return cbCombo.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            If cbCombo.DropDownStyle = ComboBoxStyle.DropDownList Then Exit Property
            cbCombo.SelectionLength = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property SelectionStart() As Integer
        Get
            Return cbCombo.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            If cbCombo.DropDownStyle = ComboBoxStyle.DropDownList Then Exit Property
            cbCombo.SelectionStart = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Binding goes through here so the line count is ready for the drawing code.
    ''' </summary>
    <System.ComponentModel.Category("Data Item")> Public Property DataSource() As Object
        Get
            Return cbCombo.DataSource
        End Get
        Set(ByVal Value As Object)
            ' Counting comes before binding, so _MaxItemLine is current when the combo measures
            ' the new rows.
            calMaxItemLine(Value)
            cbCombo.DataSource = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Item")> Public Property DisplayMember() As String
        Get
            Return cbCombo.DisplayMember
        End Get
        Set(ByVal Value As String)
            cbCombo.DisplayMember = Value
        End Set
    End Property

    <System.ComponentModel.Category("Data Item")> Public Property ValueMember() As String
        Get
            Return cbCombo.ValueMember
        End Get
        Set(ByVal Value As String)
            cbCombo.ValueMember = Value
        End Set
    End Property

    ''' <summary>
    ''' Names the column holding the multi-line list text, while DisplayMember supplies the
    ''' edit-portion text.
    ''' </summary>
    <System.ComponentModel.Category("Data Item")> Public Property ItemMember() As String
        Get
            Return _ItemMember
        End Get
        Set(ByVal Value As String)
            _ItemMember = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property BoldInFirstLine() As Boolean
        Get
            Return _bBoldInFirstLine
        End Get
        Set(ByVal Value As Boolean)
            _bBoldInFirstLine = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property Sorted() As Boolean
        Get
            Return cbCombo.Sorted
        End Get
        Set(ByVal Value As Boolean)
            cbCombo.Sorted = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property MaxDropDownItems() As Integer
        Get
            Return cbCombo.MaxDropDownItems
        End Get
        Set(ByVal Value As Integer)
            cbCombo.MaxDropDownItems = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property DropDownWidth() As Integer
        Get
            Return cbCombo.DropDownWidth
        End Get
        Set(ByVal Value As Integer)
            cbCombo.DropDownWidth = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Property DroppedDown() As Boolean
        Get
            Return cbCombo.DroppedDown
        End Get
        Set(ByVal Value As Boolean)
            cbCombo.DroppedDown = Value
        End Set
    End Property

    ''' <summary>
    ''' Searches through the combo's own FindString, which matches the displayed text of each entry.
    ''' </summary>
    <System.ComponentModel.Category("Extended ComboBox")> Public Function FindString(ByVal s As String) As Integer
        Return cbCombo.FindString(s)
    End Function

    <System.ComponentModel.Category("Extended ComboBox")> Public Function FindString(ByVal s As String, ByVal startIndex As Integer) As Integer
        Return cbCombo.FindString(s, startIndex)
    End Function

    <System.ComponentModel.Category("Extended ComboBox")> Public Function FindStringExact(ByVal s As String) As Integer
        Return cbCombo.FindStringExact(s)
    End Function

    <System.ComponentModel.Category("Extended ComboBox")> Public Function FindStringExact(ByVal s As String, ByVal startIndex As Integer) As Integer
        Return cbCombo.FindStringExact(s, startIndex)
    End Function
#End Region

#Region "Text Property"
    <System.ComponentModel.Category("Extended ComboBox")> Public ReadOnly Property GetTextBox() As TextBox
        Get
            Return txtText
        End Get
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> Public Overloads Property Text() As String
        Get
            Return GetText()
        End Get
        Set(ByVal Value As String)
            'Must be careful
            Dim lIndex As Integer = -1
            ' Editable styles take the text as typed, with no lookup, so a value that is not in
            ' the list is accepted.
            If cbCombo.DropDownStyle = ComboBoxStyle.DropDown Or _
              cbCombo.DropDownStyle = ComboBoxStyle.Simple Then
                cbCombo.Text = Value
            Else
                ' DropDownList needs a DataTable source. Setting SelectedIndex raises
                ' SelectedIndexChanged, which also copies the text into txtText.
                With CType(cbCombo.DataSource, DataTable)
                    Dim k As Integer
                    For k = 0 To .Rows.Count - 1
                        ' The match is on ItemMember, or on DisplayMember, which the getter
                        ' returns. The first matching row wins, and no match throws.
                        If .Rows(k).Item(_ItemMember) = Value OrElse .Rows(k).Item(cbCombo.DisplayMember) = Value Then
                            lIndex = k
                            Exit For
                        End If
                    Next k
                    If lIndex <> -1 Then
                        cbCombo.SelectedIndex = lIndex
                    Else
                        Throw New Exception("No Item found in ComboBox!")
                    End If
                End With
            End If
            ' Keeps the overlay text box in step with the combo in every style.
            txtText.Text = cbCombo.Text
        End Set
    End Property

    ''' <summary>
    ''' In read-only mode the text comes from txtText, otherwise from the combo.
    ''' </summary>
    <System.ComponentModel.Category("Extended ComboBox")> Private Function GetText() As String
        If lcbCtrlReadOnly Then
            Return txtText.Text
        Else
            Return cbCombo.Text
        End If
    End Function
#End Region

#Region "Properties for TextBox Aspect"
    <System.ComponentModel.Category("Extended ComboBox")> Public Property MaxLength() As Integer
        ''':Description:Collaborate with current cbcombo.Text
        'if it's larger than max then the control doesn't set the text
        'if equals then ok,shorter then copy
        Get
            Return cbCombo.MaxLength
        End Get
        Set(ByVal Value As Integer)
            ' Both controls get the same limit, so typing in the overlay box and in the combo
            ' share one maximum. The getter reports the combo's value.
            cbCombo.MaxLength = Value
            txtText.MaxLength = Value
        End Set
    End Property
#End Region

#Region "Extended control need for ComboBox"

    <System.ComponentModel.Category("Extended ComboBox")> Public Property DropDownStyle() As ComboBoxStyle
        Get
            Return cbCombo.DropDownStyle
        End Get
        Set(ByVal Value As ComboBoxStyle)
            ' In DropDownList, txtText goes behind so the owner-drawn edit portion shows. In other
            ' styles the combo goes behind, so txtText covers its edit area and takes the typing.
            If Value = ComboBoxStyle.DropDownList Then
                Me.txtText.SendToBack()
            Else : Me.cbCombo.SendToBack()
            End If
            cbCombo.DropDownStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' MeasureItem is raised by the combo only when this is OwnerDrawVariable.
    ''' </summary>
    <System.ComponentModel.Category("Extended ComboBox")> Public Property DrawMode() As DrawMode
        Get
            Return cbCombo.DrawMode
        End Get
        Set(ByVal Value As DrawMode)
            cbCombo.DrawMode = Value
        End Set
    End Property
#End Region

#Region "Event Move"

    ''' <summary>
    ''' The text is copied before the event is raised, so handlers see both controls in step. In
    ''' editable styles, focus then moves to txtText with all of its text selected.
    ''' </summary>
    Private Sub cbCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCombo.SelectedIndexChanged
        txtText.Text = cbCombo.Text

        RaiseEvent SelectedIndexChanged(sender, e)

        If cbCombo.DropDownStyle <> ComboBoxStyle.DropDownList Then
            txtText.SelectAll()
            txtText.Focus()
        End If
    End Sub

    ''' <summary>
    ''' These wrappers pass on the inner combo as sender, not this control.
    ''' </summary>
    Private Sub cbCombo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCombo.LostFocus
        RaiseEvent CBLostFocus(sender, e)
    End Sub


    Private Sub cbCombo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCombo.DropDown
        RaiseEvent DropDown(sender, e)
    End Sub

    Private Sub cbCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCombo.TextChanged
        RaiseEvent TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' The event is raised first. Then, as after a selection change, focus goes to txtText with its
    ''' text selected when the style allows typing.
    ''' </summary>
    Private Sub cbCombo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCombo.DropDownClosed
        RaiseEvent DropDownClosed(sender, e)
        If cbCombo.DropDownStyle <> ComboBoxStyle.DropDownList Then
            txtText.SelectAll()
            txtText.Focus()
        End If
    End Sub

#End Region


End Class
