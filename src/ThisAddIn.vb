Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core

''' <summary>
''' The add-in's start: the host sets Application, raises Startup and Shutdown, and asks for the ribbon
''' object and the automation object.
''' </summary>
Public Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Startup
        GLB.xlApp = Me.Application
        Backup_Init()
        HL_init()
        PT_init()
        FocusSame_Init()
        MouseRec_init()
        EasyInput_Init()
        AddRightBar()
        UserData_Check()
        AddHandler xlApp.SheetSelectionChange, AddressOf Application_SheetSelectionChange
        ' Last: the hot key needs Windows, and where it fails the rest has started.
        InitRegKey()
    End Sub

    ''' <summary>Hands each selection change to the tracking tools. The two painting tools first put
    ''' back their fills in the reverse order of painting, so neither saves the other's paint as a
    ''' cell's own colour.</summary>
    Private Sub Application_SheetSelectionChange(ByVal Sh As Object, ByVal Target As Excel.Range)
        FocusSame_Clear()
        HL_Clear()
        HL_SelectionChange(Sh, Target)
        PT_SelectionChange(Sh, Target)
        FocusSame_SelectionChange(Sh, Target)
        MouseRec_SelectionChange()
        EasyInput_SelectionChange(Sh, Target)
    End Sub

    ''' <summary>The automation object VBA reaches as Application.COMAddIns("VelnoMex").Object.</summary>
    Protected Overrides Function RequestComAddInAutomationService() As Object
        If m_utilities Is Nothing Then m_utilities = New AddInUtilities()
        Return m_utilities
    End Function
    Private m_utilities As AddInUtilities

    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shutdown
        RemoveHandler xlApp.SheetSelectionChange, AddressOf Application_SheetSelectionChange
        StopRegKey()
        HL_Stop()
        PT_Stop()
        FocusSame_Stop()
        ClearRightBar()
    End Sub

    Protected Overrides Function CreateRibbonExtensibilityObject() As IRibbonExtensibility
        Return New UserUI
    End Function

End Class
