''' <summary>
''' Checks two cell types on sheet 2 by row and column. An owner-drawn cell at row 6, column 4 must
''' leave red pixels in a painted shot of the form. An edit cell at row 2, column 2 must open a
''' visible TextBox inside the grid, holding the cell's text. Text typed there must reach the sheet
''' once another cell is clicked.
''' </summary>
Public Class CellTypeTests

    <Fact>
    Public Sub OwnerDrawnCellGetsFormsRedEllipse()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 2)
            Dim cell As Rectangle = CellRect(form, 6, 4)
            Using shot As Bitmap = Paint(form)
                Dim colours As New HashSet(Of Integer)
                ' Rectangle.Right and Bottom lie one past the cell, hence the -1, so each pixel
                ' inside the cell is read once.
                For x As Integer = cell.Left To cell.Right - 1
                    For y As Integer = cell.Top To cell.Bottom - 1
                        colours.Add(shot.GetPixel(x, y).ToArgb())
                    Next
                Next
                ' The set holds every distinct colour in the cell, so one red pixel anywhere
                ' passes.
                Assert.Contains(Color.Red.ToArgb(), colours)
                ' The rest of the sheet has no red.
                Assert.NotEqual(Color.Red.ToArgb(), shot.GetPixel(cell.Left - 5, cell.Top + cell.Height \ 2).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TypingIntoEditCellAndLeavingStoresIt()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 2)
            ClickCell(form, 2, 2)
            ' Single throws unless exactly one TextBox in the grid is visible, so only the open
            ' editor can match.
            Dim editor As TextBox = form.spread.Controls.OfType(Of TextBox)().Single(Function(box) box.Visible)
            Assert.Equal("Type in me", editor.Text)
            editor.Text = "Typed"
            ' Clicking another cell ends the edit: the editor hides and its text is written back
            ' to sheet 2.
            ClickCell(form, 1, 1)
            Assert.False(editor.Visible)
            Assert.Equal("Typed", TextAt(form, 2, 2, 2))
        End Using
    End Sub

End Class
