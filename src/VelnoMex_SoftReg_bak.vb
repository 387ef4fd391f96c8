''' <summary>
''' Stores and verifies a registration under an application folder. DoDonation validates a serial,
''' derives the machine code and local mark through SoftReg, and writes all three to
''' Config\RegInfo.rbm in INI form under section Cer. isDonationed and isDonationed_Deep read those
''' values back with GetCer_LocalMark and recheck the mark, and the deep variant also checks it
''' against the current CPU ID. A separate file, Config\RegInfo_Dnt.rbm, holds a custom tab name.
''' Every path is built by appending to m_AppPath, which the constructor sets.
''' </summary>
Public Class VelnoMex_SoftReg_bak
    Private m_AppPath As String = ""
    Sub New(ByVal appPath As String)
        Me.m_AppPath = appPath
    End Sub
    Public Function isDonationed() As Boolean
        On Error Resume Next
        Dim sn As String = ""
        Dim mn As String = ""
        Dim lm As String = ""
        ' A missing registration file gives False here, but empty SN, MN or LM values still go on
        ' to the mark check.
        If Me.GetCer_LocalMark(sn, mn, lm) = False Then
            Return False
        End If

        Dim reg As New SoftReg()

        Return reg.SoftReg_CheckLocalMark(lm, sn, mn)

    End Function

    Public Function isDonationed_Deep() As Boolean
        On Error Resume Next
        Dim sn As String = ""
        Dim mn As String = ""
        Dim lm As String = ""
        If Me.GetCer_LocalMark(sn, mn, lm) = False Then
            Return False
        End If

        Dim reg As New SoftReg()

        Return reg.SoftReg_CheckLocalMark_Deep(lm, sn, mn)

    End Function

    Public Function DoDonation(ByVal sn As String) As Boolean
        On Error Resume Next
        If (sn.Trim.Length = 0) Then
            Return False
        End If
        Dim reg As New SoftReg()
        ' The trimmed serial is validated, while sn exactly as passed in is used to build and
        ' store the mark.
        If (reg.SoftReg_CheckSN(sn.Trim())) Then  '序列号判断
            Dim mn As String = ""
            Dim lm As String = ""
            ' Its Boolean result is not checked; WriteCer_LocalMark rejects any empty value, so an
            ' incomplete mark is not stored.
            reg.SoftReg_GenMN_LM(sn, mn, lm)
            If Me.WriteCer_LocalMark(sn, mn, lm) Then
                Return True
            End If
        End If
        Return False
    End Function

    '获取Ribbon Tab 名称
    '默认名称为方方格子
    '修改方式
    '将新的名称写入配置文件,保存在: \Config\RegInfo_Dnt.rbm
    Public Function GetSetting_TabName() As String
        On Error Resume Next
        Dim rbm_file As String = Me.m_AppPath + "\Config\RegInfo_Dnt.rbm"
        Dim name As String = "calvevo"
        ' A missing file returns an empty string, whereas an empty or all-whitespace file falls
        ' back to the default name.
        If System.IO.File.Exists(rbm_file) = False Then
            Return ""
        End If

        Using sr As New IO.StreamReader(rbm_file, System.Text.Encoding.UTF8)
            If sr Is Nothing Then
                Return name
            Else
                name = sr.ReadToEnd.Trim()
                If (name.Length = 0) Then
                    name = "calvevo"
                End If
                Return Comm.TransferToVaildRibbonString(name)
            End If
        End Using
        Return name
    End Function

    Public Function WriteSetting_TabName(ByVal v As String) As Boolean
        On Error GoTo Err1
        ' This later On Error Resume Next replaces the GoTo handler, so errors continue at the
        ' next statement instead of jumping to Err1.
        On Error Resume Next
        Dim rbm_file As String = Me.m_AppPath + "\Config\RegInfo_Dnt.rbm"
        Dim Result As Boolean = False

        ' False means overwrite, so the file holds only the new name afterwards.
        Using wf As New IO.StreamWriter(rbm_file, False, System.Text.Encoding.UTF8)
            If wf Is Nothing Then

            Else
                wf.Write(v)
                Result = True

            End If
        End Using
        Return Result
Err1:
        Return False
    End Function

    Public Function GetCer_LocalMark(ByRef sn As String, ByRef mn As String, ByRef lm As String) As Boolean
        On Error GoTo Err1

        Dim reg_file As String = Me.m_AppPath + "\Config\RegInfo.rbm"

        If System.IO.File.Exists(reg_file) = False Then
            Return False
        End If

        Dim key As String = ""

        ' FastINI is given "" as the default, so a key that is absent comes back empty and the
        ' function still returns True.
        sn = FastINI.GetINI(reg_file, "Cer", "SN", "")

        mn = FastINI.GetINI(reg_file, "Cer", "MN", "")
        lm = FastINI.GetINI(reg_file, "Cer", "LM", "")
        Return True
Err1:
        Return False

    End Function

    ''' <summary>
    ''' 写入注册文件 RegInfo.rbm到Config文件夹
    ''' </summary>
    Public Function WriteCer_LocalMark(ByVal sn As String, ByVal mn As String, ByVal lm As String) As Boolean
        On Error GoTo Err1

        If mn.Length = 0 Or sn.Length = 0 Or lm.Length = 0 Then
            Return False
        End If


        Dim reg_file As String = Me.m_AppPath + "\Config\RegInfo.rbm"
        ' An empty file is created first so that the INI writes below have a file to target.
        If System.IO.File.Exists(reg_file) = False Then
            Dim rf As IO.FileStream
            rf = IO.File.Create(reg_file)
            rf.Close()
        End If

        ' Keys are written in the order SN, MN, LM. True is returned only if all three writes
        ' succeed; any failure falls through to Err1 and returns False.
        If (FastINI.SetINI(reg_file, "Cer", "SN", sn) = False) Then

        Else
            If FastINI.SetINI(reg_file, "Cer", "MN", mn) = False Then

            Else

                If FastINI.SetINI(reg_file, "Cer", "LM", lm) = False Then

                Else
                    Return True
                End If
            End If
        End If
Err1:
        Return False
    End Function
End Class
