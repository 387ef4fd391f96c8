Imports System.Runtime.InteropServices

''' <summary>
''' Win32 declarations. They need Windows: on other systems a call fails.
''' </summary>
Module API

    ''' <summary>
    ''' Matches the Win32 RECT layout field for field, so GetWindowRect and GetClientRect can fill
    ''' it through ByRef. The field order must not change, because sequential layout maps fields by
    ''' position.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    ''' <summary>
    ''' Passed ByRef so ScreenToClient and ClientToScreen convert the x, y pair in place.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure

    ''' <summary>
    ''' Auto marshals the two strings as ANSI or Unicode to match the export Windows picks. The call
    ''' returns 0 when no window matches.
    ''' </summary>
    Public Declare Auto Function FindWindowEx Lib "user32" (ByVal hWnd1 As Integer, ByVal hWnd2 As Integer, ByVal lpsz1 As String, ByVal lpsz2 As String) As Integer
    Public Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    Public Declare Function GetClientRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    Public Declare Function ScreenToClient Lib "user32" (ByVal hwnd As Integer, ByRef lpPoint As POINTAPI) As Integer
    Public Declare Function ClientToScreen Lib "user32" (ByVal hwnd As Integer, ByRef lpPoint As POINTAPI) As Integer
    ''' <summary>
    ''' A device context obtained here must be handed back through ReleaseDC with the same window
    ''' handle.
    ''' </summary>
    Public Declare Function GetWindowDC Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
    Public Declare Function GetActiveWindow Lib "user32" () As Integer
    ''' <summary>
    ''' The high bit of the result, a negative Short, means the key is down at the moment of the
    ''' call.
    ''' </summary>
    Public Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Short
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Public Declare Auto Function GetModuleHandle Lib "kernel32" (ByVal lpModuleName As String) As IntPtr
    ''' <summary>
    ''' Pens and brushes made here stay allocated until DeleteObject frees them. An object still
    ''' selected into a DC should first be swapped out with the handle SelectObject returned.
    ''' </summary>
    Public Declare Function CreatePen Lib "gdi32" (ByVal nPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
    Public Declare Function CreateSolidBrush Lib "gdi32" (ByVal crColor As Integer) As Integer
    Public Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer
    ''' <summary>
    ''' SetROP2 returns the previous mix mode, which can be set back when drawing ends.
    ''' </summary>
    Public Declare Function SetROP2 Lib "gdi32" (ByVal hdc As Integer, ByVal nDrawMode As Integer) As Integer
    Public Declare Function Rectangle Lib "gdi32" (ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer
    ''' <summary>
    ''' A result above 32 means the shell started the operation.
    ''' </summary>
    Public Declare Auto Function ShellExecute Lib "shell32" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

End Module
