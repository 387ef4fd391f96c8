' Stand-in for Excel's Worksheet, Sheets and Hyperlinks (Microsoft.Office.Interop.Excel): an in-memory sheet.
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>An error value in a cell; read back as Excel's CVErr code.</summary>
    Public Class ErrorValue
        Public Const DIV0 = 2007, NA = 2042, NAME = 2029, NUL = 2000, NUM = 2036, REF = 2023, VALUE = 2015
        Public ReadOnly Code As Integer
        Public Sub New(code As Integer)
            Me.Code = code
        End Sub
        Public ReadOnly Property CVErr As Integer
            Get
                Return CInt(&H800A0000L - &H100000000L) + Code
            End Get
        End Property
        Public Overrides Function ToString() As String
            Select Case Code
                Case DIV0 : Return "#DIV/0!"
                Case NA : Return "#N/A"
                Case NAME : Return "#NAME?"
                Case NUL : Return "#NULL!"
                Case NUM : Return "#NUM!"
                Case REF : Return "#REF!"
                Case Else : Return "#VALUE!"
            End Select
        End Function
    End Class

    ''' <summary>What one cell holds.</summary>
    Public Class CellData
        Public Value As Object
        Public Formula As String
        Public NumberFormat As String
        Public Color As Integer = -1
        Public Comment As Comment
        Public Extra As Dictionary(Of String, Object)
        Public Function Clone() As CellData
            Dim c = CType(MemberwiseClone(), CellData)
            If Extra IsNot Nothing Then c.Extra = New Dictionary(Of String, Object)(Extra)
            Return c
        End Function
        Public ReadOnly Property NumberFormatOrGeneral As String
            Get
                Return If(String.IsNullOrEmpty(NumberFormat), "General", NumberFormat)
            End Get
        End Property
        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return Value Is Nothing AndAlso Formula Is Nothing AndAlso NumberFormat Is Nothing AndAlso Color < 0 AndAlso Comment Is Nothing AndAlso (Extra Is Nothing OrElse Extra.Count = 0)
            End Get
        End Property
    End Class

    Partial Public Class Worksheet
        Public Const MaxRows As Integer = 1048576, MaxCols As Integer = 16384
        Friend ReadOnly Data As New Dictionary(Of Long, CellData)
        Friend ReadOnly Merges As New List(Of Area)
        Friend ReadOnly HiddenRows As New HashSet(Of Integer)
        Friend ReadOnly HiddenCols As New HashSet(Of Integer)
        Friend ReadOnly ColWidths As New Dictionary(Of Integer, Double)
        Friend ReadOnly RowHeights As New Dictionary(Of Integer, Double)
        Friend Selection As Range
        Friend ActiveCellPos As Integer()
        Private m_name As String
        Private m_password As String
        Private m_visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
        Friend Workbook As Workbook

        Friend Sub New(wb As Workbook, name As String)
            Workbook = wb : m_name = name
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Workbook.Application
            End Get
        End Property
        Public ReadOnly Property Parent As Workbook
            Get
                Return Workbook
            End Get
        End Property
        Public Property Name As String
            Get
                Return m_name
            End Get
            Set(v As String)
                If String.IsNullOrEmpty(v) OrElse v.Length > 31 OrElse v.IndexOfAny("/\?*[]:".ToCharArray()) >= 0 OrElse v.StartsWith("'") OrElse v.EndsWith("'") _
                    OrElse Workbook.SheetList.Any(Function(s) s IsNot Me AndAlso String.Equals(s.Name, v, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New COMException("You typed an invalid name for a sheet or chart.")
                End If
                m_name = v
                Touch()
            End Set
        End Property
        Public ReadOnly Property Index As Integer
            Get
                Return Workbook.SheetList.IndexOf(Me) + 1
            End Get
        End Property

        Public Property Visible As XlSheetVisibility
            Get
                Return m_visible
            End Get
            Set(v As XlSheetVisibility)
                If v <> XlSheetVisibility.xlSheetVisible AndAlso Not Workbook.SheetList.Any(Function(s) s IsNot Me AndAlso s.m_visible = XlSheetVisibility.xlSheetVisible) Then
                    Throw New COMException("Unable to set the Visible property of the Worksheet class")
                End If
                If v <> XlSheetVisibility.xlSheetHidden AndAlso v <> XlSheetVisibility.xlSheetVeryHidden Then v = XlSheetVisibility.xlSheetVisible
                m_visible = v
                If v <> XlSheetVisibility.xlSheetVisible AndAlso Workbook.m_active Is Me Then
                    Workbook.m_active = Workbook.SheetList.First(Function(s) s.m_visible = XlSheetVisibility.xlSheetVisible)
                End If
                Touch()
            End Set
        End Property

        ' ---------- protection ----------
        Public ReadOnly Property ProtectContents As Boolean
            Get
                Return m_password IsNot Nothing
            End Get
        End Property
        Public Sub Protect(Optional Password As Object = Nothing, Optional DrawingObjects As Object = Nothing, Optional Contents As Object = Nothing,
                           Optional Scenarios As Object = Nothing, Optional UserInterfaceOnly As Object = Nothing)
            ' Only the password is kept: the other arguments are ignored and CheckEditable then
            ' refuses every change, whereas in Excel Contents:=False leaves cells editable and
            ' UserInterfaceOnly:=True still lets macro code change the sheet. Protecting a sheet
            ' that is already protected keeps the old password.
            If m_password Is Nothing Then m_password = If(Password Is Nothing, "", CStr(Password))
            Touch()
        End Sub
        Public Sub Unprotect(Optional Password As Object = Nothing)
            If m_password Is Nothing Then Return
            If m_password <> If(Password Is Nothing, "", CStr(Password)) Then Throw New COMException("The password you supplied is not correct. Verify that the CAPS LOCK key is off and make sure to use the correct capitalization.")
            m_password = Nothing
            Touch()
        End Sub
        Friend Sub CheckEditable()
            If m_password IsNot Nothing Then Throw New COMException("The cell or chart you're trying to change is on a protected sheet.")
        End Sub

        ' ---------- ranges ----------
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols)
            End Get
        End Property
        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols, RangeKind.Rows)
            End Get
        End Property
        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                ' Excel refuses a reference text longer than 255 characters.
                If TypeOf Cell1 Is String AndAlso CStr(Cell1).Length > 255 Then Throw New COMException("Method 'Range' of object '_Worksheet' failed")
                Dim r1 As Range = If(TypeOf Cell1 Is Range, CType(Cell1, Range), New Range(Me, ParseAddress(CStr(Cell1))))
                If Cell2 Is Nothing Then Return r1
                Dim r2 As Range = If(TypeOf Cell2 Is Range, CType(Cell2, Range), New Range(Me, ParseAddress(CStr(Cell2))))
                Dim all = r1.A.Concat(r2.A)
                Return New Range(Me, all.Min(Function(x) x.R1), all.Min(Function(x) x.C1), all.Max(Function(x) x.R2), all.Max(Function(x) x.C2))
            End Get
        End Property

        Public ReadOnly Property UsedRange As Range
            Get
                Return New Range(Me, {UsedArea()})
            End Get
        End Property

        Friend Function UsedArea() As Area
            Dim keys = Data.Where(Function(kv) Not kv.Value.IsEmpty).Select(Function(kv) kv.Key).ToList()
            If keys.Count = 0 Then Return New Area(1, 1, 1, 1)
            Return New Area(CInt(keys.Min(Function(k) k >> 15)), CInt(keys.Min(Function(k) k And &H7FFF)), CInt(keys.Max(Function(k) k >> 15)), CInt(keys.Max(Function(k) k And &H7FFF)))
        End Function

        Friend Function UsedKeysInColumn(c As Integer) As IEnumerable(Of Integer)
            Return Data.Keys.Where(Function(k) (k And &H7FFF) = c).Select(Function(k) CInt(k >> 15)).ToList()
        End Function

        Public Function Activate() As Object
            Workbook.Activate()
            Application.ActivateSheet(Me)
            Return True
        End Function
        Public Function [Select](Optional Replace As Object = Nothing) As Object
            Return Activate()
        End Function

        Public Sub Delete()
            If Not Workbook.SheetList.Any(Function(s) s.m_visible = XlSheetVisibility.xlSheetVisible AndAlso s IsNot Me) Then
                Throw New COMException("A workbook must contain at least one visible worksheet.")
            End If
            Workbook.RemoveSheet(Me)
        End Sub

        Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
            Dim target As Workbook = Nothing
            If Before Is Nothing AndAlso After Is Nothing Then
                target = Application.Workbooks.Add()
            End If
            Dim anchor = CType(If(Before, After), Worksheet)
            If target Is Nothing Then target = anchor.Workbook
            Dim n = m_name, k = 2
            While target.SheetList.Any(Function(s) String.Equals(s.m_name, n, StringComparison.OrdinalIgnoreCase))
                n = m_name & " (" & k & ")" : k += 1
            End While
            Dim copy = CloneTo(target, n)
            If anchor Is Nothing Then
                target.SheetList.Add(copy)
                target.SheetList.RemoveAll(Function(s) s IsNot copy)
            Else
                target.SheetList.Insert(target.SheetList.IndexOf(anchor) + If(Before IsNot Nothing, 0, 1), copy)
            End If
            copy.Activate()
        End Sub

        Public Sub Move(Optional Before As Object = Nothing, Optional After As Object = Nothing)
            ' With neither Before nor After, anchor is Nothing, IndexOf gives -1, and -1 + 1 puts
            ' the sheet at the front of the same workbook; Excel instead moves the sheet into a
            ' new workbook.
            Dim anchor = CType(If(Before, After), Worksheet)
            If anchor Is Me Then Return
            Workbook.SheetList.Remove(Me)
            Workbook.SheetList.Insert(Workbook.SheetList.IndexOf(anchor) + If(Before IsNot Nothing, 0, 1), Me)
            Touch()
        End Sub

        Friend Function CloneTo(wb As Workbook, name As String) As Worksheet
            Dim s As New Worksheet(wb, name)
            For Each kv In Data
                s.Data(kv.Key) = kv.Value.Clone()
            Next
            ' Hyperlinks and protection are not carried over to the clone, unlike Excel, which
            ' copies a sheet's hyperlinks and protection along with it.
            s.Merges.AddRange(Merges)
            s.HiddenRows.UnionWith(HiddenRows)
            s.HiddenCols.UnionWith(HiddenCols)
            For Each kv In ColWidths : s.ColWidths(kv.Key) = kv.Value : Next
            For Each kv In RowHeights : s.RowHeights(kv.Key) = kv.Value : Next
            Return s
        End Function

        Public ReadOnly Property Hyperlinks As Hyperlinks
            Get
                Return New Hyperlinks(Me, Nothing)
            End Get
        End Property
        Friend ReadOnly Links As New List(Of Hyperlink)

        ' ---------- cell storage ----------
        Friend Shared Function Key(r As Integer, c As Integer) As Long
            Return (CLng(r) << 15) Or c
        End Function
        Friend Function Peek(r As Integer, c As Integer) As CellData
            Dim d As CellData = Nothing
            Data.TryGetValue(Key(r, c), d)
            Return d
        End Function
        Friend Function Cell(r As Integer, c As Integer) As CellData
            Dim k = Key(r, c)
            Dim d As CellData = Nothing
            If Not Data.TryGetValue(k, d) Then
                d = New CellData()
                Data(k) = d
            End If
            Return d
        End Function
        Friend Sub ClearContent(r As Integer, c As Integer)
            Dim d = Peek(r, c)
            If d IsNot Nothing Then d.Value = Nothing : d.Formula = Nothing
        End Sub
        Friend Sub Touch()
            If Workbook IsNot Nothing Then Workbook.Saved = False
            If Workbook IsNot Nothing AndAlso Workbook.Application IsNot Nothing Then Workbook.Application.ChangeStamp += 1
        End Sub

        Private m_evaluating As New HashSet(Of Long)
        ''' <summary>The value of a cell: a formula is evaluated; an error comes back as its ErrorValue.</summary>
        Friend Function RawValue(r As Integer, c As Integer) As Object
            Dim d = Peek(r, c)
            If d Is Nothing Then Return Nothing
            If d.Formula Is Nothing Then Return d.Value
            Dim k = Key(r, c)
            If m_evaluating.Contains(k) Then Return 0.0
            m_evaluating.Add(k)
            Try
                Return New FormulaEngine(Me).Evaluate(d.Formula.Substring(1))
            Finally
                m_evaluating.Remove(k)
            End Try
        End Function
        Friend Function GetValue(r As Integer, c As Integer) As Object
            Dim v = RawValue(r, c)
            If TypeOf v Is ErrorValue Then Return CType(v, ErrorValue).CVErr
            Return v
        End Function
        Friend Function HasFormulaAt(r As Integer, c As Integer) As Boolean
            Dim d = Peek(r, c)
            Return d IsNot Nothing AndAlso d.Formula IsNot Nothing
        End Function
        Friend Function GetFormula(r As Integer, c As Integer) As Object
            Dim d = Peek(r, c)
            If d Is Nothing Then Return ""
            If d.Formula IsNot Nothing Then Return d.Formula
            If d.Value Is Nothing Then Return ""
            Return ValueText(d.Value)
        End Function
        Friend Shared Function ValueText(v As Object) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is Double Then Return CDbl(v).ToString("0.###############", CultureInfo.InvariantCulture)
            If TypeOf v Is Boolean Then Return If(CBool(v), "TRUE", "FALSE")
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy/M/d", CultureInfo.InvariantCulture)
            Return v.ToString()
        End Function
        Friend Function GetText(r As Integer, c As Integer) As Object
            Dim v = RawValue(r, c)
            Dim d = Peek(r, c)
            Dim fmt = If(d Is Nothing, "General", d.NumberFormatOrGeneral)
            ' The number format goes through the VB Format function, which does not read every
            ' Excel format code the same way, and column width is not consulted, so no "####"
            ' appears where Excel would show it for a number too wide for its column.
            If (TypeOf v Is Double) AndAlso fmt <> "General" AndAlso fmt <> "@" Then
                Try
                    Return Format(CDbl(v), fmt)
                Catch
                End Try
            End If
            Return ValueText(v)
        End Function

        ''' <summary>Puts a value in a cell as typing it into Excel does.</summary>
        Friend Sub Enter(r As Integer, c As Integer, v As Object)
            CheckEditable()
            Dim d = Cell(r, c)
            d.Formula = Nothing
            d.Value = Nothing
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return
            If TypeOf v Is ErrorValue Then d.Value = v : Return
            If TypeOf v Is String Then
                Dim s = CStr(v)
                If s = "" Then Return
                If d.NumberFormat = "@" Then d.Value = s : Return
                If s.StartsWith("'") Then d.Value = s.Substring(1) : Return
                If s.StartsWith("=") AndAlso s.Length > 1 Then d.Formula = s : Return
                Dim num As Double
                ' Only plain numbers, with optional thousands separators and a trailing percent
                ' sign, become numbers here. Excel also turns typed dates, times and currency
                ' amounts into values and gives a typed percentage a percent format, which this
                ' stub does not set.
                If TryNumber(s, num) Then d.Value = num : Return
                If String.Equals(s, "TRUE", StringComparison.OrdinalIgnoreCase) Then d.Value = True : Return
                If String.Equals(s, "FALSE", StringComparison.OrdinalIgnoreCase) Then d.Value = False : Return
                d.Value = s
                Return
            End If
            If TypeOf v Is Boolean OrElse TypeOf v Is Date Then d.Value = v : Return
            If TypeOf v Is System.Drawing.Color Then d.Value = System.Drawing.ColorTranslator.ToOle(CType(v, System.Drawing.Color)) : Return
            If IsNumeric(v) Then d.Value = CDbl(v) : Return
            d.Value = v.ToString()
        End Sub

        Friend Shared Function TryNumber(s As String, ByRef num As Double) As Boolean
            Dim t = s.Trim()
            If t = "" Then Return False
            Dim pct = t.EndsWith("%")
            If pct Then t = t.Substring(0, t.Length - 1)
            If Not Double.TryParse(t, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, num) Then Return False
            If pct Then num /= 100
            Return True
        End Function

        ' ---------- geometry (points) ----------
        Friend Function ColWidth(c As Integer) As Double
            If HiddenCols.Contains(c) Then Return 0
            Dim w As Double
            Return If(ColWidths.TryGetValue(c, w), w, 48.0)
        End Function
        Friend Function RowHeight(r As Integer) As Double
            If HiddenRows.Contains(r) Then Return 0
            Dim h As Double
            Return If(RowHeights.TryGetValue(r, h), h, 15.0)
        End Function
        Friend Function ColLeft(c As Integer) As Double
            Dim x = (c - 1) * 48.0
            For Each kv In ColWidths.Where(Function(p) p.Key < c) : x += kv.Value - 48.0 : Next
            For Each h In HiddenCols.Where(Function(p) p < c) : x -= ColWidth0(h) : Next
            Return x
        End Function
        Private Function ColWidth0(c As Integer) As Double
            Dim w As Double
            Return If(ColWidths.TryGetValue(c, w), w, 48.0)
        End Function
        Friend Function RowTop(r As Integer) As Double
            Dim y = (r - 1) * 15.0
            For Each kv In RowHeights.Where(Function(p) p.Key < r) : y += kv.Value - 15.0 : Next
            For Each h In HiddenRows.Where(Function(p) p < r)
                Dim hh As Double
                y -= If(RowHeights.TryGetValue(h, hh), hh, 15.0)
            Next
            Return y
        End Function

        ''' <summary>Moves the cells from <paramref name="from"/> on (rows, or columns) by delta, within lo..hi of the other axis; a negative delta deletes first.</summary>
        Friend Sub ShiftCells(from As Integer, lo As Integer, hi As Integer, delta As Integer, byRows As Boolean)
            Dim whole = lo = 1 AndAlso hi = If(byRows, MaxCols, MaxRows)
            Dim moved As New List(Of KeyValuePair(Of Long, CellData))
            For Each kv In Data.ToList()
                Dim r = CInt(kv.Key >> 15), c = CInt(kv.Key And &H7FFF)
                Dim main = If(byRows, r, c), other = If(byRows, c, r)
                If other < lo OrElse other > hi Then Continue For
                If delta < 0 AndAlso main >= from + delta AndAlso main < from Then Data.Remove(kv.Key) : Continue For
                If main >= from Then
                    Data.Remove(kv.Key)
                    moved.Add(New KeyValuePair(Of Long, CellData)(If(byRows, Key(r + delta, c), Key(r, c + delta)), kv.Value))
                End If
            Next
            For Each kv In moved : Data(kv.Key) = kv.Value : Next
            For i = Merges.Count - 1 To 0 Step -1
                Dim m = Merges(i)
                Dim mMain1 = If(byRows, m.R1, m.C1), mOther1 = If(byRows, m.C1, m.R1), mOther2 = If(byRows, m.C2, m.R2)
                If mOther2 < lo OrElse mOther1 > hi Then Continue For
                If delta < 0 AndAlso mMain1 >= from + delta AndAlso mMain1 < from Then Merges.RemoveAt(i) : Continue For
                If mMain1 >= from Then Merges(i) = If(byRows, New Area(m.R1 + delta, m.C1, m.R2 + delta, m.C2), New Area(m.R1, m.C1 + delta, m.R2, m.C2 + delta))
            Next
            If whole Then
                Dim hs = If(byRows, HiddenRows, HiddenCols)
                Dim keep = hs.Where(Function(x) x < from + Math.Min(delta, 0)).ToList()
                Dim shifted = hs.Where(Function(x) x >= from).Select(Function(x) x + delta).ToList()
                hs.Clear() : hs.UnionWith(keep) : hs.UnionWith(shifted)
            End If
            For Each l In Links.ToList()
                Dim main = If(byRows, l.R, l.C), other = If(byRows, l.C, l.R)
                If other < lo OrElse other > hi Then Continue For
                If delta < 0 AndAlso main >= from + delta AndAlso main < from Then Links.Remove(l) : Continue For
                If main >= from Then If byRows Then l.R += delta Else l.C += delta
            Next
        End Sub

        ' ---------- addresses ----------
        Public Shared Function ColumnLetters(c As Integer) As String
            Dim s = ""
            While c > 0
                Dim m = (c - 1) Mod 26
                s = ChrW(65 + m) & s
                c = (c - 1) \ 26
            End While
            Return s
        End Function
        Public Shared Function ColumnNumber(s As String) As Integer
            Dim n = 0
            For Each ch In s.ToUpperInvariant()
                n = n * 26 + (AscW(ch) - 64)
            Next
            Return n
        End Function
        Friend Shared Function AreaAddress(ar As Area, ra As Boolean, ca As Boolean) As String
            Dim rp = If(ra, "$", ""), cp = If(ca, "$", "")
            If ar.C1 = 1 AndAlso ar.C2 = MaxCols Then Return rp & ar.R1 & ":" & rp & ar.R2
            If ar.R1 = 1 AndAlso ar.R2 = MaxRows Then Return cp & ColumnLetters(ar.C1) & ":" & cp & ColumnLetters(ar.C2)
            Dim a1 = cp & ColumnLetters(ar.C1) & rp & ar.R1
            If ar.R1 = ar.R2 AndAlso ar.C1 = ar.C2 Then Return a1
            Return a1 & ":" & cp & ColumnLetters(ar.C2) & rp & ar.R2
        End Function

        Private Shared ReadOnly RefRx As New System.Text.RegularExpressions.Regex("^\$?([A-Za-z]{1,3})?\$?([0-9]{1,7})?$")
        ''' <summary>Parses "A1", "$A$1:$B$2", "A:C", "1:3" and comma-separated lists of them.</summary>
        Public Shared Function ParseAddress(text As String) As List(Of Area)
            Dim res As New List(Of Area)
            For Each part0 In text.Split(","c)
                Dim part = part0.Trim()
                If part.Contains("!") Then part = part.Substring(part.LastIndexOf("!"c) + 1)
                Dim ends = part.Split(":"c)
                If ends.Length > 2 OrElse part = "" Then Throw New COMException("Method 'Range' of object '_Worksheet' failed")
                Dim p1 = ParseRef(ends(0)), p2 = ParseRef(ends(ends.Length - 1))
                If ends.Length = 1 AndAlso (p1(0) = 0 OrElse p1(1) = 0) Then Throw New COMException("Method 'Range' of object '_Worksheet' failed")
                Dim r1 = If(p1(0) = 0, 1, p1(0)), c1 = If(p1(1) = 0, 1, p1(1))
                Dim r2 = If(p2(0) = 0, MaxRows, p2(0)), c2 = If(p2(1) = 0, MaxCols, p2(1))
                res.Add(New Area(r1, c1, r2, c2))
            Next
            Return res
        End Function
        Private Shared Function ParseRef(s As String) As Integer()
            Dim m = RefRx.Match(s.Trim())
            ' Defined names and R1C1 references do not match the pattern and throw here, where
            ' Excel resolves a defined name to its range.
            If Not m.Success OrElse (Not m.Groups(1).Success AndAlso Not m.Groups(2).Success) Then Throw New COMException("Method 'Range' of object '_Worksheet' failed")
            Dim r = If(m.Groups(2).Success, Integer.Parse(m.Groups(2).Value), 0)
            Dim c = If(m.Groups(1).Success, ColumnNumber(m.Groups(1).Value), 0)
            If r > MaxRows OrElse c > MaxCols Then Throw New COMException("Method 'Range' of object '_Worksheet' failed")
            Return {r, c}
        End Function
    End Class

    Public Class Hyperlink
        Friend ReadOnly Sheet As Worksheet
        Friend R As Integer, C As Integer
        Public Property Address As String
        Public Property SubAddress As String
        Public Property ScreenTip As String
        Public Property TextToDisplay As String
        Friend Sub New(sh As Worksheet, r As Integer, c As Integer)
            Sheet = sh : Me.R = r : Me.C = c
        End Sub
        Public ReadOnly Property Range As Range
            Get
                Return New Range(Sheet, R, C, R, C)
            End Get
        End Property
        Public Sub Delete()
            Sheet.Links.Remove(Me)
            Sheet.Touch()
        End Sub
    End Class

    Public Class Hyperlinks
        Implements IEnumerable
        Private ReadOnly m_sheet As Worksheet, m_within As Range
        Friend Sub New(sh As Worksheet, within As Range)
            m_sheet = sh : m_within = within
        End Sub
        Private Function Items() As List(Of Hyperlink)
            Return m_sheet.Links.Where(Function(l) m_within Is Nothing OrElse m_within.A.Any(Function(a) a.Contains(l.R, l.C))).ToList()
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return Items().Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As Hyperlink
            Get
                Return Items()(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items().GetEnumerator()
        End Function
        Public Sub Delete()
            For Each l In Items() : m_sheet.Links.Remove(l) : Next
            m_sheet.Touch()
        End Sub
        Friend Sub RemoveIn(r As Range)
            m_sheet.Links.RemoveAll(Function(l) r.A.Any(Function(a) a.Contains(l.R, l.C)))
        End Sub
        Public Function Add(Anchor As Object, Address As String, Optional SubAddress As Object = Nothing, Optional ScreenTip As Object = Nothing,
                            Optional TextToDisplay As Object = Nothing) As Object
            ' Anchor must be a Range here; Excel also accepts a Shape as the anchor, which would
            ' fail this cast.
            Dim cell = CType(Anchor, Range)
            m_sheet.Links.RemoveAll(Function(l) l.R = cell.Row AndAlso l.C = cell.Column)
            Dim h As New Hyperlink(m_sheet, cell.Row, cell.Column) With {
                .Address = Address, .SubAddress = If(SubAddress Is Nothing, "", CStr(SubAddress)),
                .ScreenTip = If(ScreenTip Is Nothing, "", CStr(ScreenTip)),
                .TextToDisplay = If(TextToDisplay Is Nothing, If(Address <> "", Address, CStr(SubAddress)), CStr(TextToDisplay))}
            m_sheet.Links.Add(h)
            If cell.Value Is Nothing OrElse TextToDisplay IsNot Nothing Then m_sheet.Enter(cell.Row, cell.Column, If(m_sheet.Peek(cell.Row, cell.Column)?.NumberFormat = "@", h.TextToDisplay, "'" & h.TextToDisplay))
            m_sheet.Touch()
            Return h
        End Function
    End Class

    ''' <summary>The sheets of a workbook (Worksheets and Sheets are the same here: a workbook holds worksheets only).</summary>
    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly m_wb As Workbook
        Friend Sub New(wb As Workbook)
            m_wb = wb
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_wb.SheetList.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    Dim s = m_wb.SheetList.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If s Is Nothing Then Throw New COMException("Subscript out of range")
                    Return s
                End If
                Dim i = CInt(Index)
                If i < 1 OrElse i > m_wb.SheetList.Count Then Throw New COMException("Subscript out of range")
                Return m_wb.SheetList(i - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_wb.SheetList.ToList().GetEnumerator()
        End Function
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
            Dim n = If(Count Is Nothing, 1, CInt(Count))
            Dim last As Worksheet = Nothing
            For k = 1 To n
                Dim sh = New Worksheet(m_wb, m_wb.NewSheetName())
                If After IsNot Nothing Then
                    m_wb.SheetList.Insert(m_wb.SheetList.IndexOf(CType(After, Worksheet)) + 1, sh)
                ElseIf Before IsNot Nothing Then
                    m_wb.SheetList.Insert(m_wb.SheetList.IndexOf(CType(Before, Worksheet)), sh)
                Else
                    m_wb.SheetList.Insert(Math.Max(0, m_wb.SheetList.IndexOf(m_wb.m_active)), sh)
                End If
                last = sh
            Next
            last.Activate()
            Return last
        End Function
        Public ReadOnly Property Parent As Workbook
            Get
                Return m_wb
            End Get
        End Property
    End Class

End Namespace
