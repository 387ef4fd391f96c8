Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' 公式统计: the number of formula cells in the active sheet's used range, and how many of them
''' give an error value.
''' </summary>
Public Class Form_FormulaCount

    Private Sub Form_FormulaCount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CountFormulas()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CountFormulas()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub CountFormulas()
        Dim sh As Excel.Worksheet, rf As Excel.Range, nAll As Long, nErr As Long

        On Error Resume Next

        nAll = 0
        nErr = 0
        sh = GLB.xlApp.ActiveSheet
        If Not IsNothing(sh) Then
            ' SpecialCells fails when the sheet holds no formula, and rf then stays Nothing.
            rf = Nothing
            rf = sh.UsedRange.SpecialCells(Excel.XlCellType.xlCellTypeFormulas)
            If Not IsNothing(rf) Then
                For Each c As Excel.Range In rf.Cells
                    nAll += 1
                    If c.Errors(Excel.XlErrorChecks.xlEvaluateToError).Value Then nErr += 1
                Next
            End If
        End If
        TextBox1.Text = nAll.ToString
        TextBox2.Text = nErr.ToString
    End Sub

End Class
