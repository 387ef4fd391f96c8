' Holds the paste-values shortcut, reads and writes it in the ini file under section
' PasteValueSKey, and registers it through a hidden RegHotKey_Form. InitRegKey loads the enable
' flag and key combination, then creates and registers the form when enabled; StopRegKey closes
' it, which unregisters the hotkey. FastKey_PasteValue, reached from that form or the keyboard
' hook, pastes copied cells as values into the selection when Excel is active and not minimized.
' Kc2Text, VK2Text and isValidKc display and validate combinations limited to letters, digits and
' F1 to F12.
Imports Excel = Microsoft.Office.Interop.Excel
Module RegKeyBoard

    Public g_EnableShortcutKey As Boolean = False
    Public g_FastPasteKc As KeyCombine
    Private m_RegDlg As RegHotKey_Form = Nothing
    Structure KeyCombine
        Dim isControl As Boolean
        Dim isAlt As Boolean
        Dim isShift As Boolean
        Dim nkey As Long
    End Structure

    Public Sub InitRegKey()
        Dim txt As String
        g_EnableShortcutKey = False
        m_RegDlg = Nothing
        g_EnableShortcutKey = GetSetting_EnableShortcutKey()
        ' The result is ignored; g_FastPasteKc keeps what the reader set, which is key 116 with no
        ' modifiers when the ini has no numeric VK.
        If Not (GetSetting_ShortcutKey(g_FastPasteKc)) Then

        End If
        txt = Kc2Text(g_FastPasteKc)
        If (g_EnableShortcutKey) Then
            If m_RegDlg Is Nothing Then
                m_RegDlg = New RegHotKey_Form
                ' Show then Hide creates the window handle that RegisterHotKey needs while keeping
                ' the form out of sight.
                m_RegDlg.Show()
                m_RegDlg.Hide()
                m_RegDlg.DoRegHotKey()

            Else
                ' A live form is reused as is, without registering again.
                If m_RegDlg.IsDisposed Then
                    m_RegDlg = New RegHotKey_Form
                    m_RegDlg.Show()
                    m_RegDlg.Hide()
                    m_RegDlg.DoRegHotKey()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Closing fires FormClosing, which unregisters hotkey 888; clearing the flag also makes the
    ''' keyboard hook pass keys on. Returns True.
    ''' </summary>
    Function StopRegKey()

        On Error Resume Next
        g_EnableShortcutKey = False
        If Not (m_RegDlg Is Nothing) Then
            If Not (m_RegDlg.IsDisposed) Then
                m_RegDlg.Close()
                m_RegDlg.Dispose()
            End If
        End If
        Return True
    End Function

    Public Function FastKey_PasteValue() As Boolean
        On Error Resume Next
        Dim range As Excel.Range
        ' Returns False without pasting when Excel is minimized or its main window is not the
        ' active one.
        If xlApp.WindowState = Excel.XlWindowState.xlMinimized Then
            Return False
        End If
        If API.GetActiveWindow() <> xlApp.Hwnd Then
            Return False
        End If

        If xlApp.ActiveSheet Is Nothing Then
            MSGTT("未发现有效窗口，无法粘贴", vbOKOnly, "calvevo")
            Return False
        End If
        ' CutCopyMode reports xlCopy or xlCut only while a copy or cut is pending; the selection
        ' then receives values only, without formats or formulas.
        If xlApp.CutCopyMode = Excel.XlCutCopyMode.xlCopy Or xlApp.CutCopyMode = Excel.XlCutCopyMode.xlCut Then
            range = xlApp.Selection
            If range Is Nothing Then
                Return False
            End If
            range.PasteSpecial(Paste:=Excel.XlPasteType.xlPasteValues, Operation:=Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
        Else
            MSGTT("无法粘贴值，未检测到复制或剪切。本快捷键可在设置中心中修改", vbOKOnly, "calvevo")

        End If
        Return True
    End Function

    ''' <summary>
    ''' "1" or "2" gives True, "0" gives False, and a missing or non-numeric value jumps to L1 and
    ''' gives False.
    ''' </summary>
    Public Function GetSetting_EnableShortcutKey() As Boolean
        Dim iniPath
        Dim idx As Integer
        Dim v As String
        On Error GoTo L1
        iniPath = AppPath & "\Config\VelnoMexSetting.ini"
        v = FastINI.GetINI(iniPath, "PasteValueSKey", "EnableShortcutKey", "")
        If IsNumeric(v) Then
            idx = CInt(v)
        Else
            GoTo L1
        End If

        If idx = 0 Then
            Return False
        End If
        Return True
L1:
        Return False
    End Function
    Public Function WriteSetting_EnableShortcutKey(ByVal v As Boolean) As Boolean
        Dim iniPath
        Dim idx As Integer
        Dim s As String
        On Error GoTo L0
        iniPath = AppPath & "\Config\VelnoMexSetting.ini"
        If (v) Then
            s = "1"
        Else
            s = "0"
        End If
        If Not (FastINI.SetINI(iniPath, "PasteValueSKey", "EnableShortcutKey", s)) Then

        Else
            Return True
        End If
L0:
        Return False
    End Function

    ''' <summary>
    ''' Defaults are set first: no modifiers and key 116, which VK2Text shows as F5. FSMOD is parsed
    ''' by case-insensitive word search, so "Ctrl Shift " sets Control and Shift. A missing or
    ''' non-numeric VK keeps the defaults and returns False; a numeric value Convert.ToInt32
    ''' rejects, such as "1.5", jumps to L0 with the modifiers already set.
    ''' </summary>
    Public Function GetSetting_ShortcutKey(ByRef kc As KeyCombine) As Boolean
        Dim ctrl As Boolean = False
        Dim shift As Boolean = False
        Dim alt As Boolean = False
        Dim vkstring As String
        Dim fsMODstring As String
        Dim iniPath
        On Error GoTo L0
        Dim idx As Integer

        iniPath = AppPath & "\Config\VelnoMexSetting.ini"
        fsMODstring = FastINI.GetINI(iniPath, "PasteValueSKey", "FSMOD", "")
        vkstring = FastINI.GetINI(iniPath, "PasteValueSKey", "VK", "")
        kc.isControl = False
        kc.isShift = False
        kc.isAlt = False
        kc.nkey = 116
        If Not (IsNumeric(vkstring)) Then
        Else
            If Not (IsNumeric(vkstring)) Then
                Return False
            End If
            If fsMODstring.ToUpper.IndexOf("CTRL") >= 0 Then
                kc.isControl = True
            End If
            If fsMODstring.ToUpper.IndexOf("SHIFT") >= 0 Then
                kc.isShift = True
            End If
            If fsMODstring.ToUpper.IndexOf("ALT") >= 0 Then
                kc.isAlt = True
            End If
            kc.nkey = Convert.ToInt32(vkstring)
            Return ctrl
        End If
L0:
        Return False
    End Function
    ''' <summary>
    ''' Modifiers are written as words each followed by a space, e.g. Ctrl+Alt as "Ctrl Alt ", the
    ''' form GetSetting_ShortcutKey searches for. VK is written only after FSMOD succeeds, and any
    ''' failure returns False.
    ''' </summary>
    Public Function WriteSetting_ShortcutKey(ByVal kc As KeyCombine) As Boolean
        On Error GoTo L1
        Dim fsMODstring As String = ""
        Dim vkstring As String
        Dim iniPath As String
        iniPath = AppPath & "\Config\VelnoMexSetting.ini"
        If (kc.isControl) Then
            fsMODstring = fsMODstring & "Ctrl "
        End If
        If kc.isShift Then
            fsMODstring = fsMODstring & "Shift "
        End If
        If kc.isAlt Then
            fsMODstring = fsMODstring & "Alt "
        End If
        If Not (FastINI.SetINI(iniPath, "PasteValueSKey", "FSMOD", fsMODstring)) Then

        Else
            vkstring = kc.nkey.ToString
            If Not (FastINI.SetINI(iniPath, "PasteValueSKey", "VK", vkstring)) Then
                GoTo L1
            Else
                Return True
            End If
        End If
L1:
        Return False
    End Function

    ''' <summary>
    ''' Ctrl+Shift with key 65 gives "Ctrl + Shift + A"; a key VK2Text does not know leaves only the
    ''' modifier prefix.
    ''' </summary>
    Public Function Kc2Text(ByRef kc As KeyCombine) As String
        Dim str As String = ""
        Dim vkstring As String
        If kc.isControl Then
            str = str & "Ctrl + "
        End If
        If kc.isShift Then
            str = str & "Shift + "
        End If
        If kc.isAlt Then
            str = str & "Alt + "
        End If
        vkstring = VK2Text(kc.nkey)
        str = str & vkstring
        Return str
    End Function
    ''' <summary>
    ''' &amp;H70 to &amp;H7B map to F1 to F12, e.g. &amp;H74 gives 4 + 1 = 5 and "F5"; 65 to 90 give
    ''' the letter, 48 to 57 the digit, and any other code an empty string.
    ''' </summary>
    Public Function VK2Text(ByVal vk As Integer) As String
        Dim str As String = ""
        Dim idx As Integer
        If vk >= &H70 And vk <= &H7B Then
            str = "F" & (vk - &H70 + 1).ToString
        End If
        If vk >= Asc("A") And vk <= Asc("Z") Then
            str = Convert.ToChar(vk)

        End If
        If vk >= &H30 And vk <= &H39 Then
            idx = vk - &H30
            str = (vk - &H30).ToString

        End If
        Return str
    End Function
    ''' <summary>
    ''' Only letters, digits and F1 to F12 are accepted, and letters and digits also need a
    ''' modifier: A alone fails, while Ctrl+A and F5 pass.
    ''' </summary>
    Public Function isValidKc(ByVal kc As KeyCombine) As Boolean
        Dim bcombine As Boolean = False
        If kc.isControl Or kc.isShift Or kc.isAlt Then
            bcombine = True
        End If
        If (kc.nkey >= &H41 And kc.nkey <= &H5A) Or (kc.nkey >= Asc("0") And kc.nkey <= Asc("9")) Then
        ElseIf kc.nkey >= &H70 And kc.nkey <= &H7B Then
        Else
            Return False
        End If
        If kc.nkey >= &H41 And kc.nkey <= &H5A Then
            If bcombine = False Then
                Return False
            End If
        End If
        If kc.nkey >= Asc("0") And kc.nkey <= Asc("9") Then
            If bcombine = False Then
                Return False
            End If
        End If
        Return True
    End Function
End Module
