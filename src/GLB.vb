''' <summary>
''' 全局对象: the host Application, the add-in folder and the single-instance windows.
''' </summary>
Module GLB
    Public xlApp As Microsoft.Office.Interop.Excel.Application
    Public Dlg_MacroBox As MacroBox
    Public Dlg_Favorite As Favorite

    ''' <summary>
    ''' The folder of VelnoMex.dll, without a trailing separator. Tools\, Help\, Config\ and Backup\ sit
    ''' under it.
    ''' </summary>
    Public ReadOnly Property AppPath As String
        Get
            Return IO.Path.GetDirectoryName(GetType(GLB).Assembly.Location)
        End Get
    End Property
End Module
