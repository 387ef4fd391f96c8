''' <summary>
''' A flat label used as a menu button: EnableHover highlights it under the mouse, SetSelected
''' marks the current page in bold on a darker background.
''' </summary>
Public Class Button_Stat
    Inherits Label

    ''' <summary>
    ''' Off by default, so the mouse alone changes nothing unless the owner turns this on.
    ''' </summary>
    Public Property EnableHover As Boolean = False

    Private m_Selected As Boolean = False
    Private m_Hover As Boolean = False
    ''' <summary>
    ''' These are the three backgrounds UpdateLook picks from.
    ''' </summary>
    Private ReadOnly m_NormalBack As Color = Color.Transparent
    Private ReadOnly m_HoverBack As Color = Color.FromArgb(229, 241, 251)
    Private ReadOnly m_SelectedBack As Color = Color.FromArgb(204, 228, 247)

    Public Sub New()
        Me.AutoSize = False
        Me.TextAlign = ContentAlignment.MiddleCenter
        Me.Cursor = Cursors.Hand
        Me.BackColor = m_NormalBack
    End Sub

    Public Sub SetSelected(ByVal b As Boolean)
        m_Selected = b
        UpdateLook()
    End Sub

    ''' <summary>
    ''' A selected button keeps its selected look even under the mouse. The hover colour applies
    ''' only when EnableHover is set.
    ''' </summary>
    Private Sub UpdateLook()
        Dim st As FontStyle = If(m_Selected, FontStyle.Bold, FontStyle.Regular)
        ' The font is rebuilt only when its style has to change. The existing font keeps its
        ' family and size.
        If Me.Font.Style <> st Then Me.Font = New Font(Me.Font, st)
        If m_Selected Then
            Me.BackColor = m_SelectedBack
        ElseIf m_Hover AndAlso EnableHover Then
            Me.BackColor = m_HoverBack
        Else
            Me.BackColor = m_NormalBack
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' Hover is tracked even while EnableHover is off, but the new state shows only at the next
        ' UpdateLook.
        m_Hover = True
        UpdateLook()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        m_Hover = False
        UpdateLook()
        MyBase.OnMouseLeave(e)
    End Sub
End Class
