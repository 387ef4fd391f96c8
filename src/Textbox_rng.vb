Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' A text box that holds a range address, with a "…" button that lets the user pick the range
''' in Excel. RangeChanged is raised only for changes made by the user, never by SetRange.
''' </summary>
Public Class Textbox_rng
    Inherits UserControl

    Public m_Range As Excel.Range = Nothing
    Public Event RangeChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private WithEvents m_Text As TextBox
    Private WithEvents m_Btn As Button
    ' The text last shown for m_Range, to tell whether the user edited it.
    Private m_ShownText As String = ""

    Public Sub New()
        m_Text = New TextBox()
        m_Btn = New Button()
        Me.SuspendLayout()
        m_Btn.Text = "…"
        m_Btn.Dock = DockStyle.Right
        m_Btn.Width = 24
        m_Btn.TabStop = False
        m_Btn.UseVisualStyleBackColor = True
        m_Text.Dock = DockStyle.Fill
        Me.Controls.Add(m_Text)
        Me.Controls.Add(m_Btn)
        Me.Size = New Size(253, 21)
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        If m_Btn IsNot Nothing Then m_Btn.Width = Math.Min(24, Math.Max(0, Me.Width \ 3))
    End Sub

    ''' <summary>Seeds the box from a selection; anything that is not a Range leaves it empty.</summary>
    Public Sub Init(ByVal sel As Object)
        If TypeOf sel Is Excel.Range Then
            SetRange(CType(sel, Excel.Range))
        Else
            SetRange(Nothing)
        End If
    End Sub

    ''' <summary>Sets the range and its text without raising RangeChanged.</summary>
    Public Sub SetRange(ByVal r As Excel.Range)
        m_Range = r
        m_ShownText = RangeText(r)
        m_Text.Text = m_ShownText
    End Sub

    ''' <summary>The range for the text currently typed, or Nothing when it is empty or invalid.</summary>
    Public Function GetRange() As Excel.Range
        Return ParseRange(m_Text.Text)
    End Function

    Private Shared Function RangeText(ByVal r As Excel.Range) As String
        If r Is Nothing Then Return ""
        Dim s As String = ""
        Try
            s = r.Address
            ' The sheet name is shown only for a range on another sheet than the active one.
            Dim act As Object = GLB.xlApp.ActiveSheet
            If act IsNot Nothing AndAlso r.Worksheet IsNot act Then
                Dim nm As String = r.Worksheet.Name
                If nm.IndexOfAny(" -+()'!,;&".ToCharArray()) >= 0 Then nm = "'" & nm.Replace("'", "''") & "'"
                s = nm & "!" & s
            End If
        Catch
        End Try
        Return s
    End Function

    Private Shared Function ParseRange(ByVal text As String) As Excel.Range
        Dim s As String = If(text, "").Trim()
        If s.StartsWith("=") Then s = s.Substring(1).Trim()
        If s = "" Then Return Nothing
        Try
            Dim sh As Excel.Worksheet
            Dim p As Integer = s.LastIndexOf("!"c)
            If p >= 0 Then
                Dim nm As String = s.Substring(0, p).Trim()
                If nm.Length >= 2 AndAlso nm.StartsWith("'") AndAlso nm.EndsWith("'") Then nm = nm.Substring(1, nm.Length - 2).Replace("''", "'")
                sh = CType(GLB.xlApp.ActiveWorkbook.Worksheets(nm), Excel.Worksheet)
                s = s.Substring(p + 1).Trim()
            Else
                sh = CType(GLB.xlApp.ActiveSheet, Excel.Worksheet)
            End If
            If sh Is Nothing OrElse s = "" Then Return Nothing
            Return sh.Range(s)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>Takes the typed text; raises RangeChanged when it names a different range.</summary>
    Private Sub CommitText()
        If m_Text.Text = m_ShownText Then Exit Sub
        Dim r As Excel.Range = GetRange()
        Dim oldText As String = RangeText(m_Range)
        Dim newText As String = RangeText(r)
        If r Is Nothing Then
            If m_Range Is Nothing Then Exit Sub
            m_Range = Nothing
            m_ShownText = m_Text.Text
        Else
            m_Range = r
            m_ShownText = newText
            m_Text.Text = newText
        End If
        If oldText <> newText Then RaiseEvent RangeChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub m_Text_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles m_Text.Leave
        CommitText()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Enter in a single-line box goes to the form's AcceptButton; an edited address is taken
        ' first, and that Enter only confirms the address.
        If keyData = Keys.Enter AndAlso m_Text.Focused AndAlso m_Text.Text <> m_ShownText Then
            CommitText()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub m_Text_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_Text.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            CommitText()
        End If
    End Sub

    Private Sub m_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_Btn.Click
        Dim res As Object = Nothing
        Try
            res = GLB.xlApp.InputBox("选择区域", "选择区域", m_Text.Text, , , , , 8)
        Catch
            res = Nothing
        End Try
        If TypeOf res Is Excel.Range Then
            SetRange(CType(res, Excel.Range))
            RaiseEvent RangeChanged(Me, EventArgs.Empty)
        End If
    End Sub
End Class
