''' <summary>
''' Checks cell spans and merging on sheet 1. BlockAt gives the block that covers a cell: X and Y
''' are its first column and row, and Width and Height count its columns and rows. Rows -1000 and
''' -999 are the two column header rows. The merge boxes join equal neighbours and undo the joins
''' when unchecked.
''' </summary>
Public Class SpanTests

    Private Shared Function Block(form As OverView.Form1, row As Integer, col As Integer) As Rectangle
        Return form.spread.BlockAt(form.spread.sheets(1), row, col)
    End Function

    <Fact>
    Public Sub SpansShowAsOneCellWithTheAnchorText()
        Using form As OverView.Form1 = Open()
            ' "Overall Grades" over the six exam columns of the top header row; Exam1..6 below.
            Assert.Equal(New Rectangle(1, -1000, 6, 1), Block(form, -1000, 6))
            Assert.Equal(New Rectangle(3, -999, 1, 1), Block(form, -999, 3))
            Dim nextQuarter As Rectangle = Block(form, 7, 6)
            ' The corner at row 7, column 6 finds the whole block: columns 4 to 6, rows 1 to 7.
            Assert.Equal(New Rectangle(4, 1, 3, 7), nextQuarter)
            ' The text is read at the block's first row and column.
            Assert.Equal("Next Quarter", form.spread.DisplayText(form.spread.sheets(1), nextQuarter.Y, nextQuarter.X))
        End Using
    End Sub

    <Fact>
    Public Sub MergeBoxesJoinEqualNeighboursAndUndo()
        Using form As OverView.Form1 = Open()
            form.rowMerge.Checked = True
            ' Equal cells at columns 2 and 3 of row 2 become one block two columns wide.
            Assert.Equal(New Rectangle(2, 2, 2, 1), Block(form, 2, 3))
            Assert.Equal(New Rectangle(2, 4, 2, 1), Block(form, 4, 2))
            ' A cell with no equal neighbour keeps a 1 by 1 block.
            Assert.Equal(New Rectangle(1, 1, 1, 1), Block(form, 1, 1))

            form.colMerge.Checked = True
            ' Column merging joins rows 1 and 2 of column 1 into one block two rows high.
            Assert.Equal(New Rectangle(1, 1, 1, 2), Block(form, 2, 1))
            Assert.Equal(New Rectangle(1, 3, 1, 2), Block(form, 3, 1))
            ' Row merges come first: D D in row 2 stays joined along the row.
            Assert.Equal(New Rectangle(2, 2, 2, 1), Block(form, 2, 2))

            form.rowMerge.Checked = False
            form.colMerge.Checked = False
            ' Once both boxes are cleared, each cell is back to its own 1 by 1 block.
            Assert.Equal(New Rectangle(2, 2, 1, 1), Block(form, 2, 2))
            Assert.Equal(New Rectangle(1, 2, 1, 1), Block(form, 2, 1))
        End Using
    End Sub

End Class
