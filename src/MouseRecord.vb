' Keeps a short history of Excel selections and lets the user step back and forth through it,
' re-activating each recorded sheet and range. When recording is on, each selection change adds a
' "workbook, sheet, address" entry to a shared collection, and the cursor m_ExecPos moves to the
' newest entry. FocusPrev and FocusNext move the cursor and reselect that entry. While they
' select, m_bExecView is raised so that MouseRec_Add ignores the selection change caused by the
' navigation itself. MouseRec_init should run before navigation so the cursor starts at -1.
Imports Excel = Microsoft.Office.Interop.Excel

Module MouseRecord
    ''' <summary>
    ''' One-based Collection of joined entries; once it holds m_DataMaxCnt entries, the oldest is
    ''' dropped on each add.
    ''' </summary>
    Private m_DataCllt As New Collection
    Private Const m_DataMaxCnt As Integer = 20
    ''' <summary>
    ''' Joined between the three parts of an entry, and Split on it when reading back.
    ''' </summary>
    Private Const m_DataSeptor As String = "F2-J4K#P6D=-L"
    ''' <summary>
    ''' One-based cursor into m_DataCllt; after an add it equals Count.
    ''' </summary>
    Private m_ExecPos As Long

    Private m_bEnableMouse As Boolean = False
    Private m_bExecView As Boolean = False


    Public Function MouseRec_RetLable() As String
        If m_bEnableMouse Then
            Return "关闭鼠标记忆"
        End If

        Return "鼠标记忆工具"
    End Function
    Public Function MouseRec_RetPressed() As String
        ' CStr gives "True" or "False".
        Return CStr(m_bEnableMouse)
    End Function

    Public Sub MouseRec_init()
        m_bEnableMouse = False
        m_bExecView = False
        m_ExecPos = -1
    End Sub
    Public Sub MouseRec_SelectionChange()
        On Error Resume Next
        If m_bEnableMouse Then
            Comm.PR("MouseRec_SelectionChange  do")
            MouseRec_Add(xlApp.ActiveWorkbook, xlApp.ActiveSheet, xlApp.Selection)
        End If
    End Sub

    Public Sub MouseRec_Face(ByVal pressed As Boolean)
        If pressed = True Then
            ' Calling Start while already on, or Stop while off, returns early, so repeated
            ' toggles are harmless.
            MouseRec_Start()
        Else
            MouseRec_Stop()
        End If
    End Sub
    Public Sub MouseRec_Start()
        If m_bEnableMouse Then
            Exit Sub
        End If
        m_bEnableMouse = True
        m_bExecView = False
        Comm.PR("MouseRec_Start")
        ' Records the selection that is current at the moment recording starts.
        MouseRec_SelectionChange()
        MouseRec_StatInfo("鼠标记忆: 已开启")
    End Sub
    Public Sub MouseRec_Stop()
        If m_bEnableMouse = False Then
            Exit Sub
        End If
        Comm.PR("MouseRec_Stop")
        ' The history is kept, so turning recording back on resumes with the old entries.
        m_bEnableMouse = False
        m_bExecView = False
        MouseRec_StatInfo("鼠标记忆: 已关闭")
    End Sub
    Public Sub MouseRec_Add(ByVal wb As Excel.Workbook, ByVal ws As Excel.Worksheet, ByVal target As Excel.Range)
        On Error GoTo Label
        Comm.PR("MouseRec_Add")
        If m_bExecView Then
            Exit Sub
        End If
        If wb Is Nothing Or ws Is Nothing Or target Is Nothing Then
            Exit Sub
        End If
        ' Skips a sheet whose parent workbook name differs from wb's.
        If ws.Parent.name <> wb.Name Then
            Exit Sub
        End If
        If m_DataCllt.Count >= m_DataMaxCnt Then

            ' Example: with 20 entries, adding a 21st removes item 1; Count stays 20 and m_ExecPos
            ' becomes 20.
            m_DataCllt.Remove(1)
        End If

        Dim value As String
        value = wb.Name & m_DataSeptor & ws.Name & m_DataSeptor & target.Address

        m_DataCllt.Add(value)
        m_ExecPos = m_DataCllt.Count
        MouseRec_StatInfo("鼠标记忆: 已增加1条，共记录" & m_DataCllt.Count & "条")
        Comm.PR("m_DataCllt.count   " & m_DataCllt.Count)
        Exit Sub
Label:    '错误处理

    End Sub
    Public Sub MouseRec_StatInfo(ByVal info As String)
        On Error Resume Next
        xlApp.StatusBar = info
    End Sub
    Public Sub MouseRec_FocusNext()
        On Error GoTo Label
        Comm.PR("MouseRec_FocusNext")

        Comm.PR(m_DataCllt.Count & "   " & m_ExecPos)
        If m_bEnableMouse = False Then

            MouseRec_StatInfo("请先开启鼠标记忆")
            Exit Sub

        End If
        If m_DataCllt.Count = 0 Then
            Exit Sub
        End If
        ' Example: after MouseRec_init the cursor is -1; one call makes it 0 and exits, and the
        ' next call shows entry 1.
        m_ExecPos = m_ExecPos + 1
        If m_ExecPos <= 0 Then
            Exit Sub
        End If

        If m_ExecPos > m_DataCllt.Count Then
            MouseRec_StatInfo("鼠标记忆: 已经是最后一个,无法往后了!")
            ' Clamp: with 5 entries and the cursor at 5, it becomes 6 here and is set back to 5.
            m_ExecPos = m_DataCllt.Count
            Exit Sub
        End If
        Dim value As String
        value = m_DataCllt.Item(m_ExecPos)

        Comm.PR(value)
        Dim arr As Object
        arr = Split(value, m_DataSeptor)

        Comm.PR(UBound(arr))
        ' An entry must split into exactly three parts; a name that contains the separator yields
        ' more and is skipped.
        If UBound(arr) <> 2 Then

            Exit Sub

        End If

        Dim range As Excel.Range
        Dim ws As Excel.Worksheet
        ws = GetTargetWs(arr(0), arr(1))
        If ws Is Nothing Then
            Exit Sub
        End If
        range = ws.Range(arr(2))
        If range Is Nothing Then
            Exit Sub
        End If
        ' Raised around Activate/Select so the selection they cause is not recorded as a new
        ' entry.
        m_bExecView = True

        ws.Activate()
        range.Select()
        m_bExecView = False

        MouseRec_StatInfo("鼠标记忆: 当前第" & m_ExecPos & "/" & m_DataCllt.Count)

        Exit Sub
Label:    '错误处理
        ' Lowered again so a failed Select doesn't leave recording suppressed.
        m_bExecView = False
        Comm.PR(Err.Description)
    End Sub
    Public Sub MouseRec_FocusPrev()

        On Error GoTo Label
        Comm.PR("MouseRec_FocusPrev")

        Comm.PR(m_DataCllt.Count & "   " & m_ExecPos)
        If m_bEnableMouse = False Then

            MouseRec_StatInfo("请先开启鼠标记忆")
            Exit Sub
        End If
        If m_DataCllt.Count = 0 Then
            Exit Sub
        End If
        m_ExecPos = m_ExecPos - 1
        If m_ExecPos <= 0 Then
            ' Example: at entry 1 the cursor drops to 0, is reset to 1, and nothing is reselected.
            m_ExecPos = 1
            MouseRec_StatInfo("鼠标记忆: 已经是第一个,无法往前了!")
            Exit Sub
        End If
        If m_ExecPos > m_DataCllt.Count Then
            Exit Sub
        End If

        Dim value As String
        value = m_DataCllt.Item(m_ExecPos)

        Comm.PR(value)
        Dim arr As Object
        arr = Split(value, m_DataSeptor)

        Comm.PR(" ubound: " & UBound(arr))
        If UBound(arr) <> 2 Then

            Exit Sub

        End If



        Dim range As Excel.Range
        Dim ws As Excel.Worksheet
        ws = GetTargetWs(arr(0), arr(1))
        If ws Is Nothing Then
            Exit Sub
        End If
        range = ws.Range(arr(2))
        If range Is Nothing Then
            Exit Sub
        End If
        m_bExecView = True
        ws.Activate()
        range.Select()
        m_bExecView = False
        MouseRec_StatInfo("鼠标记忆: 当前第" & m_ExecPos & "/" & m_DataCllt.Count)


        Exit Sub
Label:    '错误处理

        m_bExecView = False
        Comm.PR(Err.Description)
    End Sub
End Module
