''' <summary>A text box that takes digits only; GetNum clamps the number to [MinValue, MaxValue].</summary>
Public Class TextBox_Num
    Inherits TextBox

    Public Property MinValue As Integer = 0
    Public Property MaxValue As Integer = Integer.MaxValue

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub

    ''' <summary>The number typed, clamped to the bounds; empty or unparsable text gives MinValue.</summary>
    Public Function GetNum() As Integer
        Dim n As Long
        If Not Long.TryParse(Me.Text.Trim(), n) Then Return MinValue
        If n < MinValue Then Return MinValue
        If n > MaxValue Then Return MaxValue
        Return CInt(n)
    End Function
End Class
