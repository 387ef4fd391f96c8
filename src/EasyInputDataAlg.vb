''' <summary>
''' Indexes the distinct, trimmed cell texts of an Excel range and finds entries matching typed
''' input by text, by pinyin initials, and optionally by full pinyin. InitData fills index-aligned
''' lists of texts, uppercase initials and uppercase full pinyin, then joins each run of 100
''' consecutive pinyin strings into one block string. Searches test a block first and scan its
''' entries only when the block contains the input, which skips most entries on a miss. Sch merges
''' all matches into a caller-owned dictionary keyed by text, so InitData must run before any
''' search.
''' </summary>
Public Class EasyInputDataAlg
    ''' <summary>
    ''' L_CN, L_PY and L_PinYin are parallel: index i in each refers to the same distinct cell text,
    ''' and the searches rely on that to map a pinyin hit back to L_CN(i).
    ''' </summary>
    Private L_CN As New List(Of String)
    Private L_PinYin As New List(Of String)

    Private L_PY As New List(Of String)

    Public m_EnabledPinYin As Boolean = False
    ''' <summary>
    ''' Number of entries joined into one block string in LD_PY and LD_PinYin.
    ''' </summary>
    Const PER_SCH_NUM As Integer = 100
    ''' <summary>
    ''' Block i holds entries i*100 through i*100+99 of the matching per-entry list, concatenated
    ''' with no separator.
    ''' </summary>
    Private LD_PinYin As New List(Of String)
    Private LD_PY As New List(Of String)

    Public Function InitData(ByVal rng As Microsoft.Office.Interop.Excel.Range, ByVal enablePinyin As Boolean)
        ' A failing step is skipped and execution carries on, so a cell whose value cannot be read
        ' or converted does not stop the build.
        On Error Resume Next
        ' Used only as a set of texts already seen; the first occurrence wins, so list order
        ' follows the range order.
        Dim d As New Dictionary(Of String, String)
        Dim i As Integer = 0

        L_CN.Clear()
        L_PinYin.Clear()
        LD_PinYin.Clear()
        L_PY.Clear()
        LD_PY.Clear()

        m_EnabledPinYin = enablePinyin

        Dim a
        Dim a_PinYin As String
        Dim py As String = ""
        Dim tmp As String
        Dim cn As String
        For Each a In rng
            If (a Is Nothing) Then Continue For
            If (a.value Is Nothing) Then Continue For
            cn = a.value.ToString.Trim
            If (d.ContainsKey(cn)) Then Continue For
            d.Add(cn, "")

            py = UCase(GetFirstPinyin(cn))
            L_CN.Add(cn)
            L_PY.Add(py)
            ' Full pinyin is only computed when enabled, leaving L_PinYin empty otherwise.
            If (m_EnabledPinYin) Then
                a_PinYin = UCase(GetPinyin(cn))
                L_PinYin.Add(a_PinYin)
            End If
        Next
        tmp = ""
        ' For 250 entries, i=100 and i=200 close two blocks and the 50 left over are added after
        ' the loop, giving three blocks; for exactly 200 the remainder test adds nothing, and an
        ' empty range gives no blocks.
        For i = 1 To L_PY.Count
            If i Mod PER_SCH_NUM = 0 Then
                tmp = tmp & L_PY(i - 1)
                LD_PY.Add(tmp)
                tmp = ""
            Else
                tmp = tmp & L_PY(i - 1)
            End If
        Next
        If L_PY.Count Mod PER_SCH_NUM <> 0 Then
            LD_PY.Add(tmp)
        End If
        If m_EnabledPinYin Then
            tmp = ""
            For i = 1 To L_PinYin.Count
                If i Mod PER_SCH_NUM = 0 Then
                    tmp = tmp & L_PinYin(i - 1)
                    LD_PinYin.Add(tmp)
                    tmp = ""
                Else
                    tmp = tmp & L_PinYin(i - 1)
                End If
            Next
            If L_PinYin.Count Mod PER_SCH_NUM <> 0 Then
                LD_PinYin.Add(tmp)
            End If
        End If
    End Function
    ''' <summary>
    ''' Empty or Nothing input adds every text. Otherwise the searches add to the same dictionary,
    ''' which is not cleared here, so keys from earlier calls stay and duplicates are skipped.
    ''' Returns True on every path.
    ''' </summary>
    Public Function Sch(ByVal sv As String, ByRef rlt As Dictionary(Of String, Integer)) As Boolean


        If sv Is Nothing OrElse sv.Length = 0 Then
            SchAddAll(rlt)
            Return True
        End If

        SchCN(sv, rlt)

        SchPY(sv, rlt)

        If m_EnabledPinYin = True Then
            SchPinYin(sv, rlt)
        End If
        Return True
    End Function
    Public Function SchAddAll(ByRef rlt As Dictionary(Of String, Integer)) As Boolean
        On Error Resume Next

        For i = 0 To L_CN.Count - 1
            If (rlt.ContainsKey(L_CN(i))) Then
            Else
                rlt.Add(L_CN(i), 0)
            End If
        Next
    End Function
    Public Function SchCN(ByVal sv As String, ByRef rlt As Dictionary(Of String, Integer)) As Boolean
        On Error Resume Next
        Dim idx As Integer
        ' Both sides are uppercased, so the match is a case-insensitive substring test on the
        ' original text.
        Dim s As String = UCase(sv)
        For idx = 0 To L_CN.Count - 1
            If Not (UCase(L_CN(idx)).IndexOf(s) = -1) Then
                If (rlt.ContainsKey(L_CN(idx))) Then
                Else
                    rlt.Add(L_CN(idx), 0)
                End If
            End If
        Next
    End Function
    Public Function SchPY(ByVal sv As String, ByRef rlt As Dictionary(Of String, Integer)) As Boolean
        On Error Resume Next
        Dim idx As Integer
        Dim i As Integer
        Dim s As String = UCase(sv)
        Dim EndIdx As Integer
        Dim StartIdx As Integer
        For idx = 0 To LD_PY.Count - 1
            ' One IndexOf on the joined block rejects up to 100 entries; a hit that straddles two
            ' entries is filtered out by the per-entry test below.
            If Not (LD_PY(idx).IndexOf(s) = -1) Then
                ' With 250 entries and block 2, StartIdx is 200 and 300 exceeds 249, so EndIdx is
                ' capped at 249; for block 0 the scan runs from 0 to 100.
                StartIdx = idx * PER_SCH_NUM
                If ((idx + 1) * PER_SCH_NUM > (L_PY.Count - 1)) Then
                    EndIdx = L_PY.Count - 1
                Else
                    EndIdx = (idx + 1) * PER_SCH_NUM
                End If
                For i = StartIdx To EndIdx
                    If Not (L_PY(i).IndexOf(s) = -1) Then
                        If (rlt.ContainsKey(L_CN(i))) Then
                        Else
                            rlt.Add(L_CN(i), 0)
                        End If
                    End If
                Next
            End If
        Next
    End Function
    Public Function SchPinYin(ByVal sv As String, ByRef rlt As Dictionary(Of String, Integer)) As Boolean
        On Error Resume Next

        Dim idx As Integer
        Dim i As Integer
        Dim s As String = UCase(sv)
        Dim EndIdx As Integer
        Dim StartIdx As Integer
        ' The loop is bounded by LD_PY but reads LD_PinYin; both get one block per 100 entries, so
        ' their counts agree when full pinyin is enabled, which Sch checks before calling.
        For idx = 0 To LD_PY.Count - 1
            ' An entry that matches as a subsequence also makes its block match, so testing the
            ' block first loses no hits.
            If (MatchOpacty(LD_PinYin(idx), s)) Then
                StartIdx = idx * PER_SCH_NUM
                If ((idx + 1) * PER_SCH_NUM > (L_PY.Count - 1)) Then
                    EndIdx = L_PY.Count - 1
                Else
                    EndIdx = (idx + 1) * PER_SCH_NUM
                End If
                For i = StartIdx To EndIdx
                    If (MatchOpacty(L_PinYin(i), s)) Then

                        If (rlt.ContainsKey(L_CN(i))) Then
                        Else
                            rlt.Add(L_CN(i), 0)
                        End If

                    End If
                Next
            End If
        Next
    End Function
    ''' <summary>
    ''' True when every character of cur appears in org in the same order, not necessarily adjacent.
    ''' Trace: org "ZHANGSAN", cur "ZS": Z is found at 0, the rest becomes "HANGSAN", S is found at
    ''' 4, so True; cur "SZ" finds S, leaves "AN" and fails on Z. Empty cur gives True, and any
    ''' exception gives False.
    ''' </summary>
    Private Function MatchOpacty(ByVal org As String, ByVal cur As String) As Boolean
        Dim pos As Integer = 0
        Dim subS As String = org
        For Each s In cur
            Try
                subS = subS.Substring(pos)
                pos = subS.IndexOf(s.ToString())
                If pos = -1 Then
                    Return False
                End If
                pos = pos + 1
            Catch
                Return False
            End Try
        Next
        Return True
    End Function
    Public Shared Function GetPinyin(ByVal str As String) As String
        Dim rtnStr As String = String.Empty
        ' InitData uppercases this result before storing it.
        rtnStr = HzPinyin.Hz2Py.ConvertAll(str)
        Return rtnStr
    End Function
    Public Shared Function GetFirstPinyin(ByVal str As String) As String
        Dim rtnStr As String = String.Empty
        rtnStr = HzPinyin.Hz2Py.ConvertFirst(str)
        Return rtnStr
    End Function
    '检测某个字符是否为汉字
    Public Shared Function IsChineseLetter(ByVal input As String, ByVal index As Integer) As Boolean
        Dim unicodeNumberBegin As Integer
        Dim unicodeNumberEnd As Integer
        Dim ChCode As Integer = 0
        ' U+4E00 to U+9FFF is the CJK Unified Ideographs block; characters outside it, including
        ' the extension ranges, count as not Chinese.
        unicodeNumberBegin = Convert.ToInt32("4e00", 16)
        unicodeNumberEnd = Convert.ToInt32("9fff", 16)
        If input <> "" Then
            ' ConvertToUtf32 joins a surrogate pair at index into one code point and throws when
            ' index is outside the string or points at a lone surrogate.
            ChCode = Char.ConvertToUtf32(input, index)
            If ChCode >= unicodeNumberBegin And ChCode <= unicodeNumberEnd Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
End Class
