''' <summary>
''' 拿出vbe处理的代码
''' </summary>
''' <remarks></remarks>
Module VBE

    'Get the name of one of the Procedure Kinds
    Public Function ProcKindString(ByVal ProcKind As Microsoft.Vbe.Interop.vbext_ProcKind) As String
        ' Maps a VBE procedure kind to a readable label; unknown values get their number appended.
        Select Case ProcKind
            Case Microsoft.Vbe.Interop.vbext_ProcKind.vbext_pk_Get
                Return "Property Get"
            Case Microsoft.Vbe.Interop.vbext_ProcKind.vbext_pk_Let
                Return "Property Let"
            Case Microsoft.Vbe.Interop.vbext_ProcKind.vbext_pk_Set
                Return "Property Set"
            Case Microsoft.Vbe.Interop.vbext_ProcKind.vbext_pk_Proc
                Return "Sub or Function"
            Case Else
                Return "Unknown Type: " & ProcKind
        End Select
    End Function

    ''' <summary>
    ''' 得到属于某函数文件的所有函数
    ''' </summary>
    ''' <param name="vbpro">对应的VBProject</param>
    ''' <param name="CompsNameOrIndex">对应的VBComponents</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListProcedures(ByVal vbpro As Microsoft.Vbe.Interop.VBProject, ByVal CompsNameOrIndex As Object) As String()
        Dim procs() As String = Nothing
        ' Item accepts either a component name or its one-based index.
        With vbpro.VBComponents.Item(CompsNameOrIndex)
            With .CodeModule
                Dim procCount As Integer = 0
                ' The walk starts at the first line after the declarations section.
                Dim procLine As Long = .CountOfDeclarationLines + 1
                ' ProcOfLine gives the kind too (Sub/Function or Property Get, Let, Set), which
                ' ProcCountLines needs to find the procedure.
                Dim procKind As Microsoft.Vbe.Interop.vbext_ProcKind
                Dim tmpProcName As String = .ProcOfLine(procLine, procKind)

                ' Stops once the cursor reaches the last line; a module with no procedures returns
                ' Nothing.
                Do While procLine < .CountOfLines
                    procCount += 1
                    ReDim Preserve procs(procCount - 1)
                    ' A property with both Get and Let is walked once per accessor, so its name
                    ' appears twice.
                    procs(procCount - 1) = tmpProcName
                    ' ProcCountLines counts the whole procedure plus the blank and comment lines
                    ' above it, so adding it lands on the next procedure. Example: 3 declaration
                    ' lines start the walk at 4; a 10-line procedure moves it to 14.
                    procLine = procLine + .ProcCountLines(tmpProcName, procKind)
                    tmpProcName = .ProcOfLine(procLine, procKind)
                Loop
            End With
        End With
        Return procs
    End Function

    ''' <summary>
    ''' Enumerate the Procedures in one Component
    ''' </summary>
    ''' <param name="VBComp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListProcedures(ByVal VBComp As Microsoft.Vbe.Interop.VBComponent) As String()
        ' Same walk as the overload above, on a component the caller already holds.
        Dim procs() As String = Nothing
        With VBComp
            With .CodeModule
                Dim procCount As Integer = 0
                Dim procLine As Long = .CountOfDeclarationLines + 1
                ' ProcOfLine gives the kind too (Sub/Function or Property Get, Let, Set), which
                ' ProcCountLines needs to find the procedure.
                Dim procKind As Microsoft.Vbe.Interop.vbext_ProcKind
                Dim tmpProcName As String = .ProcOfLine(procLine, procKind)

                Do While procLine < .CountOfLines
                    procCount += 1
                    ReDim Preserve procs(procCount - 1)
                    procs(procCount - 1) = tmpProcName
                    procLine = procLine + .ProcCountLines(tmpProcName, procKind)
                    tmpProcName = .ProcOfLine(procLine, procKind)
                Loop
            End With
        End With
        Return procs
    End Function

    Public Function isVBCompExistsFun(ByVal comp As Microsoft.Vbe.Interop.VBComponent, ByVal funName As String) As Boolean
        Dim arr() As String = ListProcedures(comp)
        isVBCompExistsFun = False
        ' A component with no procedures yields Nothing and so False.
        If arr Is Nothing Then
            Return False
        End If
        For i As Integer = 0 To UBound(arr)
            If arr(i) = funName Then
                Return True
            End If
        Next
    End Function

    '从一段描述函数的字符串中提取函数名
    Public Function GetLineFunNameList(ByVal text As String) As String()
        On Error Resume Next
        If text = "" Then Return Nothing
        ' A trailing carriage return stays on each line but lies after the "(" that GetLineFunName
        ' cuts at, so it doesn't matter.
        Dim arrList() As String = Split(text, vbLf)
        ' Sized for the worst case of one name per line, then trimmed to the names found; if none
        ' are found, the full-size array of Nothing entries is returned.
        Dim retList(UBound(arrList)) As String
        Dim i As Integer = 0
        For Each li As Object In arrList
            Dim ls As String = GetLineFunName(li)
            If ls <> "" Then

                retList(i) = ls
                i += 1
            End If
        Next
        If i > 0 Then
            ReDim Preserve retList(i - 1)
        End If
        Return retList
    End Function
    Public Function GetLineFunName(ByVal lineStr As String) As String
        On Error Resume Next
        GetLineFunName = ""
        Dim lin As String = Trim(lineStr)
        ' A comment line yields "".
        If Left(lin, 1) = "'" Then Exit Function
        If InStr(lin, "(") > 0 Then
            If InStr(lin, ")") > 0 Then
                ' Only the text before the first "(" is read, and the line must also contain a
                ' ")".
                Dim line As String = Trim(Split(lin, "(")(0))
                Dim aArr() As String = Split(line, " ")
                ' Words are matched on a lowercased copy, but the name is taken from the original
                ' so its case is kept.
                Dim bArr() As String = Split(LCase(line), " ")
                Dim cnt As Integer = UBound(aArr)
                ' The word count picks the form: "Sub X", "Public Function X", or "Private Static
                ' Sub X". Example: "Public Function Foo(x As Long)" gives three words, so cnt is 2
                ' and the result is "Foo". Doubled spaces add empty words and give "".
                Select Case cnt
                    Case 1
                        If bArr(0) = "function" Or bArr(0) = "sub" Then
                            GetLineFunName = aArr(1)
                        End If
                    Case 2
                        If bArr(1) = "function" Or bArr(1) = "sub" Then
                            ' Only private, public or static are accepted before Sub or Function;
                            ' any other modifier gives "".
                            If bArr(0) = "private" Or bArr(0) = "public" Or bArr(0) = "static" Then
                                GetLineFunName = aArr(2)
                            End If
                        End If
                    Case 3
                        If bArr(2) = "function" Or bArr(2) = "sub" Then
                            If bArr(0) = "private" Or bArr(0) = "public" Then
                                If bArr(1) = "static" Then
                                    GetLineFunName = aArr(3)
                                End If
                            End If
                        End If

                End Select


            End If
        End If

    End Function


End Module
