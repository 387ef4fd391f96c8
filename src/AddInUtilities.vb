Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The add-in's automation object (Application.COMAddIns("VelnoMex").Object): what VBA callers reach, such as the
''' VelnoMex_UndoCall macro of Backup\VelnoMex_Undo.xlam that Excel's Undo runs.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)>
Public Class AddInUtilities
    Implements IAddInUtilities

    ''' <summary>The user picks a .csv or .txt file; its rows are written into the active sheet from the active cell.</summary>
    Public Sub ImportData() Implements IAddInUtilities.ImportData
        On Error GoTo L0
        Dim cell As Excel.Range = GLB.xlApp.ActiveCell
        If cell Is Nothing Then Exit Sub
        Dim file As String
        Using dlg As New OpenFileDialog With {.Title = "导入数据", .Filter = "数据文件 (*.csv;*.txt)|*.csv;*.txt"}
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            file = dlg.FileName
        End Using

        Dim rows As New List(Of String())
        Using p As New Microsoft.VisualBasic.FileIO.TextFieldParser(file, System.Text.Encoding.Default)
            ' A .csv is split at commas, a .txt at tabs.
            p.SetDelimiters(If(IO.Path.GetExtension(file).ToLower = ".csv", ",", vbTab))
            p.HasFieldsEnclosedInQuotes = True
            While Not p.EndOfData
                rows.Add(p.ReadFields())
            End While
        End Using
        If rows.Count = 0 Then Exit Sub

        Dim nCols As Integer = rows.Max(Function(r) r.Length)
        Dim v(,) As Object = CType(Array.CreateInstance(GetType(Object), {rows.Count, nCols}, {1, 1}), Object(,))
        For i As Integer = 0 To rows.Count - 1
            For j As Integer = 0 To rows(i).Length - 1
                v(i + 1, j + 1) = rows(i)(j)
            Next
        Next
        ExcelHelper.WriteRange(cell, v, rows.Count, nCols)
        Exit Sub
L0:
        MSGTT("导入数据失败：" & Err.Description, MsgBoxStyle.OkOnly, "表格助手")
    End Sub

    ''' <summary>Excel's Undo of an add-in job: takes the last backup back.</summary>
    Public Function VelnoMex_UndoCall() As Object Implements IAddInUtilities.VelnoMex_UndoCall
        Backup_Sheet.undo_proc()
        Return True
    End Function
End Class
