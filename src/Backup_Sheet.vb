' Implements a custom undo step for macro actions by taking a snapshot before a change and
' registering it in Excel's undo list through Application.OnUndo. One of the Backup_ functions
' stores the target workbook name, path, sheet and range address in module fields and sets
' m_bBakSaved. Backup_DoOK then opens the helper add-in workbook and registers its macro as the
' undo action. undo_proc later reads m_BakType to pick the matching restore routine, which finds
' the workbook and sheet again by name and writes back the saved formulas, formats or whole file.
' Only one snapshot is held at a time, because each new backup overwrites the same fields.
Option Explicit On

Imports Excel = Microsoft.Office.Interop.Excel
Imports xlApp = Microsoft.Office.Interop.Excel.Application
Imports xlsheet = Microsoft.Office.Interop.Excel.Worksheet
Imports xlwb = Microsoft.Office.Interop.Excel.Workbook

Module Backup_Sheet
    ''' <summary>
    ''' Selects which undo_proc_ routine undo_proc runs. Each Backup_ function sets it only after
    ''' its capture has succeeded.
    ''' </summary>
    Private Enum BakType
        RngValue = 0
        RngFmt = 1
        Rng = 2
        File = 3
    End Enum

    Private m_BakType As BakType = BakType.File

    Private m_CurFileName As String
    Private m_CurFilePath As String
    Private m_CurWsName As String
    ''' <summary>
    ''' Set False at the start of every backup and True only at its end, so a failed capture leaves
    ''' nothing for Backup_DoOK or the undo routines to act on.
    ''' </summary>
    Private m_bBakSaved As Boolean

    Private m_SavedPath As String
    Private m_RangeAddr As String
    ''' <summary>
    ''' Holds the 2-D array that Range.Formula returns for a multi-cell range. m_RangeValue holds
    ''' the formula of a single cell, and m_RangeCount decides which of the two is written back.
    ''' </summary>
    Private m_RangeValueArr(,) As Object = Nothing
    Private m_RangeValue As Object = Nothing
    Private m_RangeCount As Long

    ''' <summary>
    ''' Filled from the EnableUndo INI entry by Backup_Init.
    ''' </summary>
    Public g_EnableUndo As Boolean = False

    Private Const xlaFile As String = "VelnoMex_Undo.xlam"
    ''' <summary>
    ''' OnUndo is given this workbook-qualified macro name, so Excel can only call it while
    ''' VelnoMex_Undo.xlam is open.
    ''' </summary>
    Private Const xlaFile_UndoCall As String = xlaFile & "!VelnoMex_UndoCall"

    ''' <summary>
    ''' Together with m_UndoFile, this tells OpenUndoFile whether the helper workbook must be
    ''' opened. Backup_Init clears it, so the next call opens the workbook again.
    ''' </summary>
    Private m_bLoadedUndoFile As Boolean = False
    Private m_UndoFile As xlwb = Nothing

    ''' <summary>
    ''' Clears the loaded flag and reloads the undo switch from the settings file.
    ''' </summary>
    Public Sub Backup_Init()
        m_bLoadedUndoFile = False
        g_EnableUndo = False

        g_EnableUndo = GetSetting_EnableUndo()
    End Sub
    '初始化自定义VBA撤销系统

    '通过生成一个.xlam文件，并配合Application.OnUndo函数，将任意撤销步骤放入Excel撤销链中。
    ''通过安插在Sub开始和结尾，并使用特殊处理环境方法例如不监听Change事件以不停下程序和不删除撤销记录以保存原先操作所积累的撤销记录
    'Level1 备份整个表格
    'Level2 备份指定范围的具体数值和公式
    'Level3 备份教具范围的格式


    Private Function GetFileNameExt(ByVal fileName) As Object
        On Error Resume Next
        GetFileNameExt = ""
        Dim strimp As String
        strimp = fileName
        ' Takes everything after the last dot. For "Book1.xlsm" the length is 10 and the last dot
        ' is at 6, so Right(…, 4) gives "xlsm". An empty name gives an empty result, which becomes
        ' "xlsx". An error also leaves "" and so ends at "xlsx" through Resume Next.
        GetFileNameExt = Microsoft.VisualBasic.Right(strimp, Microsoft.VisualBasic.Len(strimp) _
 - Microsoft.VisualBasic.InStrRev(strimp, ".")) ' 获取文件类型
        If GetFileNameExt.Trim.Length = 0 Then GetFileNameExt = "xlsx"
    End Function
    ''' <summary>
    ''' Saves a full copy of the workbook to Backup\VelnoMex_Backup.&lt;ext&gt; under the
    ''' application folder, keeping the extension so the copy has the same format. Every file backup
    ''' reuses that one path.
    ''' </summary>
    Public Function Backup_File(Optional ByVal CurWb As xlwb = Nothing) As Boolean
        On Error GoTo L0

        If CurWb Is Nothing Then CurWb = xlApp.ActiveWorkbook
        Dim CurWs As xlsheet = CurWb.ActiveSheet

        m_bBakSaved = False

        ' Events, alerts and automatic calculation are switched off around SaveCopyAs and restored
        ' right after it.
        Back_Fast()

        Dim SaveFile = IO.Path.Combine(GLB.AppPath, "Backup\VelnoMex_Backup." & GetFileNameExt(CurWb.Name))
        CurWb.SaveCopyAs(SaveFile)

        Back_Reset()

        m_CurFileName = CurWb.Name
        m_CurFilePath = CurWb.Path
        m_CurWsName = CurWs.Name

        m_SavedPath = SaveFile

        m_BakType = BakType.File

        m_bBakSaved = True
        Return True
' On any failure the flag stays False and the application state saved by Back_Fast is restored.
L0:
        On Error Resume Next
        PR("bak err:" & Err.Description)
        m_bBakSaved = False
        Back_Reset()
        Return False
    End Function


    ''' <summary>
    ''' Captures formulas rather than displayed values, so formulas come back as formulas on undo.
    ''' </summary>
    Public Function Backup_RngValue(ByVal CurRng As Excel.Range) As Boolean
        On Error GoTo L0

        If CurRng Is Nothing Then Return False

        Dim CurWs As xlsheet = CurRng.Worksheet
        Dim CurWb As xlwb = CurWs.Parent

        m_bBakSaved = False

        ' A single cell's Formula is a scalar, not an array, so the two cases are kept in separate
        ' fields. For A1:B3 the count is 6 and a 3-by-2 array is kept.
        m_RangeCount = CurRng.Cells.Count
        If m_RangeCount > 1 Then
            m_RangeValueArr = CurRng.Formula
        Else
            m_RangeValue = CurRng.Cells(1, 1).Formula
        End If

        m_CurFileName = CurWb.Name
        m_CurFilePath = CurWb.Path
        m_CurWsName = CurWs.Name

        ' The address carries no sheet name. The sheet is kept in m_CurWsName and looked up again
        ' on undo.
        m_RangeAddr = CurRng.Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1)

        m_BakType = BakType.RngValue

        m_bBakSaved = True
        Return True
L0:
        On Error Resume Next
        PR("bak err:" & Err.Description)
        m_bBakSaved = False
        Return False
    End Function
    ''' <summary>
    ''' Copies only the formats of the range to the same address on the first sheet of the helper
    ''' workbook, which serves as the format store.
    ''' </summary>
    Public Function Backup_RngFmt(ByVal CurRng As Excel.Range) As Boolean
        '备份格式
        On Error GoTo L0
        If CurRng Is Nothing Then Return False

        Dim CurWs As xlsheet = CurRng.Worksheet
        Dim CurWb As xlwb = CurWs.Parent
        m_bBakSaved = False

        Dim RngBack As Excel.Range
        Dim BkpWs As xlsheet

        If Not OpenUndoFile() Then Return False
        BkpWs = m_UndoFile.Worksheets(1)
        RngBack = BkpWs.Range(CurRng.Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1))

        Back_Fast()
        ' Unmerging and clearing the target first keeps merges and formats from an earlier backup
        ' at that address from mixing with the new ones.
        RngBack.UnMerge()
        RngBack.Clear()
        CurRng.Copy()
        RngBack.PasteSpecial(Excel.XlPasteType.xlPasteFormats, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
        ' Ends copy mode so the copied range is no longer held for pasting.
        xlApp.CutCopyMode = False

        m_CurFileName = CurWb.Name
        m_CurFilePath = CurWb.Path
        m_CurWsName = CurWs.Name

        m_RangeAddr = CurRng.Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1)

        m_BakType = BakType.RngFmt

        m_bBakSaved = True
        Back_Reset()
        Return True
L0:
        On Error Resume Next
        PR("bak err:" & Err.Description)
        Back_Reset()
        m_bBakSaved = False
        Return False
    End Function
    ''' <summary>
    ''' Combines the format copy of Backup_RngFmt with the formula capture of Backup_RngValue.
    ''' Around the paste it turns off only alerts, not events or calculation, and turns alerts back
    ''' on before returning.
    ''' </summary>
    Public Function Backup_Rng(ByVal CurRng As Excel.Range) As Boolean
        On Error GoTo L0
        If CurRng Is Nothing Then Return False

        Dim CurWs As xlsheet = CurRng.Worksheet
        Dim CurWb As xlwb = CurWs.Parent
        m_bBakSaved = False


        Dim RngBack As Excel.Range
        Dim BkpWs As xlsheet

        If Not OpenUndoFile() Then Return False
        BkpWs = m_UndoFile.Worksheets(1)
        RngBack = BkpWs.Range(CurRng.Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1))

        xlApp.DisplayAlerts = False

        RngBack.UnMerge()
        RngBack.Clear()
        CurRng.Copy()
        RngBack.PasteSpecial(Excel.XlPasteType.xlPasteFormats, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
        xlApp.CutCopyMode = False


        m_RangeCount = CurRng.Cells.Count
        If m_RangeCount > 1 Then
            m_RangeValueArr = CurRng.Formula
        Else
            m_RangeValue = CurRng.Cells(1, 1).Formula
        End If


        m_CurFileName = CurWb.Name
        m_CurFilePath = CurWb.Path
        m_CurWsName = CurWs.Name

        m_RangeAddr = CurRng.Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1)
        xlApp.DisplayAlerts = True
        m_BakType = BakType.Rng

        m_bBakSaved = True


        Return True
L0:
        On Error Resume Next
        PR("bak err:" & Err.Description)
        xlApp.DisplayAlerts = True
        m_bBakSaved = False
        Return False
    End Function

    ''' <summary>
    ''' Registers the pending snapshot as Excel's next undo step. info is the text shown for the
    ''' Undo command, and the macro named by xlaFile_UndoCall is what Excel runs. It must follow a
    ''' successful Backup_ call, because it returns False while m_bBakSaved is False.
    ''' </summary>
    Public Function Backup_DoOK(Optional ByVal info As String = "撤销上一步VBA") As Boolean
        On Error GoTo L0

        If m_bBakSaved = False Then Return False

        ' The OnUndo macro lives in the helper workbook, so that workbook has to be open before
        ' registering.
        If Not OpenUndoFile() Then Return False

        xlApp.OnUndo(info, xlaFile_UndoCall)
        Return True
L0:
        Back_Reset()
        Return False
    End Function

    ''' <summary>
    ''' Opens the helper workbook from the Backup folder and caches it in m_UndoFile. Later calls
    ''' return True without reopening it.
    ''' </summary>
    Private Function OpenUndoFile() As Boolean
        On Error GoTo L1
        If m_bLoadedUndoFile = False Or m_UndoFile Is Nothing Then
            Back_Fast()
            m_UndoFile = xlApp.Workbooks.Open(GLB.AppPath & "\Backup\" & xlaFile)
            If m_UndoFile Is Nothing Then GoTo L1
            Back_Reset()
            m_bLoadedUndoFile = True
        End If
        Return True
L1:
        Back_Reset()
        Return False
    End Function

    ''' <summary>
    ''' Dispatches on m_BakType to the restore routine for the last snapshot. Each routine has its
    ''' own error handling.
    ''' </summary>
    Public Sub undo_proc()
        On Error Resume Next

        If m_bBakSaved = False Then Exit Sub

        If m_BakType = BakType.File Then
            undo_proc_File()
        ElseIf m_BakType = BakType.RngValue Then
            undo_proc_RngValue()
        ElseIf m_BakType = BakType.RngFmt Then
            undo_proc_RngFmt()
        ElseIf m_BakType = BakType.Rng Then
            undo_proc_Rng()
        Else

        End If
    End Sub

    ''' <summary>
    ''' Replaces the workbook file on disk with the saved copy. It finds the open workbook by name
    ''' and path, closes it without saving, copies the backup over its full path and reopens it.
    ''' Errors before the close exit silently through L2. After the close they are logged through
    ''' L1. During the copy and reopen, L0 also opens the backup folder and tells the user where the
    ''' copy is.
    ''' </summary>
    Public Sub undo_proc_File()
        On Error GoTo L2
        If m_bBakSaved = False Then Exit Sub

        Dim UndoWb As xlwb
        Dim s As String

        UndoWb = Nothing


        Dim foundWb As Boolean
        Dim tempWb As xlwb = Nothing


        foundWb = False
        For Each tempWb In xlApp.Workbooks
            ' Name and path are compared together, since open workbooks with the same name must
            ' come from different folders.
            If (tempWb.Name = m_CurFileName) And (tempWb.Path = m_CurFilePath) Then
                UndoWb = tempWb
                foundWb = True
                Exit For
            End If
        Next
        If foundWb = False Then
            Exit Sub
        End If

        If System.IO.File.Exists(m_SavedPath) = False Then
            Exit Sub
        End If

        On Error GoTo L1

        s = UndoWb.FullName

        ' A workbook never saved to disk has no file at FullName, so nothing is overwritten and
        ' the undo stops here.
        If System.IO.File.Exists(s) = False Then Exit Sub

        Back_Fast()

        xlApp.ScreenUpdating = False
        UndoWb.Close(SaveChanges:=False)

        On Error GoTo L0
        ' The workbook was closed first so the file can be replaced; the third argument lets the
        ' copy overwrite it.
        System.IO.File.Copy(m_SavedPath, s, True)
        UndoWb = xlApp.Workbooks.Open(s)

        If UndoWb Is Nothing Then
            GoTo L0
        Else
            Back_Reset()
            xlApp.ScreenUpdating = True
        End If

        Exit Sub

' Execution falls through into L1, so the error is also logged and the application state restored.
L0:
        On Error Resume Next
        System.Diagnostics.Process.Start("Explorer.exe", GLB.AppPath & "\Backup\")
        MSGTT("执行撤销发生严重错误。 请手动还原备份的文件:" & m_SavedPath, MsgBoxStyle.OkOnly, "表格工具箱")
L1:
        On Error Resume Next
        PR("撤销发生错误！错误描述：" & Err.Description)
        Back_Reset()
        xlApp.ScreenUpdating = True
L2:
    End Sub

    ''' <summary>
    ''' Writes the saved formulas back to the stored address on the sheet found by workbook name,
    ''' path and sheet name. It exits quietly if any of these is no longer found.
    ''' </summary>
    Public Sub undo_proc_RngValue()
        On Error GoTo L1
        If m_bBakSaved = False Then Exit Sub
        Dim UndoWb As xlwb
        Dim UndoWs As xlsheet
        Dim RngOrg As Excel.Range

        UndoWb = Nothing
        UndoWs = Nothing
        RngOrg = Nothing

        Dim foundWb As Boolean
        Dim tempWb As xlwb = Nothing
        Dim tempWs As xlsheet = Nothing

        foundWb = False
        For Each tempWb In xlApp.Workbooks
            If (tempWb.Name = m_CurFileName) And (tempWb.Path = m_CurFilePath) Then
                UndoWb = tempWb
                foundWb = True
                Exit For
            End If
        Next
        If foundWb = False Then
            Exit Sub
        End If

        foundWb = False
        For Each tempWs In UndoWb.Worksheets
            If (tempWs.Name = m_CurWsName) Then
                UndoWs = tempWs
                foundWb = True
                Exit For
            End If
        Next
        If foundWb = False Then
            Exit Sub
        End If


        RngOrg = UndoWs.Range(m_RangeAddr)
        If RngOrg Is Nothing Then
            Exit Sub
        End If
        ' Exits only when neither the array nor the single value was captured.
        If m_RangeValueArr Is Nothing And m_RangeValue Is Nothing Then
            Exit Sub
        End If

        On Error GoTo L0

        Back_Fast()
        If (m_RangeCount > 1) Then
            ' Resizing from the top-left cell to the range's own rows and columns matches the
            ' shape of the stored array. For $A$1:$B$3 that is 3 rows by 2 columns.
            RngOrg.Cells(1, 1).Resize(RngOrg.Rows.Count, RngOrg.Columns.Count).Formula = m_RangeValueArr
        Else
            RngOrg.Cells(1, 1).Formula = m_RangeValue
        End If

        Back_Reset()

        Exit Sub
L0:
        On Error Resume Next
        PR("撤销发生错误！错误描述：" & Err.Description)
        Back_Reset()
L1:
    End Sub

    ''' <summary>
    ''' Copies formats back from the helper workbook's first sheet at the stored address onto the
    ''' original range, leaving cell contents as they are.
    ''' </summary>
    Public Sub undo_proc_RngFmt()

        On Error GoTo L1
        If m_bBakSaved = False Then Exit Sub
        Dim RngBack As Excel.Range = Nothing
        Dim SheetBack As xlsheet = Nothing


        Dim RngOrg As Excel.Range
        Dim UndoWb As xlwb
        Dim UndoWs As xlsheet

        UndoWb = Nothing
        UndoWs = Nothing
        RngOrg = Nothing

        Dim foundWb As Boolean
        Dim tempWb As xlwb = Nothing
        Dim tempWs As xlsheet = Nothing

        foundWb = False
        For Each tempWb In xlApp.Workbooks
            If (tempWb.Name = m_CurFileName) And (tempWb.Path = m_CurFilePath) Then
                UndoWb = tempWb
                foundWb = True
                Exit For
            End If
        Next
        If foundWb = False Then
            Exit Sub
        End If

        foundWb = False
        For Each tempWs In UndoWb.Worksheets
            If (tempWs.Name = m_CurWsName) Then
                UndoWs = tempWs
                foundWb = True
                Exit For
            End If
        Next
        If foundWb = False Then
            Exit Sub
        End If


        RngOrg = UndoWs.Range(m_RangeAddr)
        If RngOrg Is Nothing Then
            Exit Sub
        End If

        ' The format store exists only while the helper workbook opened by OpenUndoFile is still
        ' referenced.
        If m_UndoFile Is Nothing Then Exit Sub

        On Error GoTo L0

        Back_Fast()

        SheetBack = m_UndoFile.Worksheets(1)
        RngBack = SheetBack.Range(m_RangeAddr)

        RngBack.Copy()

        RngOrg.PasteSpecial(Excel.XlPasteType.xlPasteFormats, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
        xlApp.CutCopyMode = False
        Back_Reset()

        Exit Sub
L0:
        On Error Resume Next
        PR("撤销发生错误！错误描述：" & Err.Description)
        Back_Reset()
L1:
    End Sub


    ''' <summary>
    ''' Restores formats from the helper workbook and then the saved formulas, reversing a
    ''' Backup_Rng snapshot in one step.
    ''' </summary>
    Public Sub undo_proc_Rng()

        On Error GoTo L1
        If m_bBakSaved = False Then Exit Sub
        Dim RngBack As Excel.Range = Nothing
        Dim SheetBack As xlsheet = Nothing


        Dim RngOrg As Excel.Range
        Dim UndoWb As xlwb
        Dim UndoWs As xlsheet

        UndoWb = Nothing
        UndoWs = Nothing
        RngOrg = Nothing

        Dim foundWb As Boolean
        Dim tempWb As xlwb = Nothing
        Dim tempWs As xlsheet = Nothing

        foundWb = False
        For Each tempWb In xlApp.Workbooks
            If (tempWb.Name = m_CurFileName) And (tempWb.Path = m_CurFilePath) Then
                UndoWb = tempWb
                foundWb = True
                Exit For
            End If
        Next
        If foundWb = False Then
            Exit Sub
        End If

        foundWb = False
        For Each tempWs In UndoWb.Worksheets
            If (tempWs.Name = m_CurWsName) Then
                UndoWs = tempWs
                foundWb = True
                Exit For
            End If
        Next
        If foundWb = False Then
            Exit Sub
        End If


        RngOrg = UndoWs.Range(m_RangeAddr)
        If RngOrg Is Nothing Then
            Exit Sub
        End If
        If m_RangeValueArr Is Nothing And m_RangeValue Is Nothing Then
            Exit Sub
        End If
        If m_UndoFile Is Nothing Then Exit Sub

        On Error GoTo L0

        Back_Fast()

        SheetBack = m_UndoFile.Worksheets(1)
        RngBack = SheetBack.Range(m_RangeAddr)

        RngBack.Copy()
        RngOrg.PasteSpecial(Excel.XlPasteType.xlPasteFormats, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
        xlApp.CutCopyMode = False
        ' Uses the same single-cell versus array choice as undo_proc_RngValue, driven by
        ' m_RangeCount.
        If (m_RangeCount > 1) Then
            RngOrg.Cells(1, 1).Resize(RngOrg.Rows.Count, RngOrg.Columns.Count).Formula = m_RangeValueArr
        Else
            RngOrg.Cells(1, 1).Formula = m_RangeValue
        End If


        Back_Reset()
        Exit Sub
L0:
        On Error Resume Next
        PR("撤销发生错误！错误描述：" & Err.Description)
        Back_Reset()
L1:
    End Sub

    Dim m_screenUpdateState As Boolean
    Dim m_statusBarState As Boolean
    Dim m_calcState As Object
    Dim m_eventsState As Boolean
    Dim m_displayPageBreakState As Boolean
    Dim m_displayAlert As Boolean
    Dim m_bFastSaved As Boolean = False
    ''' <summary>
    ''' Saves calculation mode, events and alerts, then turns them off. The m_bFastSaved guard makes
    ''' a nested call do nothing, so Back_Reset restores the state saved by the first call.
    ''' </summary>
    Private Sub Back_Fast()
        On Error Resume Next
        If m_bFastSaved Then Exit Sub
        With xlApp
            m_calcState = .Calculation
            m_eventsState = .EnableEvents
            m_displayAlert = .DisplayAlerts

            .Calculation = Excel.XlCalculation.xlCalculationManual
            .EnableEvents = False
            .DisplayAlerts = False
        End With
        m_bFastSaved = True
    End Sub
    ''' <summary>
    ''' Restores only if Back_Fast saved something, so repeated calls, as in the error paths, do
    ''' nothing.
    ''' </summary>
    Private Sub Back_Reset()
        On Error Resume Next
        If Not m_bFastSaved Then Exit Sub
        With xlApp
            .Calculation = m_calcState
            .EnableEvents = m_eventsState
            .DisplayAlerts = m_displayAlert
        End With
        m_bFastSaved = False
    End Sub

    ''' <summary>
    ''' Reads EnableUndo from the MacroBox section of the settings INI. A missing or non-numeric
    ''' entry gives False, and so does a number too large for Integer. 0 gives False, and any other
    ''' number, such as 2, gives True.
    ''' </summary>
    Public Function GetSetting_EnableUndo() As Boolean
        On Error GoTo L1

        Dim sIniFile As Object
        Dim v As Integer
        sIniFile = GLB.AppPath() + "\Config\VelnoMexSetting.ini"
        Dim strVal As String = GetINI(CStr(sIniFile), "MacroBox", "EnableUndo", "")
        If IsNumeric(strVal) Then
            v = CInt(strVal)
        Else
            GoTo L1
        End If

        If v = 0 Then Return False Else Return True
L1:
        Return False
    End Function
    ''' <summary>
    ''' Writes 1 or 0 to the same key that GetSetting_EnableUndo reads, and returns whether SetINI
    ''' reported success.
    ''' </summary>
    Public Function WriteSetting_EnableUndo(ByVal v As Boolean) As Boolean
        On Error GoTo L0

        Dim sIniFile As Object
        sIniFile = GLB.AppPath() + "\Config\VelnoMexSetting.ini"

        Dim strVal As String
        If v Then strVal = "1" Else strVal = "0"

        If SetINI(CStr(sIniFile), "MacroBox", "EnableUndo", strVal) Then
        Else
            GoTo L0
        End If

        Return True


L0:
        Return False
    End Function

End Module
