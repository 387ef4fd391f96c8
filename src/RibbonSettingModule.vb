''' <summary>
''' Stores the EnableRightBarIcon flag under the RibbonSetting section of Config\VelnoMexSetting.ini
''' through FastINI.GetINI and SetINI. The getter returns True only for a numeric, non-zero value; a
''' missing, non-numeric or zero value, or any error, gives False. The setter writes "1" or "0" and
''' returns whether SetINI reported success.
''' </summary>
Module RibbonSettingModule

    Public Function GetSetting_EnableRightBarIcon() As Boolean
        On Error GoTo errcatch

        Dim file = GLB.AppPath & "\Config\VelnoMexSetting.ini"
        Dim v As String
        Dim i As Integer

        v = FastINI.GetINI(file, "RibbonSetting", "EnableRightBarIcon", "")
        If IsNumeric(v) Then
            i = CInt(v)
        Else
            GoTo errcatch
        End If

        If i = 0 Then
            Return False
        Else
            Return True
        End If

errcatch:
        Return False
    End Function

    Public Function WriteSetting_EnableRightBarIcon(v As Boolean) As Boolean
        On Error GoTo errcatch

        Dim file = GLB.AppPath & "\Config\VelnoMexSetting.ini"
        Dim s As String

        If v Then
            s = "1"
        Else
            s = "0"
        End If

        If Not FastINI.SetINI(file, "RibbonSetting", "EnableRightBarIcon", s) Then
            GoTo errcatch
        Else
            Return True
        End If

errcatch:
        Return False
    End Function

End Module
