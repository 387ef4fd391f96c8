' Shows a code string: showCode replaces the whole RichTextBox text, and loading sets UI fonts.
Imports System.Windows.Forms

Public Class NetFunView_Form

    Private Sub NetFunView_Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.RichTextBox1.LanguageOption = RichTextBoxLanguageOptions.UIFonts

    End Sub

    Public Sub showCode(ByVal str As String)
        RichTextBox1.Text = str
    End Sub

End Class
