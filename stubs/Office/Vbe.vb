' Stand-in for the VBA editor's object model (Microsoft.Vbe.Interop) and Application.Run: a workbook's
' VBA project held as module texts. VBA is not executed: Run checks that the procedure exists and records the call.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Microsoft.Vbe.Interop

    Public Class VBE
        Private ReadOnly m_app As Microsoft.Office.Interop.Excel.Application
        Friend Sub New(app As Microsoft.Office.Interop.Excel.Application)
            m_app = app
        End Sub
        Public ReadOnly Property MainWindow As New Window()
    End Class

    Public Class Window
        Public Property Visible As Boolean
        Public Property Caption As String = "Microsoft Visual Basic for Applications"
    End Class

    Public Class VBProject
        Friend ReadOnly Book As Microsoft.Office.Interop.Excel.Workbook
        Friend ReadOnly Components As New List(Of VBComponent)
        Friend Sub New(wb As Microsoft.Office.Interop.Excel.Workbook)
            Book = wb
        End Sub
        Public Property Name As String = "VBAProject"
        Public ReadOnly Property VBComponents As New VBComponents(Me)
        Public ReadOnly Property VBE As VBE
            Get
                Return Book.Application.VBE
            End Get
        End Property
    End Class

    Public Class VBComponents
        Implements IEnumerable
        Private ReadOnly m_p As VBProject
        Friend Sub New(p As VBProject)
            m_p = p
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_p.Components.Count
            End Get
        End Property
        Public ReadOnly Property Parent As VBProject
            Get
                Return m_p
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Object) As VBComponent
            Get
                If TypeOf index Is String Then
                    Dim c = m_p.Components.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                    If c Is Nothing Then Throw New COMException("Subscript out of range")
                    Return c
                End If
                Dim i = CInt(index)
                If i < 1 OrElse i > m_p.Components.Count Then Throw New COMException("Subscript out of range")
                Return m_p.Components(i - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_p.Components.ToList().GetEnumerator()
        End Function
        Public Function Add(ComponentType As vbext_ComponentType) As VBComponent
            Dim baseName = If(ComponentType = vbext_ComponentType.vbext_ct_MSForm, "UserForm", If(ComponentType = vbext_ComponentType.vbext_ct_ClassModule, "Class", "Module"))
            Dim i = 1
            While m_p.Components.Any(Function(x) String.Equals(x.Name, baseName & i, StringComparison.OrdinalIgnoreCase)) : i += 1 : End While
            Dim c As New VBComponent(m_p, baseName & i, ComponentType)
            m_p.Components.Add(c)
            m_p.Book.Saved = False
            Return c
        End Function
        ''' <summary>Reads an exported module (.bas, .cls, .frm): its name from Attribute VB_Name, its code after the attributes.</summary>
        Public Function Import(FileName As String) As VBComponent
            If Not File.Exists(FileName) Then Throw New COMException("File not found: " & FileName)
            Dim lines = File.ReadAllLines(FileName, Text.Encoding.Default)
            Dim name = Path.GetFileNameWithoutExtension(FileName)
            Dim header As New List(Of String), code As New List(Of String)
            Dim inHeader = True
            For Each l In lines
                If inHeader Then
                    Dim m = Regex.Match(l, "^Attribute\s+VB_Name\s*=\s*""(.*)""", RegexOptions.IgnoreCase)
                    If m.Success Then name = m.Groups(1).Value
                    If l.StartsWith("Attribute ", StringComparison.OrdinalIgnoreCase) OrElse l.StartsWith("VERSION ", StringComparison.OrdinalIgnoreCase) _
                        OrElse header.Any(Function(h) h.StartsWith("Begin", StringComparison.OrdinalIgnoreCase)) AndAlso Not header.Any(Function(h) h.Trim() = "End") OrElse l.StartsWith("Begin", StringComparison.OrdinalIgnoreCase) Then
                        header.Add(l)
                        Continue For
                    End If
                    inHeader = False
                End If
                code.Add(l)
            Next
            Dim type = If(FileName.EndsWith(".frm", StringComparison.OrdinalIgnoreCase), vbext_ComponentType.vbext_ct_MSForm,
                          If(FileName.EndsWith(".cls", StringComparison.OrdinalIgnoreCase), vbext_ComponentType.vbext_ct_ClassModule, vbext_ComponentType.vbext_ct_StdModule))
            Dim i = 1, unique = name
            While m_p.Components.Any(Function(x) String.Equals(x.Name, unique, StringComparison.OrdinalIgnoreCase)) : unique = name & i : i += 1 : End While
            Dim c As New VBComponent(m_p, unique, type)
            c.FormHeader = header.Where(Function(h) Not h.StartsWith("Attribute ", StringComparison.OrdinalIgnoreCase)).ToList()
            c.CodeModule.Text.AddRange(code)
            m_p.Components.Add(c)
            m_p.Book.Saved = False
            Return c
        End Function
        Public Sub Remove(VBComponent As VBComponent)
            m_p.Components.Remove(VBComponent)
            m_p.Book.Saved = False
        End Sub
    End Class

    Public Class VBComponent
        Private ReadOnly m_p As VBProject
        Friend FormHeader As New List(Of String)
        Friend Sub New(p As VBProject, name As String, type As vbext_ComponentType)
            m_p = p : m_name = name : Me.Type = type
            CodeModule = New CodeModule(Me)
        End Sub
        Private m_name As String
        Public Property Name As String
            Get
                Return m_name
            End Get
            Set(v As String)
                If Not Regex.IsMatch(If(v, ""), "^[A-Za-z\p{IsCJKUnifiedIdeographs}][A-Za-z0-9_\p{IsCJKUnifiedIdeographs}]{0,30}$") OrElse m_p.Components.Any(Function(x) x IsNot Me AndAlso String.Equals(x.Name, v, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New COMException("Name conflicts with existing module, project, or object library")
                End If
                m_name = v
            End Set
        End Property
        Public ReadOnly Property Type As vbext_ComponentType
        Public ReadOnly Property CodeModule As CodeModule
        Public ReadOnly Property Collection As VBComponents
            Get
                Return m_p.VBComponents
            End Get
        End Property
        Public ReadOnly Property VBE As VBE
            Get
                Return m_p.VBE
            End Get
        End Property
        ''' <summary>
        ''' An empty body: nothing happens, whereas Excel brings the component's window forward in
        ''' the editor.
        ''' </summary>
        Public Sub Activate()
        End Sub
        ''' <summary>Writes the module as VBA exports it: a form's header, Attribute VB_Name, then the code.</summary>
        Public Sub Export(FileName As String)
            Dim lines As New List(Of String)
            If Type = vbext_ComponentType.vbext_ct_MSForm Then
                If FormHeader.Count = 0 Then
                    lines.AddRange({"VERSION 5.00", "Begin {C62A69F0-16DC-11CE-9E98-00AA00574A4F} " & m_name, "   Caption         =   """ & m_name & """", "End"})
                Else
                    lines.AddRange(FormHeader)
                End If
            End If
            lines.Add("Attribute VB_Name = """ & m_name & """")
            lines.AddRange(CodeModule.Text)
            File.WriteAllLines(FileName, lines, Text.Encoding.Default)
        End Sub
    End Class

    Public Class CodeModule
        Friend ReadOnly Text As New List(Of String)
        Private ReadOnly m_c As VBComponent
        Friend Sub New(c As VBComponent)
            m_c = c
        End Sub
        Public ReadOnly Property Parent As VBComponent
            Get
                Return m_c
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return m_c.Name
            End Get
        End Property
        Public ReadOnly Property CountOfLines As Integer
            Get
                Return Text.Count
            End Get
        End Property
        Private Shared ReadOnly ProcRx As New Regex("^\s*(?:(?:Public|Private|Friend|Static)\s+)*(Sub|Function|Property\s+(?:Get|Let|Set))\s+([A-Za-z_\p{IsCJKUnifiedIdeographs}][A-Za-z0-9_\p{IsCJKUnifiedIdeographs}]*)", RegexOptions.IgnoreCase)
        Private Shared ReadOnly EndRx As New Regex("^\s*End\s+(Sub|Function|Property)\b", RegexOptions.IgnoreCase)
        ''' <summary>Lines before the first procedure.</summary>
        Public ReadOnly Property CountOfDeclarationLines As Integer
            Get
                For i = 0 To Text.Count - 1
                    If ProcRx.IsMatch(Text(i)) Then
                        Dim k = i
                        While k > 0 AndAlso Text(k - 1).TrimStart().StartsWith("'") : k -= 1 : End While
                        Return k
                    End If
                Next
                Return Text.Count
            End Get
        End Property
        Public Sub InsertLines(Line As Integer, Code As String)
            Text.InsertRange(Math.Min(Text.Count, Math.Max(0, Line - 1)), Code.Replace(vbCrLf, vbLf).Split(ChrW(10)))
        End Sub
        Public Sub AddFromString(String_ As String)
            InsertLines(CountOfDeclarationLines + 1, String_)
        End Sub

        ''' <summary>Procedures as (name, kind, first line, last line); a procedure's lines include the comments just above it.</summary>
        Friend Function Procedures() As List(Of Tuple(Of String, vbext_ProcKind, Integer, Integer))
            Dim res As New List(Of Tuple(Of String, vbext_ProcKind, Integer, Integer))
            Dim start = CountOfDeclarationLines + 1
            For i = 0 To Text.Count - 1
                Dim m = ProcRx.Match(Text(i))
                If Not m.Success Then Continue For
                Dim kindWord = m.Groups(1).Value.ToLowerInvariant()
                Dim kind = If(kindWord.EndsWith("get"), vbext_ProcKind.vbext_pk_Get, If(kindWord.EndsWith("let"), vbext_ProcKind.vbext_pk_Let, If(kindWord.EndsWith("set"), vbext_ProcKind.vbext_pk_Set, vbext_ProcKind.vbext_pk_Proc)))
                Dim e = i
                While e < Text.Count - 1 AndAlso Not EndRx.IsMatch(Text(e)) : e += 1 : End While
                res.Add(Tuple.Create(m.Groups(2).Value, kind, Math.Min(start, i + 1), e + 1))
                start = e + 2
            Next
            Return res
        End Function

        Public Function ProcOfLine(Line As Integer, ByRef ProcKind As vbext_ProcKind) As String
            For Each p In Procedures()
                If Line >= p.Item3 AndAlso Line <= p.Item4 Then ProcKind = p.Item2 : Return p.Item1
            Next
            Return Nothing
        End Function
        Public ReadOnly Property ProcCountLines(ProcName As String, ProcKind As vbext_ProcKind) As Integer
            Get
                Dim p = FindProc(ProcName, ProcKind)
                Return p.Item4 - p.Item3 + 1
            End Get
        End Property
        Private Function FindProc(name As String, kind As vbext_ProcKind) As Tuple(Of String, vbext_ProcKind, Integer, Integer)
            Dim p = Procedures().FirstOrDefault(Function(x) x.Item2 = kind AndAlso String.Equals(x.Item1, name, StringComparison.OrdinalIgnoreCase))
            If p Is Nothing Then Throw New COMException("Sub or Function not defined")
            Return p
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Interop.Excel
    Partial Public Class Workbook
        Private m_project As Microsoft.Vbe.Interop.VBProject
        Public ReadOnly Property VBProject As Microsoft.Vbe.Interop.VBProject
            Get
                ' The project is created on first read with no check of the Trust access to the
                ' VBA project object model setting, whereas Excel refuses access to VBProject
                ' while that setting is off.
                If m_project Is Nothing Then m_project = New Microsoft.Vbe.Interop.VBProject(Me)
                Return m_project
            End Get
        End Property
    End Class

    Partial Public Class Application
        ''' <summary>Runs a macro: the procedure must exist in an open workbook's project. VBA is not executed; the call is
        ''' recorded in LastRun, and a line that hands the call to an add-in's automation object
        ''' (COMAddIns("id").Object.Member) is played.</summary>
        Public Function Run(Macro As Object, ParamArray Args As Object()) As Object
            ' Args are never passed on, and at most one add-in member is called with no arguments,
            ' whereas Excel hands the arguments to the macro it runs.
            Dim m = CStr(Macro)
            Dim bookName As String = Nothing, proc = m
            If m.Contains("!") Then
                bookName = m.Substring(0, m.LastIndexOf("!"c)).Trim("'"c)
                proc = m.Substring(m.LastIndexOf("!"c) + 1)
            End If
            If proc.Contains(".") Then proc = proc.Substring(proc.LastIndexOf("."c) + 1)
            For Each wb As Workbook In Workbooks
                If bookName IsNot Nothing AndAlso Not String.Equals(wb.Name, bookName, StringComparison.OrdinalIgnoreCase) Then Continue For
                For Each comp In wb.VBProject.Components
                    Dim found = comp.CodeModule.Procedures().FirstOrDefault(Function(x) String.Equals(x.Item1, proc, StringComparison.OrdinalIgnoreCase))
                    If found Is Nothing Then Continue For
                    LastRun = wb.Name & "!" & found.Item1
                    ' Excel's Run does not touch the status bar; this stub writes a note of the
                    ' call there, and it stays there.
                    StatusBar = "已运行宏 " & LastRun
                    Dim result As Object = Nothing
                    For i = found.Item3 To found.Item4
                        Dim hand = Regex.Match(comp.CodeModule.Text(i - 1), "COMAddIns\(""([^""]+)""\)\.Object\.([A-Za-z_][A-Za-z0-9_]*)", RegexOptions.IgnoreCase)
                        If hand.Success Then result = CallByName(COMAddIns(hand.Groups(1).Value).Object, hand.Groups(2).Value, CallType.Method)
                    Next
                    Return result
                Next
            Next
            Throw New COMException("Cannot run the macro '" & m & "'. The macro may not be available in this workbook or all macros may be disabled.")
        End Function
    End Class
End Namespace
