''' <summary>
''' INI files in managed code: [section] and key=value lines, the rest of the file kept as it is.
''' </summary>
Module FastINI

    ''' <summary>
    ''' A missing file reads as no lines. GetINI then returns its default, and SetINI creates the
    ''' file.
    ''' </summary>
    Private Function ReadLines(ByVal file As String) As List(Of String)
        If Not IO.File.Exists(file) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(file, System.Text.Encoding.Default))
    End Function

    ''' <summary>Finds the line of key in section: -1 when absent; sectionEnd is where the section's lines end.</summary>
    Private Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String, ByRef sectionEnd As Integer) As Integer
        ' sectionEnd points just past the section's last non-blank line, so an insert lands after
        ' its last entry rather than after any trailing blank lines.
        Dim inSection As Boolean = False
        sectionEnd = -1
        For i As Integer = 0 To lines.Count - 1
            Dim t As String = lines(i).Trim()
            If t.StartsWith("[") AndAlso t.EndsWith("]") Then
                ' The next header ends the search. Only the first section with the wanted name is
                ' looked at.
                If inSection Then Return -1
                inSection = String.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                If inSection Then sectionEnd = i + 1
            ElseIf inSection Then
                If t <> "" Then sectionEnd = i + 1
                Dim eq As Integer = t.IndexOf("="c)
                ' eq > 0 skips lines with no '=' or with '=' first. Keys match trimmed and
                ' case-insensitively.
                If eq > 0 AndAlso String.Equals(t.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

    Public Function GetINI(ByVal file As String, ByVal section As String, ByVal key As String, ByVal def As String) As String
        Try
            Dim lines As List(Of String) = ReadLines(file)
            Dim sectionEnd As Integer
            Dim i As Integer = FindKey(lines, section, key, sectionEnd)
            If i < 0 Then Return def
            ' The value is everything after the first '=', trimmed, so "a=b=c" gives "b=c".
            Return lines(i).Substring(lines(i).IndexOf("="c) + 1).Trim()
        Catch
            Return def
        End Try
    End Function

    Public Function SetINI(ByVal file As String, ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
        Try
            Dim lines As List(Of String) = ReadLines(file)
            Dim sectionEnd As Integer
            Dim i As Integer = FindKey(lines, section, key, sectionEnd)
            If i >= 0 Then
                ' The replaced line takes the key exactly as passed, so the old spacing and casing
                ' are lost.
                lines(i) = key & "=" & value
            ElseIf sectionEnd >= 0 Then
                ' For example, with "[A]", "x=1", "", "[B]", adding y to A puts "y=…" at index 2,
                ' before the blank line.
                lines.Insert(sectionEnd, key & "=" & value)
            Else
                ' A section not found is appended at the end of the file.
                lines.Add("[" & section & "]")
                lines.Add(key & "=" & value)
            End If
            Dim dir As String = IO.Path.GetDirectoryName(file)
            ' GetDirectoryName gives "" for a bare file name, and then no folder is created.
            If dir <> "" Then IO.Directory.CreateDirectory(dir)
            IO.File.WriteAllLines(file, lines, System.Text.Encoding.Default)
            Return True
        Catch
            ' Any read or write failure is reported as False instead of thrown.
            Return False
        End Try
    End Function

End Module
