Imports Forms = System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the add-in on a workbook made from rows, as the host does.</summary>
Public Class Host
    Public ReadOnly App As New Application()
    Public ReadOnly AddIn As New VelnoMex.ThisAddIn()

    Public Sub New(ParamArray rows As Object())
        Dim wb = App.Workbooks.Add()
        Dim r = 0
        For Each row In rows
            r += 1
            Dim c = 0
            For Each v In CType(row, Object())
                c += 1
                Sheet.Cells(r, c).Value = v
            Next
        Next
        AddIn.Application = App
        ' The start uploads the usage log on its own thread: each test starts with an empty log, so it ends at once.
        Try
            IO.File.WriteAllText(IO.Path.Combine(VelnoMex.GLB.AppPath, "Tools", "Udc", "Udc.bin"), "")
        Catch ex As IO.IOException
            ' The last start's upload is emptying it right now.
        End Try
        AddIn.OnStartup()
        App.COMAddIns.Register("VelnoMex", AddIn.GetAutomationObject())
    End Sub

    Public ReadOnly Property Sheet As Worksheet
        Get
            Return CType(App.ActiveSheet, Worksheet)
        End Get
    End Property

    Public Function Sel(address As String) As Range
        Dim r = Sheet.Range(address)
        r.Select()
        Return r
    End Function

    ''' <summary>The values of a range as rows of display texts.</summary>
    Public Function Texts(address As String) As String()()
        Dim r = Sheet.Range(address)
        Return Enumerable.Range(1, r.Rows.Count).Select(Function(i) Enumerable.Range(1, r.Columns.Count).Select(Function(j) CStr(CType(r.Cells(i, j), Range).Text)).ToArray()).ToArray()
    End Function
End Class

''' <summary>Answers dialogs and message boxes as a user would: by pressing their buttons.</summary>
Public Module Ui
    Private ReadOnly MonoLabels As New Dictionary(Of String, String) From {{"确定", "OK"}, {"取消", "Cancel"}, {"是", "Yes"}, {"否", "No"}}
    ''' <summary>Runs action; each modal dialog that opens meanwhile gets the next button of the list pressed.
    ''' Returns the texts the dialogs showed.</summary>
    Public Function Answering(action As Action, ParamArray buttons As String()) As List(Of String)
        Dim shown As New List(Of String)
        Dim queue As New Queue(Of String)(buttons)
        Dim seen As New HashSet(Of Forms.Form)
        Dim t As New Forms.Timer With {.Interval = 30}
        AddHandler t.Tick, Sub()
                               For Each f As Forms.Form In Forms.Application.OpenForms.Cast(Of Forms.Form)().ToList()
                                   If Not f.Modal OrElse Not f.Visible OrElse seen.Contains(f) Then Continue For
                                   seen.Add(f)
                                   shown.Add(DialogText(f))
                                   Dim want = If(queue.Count > 0, queue.Dequeue(), Nothing)
                                   ' Mono's message boxes label their buttons OK, Cancel, Yes, No.
                                   Dim monoLabel As String = Nothing
                                   If want IsNot Nothing Then MonoLabels.TryGetValue(want, monoLabel)
                                   Dim b = AllControls(f).OfType(Of Forms.Button)().FirstOrDefault(Function(x) want IsNot Nothing AndAlso (x.Text.Replace("&", "") = want OrElse (monoLabel IsNot Nothing AndAlso x.Text.Replace("&", "") = monoLabel)))
                                   If b IsNot Nothing Then b.PerformClick() Else f.Close()
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return shown
    End Function

    Public Function AllControls(c As Forms.Control) As IEnumerable(Of Forms.Control)
        Return c.Controls.Cast(Of Forms.Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    Private Function DialogText(f As Forms.Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim body = If(field IsNot Nothing, CStr(field.GetValue(f)), String.Join(" ", AllControls(f).OfType(Of Forms.Label)().Select(Function(l) l.Text)))
        Return f.Text & "|" & body
    End Function
End Module
