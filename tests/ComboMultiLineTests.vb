''' <summary>
''' Tests ctrlComboMultiLine bound to a two-row table whose Address column holds lines split by
''' vbCr: item sizing and drawing, selecting by Text, ReadOnlyCtrl, and relaying of inner ComboBox
''' events. NewBound sets ItemMember, DisplayMember and ValueMember before DataSource, then pumps
''' pending messages before returning. Row 0 is Ann with three address lines and row 1 is Bob with
''' two.
''' </summary>
Public Class ComboMultiLineTests
    Inherits FormTest

    Private Function NewTable() As DataTable
        Dim tbl As New DataTable()
        tbl.Columns.Add("Id", GetType(Integer))
        tbl.Columns.Add("Name")
        tbl.Columns.Add("Address")
        tbl.Rows.Add(1, "Ann", "Ann" & vbCr & "1 High Street" & vbCr & "Leeds")
        tbl.Rows.Add(2, "Bob", "Bob" & vbCr & "2 Low Road")
        Return tbl
    End Function

    Private Function NewBound(ByVal style As ComboBoxStyle) As ctrlComboMultiLine
        Dim cm As ctrlComboMultiLine = Place(New ctrlComboMultiLine())
        cm.DropDownStyle = style
        cm.ItemMember = "Address"
        cm.DisplayMember = "Name"
        cm.ValueMember = "Id"
        cm.BoldInFirstLine = True
        cm.DataSource = NewTable()
        Application.DoEvents()
        Return cm
    End Function

    <Fact>
    Public Sub ItemsAreSizedFromTheirMeasuredLines()
        Dim cm As ctrlComboMultiLine = NewBound(ComboBoxStyle.DropDownList)
        Dim box As ComboBox = cm.GetComboBox
        ' The expected line height is the tallest measured line over both rows, with the first
        ' line of each in bold as BoldInFirstLine asks, converted to an Integer by CInt.
        Dim lineHeight As Integer = 0
        Using g As Graphics = box.CreateGraphics(), bold As New Font(box.Font, FontStyle.Bold)
            For Each row As DataRow In NewTable().Rows
                Dim lines As String() = CStr(row("Address")).Split(ControlChars.Cr)
                For k As Integer = 0 To lines.Length - 1
                    lineHeight = Math.Max(lineHeight, CInt(g.MeasureString(lines(k), If(k = 0, bold, box.Font)).Height))
                Next
            Next
        End Using
        Assert.Equal(5, cm.MaxDropDownItems)
        ' Both items get three line heights although Bob has only two lines, so both are sized for
        ' the row with the most lines.
        Assert.Equal(3 * lineHeight, box.GetItemHeight(0))
        Assert.Equal(3 * lineHeight, box.GetItemHeight(1))

        ' Each of a row's lines is drawn in its own band of the item.
        Dim drawn As Integer = 0
        AddHandler cm.DrawItem, Sub(s, e) drawn += 1
        Using bmp As New Bitmap(150, 3 * lineHeight), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Raise(box, "OnDrawItem", New DrawItemEventArgs(g, box.Font, New Rectangle(0, 0, 150, 3 * lineHeight), 0, DrawItemState.None, Color.Black, Color.White))
            For band As Integer = 0 To 2
                ' Each band is lineHeight-1 rows tall and starts at band*lineHeight; a pixel with
                ' red below 128 on the white bitmap counts as drawn text. With a lineHeight of 15,
                ' band 1 covers rows 15 to 28.
                Assert.True(Enumerable.Range(band * lineHeight, lineHeight - 1).Any(Function(y) Enumerable.Range(0, 150).Any(Function(x) bmp.GetPixel(x, y).R < 128)), "line " & band)
            Next
        End Using
        ' One OnDrawItem call paints all three lines and relays DrawItem once.
        Assert.Equal(1, drawn)
    End Sub

    <Fact>
    Public Sub TextSelectsTheRowWhoseItemMemberMatches()
        Dim cm As ctrlComboMultiLine = NewBound(ComboBoxStyle.DropDownList)
        Dim raised As Integer = 0
        AddHandler cm.SelectedIndexChanged, Sub(s, e) raised += 1
        ' A full ItemMember value selects its row; the change raises SelectedIndexChanged once,
        ' SelectedValue reads the Id, and Text then reads the Name.
        cm.Text = "Bob" & vbCr & "2 Low Road"
        Assert.Equal(1, cm.SelectedIndex)
        Assert.Equal(2, cm.SelectedValue)
        Assert.Equal("Bob", cm.Text)
        Assert.Equal(1, raised)

        ' The shown DisplayMember text selects its row too.
        cm.Text = "Ann"
        Assert.Equal(0, cm.SelectedIndex)

        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() cm.Text = "Cy")
        Assert.Equal("No Item found in ComboBox!", ex.Message)
        Assert.Equal(0, cm.SelectedIndex)
    End Sub

    <Fact>
    Public Sub ReadOnlyLocksTheTextAndDisablesTheCombo()
        Dim cm As ctrlComboMultiLine = NewBound(ComboBoxStyle.DropDownList)
        cm.SelectedIndex = 1
        ' Unlike ctrlComboBox, read-only here makes the inner TextBox ReadOnly and disables the
        ' ComboBox, while Text still reads the chosen Name.
        cm.ReadOnlyCtrl = True
        Assert.True(cm.GetTextBox.ReadOnly)
        Assert.False(cm.GetComboBox.Enabled)
        Assert.Equal("Bob", cm.Text)
        cm.ReadOnlyCtrl = False
        Assert.False(cm.GetTextBox.ReadOnly)
        Assert.True(cm.GetComboBox.Enabled)
    End Sub

    <Fact>
    Public Sub InnerEventsAreRelayed()
        Dim cm As ctrlComboMultiLine = NewBound(ComboBoxStyle.DropDown)
        Dim box As ComboBox = cm.GetComboBox
        Dim seen As New List(Of String)
        AddHandler cm.TextChanged, Sub(s, e) seen.Add("TextChanged")
        AddHandler cm.DropDown, Sub(s, e) seen.Add("DropDown")
        AddHandler cm.DropDownClosed, Sub(s, e) seen.Add("DropDownClosed")
        AddHandler cm.CBLostFocus, Sub(s, e) seen.Add("CBLostFocus")
        box.Text = "Cy"
        Raise(box, "OnDropDown", EventArgs.Empty)
        Raise(box, "OnDropDownClosed", EventArgs.Empty)
        Raise(box, "OnLostFocus", EventArgs.Empty)
        Assert.Equal(New String() {"TextChanged", "DropDown", "DropDownClosed", "CBLostFocus"}, seen)
    End Sub

End Class
