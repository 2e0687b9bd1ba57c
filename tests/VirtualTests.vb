''' <summary>
''' Checks that sheet 4 of Form1 fills its rows only on demand. Setting Sheet alone loads nothing,
''' while clicking the sheet's tab fills rows 1 to 20, and the VCurTop and VCurRowCnt boxes report
''' that window. Scrolling to row 100 moves the window to hold that row and empties row 1. Typing 50
''' into VRows reloads the buffer with 50 rows. Each test opens its own form and disposes it.
''' </summary>
Public Class VirtualTests

    <Fact>
    Public Sub ShowingAndScrollingLoadsRowsFromQueryData()
        Using form As OverView.Form1 = Open()
            form.spread.Sheet = 4
            Assert.Equal(0, form.spread.VirtualCurRowCount)
            ShowSheet(form, 4)
            For row As Integer = 1 To 20
                Assert.Equal(CStr(row), TextAt(form, 4, row, 1))
            Next
            Assert.Equal("Brett", TextAt(form, 4, 1, 2))
            Assert.Equal("Meryl", TextAt(form, 4, 20, 2))
            Assert.Equal("1", form.VCurTop.Text)
            Assert.Equal("20", form.VCurRowCnt.Text)

            ' The scroll bar's value is set directly, not through mouse handling.
            form.spread.Controls.OfType(Of VScrollBar)().Single().Value = 100
            Assert.Equal("Margaret", TextAt(form, 4, 100, 2))
            Dim top As Integer = CInt(form.VCurTop.Text)
            Assert.InRange(top, 2, 100)
            ' Row 100 must fall in the window, so a top of 81 with a count of 20 spans rows 81 to
            ' 100.
            Assert.InRange(100, top, top + CInt(form.VCurRowCnt.Text) - 1)
            ' Rows far behind the view are dropped.
            Assert.Equal("", TextAt(form, 4, 1, 2))
        End Using
    End Sub

    <Fact>
    Public Sub NewRowCountReloadsTheBuffer()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 4)
            ' Clearing a box to retype it waits for the number.
            form.VRows.Text = ""
            form.VOverlap.Text = ""
            form.VRows.Text = "50"
            Assert.Equal("50", form.VCurRowCnt.Text)
            Assert.Equal("Vernon", TextAt(form, 4, 49, 2))
        End Using
    End Sub

End Class
