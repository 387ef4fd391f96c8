' Click handlers for command bar buttons pass each button's Tag to Ribbon_ExecMod, first filling
' g_FunDic through InitMacroBox if it is empty.
Imports Microsoft.Office.Core
Imports System.Collections.Generic
Module RightBar


    Public ctlList As List(Of CommandBarButton)

    Public Sub menuCommand_Click(ByVal Ctrl As CommandBarButton, _
                      ByRef CancelDefault As Boolean)

        ' With errors suppressed, failures inside the handler do not propagate out of the click
        ' event.
        On Error Resume Next

        Dim s1 As String
        Dim Res As Boolean

        s1 = Ctrl.Tag


        Comm.PR("rightBar exec: " & s1)
        If g_FunDic.Count <= 0 Then
            InitMacroBox()
        End If
        Res = Ribbon_ExecMod(s1)
        ' Runs only when Ribbon_ExecMod reports success.
        If Res Then xlApp.ActiveWorkbook.RemovePersonalInformation = False
    End Sub



    ''' <summary>
    ''' Its body is identical to menuCommand_Click.
    ''' </summary>
    Public Sub menuCommand_Click11(ByVal Ctrl As CommandBarButton, _
                      ByRef CancelDefault As Boolean)

        On Error Resume Next

        Dim s1 As String
        Dim Res As Boolean

        s1 = Ctrl.Tag


        Comm.PR("rightBar exec: " & s1)
        If g_FunDic.Count <= 0 Then
            InitMacroBox()
        End If
        Res = Ribbon_ExecMod(s1)
        If Res Then xlApp.ActiveWorkbook.RemovePersonalInformation = False
    End Sub


End Module
