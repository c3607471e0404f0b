''' <summary>
''' One form holding one of each QuaveVia control, each with a little data. Every event that carries
''' a result writes a console line.
''' </summary>
Public Class Program
    Inherits Form

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to these fields; sbSelect has no handler,
    ''' so it is declared without it.
    ''' </summary>
    Private WithEvents cbFruit As New ctrlComboBox()
    Private WithEvents cbAddress As New ctrlComboMultiLine()
    Private WithEvents dpDate As New ctrlDatePicker()
    Private WithEvents dtpDate As New ctrlDateTimePicker()
    Private sbSelect As New ctrlSelectBox()

    Public Shared Sub Main()
        Application.Run(New Program())
    End Sub

    Sub New()
        Text = "QuaveVia example"
        ClientSize = New Size(240, 190)
        cbFruit.Items.AddRange(New Object() {"Apple", "Apricot", "Banana"})

        Dim tbl As New DataTable()
        tbl.Columns.Add("Id", GetType(Integer))
        tbl.Columns.Add("Name")
        tbl.Columns.Add("Address")
        ' The lines of an Address value are split by vbCr; with ItemMember set to Address, each
        ' list item shows those lines, while Text reads the Name of the chosen row.
        tbl.Rows.Add(1, "Ann", "Ann" & vbCr & "1 High Street" & vbCr & "Leeds")
        tbl.Rows.Add(2, "Bob", "Bob" & vbCr & "2 Low Road")
        cbAddress.ItemMember = "Address"
        cbAddress.DisplayMember = "Name"
        cbAddress.ValueMember = "Id"
        cbAddress.BoldInFirstLine = True
        ' DataSource is assigned after the member names, the same order the tests use when
        ' binding.
        cbAddress.DataSource = tbl

        dpDate.DateFormat = ctrlDatePicker.DateFormatTypes.DMY
        dtpDate.DateFormat = ctrlDateTimePicker.DateFormatTypes.YMD

        ' Controls are stacked 35 pixels apart from y = 10, so the five land at 10, 45, 80, 115
        ' and 150; the last, 21 high, ends at 171, inside the 190-pixel client height.
        Dim y As Integer = 10
        For Each ctl As Control In New Control() {cbFruit, cbAddress, dpDate, dtpDate, sbSelect}
            ctl.SetBounds(10, y, 200, 21)
            Controls.Add(ctl)
            y += 35
        Next
    End Sub

    Private Sub cbFruit_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbFruit.SelectedIndexChanged
        Console.WriteLine("ctrlComboBox SelectedIndexChanged: " & cbFruit.Text)
    End Sub

    Private Sub cbAddress_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAddress.SelectedIndexChanged
        Console.WriteLine("ctrlComboMultiLine SelectedIndexChanged: " & cbAddress.Text)
    End Sub

    Private Sub dpDate_DateChanged(ByVal sender As Object, ByVal sqlValue As SqlTypes.SqlDateTime) Handles dpDate.DateChanged
        Console.WriteLine("ctrlDatePicker DateChanged: " & dpDate.GetFormatedValue())
    End Sub

    Private Sub dpDate_SelectedDropDown(ByVal sender As Object, ByVal e As Date) Handles dpDate.SelectedDropDown
        Console.WriteLine("ctrlDatePicker SelectedDropDown: " & e.ToShortDateString())
    End Sub

    Private Sub dtpDate_TimeTextChanged(ByVal sender As Object, ByVal dtDate As Object) Handles dtpDate.TimeTextChanged
        ' dtDate is Nothing when the typed text is not a valid date, so the line shows (none)
        ' instead of reading SQLValue.
        Console.WriteLine("ctrlDateTimePicker TimeTextChanged: " & If(dtDate Is Nothing, "(none)", dtpDate.SQLValue))
    End Sub

    Private Sub dtpDate_SelectedDropDown(ByVal sender As Object, ByVal e As Date) Handles dtpDate.SelectedDropDown
        Console.WriteLine("ctrlDateTimePicker SelectedDropDown: " & e.ToShortDateString())
    End Sub

End Class
