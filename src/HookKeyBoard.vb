''' <summary>
''' Hooks the keyboard to run the paste-values shortcut: a thread hook on Excel's window thread
''' checks each key against g_FastPasteKc, and a low-level global hook only logs. SetHook_KeyBoard
''' returns False while the thread hook is already set; UnHook_KeyBoard removes both and zeroes the
''' handles so setup can run again. Both procedures pass keys on unchanged while g_EnableShortcutKey
''' is off.
''' </summary>
Module HookKeyBoard
    Private hHookProc_KeyBoard As Integer
    Private hHookProc_KeyBoard_LL As Integer
    ''' <summary>
    ''' The delegates live in module fields so the garbage collector cannot reclaim them while
    ''' Windows still calls through the hooks.
    ''' </summary>
    Private delegateProc_KeyBoard As HookScroll.HookProc = AddressOf my_KeyBoardproc
    Private delegateProc_KeyBoard_LL As HookScroll.HookProc = AddressOf my_KeyBoard_LLproc

    Function SetHook_KeyBoard()
        Dim hwnd As Integer
        Dim tid As Integer = 0
        Dim m As Integer
        If (hHookProc_KeyBoard <> 0) Then Return False
        hwnd = xlApp.Hwnd

        ' The return value is the thread that owns Excel's main window, so WH_KEYBOARD sees only
        ' keys sent to that thread; a thread hook in the own process takes a zero module handle.
        tid = API.GetWindowThreadProcessId(hwnd, tid)
        If (hHookProc_KeyBoard = 0) Then
            hHookProc_KeyBoard = HookScroll.SetWindowsHookEx(HookScroll.HookType.WH_KEYBOARD, delegateProc_KeyBoard, 0, tid)

        End If

        Dim thProcess As Process
        Dim thModule As ProcessModule
        thProcess = Process.GetCurrentProcess
        thModule = thProcess.MainModule

        ' A low-level hook with thread id 0 sees keys for the whole desktop and needs a module
        ' handle, taken here from the current process's main module.
        hHookProc_KeyBoard_LL = HookScroll.SetWindowsHookEx(HookScroll.HookType.WH_KEYBOARD_LL, delegateProc_KeyBoard_LL, API.GetModuleHandle(thModule.ModuleName), 0)

        Return True
    End Function
    Sub UnHook_KeyBoard()
        If (hHookProc_KeyBoard <> 0) Then
            HookScroll.UnhookWindowsHookEx(hHookProc_KeyBoard)
            hHookProc_KeyBoard = 0
        End If
        If (hHookProc_KeyBoard_LL <> 0) Then
            HookScroll.UnhookWindowsHookEx(hHookProc_KeyBoard_LL)
            hHookProc_KeyBoard_LL = 0
        End If
    End Sub

    Function my_KeyBoardproc(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
        Dim ctrl As Boolean
        Dim shift As Boolean
        Dim alt As Boolean
        Dim lp As Integer
        Dim rst As Integer = 0
        ' A negative nCode must be handed on without processing, as the hook contract requires.
        If nCode < 0 Then
            rst = HookScroll.CallNextHookEx(hHookProc_KeyBoard, nCode, wParam, lParam)
            Return rst
        End If
        If Not (g_EnableShortcutKey) Then
            rst = HookScroll.CallNextHookEx(hHookProc_KeyBoard, nCode, wParam, lParam)
            Return rst
        End If

        ' For WH_KEYBOARD, wParam is the virtual-key code; the > 0 test stops an unset key code of
        ' 0 from matching.
        If wParam = g_FastPasteKc.nkey And wParam > 0 Then
            lp = lParam.ToInt32
            PR("lp: " & lp)
            ctrl = False
            shift = False
            alt = False

            ' The high bit &H8000 of GetAsyncKeyState means the key is down now. Modifiers must
            ' match exactly, so Ctrl+Shift+F5 does not fire a Ctrl+F5 shortcut.
            If (API.GetAsyncKeyState(Windows.Forms.Keys.ControlKey) And &H8000) Then ctrl = True
            If (API.GetAsyncKeyState(Windows.Forms.Keys.ShiftKey) And &H8000) Then shift = True
            If (API.GetAsyncKeyState(Windows.Forms.Keys.Menu) And &H8000) Then alt = True
            If (g_FastPasteKc.isControl = ctrl And g_FastPasteKc.isShift = shift And g_FastPasteKc.isAlt = alt) Then
                ' Bit 31 of lParam is set on key release, so the paste runs once per press, on key
                ' up.
                If ((lp And &H80000000) <> 0) Then FastKey_PasteValue()
                ' Returning 1 swallows both the press and the release, so Excel does not also act
                ' on the key.
                rst = 1
                Return rst
            End If

        End If
        rst = HookScroll.CallNextHookEx(hHookProc_KeyBoard, nCode, wParam, lParam)
        Return rst
    End Function

    ''' <summary>
    ''' Only logs, and passes every key on to the next hook unchanged.
    ''' </summary>
    Function my_KeyBoard_LLproc(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
        Dim rst As Integer = 0
        If nCode < 0 Then
            rst = HookScroll.CallNextHookEx(hHookProc_KeyBoard_LL, nCode, wParam, lParam)
            Return rst
        End If
        ' In a low-level hook wParam is the keyboard message id, not the key code.
        If nCode = HookScroll.HookCode.HC_ACTION Then
            If Not (g_EnableShortcutKey) Then
                rst = HookScroll.CallNextHookEx(hHookProc_KeyBoard_LL, nCode, wParam, lParam)
                Return rst
            End If
            PR("LL wParam: " & wParam)


        End If
        rst = HookScroll.CallNextHookEx(hHookProc_KeyBoard_LL, nCode, wParam, lParam)
        Return rst
    End Function
End Module
