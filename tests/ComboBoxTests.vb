''' <summary>
''' Tests ctrlComboBox on a shown form: how setting Text depends on DropDownStyle, that events of
''' the inner ComboBox are raised again with the control itself as sender, how ReadOnlyCtrl swaps
''' the combo for a TextBox, the clipboard helpers, and the CtrlPreProcessMessage hook. Each test
''' builds its own combo through NewCombo, which places it and adds three fruit items, so indexes 0,
''' 1 and 2 are Apple, Apricot and Banana.
''' </summary>
Public Class ComboBoxTests
    Inherits FormTest

    Private Function NewCombo(ByVal style As ComboBoxStyle) As ctrlComboBox
        Dim cb As ctrlComboBox = Place(New ctrlComboBox())
        cb.DropDownStyle = style
        cb.Items.AddRange(New Object() {"Apple", "Apricot", "Banana"})
        Return cb
    End Function

    <Fact>
    Public Sub TextIsTakenOrSelectsFirstPrefixMatch()
        Dim cb As ctrlComboBox = NewCombo(ComboBoxStyle.DropDown)
        ' In DropDown style any text is kept as typed, even one that matches no item.
        cb.Text = "Kiwi"
        Assert.Equal("Kiwi", cb.Text)

        cb.DropDownStyle = ComboBoxStyle.DropDownList
        Dim senders As New List(Of Object)
        AddHandler cb.SelectedIndexChanged, Sub(s, e) senders.Add(s)
        ' In DropDownList style text is matched as a prefix, ignoring case: "ap" selects Apple,
        ' the first of the two A-items, and the change is raised once with cb as sender.
        cb.Text = "ap"
        Assert.Equal(0, cb.SelectedIndex)
        Assert.Equal("Apple", cb.Text)
        Assert.Equal(New Object() {cb}, senders)

        ' A text matching no item throws and leaves the previous selection in place.
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() cb.Text = "Cherry")
        Assert.Equal("No Item found in ComboBox!", ex.Message)
        Assert.Equal("Apple", cb.Text)

        ' An empty text clears the selection to index -1 rather than throwing.
        cb.Text = ""
        Assert.Equal(-1, cb.SelectedIndex)
        Assert.Equal("", cb.Text)
    End Sub

    <Fact>
    Public Sub InnerEventsAreRelayedWithTheControlAsSender()
        Dim cb As ctrlComboBox = NewCombo(ComboBoxStyle.DropDown)
        Dim seen As New List(Of String)
        AddHandler cb.TextChanged, Sub(s, e) seen.Add("TextChanged " & (s Is cb))
        AddHandler cb.DropDown, Sub(s, e) seen.Add("DropDown " & (s Is cb))
        AddHandler cb.DropDownClosed, Sub(s, e) seen.Add("DropDownClosed " & (s Is cb))
        AddHandler cb.CBLostFocus, Sub(s, e) seen.Add("CBLostFocus " & (s Is cb))
        AddHandler cb.DrawItem, Sub(s, e) seen.Add("DrawItem " & (s Is cb))
        AddHandler cb.KeyPressCtrl, Sub(s, e) seen.Add("KeyPressCtrl " & (s Is cb) & " " & e.KeyChar)

        ' Events are driven on the inner box directly; the expected list shows each one relayed in
        ' order with cb as sender.
        Dim box As ComboBox = cb.GetComboBox
        box.Text = "Fig"
        Raise(box, "OnDropDown", EventArgs.Empty)
        Raise(box, "OnDropDownClosed", EventArgs.Empty)
        Raise(box, "OnLostFocus", EventArgs.Empty)
        Using bmp As New Bitmap(50, 20), g As Graphics = Graphics.FromImage(bmp)
            Raise(box, "OnDrawItem", New DrawItemEventArgs(g, box.Font, New Rectangle(0, 0, 50, 20), 0, DrawItemState.None))
        End Using
        Raise(box, "OnKeyPress", New KeyPressEventArgs("x"c))

        Assert.Equal(New String() {"TextChanged True", "DropDown True", "DropDownClosed True", "CBLostFocus True", "DrawItem True", "KeyPressCtrl True x"}, seen)
    End Sub

    <Fact>
    Public Sub ReadOnlyShowsTheCurrentValueInATextBox()
        Dim cb As ctrlComboBox = NewCombo(ComboBoxStyle.DropDownList)
        cb.SelectedIndex = 2
        cb.ReadOnlyCtrl = True
        Assert.True(cb.GetTextBox.Visible)
        Assert.False(cb.GetComboBox.Visible)
        Assert.Equal("Banana", cb.GetTextBox.Text)
        Assert.Equal("Banana", cb.Text)

        cb.ReadOnlyCtrl = False
        Assert.False(cb.GetTextBox.Visible)
        Assert.True(cb.GetComboBox.Visible)
    End Sub

    <Fact>
    Public Sub ClipboardCopyCutPasteAndSelectAll()
        Dim cb As ctrlComboBox = NewCombo(ComboBoxStyle.DropDown)
        cb.Text = "Melon"
        cb.SelectAll()
        Assert.Equal("Melon", cb.SelectedText)
        cb.Copy()
        Assert.Equal("Melon", Clipboard.GetText())

        cb.Cut()
        Assert.Equal("", cb.Text)
        Assert.Equal("Melon", Clipboard.GetText())

        Clipboard.SetText("Lime")
        cb.Paste()
        Assert.Equal("Lime", cb.Text)
    End Sub

    ''' <summary>
    ''' Overrides the hook to record which inner control a message came from, and to decide through
    ''' Consume whether the message counts as handled.
    ''' </summary>
    Private Class HookedCombo
        Inherits ctrlComboBox
        Public Consume As Boolean
        Public ReadOnly Seen As New List(Of Object)
        Public Overrides Function CtrlPreProcessMessage(ByVal senderControl As Object, ByVal senderItem As Object, ByRef msg As Message) As Boolean
            Seen.Add(senderItem)
            Return Consume
        End Function
    End Class

    <Fact>
    Public Sub DerivedHookSeesTheInnerBoxKeysFirst()
        Dim cb As HookedCombo = Place(New HookedCombo())
        Dim box As ComboBox = cb.GetComboBox
        cb.Consume = True
        ' The Boolean returned by the inner box's PreProcessMessage follows the hook's result, and
        ' the recorded item is the inner ComboBox itself.
        Assert.True(box.PreProcessMessage(KeyDownMessage(box, Keys.A)))
        Assert.Same(box, cb.Seen.Single())

        cb.Consume = False
        Assert.False(box.PreProcessMessage(KeyDownMessage(box, Keys.A)))
        Assert.Equal(2, cb.Seen.Count)
    End Sub

End Class
