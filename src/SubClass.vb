' Replaces the Excel main window's procedure with SubWndProc and keeps the previous one so every
' message can be passed on to it. StartSubClass must run before StopSubClass, because StopSubClass
' puts back whatever PrevWndProc holds. Both pick the 64-bit or 32-bit API by pointer size.
Imports System.Runtime.InteropServices
Module SubClass


  Public Delegate Function FUN_SubWndProc(ByVal hwnd As IntPtr, ByVal MSG As IntPtr, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr '回调函数需要独立位于模块中

  Public Const WM_MOVE  As Integer = &H3
  ''' <summary>
  ''' -4 is the Win32 index that selects the window procedure slot.
  ''' </summary>
  Public Const GWL_WNDPROC& = (-4)

  ''' <summary>
  ''' Marshals the delegate as a native function pointer and returns the previous procedure wrapped
  ''' as a delegate.
  ''' </summary>
  Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As IntPtr, _
                                                                      ByVal nIndex As IntPtr, _
                                                                      ByVal dwNewLong As FUN_SubWndProc) _
                                                                      As FUN_SubWndProc
  ''' <summary>
  ''' In a 64-bit process only SetWindowLongPtr replaces the pointer-sized window procedure.
  ''' </summary>
  Declare Function SetWindowLongPtr Lib "user32" Alias "SetWindowLongPtrA" (ByVal hwnd As IntPtr, _
                                                                            ByVal nIndex As IntPtr, _
                                                                            ByVal dwNewLong As FUN_SubWndProc) _
                                                                            As FUN_SubWndProc

  Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal lpPrevWndFunc As FUN_SubWndProc, _
                                                                        ByVal hwnd As IntPtr, _
                                                                        ByVal MSG As IntPtr, _
                                                                        ByVal wParam As IntPtr, _
                                                                        ByVal lParam As IntPtr) _
                                                                        As IntPtr
  Public PrevWndProc As FUN_SubWndProc '储存原来的窗口过程(函数指针)

  ''' <summary>
  ''' A module-level field keeps this delegate reachable for as long as native code may call back
  ''' through it.
  ''' </summary>
  Public NewWndProc As New FUN_SubWndProc(AddressOf SubWndProc) '生成新的窗口过程(函数指针)

  Function SubWndProc(ByVal hwnd As IntPtr, ByVal MSG As IntPtr, ByVal wParam As IntPtr, ByVal lParam As IntPtr _
                     ) As IntPtr

      ' Neither branch does anything, so every message, WM_MOVE included, reaches the previous
      ' procedure unchanged.
      Select Case MSG

          Case WM_MOVE

          Case Else

      End Select

      ' The result is whatever the previous window procedure returns.
      SubWndProc = CallWindowProc(PrevWndProc, hwnd, MSG, wParam, lParam)

  End Function

  Public Sub StartSubClass()

    ' An IntPtr of 8 bytes means a 64-bit process.
    If IntPtr.Size = 8 Then
      PrevWndProc = SetWindowLongPtr(GLB.xlApp.Hwnd, GWL_WNDPROC, NewWndProc)
    Else
      PrevWndProc = SetWindowLong(GLB.xlApp.Hwnd, GWL_WNDPROC, NewWndProc)
    End If

  End Sub
  Sub StopSubClass()

    If IntPtr.Size = 8 Then
      SetWindowLongPtr(xlApp.Hwnd, GWL_WNDPROC, PrevWndProc)
    Else
      SetWindowLong(xlApp.Hwnd, GWL_WNDPROC, PrevWndProc)
    End If

  End Sub


End Module
