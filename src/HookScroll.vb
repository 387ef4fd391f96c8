Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

''' <summary>
''' Hooks Excel's UI thread to notice scrollbar messages and mouse-wheel events. The hooks only set
''' a flag, and a background thread redraws the highlight, so no drawing happens inside a hook
''' callback.
''' </summary>
Module HookScroll


    'This is to use to detect all action for the active window.
    'the current solution will do draw  when got scroll(Vertical/horizztol) event(most likely click on the scroll bar)
    'but we do not have event yet for click on excel


    Public Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" _
    (ByVal idHook As Integer, _
    ByVal lpfn As HookProc, _
    ByVal hMod As IntPtr, _
    ByVal dwThreadId As Integer) _
    As Integer

    Public Declare Function UnhookWindowsHookEx Lib "user32" (ByVal idHook As Integer) As Integer
    Public Declare Function CallNextHookEx Lib "user32" (ByVal idHook As Integer, ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer

    ''' <summary>
    ''' Values match the Win32 hook identifiers. Only WH_CALLWNDPROCRET and WH_MOUSE are used here.
    ''' </summary>
    Public Enum HookType As Integer
        WH_MSGFILTER = (-1)
        WH_JOURNALRECORD = 0
        WH_JOURNALPLAYBACK = 1
        WH_KEYBOARD = 2
        WH_GETMESSAGE = 3
        WH_CALLWNDPROC = 4
        WH_CBT = 5
        WH_SYSMSGFILTER = 6
        WH_MOUSE = 7
        WH_HARDWARE = 8
        WH_DEBUG = 9
        WH_SHELL = 10
        WH_FOREGROUNDIDLE = 11
        WH_CALLWNDPROCRET = 12
        WH_KEYBOARD_LL = 13 'win2000 protably,not surpprt on win98(select include system process to be hooked for monitoring)
        WH_MOUSE_LL = 14 'win2000 protably,not surpprt on win98(select include system process to be hooked for monitoring)
    End Enum

    ''' <summary>
    ''' Several constant families share this enum, so one value has several names; 0 is
    ''' HCBT_MOVESIZE, PM_NOREMOVE, HC_ACTION and MSGF_DIALOGBOX. A value only has meaning for the
    ''' hook or call it came from.
    ''' </summary>
    Public Enum HookCode As Integer
        HCBT_MOVESIZE = 0
        HCBT_MINMAX = 1
        HCBT_QS = 2
        HCBT_CREATEWND = 3
        HCBT_DESTROYWND = 4
        HCBT_ACTIVATE = 5
        HCBT_CLICKSKIPPED = 6
        HCBT_KEYSKIPPED = 7
        HCBT_SYSCOMMAND = 8
        HCBT_SETFOCUS = 9
        PM_NOREMOVE = 0
        PM_REMOVE = 1
        PM_NOYIELD = 2
        HC_ACTION = 0
        HC_GETNEXT = 1
        HC_SKIP = 2
        HC_NOREMOVE = 3
        HC_NOREM = 3
        HC_SYSMODALON = 4
        HC_SYSMODALOFF = 5
        MSGF_DIALOGBOX = 0
        MSGF_MESSAGEBOX = 1
        MSGF_MENU = 2
        MSGF_SCROLLBAR = 5
        MSGF_NEXTWINDOW = 6
        MSGF_MAX = 8
        MSGF_USER = 4096
        MSGF_DDEMGR = &H8001
        'Lets define the HSHELL_ stuff because MS does not
        HSHELL_WINDOWCREATED = 1
        HSHELL_WINDOWDESTROYED = 2
        HSHELL_ACTIVATESHELLWINDOW = 3
        HSHELL_WINDOWACTIVATED = 4
        HSHELL_GETMINRECT = 5
        HSHELL_REDRAW = 6
        HSHELL_TASKMAN = 7
        HSHELL_LANGUAGE = 8
    End Enum

    Public Enum MsgType As Integer
        WM_KEYFIRST = &H100
        WM_KEYDOWN = &H100
        WM_KEYUP = &H101
        WM_CHAR = &H102
        WM_DEADCHAR = &H103
        WM_SYSKEYDOWN = &H104
        WM_SYSKEYUP = &H105
        WM_SYSCHAR = &H106
        WM_SYSDEADCHAR = &H107
        WM_INITDIALOG = &H110
        WM_COMMAND = &H111
        WM_SYSCOMMAND = &H112
        WM_TIMER = &H113
        WM_HSCROLL = &H114
        WM_VSCROLL = &H115
        WM_INITMENU = &H116
        WM_INITMENUPOPUP = &H117
        WM_MENUSELECT = &H11F
        WM_MENUCHAR = &H120
        WM_ENTERIDLE = &H121
        WM_CTLCOLORMSGBOX = &H132
        WM_CTLCOLOREDIT = &H133
        WM_CTLCOLORLISTBOX = &H134
        WM_CTLCOLORBTN = &H135
        WM_CTLCOLORDLG = &H136
        WM_CTLCOLORSCROLLBAR = &H137
        WM_CTLCOLORSTATIC = &H138
        ''' <summary>
        ''' 522 is &amp;H20A.
        ''' </summary>
        WM_MOUSEWHEEL = 522
        WM_MBUTTONDBLCLK = &H209
        WM_MBUTTONUP = &H208
        WM_MOUSEMOVE = &H200
        WM_LBUTTONDOWN = &H201
        WM_LBUTTONUP = &H202
        WM_LBUTTONDBLCLK = &H203
        WM_RBUTTONDOWN = &H204
        WM_RBUTTONUP = &H205
        WM_RBUTTONDBLCLK = &H206
        WM_MBUTTONDOWN = &H207
        ' Most used windows messages
        WM_USER = &H400
        WM_CREATE = &H1
        WM_DESTROY = &H2
        WM_MOVE = &H3
        WM_SIZE = &H5
        WM_ACTIVATE = &H6
        WM_SETFOCUS = &H7
        WM_KILLFOCUS = &H8
        WM_ENABLE = &HA
        WM_SETREDRAW = &HB
        WM_SETTEXT = &HC
        WM_GETTEXT = &HD
        WM_GETTEXTLENGTH = &HE
        WM_PAINT = &HF

        WM_CLOSE = &H10
        WM_QUERYENDSESSION = &H11
        WM_QUIT = &H12
        WM_QUERYOPEN = &H13
        WM_ERASEBKGND = &H14
        WM_SYSCOLORCHANGE = &H15
        WM_ENDSESSION = &H16
        WM_SHOWWINDOW = &H18
        WM_ACTIVATEAPP = &H1C
        WM_FONTCHANGE = &H1D
        WM_TIMECHANGE = &H1E
        WM_CANCELMODE = &H1F
        WM_SETCURSOR = &H20
        WM_MOUSEACTIVATE = &H21
        WM_CHILDACTIVATE = &H22
        WM_QUEUESYNC = &H23

        WM_GETMINMAXINFO = &H24
        WM_PAINTICON = &H26
        WM_ICONERASEBKGND = &H27
        WM_NEXTDLGCTL = &H28
        WM_SPOOLERSTATUS = &H2A
        WM_DRAWITEM = &H2B
        WM_MEASUREITEM = &H2C
        WM_VKEYTOITEM = &H2E
        WM_CHARTOITEM = &H2F
        WM_SETFONT = &H30
        WM_GETFONT = &H31
        WM_SETHOTKEY = &H32 'Windows NT/2000/XP: Sends a WM_SETHOTKEY message to a window to associate a hot key with the window. When the user presses the hot key, the system activates the window. 
        WM_GETHOTKEY = &H33 'windows xp
        WM_QUERYDRAGICON = &H37 'sent to minimized windows when the user drags the window with the mouse. Windows sends this message to a minimized (iconic) window that does not have a class icon. If this message returns NULL, the system displays the IDC_ICON resource icon. If this message returns a handle, the system displays the icon defined by the handle. It will not return icon !
        WM_COMPAREITEM = &H39

        WM_COMPACTING = &H41
        WM_WINDOWPOSCHANGING = &H46 'sent to a window whose size, position, or place in the Z order is about to change 
        WM_WINDOWPOSCHANGED = &H47
        WM_POWER = &H48
        WM_COPYDATA = &H4A
        WM_CANCELJOURNA = &H4B
        WM_NOTIFY = &H4E
        WM_INPUTLANGCHANGEREQUEST = 80 'is posted to the window with the focus when the user chooses a new input language
        WM_INPUTLANGCHANGE = 81 'is sent to the affected top-level window after the system has processed the message.
        WM_TCARD = &H52
        WM_HELP = &H53
        WM_USERCHANGED = &H54
        WM_NOTIFYFORMAT = &H55
        WM_CONTEXTMENU = &H7B
        WM_STYLECHANGING = &H7C
        WM_STYLECHANGED = &H7D
        WM_DISPLAYCHANGE = &H7E
        WM_GETICON = &H7F
        WM_SETICON = &H80

        WM_NCCREATE = &H81 'sent before the WM_CREATE message when a window is created
        WM_NCDESTROY = &H82
        WM_NCCALCSIZE = &H83
        WM_NCHITTEST = &H84
        WM_NCPAINT = &H85
        WM_NCACTIVATE = &H86
        WM_GETDLGCODE = &H87
        WM_NCMOUSEMOVE = &HA0
        WM_NCLBUTTONDOWN = &HA1
        WM_NCLBUTTONUP = &HA2
        WM_NCLBUTTONDBLCLK = &HA3
        WM_NCRBUTTONDOWN = &HA4
        WM_NCRBUTTONUP = &HA5
        WM_NCRBUTTONDBLCLK = &HA6
        WM_NCMBUTTONDOWN = &HA7
        WM_NCMBUTTONUP = &HA8
        WM_NCMBUTTONDBLCLK = &HA9

        SBM_SETPOS = &HE0 '/* not in win3.1 */
        SBM_GETPOS = &HE1 '/* not in win3.1 */
        SBM_SETRANGE = &HE2 '/* not in win3.1 */
        SBM_SETRANGEREDRAW = &HE6 '/* not in win3.1 */
        SBM_GETRANGE = &HE3 '/* not in win3.1 */
        SBM_ENABLE_ARROWS = &HE4 '/* not in win3.1 */
        SBM_SETSCROLLINFO = &HE9
        SBM_GETSCROLLINFO = &HEA
        SBM_GETSCROLLBARINFO = &HEB
    End Enum

    ''' <summary>
    ''' Fields are read in declared order by Marshal.PtrToStructure. Handles and params are 32-bit
    ''' Integer, so these layouts match the native ones when Excel runs as a 32-bit process.
    ''' </summary>
    Public Structure KeyboardLLHookStruct
        Public vkCode As Integer
        Public ScanCode As Integer
        Public Flags As Integer
        Public Time As Integer
        Public DwExtraInfo As Integer
    End Structure

    Public Structure MouseHookStruct
        Public PT As API.POINTAPI
        Public Hwnd As Integer
        Public WHitTestCode As Integer
        Public DwExtraInfo As Integer
    End Structure

    Public Structure MouseLLHookStruct
        Public PT As API.POINTAPI
        Public MouseData As Integer
        Public Flags As Integer
        Public Time As Integer
        Public DwExtraInfo As Integer
    End Structure

    Public Structure MSG
        Public hwnd As Integer
        Public message As Integer
        Public wParam As Integer
        Public lParam As Integer
        Public time As Integer
        Public pt As API.POINTAPI
    End Structure

    ''' <summary>
    ''' Field order follows the native CWPRETSTRUCT, which puts the result first. Reordering breaks
    ''' the read in my_WndProcRethookproc.
    ''' </summary>
    Public Structure CWPRETSTRUCT
        Public lResult As Integer
        Public lParam As Integer
        Public wParam As Integer
        Public message As Integer
        Public hwnd As Integer
    End Structure

    Public Structure CWPSTRUCT
        Public lParam As Integer
        Public wParam As Integer
        Public message As Integer
        Public hwnd As Integer
    End Structure

    Private hHookProc_WPCRet As Integer
    Private hHookProc_Mouse As Integer

    ''' <summary>
    ''' The delegates are kept in module fields for as long as the hooks exist. If only native code
    ''' held them, the garbage collector could free them and the next callback would call into freed
    ''' memory.
    ''' </summary>
    Private delegateProc_WPCRet As New HookProc(AddressOf my_WndProcRethookproc)
    Private delegateProc_Mouse As New HookProc(AddressOf my_Mousehookproc)

    Private m_GdiTH As System.Threading.Thread = Nothing
    ''' <summary>
    ''' Set to 1 by the hook callbacks on Excel's UI thread, then read and cleared by the drawing
    ''' thread.
    ''' </summary>
    Private hookevent_flag As Integer = 0

    ''' <summary>
    ''' Returns False only when both hooks are already installed. Otherwise it installs whichever is
    ''' missing and starts the drawing thread if it is not running.
    ''' </summary>
    Function SetHook_Scroll()
        If hHookProc_WPCRet <> 0 And hHookProc_Mouse <> 0 Then
            Return False
        End If

        Dim hwnd As Integer = GLB.xlApp.Hwnd
        Dim processId As Integer
        ' The hooks are bound to the thread that owns Excel's main window, so messages of other
        ' threads are not seen.
        Dim ThreadId As Integer = API.GetWindowThreadProcessId(hwnd, processId)

        ' A hook is installed only while its handle is 0, so repeated calls never stack a second
        ' hook. Passing 0 as the module handle works because the hook is thread-specific and its
        ' callback is in this process.
        If hHookProc_WPCRet = 0 Then
            hHookProc_WPCRet = SetWindowsHookEx(HookType.WH_CALLWNDPROCRET, _
            delegateProc_WPCRet, _
            0, ThreadId)
        End If

        If hHookProc_Mouse = 0 Then
            hHookProc_Mouse = SetWindowsHookEx(HookType.WH_MOUSE, _
            delegateProc_Mouse, _
            0, ThreadId)
        End If
        Hook_StartThread()
        Return True
    End Function

    ''' <summary>
    ''' Handles are reset to 0 so a later SetHook_Scroll installs fresh hooks.
    ''' </summary>
    Sub UnHook_Scroll()
        If hHookProc_WPCRet <> 0 Then
            UnhookWindowsHookEx(hHookProc_WPCRet)
            hHookProc_WPCRet = 0
        End If

        If hHookProc_Mouse <> 0 Then
            UnhookWindowsHookEx(hHookProc_Mouse)
            hHookProc_Mouse = 0
        End If
        Hook_EndThread()
    End Sub
    Private Function my_WndProcRethookproc(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
        Dim i As Integer = 0
        ' Negative codes must go straight to the next hook without being processed.
        If nCode < 0 Then
            i = CallNextHookEx(hHookProc_WPCRet, nCode, wParam, lParam)
        Else
            If nCode = 0 Then
                Try
                    ' For WH_CALLWNDPROCRET, lParam points to the CWPRETSTRUCT of a message the
                    ' window procedure has just handled, so the scroll has already taken effect.
                    Dim sCallWPR As CWPRETSTRUCT = CType(Marshal.PtrToStructure(lParam, GetType(CWPRETSTRUCT)), CWPRETSTRUCT)
                    ' Scrollbar controls send WM_HSCROLL and WM_VSCROLL to their parent, which
                    ' covers clicks and drags on Excel's bars.
                    If sCallWPR.message = MsgType.WM_HSCROLL Or sCallWPR.message = MsgType.WM_VSCROLL Then
                        hookevent_flag = 1
                        i = 0  ' we dont abort the pass up to chain 
                    End If
                Catch ex As Exception

                Finally

                End Try
            End If
            ' The message is always passed on, so other hooks in the chain still see it.
            i = CallNextHookEx(hHookProc_WPCRet, nCode, wParam, lParam)
        End If
        Return i
    End Function

    Private Function my_Mousehookproc(ByVal nCode As Integer, _
    ByVal wParam As Integer, _
    ByVal lParam As IntPtr) As Integer

        Dim i As Integer = 0
        If nCode < 0 Then
            i = CallNextHookEx(hHookProc_Mouse, nCode, wParam, lParam)
        Else
            If nCode = 0 Then
                ' For WH_MOUSE, wParam is the mouse message identifier.
                If wParam = MsgType.WM_MOUSEWHEEL Then
                    hookevent_flag = 1
                    i = 0
                End If
            End If
            i = CallNextHookEx(hHookProc_Mouse, nCode, wParam, lParam)
        End If
        Return i
    End Function

    Private Sub Hook_StartThread()
        ' At most one drawing thread runs.
        If m_GdiTH IsNot Nothing Then Return
        ' Cleared first so events from before the start do not trigger an immediate redraw.
        hookevent_flag = 0
        m_GdiTH = New System.Threading.Thread(AddressOf GDI_HLDraw_thread)
        m_GdiTH.Start()
        m_GdiTH.IsBackground = True
    End Sub

    Private Sub Hook_EndThread()
        If m_GdiTH IsNot Nothing Then
            m_GdiTH.Abort()
            m_GdiTH = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Polls the flag every 10 ms. After an event it waits another 50 ms so Excel can finish
    ''' scrolling and repainting, then redraws. A wheel turn is therefore redrawn roughly 50 to 60
    ''' ms later.
    ''' </summary>
    Private Sub GDI_HLDraw_thread()
        Comm.PR("GDI_HLDraw_thread  ")
        Dim ex As Exception
        Try
            While True
                System.Threading.Thread.Sleep(10)
                If hookevent_flag > 0 Then
                    System.Threading.Thread.Sleep(50)
                    ' Cleared before the redraw, so events arriving while it runs lead to a second
                    ' redraw.
                    hookevent_flag = 0
                    HighLight.GDI_Scroll_InHook()
                End If
            End While
        Catch ex
        End Try
        Comm.PR("GDI_HLDraw_thread has exit")
    End Sub

    ''' <summary>
    ''' The signature must match the native hook procedure: code, wParam and lParam in, and the
    ''' result passed back to Windows out.
    ''' </summary>
    Public Delegate Function HookProc(ByVal nCode As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer

End Module
