' Launches AddinHelper.exe from the application folder with the arguments "VelnoMex reload" on a
' separate thread, so the caller returns at once; nothing happens when the helper file is absent.
Imports System.IO
Imports System.Threading
Module AddinHelper

    Sub AddinReload()
        Dim th As New System.Threading.Thread(AddressOf readdin_thread)
        th.Start()
    End Sub
    Sub readdin_thread()
        Dim newPath = IO.Path.Combine(AppPath, "AddinHelper.exe")
        If Not File.Exists(newPath) Then
            Exit Sub
        End If

        PR("readdin Thread")
        Try
            Dim rinf As ProcessStartInfo
            PR("readdin call exe")
            rinf = New ProcessStartInfo()
            With rinf
                .CreateNoWindow = True
                .FileName = newPath
                .WindowStyle = ProcessWindowStyle.Hidden
                .Arguments = "VelnoMex reload"
            End With

            ' Start does not wait for the helper to exit, and a failed launch is swallowed.
            Process.Start(rinf)
        Catch ex As Exception

        End Try
        PR("readdin has exit")

    End Sub

End Module
