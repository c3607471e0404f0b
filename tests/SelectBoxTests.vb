''' <summary>
''' Tests the ctrlSelectBox drop-down: a mouse-down on its arrow button opens a ctrlSelectPopupList
''' under the box, and choosing a row by click or Enter writes that row's text into the box and
''' hides the list. DropList finds the open list among Application.OpenForms by its _ParentControl,
''' and the same list is reused on the next drop.
''' </summary>
Public Class SelectBoxTests
    Inherits FormTest

    ''' <summary>A mouse-down on the box's arrow; returns the list it shows.</summary>
    Private Function DropList(ByVal box As ctrlSelectBox) As ctrlSelectPopupList
        Raise(Inner(Of Button)(box), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Return Application.OpenForms.OfType(Of ctrlSelectPopupList)().Single(Function(p) p._ParentControl Is box)
    End Function

    <Fact>
    Public Sub ArrowShowsTheListBelowTheBoxAndARowIsChosen()
        Dim box As ctrlSelectBox = Place(New ctrlSelectBox() With {.Left = 20, .Top = 30, .Width = 120})
        Using list As ctrlSelectPopupList = DropList(box)
            Assert.True(list.Visible)
            ' The list sits at the box's bottom-left corner in screen coordinates and matches the
            ' box's width.
            Assert.Equal(box.PointToScreen(New Point(0, box.Height)), list.Location)
            Assert.Equal(box.Width, list.Width)

            Dim rows As ListView = Inner(Of ListView)(list)
            ' Pump waits for the list to take focus before a row is chosen.
            Assert.True(Pump(Function() rows.Focused))
            rows.Items(1).Selected = True
            Raise(rows, "OnClick", EventArgs.Empty)
            Assert.Equal("bbb", Inner(Of TextBox)(box).Text)
            Assert.False(list.Visible)

            Assert.Same(list, DropList(box))
            Assert.True(list.Visible)
            rows.Items(0).Selected = True
            Raise(list, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal("aaa", Inner(Of TextBox)(box).Text)
            Assert.False(list.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ListWithoutABoxOnlyHides()
        ' With no box to write to, Enter only hides the list.
        Using list As New ctrlSelectPopupList()
            list.Show()
            Inner(Of ListView)(list).Items(1).Selected = True
            Raise(list, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.False(list.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LosingActivationHidesTheList()
        Dim box As ctrlSelectBox = Place(New ctrlSelectBox())
        Using list As ctrlSelectPopupList = DropList(box)
            ' Once the list is active, activating the form again is expected to hide it.
            Assert.True(Pump(Function() Form.ActiveForm Is list))
            frm.Activate()
            Assert.True(Pump(Function() Not list.Visible))
        End Using
    End Sub

End Class
