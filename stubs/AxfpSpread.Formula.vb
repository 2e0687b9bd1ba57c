' Stand-in for the grid control: formulas. They hold numbers, A1 cell references, ranges such as
' B2:D5, + - * /, parentheses, custom names, SUM, and the custom functions that Form1 works out in
' CustomFunction. A cell with a formula shows its value, worked out each time it is read.
Namespace AxFPSpreadADO

    Partial Public Class AxfpSpread

        Private Const ErrorMark As String = "#ERROR"
        Private Shared ReadOnly invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        ' The values of the custom function's parameters (Nothing when empty), and its result.
        Private cfParams As New List(Of Object)
        Private cfResult As Object
        Private depth As Integer

        Public Function CFGetParamInfo(param As Integer, ByRef type As ValueTypeConstants, ByRef status As ValueStatusConstants) As Boolean
            If param < 1 OrElse param > cfParams.Count Then Return False
            Dim value As Object = cfParams(param - 1)
            status = If(value Is Nothing, ValueStatusConstants.ValueStatusEmpty, ValueStatusConstants.ValueStatusOK)
            Dim whole As Boolean = TypeOf value Is Double AndAlso CDbl(value) = Math.Round(CDbl(value)) AndAlso Math.Abs(CDbl(value)) <= Integer.MaxValue
            type = If(whole, ValueTypeConstants.ValueTypeLong, ValueTypeConstants.ValueTypeDouble)
            Return True
        End Function

        Public Function CFGetLongParam(param As Integer) As Integer
            Return If(param >= 1 AndAlso param <= cfParams.Count, CInt(Num(cfParams(param - 1))), 0)
        End Function

        Public Function CFGetDoubleParam(param As Integer) As Double
            Return If(param >= 1 AndAlso param <= cfParams.Count, Num(cfParams(param - 1)), 0)
        End Function

        Public Sub CFSetResult(value As Object)
            cfResult = value
        End Sub

        ''' <summary>
        ''' A formula's value as text: "" when empty, ErrorMark when it can't be worked out.
        ''' </summary>
        Private Function FormulaText(s As SheetData, formula As String) As String
            Try
                Dim value As Object = Evaluate(s, formula)
                Return If(value Is Nothing, "", CDbl(value).ToString(invariant))
            Catch ex As Exception
                Return ErrorMark
            End Try
        End Function

        Private Function Evaluate(s As SheetData, formula As String) As Object
            depth += 1
            Try
                If depth > 50 Then Throw New InvalidOperationException("circular formula")
                Dim found As MatchCollection = Regex.Matches(formula.ToUpperInvariant(), "[A-Z]+\d+:[A-Z]+\d+|\d*\.?\d+|\w+|\S")
                Dim tokens As New Queue(Of String)(found.Cast(Of Match)().Select(Function(m) m.Value))
                Dim value As Object = Sum(s, tokens)
                If tokens.Count > 0 Then Throw New FormatException(formula)
                Return value
            Finally
                depth -= 1
            End Try
        End Function

        Private Function Sum(s As SheetData, tokens As Queue(Of String)) As Object
            Dim value As Object = Product(s, tokens)
            Do While tokens.Count > 0 AndAlso (tokens.Peek() = "+" OrElse tokens.Peek() = "-")
                Dim plus As Boolean = tokens.Dequeue() = "+"
                value = Num(value) + If(plus, 1, -1) * Num(Product(s, tokens))
            Loop
            Return value
        End Function

        Private Function Product(s As SheetData, tokens As Queue(Of String)) As Object
            Dim value As Object = Unit(s, tokens)
            Do While tokens.Count > 0 AndAlso (tokens.Peek() = "*" OrElse tokens.Peek() = "/")
                Dim times As Boolean = tokens.Dequeue() = "*"
                Dim right As Double = Num(Unit(s, tokens))
                If Not times AndAlso right = 0 Then Throw New DivideByZeroException
                value = If(times, Num(value) * right, Num(value) / right)
            Loop
            Return value
        End Function

        ' A number, a cell, a range (a list of values), a custom name, a bracket or a function.
        Private Function Unit(s As SheetData, tokens As Queue(Of String)) As Object
            Dim token As String = tokens.Dequeue(), number As Double
            If token = "-" Then Return -Num(Unit(s, tokens))
            If token = "(" Then
                Dim value As Object = Sum(s, tokens)
                If tokens.Dequeue() <> ")" Then Throw New FormatException(token)
                Return value
            End If
            If Double.TryParse(token, Globalization.NumberStyles.Float, invariant, number) Then Return number
            If tokens.Count > 0 AndAlso tokens.Peek() = "(" Then Return CallFunction(s, token, tokens)
            Dim cells() As String = token.Split(":"c)
            If cells.Length = 2 Then
                Dim first As Point = CellAt(cells(0)), last As Point = CellAt(cells(1))
                Return (From r In Enumerable.Range(first.Y, last.Y - first.Y + 1) From c In Enumerable.Range(first.X, last.X - first.X + 1)
                        Select CellValue(s, r, c)).ToList()
            End If
            If customNames.ContainsKey(token) Then Return Evaluate(s, customNames(token))
            Dim cell As Point = CellAt(token)
            Return CellValue(s, cell.Y, cell.X)
        End Function

        ''' <summary>
        ''' SUM adds its values and ranges; a custom function raises CustomFunction, and its
        ''' status says whether the result stands, is empty or is an error.
        ''' </summary>
        Private Function CallFunction(s As SheetData, name As String, tokens As Queue(Of String)) As Object
            tokens.Dequeue()
            Dim args As New List(Of Object)
            Do While tokens.Peek() <> ")"
                args.Add(Sum(s, tokens))
                If tokens.Peek() = "," Then tokens.Dequeue()
            Loop
            tokens.Dequeue()
            ' Only SUM is built in here, and any other name must be a registered custom function;
            ' the real control's formula engine also has many other built-in functions.
            If name = "SUM" Then Return args.Sum(Function(arg) If(TypeOf arg Is List(Of Object), CType(arg, List(Of Object)).Sum(AddressOf Num), Num(arg)))
            If Not customFunctions.ContainsKey(name) Then Throw New FormatException(name)
            Dim savedParams As List(Of Object) = cfParams, savedResult As Object = cfResult
            cfParams = args
            cfResult = Nothing
            Try
                Dim e As New _DSpreadEvents_CustomFunctionEvent With {.functionName = name}
                RaiseEvent CustomFunction(Me, e)
                If e.status = ValueStatusConstants.ValueStatusError Then Throw New ArgumentException(name)
                Return If(e.status = ValueStatusConstants.ValueStatusOK, CObj(Num(cfResult)), Nothing)
            Finally
                cfParams = savedParams
                cfResult = savedResult
            End Try
        End Function

        ' A1 as X col 1, Y row 1.
        Private Shared Function CellAt(reference As String) As Point
            ' Only A1-style references are read here. The real control also accepts R1C1
            ' references when its ReferenceStyle property selects them.
            Dim parts As Match = Regex.Match(reference, "^([A-Z]+)(\d+)$")
            If Not parts.Success Then Throw New FormatException(reference)
            Dim col As Integer = 0
            For Each letter As Char In parts.Groups(1).Value
                col = col * 26 + AscW(letter) - 64
            Next
            Return New Point(col, CInt(parts.Groups(2).Value))
        End Function

        ' A cell's number, or Nothing when it is empty or not a number.
        Private Function CellValue(s As SheetData, row As Integer, col As Integer) As Object
            Dim text As String = CellText(s, row, col), number As Double
            If text = ErrorMark Then Throw New ArgumentException(text)
            If Double.TryParse(text, Globalization.NumberStyles.Any, invariant, number) Then Return number
            Return Nothing
        End Function

        Private Shared Function Num(value As Object) As Double
            Return If(value Is Nothing, 0, CDbl(value))
        End Function

    End Class

End Namespace
