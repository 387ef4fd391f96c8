' Highlights every cell in the sheet's used range whose trimmed text equals the trimmed text of
' the selection's first cell. Before painting a cell, it saves that cell's old fill colour, and it
' puts the old colours back before the next paint or when the feature is switched off. Start reads
' the colour from the INI file and paints the current selection. Each selection change first
' restores the old colours and then paints again. Stop only restores.
Imports Excel = Microsoft.Office.Interop.Excel

Module FocusSame
    ''' <summary>
    ''' Start and Stop return at once when this flag already has the wanted value, so repeated
    ''' presses never restore or repaint twice.
    ''' </summary>
    Private m_bFocusSameEnabled As Boolean = False
    Public m_gFocusSameColor As System.Drawing.Color = System.Drawing.Color.LightPink

    ''' <summary>
    ''' True only while the two lists below describe painted cells; entry i of m_LstColor is the old
    ''' colour of entry i of m_LstRange.
    ''' </summary>
    Private m_bFoucusSaved As Boolean = False
    Private m_LstRange As New List(Of Excel.Range)
    Private m_LstColor As New List(Of Long)

#Region "标签和按键状态"
    Public Function FocusSame_RetLable() As String
        If m_bFocusSameEnabled Then
            Return "关注相同值"
        Else
            Return "关注相同值"
        End If
    End Function

    Public Function FocusSame_RetPressed() As String
        Return m_bFocusSameEnabled
    End Function
#End Region

#Region "初始化和按键事件"
    Public Sub FocusSame_Init()
        m_bFocusSameEnabled = False
        m_bFoucusSaved = False
    End Sub
    Public Sub FocusSame_Face(ByVal pressed As Boolean)
        If Not pressed Then
            FocusSame_Stop()
        Else
            FocusSame_Start()
        End If
    End Sub
#End Region

#Region "启动和关闭"

    Public Sub FocusSame_Start()
        If m_bFocusSameEnabled Then Exit Sub

        m_bFocusSameEnabled = True
        m_bFoucusSaved = False

        FocusSame_ReadSettings()

        FocusSame_SelectionChange(GLB.xlApp.ActiveSheet, GLB.xlApp.Selection)
    End Sub

    Public Sub FocusSame_Stop()
        If Not m_bFocusSameEnabled Then Exit Sub

        m_bFocusSameEnabled = False
        FocusSame_ResetOrg()
    End Sub

#End Region

#Region "内部事件"
    Public Sub FocusSame_Clear()
        FocusSame_ResetOrg()
    End Sub

    Public Sub FocusSame_SelectionChange(ByVal sh As Excel.Worksheet, ByVal target As Excel.Range)
        If Not m_bFocusSameEnabled Then Exit Sub

        FocusSame_ResetOrg()
        FocusSame_Set(sh, target)
    End Sub

#End Region

#Region "设置和恢复"
    ''' <summary>
    ''' Puts back every saved fill and clears the saved flag; it does nothing when nothing is saved,
    ''' so callers may run it freely.
    ''' </summary>
    Private Function FocusSame_ResetOrg()
        On Error Resume Next
        If Not m_bFoucusSaved Then Return False

        Dim i As Integer
        Dim r As Excel.Range

        For i = 0 To m_LstRange.Count - 1

            r = m_LstRange(i)
            ' A saved &HFFFFFF is restored as no fill rather than as a white fill.
            If m_LstColor(i) <> &HFFFFFF& Then
                r.Interior.Color = m_LstColor(i)
            Else
                r.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
            End If

        Next
        m_bFoucusSaved = False
    End Function

    Private Function FocusSame_Set(ByVal sh As Excel.Worksheet, ByVal target As Excel.Range)
        On Error Resume Next

        If sh Is Nothing Or target Is Nothing Then Return False

        Dim s As String = ""
        ' If the first cell is empty, ToString raises, Resume Next skips the assignment and s
        ' stays empty, so nothing is painted.
        s = target.Cells(1, 1).value.ToString.Trim

        If s.Length = 0 Then Return False

        ' The lists are emptied only here; ResetOrg has already applied their old entries.
        m_LstRange.Clear()
        m_LstColor.Clear()

        Dim rUsed, r As Excel.Range
        rUsed = sh.UsedRange

        For Each r In rUsed
            If r.Value IsNot Nothing Then
                ' Values are compared as trimmed text, so the number 12 and the text " 12" both
                ' match a selected 12.
                If r.Value.ToString.Trim = s Then
                    m_LstRange.Add(r)
                    m_LstColor.Add(r.Interior.Color)
                    r.Interior.Color = System.Drawing.ColorTranslator.ToOle(m_gFocusSameColor)
                End If

            End If
        Next

        ' Set even when no cell matched; ResetOrg then walks empty lists.
        m_bFoucusSaved = True

    End Function
#End Region

#Region "设置读写"

    ''' <summary>
    ''' Only the file changes here; m_gFocusSameColor picks up the new colour when
    ''' FocusSame_ReadSettings runs, as Start does.
    ''' </summary>
    Public Sub FocusSame_WriteSettings(ByVal c As System.Drawing.Color)
        Dim sFile As String = (GLB.AppPath + "\Config\VelnoMexSetting.ini")

        Dim i_FocusSameColor As Long = 0

        i_FocusSameColor = Comm.Color2Long(c)

        SetINI(sFile, "FocusSame", "Color", i_FocusSameColor)
    End Sub

    Public Sub FocusSame_ReadSettings()
        Dim sFile As String = (GLB.AppPath + "\Config\VelnoMexSetting.ini")
        Dim c As Long

        c = CLng(GetINI(sFile, "FocusSame", "Color", CStr(&H80FF))) '桃红=&HFF00FF, 粉红=&H80FF
        m_gFocusSameColor = Comm.Long2Color(c)
    End Sub

#End Region


End Module
