' Compares two Excel ranges picked in Textbox_rng1 and Textbox_rng2, either cell by cell or row by
' row, and lets the user select, colour or export the values found in only one area or in both.
' Button8_Click checks the inputs and calls DoCmp_Value, which builds a value-to-addresses
' dictionary for each area with InitDic_ByRange_Cell or InitDic_ByRange_Row. It then sorts the
' keys into four address lists and three list boxes. The link labels and Button1/Button2 read
' those lists back through ShowSelect and SetColorSelect, and Button4 copies the list box text to
' the sheet, so a comparison must run first for them to find data. All methods except
' Button7_Click run under On Error Resume Next, so a failing statement is skipped rather than
' reported.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop

Public Class SameOrDifferent_Form
    ''' <summary>
    ''' Each entry is a comma-joined string of absolute addresses for one distinct key. The Only
    ''' lists hold keys found in just area 1 or area 2, and the All lists hold keys found in both,
    ''' each with the addresses from its own area.
    ''' </summary>
    Dim m_LstOnly1 As New List(Of String)
    Dim m_LstOnly2 As New List(Of String)
    Dim m_LstAll1 As New List(Of String)
    Dim m_LstAll2 As New List(Of String)
    ''' <summary>
    ''' Clips the pick to the sheet's used range and shows its column count; for example picking A:C
    ''' on a sheet used in A1:B20 becomes A1:B20 and shows (2列). If the pick lies wholly outside the
    ''' used range, Intersect gives Nothing and the label stays empty.
    ''' </summary>
    Private Sub Textbox_rng2_RangeChanged(sender As Object, e As System.EventArgs) Handles Textbox_rng2.RangeChanged
        On Error Resume Next
        lbl_r2.Text = ""
        Dim rng As Range = Textbox_rng2.m_Range
        If rng Is Nothing Then Exit Sub

        rng = xlApp.Intersect(rng.Worksheet.UsedRange, rng)
        If rng Is Nothing Then Exit Sub

        Textbox_rng2.SetRange(rng)
        lbl_r2.Text = "(" & rng.Columns.Count & "列)"
    End Sub

    ''' <summary>
    ''' Same clipping and column count as for area 2, applied to area 1.
    ''' </summary>
    Private Sub Textbox_rng1_RangeChanged(sender As Object, e As System.EventArgs) Handles Textbox_rng1.RangeChanged
        On Error Resume Next
        lbl_r1.Text = ""
        Dim rng As Range = Textbox_rng1.m_Range
        If rng Is Nothing Then Exit Sub

        rng = xlApp.Intersect(rng.Worksheet.UsedRange, rng)
        If rng Is Nothing Then Exit Sub

        Textbox_rng1.SetRange(rng)
        lbl_r1.Text = "(" & rng.Columns.Count & "列)"
    End Sub

    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        On Error Resume Next
        Dim rng1 As Range = Textbox_rng1.m_Range
        If rng1 Is Nothing Then
            MSGTT("区域1未选择单元格", vbOKOnly, "表格助手")
            Exit Sub
        End If
        Dim rng2 As Range = Textbox_rng2.m_Range
        If rng2 Is Nothing Then
            MSGTT("区域2未选择单元格", vbOKOnly, "表格助手")
            Exit Sub
        End If
        ' With CheckBox1 ticked, both areas go through GetWithoutFirstRow, and if either result is
        ' Nothing the comparison is abandoned.
        If Me.CheckBox1.Checked Then
            rng1 = GetWithoutFirstRow(rng1)
            rng2 = GetWithoutFirstRow(rng2)
            If rng1 Is Nothing Or rng2 Is Nothing Then
                MSGTT("排除了标题后的单元格无效", vbOKOnly, "表格助手")
                Exit Sub
            End If
        End If

        ' If neither radio button is checked, iMode keeps 0 and the cell-by-cell comparison runs.
        Dim iMode As Integer = 0 '0:逐个单元格  1:整行
        If Me.RadioButton1.Checked Then iMode = 0
        If Me.RadioButton2.Checked Then iMode = 1

        If iMode = 0 Then
            Me.DoCmp_Value(rng1, rng2, False)
        Else
            ' A row key joins every column, so rows from areas of different widths could never
            ' match, and a single column is turned away.
            If rng1.Columns.Count <> rng2.Columns.Count Then
                MSGTT("整行比较，两个区域的列数必须一致", vbOKOnly, "表格助手")
                Exit Sub
            End If
            If rng1.Columns.Count = 1 Then
                MSGTT("整行比较，区域列数要求至少2列", vbOKOnly, "表格助手")
                Exit Sub
            End If
            Me.DoCmp_Value(rng1, rng2, True)
        End If

    End Sub


    ''' <summary>
    ''' 对比操作
    ''' </summary>
    Sub DoCmp_Value(ByVal r1 As Range, ByVal r2 As Range, ByVal isCmpRow As Boolean)
        ' Earlier results are cleared first, so the lists and boxes show only the latest run. Keys
        ' are compared as exact strings with the dictionary's default comparer, so case and
        ' spacing matter.
        On Error Resume Next

        m_LstOnly1.Clear()
        m_LstOnly2.Clear()
        m_LstAll1.Clear()
        m_LstAll2.Clear()
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox3.Items.Clear()

        Dim dic1 As New Dictionary(Of String, String)
        Dim dic2 As New Dictionary(Of String, String)
        If isCmpRow Then
            Me.InitDic_ByRange_Row(r1, dic1)
            Me.InitDic_ByRange_Row(r2, dic2)
        Else
            Me.InitDic_ByRange_Cell(r1, dic1)
            Me.InitDic_ByRange_Cell(r2, dic2)
        End If

        Dim lst1 As List(Of String) = dic1.Keys.ToList()
        Dim lst2 As List(Of String) = dic2.Keys.ToList()

        Dim key As String
        Dim addr As String
        
        ' Example: area 1 holds a, b, a and area 2 holds b, c; a goes to ListBox1 with
        ' "$A$1,$A$3", b goes to ListBox3, and the second pass puts c in ListBox2.
        For i As Integer = 0 To lst1.Count - 1
            key = lst1(i)
            addr = dic1(key)
            If dic2.ContainsKey(key) Then
                m_LstAll1.Add(addr)
                ListBox3.Items.Add(key)
            Else
                m_LstOnly1.Add(addr)
                ListBox1.Items.Add(key)
            End If
        Next

        ' This pass records only the area-2 addresses of common keys, so ListBox3 never gets a
        ' common key a second time.
        For i As Integer = 0 To lst2.Count - 1
            key = lst2(i)
            addr = dic2(key)
            If dic1.ContainsKey(key) Then
                m_LstAll2.Add(addr)
            Else
                m_LstOnly2.Add(addr)
                ListBox2.Items.Add(key)
            End If
        Next

    End Sub

    ''' <summary>
    ''' 对比操作
    ''' </summary>
    Sub DoCmp_Row(ByVal r1 As Range, ByVal r2 As Range)
        ' Performs the same split as DoCmp_Value with isCmpRow True, always keying whole rows.
        On Error Resume Next

        m_LstOnly1.Clear()
        m_LstOnly2.Clear()
        m_LstAll1.Clear()
        m_LstAll2.Clear()
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox3.Items.Clear()

        Dim dic1 As New Dictionary(Of String, String)
        Call InitDic_ByRange_Row(r1, dic1)

        Dim dic2 As New Dictionary(Of String, String)
        Call InitDic_ByRange_Row(r2, dic2)

        Dim lst1 As List(Of String) = dic1.Keys.ToList()
        Dim lst2 As List(Of String) = dic2.Keys.ToList()

        Dim key As String
        Dim addr As String

        For i As Integer = 0 To lst1.Count - 1
            key = lst1(i)
            addr = dic1(key)
            If dic2.ContainsKey(key) Then
                m_LstAll1.Add(addr)
                ListBox3.Items.Add(key)
            Else
                m_LstOnly1.Add(addr)
                ListBox1.Items.Add(key)
            End If
        Next

        For i As Integer = 0 To lst2.Count - 1
            key = lst2(i)
            addr = dic2(key)
            If dic1.ContainsKey(key) Then
                m_LstAll2.Add(addr)
            Else
                m_LstOnly2.Add(addr)
                ListBox2.Items.Add(key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Maps each distinct cell value text to the absolute addresses of the cells holding it. dic is
    ''' cleared first, so a Nothing range leaves it empty.
    ''' </summary>
    Public Sub InitDic_ByRange_Cell(ByVal all As Microsoft.Office.Interop.Excel.Range, ByRef dic As Dictionary(Of String, String))
        On Error Resume Next

        dic.Clear()
        If all Is Nothing Then Exit Sub
        Dim addr As String
        Dim val As String
        Dim iRows As Long
        Dim iCols As Long
        Dim r As Long, c As Long

        Dim arr As Object(,) = Nothing
        ' arr is read with 1-based row and column indexes relative to all, matching the loops
        ' below.
        ReadRange(all, arr)

        iRows = all.Rows.Count
        iCols = all.Columns.Count
        For r = 1 To iRows
            For c = 1 To iCols
                ' Assigning the Object to a String turns numbers into text, so the number 1 and
                ' the text 1 give the same key; cells read as Nothing are left out.
                val = arr(r, c)
                If val Is Nothing Then Continue For

                addr = all.Cells(r, c).address

                If Not dic.ContainsKey(val) Then
                    dic.Add(val, addr)
                Else
                    ' Example: "x" in A1 and A3 gives "$A$1,$A$3", which is later split at the
                    ' commas.
                    dic(val) = dic(val) & "," & addr
                End If
            Next
        Next r
    End Sub

    ''' <summary>
    ''' Maps each row's joined cell text to the address of that row within all, so equal rows share
    ''' one comma-joined entry.
    ''' </summary>
    Public Sub InitDic_ByRange_Row(ByVal all As Microsoft.Office.Interop.Excel.Range, ByRef dic As Dictionary(Of String, String))
        On Error Resume Next

        dic.Clear()
        If all Is Nothing Then Exit Sub
        Dim addr As String
        Dim val As String
        Dim s As String
        Dim iRows As Long
        Dim iCols As Long
        Dim r As Long, c As Long

        Dim arr As Object(,) = Nothing
        ReadRange(all, arr)

        iRows = all.Rows.Count
        iCols = all.Columns.Count
        For r = 1 To iRows
            s = ""
            For c = 1 To iCols
                val = arr(r, c)
                ' Empty cells become 空 so that column positions stay aligned; a cell that actually
                ' holds 空 therefore matches an empty cell.
                If val Is Nothing Then val = "空"
                If c = 1 Then
                    s = val
                Else
                    ' Example: a row holding a, an empty cell and 3 gives the key "a    空    3",
                    ' with four spaces between parts.
                    s = s & "    " & val
                End If
            Next
            ' Rows(r) is relative to all and spans only its columns, e.g. $A$2:$C$2 for a range in
            ' A:C.
            addr = all.Rows(r).address

            If Not dic.ContainsKey(s) Then
                dic.Add(s, addr)
            Else
                dic(s) = dic(s) & "," & addr
            End If
        Next r
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The stored addresses carry no sheet name, so they are resolved on the sheet of whatever
    ''' range Textbox_rng1 holds now.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        On Error Resume Next
        Dim rng As Range = Textbox_rng1.m_Range
        Me.ShowSelect(m_LstOnly1, rng)

    End Sub

    ''' <summary>
    ''' Selects the area-2-only cells, resolved on the sheet of the range Textbox_rng2 holds now.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        On Error Resume Next
        Dim rng As Range = Textbox_rng2.m_Range
        Me.ShowSelect(m_LstOnly2, rng)
    End Sub

    ''' <summary>
    ''' Selects every address in LstAddr; rng is used only to supply the worksheet on which the
    ''' addresses are resolved.
    ''' </summary>
    Public Sub ShowSelect(ByVal LstAddr As List(Of String), ByVal rng As Range)
        On Error Resume Next
        If rng Is Nothing Then
            MSGTT("区域未选择单元格", vbOKOnly, "表格助手")
            Exit Sub
        End If
        If LstAddr.Count = 0 Then
            MSGTT("没有数据", vbOKOnly, "表格助手")
            Exit Sub
        End If
        Dim i As Integer
        Dim rngSel As Range = Nothing
        ' All addresses are joined with Union so that a single Select covers every cell; Range
        ' takes no more than 255 characters of reference text, so each address goes alone.
        For i = 0 To LstAddr.Count - 1
            For Each a As String In LstAddr(i).Split(","c)
                If rngSel Is Nothing Then
                    rngSel = rng.Worksheet.Range(a)
                Else
                    rngSel = xlApp.Union(rngSel, rng.Worksheet.Range(a))
                End If
            Next
        Next

        rngSel.Select()

    End Sub

    ''' <summary>
    ''' Fills every listed address with light yellow on rng's sheet and leaves cells outside the
    ''' list untouched.
    ''' </summary>
    Public Sub SetColorSelect(ByVal LstAddr As List(Of String), ByVal rng As Range)
        On Error Resume Next
        If rng Is Nothing Then
            MSGTT("区域未选择单元格", vbOKOnly, "表格助手")
            Exit Sub
        End If
        If LstAddr.Count = 0 Then
            MSGTT("没有数据", vbOKOnly, "表格助手")
            Exit Sub
        End If

        Dim i As Integer
        Dim fmla As String = ""
        Dim sht As Worksheet = rng.Worksheet
        For i = 0 To LstAddr.Count - 1
            ' Each entry may itself be several addresses, too many for one Range text, so each is
            ' coloured alone. RGB(255, 255, 128) = 255 + 255*256 + 128*65536 = 8454143.
            For Each a As String In LstAddr(i).Split(","c)
                sht.Range(a).Interior.Color = RGB(255, 255, 128)
            Next
        Next
        sht = Nothing
    End Sub

    ''' <summary>
    ''' Selects area 1's cells whose key also occurs in area 2.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        On Error Resume Next
        Dim rng As Range = Textbox_rng1.m_Range
        Me.ShowSelect(m_LstAll1, rng)
    End Sub

    ''' <summary>
    ''' Selects area 2's cells whose key also occurs in area 1.
    ''' </summary>
    Private Sub LinkLabel4_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        On Error Resume Next
        Dim rng As Range = Textbox_rng2.m_Range
        Me.ShowSelect(m_LstAll2, rng)
    End Sub

    ''' <summary>
    ''' Colours the cells unique to each area, each list on its own area's sheet.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rng1 As Range = Textbox_rng1.m_Range
        Dim rng2 As Range = Textbox_rng2.m_Range
        If rng1 Is Nothing Or rng2 Is Nothing Then
            MSGTT("区域未选择", vbOKOnly, "表格助手")
            Exit Sub
        End If
        Me.SetColorSelect(m_LstOnly1, rng1)
        Me.SetColorSelect(m_LstOnly2, rng2)
    End Sub

    ''' <summary>
    ''' Colours the cells common to both areas, each list on its own area's sheet.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        Dim rng1 As Range = Textbox_rng1.m_Range
        Dim rng2 As Range = Textbox_rng2.m_Range
        If rng1 Is Nothing Or rng2 Is Nothing Then
            MSGTT("区域未选择", vbOKOnly, "表格助手")
            Exit Sub
        End If
        Me.SetColorSelect(m_LstAll1, rng1)
        Me.SetColorSelect(m_LstAll2, rng2)
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        Dim rng1 As Range = Textbox_rng1.m_Range
        Dim rng2 As Range = Textbox_rng2.m_Range
        If rng1 Is Nothing Or rng2 Is Nothing Then
            MSGTT("区域未选择", vbOKOnly, "表格助手")
            Exit Sub
        End If

        ' Removes the fill from the whole of both areas, not only the cells marked by Button1 or
        ' Button2.
        With rng1.Interior
            .Color = XlColorIndex.xlColorIndexAutomatic
            .Pattern = XlPattern.xlPatternNone
            .TintAndShade = 0
            .PatternTintAndShade = 0
        End With

        With rng2.Interior
            .Color = XlColorIndex.xlColorIndexAutomatic
            .Pattern = XlPattern.xlPatternNone
            .TintAndShade = 0
            .PatternTintAndShade = 0
        End With

    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        Dim rng1 As Range = Textbox_rng1.m_Range
        Dim rng2 As Range = Textbox_rng2.m_Range
        If rng1 Is Nothing Or rng2 Is Nothing Then
            MSGTT("区域未选择", vbOKOnly, "表格助手")
            Exit Sub
        End If

        ' Type:=8 makes Excel's InputBox return a range. On cancel it returns False instead, the
        ' failing assignment is skipped, and rng3 stays Nothing.
        Dim rng3 As Microsoft.Office.Interop.Excel.Range = xlApp.InputBox("存放结果", "存放结果到(结果为3列数据):", Type:=8)
        If rng3 Is Nothing Then Exit Sub

        ' Only the top-left cell of the pick is used; for example picking E5:H9 writes the headers
        ' into E5:G5 and the values from row 6 down.
        rng3 = rng3.Cells(1, 1)
        rng3.Offset(0, 0).Value = "区域1独有"
        rng3.Offset(0, 1).Value = "区域2独有"
        rng3.Offset(0, 2).Value = "相同项"

        Dim t_rng As Microsoft.Office.Interop.Excel.Range = rng3.Offset(1, 0)
        Dim i As Integer
        ' Values come from the list box text, not the address lists, so row keys are written with
        ' their four-space separators and 空 markers. Each column runs to its own length.
        For i = 0 To ListBox1.Items.Count - 1
            t_rng.Offset(i).Value = ListBox1.Items.Item(i)
        Next

        t_rng = rng3.Offset(1, 1)
        For i = 0 To ListBox2.Items.Count - 1
            t_rng.Offset(i).Value = ListBox2.Items.Item(i)
        Next

        t_rng = rng3.Offset(1, 2)
        For i = 0 To ListBox3.Items.Count - 1
            t_rng.Offset(i).Value = ListBox3.Items.Item(i)
        Next

        ' AutoFit widens the three result columns to fit the longest written key.
        rng3.Offset(0, 0).EntireColumn.AutoFit()
        rng3.Offset(0, 1).EntireColumn.AutoFit()
        rng3.Offset(0, 2).EntireColumn.AutoFit()
    End Sub
    
End Class
