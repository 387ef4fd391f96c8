Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' 公式查找: lists the formula cells of the active sheet (address, formula); picking a row
''' selects that cell.
''' </summary>
Public Class Form_FormualFind

    Private Sub Form_FormualFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FindFormulas()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FindFormulas()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub FindFormulas()
        Dim sh As Excel.Worksheet, rf As Excel.Range, it As ListViewItem

        On Error Resume Next

        ListView1.Items.Clear()
        Label1.Text = "共 0 个公式"
        sh = GLB.xlApp.ActiveSheet
        If IsNothing(sh) Then Exit Sub

        ' SpecialCells fails when the sheet holds no formula, and rf then stays Nothing.
        rf = Nothing
        rf = sh.UsedRange.SpecialCells(Excel.XlCellType.xlCellTypeFormulas)
        If IsNothing(rf) Then Exit Sub

        For Each c As Excel.Range In rf.Cells
            it = ListView1.Items.Add(c.Address(False, False))
            it.SubItems.Add(c.Formula)
            ' The cell itself is kept, so a pick still finds it after the user moves to another sheet.
            it.Tag = c
        Next
        Label1.Text = "共 " & ListView1.Items.Count & " 个公式"
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim c As Excel.Range

        On Error Resume Next

        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        c = ListView1.SelectedItems(0).Tag
        c.Worksheet.Activate()
        c.Select()
    End Sub

End Class
