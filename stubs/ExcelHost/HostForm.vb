' Stand-in for Excel's window: the main window. Opens the workbook, loads the add-in, shows the active sheet and hands the selection over.
Imports System.IO
Imports System.Reflection
Imports Excel = Microsoft.Office.Interop.Excel
Imports Core = Microsoft.Office.Core

Public Class HostForm
    Inherits Form
    ''' <summary>
    ''' The grid shows only the first 200 rows and 26 columns (A to Z), unlike Excel, whose
    ''' worksheet has 1,048,576 rows and 16,384 columns, so cells, hidden rows and selection areas
    ''' past these limits are neither shown nor selected here.
    ''' </summary>
    Private Const GridRows As Integer = 200, GridCols As Integer = 26
    Private ReadOnly app As New Excel.Application()
    Private addin As Microsoft.Office.Tools.AddInBase
    Private ReadOnly tools As New ToolStrip()
    Private ReadOnly btnUndo As New ToolStripButton("撤销") With {.Enabled = False}
    Private ReadOnly ribbonHost As New Panel With {.Dock = DockStyle.Top, .Height = 0}
    Private ReadOnly nameBox As New TextBox With {.Dock = DockStyle.Left, .Width = 90, .ReadOnly = True}
    Private ReadOnly formulaBox As New TextBox With {.Dock = DockStyle.Fill}
    Private ReadOnly grid As New DataGridView()
    Private ReadOnly sheetTabs As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 30, .WrapContents = False, .AutoScroll = True}
    Private ReadOnly status As New StatusStrip()
    Private ReadOnly lblStatus As New ToolStripStatusLabel("就绪") With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly lblError As New ToolStripStatusLabel() With {.ForeColor = Color.DarkRed}
    Private ReadOnly lblRun As New ToolStripStatusLabel()
    Private ReadOnly timer As New System.Windows.Forms.Timer With {.Interval = 250}
    Private cellMenu As ContextMenuStrip
    Private m_stamp As Integer = -1
    Private m_sheetSig As String = ""
    Private m_selShown As String = ""     ' "book|sheet|address" the grid shows
    Private m_syncing As Boolean = True   ' the grid's own selection events are not passed on while True
    Private m_pendingSel As Boolean
    Private m_inTick As Boolean
    Private m_dragFrom As Point = New Point(-1, -1), m_dragTo As Point
    Private ReadOnly m_colPt(GridCols) As Double

    Public Sub New(args As String())
        Text = "Excel"
        Size = New Size(1400, 900)
        StartPosition = FormStartPosition.CenterScreen
        BuildUi()
        Try
            If args.Length > 0 Then app.Workbooks.Open(args(0)) Else app.Workbooks.Add()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "打开失败", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            app.Workbooks.Add()
        End Try
        LoadAddIn()
    End Sub

    Private ReadOnly Property Sheet As Excel.Worksheet
        Get
            Return TryCast(app.ActiveSheet, Excel.Worksheet)
        End Get
    End Property

    Private Function CellAt(r As Integer, c As Integer) As Excel.Range
        Return CType(Sheet.Cells(r, c), Excel.Range)
    End Function

    ' ---------- building the window ----------
    Private Sub BuildUi()
        Dim btnOpen As New ToolStripButton("打开…"), btnSave As New ToolStripButton("另存为…")
        tools.Items.AddRange(New ToolStripItem() {btnUndo, New ToolStripSeparator(), btnOpen, btnSave})
        AddHandler btnUndo.Click, AddressOf DoUndo
        AddHandler btnOpen.Click, AddressOf DoOpen
        AddHandler btnSave.Click, AddressOf DoSaveAs

        Dim formulaBar As New Panel With {.Dock = DockStyle.Top, .Height = 24}
        formulaBar.Controls.Add(formulaBox)
        formulaBar.Controls.Add(nameBox)
        AddHandler formulaBox.KeyDown, AddressOf FormulaBox_KeyDown

        With grid
            .Dock = DockStyle.Fill
            .VirtualMode = True
            .AllowUserToAddRows = False : .AllowUserToDeleteRows = False : .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .RowHeadersWidth = 56
            .ColumnCount = GridCols
            .RowCount = GridRows
            .ShowCellToolTips = True
            .DefaultCellStyle.SelectionBackColor = Color.FromArgb(198, 222, 250)
            .DefaultCellStyle.SelectionForeColor = Color.Black
        End With
        For c = 0 To GridCols - 1
            grid.Columns(c).HeaderText = Excel.Worksheet.ColumnLetters(c + 1)
            grid.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            grid.Columns(c).Width = 64
        Next
        For r = 0 To GridRows - 1
            grid.Rows(r).HeaderCell.Value = (r + 1).ToString()
        Next
        AddHandler grid.CellValueNeeded, AddressOf Grid_CellValueNeeded
        AddHandler grid.CellValuePushed, AddressOf Grid_CellValuePushed
        AddHandler grid.CellFormatting, AddressOf Grid_CellFormatting
        AddHandler grid.CellToolTipTextNeeded, AddressOf Grid_CellToolTipTextNeeded
        AddHandler grid.EditingControlShowing, AddressOf Grid_EditingControlShowing
        AddHandler grid.SelectionChanged, AddressOf Grid_SelectionChanged
        AddHandler grid.CurrentCellChanged, Sub() UpdateFormulaBar()
        AddHandler grid.MouseUp, Sub()
                                     If m_pendingSel Then PushSelection()
                                 End Sub
        AddHandler grid.CellMouseUp, AddressOf Grid_CellMouseUp
        AddHandler grid.CellMouseDown, AddressOf Grid_CellMouseDown
        AddHandler grid.CellMouseMove, AddressOf Grid_CellMouseMove
        AddHandler grid.Scroll, Sub() UpdateWindowInfo()
        AddHandler grid.SizeChanged, Sub() UpdateWindowInfo()
        AddHandler LocationChanged, Sub() UpdateWindowInfo()

        status.Items.AddRange(New ToolStripItem() {lblStatus, lblError, lblRun})
        ' Docking goes from the last control added inwards: the grid, added first, fills what is left.
        Controls.Add(grid)
        Controls.Add(formulaBar)
        Controls.Add(ribbonHost)
        Controls.Add(tools)
        Controls.Add(sheetTabs)
        Controls.Add(status)
        AddHandler timer.Tick, AddressOf Timer_Tick
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        RefreshAll()
        m_syncing = False
        timer.Start()
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        timer.Stop()
        If addin IsNot Nothing Then
            Try
                addin.OnShutdown()
            Catch ex As Exception
                ShowException("插件关闭出错", ex)
            End Try
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ' ---------- the add-in ----------
    Private Sub LoadAddIn()
        Dim dll = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "VelnoMex.dll")
        If Not File.Exists(dll) Then lblError.Text = "未找到 VelnoMex.dll，未加载插件" : Return
        Try
            Dim asm = Assembly.LoadFrom(dll)
            Dim types As Type()
            Try
                types = asm.GetExportedTypes()
            Catch ex As ReflectionTypeLoadException
                types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
            End Try
            Dim addinType = types.FirstOrDefault(Function(t) GetType(Microsoft.Office.Tools.AddInBase).IsAssignableFrom(t) AndAlso Not t.IsAbstract)
            If addinType Is Nothing Then Throw New InvalidOperationException("VelnoMex.dll 中没有 AddInBase 的子类")
            addin = CType(Activator.CreateInstance(addinType), Microsoft.Office.Tools.AddInBase)
            addin.Application = app
            app.COMAddIns.Register("VelnoMex", addin.GetAutomationObject())
            addin.OnStartup()
        Catch ex As Exception
            ShowException("加载插件出错", ex)
        End Try
        If addin Is Nothing Then Return
        Try
            Dim ribbonObj = addin.GetRibbon()
            If ribbonObj Is Nothing Then Return
            Dim xml = ribbonObj.GetCustomUI("Microsoft.Excel.Workbook")
            If String.IsNullOrEmpty(xml) Then Return
            Dim bar = RibbonBar.Create(ribbonObj, xml)
            If bar Is Nothing Then Return
            AddHandler bar.CallbackError, Sub(msg) ShowError(msg)
            ribbonHost.Height = 150
            ribbonHost.Controls.Add(bar)
            bar.Start()
        Catch ex As Exception
            ShowException("功能区出错", ex)
        End Try
    End Sub

    Private Shared Sub ShowException(title As String, ex As Exception)
        If TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing Then ex = ex.InnerException
        MessageBox.Show(ex.GetType().Name & ": " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub ShowError(msg As String)
        lblError.Text = Now.ToString("HH:mm:ss") & " " & msg
    End Sub

    ' ---------- keeping up with the stand-in ----------
    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        If m_inTick Then Return
        m_inTick = True
        Try
            If m_pendingSel AndAlso Control.MouseButtons = MouseButtons.None Then PushSelection()
            If app.ChangeStamp <> m_stamp Then RefreshAll() Else UpdateWindowInfo()   ' Mono's grid raises no Scroll for the wheel
        Catch ex As Exception
            ShowError(ex.Message)
        Finally
            m_inTick = False
        End Try
    End Sub

    Private Sub RefreshAll()
        m_stamp = app.ChangeStamp
        Dim wb = app.ActiveWorkbook
        Text = If(wb Is Nothing, "Excel", wb.Name & " - Excel")
        Dim wasSyncing = m_syncing
        m_syncing = True   ' hiding rows may move the grid's current cell: not a user's selection
        Try
            RebuildTabs()
            ApplyRowsAndColumns()
            grid.Invalidate()
            SyncSelection()
        Finally
            m_syncing = wasSyncing
        End Try
        UpdateFormulaBar()
        Dim s = app.StatusBar
        lblStatus.Text = If(s Is Nothing OrElse (TypeOf s Is Boolean AndAlso Not CBool(s)), "就绪", CStr(s))
        lblRun.Text = If(String.IsNullOrEmpty(app.LastRun), "", "上次运行的宏: " & app.LastRun)
        btnUndo.Enabled = app.OnUndoText <> ""
        btnUndo.Text = If(btnUndo.Enabled, "撤销 " & app.OnUndoText, "撤销")
        UpdateWindowInfo()
    End Sub

    Private Sub RebuildTabs()
        Dim wb = app.ActiveWorkbook
        Dim sig = ""
        If wb IsNot Nothing Then
            sig = wb.Name & ">" & Sheet.Name
            For Each s As Excel.Worksheet In wb.Worksheets
                sig &= "|" & s.Name & ":" & CInt(s.Visible)
            Next
        End If
        If sig = m_sheetSig Then Return
        m_sheetSig = sig
        sheetTabs.Controls.Clear()
        If wb Is Nothing Then Return
        ' Tabs come only from the Worksheets collection, so a chart sheet gets no tab here, unlike
        ' Excel, which shows a tab for every visible sheet, chart sheets included.
        For Each s As Excel.Worksheet In wb.Worksheets
            If s.Visible = Excel.XlSheetVisibility.xlSheetVisible Then sheetTabs.Controls.Add(MakeSheetTab(s, s Is Sheet))
        Next
        Array.Clear(m_colPt, 0, m_colPt.Length)
    End Sub

    Private Function MakeSheetTab(s As Excel.Worksheet, active As Boolean) As Button
        Dim b As New Button With {.Text = s.Name, .AutoSize = True, .Height = 24, .Margin = New Padding(1, 0, 1, 0), .FlatStyle = FlatStyle.Flat}
        If active Then b.BackColor = Color.White : b.Font = New Font(b.Font, FontStyle.Bold) Else b.BackColor = SystemColors.Control
        AddHandler b.Click, Sub()
                                Try
                                    s.Activate()
                                Catch ex As Exception
                                    ShowError(ex.Message)
                                End Try
                                RefreshAll()
                            End Sub
        Return b
    End Function

    ''' <summary>Hidden rows and columns, and column widths (points to pixels).</summary>
    Private Sub ApplyRowsAndColumns()
        If Sheet Is Nothing Then Return
        For c = 1 To GridCols
            Try
                Dim col = grid.Columns(c - 1)
                Dim hidden = CBool(CellAt(1, c).EntireColumn.Hidden)
                If col.Visible = hidden Then col.Visible = Not hidden
                Dim pt = If(hidden, 0.0, CDbl(CellAt(1, c).Width))
                ' Points become pixels at a fixed 4/3, which is 96 dpi (48 pt gives 64 px),
                ' whereas Excel converts by the screen's actual DPI.
                If Not hidden AndAlso pt <> m_colPt(c) Then col.Width = Math.Max(8, CInt(pt * 4 / 3))
                m_colPt(c) = pt
            Catch
            End Try
        Next
        For r = 1 To GridRows
            Try
                Dim hidden = CBool(CellAt(r, 1).EntireRow.Hidden)
                If grid.Rows(r - 1).Visible = hidden Then grid.Rows(r - 1).Visible = Not hidden
            Catch
            End Try
        Next
    End Sub

    Private Sub UpdateWindowInfo()
        Dim w = app.ActiveWindow
        If w Is Nothing OrElse Not grid.IsHandleCreated Then Return
        ' Found by hit-testing the corners: Mono's FirstDisplayedScrollingRowIndex does not follow the wheel.
        Dim first = grid.HitTest(grid.RowHeadersWidth + 1, grid.ColumnHeadersHeight + 1)
        Dim last = grid.HitTest(grid.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 2, grid.ClientSize.Height - SystemInformation.HorizontalScrollBarHeight - 2)
        Dim r1 = Math.Max(0, first.RowIndex), c1 = Math.Max(0, first.ColumnIndex)
        Dim r2 = If(last.RowIndex >= 0, last.RowIndex, r1 + grid.DisplayedRowCount(True) - 1)
        Dim c2 = If(last.ColumnIndex >= 0, last.ColumnIndex, c1 + grid.DisplayedColumnCount(True) - 1)
        w.ScrollRow = r1 + 1 : w.ScrollColumn = c1 + 1
        w.VisibleRows = Math.Max(1, r2 - r1 + 1) : w.VisibleColumns = Math.Max(1, c2 - c1 + 1)
        Dim p = grid.PointToScreen(New Point(grid.RowHeadersWidth, grid.ColumnHeadersHeight))
        w.GridScreenX = p.X : w.GridScreenY = p.Y
    End Sub

    ' ---------- cells ----------
    Private Sub Grid_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs)
        If Sheet Is Nothing Then Return
        Try
            e.Value = CStr(CellAt(e.RowIndex + 1, e.ColumnIndex + 1).Text)
        Catch ex As Exception
            e.Value = "#ERR"
        End Try
    End Sub

    Private Sub Grid_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If Sheet Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        Try
            Dim cell = CellAt(e.RowIndex + 1, e.ColumnIndex + 1)
            Dim bgr = CInt(cell.Interior.Color)
            If bgr <> 16777215 Then
                Dim fill = ColorTranslator.FromOle(bgr)
                e.CellStyle.BackColor = fill
                e.CellStyle.SelectionBackColor = Color.FromArgb((fill.R + 198) \ 2, (fill.G + 222) \ 2, (fill.B + 250) \ 2)
            End If
            ' Only Double values are right-aligned. A Date value stays left-aligned here, unlike
            ' Excel, which right-aligns dates like numbers and centres TRUE and FALSE by default.
            If TypeOf cell.Value Is Double Then e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Catch
        End Try
    End Sub

    Private Sub Grid_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs)
        If Sheet Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        Dim cm = CellAt(e.RowIndex + 1, e.ColumnIndex + 1).Comment
        If cm IsNot Nothing Then e.ToolTipText = cm.Text()
    End Sub

    ''' <summary>Editing a cell starts from its formula, as in Excel.</summary>
    Private Sub Grid_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        Dim cur = grid.CurrentCell
        If cur Is Nothing OrElse Sheet Is Nothing Then Return
        e.Control.Text = CStr(CellAt(cur.RowIndex + 1, cur.ColumnIndex + 1).Formula)
    End Sub

    Private Sub Grid_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs)
        If Sheet Is Nothing Then Return
        Dim typed = If(e.Value Is Nothing OrElse TypeOf e.Value Is DBNull, "", CStr(e.Value))
        Dim cell = CellAt(e.RowIndex + 1, e.ColumnIndex + 1)
        ' Confirming an edit whose text equals the cell's formula writes nothing, so no change
        ' reaches the sheet or its handlers. Excel, by contrast, still raises the sheet's Change
        ' event when an unchanged entry is confirmed.
        If typed = CStr(cell.Formula) Then Return
        Try
            cell.Value = typed
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub UpdateFormulaBar()
        Dim cur = grid.CurrentCell
        If cur Is Nothing OrElse Sheet Is Nothing Then nameBox.Text = "" : formulaBox.Text = "" : Return
        nameBox.Text = Excel.Worksheet.ColumnLetters(cur.ColumnIndex + 1) & (cur.RowIndex + 1)
        If Not formulaBox.Focused Then formulaBox.Text = CStr(CellAt(cur.RowIndex + 1, cur.ColumnIndex + 1).Formula)
    End Sub

    Private Sub FormulaBox_KeyDown(sender As Object, e As KeyEventArgs)
        Dim cur = grid.CurrentCell
        If cur Is Nothing OrElse Sheet Is Nothing Then Return
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Try
                CellAt(cur.RowIndex + 1, cur.ColumnIndex + 1).Value = formulaBox.Text
            Catch ex As Exception
                ShowError(ex.Message)
            End Try
            grid.Focus()
            RefreshAll()
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            grid.Focus()
            UpdateFormulaBar()
        End If
    End Sub

    ' ---------- selection ----------
    Private Sub Grid_SelectionChanged(sender As Object, e As EventArgs)
        If m_syncing Then Return
        ' A mouse drag is passed on once, when the button is let go.
        If Control.MouseButtons <> MouseButtons.None Then m_pendingSel = True Else PushSelection()
    End Sub

    ''' <summary>Dragging with the left button selects the block from the pressed cell (Mono's grid does not do it itself).</summary>
    Private Sub Grid_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
        Dim plain = e.Button = MouseButtons.Left AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso Control.ModifierKeys = Keys.None
        m_dragFrom = If(plain, New Point(e.ColumnIndex, e.RowIndex), New Point(-1, -1))
        m_dragTo = m_dragFrom
    End Sub

    Private Sub Grid_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.Button <> MouseButtons.Left OrElse m_dragFrom.X < 0 OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        If m_dragTo = New Point(e.ColumnIndex, e.RowIndex) Then Return
        m_dragTo = New Point(e.ColumnIndex, e.RowIndex)
        grid.ClearSelection()
        For r = Math.Min(m_dragFrom.Y, m_dragTo.Y) To Math.Max(m_dragFrom.Y, m_dragTo.Y)
            For c = Math.Min(m_dragFrom.X, m_dragTo.X) To Math.Max(m_dragFrom.X, m_dragTo.X)
                grid(c, r).Selected = True
            Next
        Next
        m_pendingSel = True
    End Sub

    Private Function Signature(sh As Excel.Worksheet, address As String) As String
        Return sh.Parent.Name & "|" & sh.Name & "|" & address
    End Function

    ''' <summary>Selects in the stand-in what the grid shows selected (which raises SheetSelectionChange).</summary>
    Private Sub PushSelection()
        m_pendingSel = False
        Dim sh = Sheet
        If sh Is Nothing OrElse grid.SelectedCells.Count = 0 Then Return
        Try
            Dim target = sh.Range(SelectedAddress())
            m_selShown = Signature(sh, target.Address)
            UpdateWindowInfo()
            target.Select()
            Dim cur = grid.CurrentCell
            If cur IsNot Nothing AndAlso cur.Selected Then CellAt(cur.RowIndex + 1, cur.ColumnIndex + 1).Activate()
        Catch ex As Exception
            If TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing Then ex = ex.InnerException
            ShowError("选区: " & ex.Message)
        End Try
        UpdateFormulaBar()
    End Sub

    ''' <summary>The grid's selected cells as rectangles ("$B$2:$C$4,$E$1"); hidden rows and columns inside a rectangle belong to it.</summary>
    Private Function SelectedAddress() As String
        Dim sel As New HashSet(Of Integer)
        For Each c As DataGridViewCell In grid.SelectedCells
            sel.Add(c.RowIndex * GridCols + c.ColumnIndex)
        Next
        Dim covers = Function(r As Integer, c As Integer) sel.Contains(r * GridCols + c) OrElse Not grid.Rows(r).Visible OrElse Not grid.Columns(c).Visible
        Dim parts As New List(Of String)
        For r = 0 To GridRows - 1
            For c = 0 To GridCols - 1
                If Not sel.Contains(r * GridCols + c) Then Continue For
                Dim c2 = c, r2 = r
                While c2 + 1 < GridCols AndAlso covers(r, c2 + 1) : c2 += 1 : End While
                While c2 > c AndAlso Not grid.Columns(c2).Visible : c2 -= 1 : End While
                Do While r2 + 1 < GridRows
                    Dim rowOk = True
                    For x = c To c2
                        If Not covers(r2 + 1, x) Then rowOk = False : Exit For
                    Next
                    If Not rowOk Then Exit Do
                    r2 += 1
                Loop
                While r2 > r AndAlso Not grid.Rows(r2).Visible : r2 -= 1 : End While
                For rr = r To r2
                    For cc = c To c2
                        sel.Remove(rr * GridCols + cc)
                    Next
                Next
                Dim a1 = "$" & Excel.Worksheet.ColumnLetters(c + 1) & "$" & (r + 1)
                parts.Add(If(r2 = r AndAlso c2 = c, a1, a1 & ":$" & Excel.Worksheet.ColumnLetters(c2 + 1) & "$" & (r2 + 1)))
            Next
        Next
        Return String.Join(",", parts)
    End Function

    ''' <summary>Moves the grid's selection to the stand-in's when code changed it; nothing is passed back.</summary>
    Private Sub SyncSelection()
        Dim sh = Sheet
        Dim sel = TryCast(app.Selection, Excel.Range)
        If sh Is Nothing OrElse sel Is Nothing Then Return
        Dim sig = Signature(sh, sel.Address)
        If sig = m_selShown Then Return
        m_selShown = sig
        Dim wasSyncing = m_syncing
        m_syncing = True
        Try
            Dim act = app.ActiveCell
            If act IsNot Nothing AndAlso act.Row <= GridRows AndAlso act.Column <= GridCols Then
                Try
                    grid.CurrentCell = grid(act.Column - 1, act.Row - 1)
                Catch
                End Try
            End If
            grid.ClearSelection()
            For Each ar As Excel.Range In sel.Areas
                For r = ar.Row To Math.Min(GridRows, ar.Row + ar.Rows.Count - 1)
                    For c = ar.Column To Math.Min(GridCols, ar.Column + ar.Columns.Count - 1)
                        grid(c - 1, r - 1).Selected = True
                    Next
                Next
            Next
        Catch ex As Exception
            ShowError("选区: " & ex.Message)
        Finally
            m_syncing = wasSyncing
        End Try
    End Sub

    ' ---------- the cell menu ----------
    Private Sub Grid_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.Button <> MouseButtons.Right OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        Dim clicked = grid(e.ColumnIndex, e.RowIndex)
        If Not clicked.Selected Then
            m_syncing = True
            grid.CurrentCell = clicked
            m_syncing = False
            PushSelection()
        End If
        If cellMenu IsNot Nothing Then cellMenu.Dispose()
        cellMenu = New ContextMenuStrip()
        ' Each visible control of the "Cell" command bar becomes a plain menu item whose click
        ' calls Execute. A pop-up control gets no sub-menu here, unlike Excel, which opens its
        ' items as a cascading menu.
        For Each ctl As Core.CommandBarControl In app.CommandBars("Cell").Controls
            If Not ctl.Visible Then Continue For
            If ctl.BeginGroup AndAlso cellMenu.Items.Count > 0 Then cellMenu.Items.Add(New ToolStripSeparator())
            cellMenu.Items.Add(MakeCellMenuItem(ctl))
        Next
        If cellMenu.Items.Count = 0 Then cellMenu.Items.Add(New ToolStripMenuItem("(无)") With {.Enabled = False})
        cellMenu.Show(Cursor.Position)
    End Sub

    Private Function MakeCellMenuItem(ctl As Core.CommandBarControl) As ToolStripMenuItem
        Dim it As New ToolStripMenuItem(ctl.Caption) With {.Enabled = ctl.Enabled, .ToolTipText = ctl.TooltipText}
        AddHandler it.Click, Sub()
                                 Try
                                     ctl.Execute()
                                 Catch ex As Exception
                                     ShowError(ctl.Caption & ": " & ex.Message)
                                 End Try
                             End Sub
        Return it
    End Function

    ' ---------- Undo, Open, Save As ----------
    Private Sub DoUndo(sender As Object, e As EventArgs)
        Try
            app.Undo()
        Catch ex As Exception
            ShowError("撤销: " & ex.Message)
        End Try
        RefreshAll()
    End Sub

    Private Sub DoOpen(sender As Object, e As EventArgs)
        Using dlg As New OpenFileDialog With {.Filter = "工作簿 (*.csv;*.xls*;*.txt)|*.csv;*.xls;*.xlsx;*.xlsm;*.txt|所有文件|*.*"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                app.Workbooks.Open(dlg.FileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "打开失败", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
        RefreshAll()
    End Sub

    Private Sub DoSaveAs(sender As Object, e As EventArgs)
        If app.ActiveWorkbook Is Nothing Then Return
        Using dlg As New SaveFileDialog With {.FileName = app.ActiveWorkbook.Name, .Filter = "工作簿|*.*"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                app.ActiveWorkbook.SaveAs(dlg.FileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "保存失败", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
        RefreshAll()
    End Sub
End Class
