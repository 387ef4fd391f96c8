' Switches Excel into a faster mode for bulk work and later restores the saved settings. The light
' pair saves and changes calculation and events; the full pair also turns off screen updating and
' the status bar. Both pairs share m_bSaved, so a second _Fast before a _Reset keeps the first
' snapshot and a _Reset with nothing saved does nothing. The alert pair saves nothing; its reset
' turns alerts on regardless of their earlier state.
Imports Excel = Microsoft.Office.Interop.Excel
Module EnFast

    Dim screenUpdateState As Boolean
    Dim statusBarState As Boolean
    Dim calcState
    Dim eventsState As Boolean
    Dim displayPageBreakState As Boolean
    ''' <summary>
    ''' True between a _Fast and its _Reset, so an already-changed state is never saved over the
    ''' real snapshot.
    ''' </summary>
    Dim m_bSaved As Boolean = False

    Public Sub AppSetting_Fast()
        On Error Resume Next
        Dim nxlApp As Excel.Application
        If m_bSaved Then
            Exit Sub
        End If
        nxlApp = xlApp

        calcState = nxlApp.Calculation
        eventsState = nxlApp.EnableEvents


        nxlApp.Calculation = Excel.XlCalculation.xlCalculationManual
        nxlApp.EnableEvents = False
        nxlApp = Nothing
        m_bSaved = True
    End Sub
    Public Sub AppSetting_Reset()
        On Error Resume Next
        Dim nxlApp As Excel.Application
        If Not m_bSaved Then
            Exit Sub
        End If
        nxlApp = xlApp
        ' calcState is untyped and holds the XlCalculation value read by the last _Fast call.
        nxlApp.Calculation = calcState
        nxlApp.EnableEvents = eventsState

        nxlApp = Nothing
        m_bSaved = False
    End Sub

    Public Sub AppAlert_Fast()
        xlApp.DisplayAlerts = False
    End Sub
    Public Sub AppAlert_Reset()
        xlApp.DisplayAlerts = True
    End Sub

    Public Sub AppSettingFull_Fast()
        On Error Resume Next
        Dim nxlApp As Excel.Application
        If m_bSaved Then
            Exit Sub
        End If
        nxlApp = xlApp
        screenUpdateState = nxlApp.ScreenUpdating
        statusBarState = nxlApp.DisplayStatusBar
        calcState = nxlApp.Calculation
        eventsState = nxlApp.EnableEvents

        nxlApp.ScreenUpdating = False
        nxlApp.DisplayStatusBar = False
        nxlApp.Calculation = Excel.XlCalculation.xlCalculationManual
        nxlApp.EnableEvents = False

        nxlApp = Nothing
        m_bSaved = True
    End Sub
    Public Sub AppSettingFull_Reset()
        On Error Resume Next
        Dim nxlApp As Excel.Application
        If Not m_bSaved Then
            Exit Sub
        End If
        nxlApp = xlApp
        ' These two fields are written only by AppSettingFull_Fast.
        nxlApp.ScreenUpdating = screenUpdateState
        nxlApp.DisplayStatusBar = statusBarState
        nxlApp.Calculation = calcState
        nxlApp.EnableEvents = eventsState

        nxlApp = Nothing
        m_bSaved = False
    End Sub

End Module
