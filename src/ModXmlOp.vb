' Keeps Config\UserSetting.xml, which lists ribbon classes and functions, in step with global
' dictionaries, and turns those dictionaries into RibbonX menu and button markup. The readers fill
' g_RClassDic and g_RFunDic, or the caller's right-click dictionaries, from the file. The
' parameterless WriteUserRibbonSetting rebuilds the whole file from g_ClassDic and g_FunDic, while
' the other overload adds, updates or deletes one Class or Function element in place.
' DeleteNullSetting drives that overload for each entry whose bValid is still False, so it belongs
' after ReadUserRibbonSetting has filled g_RClassDic and g_RFunDic. GenClassData and
' GenFunctionData read g_ClassDic and g_FunDic and share a running button counter; the last
' helpers move text to and from Fin.dat and RightBar.dat.
Imports Microsoft.Office.Interop
Imports System.Xml

Module ModXmlOp

    ''' <summary>
    ''' Returns True whenever it completes; the LastEdit element's "refreshed" value (as
    ''' WriteUserRibbonSetting stores it) is read but not passed out. With no error handler, a
    ''' missing file, LastEdit element or attribute throws to the caller.
    ''' </summary>
    Public Function ReadRefreshed() As Boolean

        Dim strPath As String
        Dim strLastEdit As String
        Dim xmlDoc As New system.xml.XmlDocument
        Dim xmlElem As XmlElement

        '读取用户上一次编辑时间
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(GLB.AppPath & "\\Config\\UserSetting.xml")
        ' SelectSingleNode takes a relative path here, so LastEdit must be a direct child of the
        ' root element, which is where the parameterless WriteUserRibbonSetting puts it.
        xmlElem = xmlDoc.DocumentElement.SelectSingleNode("LastEdit")
        strLastEdit = xmlElem.Attributes.GetNamedItem("refreshed").Value

        xmlDoc = Nothing
        Return True

    End Function

    '读取所有要出现在右键菜单的函数
    '<Function Name= "test" OrderNo="1" MSO="" RightBar="Top" />
    Public Function ReadRightBarSetting(ByRef topDic As Dictionary(Of String, String), ByRef bottomDic As Dictionary(Of String, String)) As Boolean

        ' Each failing statement is skipped, so the function returns True even when the file
        ' cannot be loaded, and the two dictionaries are still cleared in that case.
        On Error Resume Next

        Dim xmlDoc As New system.xml.XmlDocument
        Dim xmlElem As XmlElement
        Dim xmlNode As XmlNode
        Dim xmlNodeList As XmlNodeList
        Dim i As Integer
        Dim strMSO As String, strFunName As String, strRBPos As String

        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(GLB.AppPath & "\\Config\\UserSetting.xml")
        topDic.Clear()
        bottomDic.Clear()
        ' GetElementsByTagName searches the whole document, so Function elements are found
        ' wherever they sit, not only under FunctionSetting.
        xmlNodeList = xmlDoc.GetElementsByTagName("Function")

        For i = 0 To xmlNodeList.Count - 1
            xmlNode = xmlNodeList.Item(i)
            ' Only entries with a RightBar attribute count, and values other than Top or Bottom
            ' are dropped, including the empty string the full rewrite stores. Example:
            ' RightBar="Top" MSO="" lands in topDic as (Name, "").
            If Not xmlNode.Attributes("RightBar") Is Nothing Then
                strRBPos = xmlNode.Attributes.GetNamedItem("RightBar").Value
                strFunName = xmlNode.Attributes.GetNamedItem("Name").Value
                If Not xmlNode.Attributes("MSO") Is Nothing Then
                    strMSO = xmlNode.Attributes.GetNamedItem("MSO").Value
                Else
                    strMSO = ""
                End If
                If strRBPos = "Top" Then
                    ' A repeated Name makes Add throw; Resume Next skips it, so the first entry
                    ' for a name wins.
                    topDic.Add(strFunName, strMSO)
                ElseIf strRBPos = "Bottom" Then
                    bottomDic.Add(strFunName, strMSO)
                End If

            End If
        Next

        xmlDoc = Nothing
        Return True

    End Function

    '读取所有要在自定义Ribbon出现的函数和类别
    Public Function ReadUserRibbonSetting() As Boolean

        ' A missing attribute makes .Value throw on Nothing, and Resume Next skips only that
        ' assignment. For example, a Class without MSO is still added, with mso left unset.
        On Error Resume Next

        Dim ClassItem As ModClassItem, FunItem As ModItem

        Dim xmlDoc As Xml.XmlDocument
        Dim xmlElem As Xml.XmlElement
        Dim xmlNode As Xml.XmlNode
        Dim xmlNodeList As Xml.XmlNodeList, keyX As KeyValuePair(Of String, ModClassItem), keyY As KeyValuePair(Of String, ModItem)
        Dim strOrderNo As String, intOrderNo As Integer, i As Integer, count As Integer, strValue As String

        xmlDoc = New Xml.XmlDocument
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(GLB.AppPath & "\\Config\\UserSetting.xml")
        '类动态读取
        g_RClassDic.Clear()
        ' Both dictionaries are emptied before reading, so entries removed from the file do not
        ' linger from an earlier read.
        g_RFunDic.Clear()

        '处理类
        xmlNodeList = xmlDoc.GetElementsByTagName("Class")
        count = xmlNodeList.Count - 1
        For i = 0 To count
            xmlNode = xmlNodeList.Item(i)
            strOrderNo = xmlNode.Attributes.GetNamedItem("OrderNo").Value
            '检查OrderNo是否为数字
            If IsNumeric(strOrderNo) Then
                ClassItem = New ModClassItem
                ClassItem.className = xmlNode.Attributes.GetNamedItem("Name").Value
                ' IsNumeric accepts decimals and CInt rounds them to the nearest even integer:
                ' OrderNo "2.5" is stored as 2 and "3.5" as 4.
                ClassItem.orderNo = CInt(strOrderNo)
                ClassItem.mso = xmlNode.Attributes.GetNamedItem("MSO").Value
                ' bValid starts False for every entry; DeleteNullSetting later removes from the
                ' file each entry whose flag is still False.
                ClassItem.bValid = False
                ' Keyed by class name; a duplicate name throws on Add and is skipped, so the first
                ' one is kept.
                g_RClassDic.Add(ClassItem.className, ClassItem)
            End If
        Next

        '处理类中的函数
        xmlNodeList = xmlDoc.GetElementsByTagName("Function")
        count = xmlNodeList.Count - 1
        For i = 0 To count
            xmlNode = xmlNodeList.Item(i)
            strOrderNo = xmlNode.Attributes.GetNamedItem("OrderNo").Value
            '检查OrderNo是否为数字
            If IsNumeric(strOrderNo) Then
                FunItem = New ModItem
                FunItem.Name = xmlNode.Attributes.GetNamedItem("Name").Value
                FunItem.orderNo = CInt(strOrderNo)
                FunItem.mso = xmlNode.Attributes.GetNamedItem("MSO").Value

                FunItem.bValid = False
                '2016新增RightBar设置
                If Not xmlNode.Attributes("RightBar") Is Nothing Then
                    ' rightBar is assigned only when the attribute exists; otherwise it keeps
                    ' whatever value a new ModItem starts with.
                    FunItem.rightBar = xmlNode.Attributes.GetNamedItem("RightBar").Value
                End If
                g_RFunDic.Add(FunItem.Name, FunItem)
            End If
        Next

        xmlNodeList = Nothing
        xmlNode = Nothing
        xmlDoc = Nothing

        Return True

    End Function

    '更新Xml
    '将g_ClassDic, g_FunDic 写入UserSetting.xml
    Public Function WriteUserRibbonSetting()


        Dim i, e, F, N, f1, f2, f3

        Dim xmlDoc As New system.xml.XmlDocument
        Dim xmlChNode, xmlTmpNode, xmlElem
        Dim xmlDec As XmlDeclaration

        ' The declaration names GB2312, which XmlDocument.Save uses to encode the file it writes.
        xmlDec = xmlDoc.CreateXmlDeclaration("1.0", "GB2312", String.Empty)
        xmlDoc.AppendChild(xmlDec)
        ' The document is built from g_FunDic and g_ClassDic alone and saved over the existing
        ' file. Its root is VelnoMex, with LastEdit, FunctionSetting and ClassSetting as children
        ' in that order.
        xmlElem = xmlDoc.CreateElement("VelnoMex")
        xmlDoc.AppendChild(xmlElem)

        '写入LastEdit
        xmlTmpNode = xmlDoc.CreateElement("LastEdit")
        ' refreshed is always written as "1"; ReadRefreshed reads this attribute.
        xmlTmpNode.SetAttribute("refreshed", "1")
        xmlElem.AppendChild(xmlTmpNode)

        '写入函数
        xmlTmpNode = xmlDoc.CreateElement("FunctionSetting")
        xmlTmpNode.SetAttribute("Remark", "记录函数配置信息!")
        Dim funKey As KeyValuePair(Of String, ModItem), fun As ModItem, b As Boolean
        Dim clsKey As KeyValuePair(Of String, ModClassItem), cls As ModClassItem
        For Each funKey In g_FunDic
            fun = funKey.Value
            ' A function is saved if it is shown on the ribbon (orderNo below BAS_MAXNUM) or has
            ' any right-click position. For example, orderNo equal to BAS_MAXNUM with rightBar
            ' "Top" is still written, with RightBar="Top".
            b = fun.orderNo < BAS_MAXNUM Or fun.rightBar <> ""
            If b Then
                xmlChNode = xmlDoc.CreateElement("Function")
                ' Name is set first because the other WriteUserRibbonSetting overload matches
                ' elements by their first attribute.
                xmlChNode.SetAttribute("Name", fun.Name)
                xmlChNode.SetAttribute("OrderNo", fun.orderNo)
                xmlChNode.SetAttribute("MSO", fun.mso)
                xmlChNode.SetAttribute("RightBar", fun.rightBar)
                xmlTmpNode.AppendChild(xmlChNode)
            End If
        Next
        xmlElem.AppendChild(xmlTmpNode)


        '写入类别
        xmlTmpNode = xmlDoc.CreateElement("ClassSetting")
        xmlTmpNode.SetAttribute("Remark", "记录类别配置信息!")

        For Each clsKey In g_ClassDic
            cls = clsKey.Value

            ' Classes carry no right-click setting, so orderNo alone decides whether they are
            ' saved.
            b = cls.orderNo < BAS_MAXNUM
            If b Then
                xmlChNode = xmlDoc.CreateElement("Class")
                xmlChNode.SetAttribute("Name", cls.className)
                xmlChNode.SetAttribute("OrderNo", cls.orderNo)
                xmlChNode.SetAttribute("MSO", cls.mso)
                xmlTmpNode.AppendChild(xmlChNode)

            End If
        Next
        xmlElem.AppendChild(xmlTmpNode)

        xmlDoc.Save(GLB.AppPath & "\\Config\\UserSetting.xml")

    End Function

    '将g_RClassDic, g_RFunDic 中的修改写入UserSetting.xml
    '先写入前面Read出的g_ClassDic、g_FunDic字典中的数据，再写入g_RClassDic和g_RFunDic中不同的内容
    Public Function WriteUserRibbonSetting(fc As String, bDel As Boolean, name As String, Optional orderNo As Integer = 1, Optional mso As String = "")

        Dim xmlDoc As New system.xml.XmlDocument
        Dim xmlChNode As Xml.XmlElement, xmlElem As Xml.XmlElement, xmlNode As Xml.XmlNode
        Dim xmlDec As Xml.XmlDeclaration, xmlNodeList As Xml.XmlNodeList, i As Integer, bHad As Boolean
        Dim b As Boolean

        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(GLB.AppPath & "\\Config\\UserSetting.xml")

        ' Any fc other than "class", such as the "fun" that DeleteNullSetting passes, selects
        ' Function elements.
        If fc = "class" Then
            xmlNodeList = xmlDoc.GetElementsByTagName("Class")
        Else
            xmlNodeList = xmlDoc.GetElementsByTagName("Function")
        End If

        bHad = False
        For i = 0 To xmlNodeList.Count - 1
            xmlNode = xmlNodeList.Item(i)
            ' Matches on the first attribute, which is Name in elements written by this module;
            ' the search covers the whole document and stops at the first match.
            If xmlNode.Attributes(0).Value = name Then
                bHad = True
                Exit For
            End If
        Next

        ' bHad guards both branches because, when nothing matched, xmlNode still refers to the
        ' last element scanned, or is Nothing for an empty list.
        If bDel Then
            '删除节点
            If Not bHad Then Return False

            xmlNode.ParentNode.RemoveChild(xmlNode)
        End If

        If Not bDel Then
            '新增节点
            If Not bHad Then

                Dim xmlElem_P As Xml.XmlElement
                If fc = "class" Then
                    xmlElem_P = xmlDoc.DocumentElement.SelectSingleNode("ClassSetting")
                    xmlElem = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "Class", "")
                Else
                    xmlElem_P = xmlDoc.DocumentElement.SelectSingleNode("FunctionSetting")
                    xmlElem = xmlDoc.CreateNode(Xml.XmlNodeType.Element, "Function", "")
                End If

                ' Returns False without saving when the root has no ClassSetting or
                ' FunctionSetting section.
                If xmlElem_P Is Nothing Or xmlElem Is Nothing Then Return False

                ' Example: ("fun", False, "Sum", 2, "") with no Sum present appends <Function
                ' Name="Sum" OrderNo="2" MSO="" /> under FunctionSetting. No RightBar is written,
                ' so ReadRightBarSetting ignores the new entry.
                xmlElem.SetAttribute("Name", name)
                xmlElem.SetAttribute("OrderNo", orderNo)
                xmlElem.SetAttribute("MSO", mso)
                xmlElem_P.AppendChild(xmlElem)
            Else
                ' An existing element only has OrderNo and MSO replaced; Name and any RightBar
                ' stay as they were.
                xmlElem = xmlNode
                xmlElem.SetAttribute("OrderNo", orderNo)
                xmlElem.SetAttribute("MSO", mso)
            End If
        End If

        ' The file is reloaded at the start and saved here on every add or delete, so each call
        ' sees the previous call's changes.
        xmlDoc.Save(GLB.AppPath & "\\Config\\UserSetting.xml")

        xmlNodeList = Nothing
        xmlNode = Nothing
        xmlDoc = Nothing

    End Function

    '删除配置文件中多余的函数信息
    Public Function DeleteNullSetting()
        ' Any error jumps to the end and abandons the remaining deletions.
        On Error GoTo errcatch

        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(GLB.AppPath & "\\Config\\UserSetting.xml")

        Dim clsKey As KeyValuePair(Of String, ModClassItem), cls As ModClassItem
        For Each clsKey In g_RClassDic
            cls = clsKey.Value
            ' Each deletion goes through the overload, which loads and saves the file itself, so
            ' the file is written once per removed entry. The dictionaries are not changed, so
            ' looping over them stays valid.
            If cls.bValid = False Then WriteUserRibbonSetting("class", True, cls.className)
        Next

        Dim fKey As KeyValuePair(Of String, ModItem), F As ModItem
        For Each fKey In g_RFunDic
            F = fKey.Value
            ' A class and its functions are deleted independently, each by its own bValid flag.
            If F.bValid = False Then WriteUserRibbonSetting("fun", True, F.Name)
        Next

errcatch:
    End Function

    '生成类数据
    Public Function GenClassData()

        Dim classKey As KeyValuePair(Of String, ModClassItem), cls As ModClassItem
        Dim clsStr As String, OutStr As String
        Dim mso As String, className As String
        Dim i As Integer, fStr As String
        ' fCount starts at 0 and is shared by every GenFunctionData call, so button ids stay
        ' unique over the whole output: classes with 3 and 2 functions get VelnoMex_MF_1 to 3
        ' and 4 to 5.
        Dim fCount As Integer

        OutStr = ""

        '遍历类
        i = 0
        ' Example: class A (orderNo 1, two functions) followed by class B (orderNo BAS_MAXNUM, one
        ' function) gives menu VelnoMex_MC_1 holding buttons VelnoMex_MF_1 and VelnoMex_MF_2, then
        ' a bare button VelnoMex_MF_3 at the top level.
        For Each classKey In g_ClassDic
            cls = classKey.Value
            className = TransferToVaildRibbonString(cls.className)

            If cls.orderNo < BAS_MAXNUM Then
                mso = TransferToVaildRibbonString(cls.mso)

                ' i counts every class given a menu attempt, so a menu dropped for having no
                ' buttons leaves a gap in the VelnoMex_MC_ ids.
                i = i + 1

                '如果mso为空则不选择图标
                If mso.Trim.Length = 0 Then
                    clsStr = "menu id=""VelnoMex_MC_" & i & """ itemSize=""normal""  size=""large"" label=""" _
                        & className & """ tag=""" & className & """ "

                Else
                    clsStr = "menu id=""VelnoMex_MC_" & i & """ itemSize=""normal""  size=""large"" imageMso=""" _
                                & mso & """ label=""" & className & """ tag=""" & className & """ "

                End If

                '生成类别下面的函数
                clsStr = "<" & clsStr & " > "
                fStr = GenFunctionData(className, fCount)
                clsStr = clsStr & fStr & "</menu>" & vbCrLf

                ' A menu is emitted only when at least one button was generated for it.
                If fStr <> "" Then OutStr = OutStr & clsStr

            Else
                '没有类别时，直接将函数加入第一层级中去
                fStr = GenFunctionData(className, fCount)
                If fStr <> "" Then
                    OutStr = OutStr & fStr & vbCrLf
                End If
            End If

        Next

        Return OutStr

    End Function

    ''' <summary>
    ''' Builds the same markup as GenClassData, except that a class with orderNo at or above
    ''' BAS_MAXNUM is skipped along with all its functions, instead of having its buttons placed at
    ''' the top level.
    ''' </summary>
    Public Function GenClassData_ORG()

        Dim classKey As KeyValuePair(Of String, ModClassItem), cls As ModClassItem
        Dim clsStr As String, OutStr As String
        Dim mso As String, className As String, strOrderNo As String
        Dim i As Integer, fStr As String
        ' fCount starts at 0 on each call, so button ids restart at VelnoMex_MF_1 every time this
        ' runs.
        Dim fCount As Integer

        OutStr = ""
        '遍历类
        i = 0
        For Each classKey In g_ClassDic
            cls = classKey.Value
            If cls.orderNo < BAS_MAXNUM Then
                className = TransferToVaildRibbonString(cls.className)
                strOrderNo = cls.orderNo.ToString
                mso = TransferToVaildRibbonString(cls.mso)

                i = i + 1

                '如果mso为空则不选择图标
                If mso.Trim.Length = 0 Then
                    clsStr = "menu id=""VelnoMex_MC_" & i & """ itemSize=""normal""  size=""large"" label=""" _
                        & className & """ tag=""" & className & """ "

                Else
                    clsStr = "menu id=""VelnoMex_MC_" & i & """ itemSize=""normal""  size=""large"" imageMso=""" _
                                & mso & """ label=""" & className & """ tag=""" & className & """ "

                End If

                '生成类别下面的函数
                clsStr = "<" & clsStr & " > "
                fStr = GenFunctionData(className, fCount)
                clsStr = clsStr & fStr & "</menu>" & vbCrLf

                If fStr <> "" Then OutStr = OutStr & clsStr
            End If
        Next

        Return OutStr

    End Function

    '生成函数数据
    Public Function GenFunctionData(className As String, ByRef fCount As Integer)

        Dim i As Integer 'i 为函数的计数，用于设置唯一的id
        Dim FunKey As KeyValuePair(Of String, ModItem), F As ModItem
        Dim mso As String, Fname As String, strOrderNo As String
        Dim direction As String
        Dim fStr As String, OutStr As String
        Dim Tip As String

        '将函数配置数据生成RibbonX的格式
        OutStr = ""
        Tip = "按住Ctrl键后单击，观看使用帮助动画！"

        ' All of g_FunDic is scanned for each class, so one GenClassData run costs classes ×
        ' functions comparisons; buttons come out in dictionary order.
        For Each FunKey In g_FunDic
            F = FunKey.Value
            If F.className = className And F.orderNo < BAS_MAXNUM Then
                ' Incremented before the id is built, so the first button of a run is
                ' VelnoMex_MF_1.
                fCount = fCount + 1
                Fname = TransferToVaildRibbonString(F.Name)
                strOrderNo = F.orderNo.ToString
                mso = TransferToVaildRibbonString(F.mso)
                direction = F.direction


                '如果mso为空则不选择图标
                If mso.Trim.Length = 0 Then
                    ' Every button uses the same onAction, BasBoxFun_act, and carries the function
                    ' name in both label and tag; only the id is numbered.
                    fStr = "button id=""VelnoMex_MF_" & fCount & """ onAction=""BasBoxFun_act" & """ label=""" _
                        & Fname & """ supertip=""" & Tip & """ tag=""" & Fname & """ "
                Else
                    fStr = "button id=""VelnoMex_MF_" & fCount & """ onAction=""BasBoxFun_act" & """ imageMso=""" _
                                & mso & """ label=""" & Fname & """ supertip=""" & Tip & """ tag=""" & Fname & """ "

                End If

                '写入函数的行为
                OutStr = OutStr & "<" & fStr & " />"
            End If
        Next

        Return OutStr

    End Function

    '读取Fin.dat
    Public Function ReadFinRibbonData()
        ' On any error, such as a missing Fin.dat, control falls to the end with no Return, so the
        ' function yields Nothing instead of a string.
        On Error GoTo errcatch

        Dim strPath As String = GLB.AppPath & "\\Config\\Fin.dat"
        Dim strLine As String, data As String
        data = ""
        ' Encoding.Default is the system ANSI code page, the same encoding WriteFinRibbonData
        ' writes with, so both sides treat the bytes alike.
        Using read As New System.IO.StreamReader(strPath, System.Text.Encoding.Default)
            If Not read Is Nothing Then
                data = read.ReadToEnd
            End If
        End Using
        Return data
errcatch:
    End Function

    Public Function WriteFinRibbonData(str As String)
        On Error GoTo errcatch

        Dim strPath As String = GLB.AppPath & "\\Config\\Fin.dat"
        ' append is False, so the file is replaced whole; errors jump to the end without being
        ' reported.
        Using write As New System.IO.StreamWriter(strPath, False, System.Text.Encoding.Default)
            If Not write Is Nothing Then
                write.Write(str)
            End If
        End Using
errcatch:
    End Function

    Public Function WriteRightBarData(str As String)
        On Error GoTo errcatch

        ' Replaces RightBar.dat whole, with the same encoding and error handling as
        ' WriteFinRibbonData.
        Dim strPath As String = GLB.AppPath & "\\Config\\RightBar.dat"
        Using write As New System.IO.StreamWriter(strPath, False, System.Text.Encoding.Default)
            If Not write Is Nothing Then
                write.Write(str)
            End If
        End Using
errcatch:
    End Function

End Module
