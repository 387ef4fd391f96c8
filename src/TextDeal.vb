Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' 文本提取 / 文本过滤: keeps in each cell of the valid selection only the characters of the checked kinds,
''' or removes them, in place. The kinds are the bits of g_TextBit, set by the ribbon's five check boxes.
''' </summary>
Module TextDeal

    ''' <summary>The checked kinds: blank 1, sign 2, number 4, English 8, Chinese 16.</summary>
    Public g_TextBit As Integer = 0
    Public g_TextBlank As Boolean = False
    Public g_TextSign As Boolean = False
    Public g_TextNum As Boolean = False
    Public g_TextEnglish As Boolean = False
    Public g_TextChinese As Boolean = False

    ''' <summary>
    ''' The kind of one character as its g_TextBit bit. Blank is white space (also the full-width space), number a
    ''' decimal digit, English a letter A-Z/a-z, Chinese a character in U+4E00..U+9FFF; every other character
    ''' (punctuation, symbols, other scripts) is a sign.
    ''' </summary>
    Private Function CharKind(ByVal s As String, ByVal i As Integer) As Integer
        Dim c As Char = s(i)
        If Char.IsWhiteSpace(c) Then Return 1
        If Char.IsDigit(c) Then Return 4
        If (c >= "A"c And c <= "Z"c) Or (c >= "a"c And c <= "z"c) Then Return 8
        If EasyInputDataAlg.IsChineseLetter(s, i) Then Return 16
        Return 2
    End Function

    ''' <summary>The text with the characters of the kinds in mask kept (keep True) or removed (keep False).</summary>
    Private Function TextPick(ByVal s As String, ByVal mask As Integer, ByVal keep As Boolean) As String
        Dim sb As New System.Text.StringBuilder()
        For i As Integer = 0 To s.Length - 1
            If ((CharKind(s, i) And mask) <> 0) = keep Then sb.Append(s(i))
        Next
        Return sb.ToString()
    End Function

    ' 文本提取
    Public Sub TextGet_act()
        TextDo(True)
    End Sub

    ' 文本过滤
    Public Sub TextFilter_act()
        TextDo(False)
    End Sub

    Private Sub TextDo(ByVal keep As Boolean)
        On Error Resume Next
        ' Nothing checked: the cells stay as they are.
        If g_TextBit = 0 Then Exit Sub
        Dim rg As Excel.Range = ExcelHelper.GetSelectionValid()
        If rg Is Nothing Then Exit Sub
        For Each area As Excel.Range In rg.Areas
            Dim v_tmp(,) As Object = Nothing
            ExcelHelper.ReadRange(area, v_tmp)
            Dim n_row As Long = area.Rows.Count, n_col As Long = area.Columns.Count
            For i As Long = 1 To n_row
                For j As Long = 1 To n_col
                    ' Empty cells are skipped; numbers are handled in their string form.
                    If v_tmp(i, j) Is Nothing Then Continue For
                    v_tmp(i, j) = TextPick(v_tmp(i, j).ToString, g_TextBit, keep)
                Next
            Next
            ExcelHelper.WriteRange(area, v_tmp, n_row, n_col)
        Next
    End Sub

End Module
