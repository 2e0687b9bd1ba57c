''' <summary>
''' Opens Form1 as the program does, and clicks as a user does: through the control's own mouse
''' handling.
''' </summary>
Friend Module Ui

    Function Open() As OverView.Form1
        Dim form As New OverView.Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Sub Click(target As Control, at As Point)
        For Each name As String In {"OnMouseDown", "OnMouseUp"}
            target.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0)})
        Next
    End Sub

    Sub ShowSheet(form As OverView.Form1, sheet As Integer)
        Dim tab As Rectangle = form.spread.TabRect(sheet)
        Click(form.spread, New Point(tab.X + tab.Width \ 2, tab.Y + tab.Height \ 2))
        Application.DoEvents()
    End Sub

    Function TextAt(form As OverView.Form1, sheet As Integer, row As Integer, col As Integer) As String
        form.spread.Sheet = sheet
        form.spread.Row = row
        form.spread.Col = col
        Return form.spread.Text
    End Function

End Module
