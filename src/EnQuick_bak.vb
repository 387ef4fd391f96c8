' Speeds up Excel work by saving the application's display, calculation and event settings and
' then switching them off; AppSetting_Reset writes the saved values back, so AppSetting_Fast must
' run first on the same instance.
Imports Microsoft.Office.Interop.Excel

Public Class EnQuick_bak
#Region "应用设置(提速——关闭屏幕更新)"
    Dim screenUpdateState As Boolean
    Dim statusBarState As Boolean
    Dim calcState
    Dim eventsState As Boolean
    Dim displayPageBreakState As Boolean

    Sub AppSetting_Fast()
        With GLB.xlApp
            screenUpdateState = .ScreenUpdating
            statusBarState = .DisplayStatusBar
            calcState = .Calculation
            eventsState = .EnableEvents
            .ScreenUpdating = False
            .DisplayStatusBar = False
            ' Manual mode stops formulas recalculating after every cell write.
            .Calculation = XlCalculation.xlCalculationManual
            .EnableEvents = False
        End With
    End Sub
    Sub AppSetting_Reset()
        With GLB.xlApp
            .ScreenUpdating = screenUpdateState
            .DisplayStatusBar = statusBarState
            .Calculation = calcState
            .EnableEvents = eventsState
        End With
    End Sub
#End Region
End Class
