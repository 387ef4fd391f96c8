' Stand-in for Excel's Application, Workbooks, Workbook, Window and Pane (Microsoft.Office.Interop.Excel):
' the host's object model kept in memory, for a host program that plays Excel.
Imports System.Runtime.InteropServices
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    Public Delegate Sub AppEvents_SheetSelectionChangeEventHandler(Sh As Object, Target As Range)

    Partial Public Class Application
        Public Event SheetSelectionChange As AppEvents_SheetSelectionChangeEventHandler

        Public ReadOnly Property Workbooks As Workbooks
        Friend m_activeWb As Workbook
        Friend Clipboard As Range
        ''' <summary>Counts every change to cells or sheets; the host redraws when it moves.</summary>
        Public ChangeStamp As Integer
        ''' <summary>Answers for the next InputBox calls (a String, a Range or False), used before any prompt is shown.</summary>
        Public ReadOnly InputAnswers As New Queue(Of Object)
        ''' <summary>The last macro Run was asked for, as "Book!Procedure".</summary>
        Public LastRun As String = ""

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property EnableEvents As Boolean = True
        Public Property DisplayStatusBar As Boolean = True
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public Property CutCopyMode As XlCutCopyMode
        Public Property WindowState As XlWindowState = XlWindowState.xlMaximized
        ''' <summary>
        ''' Fixed at "16.0" in this stub, whatever program runs it; Excel reports the version
        ''' actually installed.
        ''' </summary>
        Public ReadOnly Property Version As String = "16.0"
        ''' <summary>
        ''' A plain settable value that starts at 0 here; Excel's Hwnd is read-only and gives the
        ''' handle of its main window.
        ''' </summary>
        Public Property Hwnd As Integer
        Private m_status As Object = False
        Public Property StatusBar As Object
            Get
                Return m_status
            End Get
            Set(v As Object)
                m_status = v
                ChangeStamp += 1
            End Set
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return m_activeWb
            End Get
        End Property
        Public ReadOnly Property ActiveSheet As Object
            Get
                Return If(m_activeWb Is Nothing, Nothing, m_activeWb.ActiveSheet)
            End Get
        End Property
        Public ReadOnly Property ActiveWindow As Window
            Get
                Return If(m_activeWb Is Nothing, Nothing, m_activeWb.Window)
            End Get
        End Property
        Public ReadOnly Property Selection As Object
            Get
                Dim sh = CType(ActiveSheet, Worksheet)
                Return If(sh Is Nothing, Nothing, sh.Selection)
            End Get
        End Property
        Public ReadOnly Property ActiveCell As Range
            Get
                Dim sh = CType(ActiveSheet, Worksheet)
                If sh Is Nothing OrElse sh.ActiveCellPos Is Nothing Then Return Nothing
                Return New Range(sh, sh.ActiveCellPos(0), sh.ActiveCellPos(1), sh.ActiveCellPos(0), sh.ActiveCellPos(1))
            End Get
        End Property
        Public ReadOnly Property Cells As Range
            Get
                Return CType(ActiveSheet, Worksheet).Cells
            End Get
        End Property
        Public ReadOnly Property Rows As Range
            Get
                Return CType(ActiveSheet, Worksheet).Rows
            End Get
        End Property
        Public ReadOnly Property Columns As Range
            Get
                Return CType(ActiveSheet, Worksheet).Columns
            End Get
        End Property
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Return CType(ActiveSheet, Worksheet).Range(Cell1, Cell2)
            End Get
        End Property
        Public ReadOnly Property WorksheetFunction As New WorksheetFunction(Me)

        ''' <summary>Makes a sheet the active one and raises SheetSelectionChange when its selection differs from the last one seen.</summary>
        Friend Sub ActivateSheet(sh As Worksheet)
            sh.Workbook.m_active = sh
            m_activeWb = sh.Workbook
            If sh.Selection Is Nothing Then sh.Selection = New Range(sh, 1, 1, 1, 1) : sh.ActiveCellPos = {1, 1}
            ChangeStamp += 1
        End Sub

        Private m_lastSelection As String = ""
        Friend Sub SelectRange(r As Range, active As Range)
            If r.Sheet.Workbook.m_active IsNot r.Sheet OrElse m_activeWb IsNot r.Sheet.Workbook Then ActivateSheet(r.Sheet)
            r.Sheet.Selection = New Range(r.Sheet, r.A)
            r.Sheet.ActiveCellPos = {active.Row, active.Column}
            ChangeStamp += 1
            Dim sig = r.Sheet.Workbook.Name & "|" & r.Sheet.Name & "|" & r.Address
            If sig = m_lastSelection Then Return
            m_lastSelection = sig
            If EnableEvents Then RaiseEvent SheetSelectionChange(r.Sheet, r.Sheet.Selection)
        End Sub

        ''' <summary>
        ''' Only up to four ranges are taken here, where Excel's Intersect accepts up to thirty;
        ''' Union below has the same limit.
        ''' </summary>
        Public Function Intersect(Arg1 As Range, Arg2 As Range, Optional Arg3 As Object = Nothing, Optional Arg4 As Object = Nothing) As Range
            If Arg1 Is Nothing OrElse Arg2 Is Nothing Then Throw New COMException("Method 'Intersect' of object '_Application' failed")
            If Arg1.Sheet IsNot Arg2.Sheet Then Throw New COMException("Method 'Intersect' of object '_Application' failed")
            Dim res As New List(Of Area)
            For Each a In Arg1.A
                For Each b In Arg2.A
                    If Not a.Overlaps(b) Then Continue For
                    Dim pieces As New List(Of Area) From {New Area(Math.Max(a.R1, b.R1), Math.Max(a.C1, b.C1), Math.Min(a.R2, b.R2), Math.Min(a.C2, b.C2))}
                    For Each done In res
                        pieces = pieces.SelectMany(Function(p) Subtract(p, done)).ToList()
                    Next
                    res.AddRange(pieces)
                Next
            Next
            If res.Count = 0 Then Return Nothing
            Dim r As New Range(Arg1.Sheet, res)
            If Arg3 IsNot Nothing Then r = Intersect(r, CType(Arg3, Range))
            If r IsNot Nothing AndAlso Arg4 IsNot Nothing Then r = Intersect(r, CType(Arg4, Range))
            Return r
        End Function

        Private Shared Iterator Function Subtract(p As Area, q As Area) As IEnumerable(Of Area)
            If Not p.Overlaps(q) Then Yield p : Return
            If p.R1 < q.R1 Then Yield New Area(p.R1, p.C1, q.R1 - 1, p.C2)
            If p.R2 > q.R2 Then Yield New Area(q.R2 + 1, p.C1, p.R2, p.C2)
            Dim r1 = Math.Max(p.R1, q.R1), r2 = Math.Min(p.R2, q.R2)
            If p.C1 < q.C1 Then Yield New Area(r1, p.C1, r2, q.C1 - 1)
            If p.C2 > q.C2 Then Yield New Area(r1, q.C2 + 1, r2, p.C2)
        End Function

        Public Function Union(Arg1 As Range, Arg2 As Range, Optional Arg3 As Object = Nothing, Optional Arg4 As Object = Nothing) As Range
            Dim all = New List(Of Range) From {Arg1, Arg2}
            If Arg3 IsNot Nothing Then all.Add(CType(Arg3, Range))
            If Arg4 IsNot Nothing Then all.Add(CType(Arg4, Range))
            If all.Any(Function(x) x Is Nothing OrElse x.Sheet IsNot Arg1.Sheet) Then Throw New COMException("Method 'Union' of object '_Application' failed")
            Return New Range(Arg1.Sheet, all.SelectMany(Function(x) x.A))
        End Function

        ''' <summary>Excel's InputBox: Type 1 a number, 2 text, 4 a Boolean, 8 a range; Cancel gives False.</summary>
        Public Function InputBox(Prompt As String, Optional Title As Object = Nothing, Optional [Default] As Object = Nothing, Optional Left As Object = Nothing,
                                 Optional Top As Object = Nothing, Optional HelpFile As Object = Nothing, Optional HelpContextID As Object = Nothing,
                                 Optional Type As Object = Nothing) As Object
            Dim t = If(Type Is Nothing, 2, CInt(Type))
            Do
                Dim answer As Object
                Dim queued = InputAnswers.Count > 0
                If queued Then
                    answer = InputAnswers.Dequeue()
                Else
                    answer = PromptBox.Ask(Prompt, If(Title Is Nothing, "Input", CStr(Title)), If([Default] Is Nothing, If(t = 8 AndAlso Selection IsNot Nothing, CType(Selection, Range).Address, ""), CStr([Default])))
                End If
                If answer Is Nothing OrElse (TypeOf answer Is Boolean AndAlso Not CBool(answer)) Then Return False
                If TypeOf answer Is Range Then Return answer
                Dim s = CStr(answer)
                Try
                    ' Only the exact values 1, 4 and 8 are handled here, and anything else returns
                    ' the text. Excel also accepts sums such as 1 + 2 and the codes 0 (formula),
                    ' 16 (error) and 64 (array).
                    Select Case t
                        Case 1
                            Dim d As Double
                            If Worksheet.TryNumber(s, d) Then Return d
                        Case 4
                            Return CBool(s)
                        Case 8
                            Dim sh = CType(ActiveSheet, Worksheet)
                            If s.Contains("!") Then
                                Dim nm = s.Substring(0, s.LastIndexOf("!"c)).Trim("'"c)
                                sh = m_activeWb.SheetList.First(Function(x) String.Equals(x.Name, nm, StringComparison.OrdinalIgnoreCase))
                            End If
                            Return sh.Range(s.Replace("=", ""))
                        Case Else
                            Return s
                    End Select
                Catch
                End Try
                ' Excel asks again when the answer does not fit the type; a queued answer that does not fit ends
                ' the asking once the queue is empty.
                If queued AndAlso InputAnswers.Count = 0 Then Return False
            Loop
        End Function

        Public Property OnUndoText As String = ""
        Public Property OnUndoProcedure As String = ""
        Public Sub OnUndo(Text As String, Procedure As String)
            OnUndoText = Text : OnUndoProcedure = Procedure
            ChangeStamp += 1
        End Sub
        ''' <summary>Excel's Undo: runs what OnUndo registered last.</summary>
        Public Sub Undo()
            If OnUndoProcedure = "" Then Throw New COMException("Can't undo.")
            Dim p = OnUndoProcedure
            OnUndoProcedure = "" : OnUndoText = ""
            Run(p)
        End Sub

    End Class

    Public Class Workbooks
        Implements IEnumerable
        Friend ReadOnly List As New List(Of Workbook)
        Private ReadOnly m_app As Application
        Private m_count As Integer
        Friend Sub New(app As Application)
            m_app = app
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                If TypeOf Index Is String Then
                    Dim wb = List.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If wb Is Nothing Then Throw New COMException("Subscript out of range")
                    Return wb
                End If
                ' An index outside 1 to Count throws ArgumentOutOfRangeException from the list
                ' here. Excel instead gives the "Subscript out of range" COMException, as the name
                ' lookup above does.
                Return List(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function
        ''' <summary>
        ''' Template is ignored and every new workbook gets one sheet, Sheet1. Excel builds the
        ''' workbook from the named template file or sheet type, and from SheetsInNewWorkbook
        ''' otherwise.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            m_count += 1
            Dim wb As New Workbook(m_app, "Book" & m_count, "")
            wb.SheetList.Add(New Worksheet(wb, "Sheet1"))
            List.Add(wb)
            wb.SheetList(0).Activate()
            Return wb
        End Function
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing, Optional Format As Object = Nothing,
                             Optional Password As Object = Nothing, Optional WriteResPassword As Object = Nothing, Optional IgnoreReadOnlyRecommended As Object = Nothing,
                             Optional Origin As Object = Nothing, Optional Delimiter As Object = Nothing, Optional Editable As Object = Nothing,
                             Optional Notify As Object = Nothing, Optional Converter As Object = Nothing, Optional AddToMru As Object = Nothing) As Workbook
            ' Only Filename is used; ReadOnly, Password and every other argument are ignored,
            ' while Excel honours them.
            Dim full = Path.GetFullPath(Filename)
            Dim already = List.FirstOrDefault(Function(x) String.Equals(x.FullName, full, StringComparison.OrdinalIgnoreCase))
            If already IsNot Nothing Then already.Activate() : Return already
            If Not File.Exists(full) Then Throw New COMException("Sorry, we couldn't find " & Filename & ". Is it possible it was moved, renamed or deleted?")
            Dim wb As New Workbook(m_app, Path.GetFileName(full), Path.GetDirectoryName(full))
            WorkbookFile.Load(wb, full)
            List.Add(wb)
            wb.Saved = True
            ' An add-in file (.xlam) opens hidden, as an add-in: the active workbook stays as it was.
            wb.IsAddin = String.Equals(Path.GetExtension(full), ".xlam", StringComparison.OrdinalIgnoreCase)
            If Not wb.IsAddin Then wb.SheetList.First(Function(s) s.Visible = XlSheetVisibility.xlSheetVisible).Activate()
            Return wb
        End Function
    End Class

    Partial Public Class Workbook
        Friend ReadOnly SheetList As New List(Of Worksheet)
        Friend m_active As Worksheet
        Private ReadOnly m_app As Application
        Private m_name As String, m_path As String
        Public ReadOnly Property Window As Window
        Public Property Saved As Boolean = True
        Public Property RemovePersonalInformation As Boolean
        Public Property IsAddin As Boolean

        Friend Sub New(app As Application, name As String, folder As String)
            m_app = app : m_name = name : m_path = folder
            Window = New Window(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return m_app
            End Get
        End Property
        Public ReadOnly Property Parent As Application
            Get
                Return m_app
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return m_name
            End Get
        End Property
        Public ReadOnly Property Path As String
            Get
                Return m_path
            End Get
        End Property
        Public ReadOnly Property FullName As String
            Get
                Return If(m_path = "", m_name, IO.Path.Combine(m_path, m_name))
            End Get
        End Property
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property
        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property
        Public ReadOnly Property ActiveSheet As Object
            Get
                Return m_active
            End Get
        End Property

        Friend Function NewSheetName() As String
            Dim i = 1
            While SheetList.Any(Function(s) String.Equals(s.Name, "Sheet" & i, StringComparison.OrdinalIgnoreCase))
                i += 1
            End While
            Return "Sheet" & i
        End Function

        Friend Sub RemoveSheet(sh As Worksheet)
            Dim i = SheetList.IndexOf(sh)
            SheetList.Remove(sh)
            If m_active Is sh Then
                Dim nxt = SheetList.Skip(Math.Max(0, i - 1)).Concat(SheetList).First(Function(s) s.Visible = XlSheetVisibility.xlSheetVisible)
                nxt.Activate()
            End If
            Saved = False
            m_app.ChangeStamp += 1
        End Sub

        Public Sub Activate()
            m_app.m_activeWb = Me
            m_app.ChangeStamp += 1
        End Sub

        Public Sub Save()
            If m_path = "" Then Throw New COMException("This workbook has never been saved: use SaveAs.")
            WorkbookFile.Save(Me, FullName)
            Saved = True
        End Sub

        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing,
                          Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing,
                          Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing,
                          Optional Local As Object = Nothing)
            ' Only Filename is used; FileFormat, the passwords and AccessMode are ignored, whereas
            ' Excel writes the format and protection they ask for.
            Dim full = IO.Path.GetFullPath(CStr(Filename))
            WorkbookFile.Save(Me, full)
            m_name = IO.Path.GetFileName(full) : m_path = IO.Path.GetDirectoryName(full)
            Saved = True
            m_app.ChangeStamp += 1
        End Sub

        Public Sub SaveCopyAs(Optional Filename As Object = Nothing)
            WorkbookFile.Save(Me, IO.Path.GetFullPath(CStr(Filename)))
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            ' With SaveChanges omitted, Excel asks whether to save a changed workbook when
            ' DisplayAlerts is on. This stub never asks, and it closes without saving unless
            ' SaveChanges is True.
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then
                If Filename IsNot Nothing Then SaveAs(Filename) Else Save()
            End If
            m_app.Workbooks.List.Remove(Me)
            If m_app.m_activeWb Is Me Then
                m_app.m_activeWb = m_app.Workbooks.List.LastOrDefault(Function(w) Not w.IsAddin)
            End If
            m_app.ChangeStamp += 1
        End Sub
    End Class

    Public Class Window
        Private ReadOnly m_wb As Workbook
        Friend Sub New(wb As Workbook)
            m_wb = wb
            Panes = New Panes(Me)
        End Sub
        Public ReadOnly Property Parent As Workbook
            Get
                Return m_wb
            End Get
        End Property
        Public ReadOnly Property ActiveSheet As Object
            Get
                Return m_wb.ActiveSheet
            End Get
        End Property
        Public ReadOnly Property RangeSelection As Range
            Get
                Return CType(m_wb.ActiveSheet, Worksheet).Selection
            End Get
        End Property
        ''' <summary>
        ''' Read-only here, while Excel lets a caller set a window's caption.
        ''' </summary>
        Public ReadOnly Property Caption As String
            Get
                Return m_wb.Name
            End Get
        End Property
        ''' <summary>First shown row and column, and how many fit; the host keeps them up to date.</summary>
        Public Property ScrollRow As Integer = 1
        Public Property ScrollColumn As Integer = 1
        Public Property VisibleRows As Integer = 30
        Public Property VisibleColumns As Integer = 12
        ''' <summary>Screen position of the grid's top-left cell, in pixels; the host keeps it up to date.</summary>
        Public Property GridScreenX As Integer
        Public Property GridScreenY As Integer
        Public Property Zoom As Object = 100
        Public Property FreezePanes As Boolean
        Public Property DisplayHorizontalScrollBar As Boolean = True
        Public Property DisplayVerticalScrollBar As Boolean = True
        Public Property WindowState As XlWindowState = XlWindowState.xlMaximized
        Public ReadOnly Property Panes As Panes
        Public ReadOnly Property ActivePane As Pane
            Get
                Return Panes(1)
            End Get
        End Property
        Public ReadOnly Property VisibleRange As Range
            Get
                Dim sh = CType(m_wb.ActiveSheet, Worksheet)
                Return New Range(sh, ScrollRow, ScrollColumn, Math.Min(Worksheet.MaxRows, ScrollRow + VisibleRows - 1), Math.Min(Worksheet.MaxCols, ScrollColumn + VisibleColumns - 1))
            End Get
        End Property
        Public Function PointsToScreenPixelsX(Points As Integer) As Integer
            Dim sh = CType(m_wb.ActiveSheet, Worksheet)
            ' Uses a fixed 4/3 points-to-pixels factor, which assumes 96 dpi and 100% zoom, so
            ' Zoom is ignored. Excel's conversion follows the window's zoom and the screen's
            ' resolution.
            Return GridScreenX + CInt((Points - sh.ColLeft(ScrollColumn)) * 4 / 3)
        End Function
        Public Function PointsToScreenPixelsY(Points As Integer) As Integer
            Dim sh = CType(m_wb.ActiveSheet, Worksheet)
            Return GridScreenY + CInt((Points - sh.RowTop(ScrollRow)) * 4 / 3)
        End Function
        Public Sub Activate()
            m_wb.Activate()
        End Sub
    End Class

    Public Class Panes
        Implements IEnumerable
        Private ReadOnly m_w As Window
        Friend Sub New(w As Window)
            m_w = w
        End Sub
        ''' <summary>
        ''' Always 1 here, even with FreezePanes set; an Excel window has two or four panes when it
        ''' is split or frozen.
        ''' </summary>
        Public ReadOnly Property Count As Integer = 1
        Default Public ReadOnly Property Item(Index As Integer) As Pane
            Get
                If Index <> 1 Then Throw New COMException("Subscript out of range")
                Return New Pane(m_w)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Pane) From {New Pane(m_w)}.GetEnumerator()
        End Function
    End Class

    Public Class Pane
        Private ReadOnly m_w As Window
        Friend Sub New(w As Window)
            m_w = w
        End Sub
        Public ReadOnly Property VisibleRange As Range
            Get
                Return m_w.VisibleRange
            End Get
        End Property
        Public ReadOnly Property ScrollRow As Integer
            Get
                Return m_w.ScrollRow
            End Get
        End Property
        Public ReadOnly Property ScrollColumn As Integer
            Get
                Return m_w.ScrollColumn
            End Get
        End Property
        Public Function PointsToScreenPixelsX(Points As Integer) As Integer
            Return m_w.PointsToScreenPixelsX(Points)
        End Function
        Public Function PointsToScreenPixelsY(Points As Integer) As Integer
            Return m_w.PointsToScreenPixelsY(Points)
        End Function
    End Class

    ''' <summary>A plain prompt for InputBox when no answer is queued.</summary>
    Friend Class PromptBox
        Public Shared Function Ask(prompt As String, title As String, def As String) As Object
            Using f As New System.Windows.Forms.Form With {.Text = title, .Width = 360, .Height = 160, .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog,
                    .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen, .MinimizeBox = False, .MaximizeBox = False, .TopMost = True}
                Dim lbl As New System.Windows.Forms.Label With {.Text = prompt, .Left = 10, .Top = 10, .Width = 330, .Height = 30}
                Dim tb As New System.Windows.Forms.TextBox With {.Text = def, .Left = 10, .Top = 45, .Width = 330, .Name = "answer"}
                Dim ok As New System.Windows.Forms.Button With {.Text = "确定", .Left = 180, .Top = 80, .DialogResult = System.Windows.Forms.DialogResult.OK}
                Dim cancel As New System.Windows.Forms.Button With {.Text = "取消", .Left = 265, .Top = 80, .DialogResult = System.Windows.Forms.DialogResult.Cancel}
                f.Controls.AddRange({lbl, tb, ok, cancel})
                f.AcceptButton = ok : f.CancelButton = cancel
                If f.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
                Return tb.Text
            End Using
        End Function
    End Class

End Namespace
