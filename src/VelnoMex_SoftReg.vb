Option Strict Off
Option Explicit On

Imports System.IO

Public Class VelnoMex_SoftReg

    Private m_AppPath As String = ""

    Public Sub New(ByVal appPath As String)
        m_AppPath = appPath
    End Sub

    Public Function isDonationed() As Boolean
        On Error Resume Next
        Dim SN As String = ""
        Dim MN As String = ""
        Dim LocalMark As String = ""
        ' A missing registration file gives False at once; an existing file with absent keys still
        ' reaches the check, with empty strings.
        If GetCer_LocalMark(SN, MN, LocalMark) = False Then Return False
        Dim m As New SoftReg
        ' If the check throws, Resume Next falls through to End Function, so the result is False.
        Return m.SoftReg_CheckLocalMark(LocalMark, SN, MN)
    End Function

    Public Function isDonationed_Deep() As Boolean
        On Error Resume Next
        Dim SN As String = ""
        Dim MN As String = ""
        Dim LocalMark As String = ""
        If GetCer_LocalMark(SN, MN, LocalMark) = False Then Return False
        Dim m As New SoftReg
        Return m.SoftReg_CheckLocalMark_Deep(LocalMark, SN, MN)
    End Function

    Public Function DoDonation(ByVal sn As String) As Boolean
        On Error Resume Next
        If sn.Trim.Length = 0 Then Return False
        Dim m As New SoftReg
        If m.SoftReg_CheckSN(sn.Trim) Then
            Dim MN As String = ""
            Dim LM As String = ""
            ' MN and LM are made from the untrimmed serial, and that untrimmed serial is what gets
            ' written, even though the check used the trimmed one.
            m.SoftReg_GenMN_LM(sn, MN, LM)
            If WriteCer_LocalMark(sn, MN, LM) Then Return True
        End If
        Return False
    End Function

    Public Function GetSetting_TabName() As String
        On Error Resume Next
        Dim iniFilePath As String = m_AppPath & "\Config\RegInfo_Dnt.rbm"
        Dim def As String = "方方格子"
        ' A missing file gives an empty string, but an existing empty file gives the default name,
        ' passed through TransferToVaildRibbonString.
        If File.Exists(iniFilePath) = False Then Return ""
        Using sr As New StreamReader(iniFilePath, System.Text.Encoding.UTF8)
            If Not sr Is Nothing Then
                def = sr.ReadToEnd().Trim()
                If def.Length = 0 Then def = "方方格子"
                Dim v As String = Comm.TransferToVaildRibbonString(def)
                Return v
            Else
                Return def
            End If
        End Using
        Return def
    End Function

    Public Function WriteSetting_TabName(ByVal v As String) As Boolean
        On Error GoTo L0
        On Error Resume Next
        Dim iniFilePath As String = m_AppPath & "\Config\RegInfo_Dnt.rbm"
        Dim f As Boolean = False
        ' Opening with append set to False replaces the whole file with the new name.
        Using sw As New StreamWriter(iniFilePath, False, System.Text.Encoding.UTF8)
            If Not sw Is Nothing Then
                sw.Write(v)
                f = True
            End If
        End Using
        Return f
L0:
        Return False
    End Function

    Public Function GetCer_LocalMark(ByRef sn As String, ByRef mn As String, ByRef lm As String) As Boolean
On Error GoTo L0
        Dim iniFilePath As String = m_AppPath & "\Config\RegInfo.rbm"
        If File.Exists(iniFilePath) = False Then Return False
        Dim def As String = ""
        ' Absent keys come back as empty strings, and the function still returns True.
        sn = FastINI.GetINI(iniFilePath, "Cer", "SN", "")
        mn = FastINI.GetINI(iniFilePath, "Cer", "MN", "")
        lm = FastINI.GetINI(iniFilePath, "Cer", "LM", "")

        Return True
L0:
        Return False
    End Function

    Public Function WriteCer_LocalMark(ByVal sn As String, ByVal mn As String, ByVal lm As String) As Boolean
        On Error GoTo L0
        ' All three values must be non-empty, or nothing is written.
        If mn.Length = 0 Or sn.Length = 0 Or lm.Length = 0 Then Return False
        Dim iniFilePath As String = m_AppPath & "\Config\RegInfo.rbm"
        If File.Exists(iniFilePath) = False Then
            Dim f As FileStream = File.Create(iniFilePath)
            f.Close()
            f = Nothing
        End If
        ' Keys are written one at a time, so a failure stops the later writes but keeps the
        ' earlier ones in the file.
        If FastINI.SetINI(iniFilePath, "Cer", "SN", sn) = False Then GoTo L0
        If FastINI.SetINI(iniFilePath, "Cer", "MN", mn) = False Then GoTo L0
        If FastINI.SetINI(iniFilePath, "Cer", "LM", lm) = False Then GoTo L0
        Return True
L0:
        Return False
    End Function
End Class
