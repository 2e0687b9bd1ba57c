' Stand-in for the grid control, an ActiveX spreadsheet control that can't be had here. There is no
' COM, so it is a plain Windows Forms control: it keeps five sheets of cells and settings, paints
' the sheet on screen and raises the events that Form1 handles. This file holds the data and the
' properties that address it.
Namespace AxFPSpreadADO

    Partial Public Class AxfpSpread
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        ' Form1 addresses sheets 1 to 5.
        Friend ReadOnly sheets(5) As SheetData
        Private _sheet As Integer = 1

        Public Event SheetChanging As EventHandler(Of _DSpreadEvents_SheetChangingEvent)
        Public Event QueryData As EventHandler(Of _DSpreadEvents_QueryDataEvent)
        Public Event VirtualClearData As EventHandler(Of _DSpreadEvents_VirtualClearDataEvent)
        Public Event CustomFunction As EventHandler(Of _DSpreadEvents_CustomFunctionEvent)
        Public Event DrawItem As EventHandler(Of _DSpreadEvents_DrawItemEvent)
        Public Event CTPaintCell As EventHandler(Of _DSpreadEvents_CTPaintCellEvent)
        Public Event CTIsReservedLocation As EventHandler(Of _DSpreadEvents_CTIsReservedLocationEvent)
        Public Event CTGetReservedCursor As EventHandler(Of _DSpreadEvents_CTGetReservedCursorEvent)
        Public Event CTCreateEditorControl As EventHandler(Of _DSpreadEvents_CTCreateEditorControlEvent)
        Public Event CTCreateRendererControl As EventHandler(Of _DSpreadEvents_CTCreateRendererControlEvent)
        Public Event CTInitializeControl As EventHandler(Of _DSpreadEvents_CTInitializeControlEvent)
        Public Event CTSetValue As EventHandler(Of _DSpreadEvents_CTSetValueEvent)
        Public Event CTGetPreferredSize As EventHandler(Of _DSpreadEvents_CTGetPreferredSizeEvent)
        Public Event CTStartEditing As EventHandler(Of _DSpreadEvents_CTStartEditingEvent)
        Public Event CTStopEditing As EventHandler(Of _DSpreadEvents_CTStopEditingEvent)
        Public Event CTGetEditorValue As EventHandler(Of _DSpreadEvents_CTGetEditorValueEvent)

        Public Sub New()
            For i As Integer = 1 To 5
                sheets(i) = New SheetData
            Next
            InitDisplay()
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit do nothing in this stub, unlike the wrapper generated over AxHost,
        ''' whose EndInit creates the underlying ActiveX control once the designer code has set its
        ''' state.
        ''' </summary>
        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' Both are only stored here: a saved OcxState is never applied, unlike AxHost, which loads
        ''' that state into the ActiveX control, and a DataSource binds no data to the cells.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Property DataSource As Object

        ''' <summary>
        ''' The sheet that the other properties address; the sheet on screen is apart from it.
        ''' </summary>
        Public Property Sheet As Integer
            Get
                Return _sheet
            End Get
            Set(value As Integer)
                ' This stub has exactly five sheets, so a value outside 1 to 5 is dropped without
                ' a change or an error, while the grid control's number of sheets is set by its
                ' SheetCount property.
                If value >= 1 AndAlso value <= 5 Then _sheet = value
            End Set
        End Property

        Private ReadOnly Property Cur As SheetData
            Get
                Return sheets(_sheet)
            End Get
        End Property

        ' Row or Col -1 addresses the whole column or row; row 0 and col 0 the headers.
        Public Property Row As Integer
        Public Property Col As Integer
        Public Property Row2 As Integer
        Public Property Col2 As Integer
        ' While set, cell settings apply to the block Row..Row2 by Col..Col2.
        Public Property BlockMode As Boolean

        Public Property MaxRows As Integer
            Get
                Return Cur.MaxRows
            End Get
            Set(value As Integer)
                Cur.MaxRows = value
                Changed(Cur)
            End Set
        End Property

        Public Property MaxCols As Integer
            Get
                Return Cur.MaxCols
            End Get
            Set(value As Integer)
                Cur.MaxCols = value
                Changed(Cur)
            End Set
        End Property

        ''' <summary>
        ''' With n header rows, row -1000 is the top one and -1000 + n - 1 the bottom one.
        ''' </summary>
        Public Property ColHeaderRows As Integer
            Get
                Return Cur.ColHeaderRows
            End Get
            Set(value As Integer)
                Cur.ColHeaderRows = value
                Changed(Cur)
            End Set
        End Property

        ''' <summary>
        ''' The text of the cell at Row, Col on Sheet.
        ''' </summary>
        Public Overrides Property Text As String
            Get
                Return CellText(Cur, Row, Col)
            End Get
            Set(value As String)
                Own(Cur, Row, Col)("Text") = value
                Changed(Cur)
            End Set
        End Property

        ''' <summary>
        ''' The formula as written; "" removes it.
        ''' </summary>
        Public Property Formula As String
            Get
                Return If(Own(Cur, Row, Col).Get("Formula"), "")
            End Get
            Set(value As String)
                Own(Cur, Row, Col).Remove("Formula")
                If value <> "" Then Own(Cur, Row, Col)("Formula") = value
                Changed(Cur)
            End Set
        End Property

        ''' <summary>
        ''' Fills the block Row..Row2 by Col..Col2 from text: tab between columns, carriage return
        ''' between rows; line feeds are dropped.
        ''' </summary>
        Public WriteOnly Property Clip As String
            Set(value As String)
                Dim lines() As String = value.Replace(vbLf, "").Split(ChrW(13))
                For i As Integer = 0 To lines.Length - 1
                    Dim fields() As String = lines(i).Split(ChrW(9))
                    For j As Integer = 0 To fields.Length - 1
                        If Row + i <= Row2 AndAlso Col + j <= Col2 Then Own(Cur, Row + i, Col + j)("Text") = fields(j)
                    Next
                Next
                Changed(Cur)
            End Set
        End Property

        Public Property RowMerge As MergeConstants
            Get
                Return If(Own(Cur, Row, -1).Get("Merge"), 0)
            End Get
            Set(value As MergeConstants)
                Own(Cur, Row, -1)("Merge") = value
                Changed(Cur)
            End Set
        End Property

        Public Property ColMerge As MergeConstants
            Get
                Return If(Own(Cur, -1, Col).Get("Merge"), 0)
            End Get
            Set(value As MergeConstants)
                Own(Cur, -1, Col)("Merge") = value
                Changed(Cur)
            End Set
        End Property

        Public Property CellType As CellTypeConstants
            Get
                Return GetP("CellType", 0)
            End Get
            Set(value As CellTypeConstants)
                SetP("CellType", value)
            End Set
        End Property

        Public Property TypeButtonText As String
            Get
                Return GetP("TypeButtonText", "")
            End Get
            Set(value As String)
                SetP("TypeButtonText", value)
            End Set
        End Property

        Public Property TypeCheckText As String
            Get
                Return GetP("TypeCheckText", "")
            End Get
            Set(value As String)
                SetP("TypeCheckText", value)
            End Set
        End Property

        Public Property TypeComboBoxList As String
            Get
                Return GetP("TypeComboBoxList", "")
            End Get
            Set(value As String)
                SetP("TypeComboBoxList", value)
            End Set
        End Property

        Public Property TypeCurrencyMax As Double
            Get
                Return GetP("TypeCurrencyMax", 0)
            End Get
            Set(value As Double)
                SetP("TypeCurrencyMax", value)
            End Set
        End Property

        Public Property TypeCurrencyMin As Double
            Get
                Return GetP("TypeCurrencyMin", 0)
            End Get
            Set(value As Double)
                SetP("TypeCurrencyMin", value)
            End Set
        End Property

        Public Property TypeCustomName As String
            Get
                Return GetP("TypeCustomName", "")
            End Get
            Set(value As String)
                SetP("TypeCustomName", value)
            End Set
        End Property

        Public Property TypeDateCentury As Boolean
            Get
                Return GetP("TypeDateCentury", False)
            End Get
            Set(value As Boolean)
                SetP("TypeDateCentury", value)
            End Set
        End Property

        Public Property TypeDateFormat As TypeDateFormatConstants
            Get
                Return GetP("TypeDateFormat", 0)
            End Get
            Set(value As TypeDateFormatConstants)
                SetP("TypeDateFormat", value)
            End Set
        End Property

        Public Property TypeDateMax As String
            Get
                Return GetP("TypeDateMax", "")
            End Get
            Set(value As String)
                SetP("TypeDateMax", value)
            End Set
        End Property

        Public Property TypeDateMin As String
            Get
                Return GetP("TypeDateMin", "")
            End Get
            Set(value As String)
                SetP("TypeDateMin", value)
            End Set
        End Property

        Public Property TypeEditLen As Integer
            Get
                Return GetP("TypeEditLen", 60)
            End Get
            Set(value As Integer)
                SetP("TypeEditLen", value)
            End Set
        End Property

        Public Property TypeHAlign As TypeHAlignConstants
            Get
                Return GetP("TypeHAlign", 0)
            End Get
            Set(value As TypeHAlignConstants)
                SetP("TypeHAlign", value)
            End Set
        End Property

        Public Property TypeNumberDecPlaces As Integer
            Get
                Return GetP("TypeNumberDecPlaces", 2)
            End Get
            Set(value As Integer)
                SetP("TypeNumberDecPlaces", value)
            End Set
        End Property

        Public Property TypeNumberMax As Double
            Get
                Return GetP("TypeNumberMax", 0)
            End Get
            Set(value As Double)
                SetP("TypeNumberMax", value)
            End Set
        End Property

        Public Property TypeNumberMin As Double
            Get
                Return GetP("TypeNumberMin", 0)
            End Get
            Set(value As Double)
                SetP("TypeNumberMin", value)
            End Set
        End Property

        Public Property TypeOwnerDrawStyle As Integer
            Get
                Return GetP("TypeOwnerDrawStyle", 0)
            End Get
            Set(value As Integer)
                SetP("TypeOwnerDrawStyle", value)
            End Set
        End Property

        Public Property TypePercentMax As Double
            Get
                Return GetP("TypePercentMax", 0)
            End Get
            Set(value As Double)
                SetP("TypePercentMax", value)
            End Set
        End Property

        Public Property TypePercentMin As Double
            Get
                Return GetP("TypePercentMin", 0)
            End Get
            Set(value As Double)
                SetP("TypePercentMin", value)
            End Set
        End Property

        Public Property TypePicMask As String
            Get
                Return GetP("TypePicMask", "")
            End Get
            Set(value As String)
                SetP("TypePicMask", value)
            End Set
        End Property

        Public Property TypePictCenter As Boolean
            Get
                Return GetP("TypePictCenter", False)
            End Get
            Set(value As Boolean)
                SetP("TypePictCenter", value)
            End Set
        End Property

        Public Property TypePictMaintainScale As Boolean
            Get
                Return GetP("TypePictMaintainScale", False)
            End Get
            Set(value As Boolean)
                SetP("TypePictMaintainScale", value)
            End Set
        End Property

        Public Property TypePictPicture As Image
            Get
                Return GetP("TypePictPicture", Nothing)
            End Get
            Set(value As Image)
                SetP("TypePictPicture", value)
            End Set
        End Property

        Public Property TypePictStretch As Boolean
            Get
                Return GetP("TypePictStretch", False)
            End Get
            Set(value As Boolean)
                SetP("TypePictStretch", value)
            End Set
        End Property

        Public Property TypeSpin As Boolean
            Get
                Return GetP("TypeSpin", False)
            End Get
            Set(value As Boolean)
                SetP("TypeSpin", value)
            End Set
        End Property

        Public Property TypeTextPrefix As Boolean
            Get
                Return GetP("TypeTextPrefix", False)
            End Get
            Set(value As Boolean)
                SetP("TypeTextPrefix", value)
            End Set
        End Property

        Public Property TypeTextShadow As Boolean
            Get
                Return GetP("TypeTextShadow", False)
            End Get
            Set(value As Boolean)
                SetP("TypeTextShadow", value)
            End Set
        End Property

        Public Property TypeTextWordWrap As Boolean
            Get
                Return GetP("TypeTextWordWrap", False)
            End Get
            Set(value As Boolean)
                SetP("TypeTextWordWrap", value)
            End Set
        End Property

        Public Property TypeTime24Hour As Integer
            Get
                Return GetP("TypeTime24Hour", 0)
            End Get
            Set(value As Integer)
                SetP("TypeTime24Hour", value)
            End Set
        End Property

        Public Property TypeTimeSeconds As Boolean
            Get
                Return GetP("TypeTimeSeconds", False)
            End Get
            Set(value As Boolean)
                SetP("TypeTimeSeconds", value)
            End Set
        End Property

        Public Property TypeTimeSeparator As Integer
            Get
                Return GetP("TypeTimeSeparator", 0)
            End Get
            Set(value As Integer)
                SetP("TypeTimeSeparator", value)
            End Set
        End Property

        Public Property TypeVAlign As TypeVAlignConstants
            Get
                Return GetP("TypeVAlign", 0)
            End Get
            Set(value As TypeVAlignConstants)
                SetP("TypeVAlign", value)
            End Set
        End Property

        Public Property OperationMode As OperationModeConstants
            Get
                Return Cur.OperationMode
            End Get
            Set(value As OperationModeConstants)
                Cur.OperationMode = value
            End Set
        End Property

        Public Property ScrollBars As ScrollBarsConstants
            Get
                Return Cur.ScrollBars
            End Get
            Set(value As ScrollBarsConstants)
                Cur.ScrollBars = value
                Changed(Cur)
            End Set
        End Property

        Public Property AllowUserFormulas As Boolean
            Get
                Return Cur.AllowUserFormulas
            End Get
            Set(value As Boolean)
                Cur.AllowUserFormulas = value
            End Set
        End Property

        ' Kept per sheet; the grid keeps the size its form gives it.
        Public Overrides Property AutoSize As Boolean
            Get
                Return Cur.AutoSize
            End Get
            Set(value As Boolean)
                Cur.AutoSize = value
            End Set
        End Property

        Public Property VisibleCols As Integer
            Get
                Return Cur.VisibleCols
            End Get
            Set(value As Integer)
                Cur.VisibleCols = value
            End Set
        End Property

        Public Property VisibleRows As Integer
            Get
                Return Cur.VisibleRows
            End Get
            Set(value As Integer)
                Cur.VisibleRows = value
            End Set
        End Property

        Public Property VScrollSpecial As Boolean
            Get
                Return Cur.VScrollSpecial
            End Get
            Set(value As Boolean)
                Cur.VScrollSpecial = value
            End Set
        End Property

        Public Property VScrollSpecialType As VScrollSpecialTypeConstants
            Get
                Return Cur.VScrollSpecialType
            End Get
            Set(value As VScrollSpecialTypeConstants)
                Cur.VScrollSpecialType = value
            End Set
        End Property

        Public Property SortBy As SortByConstants
            Get
                Return Cur.SortBy
            End Get
            Set(value As SortByConstants)
                Cur.SortBy = value
            End Set
        End Property

        ' Keys 1 to 3.
        Public Sub set_SortKey(index As Integer, value As Integer)
            If index >= 1 AndAlso index <= 3 Then Cur.SortKeys(index) = value
        End Sub

        Public Sub set_SortKeyOrder(index As Integer, value As SortKeyOrderConstants)
            If index >= 1 AndAlso index <= 3 Then Cur.SortKeyOrders(index) = value
        End Sub

        Public Property UserColAction As UserColActionConstants
            Get
                Return Cur.UserColAction
            End Get
            Set(value As UserColActionConstants)
                Cur.UserColAction = value
                Changed(Cur)
            End Set
        End Property

        ''' <summary>
        ''' Col -1 sets every column's indicator.
        ''' </summary>
        Public Sub set_ColUserSortIndicator(col As Integer, value As ColUserSortIndicatorConstants)
            If col = -1 Then Cur.SortIndicators.Clear()
            Cur.SortIndicators(col) = value
            Changed(Cur)
        End Sub

        Public Property VirtualMode As Boolean
            Get
                Return Cur.VirtualMode
            End Get
            Set(value As Boolean)
                Cur.VirtualMode = value
                Changed(Cur)
            End Set
        End Property

        Public Property VirtualMaxRows As Integer
            Get
                Return Cur.VirtualMaxRows
            End Get
            Set(value As Integer)
                Cur.VirtualMaxRows = value
                Changed(Cur)
            End Set
        End Property

        Public Property VirtualRows As Integer
            Get
                Return Cur.VirtualRows
            End Get
            Set(value As Integer)
                Cur.VirtualRows = value
            End Set
        End Property

        Public Property VirtualOverlap As Integer
            Get
                Return Cur.VirtualOverlap
            End Get
            Set(value As Integer)
                Cur.VirtualOverlap = value
            End Set
        End Property

        Public ReadOnly Property VirtualCurTop As Integer
            Get
                Return Cur.VirtualTop
            End Get
        End Property

        Public ReadOnly Property VirtualCurRowCount As Integer
            Get
                Return Cur.VirtualCount
            End Get
        End Property

        Public WriteOnly Property Action As ActionConstants
            Set(value As ActionConstants)
                ' Only ActionSort and ActionVModeRefresh do anything in this stub; any other
                ' action value is ignored, though the grid control carries out each of its
                ' actions, such as moving the active cell or clearing a block.
                If value = ActionConstants.ActionSort Then Sort(Cur, Col, Col2, Row, Row2, Cur.SortBy = SortByConstants.SortByCol, Cur.SortKeys, Cur.SortKeyOrders)
                ' Reloads the buffer where the view is, at the current VirtualRows.
                If value = ActionConstants.ActionVModeRefresh AndAlso Cur.VirtualMode Then
                    Keep(Cur, Cur.TopRow, Cur.TopRow - 1)
                    LoadRows(Cur)
                End If
                Changed(Cur)
            End Set
        End Property

        ''' <summary>
        ''' Reorders whole rows of the block (or whole columns, byCol) by the key columns (or rows),
        ''' each with its order, 2 descending. -1 means every row or column. Numbers compare as
        ''' numbers, before text; lines that tie on every key keep their order.
        ''' </summary>
        Private Sub Sort(s As SheetData, col1 As Integer, col2 As Integer, row1 As Integer, row2 As Integer, byCol As Boolean, keys() As Integer, orders() As Integer)
            If col1 = -1 OrElse col2 = -1 Then
                col1 = 1
                col2 = s.MaxCols
            End If
            If row1 = -1 OrElse row2 = -1 Then
                row1 = 1
                row2 = s.MaxRows
            End If
            Dim first As Integer = If(byCol, col1, row1), last As Integer = If(byCol, col2, row2)
            Dim across As IEnumerable(Of Integer) = If(byCol, Enumerable.Range(row1, row2 - row1 + 1), Enumerable.Range(col1, col2 - col1 + 1))
            Dim at As Func(Of Integer, Integer, (Integer, Integer)) = Function(line, other) If(byCol, (other, line), (line, other))
            Dim order As Comparison(Of Integer) =
                Function(a, b)
                    For k As Integer = 1 To keys.Length - 1
                        If keys(k) < 1 Then Continue For
                        Dim result As Integer = CompareText(CellText(s, at(a, keys(k)).Item1, at(a, keys(k)).Item2), CellText(s, at(b, keys(k)).Item1, at(b, keys(k)).Item2))
                        If result <> 0 Then Return If(orders(k) = 2, -result, result)
                    Next
                    Return 0
                End Function
            Dim sorted As List(Of Integer) = Enumerable.Range(first, last - first + 1).OrderBy(Function(line) line, Comparer(Of Integer).Create(order)).ToList()
            Dim moved As New Dictionary(Of (Integer, Integer), Dictionary(Of String, Object))
            For Each line As Integer In sorted
                For Each other As Integer In across
                    If s.Cells.ContainsKey(at(line, other)) Then moved(at(line, other)) = s.Cells(at(line, other))
                    s.Cells.Remove(at(line, other))
                Next
            Next
            For i As Integer = 0 To sorted.Count - 1
                For Each other As Integer In across
                    If moved.ContainsKey(at(sorted(i), other)) Then s.Cells(at(first + i, other)) = moved(at(sorted(i), other))
                Next
            Next
        End Sub

        Private Shared Function CompareText(a As String, b As String) As Integer
            Dim x, y As Double
            Dim aNumber As Boolean = Double.TryParse(a, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, x)
            Dim bNumber As Boolean = Double.TryParse(b, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, y)
            If aNumber AndAlso bNumber Then Return x.CompareTo(y)
            If aNumber <> bNumber Then Return If(aNumber, -1, 1)
            Return String.Compare(a, b, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' With UserColActionSort, a column header click sorts the rows by that column, the other
        ''' way on a second click, and shows that order's indicator.
        ''' </summary>
        Private Sub HeaderClick(s As SheetData, col As Integer)
            If s.UserColAction <> UserColActionConstants.UserColActionSort Then Return
            Dim order As Integer = If(s.SortedCol = col AndAlso s.SortedOrder = 1, 2, 1)
            Sort(s, 1, s.MaxCols, 1, s.MaxRows, False, {0, col}, {0, order})
            s.SortedCol = col
            s.SortedOrder = order
            s.SortIndicators(col) = order
            Invalidate()
        End Sub

        Public Sub AddCellSpan(col As Integer, row As Integer, numCols As Integer, numRows As Integer)
            Cur.Spans.Add(New Rectangle(col, Norm(row), numCols, numRows))
            Changed(Cur)
        End Sub

        Public Function SetCustomName(name As String, value As String) As Boolean
            customNames(name.ToUpperInvariant()) = value
            Return True
        End Function

        Public Function AddCustomFunction(name As String, paramCount As Integer) As Boolean
            customFunctions(name.ToUpperInvariant()) = paramCount
            Return True
        End Function

        ''' <summary>
        ''' Registers a custom cell type; its events are raised for the cells that name it.
        ''' </summary>
        Public Function AddCustomCellType(name As String, editable As Boolean, editorControl As Boolean, reservedLocations As Boolean, rendererControl As Boolean) As Boolean
            customTypes(name) = {editable, editorControl, reservedLocations, rendererControl}
            Return True
        End Function

        Public Sub set_ColWidth(col As Integer, value As Double)
            Cur.ColWidths(col) = value
            Changed(Cur)
        End Sub

        ' Heights are in points.
        Public Sub set_RowHeight(row As Integer, value As Double)
            Cur.RowHeights(Norm(row)) = value
            Changed(Cur)
        End Sub

        ''' <summary>
        ''' The width, in column-width units, that the widest text in the column needs.
        ''' </summary>
        Public Function get_MaxTextColWidth(col As Integer) As Double
            Dim s As SheetData = Cur, widest As Single = 0
            For Each key As (Integer, Integer) In s.Cells.Keys
                If key.Item2 = col AndAlso key.Item1 <> -1 Then widest = Math.Max(widest, Measure(DisplayText(s, key.Item1, col), 0).Width)
            Next
            Return (widest + 4) / CharWidth
        End Function

        ''' <summary>
        ''' The height, in points, that the tallest text in the row needs, wrapped where its cell
        ''' wraps.
        ''' </summary>
        Public Function get_MaxTextRowHeight(row As Integer) As Double
            Dim s As SheetData = Cur, tallest As Single = 0
            For c As Integer = 0 To s.MaxCols
                Dim width As Integer = If(GetP(s, row, c, "TypeTextWordWrap", False), ColPx(s, c), 0)
                tallest = Math.Max(tallest, Measure(DisplayText(s, row, c), width).Height)
            Next
            Return tallest * twipsY / 20
        End Function

        Public Function ColNumberToLetter(col As Integer) As String
            Dim letters As String = ""
            Do While col > 0
                col -= 1
                letters = ChrW(65 + col Mod 26) & letters
                col \= 26
            Loop
            Return letters
        End Function

        Public Property CursorStyle As CursorStyleConstants
            Get
                Return _cursorStyle
            End Get
            Set(value As CursorStyleConstants)
                _cursorStyle = value
                Cursor = StyleCursor()
            End Set
        End Property

        Private Function StyleCursor() As Cursor
            Return If(_cursorStyle = CursorStyleConstants.CursorStyleArrow, Cursors.Arrow, Cursors.Default)
        End Function

        Private _cursorStyle As CursorStyleConstants
        Private ReadOnly customNames As New Dictionary(Of String, String)
        Private ReadOnly customFunctions As New Dictionary(Of String, Integer)
        ' Each custom cell type's flags: editable, editor control, reserved locations, renderer control.
        Private ReadOnly customTypes As New Dictionary(Of String, Boolean())

        ' Row 0 is the top header row.
        Friend Shared Function Norm(row As Integer) As Integer
            Return If(row = 0, -1000, row)
        End Function

        ''' <summary>
        ''' The settings kept at exactly this address: a cell, a row (col -1), a column (row -1) or
        ''' the sheet (both -1).
        ''' </summary>
        Friend Shared Function Own(s As SheetData, row As Integer, col As Integer) As Dictionary(Of String, Object)
            Dim key As (Integer, Integer) = (Norm(row), col)
            Dim found As Dictionary(Of String, Object) = Nothing
            If Not s.Cells.TryGetValue(key, found) Then
                found = New Dictionary(Of String, Object)
                s.Cells(key) = found
            End If
            Return found
        End Function

        ''' <summary>
        ''' A cell's setting: the cell's own, else its row's, its column's or the sheet's.
        ''' </summary>
        Friend Shared Function GetP(s As SheetData, row As Integer, col As Integer, name As String, fallback As Object) As Object
            For Each key As (Integer, Integer) In {(row, col), (row, -1), (-1, col), (-1, -1)}
                Dim found As Dictionary(Of String, Object) = Nothing
                If s.Cells.TryGetValue((Norm(key.Item1), key.Item2), found) AndAlso found.ContainsKey(name) Then Return found(name)
            Next
            Return fallback
        End Function

        Private Function GetP(name As String, fallback As Object) As Object
            Return GetP(Cur, Row, Col, name, fallback)
        End Function

        Private Sub SetP(name As String, value As Object)
            If BlockMode Then
                For r As Integer = Row To Row2
                    For c As Integer = Col To Col2
                        Own(Cur, r, c)(name) = value
                    Next
                Next
            Else
                Own(Cur, Row, Col)(name) = value
            End If
            Changed(Cur)
        End Sub

        ''' <summary>
        ''' A cell's text, or its formula's value.
        ''' </summary>
        Friend Function CellText(s As SheetData, row As Integer, col As Integer) As String
            Dim found As Dictionary(Of String, Object) = Nothing
            If Not s.Cells.TryGetValue((Norm(row), col), found) Then Return ""
            If found.ContainsKey("Formula") Then Return FormulaText(s, found("Formula"))
            Return If(found.Get("Text"), "")
        End Function

    End Class

    Friend Module SettingsExtensions
        <System.Runtime.CompilerServices.Extension>
        Friend Function [Get](settings As Dictionary(Of String, Object), name As String) As Object
            Dim found As Object = Nothing
            settings.TryGetValue(name, found)
            Return found
        End Function
    End Module

    ''' <summary>
    ''' One sheet's cells and settings.
    ''' </summary>
    Friend Class SheetData
        Public MaxRows As Integer = 500
        Public MaxCols As Integer = 500
        Public ColHeaderRows As Integer = 1
        Public ReadOnly Cells As New Dictionary(Of (Integer, Integer), Dictionary(Of String, Object))
        Public ReadOnly ColWidths As New Dictionary(Of Integer, Double)
        Public ReadOnly RowHeights As New Dictionary(Of Integer, Double)
        ' X and Y are the anchor's col and row, Width and Height the columns and rows spanned.
        Public ReadOnly Spans As New List(Of Rectangle)
        Public ReadOnly SortKeys(3) As Integer
        Public ReadOnly SortKeyOrders(3) As Integer
        Public ReadOnly SortIndicators As New Dictionary(Of Integer, Integer)
        ' The column and order of the last header-click sort.
        Public SortedCol, SortedOrder As Integer
        Public SortBy, UserColAction, OperationMode, VScrollSpecialType, VisibleCols, VisibleRows As Integer
        Public ScrollBars As Integer = 3
        Public AllowUserFormulas, AutoSize, VScrollSpecial, VirtualMode As Boolean
        Public VirtualMaxRows As Integer = -1
        Public VirtualRows, VirtualOverlap, VirtualTop, VirtualCount As Integer
        ' The first data row in view.
        Public TopRow As Integer = 1
    End Class

End Namespace
