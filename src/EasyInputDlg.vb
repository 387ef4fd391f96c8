' A lookup input form for Excel. The user first picks a source range, and Button2 loads its values
' into EasyInputDataAlg. After that, each edit of TextBox1 searches those values and lists the
' matches. Enter, a click or a double-click writes the chosen text into the current cell and moves
' down one row. m_CurRange is the shared write cursor: Load takes it from the active cell,
' SelectChange resets it and DoWirteExcel advances it. TextBox1 stays disabled until Button2 has
' loaded data, so searching needs that step first.
Imports VelnoMex.GLB
Imports Excel = Microsoft.Office.Interop.Excel

Public Class EasyInputDlg

    ''' <summary>
    ''' Source range reported by Textbox_rn3. It stays Nothing until RangeChanged fires, and Button2
    ''' refuses to load data without it.
    ''' </summary>
    Dim m_DataRange As Excel.Range = Nothing
    Dim m_CurRange As Excel.Range = Nothing
    Dim m_InputAlg As EasyInputDataAlg = New EasyInputDataAlg
    ''' <summary>
    ''' Copied from CheckBox1 when data loads. When True, SelectChange moves the form over the
    ''' selected cell and SetUISpread also switches the border style.
    ''' </summary>
    Public m_bFollow As Boolean = False

    ''' <summary>
    ''' Pairs with EasyInput_Start in Load, so closing by any route, including Button1, stops it.
    ''' </summary>
    Private Sub EasyInputDlg_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        EasyInput.EasyInput_Stop()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Textbox_rn3.Width = 120
        EasyInput.EasyInput_Start()
        If xlApp.ActiveCell IsNot Nothing Then
            m_CurRange = xlApp.ActiveCell.Cells(1, 1)
        End If
        Me.TextBox1.Enabled = False
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Columns.Add("", 146)
    End Sub

    ''' <summary>
    ''' Runs before the focused control sees the key. Tab and Down move from the text box to the
    ''' first match, Tab inside the list cycles through the matches, Enter writes the text, and
    ''' Escape toggles the layout.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' 处理finput的按键

        If keyData = Keys.Tab Then
            ' Outside the text box and the list, Tab keeps normal focus navigation.
            If Not Me.TextBox1.Focused And Not Me.ListView1.Focused Then
                Return MyBase.ProcessCmdKey(msg, keyData)
            ElseIf Me.TextBox1.Focused Then
                If Me.ListView1.Items.Count > 0 Then
                    Me.ListView1.Focus()
                    Me.ListView1.Items(0).Selected = True
                End If
                Return True
            ElseIf Me.ListView1.Focused Then
                'tab切换
                If Me.ListView1.Items.Count > 0 Then
                    If Me.ListView1.SelectedItems.Count > 0 Then
                        Dim i As Integer = Me.ListView1.SelectedItems(0).Index
                        Dim count As Integer = Me.ListView1.Items.Count - 1
                        ' Wraps around: with 3 items, count is 2, so Tab on index 2 selects item 0
                        ' again.
                        If i >= count Then
                            Me.ListView1.Items(0).Selected = True
                        Else
                            Me.ListView1.Items(i + 1).Selected = True
                        End If
                    End If
                End If

                Return True
            Else
                Return True
            End If
        Else
            If keyData = Keys.Down Then
                If Me.TextBox1.Focused Then
                    If Me.ListView1.Items.Count > 0 Then
                        Me.ListView1.Focus()
                        Me.ListView1.Items(0).Selected = True
                    End If
                    Return True
                End If
            End If
            If keyData = Keys.Enter Then
                If Me.TextBox1.Focused Then
                    Me.DoWirteExcel(Me.TextBox1.Text)
                    Me.TextBox1.Text = ""
                    Me.TextBox1.Focus()
                    Return True
                End If
                ' If the list has focus but nothing is selected, Enter falls through to the Escape
                ' check and then to the base handler.
                If Me.ListView1.Focused Then
                    If Me.ListView1.Items.Count > 0 Then
                        If Me.ListView1.SelectedItems.Count > 0 Then
                            Me.DoWirteExcel(Me.ListView1.SelectedItems(0).Text.Trim)
                            Me.TextBox1.Text = ""
                            Me.TextBox1.Focus()
                            Return True
                        End If
                    End If
                End If
            End If
            If keyData = Keys.Escape Then
                Me.SetUISpread()
                Return True
            Else ' 别的事件交给基类处理
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes s into the top-left cell of m_CurRange, then moves the cursor one row down and
    ''' selects it, so successive entries fill a column. It does nothing if no cursor has been set.
    ''' </summary>
    Function DoWirteExcel(ByVal s As String)
        On Error Resume Next
        If m_CurRange Is Nothing Then Return Nothing
        If m_CurRange.Cells(1, 1) Is Nothing Then Return Nothing
        m_CurRange.Cells(1, 1) = s
        ' For example, after writing B5 the cursor becomes B6.
        m_CurRange = m_CurRange.Cells(1, 1).offset(1, 0)
        m_CurRange.Select()
    End Function

    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
        ' Clears the placeholder text the first time the box gains focus.
        If Me.TextBox1.Text = "在此输入拼音" Then
            Me.TextBox1.Text = ""
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        On Error Resume Next ' 处理文本变化
        ' Rebuilds the list on every change. Only the dictionary keys are shown; the integer
        ' values are not used here.
        Me.ListView1.Items.Clear()
        Dim key As String = Me.TextBox1.Text.Trim
        Dim ret As New Generic.Dictionary(Of String, Integer)
        m_InputAlg.Sch(key, ret)
        If ret.Count > 0 Then
            For Each k As String In ret.Keys
                Me.ListView1.Items.Add(k)
            Next
        End If
        ' Height is 100 plus 18 per match, so 5 matches give 190. From 15 matches on it stays at
        ' 370, which is also what 15 gives by the formula.
        If ret.Count >= 15 Then
            Me.Height = 370
        Else
            Me.Height = 100 + 18 * ret.Count
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        If m_DataRange IsNot Nothing Then
            ' Intersecting with UsedRange trims a selection such as a whole column down to its
            ' filled cells.
            Dim rng As Excel.Range = m_DataRange.Application.Intersect(m_DataRange, m_DataRange.Worksheet.UsedRange)
            m_InputAlg.InitData(rng, Me.cb_enablePinYin.Checked)
            TextBox1.Enabled = True
            m_bFollow = Me.CheckBox1.Checked
            SetUISpread()
            ' Moves the cursor to the current selection right away, so the next entry lands there.
            If xlApp.Selection IsNot Nothing Then
                SelectChange(xlApp.ActiveSheet, xlApp.Selection)
            End If
        Else
            MSGTT("*单元格未选择！", MsgBoxStyle.OkOnly, "示例工具箱")
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        SetUISpread()
    End Sub

    ''' <summary>
    ''' Toggles between a collapsed width of 179 and an expanded 415 by 302. A width of 405 or more
    ''' counts as expanded. The border changes only when following is on. Always returns True.
    ''' </summary>
    Function SetUISpread() As Boolean
        If Me.Width >= 405 Then
            Me.Width = 179
            If m_bFollow Then Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Else
            Me.Width = 415
            Me.Height = 302
            If m_bFollow Then Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        End If
        Return True
    End Function

    Sub SelectChange(ByVal sh As Excel.Worksheet, ByVal target As Excel.Range)
        On Error Resume Next
        ' Only the top-left cell of a multi-cell selection becomes the cursor.
        m_CurRange = target.Cells(1, 1)
        m_CurRange.Select()
        If m_bFollow Then
            Dim wnd As Excel.Window = xlApp.ActiveWindow
            Dim pane As Excel.Pane = wnd.ActivePane
            If wnd.Panes.Count = 1 Then
            ElseIf wnd.Panes.Count > 1 Then
                ' With frozen panes the active pane may not show the cell, so the pane whose
                ' visible range contains it is used for coordinate conversion.
                If wnd.FreezePanes Then
                    For j As Integer = 1 To wnd.Panes.Count
                        If xlApp.Intersect(wnd.Panes(j).VisibleRange, m_CurRange) IsNot Nothing Then
                            pane = wnd.Panes(j)
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Converts the cell's Left and Top from points to screen pixels through that pane,
            ' placing the form's corner on the cell.
            Me.Location = New Point(pane.PointsToScreenPixelsX(target.Left), pane.PointsToScreenPixelsY(target.Top))
        End If
        Me.Activate()
        Me.TopMost = True
        Me.TextBox1.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' Reuses the click handler. The event args are passed as Nothing, which that handler never
        ' reads.
        ListView1_MouseClick(sender, Nothing)
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        If Me.ListView1.Items.Count > 0 Then
            If Me.ListView1.SelectedItems.Count > 0 Then
                Me.DoWirteExcel(Me.ListView1.SelectedItems(0).Text.Trim)
                Me.TextBox1.Text = ""
                Me.TextBox1.Focus()
            End If
        End If
    End Sub

    Private Sub Textbox_rn3_RangeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textbox_rn3.RangeChanged
        ' Keeps the range the custom text box holds, for use when Button2 loads data.
        m_DataRange = Textbox_rn3.m_Range
    End Sub
End Class
