' A Windows form whose button starts a one-second timer, plus a helper that shows a named VBA user
' form in an Excel workbook. The helper adds a temporary standard module holding a macro that
' opens the form modelessly, runs it through GLB.xlApp, then removes the module. On failure it
' removes the module and reports the error through ModUtility.ShowStateBoth.
Imports Microsoft.Office.Interop
Imports Microsoft.Vbe.Interop

Public Class FrmWndDetc
    Private Sub FHook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Function StartDetc()
        ' Interval is in milliseconds, so 1000 gives one tick per second.
        Timer1.Interval = 1000
        Timer1.Start()
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        StartDetc()
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    Private Function IsFrmWndRunning(ByVal wb As Microsoft.Office.Tools.Excel.Workbook, ByVal funName As String) As Integer
        Dim vbcmp As VBComponent
        On Error GoTo errr
        Dim p As VBComponent
        With wb.VBProject
            ' From here on, errors jump to label 2 so the added module is removed before
            ' reporting.
            On Error GoTo 2
            p = .VBComponents.Add(vbext_ComponentType.vbext_ct_StdModule)
            p.CodeModule.InsertLines(1, "Sub VelnoMex_ShowFrm(byref s as string)")
            p.CodeModule.InsertLines(2, "On Error Resume Next")
            p.CodeModule.InsertLines(3, "VBA.UserForms.Add(s).show vbmodless")
            p.CodeModule.InsertLines(4, "End Sub")
            ' The macro is addressed by the generated module name, and funName is passed as the
            ' form name.
            GLB.xlApp.Run(p.Name & ".VelnoMex_ShowFrm", funName)
            .VBComponents.Remove(p)
        End With
        Exit Function
2:
        ' The error is kept before On Error clears it, so the report names it.
        Dim errNo As Integer = Err.Number, errDesc As String = Err.Description
        ' Resume Next keeps a failing Remove from raising again, such as when p was never added.
        On Error Resume Next
        wb.VBProject.VBComponents.Remove(p)
        Err.Number = errNo
        Err.Description = errDesc
errr:
        ModUtility.ShowStateBoth("状态:窗体 " & funName & ",执行失败(错误号:" & Err.Number & "): " & Err.Description)
        Exit Function
    End Function
End Class
