' Returns text either read whole from a file, decoded with the system default encoding, or taken
' from the customUI resource string.
Imports System.IO

Module Load


    Public Function GetXmlString(ByVal filePath As String) As String

        ' A missing or unreadable path makes this constructor throw before the Try, so the error
        ' reaches the caller.
        Dim reader As New StreamReader(filePath, System.Text.Encoding.Default)

        Try
            If reader IsNot Nothing Then
                Return reader.ReadToEnd()
            End If
            Return Nothing
        Finally
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try

    End Function

    Public Function GetResXmlString() As String
        Return My.Resources.customUI
    End Function
End Module
