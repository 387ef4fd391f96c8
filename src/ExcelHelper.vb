Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Range helpers over the host's object model.
''' </summary>
Module ExcelHelper

    ''' <summary>The part of the selection inside the used range; Nothing when the selection is no range or misses it.</summary>
    Public Function GetSelectionValid() As Excel.Range
        Try
            Dim sel As Excel.Range = TryCast(GLB.xlApp.Selection, Excel.Range)
            If sel Is Nothing Then Return Nothing
            Return GLB.xlApp.Intersect(sel, sel.Worksheet.UsedRange)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>The range's values as a 1-based rows x columns array, also for one cell; empty cells are Nothing.</summary>
    Public Sub ReadRange(ByVal rng As Excel.Range, ByRef arr(,) As Object)
        Dim v As Object = rng.Value
        If IsArray(v) Then
            arr = v
        Else
            arr = Array.CreateInstance(GetType(Object), New Integer() {1, 1}, New Integer() {1, 1})
            arr(1, 1) = v
        End If
    End Sub

    ''' <summary>Writes arr(1..nRows, 1..nCols) as values from the range's first cell.</summary>
    Public Sub WriteRange(ByVal rng As Excel.Range, ByVal arr(,) As Object, ByVal nRows As Long, ByVal nCols As Long)
        rng.Cells(1, 1).Resize(nRows, nCols).Value = arr
    End Sub

    ''' <summary>The column letters of a cell, e.g. "AB".</summary>
    Public Function GetRangeColStr(ByVal cell As Excel.Range) As String
        Return Excel.Worksheet.ColumnLetters(cell.Column)
    End Function

    ''' <summary>The range without its first row; Nothing when it has one row.</summary>
    Public Function GetWithoutFirstRow(ByVal rng As Excel.Range) As Excel.Range
        If rng.Rows.Count <= 1 Then Return Nothing
        Return rng.Offset(1, 0).Resize(rng.Rows.Count - 1, rng.Columns.Count)
    End Function

    ''' <summary>An open workbook's sheet by their names; Nothing when either is not open.</summary>
    Public Function GetTargetWs(ByVal wbName As String, ByVal wsName As String) As Excel.Worksheet
        For Each wb As Excel.Workbook In GLB.xlApp.Workbooks
            If wb.Name = wbName Then
                For Each ws As Excel.Worksheet In wb.Worksheets
                    If ws.Name = wsName Then Return ws
                Next
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>The area the spotlight may paint on the sheet: all of its cells.</summary>
    Public Function FArea(ByVal ws As Object, ByVal rng As Excel.Range) As Excel.Range
        Return ws.Cells
    End Function

    ''' <summary>Excel's major version, e.g. 16.0.</summary>
    Public Function GetExcelVersion_ByApp() As Double
        Return Val(GLB.xlApp.Version)
    End Function

End Module
