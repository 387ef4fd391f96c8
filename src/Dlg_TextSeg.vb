''' <summary>
''' Handles the dialog's Load event with an empty handler, so loading runs no setup.
''' </summary>
Public Class Dlg_TextSeg

    Private Sub Dlg_TextSeg_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

    End Sub
End Class
