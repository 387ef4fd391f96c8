' Stand-in for Excel's file formats: a workbook is saved as a plain text file of the stand-in's own
' (sheets, cells, merges, hidden rows and columns, links, VBA modules); a .csv opens as a one-sheet workbook.
Imports System.IO
Imports System.Text
Imports System.Globalization

Namespace Microsoft.Office.Interop.Excel
    Friend Module WorkbookFile
        Private Const Magic = "#StandInWorkbook 1"

        Private Function Esc(s As String) As String
            Return If(s, "").Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
        End Function
        Private Function Unesc(s As String) As String
            Dim sb As New StringBuilder()
            Dim i = 0
            While i < s.Length
                If s(i) = "\"c AndAlso i + 1 < s.Length Then
                    Select Case s(i + 1)
                        Case "t"c : sb.Append(vbTab)
                        Case "r"c : sb.Append(vbCr)
                        Case "n"c : sb.Append(vbLf)
                        Case Else : sb.Append(s(i + 1))
                    End Select
                    i += 2
                Else
                    sb.Append(s(i)) : i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        Public Sub Save(wb As Workbook, file As String)
            Dim sb As New StringBuilder()
            sb.AppendLine(Magic)
            ' Column widths, row heights, sheet protection and cells' Extra entries are not
            ' written, so they are lost on reopening; Excel keeps column widths, row heights and
            ' protection in its files.
            For Each sh In wb.SheetList
                sb.AppendLine(String.Join(vbTab, "sheet", Esc(sh.Name), CInt(sh.Visible).ToString()))
                For Each kv In sh.Data
                    Dim d = kv.Value
                    Dim kind = "", payload = ""
                    If d.Formula IsNot Nothing Then
                        kind = "f" : payload = d.Formula
                    ElseIf TypeOf d.Value Is Double Then
                        kind = "n" : payload = CDbl(d.Value).ToString("R", CultureInfo.InvariantCulture)
                    ElseIf TypeOf d.Value Is Boolean Then
                        kind = "b" : payload = CStr(CBool(d.Value))
                    ElseIf TypeOf d.Value Is Date Then
                        kind = "d" : payload = CDate(d.Value).ToOADate().ToString("R", CultureInfo.InvariantCulture)
                    ElseIf TypeOf d.Value Is ErrorValue Then
                        kind = "e" : payload = CType(d.Value, ErrorValue).Code.ToString()
                    ElseIf d.Value IsNot Nothing Then
                        kind = "s" : payload = d.Value.ToString()
                    End If
                    sb.AppendLine(String.Join(vbTab, "cell", kv.Key >> 15, kv.Key And &H7FFF, Esc(d.NumberFormat), d.Color, kind, Esc(payload),
                                              If(d.Comment Is Nothing, "", "c" & Esc(d.Comment.Text()))))
                Next
                For Each m In sh.Merges : sb.AppendLine(String.Join(vbTab, "merge", m.R1, m.C1, m.R2, m.C2)) : Next
                For Each r In sh.HiddenRows : sb.AppendLine("hrow" & vbTab & r) : Next
                For Each c In sh.HiddenCols : sb.AppendLine("hcol" & vbTab & c) : Next
                For Each l In sh.Links : sb.AppendLine(String.Join(vbTab, "link", l.R, l.C, Esc(l.Address), Esc(l.SubAddress), Esc(l.TextToDisplay))) : Next
            Next
            ' Modules are written whatever the file name is here, while Excel does not keep VBA
            ' code in a macro-free format such as .xlsx.
            For Each comp In wb.VBProject.Components
                sb.AppendLine(String.Join(vbTab, "module", Esc(comp.Name), CInt(comp.Type), Esc(String.Join(vbLf, comp.FormHeader)), Esc(String.Join(vbLf, comp.CodeModule.Text))))
            Next
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, sb.ToString(), Encoding.UTF8)
        End Sub

        Public Sub Load(wb As Workbook, file As String)
            Dim text = IO.File.ReadAllText(file, Encoding.UTF8)
            ' Any file without the header line is read as CSV here, whatever its extension or
            ' content, while Excel recognises its own workbook formats and opens them as
            ' workbooks.
            If Not text.StartsWith(Magic) Then
                LoadCsv(wb, file)
                Return
            End If
            Dim sh As Worksheet = Nothing
            For Each line In text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1)
                Dim f = line.Split(ChrW(9))
                Select Case f(0)
                    Case "sheet"
                        sh = New Worksheet(wb, Unesc(f(1)))
                        wb.SheetList.Add(sh)
                        If f(2) <> "-1" Then sh.HiddenState = CType(CInt(f(2)), XlSheetVisibility)
                    Case "cell"
                        Dim d = sh.Cell(CInt(f(1)), CInt(f(2)))
                        d.NumberFormat = If(f(3) = "", Nothing, Unesc(f(3)))
                        d.Color = CInt(f(4))
                        Dim p = Unesc(f(6))
                        Select Case f(5)
                            Case "f" : d.Formula = p
                            Case "n" : d.Value = Double.Parse(p, CultureInfo.InvariantCulture)
                            Case "b" : d.Value = CBool(p)
                            Case "d" : d.Value = Date.FromOADate(Double.Parse(p, CultureInfo.InvariantCulture))
                            Case "e" : d.Value = New ErrorValue(CInt(p))
                            Case "s" : d.Value = p
                        End Select
                        If f.Length > 7 AndAlso f(7).StartsWith("c") Then d.Comment = New Comment(New Range(sh, CInt(f(1)), CInt(f(2)), CInt(f(1)), CInt(f(2))), Unesc(f(7).Substring(1)))
                    Case "merge" : sh.Merges.Add(New Area(CInt(f(1)), CInt(f(2)), CInt(f(3)), CInt(f(4))))
                    Case "hrow" : sh.HiddenRows.Add(CInt(f(1)))
                    Case "hcol" : sh.HiddenCols.Add(CInt(f(1)))
                    Case "link" : sh.Links.Add(New Hyperlink(sh, CInt(f(1)), CInt(f(2))) With {.Address = Unesc(f(3)), .SubAddress = Unesc(f(4)), .TextToDisplay = Unesc(f(5))})
                    Case "module"
                        Dim c As New Microsoft.Vbe.Interop.VBComponent(wb.VBProject, Unesc(f(1)), CType(CInt(f(2)), Microsoft.Vbe.Interop.vbext_ComponentType))
                        Dim header = Unesc(f(3))
                        If header <> "" Then c.FormHeader.AddRange(header.Split(ChrW(10)))
                        c.CodeModule.Text.AddRange(Unesc(f(4)).Split(ChrW(10)))
                        wb.VBProject.Components.Add(c)
                End Select
            Next
            If wb.SheetList.Count = 0 Then wb.SheetList.Add(New Worksheet(wb, "Sheet1"))
        End Sub

        Private Sub LoadCsv(wb As Workbook, file As String)
            Dim sh As New Worksheet(wb, Path.GetFileNameWithoutExtension(file))
            wb.SheetList.Add(sh)
            Dim r = 0
            ' Each physical line becomes one row, so a quoted field that holds a line break is
            ' split across two rows here, where Excel keeps it in one cell.
            For Each line In IO.File.ReadAllLines(file, Encoding.UTF8)
                r += 1
                Dim c = 0
                For Each field In SplitCsv(line)
                    c += 1
                    sh.Enter(r, c, field)
                Next
            Next
        End Sub

        Friend Function SplitCsv(line As String) As List(Of String)
            Dim res As New List(Of String)
            Dim sb As New StringBuilder()
            Dim quoted = False
            Dim i = 0
            While i < line.Length
                Dim ch = line(i)
                If quoted Then
                    If ch = """"c Then
                        If i + 1 < line.Length AndAlso line(i + 1) = """"c Then sb.Append(""""c) : i += 1 Else quoted = False
                    Else
                        sb.Append(ch)
                    End If
                ElseIf ch = """"c Then
                    quoted = True
                ElseIf ch = ","c Then
                    res.Add(sb.ToString()) : sb.Clear()
                Else
                    sb.Append(ch)
                End If
                i += 1
            End While
            res.Add(sb.ToString())
            Return res
        End Function
    End Module

    Partial Public Class Worksheet
        ''' <summary>Sets the visibility read from a file without the one-visible-sheet check.</summary>
        Friend WriteOnly Property HiddenState As XlSheetVisibility
            Set(v As XlSheetVisibility)
                m_visible = v
            End Set
        End Property
    End Class
End Namespace
