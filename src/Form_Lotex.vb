Imports Microsoft.Office.Core

''' <summary>
''' MiniLotex — 迷你公式: the user types a formula in a LaTeX-like notation (x^2, a_{n}, \frac{a}{b}, \sqrt{x},
''' Greek letters such as \alpha), sees it drawn, and 确定 puts the drawing on the active sheet at the active cell
''' as a picture.
''' </summary>
Public Class Form_Lotex

    ''' <summary>
    ''' Base font size in pixels for the whole formula; each ^ or _ level scales it by 0.7, so 24
    ''' gives 16.8 for a script and 11.76 for a script of a script.
    ''' </summary>
    Private Const BASE_SIZE As Single = 24
    ''' <summary>
    ''' Pairs of command name and letter separated by single spaces, so after Split every name sits
    ''' at an even index and its letter at the next index.
    ''' </summary>
    Private Const GREEK As String = "alpha α beta β gamma γ delta δ epsilon ε zeta ζ eta η theta θ iota ι kappa κ lambda λ mu μ " &
        "nu ν xi ξ omicron ο pi π rho ρ sigma σ tau τ upsilon υ phi φ chi χ psi ψ omega ω Gamma Γ Delta Δ Theta Θ " &
        "Lambda Λ Xi Ξ Pi Π Sigma Σ Upsilon Υ Phi Φ Psi Ψ Omega Ω"

    ''' <summary>A laid-out part of the formula: its width, its height above and below the baseline, and its drawing at (x, baseline).</summary>
    Private Class Box
        ''' <summary>
        ''' Asc and Desc are both measured from the baseline, so the height of a part is Asc + Desc.
        ''' </summary>
        Public W, Asc, Desc As Single
        Public Draw As Action(Of Graphics, Single, Single) = Sub(g, x, y)
                                                             End Sub
    End Class

    ''' <summary>
    ''' Parser state shared by the recursive Parse functions: the formula text and the index of the
    ''' next unread character.
    ''' </summary>
    Private m_s As String
    Private m_p As Integer
    ''' <summary>
    ''' Graphics used only for measuring while parsing; drawing uses the one passed to each Draw.
    ''' </summary>
    Private m_g As Graphics
    Private m_Fmt As StringFormat

    Private Sub TextBox_Formula_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_Formula.TextChanged
        ' The old image is disposed only after the new one is in place, so the PictureBox never
        ' shows a disposed bitmap; an empty formula clears it.
        Dim old As Image = PictureBox1.Image
        PictureBox1.Image = Render(TextBox_Formula.Text.Trim)
        If old IsNot Nothing Then old.Dispose()
    End Sub

    ' 确定: the drawing goes to the active cell as a picture.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A fresh bitmap is rendered here rather than taking the preview's, because this one is
        ' disposed after saving.
        Dim bmp As Bitmap = Render(TextBox_Formula.Text.Trim)
        If bmp Is Nothing Then
            Comm.MSGTT("请输入公式！", MsgBoxStyle.OkOnly, "迷你公式")
            Exit Sub
        End If
        Dim cell As Object = GLB.xlApp.ActiveCell
        If cell Is Nothing Then
            Comm.MSGTT("请先选择一个单元格！", MsgBoxStyle.OkOnly, "迷你公式")
            Exit Sub
        End If
        ' A unique temp name, so two inserts never overwrite each other's file.
        Dim f As String = IO.Path.Combine(IO.Path.GetTempPath(), "MiniLotex_" & Guid.NewGuid().ToString("N") & ".png")
        bmp.Save(f, Imaging.ImageFormat.Png)
        bmp.Dispose()
        ' Width and Height -1 keep the picture's own size.
        GLB.xlApp.ActiveSheet.Shapes.AddPicture(f, MsoTriState.msoFalse, MsoTriState.msoTrue, cell.Left, cell.Top, -1, -1)
        ' The file can go at once, because AddPicture was told not to link to it and to save the
        ' picture with the document.
        IO.File.Delete(f)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>The formula drawn black on white, or Nothing for an empty formula.</summary>
    Private Function Render(ByVal s As String) As Bitmap
        If s = "" Then Return Nothing
        m_s = s : m_p = 0
        m_Fmt = New StringFormat(StringFormat.GenericTypographic)
        ' Without this flag the typographic format gives a trailing space no width, so a typed
        ' space would take no room.
        m_Fmt.FormatFlags = m_Fmt.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
        Dim b As Box
        ' Measuring needs a Graphics, but the bitmap's size is known only after parsing, so a 1×1
        ' bitmap serves for this first pass.
        Using tmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(tmp)
            m_g = g
            b = ParseRow(BASE_SIZE, False)
        End Using
        Const PAD As Integer = 6
        ' Size is the laid-out box plus 6 px on each side; a box 40.3 wide and 27.1 high gives a
        ' 53 × 40 bitmap.
        Dim bmp As New Bitmap(CInt(Math.Ceiling(b.W)) + 2 * PAD, CInt(Math.Ceiling(b.Asc + b.Desc)) + 2 * PAD)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            ' The baseline is placed Asc below the top padding, so the tallest part just touches
            ' the padding.
            b.Draw(g, PAD, PAD + b.Asc)
        End Using
        Return bmp
    End Function

    ''' <summary>Parts side by side, up to the end or, in a {group}, up to its closing brace.</summary>
    Private Function ParseRow(ByVal size As Single, ByVal inGroup As Boolean) As Box
        Dim items As New List(Of Box)
        Do While m_p < m_s.Length
            ' The closing brace is left for ParseAtom to consume; at top level a stray } is not a
            ' stop and is drawn as a character.
            If inGroup AndAlso m_s(m_p) = "}"c Then Exit Do
            Dim b As Box = ParseAtom(size)
            Dim sup As Box = Nothing, subs As Box = Nothing
            ' Any run of ^ and _ after a base attaches to it, so x^2_i and x_i^2 both give one box
            ' with both scripts.
            Do While m_p < m_s.Length AndAlso (m_s(m_p) = "^"c OrElse m_s(m_p) = "_"c)
                Dim up As Boolean = (m_s(m_p) = "^"c)
                m_p += 1
                If up Then sup = ParseAtom(size * 0.7F) Else subs = ParseAtom(size * 0.7F)
            Loop
            If sup IsNot Nothing OrElse subs IsNot Nothing Then b = Scripts(b, sup, subs, size)
            items.Add(b)
        Loop
        Dim r As New Box
        For Each b In items
            ' A row's width is the sum of its parts and its height reaches the tallest ascent and
            ' deepest descent; an empty row is a zero box.
            r.W += b.W : r.Asc = Math.Max(r.Asc, b.Asc) : r.Desc = Math.Max(r.Desc, b.Desc)
        Next
        r.Draw = Sub(g, x, y)
                     For Each b In items
                         ' x is the lambda's own parameter, so advancing it moves each part right
                         ' without touching the caller's value.
                         b.Draw(g, x, y) : x += b.W
                     Next
                 End Sub
        Return r
    End Function

    ''' <summary>One part: a {group}, a \command with its arguments, or one character. ^ and _ here give an empty base.</summary>
    Private Function ParseAtom(ByVal size As Single) As Box
        If m_p >= m_s.Length Then Return New Box
        Dim c As Char = m_s(m_p)
        ' The position is not advanced, so the caller's script loop reads the ^ or _ and attaches
        ' it to this empty base, as in "^2".
        If c = "^"c OrElse c = "_"c Then Return New Box
        m_p += 1
        If c = "{"c Then
            Dim b As Box = ParseRow(size, True)
            ' An unclosed group simply ends with the text.
            If m_p < m_s.Length Then m_p += 1
            Return b
        End If
        ' Letters are drawn italic, digits and symbols upright.
        If c <> "\"c Then Return TextPart(c, size, Char.IsLetter(c))
        Dim st As Integer = m_p
        ' A command name is the run of letters after the backslash, so "\alpha2" is α followed by
        ' 2.
        Do While m_p < m_s.Length AndAlso Char.IsLetter(m_s(m_p))
            m_p += 1
        Loop
        Dim name As String = m_s.Substring(st, m_p - st)
        If name = "frac" Then
            ' Arguments are read in order, numerator first; without braces each is one character,
            ' so "\frac12" is 1 over 2.
            Dim n As Box = ParseAtom(size * 0.9F)
            Return Frac(n, ParseAtom(size * 0.9F), size)
        ElseIf name = "sqrt" Then
            Return Sqrt(ParseAtom(size), size)
        End If
        Dim gr() As String = GREEK.Split(" "c)
        Dim i As Integer = Array.IndexOf(gr, name)
        ' The even-index check keeps a match on a letter slot from counting; "\alpha" finds index
        ' 0 and draws gr(1). Unknown names, and a bare backslash, are drawn as typed text.
        If name <> "" AndAlso i >= 0 AndAlso i Mod 2 = 0 Then Return TextPart(gr(i + 1), size, False)
        Return TextPart("\" & name, size, False)
    End Function

    Private Function TextPart(ByVal t As String, ByVal size As Single, ByVal italic As Boolean) As Box
        Dim st As FontStyle = If(italic, FontStyle.Italic, FontStyle.Regular)
        Dim fam As FontFamily = FontFamily.GenericSerif
        Dim b As New Box
        Using f As New Font(fam, size, st, GraphicsUnit.Pixel)
            ' An italic part gets 8% of the size extra width for its slant, about 1.9 px at 24.
            b.W = m_g.MeasureString(t, f, PointF.Empty, m_Fmt).Width + If(italic, size * 0.08F, 0)
        End Using
        ' Ascent and descent come from the family's design metrics scaled to the pixel size, not
        ' from the measured string.
        b.Asc = size * fam.GetCellAscent(st) / fam.GetEmHeight(st)
        b.Desc = size * fam.GetCellDescent(st) / fam.GetEmHeight(st)
        ' Captured in a local so the drawing uses the same format object that measured the text.
        Dim fmt As StringFormat = m_Fmt
        b.Draw = Sub(g, x, y)
                     Using f As New Font(fam, size, st, GraphicsUnit.Pixel)
                         ' DrawString takes the top-left corner, so the text is moved up by its
                         ' ascent to sit on the baseline y.
                         g.DrawString(t, f, Brushes.Black, x, y - b.Asc, fmt)
                     End Using
                 End Sub
        Return b
    End Function

    ''' <summary>A base with a superscript raised and a subscript lowered after it.</summary>
    Private Function Scripts(ByVal b As Box, ByVal sup As Box, ByVal subs As Box, ByVal size As Single) As Box
        If sup Is Nothing Then sup = New Box
        If subs Is Nothing Then subs = New Box
        ' At size 24 the superscript's baseline is raised 10.8 px and the subscript's lowered 6
        ' px.
        Dim up As Single = size * 0.45F, down As Single = size * 0.25F
        ' Both scripts start right after the base, so the wider of the two sets the extra width.
        Dim r As New Box With {.W = b.W + Math.Max(sup.W, subs.W),
                               .Asc = Math.Max(b.Asc, sup.Asc + up), .Desc = Math.Max(b.Desc, subs.Desc + down)}
        r.Draw = Sub(g, x, y)
                     b.Draw(g, x, y)
                     sup.Draw(g, x + b.W, y - up)
                     subs.Draw(g, x + b.W, y + down)
                 End Sub
        Return r
    End Function

    ''' <summary>Numerator over a bar over denominator, the bar a little above the baseline.</summary>
    Private Function Frac(ByVal n As Box, ByVal d As Box, ByVal size As Single) As Box
        ' At size 24 the bar is 7.2 px above the baseline with a 2.88 px gap to each part; the
        ' parts themselves were parsed at 21.6.
        Dim axis As Single = size * 0.3F, gap As Single = size * 0.12F
        Dim r As New Box With {.W = Math.Max(n.W, d.W) + size * 0.3F,
                               .Asc = axis + gap + n.Asc + n.Desc, .Desc = d.Asc + d.Desc + gap - axis}
        r.Draw = Sub(g, x, y)
                     Using p As New Pen(Color.Black, Math.Max(1.0F, size / 18))
                         g.DrawLine(p, x + size * 0.1F, y - axis, x + r.W - size * 0.1F, y - axis)
                     End Using
                     ' Each part is centred in the width; the numerator's descent ends one gap
                     ' above the bar and the denominator's ascent starts one gap below it.
                     n.Draw(g, x + (r.W - n.W) / 2, y - axis - gap - n.Desc)
                     d.Draw(g, x + (r.W - d.W) / 2, y - axis + gap + d.Asc)
                 End Sub
        Return r
    End Function

    ''' <summary>A radical sign with a bar over the radicand.</summary>
    Private Function Sqrt(ByVal i As Box, ByVal size As Single) As Box
        ' rw is the width of the radical sign, 14.4 px at size 24, and the radicand is drawn after
        ' it.
        Dim gap As Single = size * 0.12F, rw As Single = size * 0.6F
        Dim r As New Box With {.W = rw + i.W + size * 0.1F, .Asc = i.Asc + 2 * gap, .Desc = i.Desc}
        r.Draw = Sub(g, x, y)
                     Dim top As Single = y - i.Asc - gap, bottom As Single = y + i.Desc
                     Using p As New Pen(Color.Black, Math.Max(1.0F, size / 18))
                         ' A check mark from 40% of the height on the left, a small tick, down to
                         ' the bottom at 55% of rw, up to the top at 85%, then the bar to the
                         ' right edge.
                         g.DrawLines(p, New PointF() {New PointF(x, bottom - (bottom - top) * 0.4F), New PointF(x + rw * 0.3F, bottom - (bottom - top) * 0.45F),
                                                      New PointF(x + rw * 0.55F, bottom), New PointF(x + rw * 0.85F, top), New PointF(x + r.W, top)})
                     End Using
                     i.Draw(g, x + rw, y)
                 End Sub
        Return r
    End Function

End Class
