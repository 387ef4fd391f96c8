''' <summary>
''' 常用函数: messages, trace lines, colours and ribbon text.
''' </summary>
Module Comm

    ''' <summary>A debug trace line; it never throws.</summary>
    Public Sub PR(ByVal msg As Object)
        Try
            Debug.WriteLine("VelnoMex: " & CStr(msg))
        Catch
        End Try
    End Sub

    ''' <summary>A message box over Excel; returns the button the user pressed.</summary>
    Public Function MSGTT(ByVal prompt As String, Optional ByVal style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal title As String = "") As MsgBoxResult
        Return MsgBox(prompt, style, title)
    End Function

    ''' <summary>True while Ctrl is held.</summary>
    Public Function IsCtrlON() As Boolean
        Return (Control.ModifierKeys And Keys.Control) = Keys.Control
    End Function

    ''' <summary>A colour as Excel and GDI store it: R + G*256 + B*65536.</summary>
    Public Function Color2Long(ByVal c As Color) As Long
        Return CLng(c.R) + CLng(c.G) * 256 + CLng(c.B) * 65536
    End Function

    Public Function Long2Color(ByVal v As Long) As Color
        Return Color.FromArgb(CInt(v And &HFF), CInt((v >> 8) And &HFF), CInt((v >> 16) And &HFF))
    End Function

    ''' <summary>Text made safe for a ribbon XML attribute; "" for Nothing.</summary>
    Public Function TransferToVaildRibbonString(ByVal s As String) As String
        If String.IsNullOrEmpty(s) Then Return ""
        Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;").Replace("'", "&apos;")
    End Function

End Module
