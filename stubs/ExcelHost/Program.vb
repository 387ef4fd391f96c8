' Stand-in for Excel's window: the program's start. `mono ExcelHost.exe <workbook file>` opens the workbook and the add-in.
Module Program
    <STAThread>
    Sub Main(args As String())
        UseAddInConfig(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VelnoMex.dll.config"))
        ' Mono's SOAP client may finish a call through the calling thread's synchronization context, which a UI thread
        ' waiting for that call never runs: the add-in's calls from its dialogs would hang until timeout. Excel's thread has none.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' Whatever escapes an event handler is shown, not fatal, as Excel keeps running when an add-in fails.
        AddHandler Application.ThreadException, Sub(s, e) MessageBox.Show(e.Exception.ToString(), "ExcelHost", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        Application.Run(New HostForm(args))
    End Sub

    ''' <summary>The add-in reads its own config file (VelnoMex.dll.config: where its web services are), as Office gives
    ''' an add-in its .dll.config; set before anything reads the configuration.</summary>
    Private Sub UseAddInConfig(file As String)
        AppDomain.CurrentDomain.SetData("APP_CONFIG_FILE", file)
        ' Mono reads the file named in the domain's own setup.
        Dim setup = GetType(AppDomain).GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If setup IsNot Nothing Then CType(setup.GetValue(AppDomain.CurrentDomain), AppDomainSetup).ConfigurationFile = file
    End Sub
End Module
