Imports System.Management

''' <summary>
''' Reads hardware identifiers through WMI queries, and each method returns the text "unknow" when
''' any exception occurs, so callers always get a string back instead of an exception.
''' </summary>
Public Class ClientPC
    '获取 CPUID
    Public Function GetCpuID() As String
        Try
            Dim strID As String
            strID = ""

            Dim cpuclass As New ManagementClass("Win32_Processor")
            Dim cpuobjs As ManagementObjectCollection = cpuclass.GetInstances()

            Dim cpuobj As ManagementObject
            ' Each processor instance overwrites strID, so with several instances the result is
            ' the ProcessorId of the last one enumerated, and with none it stays empty; a null
            ' ProcessorId makes ToString throw, which yields "unknow".
            For Each cpuobj In cpuobjs
                strID = cpuobj.Properties("ProcessorId").Value.ToString()
            Next

            cpuobjs = Nothing
            cpuclass = Nothing

            Return strID
        Catch ex As Exception
            Return "unknow"
        End Try
    End Function
    '获取 第一块网卡的mac地址
    Public Function GetMacAddress() As String
        Try
            Dim strMac As String
            strMac = ""
            Dim mc As New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            Dim mo As ManagementObject

            For Each mo In moc
                ' Only IP-enabled adapters count, and the loop exits at the first one, so the
                ' result follows WMI enumeration order; an empty string means no adapter matched.
                If (Convert.ToBoolean(mo("IPEnabled")) = True) Then
                    strMac = mo("MacAddress").ToString()
                    Exit For
                End If
            Next

            moc = Nothing
            mc = Nothing

            Return strMac
        Catch ex As Exception
            Return "unknow"
        End Try
    End Function
    Public Function GetDiskID() As String
        Try
            Dim diskID As String
            diskID = ""

            Dim mc As New ManagementClass("Win32_DiskDrive")
            Dim moc As ManagementObjectCollection = mc.GetInstances()


            Dim mo As ManagementObject
            For Each mo In moc
                ' As in the CPU loop, the last disk enumerated wins, and the value taken is the
                ' drive's Model property.
                diskID = mo.Properties("Model").Value.ToString()
            Next

            moc = Nothing
            mc = Nothing

            Return diskID
        Catch ex As Exception
            Return "unknow"
        End Try
    End Function
End Class
