' Builds a combo box replacement from an inner combo box (cbText) and a text box (txtText) placed
' at the same spot. ReadOnlyCtrl chooses which one is visible, and Text reads from the visible
' one. Most properties and methods pass straight through to cbText. Its events are raised again
' with this control as sender, and selection changes are copied into txtText so the read-only view
' stays current. Keyboard messages go through the overridable CtrlPreProcessMessage hook, which
' clsMSGComboBox also calls, so a subclass can consume keys before normal processing.
Imports System.Windows.Forms

''' <summary>
''' Custom Combo Box
''' </summary>
''' <remarks>Version 1.0</remarks>
Public Class ctrlComboBox

    ''' <summary>
    ''' Backs ReadOnlyCtrl, and GetText reads it to pick which child supplies Text.
    ''' </summary>
    Private lcbCtrlReadOnly As Boolean = False

#Region " EXTENDED DELEGATE METHODS "
    ''' <summary>
    ''' These custom delegates let the re-raised events carry the wrapper, not cbText, as sender.
    ''' </summary>
    Delegate Sub SelectedIndexChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Delegate Sub TextChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Delegate Sub DrawItemEventHandler(ByVal sender As Object, ByVal e As DrawItemEventArgs)
    Delegate Sub DropDownEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Delegate Sub CBLostFocusEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Delegate Sub DropDownClosedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Delegate Sub KeyPressCtrlEventHandler(ByVal sender As Object, ByVal e As KeyPressEventArgs)

    ''' <summary>
    ''' Shadows hides the inherited events of the same name, so code subscribing through a
    ''' ctrlComboBox reference gets the events forwarded from cbText rather than the container's
    ''' own.
    ''' </summary>
    Public Shadows Event SelectedIndexChanged As SelectedIndexChangedEventHandler
    Public Event CBLostFocus As CBLostFocusEventHandler
    Public Shadows Event DrawItem As DrawItemEventHandler
    Public Event DropDown As DropDownEventHandler
    Public Shadows Event TextChanged As TextChangedEventHandler
    Public Shadows Event DropDownClosed As DropDownClosedEventHandler
    Public Shadows Event KeyPressCtrl As KeyPressCtrlEventHandler
#End Region

#Region " EXTENDED PROPERIES "
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property ReadOnlyCtrl() As Boolean
        Get
            Return lcbCtrlReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' CtrlTraffic runs on every set, even when the value is unchanged, so setting True
            ' again re-copies the combo text into the text box.
            lcbCtrlReadOnly = Value
            CtrlTraffic()
        End Set
    End Property

    ''' <summary>
    ''' Swaps the visible child. Text is copied into txtText only when entering read-only mode. On
    ''' leaving it nothing is copied back, so edits typed into txtText are not carried over to
    ''' cbText.
    ''' </summary>
    Private Sub CtrlTraffic()
        If lcbCtrlReadOnly Then
            txtText.Show()
            cbText.Hide()
            txtText.Text = cbText.Text
        Else
            txtText.Hide()
            cbText.Show()
        End If
    End Sub
#End Region

#Region " EXTENDED METHODS "
    ''' <summary>Copy</summary>
    Public Sub Copy()
        ' Copy, Cut, Paste and SelectAll all act on cbText, even while read-only mode shows
        ' txtText instead.
        Clipboard.SetDataObject(cbText.SelectedText)
    End Sub
    ''' <summary>Cut</summary>
    Public Sub Cut()
        Clipboard.SetDataObject(cbText.SelectedText)
        ' Cut removes the selection by replacing it with an empty string after it has been placed
        ' on the clipboard.
        cbText.SelectedText = String.Empty
    End Sub
    ''' <summary>Paste</summary>
    Public Sub Paste()
        Dim ido As IDataObject
        ido = Clipboard.GetDataObject()
        ' Only text-format data is pasted. It replaces the current selection, or is inserted at
        ' the caret when nothing is selected.
        If ido.GetDataPresent(DataFormats.Text) Then
            cbText.SelectedText = CStr(ido.GetData(DataFormats.Text))
        End If
    End Sub
    ''' <summary>Select All</summary>
    Public Sub SelectAll()
        cbText.SelectAll()
    End Sub
#End Region

#Region " INHERITED PROPERTIES (extended for visibility) "
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public ReadOnly Property GetComboBox() As ComboBox
        Get
            ' Exposes the inner combo box itself. Changes made through it skip the wrapper's
            ' syncing into txtText, except where cbText events are handled below.
            Return cbText
        End Get
    End Property

    <System.ComponentModel.Category("Auto Complete")> _
    Public Property AutoCompleteMode() As AutoCompleteMode
        Get
            Return cbText.AutoCompleteMode
        End Get
        Set(ByVal Value As AutoCompleteMode)
            cbText.AutoCompleteMode = Value
        End Set
    End Property
    <System.ComponentModel.Category("Auto Complete")> _
    Public Property AutoCompleteSource() As AutoCompleteSource
        Get
            Return cbText.AutoCompleteSource
        End Get
        Set(ByVal Value As AutoCompleteSource)
            cbText.AutoCompleteSource = Value
        End Set
    End Property
    <System.ComponentModel.Category("Auto Complete")> _
    Public Property AutoCompleteCustomSource() As AutoCompleteStringCollection
        Get
            Return cbText.AutoCompleteCustomSource
        End Get
        Set(ByVal Value As AutoCompleteStringCollection)
            cbText.AutoCompleteCustomSource = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public ReadOnly Property Items() As ComboBox.ObjectCollection
        Get
            ' Returns cbText's live collection, so items added through it appear in the drop-down
            ' at once.
            Return cbText.Items
        End Get
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
        Public Property SelectedIndex() As Integer
        Get
            Return cbText.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            cbText.SelectedIndex = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Shadows Property BackColor() As Color
        Get
            Return cbText.BackColor
        End Get
        Set(ByVal Value As Color)
            cbText.BackColor = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Shadows Property ForeColor() As Color
        Get
            Return cbText.ForeColor
        End Get
        Set(ByVal Value As Color)
            cbText.ForeColor = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property SelectedItem() As Object
        Get
            Return cbText.SelectedItem
        End Get
        Set(ByVal Value As Object)
            cbText.SelectedItem = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property SelectedText() As String
        Get
            Return cbText.SelectedText
        End Get
        Set(ByVal Value As String)
            ' In DropDownList style there is no editable text portion, so this setter and the
            ' SelectionLength and SelectionStart setters ignore the write, while their getters
            ' still read cbText.
            If cbText.DropDownStyle = ComboBoxStyle.DropDownList Then Return
            cbText.SelectedText = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property SelectedValue() As Object
        Get
            Return cbText.SelectedValue
        End Get
        Set(ByVal Value As Object)
            cbText.SelectedValue = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property SelectionLength() As Integer
        Get
            Return cbText.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            If cbText.DropDownStyle = ComboBoxStyle.DropDownList Then Return
            cbText.SelectionLength = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property SelectionStart() As Integer
        Get
            Return cbText.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            If cbText.DropDownStyle = ComboBoxStyle.DropDownList Then Return
            cbText.SelectionStart = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property DataSource() As Object
        Get
            Return cbText.DataSource
        End Get
        Set(ByVal Value As Object)
            cbText.DataSource = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property DisplayMember() As String
        Get
            Return cbText.DisplayMember
        End Get
        Set(ByVal Value As String)
            cbText.DisplayMember = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property ValueMember() As String
        Get
            Return cbText.ValueMember
        End Get
        Set(ByVal Value As String)
            cbText.ValueMember = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property Sorted() As Boolean
        Get
            Return cbText.Sorted
        End Get
        Set(ByVal Value As Boolean)
            cbText.Sorted = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property MaxDropDownItems() As Integer
        Get
            Return cbText.MaxDropDownItems
        End Get
        Set(ByVal Value As Integer)
            cbText.MaxDropDownItems = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property DropDownWidth() As Integer
        Get
            Return cbText.DropDownWidth
        End Get
        Set(ByVal Value As Integer)
            cbText.DropDownWidth = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property DroppedDown() As Boolean
        Get
            Return cbText.DroppedDown
        End Get
        Set(ByVal Value As Boolean)
            cbText.DroppedDown = Value
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Function FindString(ByVal s As String) As Integer
        Return cbText.FindString(s)
    End Function

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Function FindString(ByVal s As String, ByVal startIndex As Integer) As Integer
        Return cbText.FindString(s, startIndex)
    End Function

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Function FindStringExact(ByVal s As String) As Integer
        Return cbText.FindStringExact(s)
    End Function

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Function FindStringExact(ByVal s As String, ByVal startIndex As Integer) As Integer
        Return cbText.FindStringExact(s, startIndex)
    End Function

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public ReadOnly Property GetTextBox() As TextBox
        Get
            ' Exposes the read-only text box, whose text is normally overwritten from cbText by
            ' CtrlTraffic, the Text setter and SelectedIndexChanged.
            Return txtText
        End Get
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Overloads Property Text() As String
        Get
            Return GetText()
        End Get
        Set(ByVal Value As String)
            Dim idx As Integer
            ' Editable styles take the text as typed, with no need for a matching item.
            If cbText.DropDownStyle = ComboBoxStyle.DropDown _
            Or cbText.DropDownStyle = ComboBoxStyle.Simple Then
                cbText.Text = Value
            Else
                ' FindString is a case-insensitive prefix match that returns the first hit. For
                ' example, "ap" selects "Apple" if it comes before "Apricot". An empty string,
                ' which every item begins with, clears the selection instead.
                idx = cbText.FindString(Value)
                If Value = "" Then
                    cbText.SelectedIndex = -1
                ElseIf idx <> -1 Then
                    cbText.SelectedIndex = idx
                Else
                    ' When no item matches, the selection stays as it was, and the throw skips the
                    ' txtText update below.
                    Throw New Exception("No Item found in ComboBox!")
                End If
            End If
            ' Mirrors the result whether or not read-only mode is on, so a later switch shows
            ' current text. In DropDownList style this is the matched item's text, so setting "ap"
            ' leaves "Apple" here, not "ap".
            txtText.Text = cbText.Text
        End Set
    End Property

    <System.ComponentModel.Category("Extended ComboBox")> _
    Private Function GetText() As String
        ' Reads from whichever child CtrlTraffic made visible, so in read-only mode this is
        ' txtText's text, which may differ from cbText.Text.
        If lcbCtrlReadOnly Then
            Return txtText.Text
        Else
            Return cbText.Text
        End If
    End Function

    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property MaxLength() As Integer
        Get
            Return cbText.MaxLength
        End Get
        Set(ByVal Value As Integer)
            ' Both children get the limit so the read-only box accepts the same length, but the
            ' getter reports only cbText's value.
            cbText.MaxLength = Value
            txtText.MaxLength = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property DropDownStyle() As ComboBoxStyle
        Get
            Return cbText.DropDownStyle
        End Get
        Set(ByVal Value As ComboBoxStyle)
            ' Changing the style changes which branch the Text setter takes and whether the
            ' selection setters above do anything.
            cbText.DropDownStyle = Value
        End Set
    End Property
    <System.ComponentModel.Category("Extended ComboBox")> _
    Public Property DrawMode() As DrawMode
        Get
            Return cbText.DrawMode
        End Get
        Set(ByVal Value As DrawMode)
            cbText.DrawMode = Value
        End Set
    End Property
#End Region

#Region " INHERITED HANDLED EVENTS "
    ''' <summary>
    ''' Pins both children to the top-left corner so they overlap exactly and the visibility swap
    ''' shows no shift.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        cbText.Left = 0
        txtText.Left = 0
        cbText.Top = 0
        txtText.Top = 0

        ' The container height is forced to the combo box's own height. Setting Me.Height raises
        ' another resize, but on that pass the heights match and no further set happens. For
        ' example, resizing to 50 with a 21-high combo sets 21, and the next OnResize finds 21
        ' equals 21 and stops.
        If Me.Height <> cbText.Height Then
            Me.Height = cbText.Height
        End If

        ' Widths follow the container, while txtText keeps its own height.
        cbText.Width = Me.Width
        txtText.Width = Me.Width
        MyBase.OnResize(e)
    End Sub

    Private Sub cbText_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cbText.DrawItem
        ' The original DrawItemEventArgs is passed on, so handlers draw into cbText's surface
        ' using e.Graphics and e.Bounds.
        RaiseEvent DrawItem(Me, e)
    End Sub

    Private Sub cbText_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbText.SelectedIndexChanged
        ' txtText is updated before the event fires so handlers that read Text in read-only mode
        ' already see the new selection.
        txtText.Text = cbText.Text
        RaiseEvent SelectedIndexChanged(Me, e)
    End Sub

    Private Sub cbText_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cbText.LostFocus
        ' Raised only when cbText loses focus. Focus loss on txtText raises nothing.
        RaiseEvent CBLostFocus(Me, e)
    End Sub

    Private Sub cbText_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cbText.DropDown
        RaiseEvent DropDown(Me, e)
    End Sub

    Private Sub cbText_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbText.TextChanged
        ' Only cbText text changes are forwarded. Changes to txtText raise no TextChanged here.
        RaiseEvent TextChanged(Me, e)
    End Sub

    Private Sub cbText_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cbText.DropDownClosed
        RaiseEvent DropDownClosed(Me, e)
    End Sub
#End Region

#Region " WORKAROUND FOR BROKEN TAB KEY "
    ''' <summary>
    ''' Offers the message to the hook with the wrapper as both sender arguments. A True result
    ''' marks it consumed and the base processing is skipped. clsMSGComboBox passes the wrapper and
    ''' itself instead, so an override can compare senderItem to senderControl to tell the two
    ''' apart.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
        If Not CtrlPreProcessMessage(Me, Me, msg) Then
            Return MyBase.PreProcessMessage(msg)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The default returns False, so every message falls through to base processing. msg is passed
    ''' ByRef, so an override may also change the message before the base handles it.
    ''' </summary>
    Public Overridable Function CtrlPreProcessMessage(ByVal senderControl As Object, ByVal senderItem As Object, ByRef msg As System.Windows.Forms.Message) As Boolean
        Return False
    End Function
#End Region

    Private Sub cbText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbText.KeyPress
        ' The same KeyPressEventArgs object is passed on, so a handler setting e.Handled to True
        ' stops cbText from taking the character.
        RaiseEvent KeyPressCtrl(Me, e)
    End Sub

End Class
