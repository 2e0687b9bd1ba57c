' Stand-in for the grid control: its display. It paints the headers, the cells of the sheet on
' screen and a strip of sheet tabs, and scrolls the rows.
Namespace AxFPSpreadADO

    Partial Public Class AxfpSpread

        Private Const TabHeight As Integer = 20
        Private Const TabWidth As Integer = 64
        Private ReadOnly vBar As New VScrollBar
        Friend shown As Integer = 1
        Private twipsX, twipsY, charW As Single
        Private loading As Boolean

        Private Sub InitDisplay()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            twipsX = Microsoft.VisualBasic.Compatibility.VB6.TwipsPerPixelX()
            twipsY = Microsoft.VisualBasic.Compatibility.VB6.TwipsPerPixelY()
            vBar.Visible = False
            AddHandler vBar.ValueChanged, Sub() If vBar.Value <> sheets(shown).TopRow Then ScrollTo(vBar.Value)
            Controls.Add(vBar)
            InitEditing()
        End Sub

        Private Sub Changed(s As SheetData)
            If s Is sheets(shown) Then Invalidate()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            charW = 0
            MyBase.OnFontChanged(e)
        End Sub

        ' One column-width unit is the width of a digit.
        Private ReadOnly Property CharWidth As Single
            Get
                If charW = 0 Then charW = Measure("0000000000", 0).Width / 10
                Return charW
            End Get
        End Property

        Private Function Measure(text As String, width As Integer) As SizeF
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                Return g.MeasureString(text, Font, If(width > 0, width, Integer.MaxValue))
            End Using
        End Function

        Private Function ColPx(s As SheetData, col As Integer) As Integer
            Dim width As Double
            If Not s.ColWidths.TryGetValue(col, width) Then width = If(col = 0, 6, 9)
            Return CInt(width * CharWidth)
        End Function

        Private Function RowPx(s As SheetData, row As Integer) As Integer
            Dim height As Double
            If Not s.RowHeights.TryGetValue(Norm(row), height) Then height = 12.75
            Return CInt(height * 20 / twipsY)
        End Function

        Private Function RowCount(s As SheetData) As Integer
            Return If(s.VirtualMode AndAlso s.VirtualMaxRows >= 0, s.VirtualMaxRows, s.MaxRows)
        End Function

        Private Function HeaderHeight(s As SheetData) As Integer
            Dim height As Integer = 0
            For h As Integer = 0 To s.ColHeaderRows - 1
                height += RowPx(s, -1000 + h)
            Next
            Return height
        End Function

        Private ReadOnly Property DataBottom As Integer
            Get
                Return ClientSize.Height - TabHeight
            End Get
        End Property

        Private ReadOnly Property DataRight As Integer
            Get
                Return ClientSize.Width - If(vBar.Visible, vBar.Width, 0)
            End Get
        End Property

        ''' <summary>
        ''' Columns always start at column 0 with no left-column offset, and only the vertical bit
        ''' of ScrollBars is read further down, so this stub never scrolls sideways; the real Spread
        ''' control scrolls columns through LeftCol and can show a horizontal scroll bar.
        ''' </summary>
        Private Function ColX(s As SheetData, col As Integer) As Integer
            Dim x As Integer = 0
            For c As Integer = 0 To col - 1
                x += ColPx(s, c)
            Next
            Return x
        End Function

        ' Header rows stay at the top; data rows move with TopRow.
        Private Function RowY(s As SheetData, row As Integer) As Integer
            Dim y As Integer = 0
            If row < 1 Then
                For r As Integer = -1000 To row - 1
                    y += RowPx(s, r)
                Next
                Return y
            End If
            y = HeaderHeight(s)
            For r As Integer = s.TopRow To row - 1
                y += RowPx(s, r)
            Next
            For r As Integer = row To s.TopRow - 1
                y -= RowPx(s, r)
            Next
            Return y
        End Function

        ''' <summary>
        ''' The pixels of a block given in cells: X col, Y row, Width columns, Height rows.
        ''' </summary>
        Friend Function BlockRect(s As SheetData, block As Rectangle) As Rectangle
            Dim x As Integer = ColX(s, block.X), y As Integer = RowY(s, block.Y)
            Dim lastCol As Integer = block.Right - 1, lastRow As Integer = block.Bottom - 1
            Return Rectangle.FromLTRB(x, y, ColX(s, lastCol) + ColPx(s, lastCol), RowY(s, lastRow) + RowPx(s, lastRow))
        End Function

        ''' <summary>
        ''' The block of cells that paints as one with this cell: its span, else the run of equal
        ''' text along a merging row, else down a merging column.
        ''' </summary>
        Friend Function BlockAt(s As SheetData, row As Integer, col As Integer) As Rectangle
            row = Norm(row)
            For Each span As Rectangle In s.Spans
                If span.Contains(col, row) Then Return span
            Next
            If row >= 1 AndAlso col >= 1 Then
                Dim run As Rectangle = RowRun(s, row, col)
                If run.Width > 1 OrElse GetP(s, -1, col, "Merge", 0) = 0 Then Return run
                Dim first As Integer = row, last As Integer = row
                Do While first > 1 AndAlso Joins(s, first - 1, col, row) AndAlso RowRun(s, first - 1, col).Width = 1
                    first -= 1
                Loop
                Do While last < s.MaxRows AndAlso Joins(s, last + 1, col, row) AndAlso RowRun(s, last + 1, col).Width = 1
                    last += 1
                Loop
                Return New Rectangle(col, first, 1, last - first + 1)
            End If
            Return New Rectangle(col, row, 1, 1)
        End Function

        Private Function RowRun(s As SheetData, row As Integer, col As Integer) As Rectangle
            Dim first As Integer = col, last As Integer = col
            If GetP(s, row, -1, "Merge", 0) <> 0 Then
                Do While first > 1 AndAlso Joins(s, row, first - 1, row, col)
                    first -= 1
                Loop
                Do While last < s.MaxCols AndAlso Joins(s, row, last + 1, row, col)
                    last += 1
                Loop
            End If
            Return New Rectangle(first, row, last - first + 1, 1)
        End Function

        ' Whether a cell outside every span shows the same, non-empty text as another.
        Private Function Joins(s As SheetData, row As Integer, col As Integer, otherRow As Integer, Optional otherCol As Integer = -1) As Boolean
            If otherCol = -1 Then otherCol = col
            Dim text As String = CellText(s, row, col)
            Return text <> "" AndAlso text = CellText(s, otherRow, otherCol) AndAlso Not s.Spans.Exists(Function(span) span.Contains(col, row))
        End Function

        Private Function LastVisibleRow(s As SheetData) As Integer
            Dim y As Integer = HeaderHeight(s), r As Integer = s.TopRow - 1
            Do While r < RowCount(s) AndAlso y < DataBottom
                r += 1
                y += RowPx(s, r)
            Loop
            Return r
        End Function

        ' The top row that shows the last rows.
        Private Function MaxTop(s As SheetData) As Integer
            Dim room As Integer = DataBottom - HeaderHeight(s), r As Integer = RowCount(s)
            Do While r >= 1 AndAlso RowPx(s, r) <= room
                room -= RowPx(s, r)
                r -= 1
            Loop
            Return Math.Max(1, r + 1)
        End Function

        Private Sub UpdateScroll()
            Dim s As SheetData = sheets(shown), top As Integer = MaxTop(s)
            s.TopRow = Math.Max(1, Math.Min(s.TopRow, top))
            vBar.SetBounds(ClientSize.Width - vBar.Width, 0, vBar.Width, DataBottom)
            If top > 1 AndAlso (s.ScrollBars And 2) <> 0 Then
                Dim page As Integer = Math.Max(1, RowCount(s) - top + 1)
                vBar.Minimum = 1
                vBar.LargeChange = page
                vBar.Maximum = top + page - 1
                vBar.Value = s.TopRow
                vBar.Visible = True
                vBar.Invalidate()
            Else
                vBar.Visible = False
            End If
            LoadRows(s)
        End Sub

        ''' <summary>
        ''' On a virtual sheet on screen, asks through QueryData for the rows in view that the
        ''' buffer lacks, at most VirtualRows at a time. Moving past the buffer drops the rows no
        ''' longer needed but VirtualOverlap rows next to the new ones.
        ''' </summary>
        Private Sub LoadRows(s As SheetData)
            If Not s.VirtualMode OrElse s IsNot sheets(shown) OrElse loading Then Return
            Dim first As Integer = s.TopRow, last As Integer = Math.Min(LastVisibleRow(s), RowCount(s))
            Dim bottom As Integer = s.VirtualTop + s.VirtualCount - 1, chunk As Integer = Math.Max(1, s.VirtualRows)
            If s.VirtualCount > 0 AndAlso first >= s.VirtualTop AndAlso last <= bottom Then Return
            loading = True
            Try
                If s.VirtualCount > 0 AndAlso first >= s.VirtualTop AndAlso first <= bottom + 1 Then
                    Keep(s, Math.Max(s.VirtualTop, Math.Min(first, bottom + 1 - s.VirtualOverlap)), bottom)
                ElseIf s.VirtualCount > 0 AndAlso last >= s.VirtualTop - 1 AndAlso last <= bottom Then
                    Keep(s, s.VirtualTop, Math.Min(bottom, Math.Max(last, s.VirtualTop - 1 + s.VirtualOverlap)))
                Else
                    Keep(s, first, first - 1)
                End If
                Do While s.VirtualTop > first
                    Dim start As Integer = Math.Max(1, s.VirtualTop - chunk)
                    If Query(s, start, s.VirtualTop - start, True) = 0 Then Exit Do
                Loop
                Do While s.VirtualTop + s.VirtualCount - 1 < last
                    If Query(s, s.VirtualTop + s.VirtualCount, chunk, False) = 0 Then Exit Do
                Loop
            Finally
                loading = False
            End Try
        End Sub

        ' Asks for rows before (prepend) or after the buffer, which holds them while Form1 reads it.
        Private Function Query(s As SheetData, start As Integer, count As Integer, prepend As Boolean) As Integer
            count = Math.Min(count, RowCount(s) - start + 1)
            If count <= 0 Then Return 0
            If prepend Then s.VirtualTop = start
            s.VirtualCount += count
            Dim request As New _DSpreadEvents_QueryDataEvent With {.row = start, .rowsNeeded = count}
            RaiseEvent QueryData(Me, request)
            If Not prepend Then s.VirtualCount -= count - Math.Min(count, request.rowsLoaded)
            Return request.rowsLoaded
        End Function

        ' Drops the buffered rows outside first..last, telling Form1 through VirtualClearData.
        Private Sub Keep(s As SheetData, first As Integer, last As Integer)
            Dim dropped As Boolean = False
            For r As Integer = s.VirtualTop To s.VirtualTop + s.VirtualCount - 1
                If r < first OrElse r > last Then
                    dropped = True
                    For Each key As (Integer, Integer) In s.Cells.Keys.Where(Function(k) k.Item1 = r AndAlso k.Item2 >= 1).ToList()
                        s.Cells.Remove(key)
                    Next
                End If
            Next
            s.VirtualTop = first
            s.VirtualCount = Math.Max(0, last - first + 1)
            If dropped Then RaiseEvent VirtualClearData(Me, New _DSpreadEvents_VirtualClearDataEvent)
        End Sub

        Private Sub ScrollTo(top As Integer)
            Dim s As SheetData = sheets(shown)
            s.TopRow = Math.Max(1, Math.Min(top, MaxTop(s)))
            UpdateScroll()
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If vBar.Visible Then ScrollTo(sheets(shown).TopRow - Math.Sign(e.Delta) * 3)
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            UpdateScroll()
            MyBase.OnResize(e)
        End Sub

        Friend Function TabRect(sheet As Integer) As Rectangle
            Return New Rectangle(2 + (sheet - 1) * TabWidth, DataBottom, TabWidth - 2, TabHeight - 2)
        End Function

        ''' <summary>
        ''' Shows another sheet, after telling Form1 through SheetChanging.
        ''' </summary>
        Private Sub ShowSheet(sheet As Integer)
            If sheet = shown Then Return
            EndEdit(True)
            RaiseEvent SheetChanging(Me, New _DSpreadEvents_SheetChangingEvent With {.newSheet = sheet})
            shown = sheet
            UpdateScroll()
            Invalidate()
        End Sub

        ' Paints through a bitmap, so handlers get a bitmap's device context: Mono's visual styles
        ' can't draw through a window's.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            UpdateScroll()
            Using buffer As New Bitmap(Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height)), g As Graphics = Graphics.FromImage(buffer)
                PaintSheet(g)
                e.Graphics.DrawImageUnscaled(buffer, 0, 0)
            End Using
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintSheet(g As Graphics)
            Dim s As SheetData = sheets(shown), top As Integer = HeaderHeight(s)
            g.Clear(SystemColors.Window)
            g.SetClip(New Rectangle(0, top, DataRight, DataBottom - top))
            PaintRows(g, s, s.TopRow, LastVisibleRow(s))
            g.SetClip(New Rectangle(0, 0, DataRight, top))
            PaintRows(g, s, -1000, -1000 + s.ColHeaderRows - 1)
            g.ResetClip()
            g.FillRectangle(SystemBrushes.Control, 0, DataBottom, ClientSize.Width, TabHeight)
            ' This stub always paints exactly five tabs, named Sheet1 to Sheet5. The real Spread
            ' control draws one tab for each sheet in SheetCount and labels each tab with that
            ' sheet's SheetName.
            For i As Integer = 1 To 5
                Dim tab As Rectangle = TabRect(i)
                g.FillRectangle(If(i = shown, SystemBrushes.Window, SystemBrushes.Control), tab)
                g.DrawRectangle(SystemPens.ControlDark, tab)
                TextRenderer.DrawText(g, "Sheet" & i, Font, tab, SystemColors.ControlText)
            Next
        End Sub

        Private Sub PaintRows(g As Graphics, s As SheetData, firstRow As Integer, lastRow As Integer)
            Dim done As New HashSet(Of Rectangle)
            For r As Integer = firstRow To lastRow
                Dim c As Integer = 0
                Do While c <= s.MaxCols AndAlso ColX(s, c) < DataRight
                    Dim block As Rectangle = BlockAt(s, r, c)
                    If done.Add(block) Then PaintCell(g, s, block.Y, block.X, BlockRect(s, block))
                    c += 1
                Loop
            Next
        End Sub

        Private Sub PaintCell(g As Graphics, s As SheetData, row As Integer, col As Integer, rect As Rectangle)
            If row < 1 OrElse col = 0 Then
                g.FillRectangle(SystemBrushes.Control, rect)
                g.DrawLine(SystemPens.ControlDark, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                g.DrawLine(SystemPens.ControlDark, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                TextRenderer.DrawText(g, HeaderText(s, row, col), Font, rect, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
                ' The sort indicator: 1 points up, 2 down.
                Dim indicator As Integer = If(s.SortIndicators.ContainsKey(col), s.SortIndicators(col), If(s.SortIndicators.ContainsKey(-1), s.SortIndicators(-1), 0))
                If s.UserColAction = UserColActionConstants.UserColActionSort AndAlso indicator <> 0 AndAlso col >= 1 AndAlso Norm(row) = -1000 + s.ColHeaderRows - 1 Then
                    Dim x As Integer = rect.Right - 10, y As Integer = rect.Top + rect.Height \ 2, tip As Integer = If(indicator = 1, -3, 3)
                    g.FillPolygon(SystemBrushes.ControlDark, {New Point(x - 4, y - tip), New Point(x + 4, y - tip), New Point(x, y + tip)})
                End If
                Return
            End If
            g.DrawLine(Pens.LightGray, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
            g.DrawLine(Pens.LightGray, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
            rect.Inflate(-1, -1)
            Dim text As String = DisplayText(s, row, col)
            Select Case CInt(GetP(s, row, col, "CellType", 0))
                Case CellTypeConstants.CellTypeButton
                    ControlPaint.DrawButton(g, rect, If(pressed = New Point(col, row), ButtonState.Pushed, ButtonState.Normal))
                    TextRenderer.DrawText(g, GetP(s, row, col, "TypeButtonText", ""), Font, rect, ForeColor)
                    Return
                Case CellTypeConstants.CellTypeComboBox
                    ControlPaint.DrawComboButton(g, rect.Right - 16, rect.Top, 16, Math.Min(rect.Height, 20), ButtonState.Normal)
                    rect.Width -= 16
                Case CellTypeConstants.CellTypeCheckBox
                    ControlPaint.DrawCheckBox(g, rect.X + 2, rect.Y + (rect.Height - 13) \ 2, 13, 13, If(text = "1", ButtonState.Checked, ButtonState.Normal))
                    rect = Rectangle.FromLTRB(rect.X + 18, rect.Y, rect.Right, rect.Bottom)
                    text = GetP(s, row, col, "TypeCheckText", "")
                Case CellTypeConstants.CellTypePicture
                    PaintPicture(g, s, row, col, rect)
                    Return
                Case CellTypeConstants.CellTypeOwnerDrawn
                    WithHdc(g, Sub(hdc) RaiseEvent DrawItem(Me, New _DSpreadEvents_DrawItemEvent With {.hDC = hdc, .col = col, .row = row,
                        .style = GetP(s, row, col, "TypeOwnerDrawStyle", 0), .left = CInt(rect.Left * twipsX), .top = CInt(rect.Top * twipsY),
                        .right = CInt(rect.Right * twipsX), .bottom = CInt(rect.Bottom * twipsY)}))
                    Return
                Case CellTypeConstants.CellTypeCustom
                    Dim name As String = GetP(s, row, col, "TypeCustomName", "")
                    If customTypes.ContainsKey(name) AndAlso customTypes(name)(3) AndAlso renderers.Add(name) Then
                        RaiseEvent CTCreateRendererControl(Me, New _DSpreadEvents_CTCreateRendererControlEvent)
                    End If
                    Dim paint As New _DSpreadEvents_CTPaintCellEvent With {.name = name, .cellLeft = rect.Left, .cellTop = rect.Top,
                        .cellRight = rect.Right, .cellBottom = rect.Bottom, .value = text, .appearance = New CTAppearance With {.ForeColor = Color.Black.ToArgb()}}
                    WithHdc(g, Sub(hdc)
                                   paint.hDC = hdc
                                   RaiseEvent CTPaintCell(Me, paint)
                               End Sub)
                    If paint.handled Then Return
                Case CellTypeConstants.CellTypeStaticText
                    If GetP(s, row, col, "TypeTextShadow", False) Then
                        g.FillRectangle(SystemBrushes.Control, rect)
                        ControlPaint.DrawBorder3D(g, rect, Border3DStyle.RaisedInner)
                    End If
            End Select
            rect.Inflate(-1, 0)
            Using format As StringFormat = TextFormat(s, row, col)
                ' TypeTextPrefix: "&" underlines the letter after it.
                Dim amp As Integer = If(GetP(s, row, col, "TypeTextPrefix", False), text.IndexOf("&"c), -1)
                If amp >= 0 AndAlso amp < text.Length - 1 Then
                    text = text.Remove(amp, 1)
                    format.SetMeasurableCharacterRanges({New CharacterRange(amp, 1)})
                    Dim letter As RectangleF = g.MeasureCharacterRanges(text, Font, rect, format)(0).GetBounds(g)
                    g.DrawLine(Pens.Black, letter.Left + 1, letter.Bottom - 2, letter.Right - 1, letter.Bottom - 2)
                End If
                g.DrawString(text, Font, Brushes.Black, rect, format)
            End Using
        End Sub

        ' Lends a handler a real device context for the graphics.
        Private Shared Sub WithHdc(g As Graphics, draw As Action(Of Long))
            Dim hdc As IntPtr = g.GetHdc()
            Try
                draw(hdc.ToInt64())
            Finally
                g.ReleaseHdc(hdc)
            End Try
        End Sub

        ''' <summary>
        ''' TypePictStretch fills the cell, keeping the picture's shape with TypePictMaintainScale;
        ''' TypePictCenter centres it.
        ''' </summary>
        Private Sub PaintPicture(g As Graphics, s As SheetData, row As Integer, col As Integer, rect As Rectangle)
            Dim picture As Image = GetP(s, row, col, "TypePictPicture", Nothing)
            If picture Is Nothing Then Return
            Dim size As SizeF = picture.Size
            If GetP(s, row, col, "TypePictStretch", False) Then
                size = rect.Size
                If GetP(s, row, col, "TypePictMaintainScale", False) Then
                    Dim scale As Single = Math.Min(rect.Width / picture.Width, rect.Height / picture.Height)
                    size = New SizeF(picture.Width * scale, picture.Height * scale)
                End If
            End If
            Dim at As PointF = rect.Location
            If GetP(s, row, col, "TypePictCenter", False) Then at = New PointF(rect.X + (rect.Width - size.Width) / 2, rect.Y + (rect.Height - size.Height) / 2)
            g.DrawImage(picture, New RectangleF(at, size))
        End Sub

        Private Function TextFormat(s As SheetData, row As Integer, col As Integer) As StringFormat
            Dim format As New StringFormat
            format.Alignment = AlignOf(GetP(s, row, col, "TypeHAlign", 0))
            format.LineAlignment = AlignOf(GetP(s, row, col, "TypeVAlign", 0))
            If Not GetP(s, row, col, "TypeTextWordWrap", False) Then format.FormatFlags = StringFormatFlags.NoWrap
            Return format
        End Function

        ' 0 near, 1 far, 2 centre.
        Private Shared Function AlignOf(align As Integer) As StringAlignment
            Return If(align = 2, StringAlignment.Center, If(align = 1, StringAlignment.Far, StringAlignment.Near))
        End Function

        ''' <summary>
        ''' A header's own text, else the column's letter in the bottom header row and the row's
        ''' number in the row headers.
        ''' </summary>
        Private Function HeaderText(s As SheetData, row As Integer, col As Integer) As String
            Dim found As Dictionary(Of String, Object) = Nothing
            If s.Cells.TryGetValue((Norm(row), col), found) AndAlso found.ContainsKey("Text") Then Return CStr(found("Text"))
            If col = 0 AndAlso row >= 1 Then Return CStr(row)
            If col >= 1 AndAlso Norm(row) = -1000 + s.ColHeaderRows - 1 Then Return ColNumberToLetter(col)
            Return ""
        End Function

        ''' <summary>
        ''' What a cell shows.
        ''' </summary>
        Friend Function DisplayText(s As SheetData, row As Integer, col As Integer) As String
            Dim text As String = CellText(s, row, col)
            If row < 1 OrElse col = 0 OrElse text = "" Then Return text
            Dim invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Dim number As Double, moment As Date
            Dim isNumber As Boolean = Double.TryParse(text, Globalization.NumberStyles.Any, invariant, number)
            Dim isDate As Boolean = Date.TryParse(text, invariant, Globalization.DateTimeStyles.None, moment)
            Select Case CInt(GetP(s, row, col, "CellType", 0))
                Case CellTypeConstants.CellTypeDate
                    If isDate Then Return moment.ToString(If(GetP(s, row, col, "TypeDateCentury", False), "MM/dd/yyyy", "MM/dd/yy"), invariant)
                Case CellTypeConstants.CellTypeTime
                    Dim separator As Integer = GetP(s, row, col, "TypeTimeSeparator", 0)
                    Dim sep As String = "'" & If(separator = 0, ":", ChrW(separator)) & "'"
                    Dim twelve As Boolean = GetP(s, row, col, "TypeTime24Hour", 0) = 0
                    Dim pattern As String = If(twelve, "hh", "HH") & sep & "mm" & If(GetP(s, row, col, "TypeTimeSeconds", False), sep & "ss", "") & If(twelve, " tt", "")
                    If isDate Then Return moment.ToString(pattern, invariant)
                Case CellTypeConstants.CellTypeCurrency
                    If isNumber Then Return number.ToString("C2")
                Case CellTypeConstants.CellTypeNumber
                    If isNumber Then Return number.ToString("F" & GetP(s, row, col, "TypeNumberDecPlaces", 2), invariant)
                Case CellTypeConstants.CellTypePercent
                    If isNumber Then Return number.ToString("F2", invariant) & "%"
                Case CellTypeConstants.CellTypePic
                    Return ApplyMask(GetP(s, row, col, "TypePicMask", ""), text)
            End Select
            Return text
        End Function

        ' Each 9 in the mask takes the next digit of the text; the mask's other characters stay.
        Private Shared Function ApplyMask(mask As String, text As String) As String
            If mask = "" Then Return text
            Dim digits As New Queue(Of Char)(text.Where(AddressOf Char.IsDigit))
            Dim masked As New System.Text.StringBuilder
            For Each c As Char In mask
                If c <> "9"c Then
                    masked.Append(c)
                ElseIf digits.Count > 0 Then
                    masked.Append(digits.Dequeue())
                Else
                    masked.Append("_"c)
                End If
            Next
            Return masked.ToString()
        End Function

    End Class

End Namespace
