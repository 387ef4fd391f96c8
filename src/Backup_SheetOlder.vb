Module Backup_SheetOlder
    Private Const m_BackupSheetName As String = "VelnoMex-Backup-N4kgHiK7N2lqA"
    Public Function ClearBackupSheet(ByVal wb As Microsoft.Office.Interop.Excel.Workbook)
        On Error GoTo ErrorHandler
        Dim i As Long
        ' Scans from the last sheet down so a deletion never shifts indexes still to be checked;
        ' the loop stops after the first match.
        For i = wb.Worksheets.Count To 1 Step -1
            If wb.Worksheets(i).name = m_BackupSheetName Then
                ' If the workbook had no unsaved changes beforehand, it is saved again so that
                ' removing the sheet does not leave it marked as modified.
                Dim bSave As Boolean = wb.Saved
                '请注意这里要人工控制Displayalert,否则将弹出是否删除的对话框
                GLB.xlApp.DisplayAlerts = False
                wb.Worksheets(i).Visible = True
                wb.Worksheets(i).delete()
                GLB.xlApp.DisplayAlerts = True
                If bSave Then
                    wb.Save()
                    wb.Saved = True
                End If
                Exit For

            End If
        Next
        Exit Function
ErrorHandler:
        ' Alerts are restored here because an error can skip the restore that follows the
        ' deletion.
        GLB.xlApp.DisplayAlerts = True
        Comm.PR("ClearBackupSheet: " & Err.Description)
    End Function
End Module
