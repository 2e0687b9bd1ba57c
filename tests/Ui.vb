''' <summary>
''' Opens Form1 as the program does, and clicks as a user does: through the control's own mouse
''' handling.
''' </summary>
Friend Module Ui

    ' Visual styles are on, as the program's start turns them on.
    Function Open() As OverView.Form1
        Application.EnableVisualStyles()
        Dim form As New OverView.Form1
        form.Show()
        ' Lets the new form handle its pending messages before a test reads it.
        Application.DoEvents()
        Return form
    End Function

    Sub Click(target As Control, at As Point)
        ' Sends a press and then a release, in that order.
        Mouse(target, at, "OnMouseDown", "OnMouseUp")
    End Sub

    Sub Mouse(target As Control, at As Point, ParamArray handlers As String())
        For Each name As String In handlers
            ' Each name is looked up as a non-public instance method on the control's runtime type
            ' and is called with a left-button single click at the point.
            target.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0)})
        Next
    End Sub

    Function CellRect(form As OverView.Form1, row As Integer, col As Integer) As Rectangle
        Dim spread As AxFPSpreadADO.AxfpSpread = form.spread
        ' The rectangle comes from the sheet on screen (shown), whatever Sheet is set to, so the
        ' cell must be on the visible sheet.
        Return spread.BlockRect(spread.sheets(spread.shown), spread.BlockAt(spread.sheets(spread.shown), row, col))
    End Function

    Sub ShowSheet(form As OverView.Form1, sheet As Integer)
        Dim tab As Rectangle = form.spread.TabRect(sheet)
        ' Clicks the tab's centre using integer halves, so a tab at X 10 that is 41 wide is
        ' clicked at X 30.
        Click(form.spread, New Point(tab.X + tab.Width \ 2, tab.Y + tab.Height \ 2))
        ' Lets the sheet switch be handled before the test goes on.
        Application.DoEvents()
    End Sub

    ' Clicks a cell of the sheet on screen.
    Sub ClickCell(form As OverView.Form1, row As Integer, col As Integer)
        Dim rect As Rectangle = CellRect(form, row, col)
        Click(form.spread, New Point(rect.X + rect.Width \ 2, rect.Y + rect.Height \ 2))
    End Sub

    Function Paint(form As OverView.Form1) As Bitmap
        Dim shot As New Bitmap(form.spread.Width, form.spread.Height)
        form.spread.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
        Return shot
    End Function

    Function TextAt(form As OverView.Form1, sheet As Integer, row As Integer, col As Integer) As String
        ' Sheet, Row and Col pick the cell that Text is then read from, and that choice stays set
        ' after the call.
        form.spread.Sheet = sheet
        form.spread.Row = row
        form.spread.Col = col
        Return form.spread.Text
    End Function

End Module
