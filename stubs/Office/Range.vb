' Stand-in for Excel's Range (Microsoft.Office.Interop.Excel): cells of an in-memory worksheet.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>A rectangle of cells, 1-based and inclusive.</summary>
    Public Structure Area
        Public R1 As Integer, C1 As Integer, R2 As Integer, C2 As Integer
        Public Sub New(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.R1 = Math.Min(r1, r2) : Me.R2 = Math.Max(r1, r2)
            Me.C1 = Math.Min(c1, c2) : Me.C2 = Math.Max(c1, c2)
        End Sub
        Public ReadOnly Property Rows As Integer
            Get
                Return R2 - R1 + 1
            End Get
        End Property
        Public ReadOnly Property Cols As Integer
            Get
                Return C2 - C1 + 1
            End Get
        End Property
        Public Function Contains(r As Integer, c As Integer) As Boolean
            Return r >= R1 AndAlso r <= R2 AndAlso c >= C1 AndAlso c <= C2
        End Function
        Public Function Overlaps(o As Area) As Boolean
            Return R1 <= o.R2 AndAlso o.R1 <= R2 AndAlso C1 <= o.C2 AndAlso o.C1 <= C2
        End Function
    End Structure

    Public Enum RangeKind
        Cells = 0
        Rows = 1
        Columns = 2
    End Enum

    Partial Public Class Range
        Implements IEnumerable

        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly A As List(Of Area)
        Friend ReadOnly Kind As RangeKind

        Friend Sub New(sh As Worksheet, areas As IEnumerable(Of Area), Optional kind As RangeKind = RangeKind.Cells)
            Sheet = sh
            A = New List(Of Area)(areas)
            Me.Kind = kind
        End Sub

        Friend Sub New(sh As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, Optional kind As RangeKind = RangeKind.Cells)
            Me.New(sh, {New Area(r1, c1, r2, c2)}, kind)
        End Sub

        Friend ReadOnly Property First As Area
            Get
                Return A(0)
            End Get
        End Property

        Friend Iterator Function CellPositions() As IEnumerable(Of Integer())
            For Each ar In A
                For r = ar.R1 To ar.R2
                    For c = ar.C1 To ar.C2
                        Yield New Integer() {r, c}
                    Next
                Next
            Next
        End Function

        Friend Function CellAt(r As Integer, c As Integer) As Range
            Return New Range(Sheet, r, c, r, c)
        End Function

        Friend Function WithKind(k As RangeKind) As Range
            Return New Range(Sheet, A, k)
        End Function

        ' ---------- parents ----------
        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return Sheet
            End Get
        End Property
        Public ReadOnly Property Parent As Object
            Get
                Return Sheet
            End Get
        End Property
        Public ReadOnly Property Application As Application
            Get
                Return Sheet.Application
            End Get
        End Property

        ' ---------- enumeration and items ----------
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items().GetEnumerator()
        End Function

        Private Iterator Function Items() As IEnumerable(Of Range)
            For Each ar In A
                If Kind = RangeKind.Rows Then
                    For r = ar.R1 To ar.R2
                        Yield New Range(Sheet, r, ar.C1, r, ar.C2, RangeKind.Rows)
                    Next
                ElseIf Kind = RangeKind.Columns Then
                    For c = ar.C1 To ar.C2
                        Yield New Range(Sheet, ar.R1, c, ar.R2, c, RangeKind.Columns)
                    Next
                Else
                    For r = ar.R1 To ar.R2
                        For c = ar.C1 To ar.C2
                            Yield CellAt(r, c)
                        Next
                    Next
                End If
            Next
        End Function

        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Dim f = First
                If Kind = RangeKind.Rows AndAlso ColumnIndex Is Nothing Then
                    Dim r = f.R1 + CInt(RowIndex) - 1
                    Return New Range(Sheet, r, f.C1, r, f.C2, RangeKind.Rows)
                End If
                If Kind = RangeKind.Columns AndAlso ColumnIndex Is Nothing Then
                    Dim c = If(TypeOf RowIndex Is String, Worksheet.ColumnNumber(CStr(RowIndex)), f.C1 + CInt(RowIndex) - 1)
                    Return New Range(Sheet, f.R1, c, f.R2, c, RangeKind.Columns)
                End If
                If ColumnIndex Is Nothing Then
                    Dim i = CInt(RowIndex) - 1
                    Return CellAt(f.R1 + i \ f.Cols, f.C1 + i Mod f.Cols)
                End If
                Dim col = If(TypeOf ColumnIndex Is String, Worksheet.ColumnNumber(CStr(ColumnIndex)), f.C1 + CInt(ColumnIndex) - 1)
                Return CellAt(f.R1 + CInt(RowIndex) - 1, col)
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return WithKind(RangeKind.Cells)
            End Get
        End Property
        Public ReadOnly Property Rows As Range
            Get
                Return WithKind(RangeKind.Rows)
            End Get
        End Property
        Public ReadOnly Property Columns As Range
            Get
                Return WithKind(RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return CInt(CountLarge)
            End Get
        End Property
        Public ReadOnly Property CountLarge As Long
            Get
                Dim n As Long = 0
                For Each ar In A
                    n += If(Kind = RangeKind.Rows, ar.Rows, If(Kind = RangeKind.Columns, ar.Cols, CLng(ar.Rows) * ar.Cols))
                Next
                Return n
            End Get
        End Property
        Public ReadOnly Property Row As Integer
            Get
                Return First.R1
            End Get
        End Property
        Public ReadOnly Property Column As Integer
            Get
                Return First.C1
            End Get
        End Property

        Public ReadOnly Property Areas As Areas
            Get
                Return New Areas(Me)
            End Get
        End Property

        Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True,
                                         Optional ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1,
                                         Optional External As Object = False, Optional RelativeTo As Object = Nothing) As String
            Get
                ' ReferenceStyle and RelativeTo are never read, so the address is always A1 style;
                ' in Excel, xlR1C1 gives an R1C1 address and RelativeTo sets the base cell for
                ' relative parts.
                Dim ra = RowAbsolute Is Nothing OrElse CBool(RowAbsolute)
                Dim ca = ColumnAbsolute Is Nothing OrElse CBool(ColumnAbsolute)
                Dim parts As New List(Of String)
                For Each ar In A
                    parts.Add(Worksheet.AreaAddress(ar, ra, ca))
                Next
                Dim s = String.Join(",", parts)
                If External IsNot Nothing AndAlso CBool(External) Then s = "[" & Sheet.Workbook.Name & "]" & Sheet.Name & "!" & s
                Return s
            End Get
        End Property


        ' ---------- values ----------
        Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                ' RangeValueDataType is ignored here; in Excel it can ask for other forms of the
                ' data, such as an XML spreadsheet string.
                Dim f = First
                If f.Rows = 1 AndAlso f.Cols = 1 Then Return Sheet.GetValue(f.R1, f.C1)
                Dim arr = NewArray(f.Rows, f.Cols)
                For r = 1 To f.Rows
                    For c = 1 To f.Cols
                        arr.SetValue(Sheet.GetValue(f.R1 + r - 1, f.C1 + c - 1), r, c)
                    Next
                Next
                Return arr
            End Get
            Set(v As Object)
                WriteAll(v, False)
            End Set
        End Property


        Public Property Formula As Object
            Get
                Dim f = First
                If f.Rows = 1 AndAlso f.Cols = 1 Then Return Sheet.GetFormula(f.R1, f.C1)
                Dim arr = NewArray(f.Rows, f.Cols)
                For r = 1 To f.Rows
                    For c = 1 To f.Cols
                        arr.SetValue(Sheet.GetFormula(f.R1 + r - 1, f.C1 + c - 1), r, c)
                    Next
                Next
                Return arr
            End Get
            Set(v As Object)
                WriteAll(v, True)
            End Set
        End Property


        Public ReadOnly Property HasFormula As Object
            Get
                Dim yes = 0, no = 0
                For Each p In CellPositions()
                    If Sheet.HasFormulaAt(p(0), p(1)) Then yes += 1 Else no += 1
                Next
                If no = 0 Then Return True
                If yes = 0 Then Return False
                Return DBNull.Value
            End Get
        End Property

        Public ReadOnly Property Text As Object
            Get
                ' Only the first cell's text is returned; Excel returns Null when a multi-cell
                ' range holds cells whose displayed text differs.
                Return Sheet.GetText(First.R1, First.C1)
            End Get
        End Property

        Friend Shared Function NewArray(rows As Integer, cols As Integer) As Array
            Return Array.CreateInstance(GetType(Object), New Integer() {rows, cols}, New Integer() {1, 1})
        End Function

        Private Sub WriteAll(v As Object, asFormula As Boolean)
            If TypeOf v Is Range Then v = CType(v, Range).Value
            If TypeOf v Is Array Then
                Dim arr = CType(v, Array)
                For Each ar In A
                    For r = 0 To ar.Rows - 1
                        For c = 0 To ar.Cols - 1
                            Dim x As Object
                            If arr.Rank = 1 Then
                                Dim lb = arr.GetLowerBound(0)
                                x = If(c + lb <= arr.GetUpperBound(0), arr.GetValue(c + lb), CVErrNA)
                            Else
                                Dim lr = arr.GetLowerBound(0), lc = arr.GetLowerBound(1)
                                x = If(r + lr <= arr.GetUpperBound(0) AndAlso c + lc <= arr.GetUpperBound(1), arr.GetValue(r + lr, c + lc), CVErrNA)
                            End If
                            Sheet.Enter(ar.R1 + r, ar.C1 + c, x)
                        Next
                    Next
                Next
            Else
                For Each p In CellPositions()
                    Sheet.Enter(p(0), p(1), v)
                Next
            End If
            Sheet.Touch()
        End Sub

        Friend Shared ReadOnly CVErrNA As Object = New ErrorValue(ErrorValue.NA)

        Public Property NumberFormat As Object
            Get
                ' The first cell's format stands for the whole range here; Excel returns Null when
                ' the cells' number formats differ.
                Return Sheet.Peek(First.R1, First.C1).NumberFormatOrGeneral
            End Get
            Set(v As Object)
                For Each p In CellPositions()
                    Sheet.Cell(p(0), p(1)).NumberFormat = If(v Is Nothing OrElse CStr(v) = "", "General", CStr(v))
                Next
                Sheet.Touch()
            End Set
        End Property

        Public Property NumberFormatLocal As Object
            Get
                ' The same string as NumberFormat is returned and stored here; Excel gives and
                ' takes this format in the user's language.
                Return NumberFormat
            End Get
            Set(v As Object)
                NumberFormat = v
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        ' ---------- geometry ----------
        Public Function Offset(Optional RowOffset As Object = 0, Optional ColumnOffset As Object = 0) As Range
            Dim dr = If(RowOffset Is Nothing, 0, CInt(RowOffset)), dc = If(ColumnOffset Is Nothing, 0, CInt(ColumnOffset))
            Dim l As New List(Of Area)
            For Each ar In A
                If ar.R1 + dr < 1 OrElse ar.C1 + dc < 1 OrElse ar.R2 + dr > Worksheet.MaxRows OrElse ar.C2 + dc > Worksheet.MaxCols Then
                    Throw New COMException("Application-defined or object-defined error")
                End If
                l.Add(New Area(ar.R1 + dr, ar.C1 + dc, ar.R2 + dr, ar.C2 + dc))
            Next
            Return New Range(Sheet, l, Kind)
        End Function

        Public Function Resize(Optional RowSize As Object = Nothing, Optional ColumnSize As Object = Nothing) As Range
            Dim f = First
            Dim nr = If(RowSize Is Nothing, f.Rows, CInt(RowSize)), nc = If(ColumnSize Is Nothing, f.Cols, CInt(ColumnSize))
            If nr < 1 OrElse nc < 1 Then Throw New COMException("Application-defined or object-defined error")
            Return New Range(Sheet, f.R1, f.C1, f.R1 + nr - 1, f.C1 + nc - 1)
        End Function

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, A.Select(Function(x) New Area(x.R1, 1, x.R2, Worksheet.MaxCols)), RangeKind.Rows)
            End Get
        End Property
        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, A.Select(Function(x) New Area(1, x.C1, Worksheet.MaxRows, x.C2)), RangeKind.Columns)
            End Get
        End Property

        Friend ReadOnly Property IsRowsShape As Boolean
            Get
                Return Kind = RangeKind.Rows OrElse (Kind <> RangeKind.Columns AndAlso A.All(Function(x) x.C1 = 1 AndAlso x.C2 = Worksheet.MaxCols))
            End Get
        End Property
        Friend ReadOnly Property IsColumnsShape As Boolean
            Get
                Return Kind = RangeKind.Columns OrElse (Kind <> RangeKind.Rows AndAlso A.All(Function(x) x.R1 = 1 AndAlso x.R2 = Worksheet.MaxRows))
            End Get
        End Property

        Public Property Hidden As Object
            Get
                If IsRowsShape Then Return A.All(Function(x) Enumerable.Range(x.R1, x.Rows).All(Function(r) Sheet.HiddenRows.Contains(r)))
                If IsColumnsShape Then Return A.All(Function(x) Enumerable.Range(x.C1, x.Cols).All(Function(c) Sheet.HiddenCols.Contains(c)))
                Throw New COMException("Unable to get the Hidden property of the Range class")
            End Get
            Set(v As Object)
                Dim h = CBool(v)
                Dim target = If(IsRowsShape, Sheet.HiddenRows, If(IsColumnsShape, Sheet.HiddenCols, Nothing))
                If target Is Nothing Then Throw New COMException("Unable to set the Hidden property of the Range class")
                For Each ar In A
                    Dim lo = If(target Is Sheet.HiddenRows, ar.R1, ar.C1), hi = If(target Is Sheet.HiddenRows, ar.R2, ar.C2)
                    If Not h Then
                        target.RemoveWhere(Function(i) i >= lo AndAlso i <= hi)
                    Else
                        For i = lo To hi
                            target.Add(i)
                        Next
                    End If
                Next
                Sheet.Touch()
            End Set
        End Property

        Public ReadOnly Property Left As Object
            Get
                Return Sheet.ColLeft(First.C1)
            End Get
        End Property
        Public ReadOnly Property Top As Object
            Get
                Return Sheet.RowTop(First.R1)
            End Get
        End Property
        Public ReadOnly Property Width As Object
            Get
                Return Sheet.ColLeft(First.C2 + 1) - Sheet.ColLeft(First.C1)
            End Get
        End Property
        Public ReadOnly Property Height As Object
            Get
                Return Sheet.RowTop(First.R2 + 1) - Sheet.RowTop(First.R1)
            End Get
        End Property


        Public Function AutoFit() As Object
            If IsColumnsShape Then
                For Each ar In A
                    For c = ar.C1 To ar.C2
                        Dim longest = 0
                        For Each k In Sheet.UsedKeysInColumn(c)
                            longest = Math.Max(longest, CStr(Sheet.GetText(k, c)).Length)
                        Next
                        ' The width comes only from the character count of the longest text; Excel
                        ' measures the rendered text in its font.
                        Sheet.ColWidths(c) = Math.Max(12.0, longest * 7.5 + 6)
                    Next
                Next
            ElseIf IsRowsShape Then
                For Each ar In A
                    For r = ar.R1 To ar.R2
                        Sheet.RowHeights.Remove(r)
                    Next
                Next
            Else
                Throw New COMException("AutoFit method of Range class failed")
            End If
            Sheet.Touch()
            Return True
        End Function

        ' ---------- selection ----------
        Public Function [Select](Optional Replace As Object = Nothing) As Object
            Sheet.Application.SelectRange(Me, Me.CellAt(First.R1, First.C1))
            Return True
        End Function

        Public Function Activate() As Object
            Dim sel = Sheet.Selection
            If sel IsNot Nothing AndAlso sel.Sheet Is Sheet AndAlso Count = 1 AndAlso sel.A.Any(Function(x) x.Contains(First.R1, First.C1)) Then
                Sheet.ActiveCellPos = New Integer() {First.R1, First.C1}
                Return True
            End If
            Return [Select]()
        End Function

        ' ---------- merging ----------
        Public Property MergeCells As Object
            Get
                Return A.All(Function(ar) Sheet.Merges.Any(Function(m) m.Overlaps(ar) AndAlso m.R1 <= ar.R1 AndAlso m.C1 <= ar.C1 AndAlso m.R2 >= ar.R2 AndAlso m.C2 >= ar.C2) _
                    OrElse Sheet.Merges.Any(Function(m) m.R1 >= ar.R1 AndAlso m.R2 <= ar.R2 AndAlso m.C1 >= ar.C1 AndAlso m.C2 <= ar.C2 AndAlso m.Rows * m.Cols = ar.Rows * ar.Cols))
            End Get
            Set(v As Object)
                If CBool(v) Then Merge() Else UnMerge()
            End Set
        End Property

        Public ReadOnly Property MergeArea As Range
            Get
                Dim f = First
                For Each m In Sheet.Merges
                    If m.Contains(f.R1, f.C1) Then Return New Range(Sheet, {m})
                Next
                Return New Range(Sheet, {f})
            End Get
        End Property

        Public Function Merge(Optional Across As Object = False) As Object
            Dim parts As New List(Of Area)
            For Each ar In A
                If Across IsNot Nothing AndAlso CBool(Across) Then
                    For r = ar.R1 To ar.R2
                        parts.Add(New Area(r, ar.C1, r, ar.C2))
                    Next
                Else
                    parts.Add(ar)
                End If
            Next
            For Each ar In parts
                If ar.Rows * ar.Cols = 1 Then Continue For
                Dim big = ar
                For Each m In Sheet.Merges.Where(Function(x) x.Overlaps(ar)).ToList()
                    big = New Area(Math.Min(big.R1, m.R1), Math.Min(big.C1, m.C1), Math.Max(big.R2, m.R2), Math.Max(big.C2, m.C2))
                    Sheet.Merges.Remove(m)
                Next
                For r = big.R1 To big.R2
                    For c = big.C1 To big.C2
                        If r <> big.R1 OrElse c <> big.C1 Then Sheet.ClearContent(r, c)
                    Next
                Next
                Sheet.Merges.Add(big)
            Next
            Sheet.Touch()
            Return True
        End Function

        Public Function UnMerge() As Object
            Sheet.Merges.RemoveAll(Function(m) A.Any(Function(ar) ar.Overlaps(m)))
            Sheet.Touch()
            Return True
        End Function

        ' ---------- clearing, deleting, inserting ----------
        Public Function Clear() As Object
            For Each p In CellPositions().ToList()
                Sheet.Data.Remove(Worksheet.Key(p(0), p(1)))
            Next
            Sheet.Hyperlinks.RemoveIn(Me)
            UnMerge()
            Return True
        End Function




        Public Function Delete(Optional Shift As Object = Nothing) As Object
            Sheet.CheckEditable()
            ' A row of a smaller range (Rows(k) of A1:C5) is only its own cells: they shift up within those columns.
            If IsRowsShape AndAlso A.All(Function(x) x.C1 = 1 AndAlso x.C2 = Worksheet.MaxCols) Then
                For Each ar In A.OrderByDescending(Function(x) x.R1)
                    Sheet.ShiftCells(ar.R2 + 1, 1, Worksheet.MaxCols, -ar.Rows, True)
                Next
            ElseIf IsColumnsShape Then
                For Each ar In A.OrderByDescending(Function(x) x.C1)
                    Sheet.ShiftCells(ar.C2 + 1, 1, Worksheet.MaxRows, -ar.Cols, False)
                Next
            ElseIf Shift IsNot Nothing AndAlso CInt(Shift) = XlDeleteShiftDirection.xlShiftToLeft Then
                For Each ar In A.OrderByDescending(Function(x) x.C1)
                    Sheet.ShiftCells(ar.C2 + 1, ar.R1, ar.R2, -ar.Cols, False)
                Next
            Else
                ' When Shift is omitted, this stub always shifts cells up; Excel chooses the
                ' direction from the shape of the range.
                For Each ar In A.OrderByDescending(Function(x) x.R1)
                    Sheet.ShiftCells(ar.R2 + 1, ar.C1, ar.C2, -ar.Rows, True)
                Next
            End If
            Sheet.Touch()
            Return True
        End Function

        Public Function Insert(Optional Shift As Object = Nothing, Optional CopyOrigin As Object = Nothing) As Object
            ' CopyOrigin is never read here; in Excel it chooses which neighbour's formatting the
            ' inserted cells take.
            Sheet.CheckEditable()
            If IsRowsShape Then
                For Each ar In A.OrderByDescending(Function(x) x.R1)
                    Sheet.ShiftCells(ar.R1, 1, Worksheet.MaxCols, ar.Rows, True)
                Next
            ElseIf IsColumnsShape OrElse (Shift IsNot Nothing AndAlso CInt(Shift) = XlInsertShiftDirection.xlShiftToRight) Then
                For Each ar In A.OrderByDescending(Function(x) x.C1)
                    Sheet.ShiftCells(ar.C1, If(IsColumnsShape, 1, ar.R1), If(IsColumnsShape, Worksheet.MaxRows, ar.R2), ar.Cols, False)
                Next
            Else
                ' When Shift is omitted, this stub always shifts cells down; Excel chooses the
                ' direction from the shape of the range.
                For Each ar In A.OrderByDescending(Function(x) x.R1)
                    Sheet.ShiftCells(ar.R1, ar.C1, ar.C2, ar.Rows, True)
                Next
            End If
            Sheet.Touch()
            Return True
        End Function

        ' ---------- copying ----------
        ''' <summary>Copies cells (values, formulas, formats, comments); several areas are packed together as Excel does.</summary>
        Public Function Copy(Optional Destination As Object = Nothing) As Object
            If Destination Is Nothing Then
                Sheet.Application.Clipboard = Me
                Sheet.Application.CutCopyMode = XlCutCopyMode.xlCopy
                Return True
            End If
            CopyTo(CType(Destination, Range), False)
            Return True
        End Function

        Friend Sub CopyTo(dest As Range, formatsOnly As Boolean)
            Dim rows = A.SelectMany(Function(x) Enumerable.Range(x.R1, x.Rows)).Distinct().OrderBy(Function(x) x).ToList()
            Dim cols = A.SelectMany(Function(x) Enumerable.Range(x.C1, x.Cols)).Distinct().OrderBy(Function(x) x).ToList()
            Dim snap As New List(Of Tuple(Of Integer, Integer, CellData))
            For Each p In CellPositions()
                Dim d = Sheet.Peek(p(0), p(1))
                snap.Add(Tuple.Create(dest.First.R1 + rows.IndexOf(p(0)), dest.First.C1 + cols.IndexOf(p(1)), If(d Is Nothing, Nothing, d.Clone())))
            Next
            For Each t In snap
                If formatsOnly Then
                    Dim d = dest.Sheet.Cell(t.Item1, t.Item2)
                    d.NumberFormat = If(t.Item3 Is Nothing, Nothing, t.Item3.NumberFormat)
                    d.Color = If(t.Item3 Is Nothing, -1, t.Item3.Color)
                ElseIf t.Item3 Is Nothing Then
                    dest.Sheet.Data.Remove(Worksheet.Key(t.Item1, t.Item2))
                Else
                    dest.Sheet.Data(Worksheet.Key(t.Item1, t.Item2)) = t.Item3
                End If
            Next
            dest.Sheet.Touch()
        End Sub

        Public Function PasteSpecial(Optional Paste As XlPasteType = XlPasteType.xlPasteAll, Optional Operation As Object = Nothing,
                                     Optional SkipBlanks As Object = Nothing, Optional Transpose As Object = Nothing) As Object
            ' Operation, SkipBlanks and Transpose are ignored here. Every paste type other than
            ' values and formats copies everything; Excel honours each of these options.
            Dim src = Sheet.Application.Clipboard
            If src Is Nothing Then Throw New COMException("PasteSpecial method of Range class failed")
            If Paste = XlPasteType.xlPasteValues Then
                Dim f = src.First
                For r = 0 To f.Rows - 1
                    For c = 0 To f.Cols - 1
                        Sheet.Enter(First.R1 + r, First.C1 + c, src.Sheet.GetValue(f.R1 + r, f.C1 + c))
                    Next
                Next
                Sheet.Touch()
            Else
                src.CopyTo(Me, Paste = XlPasteType.xlPasteFormats)
            End If
            Return True
        End Function

        Public Function SpecialCells(Type As XlCellType, Optional Value As Object = Nothing) As Range
            Dim keep As Func(Of Integer, Integer, Boolean)
            Select Case Type
                Case XlCellType.xlCellTypeVisible
                    keep = Function(r, c) Not Sheet.HiddenRows.Contains(r) AndAlso Not Sheet.HiddenCols.Contains(c)
                Case XlCellType.xlCellTypeFormulas
                    keep = Function(r, c) Sheet.HasFormulaAt(r, c)
                Case XlCellType.xlCellTypeConstants
                    keep = Function(r, c) Not Sheet.HasFormulaAt(r, c) AndAlso Sheet.GetValue(r, c) IsNot Nothing
                ' Every other type, such as comments or the last cell, is treated here as blanks.
                ' The Value filter is also ignored; Excel uses it to keep only numbers, text,
                ' logicals or errors for formulas and constants.
                Case Else
                    keep = Function(r, c) Sheet.GetValue(r, c) Is Nothing
            End Select
            Dim bound = Sheet.UsedArea()
            Dim result As New List(Of Area)
            For Each ar0 In A
                Dim ar = ar0
                If Type <> XlCellType.xlCellTypeVisible Then
                    If Not ar.Overlaps(bound) Then Continue For
                    ar = New Area(Math.Max(ar.R1, bound.R1), Math.Max(ar.C1, bound.C1), Math.Min(ar.R2, bound.R2), Math.Min(ar.C2, bound.C2))
                End If
                ' Runs of kept columns inside runs of kept rows (visible cells form a grid).
                For r = ar.R1 To ar.R2
                    Dim c = ar.C1
                    While c <= ar.C2
                        If keep(r, c) Then
                            Dim c2 = c
                            While c2 + 1 <= ar.C2 AndAlso keep(r, c2 + 1)
                                c2 += 1
                            End While
                            Dim idx = result.FindIndex(Function(x) x.R2 = r - 1 AndAlso x.C1 = c AndAlso x.C2 = c2)
                            If idx >= 0 Then
                                Dim x = result(idx) : x.R2 = r : result(idx) = x
                            Else
                                result.Add(New Area(r, c, r, c2))
                            End If
                            c = c2 + 1
                        Else
                            c += 1
                        End If
                    End While
                Next
            Next
            If result.Count = 0 Then Throw New COMException("No cells were found.")
            Return New Range(Sheet, result)
        End Function

        ' ---------- comments, hyperlinks, errors ----------
        Public ReadOnly Property Comment As Comment
            Get
                Dim d = Sheet.Peek(First.R1, First.C1)
                Return If(d Is Nothing, Nothing, d.Comment)
            End Get
        End Property

        Public Function AddComment(Optional Text As Object = Nothing) As Comment
            Dim d = Sheet.Cell(First.R1, First.C1)
            If d.Comment IsNot Nothing Then Throw New COMException("Application-defined or object-defined error")
            d.Comment = New Comment(Me.CellAt(First.R1, First.C1), If(Text Is Nothing, "", CStr(Text)))
            Sheet.Touch()
            Return d.Comment
        End Function

        Public ReadOnly Property Hyperlinks As Hyperlinks
            Get
                Return New Hyperlinks(Sheet, Me)
            End Get
        End Property

        Public ReadOnly Property Errors As Errors
            Get
                Return New Errors(Me)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Sheet.Name & "!" & Address
        End Function
    End Class

    Public Class Areas
        Implements IEnumerable
        Private ReadOnly m_r As Range
        Friend Sub New(r As Range)
            m_r = r
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_r.A.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Integer) As Range
            Get
                Return New Range(m_r.Sheet, {m_r.A(Index - 1)})
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_r.A.Select(Function(x) New Range(m_r.Sheet, {x})).GetEnumerator()
        End Function
    End Class

    ''' <summary>Fill of a range: Color is BGR (16777215 when there is no fill).</summary>
    Public Class Interior
        Private ReadOnly m_r As Range
        Friend Sub New(r As Range)
            m_r = r
        End Sub

        Friend Shared ReadOnly Palette As Integer() = {
            0, 16777215, 255, 65280, 16711680, 65535, 16711935, 16776960, 128, 32768, 8388608, 32896, 8388736, 8421376, 12632256, 8421504,
            16751001, 6697881, 13434879, 16777164, 6684774, 8421631, 13395456, 16764108, 8388608, 16711935, 65535, 16776960, 8388736, 128, 8421376, 16711680,
            16763904, 16777164, 13434828, 10092543, 16764057, 13408767, 16751052, 10079487, 16737843, 13421619, 52377, 52479, 39423, 26367,
            10053222, 9868950, 6697728, 6723891, 13056, 13107, 13209, 6697881, 10040115, 3355443}

        Private Sub SetAll(color As Integer)
            For Each p In m_r.CellPositions()
                m_r.Sheet.Cell(p(0), p(1)).Color = color
            Next
            m_r.Sheet.Touch()
        End Sub

        Public Property Color As Object
            Get
                Dim d = m_r.Sheet.Peek(m_r.First.R1, m_r.First.C1)
                ' The first cell's fill stands for the whole range here; Excel returns Null when
                ' the cells' colours differ.
                Return CDbl(If(d Is Nothing OrElse d.Color < 0, 16777215, d.Color))
            End Get
            Set(v As Object)
                If TypeOf v Is System.Drawing.Color Then
                    SetAll(System.Drawing.ColorTranslator.ToOle(CType(v, System.Drawing.Color)))
                ElseIf CLng(v) < 0 Then
                    SetAll(-1)
                Else
                    SetAll(CInt(CLng(v) And &HFFFFFF))
                End If
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Dim d = m_r.Sheet.Peek(m_r.First.R1, m_r.First.C1)
                If d Is Nothing OrElse d.Color < 0 Then Return CInt(XlColorIndex.xlColorIndexNone)
                Dim best = 0, bestDist = Long.MaxValue
                For i = 0 To Palette.Length - 1
                    Dim p = Palette(i), q = d.Color
                    Dim dist = CLng((p And 255) - (q And 255)) ^ 2 + CLng(((p >> 8) And 255) - ((q >> 8) And 255)) ^ 2 + CLng(((p >> 16) And 255) - ((q >> 16) And 255)) ^ 2
                    If dist < bestDist Then best = i : bestDist = dist
                Next
                Return best + 1
            End Get
            Set(v As Object)
                Dim i = CInt(v)
                ' Any index outside the palette clears the fill here; in Excel only the none and
                ' automatic constants do that, and other out-of-range numbers raise an error.
                SetAll(If(i < 1 OrElse i > Palette.Length, -1, Palette(i - 1)))
            End Set
        End Property

        Public Property Pattern As Object
            Get
                Dim d = m_r.Sheet.Peek(m_r.First.R1, m_r.First.C1)
                Return If(d Is Nothing OrElse d.Color < 0, CInt(XlPattern.xlPatternNone), CInt(XlPattern.xlPatternSolid))
            End Get
            Set(v As Object)
                ' Any pattern other than none is ignored and leaves the fill unchanged; Excel
                ' applies the given pattern.
                If CInt(v) = XlPattern.xlPatternNone Then SetAll(-1)
            End Set
        End Property

        ''' <summary>
        ''' These two values are only stored and never change the colour read back; in Excel they
        ''' lighten or darken the fill.
        ''' </summary>
        Public Property TintAndShade As Object = 0
        Public Property PatternTintAndShade As Object = 0
    End Class

    Public Class Comment
        Private m_text As String
        Private ReadOnly m_cell As Range
        Friend Sub New(cell As Range, text As String)
            m_cell = cell : m_text = text
        End Sub
        Public Function Text() As String
            Return m_text
        End Function
        ' Sets the text, as Excel's Text(Text, Start, Overwrite).
        Public Sub Text(Text As Object, Optional Start As Object = Nothing, Optional Overwrite As Object = Nothing)
            If Start Is Nothing Then
                m_text = CStr(Text)
            Else
                Dim s = CInt(Start) - 1
                Dim head = If(s < m_text.Length, m_text.Substring(0, s), m_text)
                m_text = head & CStr(Text) & If(Overwrite IsNot Nothing AndAlso CBool(Overwrite), "", m_text.Substring(head.Length))
            End If
            m_cell.Sheet.Touch()
        End Sub
        Public ReadOnly Property Parent As Range
            Get
                Return m_cell
            End Get
        End Property
        Public Property Visible As Boolean
        Public Sub Delete()
            m_cell.Sheet.Cell(m_cell.Row, m_cell.Column).Comment = Nothing
            m_cell.Sheet.Touch()
        End Sub
    End Class

    Public Class Errors
        Private ReadOnly m_r As Range
        Friend Sub New(r As Range)
            m_r = r
        End Sub
        Default Public ReadOnly Property Item(Index As Object) As [Error]
            Get
                Return New [Error](m_r, CInt(Index))
            End Get
        End Property
    End Class

    Public Class [Error]
        Private ReadOnly m_r As Range, m_i As Integer
        Friend Sub New(r As Range, i As Integer)
            m_r = r : m_i = i
        End Sub
        Public ReadOnly Property Value As Boolean
            Get
                ' Only the evaluate-to-error check is modelled, and any other index gives False;
                ' Excel evaluates each of its error-checking rules.
                Return m_i = XlErrorChecks.xlEvaluateToError AndAlso TypeOf m_r.Sheet.RawValue(m_r.Row, m_r.Column) Is ErrorValue
            End Get
        End Property
    End Class

End Namespace
