''' <summary>
''' Checks the custom date cell at row 7, column 4 of sheet 2. Over this cell the mouse cursor
''' depends on where the pointer is. A click opens the form's DateTimePicker. Leaving the cell
''' writes the picked date back. A painted shot shows the cell's drop-down strip.
''' </summary>
Public Class CustomCellTests

    <Fact>
    Public Sub DatePickerEditsTheCustomCell()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 2)
            Dim cell As Rectangle = CellRect(form, 7, 4)
            ' The cursor is an arrow over the drop-down strip and a cross elsewhere in the cell.
            Mouse(form.spread, New Point(cell.Right - 3, cell.Top + 3), "OnMouseMove")
            Assert.Same(Cursors.Arrow, form.spread.Cursor)
            Mouse(form.spread, New Point(cell.Left + 3, cell.Top + 3), "OnMouseMove")
            Assert.Same(Cursors.Cross, form.spread.Cursor)

            ' The picker opens holding the cell's stored date, the same 10/25/1971 that StartTests
            ' reads as text.
            ClickCell(form, 7, 4)
            Assert.True(form.DateTimePicker1.Visible)
            Assert.Equal(#10/25/1971#, form.DateTimePicker1.Value)
            form.DateTimePicker1.Value = #3/4/2001#
            ClickCell(form, 1, 1)
            Assert.False(form.DateTimePicker1.Visible)
            ' The cell keeps text, so CDate turns it back into a Date to compare with the picked
            ' value.
            Assert.Equal(#3/4/2001#, CDate(TextAt(form, 2, 7, 4)))
        End Using
    End Sub

    <Fact>
    Public Sub SheetTwoPaintsThroughDrawDTPicker()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 2)
            Dim cell As Rectangle = CellRect(form, 7, 4)
            Using shot As Bitmap = Paint(form)
                ' Draw_DTPicker's drop-down button fills the strip at the cell's right edge.
                Assert.NotEqual(Color.White.ToArgb(), shot.GetPixel(cell.Right - 9, cell.Top + 10).ToArgb())
            End Using
        End Using
    End Sub

End Class
