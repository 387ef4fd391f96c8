''' <summary>
''' 收藏夹: the favourites (g_FavDic), kept in Config\Favorite.xml, and the ribbon buttons made from
''' them (Config\FinFav.dat, which UserUI puts in place of Sys_Favorite).
''' </summary>
Module FavSetting
    ''' <summary>Order numbers at or above this hide the favourite from the ribbon.</summary>
    Public Const FAV_HIDDEN As Integer = 65500
    Public Const FAV_SETTING_XML As String = "\Config\Favorite.xml"
    Public Const FAV_TYPE_FILE As String = "文件"
    Public Const FAV_TYPE_FOLDER As String = "文件夹"
    Public Const FAV_TYPE_PROGRAM As String = "程序"

    Public g_FavDic As New Dictionary(Of String, FavItem)

    '读取收藏夹配置到 g_FavDic
    Public Function ReadFavSetting() As Boolean
        g_FavDic.Clear()
        Dim filePath As String = GLB.AppPath & FAV_SETTING_XML
        If Not IO.File.Exists(filePath) Then Return False
        For Each e As XElement In XDocument.Load(filePath).Root.Elements("Fav")
            Dim itm As New FavItem
            itm.m_name = If(e.@Name, "")
            itm.m_type = If(e.@Type, "")
            itm.m_path = If(e.@Path, "")
            itm.m_orderNo = CInt(Val(e.@OrderNo))
            itm.m_btnSize = If(e.@Size, "normal")
            itm.m_mso = If(e.@MSO, "")
            If itm.m_name <> "" Then g_FavDic(itm.m_name) = itm
        Next
        Return True
    End Function

    '将 g_FavDic 写入配置文件
    Public Function WriteFavSetting() As Boolean
        On Error GoTo errcatch
        Dim root As New XElement("VelnoMex")
        For Each itm As FavItem In g_FavDic.Values
            root.Add(<Fav Name=<%= itm.m_name %> Type=<%= itm.m_type %> Path=<%= itm.m_path %> OrderNo=<%= itm.m_orderNo %> Size=<%= itm.m_btnSize %> MSO=<%= itm.m_mso %>/>)
        Next
        Call New XDocument(root).Save(GLB.AppPath & FAV_SETTING_XML)
        Return True
errcatch:
        Return False
    End Function

    '从配置文件中删除一项
    Public Function RemoveFavSetting(ByVal name As String) As Boolean
        ReadFavSetting()
        If Not g_FavDic.ContainsKey(name) Then Return False
        g_FavDic.Remove(name)
        Return WriteFavSetting()
    End Function

    ''' <summary>
    ''' Rebuilds d in order of m_orderNo: shown items renumbered 1..n, hidden ones (65500) after them.
    ''' </summary>
    Public Function SortDictionary_FavItem(ByRef d As Dictionary(Of String, FavItem)) As Boolean
        Dim lst As List(Of FavItem) = d.Values.OrderBy(Function(x) x.m_orderNo).ToList
        d.Clear()
        Dim oNo As Integer = 0
        For Each itm As FavItem In lst
            If itm.m_orderNo < FAV_HIDDEN Then
                oNo += 1
                itm.m_orderNo = oNo
            Else
                itm.m_orderNo = FAV_HIDDEN
            End If
            d.Add(itm.m_name, itm)
        Next
        Return True
    End Function

    '///<summary>更新一个FavItem的orderNo: 与占用nv的项交换，nv>=65500 则隐藏</summary>
    Public Function Dictionary_FavItem_SetOrderNo(ByRef d As Dictionary(Of String, FavItem), ByVal name As String, ByVal ov As Integer, ByVal nv As Integer) As Boolean
        If d.ContainsKey(name) = False Then Return False
        If ov = 1 And nv <= 1 Then Return False      ' 已在首位
        If ov = FAV_HIDDEN And nv >= FAV_HIDDEN Then Return False   ' 已隐藏
        If ov < FAV_HIDDEN And nv >= FAV_HIDDEN Then
            d(name).m_orderNo = FAV_HIDDEN
            Return True
        End If
        For Each itm As FavItem In d.Values
            If itm.m_orderNo < FAV_HIDDEN And itm.m_orderNo = nv Then
                itm.m_orderNo = ov
                d(name).m_orderNo = nv
                Return True
            End If
        Next
        d(name).m_orderNo = nv
        Return True
    End Function

    '生成功能区收藏按钮 RibbonX
    Public Function GenFavData() As String
        Dim i As Integer = 0
        Dim fStr As String, OutStr As String = ""
        Dim Fname As String, mso As String, size As String
        SortDictionary_FavItem(g_FavDic)
        For Each itm As FavItem In g_FavDic.Values
            If itm.m_orderNo < FAV_HIDDEN Then
                i = i + 1
                Fname = TransferToVaildRibbonString(itm.m_name)
                mso = TransferToVaildRibbonString(itm.m_mso)
                size = If(itm.m_btnSize = "large", "large", "normal")
                fStr = "button id=""VelnoMex_Fav_" & i & """ onAction=""FavItem_act"" size=""" & size & """ label=""" _
                    & Fname & """ tag=""" & Fname & """ "
                '如果mso为空则不选择图标
                If mso.Trim.Length > 0 Then fStr = fStr & "imageMso=""" & mso & """ "
                OutStr = OutStr & "<" & fStr & "/>"
            End If
        Next
        Return OutStr
    End Function

    '写入 FinFav.dat
    Public Function WriteFinFavData(ByVal str As String) As Boolean
        On Error GoTo errcatch
        Dim strPath As String = GLB.AppPath & "\Config\FinFav.dat"
        Using write As New IO.StreamWriter(strPath, False, System.Text.Encoding.Default)
            write.Write(str)
        End Using
        Return True
errcatch:
        Return False
    End Function

    ''' <summary>
    ''' Opens a favourite by its type: a folder in Explorer, a program started in its own folder,
    ''' a file with the program Windows gives its kind.
    ''' </summary>
    Public Function RunFav(ByVal name As String) As Boolean
        If Not g_FavDic.ContainsKey(name) Then Return False
        Dim itm As FavItem = g_FavDic(name)
        Try
            Select Case itm.m_type
                Case FAV_TYPE_FOLDER
                    Process.Start("explorer.exe", """" & itm.m_path & """")
                Case FAV_TYPE_PROGRAM
                    Dim si As New ProcessStartInfo(itm.m_path)
                    si.WorkingDirectory = IO.Path.GetDirectoryName(itm.m_path)
                    Process.Start(si)
                Case Else
                    Process.Start(itm.m_path)
            End Select
        Catch ex As Exception
            MSGTT("无法打开：" & itm.m_path & vbCrLf & ex.Message, vbOKOnly, "收藏夹")
            Return False
        End Try
        Return True
    End Function
End Module

''' <summary>
''' One favourite. A class, since Favorite's ribbon settings change the item held in g_FavDic.
''' </summary>
Public Class FavItem
    Public m_name As String = ""
    Public m_type As String = ""
    Public m_path As String = ""
    ''' <summary>1..n on the ribbon in this order; 65500 hidden.</summary>
    Public m_orderNo As Integer
    ''' <summary>"normal" or "large".</summary>
    Public m_btnSize As String = "normal"
    ''' <summary>imageMso name, "" for none.</summary>
    Public m_mso As String = ""
End Class
