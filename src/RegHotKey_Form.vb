''' <summary>
''' Hidden form whose window owns a system-wide hotkey, id 888, built from
''' RegKeyBoard.g_FastPasteKc. DoRegHotKey registers it and records success in m_isRegedKey; WndProc
''' turns WM_HOTKEY (&amp;H312) for id 888 into FastKey_PasteValue, and closing the form unregisters
''' the id.
''' </summary>
Public Class RegHotKey_Form
    Private m_isRegedKey As Boolean
    Declare Function RegisterHotKey Lib "user32" (ByVal hWnd As Integer, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
    Declare Function UnregisterHotKey Lib "user32" (ByVal hWnd As Integer, ByVal id As Integer) As Integer

    ''' <summary>
    ''' Modifier flags in the form RegisterHotKey expects; MOD_WIN and MOD_NOREPEAT are not used by
    ''' DoRegHotKey.
    ''' </summary>
    Enum fsModifoers As Integer
        MOD_ALT = 1
        MOD_CONTROL = 2
        MOD_SHIFT = 4
        MOD_WIN = 8

        MOD_NOREPEAT = &H4000
    End Enum
    Private Sub RegHotKey_Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        UnregisterHotKey(Me.Handle, 888)
    End Sub

    Private Sub RegHotKey_Form_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

    End Sub

    Public Sub DoRegHotKey()
        Dim fsModifiersv As Integer
        Dim nRet As Integer
        fsModifiersv = 0

        If (RegKeyBoard.g_FastPasteKc.isControl) Then
            ' The flags are distinct bits, so adding equals OR: Ctrl+Shift gives 2 + 4 = 6.
            fsModifiersv = fsModifiersv + fsModifoers.MOD_CONTROL
        End If

        If (RegKeyBoard.g_FastPasteKc.isShift) Then
            fsModifiersv = fsModifiersv + fsModifoers.MOD_SHIFT
        End If
        If (RegKeyBoard.g_FastPasteKc.isAlt) Then
            fsModifiersv = fsModifiersv + fsModifoers.MOD_ALT
        End If

        nRet = RegisterHotKey(Me.Handle, 888, fsModifiersv, RegKeyBoard.g_FastPasteKc.nkey)
        ' RegisterHotKey returns 0 on failure, for example when the combination is already
        ' registered elsewhere.
        If (nRet = 0) Then
            m_isRegedKey = False
        Else
            m_isRegedKey = True
        End If


    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case Is = &H312
                If (m.WParam.ToString.Equals("888")) Then
                    RegKeyBoard.FastKey_PasteValue()
                End If

        End Select
        ' Every message, the hotkey included, still reaches the base handler.
        MyBase.WndProc(m)
    End Sub
End Class
