' Stand-in for Excel's window: the program's start. `mono ExcelHost.exe <workbook file>` opens the workbook and the add-in.
Module Program
    <STAThread>
    Sub Main(args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' Whatever escapes an event handler is shown, not fatal, as Excel keeps running when an add-in fails.
        AddHandler Application.ThreadException, Sub(s, e) MessageBox.Show(e.Exception.ToString(), "ExcelHost", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        Application.Run(New HostForm(args))
    End Sub
End Module
