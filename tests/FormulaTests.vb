''' <summary>
''' Checks the formula sheet, sheet 5, where column 1 shows each formula's text and column 4 its
''' value in rows 1 to 4. Type clicks a cell and replaces the editor's selection. It then clicks row
''' 12, column 1 to end the edit. Typed formulas must be worked out, and the sums that depend on
''' them must follow.
''' </summary>
Public Class FormulaTests

    ' Typing replaces what the editor has selected: after a click, the cell's whole text.
    Private Shared Sub Type(form As OverView.Form1, row As Integer, col As Integer, text As String)
        ClickCell(form, row, col)
        form.spread.Controls.OfType(Of TextBox)().Single(Function(box) box.Visible).SelectedText = text
        ' Row 12, column 1 only moves the focus off the edited cell so its text is stored.
        ClickCell(form, 12, 1)
    End Sub

    <Fact>
    Public Sub SheetFiveShowsFormulaValuesAndTexts()
        Using form As OverView.Form1 = Open()
            Assert.Equal({"96.5", "31.5", "7", "10"}, Enumerable.Range(1, 4).Select(Function(row) TextAt(form, 5, row, 4)))
            Assert.Equal({"SUM(B2:D5)", "B2*C2+HALFB1", "MINIMUM(B3,C3)", "MAXIMUM(B4,C4)"}, Enumerable.Range(1, 4).Select(Function(row) TextAt(form, 5, row, 1)))
            ' TextAt gives "96.5" for the same cell, while DisplayText shows two decimals.
            Assert.Equal("96.50", form.spread.DisplayText(form.spread.sheets(5), 1, 4))
        End Using
    End Sub

    <Fact>
    Public Sub TypedFormulaIsWorkedOutAndSumsFollow()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 5)
            Type(form, 5, 2, "=B1*2")
            ' B1 holds 3, so =B1*2 in B5 gives 6.
            Assert.Equal("6", TextAt(form, 5, 5, 2))
            ' B5 is inside SUM(B2:D5) in D1, so that sum moves from 96.5 to 101.5.
            Assert.Equal("101.5", TextAt(form, 5, 1, 4))
        End Using
    End Sub

    <Fact>
    Public Sub MinimumOfAnEmptyCellShowsNothing()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 5)
            Type(form, 5, 4, "=MINIMUM(B5,E9)")
            ' One argument is empty, and the cell then shows nothing rather than a number.
            Assert.Equal("", TextAt(form, 5, 5, 4))
            ' The stored formula has no leading "=".
            Assert.Equal("MINIMUM(B5,E9)", form.spread.Formula)
        End Using
    End Sub

    <Fact>
    Public Sub MaximumKeepsFractionalArguments()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 5)
            Type(form, 5, 2, "=MAXIMUM(D2,B1)")
            ' D2 is 31.5 and B1 is 3, so a result of 31.5 shows the fraction was not rounded away.
            Assert.Equal("31.5", TextAt(form, 5, 5, 2))
        End Using
    End Sub

End Class
