' Stand-in for the grid control: clicks and typing. Text cells open an editor over the cell, a check
' box toggles, a combo box opens its list and a button presses.
Namespace AxFPSpreadADO

    Partial Public Class AxfpSpread

        Private ReadOnly editor As New TextBox With {.Visible = False, .BorderStyle = BorderStyle.None}
        Private ReadOnly list As New ComboBox With {.Visible = False, .DropDownStyle = ComboBoxStyle.DropDownList}
        ' Cells as X col, Y row; Point.Empty, a header, stands for none.
        Private editing, listing, pressed As Point
        Private active As New Point(1, 1)
        Private customEditing As Point
        Private ReadOnly editors As New Dictionary(Of String, Control)
        Private ReadOnly renderers As New HashSet(Of String)

        Private Sub InitEditing()
            ' Enter or Escape hands the keyboard back to the grid, so typing opens the active cell again.
            AddHandler editor.KeyDown, Sub(sender, e)
                                           If e.KeyCode <> Keys.Enter AndAlso e.KeyCode <> Keys.Escape Then Return
                                           EndEdit(e.KeyCode = Keys.Enter)
                                           Focus()
                                       End Sub
            AddHandler editor.LostFocus, Sub() EndEdit(True)
            AddHandler list.DropDownClosed, AddressOf CloseList
            Controls.Add(editor)
            Controls.Add(list)
        End Sub

        ''' <summary>
        ''' The cell under a point: header rows are -1000 and on, the row headers col 0.
        ''' </summary>
        Private Function HitCell(at As Point, ByRef row As Integer, ByRef col As Integer) As Boolean
            Dim s As SheetData = sheets(shown), x As Integer = 0, y As Integer = 0
            If at.X >= DataRight OrElse at.Y >= DataBottom Then Return False
            col = -1
            For c As Integer = 0 To s.MaxCols
                x += ColPx(s, c)
                If at.X < x Then
                    col = c
                    Exit For
                End If
            Next
            For Each r As Integer In Enumerable.Range(-1000, s.ColHeaderRows).Concat(Enumerable.Range(s.TopRow, Math.Max(0, RowCount(s) - s.TopRow + 1)))
                y += RowPx(s, r)
                If at.Y < y Then
                    row = r
                    Return col <> -1
                End If
            Next
            Return False
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            For i As Integer = 1 To 5
                If TabRect(i).Contains(e.Location) Then
                    ShowSheet(i)
                    Return
                End If
            Next
            Dim s As SheetData = sheets(shown), row, col As Integer
            If Not HitCell(e.Location, row, col) OrElse Not EndEdit(True) Then Return
            If row < 1 AndAlso col >= 1 Then HeaderClick(s, col)
            If row < 1 OrElse col = 0 Then Return
            Dim block As Rectangle = BlockAt(s, row, col)
            row = block.Y
            col = block.X
            active = New Point(col, row)
            Focus()
            If s.OperationMode = OperationModeConstants.OperationModeReadOnly Then Return
            Select Case CInt(GetP(s, row, col, "CellType", 0))
                Case CellTypeConstants.CellTypeCheckBox
                    Own(s, row, col)("Text") = If(CellText(s, row, col) = "1", "0", "1")
                    Invalidate()
                Case CellTypeConstants.CellTypeComboBox
                    listing = New Point(col, row)
                    list.Items.Clear()
                    list.Items.AddRange(CStr(GetP(s, row, col, "TypeComboBoxList", "")).Split(ChrW(9)))
                    list.SelectedItem = CellText(s, row, col)
                    list.Bounds = BlockRect(s, block)
                    list.Visible = True
                    list.Focus()
                    list.DroppedDown = True
                Case CellTypeConstants.CellTypeButton
                    pressed = New Point(col, row)
                    Invalidate()
                Case CellTypeConstants.CellTypeCustom
                    StartCustomEdit(row, col, e)
                Case CellTypeConstants.CellTypeStaticText, CellTypeConstants.CellTypePicture, CellTypeConstants.CellTypeOwnerDrawn
                Case Else
                    StartEdit(row, col, Nothing)
            End Select
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            pressed = Point.Empty
            Invalidate()
            MyBase.OnMouseUp(e)
        End Sub

        ' Typing in a text cell opens its editor with what was typed.
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            Dim s As SheetData = sheets(shown)
            If editing <> Point.Empty OrElse Char.IsControl(e.KeyChar) OrElse s.OperationMode = OperationModeConstants.OperationModeReadOnly Then Return
            Select Case CInt(GetP(s, active.Y, active.X, "CellType", 0))
                Case CellTypeConstants.CellTypeEdit, CellTypeConstants.CellTypeNumber, CellTypeConstants.CellTypeCurrency, CellTypeConstants.CellTypePercent,
                     CellTypeConstants.CellTypePic, CellTypeConstants.CellTypeDate, CellTypeConstants.CellTypeTime
                    StartEdit(active.Y, active.X, e.KeyChar)
                    e.Handled = True
            End Select
        End Sub

        Private Sub StartEdit(row As Integer, col As Integer, typed As String)
            Dim s As SheetData = sheets(shown)
            editing = New Point(col, row)
            editor.MaxLength = GetP(s, row, col, "TypeEditLen", 60)
            Dim formula As Object = Own(s, row, col).Get("Formula")
            editor.Text = If(typed, If(formula Is Nothing, CellText(s, row, col), "=" & formula))
            Dim rect As Rectangle = BlockRect(s, BlockAt(s, row, col))
            rect.Inflate(-2, -2)
            editor.Bounds = rect
            editor.Visible = True
            editor.Focus()
            ' A click selects the text, so typing replaces it; typing on the grid goes on after its key.
            If typed Is Nothing Then editor.SelectAll() Else editor.SelectionStart = editor.TextLength
        End Sub

        ''' <summary>
        ''' Closes an open editor, storing what was typed when keep is set. False when a custom
        ''' cell's edit stays open.
        ''' </summary>
        Private Function EndEdit(keep As Boolean) As Boolean
            If editing = Point.Empty Then Return EndCustomEdit()
            Dim cell As Point = editing
            editing = Point.Empty
            If keep Then
                ' With AllowUserFormulas, typing "=" starts a formula; other text replaces one.
                Dim s As SheetData = sheets(shown), settings As Dictionary(Of String, Object) = Own(s, cell.Y, cell.X)
                settings.Remove("Formula")
                settings("Text") = editor.Text
                If s.AllowUserFormulas AndAlso editor.Text.StartsWith("=") Then
                    settings("Formula") = editor.Text.Substring(1)
                    settings("Text") = ""
                End If
            End If
            editor.Visible = False
            Invalidate()
            Return True
        End Function

        Private Sub CloseList(sender As Object, e As EventArgs)
            If list.SelectedItem IsNot Nothing Then Own(sheets(shown), listing.Y, listing.X)("Text") = list.SelectedItem
            list.Visible = False
            Invalidate()
        End Sub

        ''' <summary>
        ''' Opens a custom cell's editor: the control that CTCreateEditorControl gives on the type's
        ''' first edit, set to the cell's value, sized by CTGetPreferredSize and placed over the cell.
        ''' </summary>
        Private Sub StartCustomEdit(row As Integer, col As Integer, click As MouseEventArgs)
            Dim s As SheetData = sheets(shown), name As String = GetP(s, row, col, "TypeCustomName", "")
            If Not customTypes.ContainsKey(name) OrElse Not customTypes(name)(0) Then Return
            If Not editors.ContainsKey(name) Then
                Dim create As New _DSpreadEvents_CTCreateEditorControlEvent With {.name = name}
                If customTypes(name)(1) Then RaiseEvent CTCreateEditorControl(Me, create)
                editors(name) = create.editorControl
                RaiseEvent CTInitializeControl(Me, New _DSpreadEvents_CTInitializeControlEvent)
            End If
            Dim control As Control = editors(name)
            If control Is Nothing Then Return
            RaiseEvent CTSetValue(Me, New _DSpreadEvents_CTSetValueEvent With {.name = name, .value = CellText(s, row, col)})
            Dim rect As Rectangle = BlockRect(s, BlockAt(s, row, col))
            Dim size As New _DSpreadEvents_CTGetPreferredSizeEvent With {.name = name, .preferredWidth = rect.Width, .preferredHeight = rect.Height}
            RaiseEvent CTGetPreferredSize(Me, size)
            Dim at As Point = rect.Location
            If control.Parent IsNot Nothing AndAlso control.Parent IsNot Me Then at = control.Parent.PointToClient(PointToScreen(at))
            control.Bounds = New Rectangle(at.X, at.Y, size.preferredWidth, size.preferredHeight)
            ' The mouse message, with the click's place in the editor packed into lParam.
            RaiseEvent CTStartEditing(Me, New _DSpreadEvents_CTStartEditingEvent With {.name = name, .msg = If(click.Clicks > 1, &H203, &H201),
                .lParam = ((click.Y - rect.Y) << 16) Or ((click.X - rect.X) And &HFFFF)})
            customEditing = New Point(col, row)
            control.Visible = True
            control.BringToFront()
            control.Focus()
        End Sub

        ''' <summary>
        ''' Ends a custom cell's edit unless CTStopEditing cancels it; the value that
        ''' CTGetEditorValue gives goes into the cell.
        ''' </summary>
        Private Function EndCustomEdit() As Boolean
            If customEditing = Point.Empty Then Return True
            Dim s As SheetData = sheets(shown), name As String = GetP(s, customEditing.Y, customEditing.X, "TypeCustomName", "")
            Dim stopping As New _DSpreadEvents_CTStopEditingEvent With {.name = name}
            RaiseEvent CTStopEditing(Me, stopping)
            If stopping.cancel Then Return False
            Dim result As New _DSpreadEvents_CTGetEditorValueEvent With {.name = name}
            RaiseEvent CTGetEditorValue(Me, result)
            Own(s, customEditing.Y, customEditing.X)("Text") = CStr(result.value)
            customEditing = Point.Empty
            editors(name).Visible = False
            Invalidate()
            Return True
        End Function

        ''' <summary>
        ''' Over a custom cell with reserved locations, shows the cursor its handlers choose.
        ''' </summary>
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim s As SheetData = sheets(shown), row, col As Integer
            Dim chosen As Cursor = StyleCursor()
            If HitCell(e.Location, row, col) AndAlso row >= 1 AndAlso col >= 1 AndAlso GetP(s, row, col, "CellType", 0) = CellTypeConstants.CellTypeCustom Then
                Dim name As String = GetP(s, row, col, "TypeCustomName", "")
                If customTypes.ContainsKey(name) AndAlso customTypes(name)(2) Then
                    Dim rect As Rectangle = BlockRect(s, BlockAt(s, row, col))
                    Dim where As New _DSpreadEvents_CTIsReservedLocationEvent With {.name = name, .cellTop = rect.Top,
                        .cellRight = rect.Right, .cellBottom = rect.Bottom, .x = e.X, .y = e.Y}
                    RaiseEvent CTIsReservedLocation(Me, where)
                    If where.reservedCursorId <> 0 Then
                        Dim pick As New _DSpreadEvents_CTGetReservedCursorEvent With {.reservedCursorId = where.reservedCursorId}
                        RaiseEvent CTGetReservedCursor(Me, pick)
                        ' The user32 stand-in hands back a standard cursor's id as its handle.
                        chosen = If(pick.reservedCursor = 32515, Cursors.Cross, If(pick.reservedCursor = 32512, Cursors.Arrow, chosen))
                    End If
                End If
            End If
            Cursor = chosen
        End Sub

    End Class

End Namespace
