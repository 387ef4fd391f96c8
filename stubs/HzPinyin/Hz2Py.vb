' Stand-in for the outside HzPinyin library's Hz2Py: Chinese characters to pinyin without tones, in capitals.
''' <summary>
''' ConvertAll gives each character's full pinyin (中国 → ZHONGGUO), ConvertFirst its first letter (中国 → ZG);
''' a character the table lacks is passed through as it is. The table (Pinyin.txt) holds one reading a character.
''' </summary>
Public Class Hz2Py

    Private Shared m_Table As Dictionary(Of Char, String)

    Private Shared Function Table() As Dictionary(Of Char, String)
        If m_Table Is Nothing Then
            Dim t As New Dictionary(Of Char, String)
            Using s = GetType(Hz2Py).Assembly.GetManifestResourceStream("HzPinyin.Pinyin.txt"),
                  r As New IO.StreamReader(s, Text.Encoding.UTF8)
                Do
                    Dim line As String = r.ReadLine()
                    If line Is Nothing Then Exit Do
                    If line.StartsWith("#") Then Continue Do
                    Dim p() As String = line.Split(ControlChars.Tab)
                    If p.Length < 2 Then Continue Do
                    For Each c As Char In p(1)
                        t(c) = p(0)
                    Next
                Loop
            End Using
            m_Table = t
        End If
        Return m_Table
    End Function

    ''' <summary>Full pinyin of every character, joined: 中国 → ZHONGGUO.</summary>
    Public Shared Function ConvertAll(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Dim t = Table()
        Dim sb As New Text.StringBuilder()
        Dim py As String = Nothing
        For Each c As Char In str
            If t.TryGetValue(c, py) Then sb.Append(py) Else sb.Append(c)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>The first letter of each character's pinyin: 中国 → ZG.</summary>
    Public Shared Function ConvertFirst(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Dim t = Table()
        Dim sb As New Text.StringBuilder()
        Dim py As String = Nothing
        For Each c As Char In str
            If t.TryGetValue(c, py) Then sb.Append(py(0)) Else sb.Append(c)
        Next
        Return sb.ToString()
    End Function

End Class
