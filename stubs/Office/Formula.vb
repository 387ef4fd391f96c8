' Stand-in for Excel's calculation and WorksheetFunction (Microsoft.Office.Interop.Excel): a small formula evaluator.
Imports System.Globalization
Imports System.Text

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>Evaluates a formula: numbers, text, + - * / ^ &amp;, comparisons, parentheses, references, ranges and a few functions.</summary>
    Friend Class FormulaEngine
        Private ReadOnly m_sheet As Worksheet
        Private s As String, p As Integer

        Public Sub New(sh As Worksheet)
            m_sheet = sh
        End Sub

        Public Function Evaluate(text As String) As Object
            s = text : p = 0
            Try
                Dim v = Scalar(Compare())
                Skip()
                If p < s.Length Then Return New ErrorValue(ErrorValue.NAME)
                If v Is Nothing Then Return 0.0
                Return v
            Catch ex As FormulaError
                Return ex.Value
            End Try
        End Function

        Private Class FormulaError
            Inherits Exception
            Public ReadOnly Value As ErrorValue
            Public Sub New(code As Integer)
                Value = New ErrorValue(code)
            End Sub
        End Class

        Private Sub Skip()
            While p < s.Length AndAlso s(p) = " "c : p += 1 : End While
        End Sub
        Private Function Peek(t As String) As Boolean
            Skip()
            Return String.Compare(s, p, t, 0, t.Length, StringComparison.Ordinal) = 0
        End Function
        Private Function Eat(t As String) As Boolean
            If Peek(t) Then p += t.Length : Return True
            Return False
        End Function

        Private Function Compare() As Object
            Dim a = Concat()
            ' Only one comparison is parsed, so "1=1=TRUE" leaves text over and gives #NAME? in
            ' this stub, unlike Excel, which chains comparisons left to right and gives TRUE.
            For Each op In {"<>", "<=", ">=", "=", "<", ">"}
                If Eat(op) Then
                    Dim b = Scalar(Concat())
                    Dim av = Scalar(a)
                    Dim c As Integer
                    ' Booleans count as numbers in this stub, so TRUE=1 is TRUE, and a number
                    ' against text falls back to comparing text; Excel keeps the types apart, so
                    ' TRUE=1 is FALSE and any number sorts below any text.
                    If IsNumber(av) AndAlso IsNumber(b) Then c = Num(av).CompareTo(Num(b)) Else c = String.Compare(Str(av), Str(b), StringComparison.OrdinalIgnoreCase)
                    Select Case op
                        Case "<>" : Return c <> 0
                        Case "<=" : Return c <= 0
                        Case ">=" : Return c >= 0
                        Case "=" : Return c = 0
                        Case "<" : Return c < 0
                        Case Else : Return c > 0
                    End Select
                End If
            Next
            Return a
        End Function

        Private Function Concat() As Object
            Dim a = Additive()
            While Eat("&")
                a = Str(Scalar(a)) & Str(Scalar(Additive()))
            End While
            Return a
        End Function

        Private Function Additive() As Object
            Dim a = Term()
            Do
                If Eat("+") Then
                    a = Num(Scalar(a)) + Num(Scalar(Term()))
                ElseIf Eat("-") Then
                    a = Num(Scalar(a)) - Num(Scalar(Term()))
                Else
                    Return a
                End If
            Loop
        End Function

        Private Function Term() As Object
            Dim a = Power()
            Do
                If Eat("*") Then
                    a = Num(Scalar(a)) * Num(Scalar(Power()))
                ElseIf Eat("/") Then
                    Dim x = Num(Scalar(a)), y = Num(Scalar(Power()))
                    If y = 0 Then Throw New FormulaError(ErrorValue.DIV0)
                    a = x / y
                Else
                    Return a
                End If
            Loop
        End Function

        Private Function Power() As Object
            Dim a = Unary()
            While Eat("^")
                a = Math.Pow(Num(Scalar(a)), Num(Scalar(Unary())))
            End While
            Return a
        End Function

        Private Function Unary() As Object
            If Eat("-") Then Return -Num(Scalar(Unary()))
            If Eat("+") Then Return Unary()
            Return Primary()
        End Function

        Private Function Primary() As Object
            Skip()
            If p >= s.Length Then Throw New FormulaError(ErrorValue.VALUE)
            Dim ch = s(p)
            If ch = "("c Then
                p += 1
                Dim v = Compare()
                If Not Eat(")") Then Throw New FormulaError(ErrorValue.NAME)
                Return v
            End If
            If ch = """"c Then
                Dim sb As New StringBuilder()
                p += 1
                Do
                    If p >= s.Length Then Throw New FormulaError(ErrorValue.NAME)
                    If s(p) = """"c Then
                        If p + 1 < s.Length AndAlso s(p + 1) = """"c Then sb.Append(""""c) : p += 2 : Continue Do
                        p += 1 : Exit Do
                    End If
                    sb.Append(s(p)) : p += 1
                Loop
                Return sb.ToString()
            End If
            If Char.IsDigit(ch) OrElse ch = "."c Then
                Dim st = p
                While p < s.Length AndAlso (Char.IsDigit(s(p)) OrElse s(p) = "."c OrElse ((s(p) = "E"c OrElse s(p) = "e"c) AndAlso p + 1 < s.Length AndAlso (Char.IsDigit(s(p + 1)) OrElse s(p + 1) = "-"c OrElse s(p + 1) = "+"c)))
                    If s(p) = "E"c OrElse s(p) = "e"c Then p += 1
                    p += 1
                End While
                Return Double.Parse(s.Substring(st, p - st), CultureInfo.InvariantCulture)
            End If
            If ch = "#"c Then
                For Each e In {ErrorValue.DIV0, ErrorValue.NA, ErrorValue.NAME, ErrorValue.NUL, ErrorValue.NUM, ErrorValue.REF, ErrorValue.VALUE}
                    If Eat(New ErrorValue(e).ToString()) Then Throw New FormulaError(e)
                Next
            End If
            ' A name: a function, TRUE/FALSE, a reference (optionally on another sheet).
            Dim start = p
            Dim sheet = m_sheet
            If ch = "'"c Then
                Dim q = s.IndexOf("'!", p + 1)
                If q < 0 Then Throw New FormulaError(ErrorValue.NAME)
                sheet = FindSheet(s.Substring(p + 1, q - p - 1))
                p = q + 2 : start = p
            End If
            While p < s.Length AndAlso (Char.IsLetterOrDigit(s(p)) OrElse s(p) = "$"c OrElse s(p) = "_"c OrElse s(p) = "."c)
                p += 1
            End While
            Dim word = s.Substring(start, p - start)
            If word = "" Then Throw New FormulaError(ErrorValue.NAME)
            If p < s.Length AndAlso s(p) = "!"c AndAlso sheet Is m_sheet Then
                sheet = FindSheet(word)
                p += 1 : start = p
                While p < s.Length AndAlso (Char.IsLetterOrDigit(s(p)) OrElse s(p) = "$"c) : p += 1 : End While
                word = s.Substring(start, p - start)
            End If
            If Peek("(") Then
                p += 1
                Return CallFunction(word.ToUpperInvariant())
            End If
            If word.ToUpperInvariant() = "TRUE" Then Return True
            If word.ToUpperInvariant() = "FALSE" Then Return False
            Dim addr = word
            If Peek(":") Then
                p += 1 : Skip()
                Dim st2 = p
                While p < s.Length AndAlso (Char.IsLetterOrDigit(s(p)) OrElse s(p) = "$"c) : p += 1 : End While
                addr &= ":" & s.Substring(st2, p - st2)
            End If
            Try
                Return sheet.Range(addr)
            Catch
                Throw New FormulaError(ErrorValue.NAME)
            End Try
        End Function

        Private Function FindSheet(name As String) As Worksheet
            Dim sh = m_sheet.Workbook.SheetList.FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
            If sh Is Nothing Then Throw New FormulaError(ErrorValue.REF)
            Return sh
        End Function

        Private Function Args() As List(Of Object)
            Dim l As New List(Of Object)
            If Eat(")") Then Return l
            Do
                l.Add(Compare())
                If Eat(")") Then Return l
                If Not Eat(",") Then Throw New FormulaError(ErrorValue.NAME)
            Loop
        End Function

        Private Iterator Function Flat(args As List(Of Object)) As IEnumerable(Of Object)
            For Each a In args
                If TypeOf a Is Range Then
                    Dim r = CType(a, Range)
                    For Each pos In r.CellPositions()
                        Yield r.Sheet.RawValue(pos(0), pos(1))
                    Next
                Else
                    Yield a
                End If
            Next
        End Function

        Private Function CallFunction(name As String) As Object
            Dim a = Args()
            Select Case name
                Case "SUM"
                    ' Text and Boolean arguments typed directly add 0 in this stub, unlike Excel,
                    ' where =SUM("3",TRUE) is 4 and non-numeric text typed as an argument gives
                    ' #VALUE!.
                    Return Flat(a).Sum(Function(v) CheckNum(v))
                Case "COUNT"
                    ' Only Double values count in this stub, so typed-in arguments such as TRUE or
                    ' "5" are skipped, while Excel's COUNT counts them.
                    Return CDbl(Flat(a).Count(Function(v) TypeOf v Is Double))
                Case "COUNTA"
                    Return CDbl(Flat(a).Count(Function(v) v IsNot Nothing))
                Case "AVERAGE"
                    Dim nums = Flat(a).Where(Function(v) TypeOf v Is Double OrElse TypeOf v Is ErrorValue).Select(Function(v) CheckNum(v)).ToList()
                    If nums.Count = 0 Then Throw New FormulaError(ErrorValue.DIV0)
                    Return nums.Average()
                Case "MAX", "MIN"
                    Dim nums = Flat(a).Where(Function(v) TypeOf v Is Double OrElse TypeOf v Is ErrorValue).Select(Function(v) CheckNum(v)).ToList()
                    If nums.Count = 0 Then Return 0.0
                    Return If(name = "MAX", nums.Max(), nums.Min())
                Case "IF"
                    If a.Count < 2 Then Throw New FormulaError(ErrorValue.VALUE)
                    ' Every argument was already evaluated by Args, so =IF(TRUE,1,1/0) gives
                    ' #DIV/0! in this stub, unlike Excel, which evaluates only the chosen branch
                    ' and gives 1.
                    Return If(CBool(Num(Scalar(a(0)))), Scalar(a(1)), If(a.Count > 2, Scalar(a(2)), False))
                Case "ROUND"
                    ' Math.Round rejects a negative digit count with an exception that Evaluate
                    ' does not catch, unlike Excel, where ROUND(1234,-2) is 1200.
                    Return Math.Round(Num(Scalar(a(0))), CInt(Num(Scalar(a(1)))), MidpointRounding.AwayFromZero)
                Case "LEN"
                    Return CDbl(Str(Scalar(a(0))).Length)
                Case Else
                    Throw New FormulaError(ErrorValue.NAME)
            End Select
        End Function

        Private Function CheckNum(v As Object) As Double
            If TypeOf v Is ErrorValue Then Throw New FormulaError(CType(v, ErrorValue).Code)
            Return If(TypeOf v Is Double, CDbl(v), 0.0)
        End Function

        Private Function Scalar(v As Object) As Object
            If TypeOf v Is Range Then
                Dim r = CType(v, Range)
                v = r.Sheet.RawValue(r.Row, r.Column)
            End If
            If TypeOf v Is ErrorValue Then Throw New FormulaError(CType(v, ErrorValue).Code)
            Return v
        End Function

        Private Shared Function IsNumber(v As Object) As Boolean
            Return v Is Nothing OrElse TypeOf v Is Double OrElse TypeOf v Is Boolean
        End Function

        Private Shared Function Num(v As Object) As Double
            If v Is Nothing Then Return 0
            If TypeOf v Is Double Then Return CDbl(v)
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            If TypeOf v Is Date Then Return CDate(v).ToOADate()
            Dim d As Double
            If Worksheet.TryNumber(CStr(v), d) Then Return d
            Throw New FormulaError(ErrorValue.VALUE)
        End Function

        Private Shared Function Str(v As Object) As String
            Return Worksheet.ValueText(v)
        End Function
    End Class

    ''' <summary>The worksheet functions the add-in calls.</summary>
    Public Class WorksheetFunction
        Private ReadOnly m_app As Application
        Friend Sub New(app As Application)
            m_app = app
        End Sub

        Public Function CountA(Arg1 As Object, ParamArray more As Object()) As Double
            Dim n = 0
            For Each a In {Arg1}.Concat(more)
                If TypeOf a Is Range Then
                    Dim r = CType(a, Range)
                    For Each pos In r.CellPositions()
                        If r.Sheet.RawValue(pos(0), pos(1)) IsNot Nothing Then n += 1
                    Next
                ElseIf a IsNot Nothing Then
                    n += 1
                End If
            Next
            Return n
        End Function


        Public Function Round(Arg1 As Double, Arg2 As Double) As Double
            ' As with the formula ROUND, a negative Arg2 throws in this stub, while Excel's Round
            ' accepts it and rounds to the left of the decimal point, giving 1200 for 1234 and -2.
            Return Math.Round(Arg1, CInt(Arg2), MidpointRounding.AwayFromZero)
        End Function

        Public Function Proper(Arg1 As String) As String
            Dim sb As New StringBuilder()
            Dim prevLetter = False
            For Each ch In If(Arg1, "")
                If Char.IsLetter(ch) Then
                    sb.Append(If(prevLetter, Char.ToLowerInvariant(ch), Char.ToUpperInvariant(ch)))
                    prevLetter = True
                Else
                    sb.Append(ch)
                    prevLetter = False
                End If
            Next
            Return sb.ToString()
        End Function

        ''' <summary>TEXT: "[DBNum2]" writes a whole number in Chinese financial numerals; other formats as VB's Format.</summary>
        Public Function Text(Arg1 As Object, Arg2 As String) As String
            If Arg2.StartsWith("[DBNum2]", StringComparison.OrdinalIgnoreCase) Then
                Dim d = CDbl(Arg1)
                Dim neg = d < 0
                Dim whole = CLng(Math.Floor(Math.Abs(d) + 0.0000001))
                Return If(neg, "负", "") & DbNum2(whole)
            End If
            Return Format(Arg1, Arg2)
        End Function

        Private Shared Function DbNum2(n As Long) As String
            Const digits = "零壹贰叁肆伍陆柒捌玖"
            If n = 0 Then Return "零"
            Dim units = {"", "拾", "佰", "仟"}
            Dim bigs = {"", "万", "亿", "万亿"}
            Dim groups As New List(Of Integer)
            While n > 0
                groups.Add(CInt(n Mod 10000)) : n \= 10000
            End While
            Dim sb As New StringBuilder()
            Dim zero = False
            For gi = groups.Count - 1 To 0 Step -1
                Dim g = groups(gi)
                If g = 0 Then zero = sb.Length > 0 : Continue For
                If g < 1000 AndAlso sb.Length > 0 Then zero = True
                For k = 3 To 0 Step -1
                    Dim dgt = (g \ CInt(10 ^ k)) Mod 10
                    If dgt = 0 Then
                        If sb.Length > 0 AndAlso (g Mod CInt(10 ^ k)) > 0 Then zero = True
                    Else
                        If zero Then sb.Append("零"c) : zero = False
                        sb.Append(digits(dgt)).Append(units(k))
                    End If
                Next
                sb.Append(bigs(gi))
            Next
            Return sb.ToString()
        End Function
    End Class

End Namespace
