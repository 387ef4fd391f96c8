''' <summary>
''' A picture button: it shows BackGroundImage_Noraml, BackGroundImage_Hover under the mouse and
''' BackGroundImage_Pressed while the left button is held, as its BackgroundImage.
''' </summary>
Public Class LBtn
    Inherits Label

    Private m_Normal As Image
    Private m_Hover As Image
    Private m_Pressed As Image
    Private m_In As Boolean = False
    Private m_Down As Boolean = False

    Public Sub New()
        Me.AutoSize = False
        Me.BackgroundImageLayout = ImageLayout.Stretch
        Me.Cursor = Cursors.Hand
        Me.Size = New Size(100, 100)
    End Sub

    Public Property BackGroundImage_Noraml As Image
        Get
            Return m_Normal
        End Get
        Set(ByVal value As Image)
            m_Normal = value
            UpdateImage()
        End Set
    End Property

    Public Property BackGroundImage_Hover As Image
        Get
            Return m_Hover
        End Get
        Set(ByVal value As Image)
            m_Hover = value
            UpdateImage()
        End Set
    End Property

    Public Property BackGroundImage_Pressed As Image
        Get
            Return m_Pressed
        End Get
        Set(ByVal value As Image)
            m_Pressed = value
            UpdateImage()
        End Set
    End Property

    ''' <summary>
    ''' The picture in its normal state, the same as BackGroundImage_Noraml; it is not drawn a
    ''' second time over the background, so the hover and pressed pictures stay visible.
    ''' </summary>
    Public Shadows Property Image As Image
        Get
            Return m_Normal
        End Get
        Set(ByVal value As Image)
            BackGroundImage_Noraml = value
        End Set
    End Property

    ''' <summary>The state's image, falling back to the normal one when a state has none.</summary>
    Private Sub UpdateImage()
        Dim img As Image = m_Normal
        If m_Down AndAlso m_Pressed IsNot Nothing Then
            img = m_Pressed
        ElseIf m_In AndAlso m_Hover IsNot Nothing Then
            img = m_Hover
        End If
        If Me.BackgroundImage IsNot img Then Me.BackgroundImage = img
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        m_In = True
        UpdateImage()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        m_In = False
        m_Down = False
        UpdateImage()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then m_Down = True : UpdateImage()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        m_Down = False
        UpdateImage()
        MyBase.OnMouseUp(e)
    End Sub
End Class
