' Stand-in for the separately installed tools under AppPath\Tools\ (TextSplit, InLine, AutoFill, 勿忘我, GIFPlayer):
' a window that shows the name it was started under, its arguments and, for a .gif argument, the picture.
Module Program

    <STAThread>
    Sub Main(ByVal args As String())
        Dim name As String = IO.Path.GetFileNameWithoutExtension(Reflection.Assembly.GetEntryAssembly().Location)
        Dim f As New Form With {.Text = name, .ClientSize = New Size(420, 320), .StartPosition = FormStartPosition.CenterScreen}
        Dim lbl As New Label With {.Dock = DockStyle.Top, .Height = 48,
            .Text = name & vbCrLf & "参数: " & String.Join(" ", args.Select(Function(a) """" & a & """"))}
        Dim pic As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
        Dim gif As String = args.FirstOrDefault(Function(a) a.EndsWith(".gif", StringComparison.OrdinalIgnoreCase))
        ' Read through managed file access, which takes the Windows path the add-in passes; the picture keeps its stream.
        If gif IsNot Nothing AndAlso IO.File.Exists(gif) Then pic.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(gif)))
        f.Controls.Add(pic)
        f.Controls.Add(lbl)
        ' One line on standard output, so a caller can see the start without a screen.
        Console.WriteLine(name & " " & String.Join(" ", args))
        Application.Run(f)
    End Sub

End Module
