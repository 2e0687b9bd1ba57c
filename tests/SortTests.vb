''' <summary>
''' Checks the sort sheet, sheet 3, which has 14 customer rows. At start its rows are ordered by
''' last name, then first name, then number. The sort panel's radio buttons, key box and descending
''' button sort it by rows or by columns. Column header clicks sort only while Auto Sort is checked,
''' and a second click reverses the order.
''' </summary>
Public Class SortTests

    ''' <summary>
    ''' Reads rows 1 to 14 of one column on sheet 3, top to bottom.
    ''' </summary>
    Private Shared Function Column(form As OverView.Form1, col As Integer) As String()
        Return Enumerable.Range(1, 14).Select(Function(row) TextAt(form, 3, row, col)).ToArray()
    End Function

    <Fact>
    Public Sub StartSortsByLastFirstAndNumber()
        Using form As OverView.Form1 = Open()
            ' The two "Adams John" rows show the third key at work: 3 comes before 4.
            Dim names As String() = Enumerable.Range(1, 14).Select(Function(row) TextAt(form, 3, row, 1) & " " & TextAt(form, 3, row, 2) & " " & TextAt(form, 3, row, 3)).ToArray()
            Assert.Equal({"Adams Bob 43", "Adams Fester 8", "Adams Jack 6", "Adams John 3", "Adams John 4", "Armstrong Neil 43",
                          "Clinton Hillary 99", "Clinton William 907", "Ed Mr. 321", "Flinstone Fred 97", "Jones Bobby 664",
                          "Jones Jack 512", "Jones William 4657", "Z E 111"}, names)
        End Using
    End Sub

    <Fact>
    Public Sub PanelSortsRowsByKeyDescending()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 3)
            form.Option1.PerformClick()
            ' Clearing first means the next line is a change to "3", even if the box already held
            ' 3.
            form.SortKey1.Text = ""
            form.SortKey1.Text = "3"
            form.SKO1D.PerformClick()
            ' The order is numeric, not by text: "99" comes after "111" and "97" before "8".
            Assert.Equal({"4657", "907", "664", "512", "321", "111", "99", "97", "43", "43", "8", "6", "4", "3"}, Column(form, 3))
        End Using
    End Sub

    <Fact>
    Public Sub PanelSortsColumnsByKeyRows()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 3)
            ' Columns, with no Ascending checked: row 1 (Adams Bob 43 Atlanta Georgia) descending,
            ' numbers after text.
            form.Option2.PerformClick()
            Assert.Equal({"Georgia", "Bob", "Atlanta", "Adams", "43"}, Enumerable.Range(1, 5).Select(Function(col) TextAt(form, 3, 1, col)))
        End Using
    End Sub

    <Fact>
    Public Sub AutoSortHeaderClicksSortBothWays()
        Using form As OverView.Form1 = Open()
            ShowSheet(form, 3)
            ' Row 0 is the column header, so this is the header of column 3, the number column.
            Dim header As Rectangle = CellRect(form, 0, 3)
            Dim middle As New Point(header.X + header.Width \ 2, header.Y + header.Height \ 2)
            ' Without Auto Sort a header click leaves the order.
            Click(form.spread, middle)
            ' Row 14 still holds the last name of the start order, "Z".
            Assert.Equal("Z", TextAt(form, 3, 14, 1))

            form.autoSort.Checked = True
            Click(form.spread, middle)
            Assert.Equal({"3", "4", "6", "8", "43", "43", "97", "99", "111", "321", "512", "664", "907", "4657"}, Column(form, 3))
            ' A second click on the same header reverses the sort, so the largest number is now at
            ' the top.
            Click(form.spread, middle)
            Assert.Equal("4657", TextAt(form, 3, 1, 3))
            Assert.Equal("3", TextAt(form, 3, 14, 3))
        End Using
    End Sub

End Class
