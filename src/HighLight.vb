' Paints a cross over the selected rows and columns in one of two modes. Normal mode fills cell
' interiors and keeps the old colours by address so it can restore them. The other mode hands
' drawing to HighLightGDI.GDI_HL and installs a scroll hook so it can redraw. Each selection
' change goes through HL_SelectionChange, which restores and then sets. HL_Start and HL_Stop wrap
' the mode switch between FocusSame_Clear and FocusSame_SelectionChange.
Imports Excel = Microsoft.Office.Interop.Excel

Module HighLight

    ''' <summary>
    ''' Every dispatcher tests only for DrawMode.Normal, so any other value read from the INI file
    ''' takes the GDI branches.
    ''' </summary>
    Public m_HL_DrawMode As Integer = DrawMode.Normal
    Public m_HL_Color As System.Drawing.Color = System.Drawing.Color.Orange
    Private m_bEnableHL As Boolean = False
    Private m_bHLSaved As Boolean = False
    ''' <summary>
    ''' HL_ReadSettings turns m_HL_Row on whenever both of these flags would be off, so the cross
    ''' always has at least one arm.
    ''' </summary>
    Public m_HL_Row As Boolean
    Public m_HL_Col As Boolean

#Region "菜单用到的"
    Public Function HL_RetLable() As String
        If m_bEnableHL Then
            Return "关闭聚光灯"
        Else
            Return "聚光灯"
        End If
    End Function
    Public Function HL_RetPressed() As String
        Return m_bEnableHL
    End Function
    Public Function HL_IsEnabled() As Boolean
        Return m_bEnableHL
    End Function

    Public Sub HL_init()
        m_HL_DrawMode = DrawMode.Normal
        m_bEnableHL = False
        m_HL_Color = System.Drawing.Color.Orange
        m_HL_Row = True
        m_HL_Col = True
    End Sub

    Public Sub SetHL_Face(ByVal pressed As Boolean)
        If Not pressed Then
            HL_Stop()
        Else
            HL_Start()
        End If
    End Sub

#End Region

    Public Sub HL_SelectionChange(ByVal sh As Object, ByVal target As Excel.Range)
        If Not m_bEnableHL Then Exit Sub
        HL_ResetOrg()
        HL_Set(sh, target)
    End Sub

    Public Sub HL_Start()
        If m_bEnableHL Then Exit Sub
        m_bEnableHL = True

        '在此不处理开关菜单，由Ribbon的State处理过来

        On Error Resume Next
        ' Focus-same marks are put back first and painted again last, so the cross never keeps them as cell colours.
        FocusSame_Clear()
        HL_ReadSettings()
        If m_HL_DrawMode = DrawMode.GDI Then
            ' GDI模式,  excel2013不支持 ，改为常规模式
            If GetExcelVersion_ByApp() >= 15.0 Then
                If Comm.MSGTT("聚光灯高级模式暂不支持2013版本，建议使用普通模式。可在设置中修改。" + vbCrLf + vbCrLf + "是否使用普通模式", MsgBoxStyle.YesNo, "calvevo") = MsgBoxResult.Yes Then
                    m_HL_DrawMode = DrawMode.Normal
                End If
            End If
        End If
        If m_HL_DrawMode = DrawMode.Normal Then
            '方案1
            Normal_Start()
        Else
            GDI_Start()
        End If
        ' FocusSame_SelectionChange returns at once unless focus-same is enabled.
        FocusSame_SelectionChange(GLB.xlApp.ActiveSheet, GLB.xlApp.Selection)
    End Sub

    Public Sub HL_Stop()
        With m_bEnableHL
            If Not m_bEnableHL Then Exit Sub
            m_bEnableHL = False
        End With

        FocusSame_Clear()
        If m_HL_DrawMode = DrawMode.Normal Then
            Normal_Stop()
        Else
            GDI_Stop()
        End If
        FocusSame_SelectionChange(GLB.xlApp.ActiveSheet, GLB.xlApp.Selection)

    End Sub

    ''' <summary>
    ''' Restores the cells but leaves the feature enabled, so the next selection change paints
    ''' again.
    ''' </summary>
    Public Sub HL_Clear()
        If m_HL_DrawMode = DrawMode.Normal Then
            Normal_Clear()
        Else
            GDI_Clear()
        End If
    End Sub

    Private Sub HL_ResetOrg()
        If m_HL_DrawMode = DrawMode.Normal Then
            Normal_ResetOrg()
        Else
            GDI_ResetOrg()
        End If
    End Sub


    Private Function HL_Set(ByVal sh As Object, ByVal target As Excel.Range)
        If m_HL_DrawMode = DrawMode.Normal Then
            Normal_Set(sh, target)
        Else
            GDI_Set(sh, target)
        End If
    End Function

#Region "--------普通模式--------"

    ''' <summary>
    ''' These fields hold the Normal-mode saved state: the workbook, sheet and address of the
    ''' painted cells, plus one old colour per cell in For Each order over that address.
    ''' </summary>
    Private m_wbName As String
    Private m_wsName As String
    Private m_ViewAreaAddr As String
    Private m_SelectAddr As String
    Private m_tarAddr As String
    Private m_Colors() As Long


    Private Sub Normal_Start()
        m_bHLSaved = False
        '先处理一下当前工作表
        HL_SelectionChange(GLB.xlApp.ActiveSheet, GLB.xlApp.Selection)
    End Sub
    Private Sub Normal_Stop()
        '恢复一下格式
        Normal_ResetOrg()
    End Sub

    Private Sub Normal_Clear()
        '恢复一下格式
        Normal_ResetOrg()
    End Sub

    ''' <summary>
    ''' Rebuilds the painted range from the saved names and address, so it still restores correctly
    ''' after the user has switched sheets.
    ''' </summary>
    Private Sub Normal_ResetOrg()
        On Error GoTo L0
        If Not m_bHLSaved Then Exit Sub
        PR("HL_ResetOrg")

        Dim i
        Dim r As Excel.Range

        Dim sh As Excel.Worksheet = GetTargetWs(m_wbName, m_wsName)
        If sh Is Nothing Then Exit Sub

        Dim rSel As Excel.Range = sh.Range(m_tarAddr)
        ' If the cell count no longer matches the saved array, the cells and the saved flag are
        ' left unchanged.
        If rSel.Cells.Count <> m_Colors.Count Then
            PR(CStr(rSel.Cells.Count) + " " + CStr(UBound(m_Colors)))
            Exit Sub
        End If

        i = 0
        ' The whole range loses its fill first, so cells whose saved colour was &HFFFFFF end up
        ' with no fill.
        rSel.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone

        For Each r In rSel
            If m_Colors(i) <> &HFFFFFF& Then
                r.Interior.Color = m_Colors(i)
            End If
            i += 1
        Next

        m_bHLSaved = False
        Exit Sub
' On any error, the saved state is dropped so stale colours are never applied later.
L0:
        m_bHLSaved = False
    End Sub

    Private Function Normal_Set(ByVal sh As Object, ByVal target As Excel.Range)
        On Error GoTo L1
        PR("HL_Set")
        If sh Is Nothing Or target Is Nothing Then
            Exit Function
        End If

        Dim rView As Excel.Range = GLB.xlApp.ActiveWindow.VisibleRange
        Dim rSel, rTarget, rSingle, rfUse As Excel.Range
        Dim i

        ' Only the first area of a multi-area selection shapes the cross.
        rSel = target.Areas(1)

        If rSel.Columns.Count = sh.Columns.count And rSel.Rows.Count = sh.Rows.count Then
            Exit Function
        End If

        ' Selections wider than 1000 columns or taller than 100 rows get no cross.
        If rSel.Columns.Count > 1000 Or rSel.Rows.Count > 100 Then
            Exit Function
        End If

        m_wsName = GLB.xlApp.ActiveWindow.ActiveSheet.name
        m_wbName = GLB.xlApp.ActiveWindow.ActiveSheet.Parent.name

        ' Paints only when the event's sheet is the active window's sheet, which is where the
        ' saved names point.
        If sh.Parent.name <> m_wbName Or sh.name <> m_wsName Then
            Exit Function
        End If

        ' The cross is every selected row plus every selected column (only those the settings
        ' switch on), clipped to the visible range and to FArea's result. Example: C5 selected with
        ' A1:J20 visible gives A5:J5 plus C1:C20, 29 cells.
        If m_HL_Row And m_HL_Col Then
            rSingle = GLB.xlApp.Union(rSel.EntireRow, rSel.EntireColumn)
        ElseIf m_HL_Row Then
            rSingle = rSel.EntireRow
        Else
            rSingle = rSel.EntireColumn
        End If
        rTarget = GLB.xlApp.Intersect(rView, rSingle)
        If rTarget Is Nothing Then Exit Function
        rfUse = FArea(GLB.xlApp.ActiveWindow.ActiveSheet, rSel)

        rTarget = GLB.xlApp.Intersect(rTarget, rfUse)

        If rTarget Is Nothing Then
            Exit Function
        End If


        '保存
        m_SelectAddr = rSel.Address
        m_ViewAreaAddr = rView.Address
        m_tarAddr = rTarget.Address


        ' Old colours are captured in For Each order, the same order Normal_ResetOrg reads them
        ' back.
        ReDim m_Colors(rTarget.Cells.Count - 1)
        i = 0
        For Each rSingle In rTarget.Cells
            m_Colors(i) = rSingle.Interior.Color
            i = i + 1
        Next

        ' The flag is set before painting, so if painting fails the captured colours can still be
        ' restored.
        m_bHLSaved = True

        rTarget.Interior.Color = System.Drawing.ColorTranslator.ToOle(m_HL_Color)

        Exit Function
L1:
        MsgBox(Err.Description)

    End Function

#End Region

#Region "--------HDC模式--------"

    Private Sub GDI_Start()
        HL_SelectionChange(GLB.xlApp.ActiveSheet, GLB.xlApp.Selection)
        SetHook_Scroll()
    End Sub

    Private Sub GDI_Stop()
        UnHook_Scroll()
        GDI_ResetOrg()
    End Sub
    Private Sub GDI_Clear()
        GDI_ResetOrg()
    End Sub

    ''' <summary>
    ''' Restoring in this mode only sets ScreenUpdating back to True; no cell formats are touched.
    ''' </summary>
    Private Sub GDI_ResetOrg()
        On Error Resume Next
        GLB.xlApp.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Passes False to GDI_HL, while the scroll path passes True.
    ''' </summary>
    Private Function GDI_Set(ByVal sh As Object, ByVal target As Excel.Range)
        On Error GoTo L0
        PR("HL_Set")
        If sh Is Nothing Or target Is Nothing Or GLB.xlApp.ActiveWindow Is Nothing Then
            Return False
        End If

        HighLightGDI.GDI_HL(False)
        Exit Function
L0:
        PR(Err.Description)
    End Function


    ''' <summary>
    ''' Redraws after a scroll; it does nothing while the feature is off or when there is no active
    ''' window or selection.
    ''' </summary>
    Public Function GDI_Scroll_InHook()
        On Error GoTo L0

        If Not m_bEnableHL Then Exit Function

        If GLB.xlApp.ActiveWindow Is Nothing Or GLB.xlApp.ActiveWindow.RangeSelection Is Nothing Then
            Return False
        End If


        ' Screen updating is switched on before GDI_HL(True) redraws.
        GLB.xlApp.ScreenUpdating = True
        HighLightGDI.GDI_HL(True)
        Exit Function
L0:
        PR(Err.Description)
    End Function

#End Region

#Region "设置读写"

    ''' <summary>
    ''' Row and Col are written as "1" or "0"; HL_ReadSettings treats any nonzero number as on.
    ''' </summary>
    Public Sub HL_WriteSettings(ByVal c As System.Drawing.Color, ByVal mode As Integer, ByVal hlRow As Boolean, ByVal hlCol As Boolean)
        Dim sFile As String = (GLB.AppPath + "\Config\VelnoMexSetting.ini")

        Dim i_nColor As Long = 0

        i_nColor = Comm.Color2Long(c)

        SetINI(sFile, "HighLight", "Color", i_nColor)
        SetINI(sFile, "HighLight", "Mode", mode.ToString)

        Dim sRow As String
        If hlRow Then
            sRow = "1"
        Else
            sRow = "0"
        End If

        Dim sCol As String
        If hlCol Then
            sCol = "1"
        Else
            sCol = "0"
        End If

        SetINI(sFile, "HighLight", "Row", sRow)
        SetINI(sFile, "HighLight", "Col", sCol)
    End Sub

    ''' <summary>
    ''' Missing keys fall back to defaults: the colour shown, Normal mode, and both arms on. A
    ''' non-numeric Mode also gives Normal mode.
    ''' </summary>
    Public Sub HL_ReadSettings()
        On Error Resume Next

        Dim sFile As String = (GLB.AppPath + "\Config\VelnoMexSetting.ini")
        Dim c As Long

        c = CLng(GetINI(sFile, "HighLight", "Color", CStr(&H80FF))) '桃红=&HFF00FF, 粉红=&H80FF
        m_HL_Color = Comm.Long2Color(c)

        Dim s As String

        s = GetINI(sFile, "HighLight", "Mode", "0")
        If IsNumeric(s) Then
            m_HL_DrawMode = Convert.ToInt32(s)
        Else
            m_HL_DrawMode = DrawMode.Normal
        End If

        s = GetINI(sFile, "HighLight", "Row", "1")
        If IsNumeric(s) Then
            If Convert.ToInt32(s) = 0 Then
                m_HL_Row = False
            Else
                m_HL_Row = True
            End If
        Else
            m_HL_Row = True
        End If

        s = GetINI(sFile, "HighLight", "Col", "1")
        If IsNumeric(s) Then
            If Convert.ToInt32(s) = 0 Then
                m_HL_Col = False
            Else
                m_HL_Col = True
            End If
        Else
            m_HL_Col = True
        End If

        ' Example: Row=0 and Col=0 give a cross of rows only.
        If Not m_HL_Row And Not m_HL_Col Then
            m_HL_Row = True
        End If
    End Sub

#End Region

End Module
