''' <summary>
''' Checks the form as Form1_Load leaves it, then one tab click. Sheet 1 is the sheet on show, and
''' its span panel is visible under the grid. Each of the five sheets has its headers, texts,
''' formulas or row counts in place. Clicking tab 3 shows that sheet with the sort panel alone.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub LoadFillsEverySheet()
        Using form As OverView.Form1 = Open()
            Assert.True(form.Visible)
            ' Form1_Load's last statement places the span panel under the grid.
            Assert.Equal(form.spread.Bottom + 2, form.spanPanel.Top)
            Assert.True(form.spanPanel.Visible)
            Assert.Equal(1, form.spread.shown)
            ' The sheet on show and the active sheet differ: 1 is shown while Sheet is 3.
            Assert.Equal(3, form.spread.Sheet)

            Assert.Equal("Overall Grades", TextAt(form, 1, -1000, 1))
            Assert.Equal("Exam6", TextAt(form, 1, -999, 6))
            Assert.Equal("Next Quarter", TextAt(form, 1, 1, 4))
            Assert.Equal("*NEW* Custom", TextAt(form, 2, 7, 3))
            Assert.Equal("10/25/1971", TextAt(form, 2, 7, 4))
            Assert.Equal("Customer #", TextAt(form, 3, 0, 3))
            ' These are sheet 3's 14 customer rows.
            Assert.Equal(14, form.spread.MaxRows)
            form.spread.Sheet = 4
            ' Sheet 4 is virtual, and its row count is read through VirtualMaxRows once it is made
            ' the active sheet.
            Assert.Equal(213, form.spread.VirtualMaxRows)
            Assert.Equal("SUM(B2:D5)", TextAt(form, 5, 1, 1))
            Assert.Equal("MAXIMUM(B4,C4)", TextAt(form, 5, 4, 1))
        End Using
    End Sub

    <Fact>
    Public Sub TabClickShowsItsSheetAndPanel()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 3)
            Assert.Equal(3, form.spread.shown)
            Assert.True(form.sortPanel.Visible)
            ' Or joins the four flags, so the check fails if any other panel is visible.
            Assert.False(form.spanPanel.Visible Or form.cellPanel.Visible Or form.virtualPanel.Visible Or form.formulaPanel.Visible)
        End Using
    End Sub

End Class
