Imports VelnoMex.Simple3Des
Imports VelnoMex.ClientPC

''' <summary>
''' Builds and checks serials and local marks with Simple3Des under one shared key. A serial is an
''' encrypted date, and a local mark is the encryption of text combined from the CPU ID and the
''' serial.
''' </summary>
Public Class SoftReg
    Const m_DesKey As String = "YOUR_DES_KEY"

    ''' <summary>
    ''' 验证序列号 七天有效
    ''' </summary>
    Public Function SoftReg_CheckSN(ByVal sn As String) As Boolean
        Try
            Dim aCrypto As New Simple3Des(Me.m_DesKey)
            Dim jiemi As String
            jiemi = aCrypto.DecryptData(sn)

            Dim snDate As Date

            ' The decrypted text must parse as a date; otherwise the exception path returns False.
            snDate = Convert.ToDateTime(jiemi)

            Dim dateSpan As TimeSpan = DateTime.Now - snDate

            Dim dayCount As Double = dateSpan.TotalDays

            ' Accepts serials dated from 0 to 7 days before now. For example, a serial made 3.5
            ' days ago gives dayCount 3.5 and passes, while a future date gives a negative count
            ' and fails.
            If dayCount >= 0 And dayCount <= 7 Then
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try

        Return False
    End Function
    ''' <summary>
    ''' 生成序列号 并加密
    ''' </summary>
    Public Function SoftReg_GenSN() As String
        On Error Resume Next
        '获取注册码
        Dim nowDate As Date = Date.Now

        Dim aCrypto As New Simple3Des(Me.m_DesKey)
        Dim jiami As String
        Dim shortDataString As String
        ' Only the short date is encrypted, so the time of day is dropped and the span checked
        ' later starts at midnight of the generation day, in the current culture's date format.
        shortDataString = nowDate.ToShortDateString
        jiami = aCrypto.EncryptData(shortDataString)

        Return jiami
    End Function

    Private Function GetLM_BaseText(ByVal sn As String, ByVal mn As String) As String
        Dim text As String

        Dim clientMN As String
        clientMN = mn
        ' Long values are shortened. A CPU ID longer than 11 characters contributes the 10
        ' characters starting at index 1, so "ABCDEFGHIJKLMNOP" gives "BCDEFGHIJK". A serial
        ' longer than 5 characters contributes 4 characters from index 1. Shorter values are used
        ' whole.
        If (mn.Length > 11) Then
            clientMN = mn.Substring(1, 10)
        End If
        Dim SNtext As String
        SNtext = sn
        If (sn.Length > 5) Then
            SNtext = sn.Substring(1, 4)
        End If

        text = clientMN & SNtext

        Return text
    End Function
    ''' <summary>
    ''' 通过序列号 生成机器码 本地校验码
    ''' </summary>
    Public Function SoftReg_GenMN_LM(ByVal sn As String, ByRef mn As String, ByRef lm As String) As Boolean
        On Error Resume Next
        '获取机器码
        Dim client As New ClientPC
        Dim clientMN As String
        clientMN = client.GetCpuID()

        '生成校验编码

        Dim text As String
        text = GetLM_BaseText(sn, clientMN)

        Dim aCrypto As New Simple3Des(Me.m_DesKey)
        Dim jiami As String

        jiami = aCrypto.EncryptData(text)

        ' Results leave through the ByRef parameters, and with On Error Resume Next the function
        ' reports True even if a step failed.
        mn = clientMN
        lm = jiami

        Return True
    End Function
    ''' <summary>
    ''' 检查本地校验码
    ''' </summary>
    Public Function SoftReg_CheckLocalMark(ByVal lm As String, ByVal sn As String, ByVal mn As String) As Boolean
        On Error Resume Next
        Dim check As String
        Dim text As String
        text = GetLM_BaseText(sn, mn)

        Dim aCrypto As New Simple3Des(Me.m_DesKey)

        check = aCrypto.EncryptData(text)

        ' The comparison ignores case on both sides.
        If lm.ToUpper = check.ToUpper Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function SoftReg_CheckLocalMark_Deep(ByVal lm As String, ByVal sn As String, ByVal mn As String) As Boolean
        On Error Resume Next
        '获取机器码
        Dim client As New ClientPC
        Dim clientMN As String
        clientMN = client.GetCpuID()

        ' The stored machine code must also equal this machine's current CPU ID, ignoring case, so
        ' a registration file copied to other hardware fails here.
        If clientMN.ToUpper <> mn.ToUpper Then
            Return False
        End If

        Dim check As String
        Dim text As String
        text = GetLM_BaseText(sn, mn)

        Dim aCrypto As New Simple3Des(Me.m_DesKey)

        check = aCrypto.EncryptData(text)

        If lm.ToUpper = check.ToUpper Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
