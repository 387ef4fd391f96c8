''' <summary>
''' Builds the in-memory catalogue of VBA macro and form files and merges it with saved ribbon
''' settings. ReadBasFrm_UserRibbonSetting clears g_FunDic and g_ClassDic, refills them by scanning
''' .bas and .frm files, then overlays g_RFunDic and g_RClassDic, so the file system decides which
''' entries exist and the saved settings decide icon, order and right-click text. orderNo sets the
''' display position within a class or among classes, and BAS_MAXNUM marks an entry with no
''' position; the SetOrderNo functions move entries by swapping slots, and the SortDictionary
''' functions renumber placed entries from 1. The global dictionaries are shared state, so the scan
''' must run, directly or through InitMacroBox, before sorting or generating output. FrmPharser
''' rewrites the name stored inside a .frm text file, and IPictureDispConver converts between
''' System.Drawing images and COM IPictureDisp.
''' </summary>
Public Class Class1

End Class

''' <summary>
''' Treats a .frm file as plain text lines: the whole file is read into a list, changed lines are
''' built into a second list, and that list is written back over the same path.
''' </summary>
Module FrmPharser

    Const FRM_VER As String = "VERSION 5.00"    'frm文件第一行
    Const FRM_BEGIN As String = "Begin {"       'frm文件 每控件第一行
    Const FRM_ATTRIBUTE_VBNAME As String = "Attribute VB_Name"      'frm文件 每控件最后一行
    '///<summary>修改frm文件内部的名字</summary>
    '///<param name="frmPath">frm文件路径</param>
    '///<param name="newName">新名字</param>
    '///<return>是否修改成功</return>
    Function Frm_SetNewName(ByVal frmPath As String, ByVal newName As String) As Boolean
        ' False is returned only for a missing path; once reading starts, I/O errors from the
        ' reader or writer surface as exceptions rather than a False result.
        If IO.File.Exists(frmPath) = False Then Return False '文件不存则返回！
        Dim txtLines As New List(Of String)
        Frm_ReadText(frmPath, txtLines)

        Dim strs As New List(Of String)
        Dim s As String = ""
        '逐行处理
        For ki As Integer = 0 To txtLines.Count - 1
            With txtLines(ki)
                ' Prefix tests are case-insensitive and need the line to be strictly longer than
                ' the prefix. Every line starting with Begin { is rewritten, not only the first.
                If .Length > FRM_BEGIN.Length AndAlso .Substring(0, FRM_BEGIN.Length).ToUpper = FRM_BEGIN.ToUpper Then
                    ' Example: 'Begin {X} OldForm' splits into three tokens and becomes 'Begin {X}
                    ' NewName'; any leading indentation is dropped by the Trim.
                    s = Frm_RelaceBeginLine(txtLines(ki), newName)
                    strs.Add(s) '头行替换
                ' Lines starting with Attribute VB_Name are left out of strs, so the rewritten
                ' file no longer carries them.
                ElseIf .Length > FRM_ATTRIBUTE_VBNAME.Length AndAlso .Substring(0, FRM_ATTRIBUTE_VBNAME.Length).ToUpper = FRM_ATTRIBUTE_VBNAME.ToUpper Then
                    '弃用行
                Else
                    strs.Add(txtLines(ki))
                End If
            End With
        Next
        ' Uses the same Encoding.Default as the read so the text round-trips in one encoding;
        ' WriteLine ends every line, the last included, with a newline.
        Frm_WriteText(frmPath, strs)
        Return True
    End Function
    ' 替换Begin行 返回替换后的行，失败返回空串
    Private Function Frm_RelaceBeginLine(ByVal s As String, ByVal newName As String) As String
        Dim aryStr() As String
        Dim strLine As String = ""
        ' Splitting on a single space means runs of spaces yield empty tokens, so only lines with
        ' single spaces between exactly three parts pass the count test.
        aryStr = s.Trim.Split(" "c)
        If aryStr.Length = 3 Then
            strLine = aryStr(0) & " " & aryStr(1) & " " & newName
        Else
        End If
        Return strLine
    End Function
    ' 读取Frm文本文件 内容返回到传入的Lists中  内部自动释放
    Private Function Frm_ReadText(ByVal path As String, ByRef txtList As List(Of String))
        ' txtList is appended to and never cleared, so the caller supplies a fresh list; ReadLine
        ' strips line terminators.
        Using sr As New IO.StreamReader(path, System.Text.Encoding.Default)
            If sr Is Nothing = False Then
                Dim l As String
                While sr.EndOfStream = False
                    l = sr.ReadLine
                    txtList.Add(l)
                End While
            End If
        End Using
    End Function
    ' 替换List中的内容后写入Frm文件中 内部自动释放
    Private Function Frm_WriteText(ByVal path As String, ByRef txtList As List(Of String))
        ' The False argument truncates the existing file instead of appending to it.
        Using sw As New IO.StreamWriter(path, False, System.Text.Encoding.Default)
            If sw Is Nothing = False Then
                For Each s As String In txtList
                    sw.WriteLine(s)
                Next
            End If
        End Using
    End Function
End Module
''' <summary>
''' AxHost is subclassed because GetIPictureDispFromPicture and GetPictureFromIPicture are protected
''' shared members, reachable only from a derived class.
''' </summary>
Public Class IPictureDispConver
    Inherits System.Windows.Forms.AxHost
    Public Sub New()
        ' AxHost has no parameterless constructor, so an empty CLSID string is passed; only the
        ' shared helpers are used here.
        MyBase.New("")
    End Sub

    ''' <summary>
    ''' The helper returns Object, hence the cast to stdole.IPictureDisp.
    ''' </summary>
    Public Shared Function ImageToPictureDisp(ByVal image As System.Drawing.Image) As stdole.IPictureDisp
        Return CType(System.Windows.Forms.AxHost.GetIPictureDispFromPicture(image), stdole.IPictureDisp)
    End Function


    Public Shared Function PictureDispToImage(ByVal pictureDisp As stdole.IPictureDisp) As System.Drawing.Image
        Return System.Windows.Forms.AxHost.GetPictureFromIPicture(pictureDisp)
    End Function
End Class


Module ModBase
    ''' <summary>
    ''' Sentinel orderNo: scanned items start here, and an item at or above it holds no display slot
    ''' (the code treats it as removed); placed items use 1 and upward.
    ''' </summary>
    Public Const BAS_MAXNUM As Integer = 32001
    Public Const USER_SETTING_XML As String = "\\Config\\UserSetting.xml"
    ''' <summary>
    ''' Keyed by Name; the first file found with a given name wins and later duplicates are skipped.
    ''' </summary>
    Public g_FunDic As New Dictionary(Of String, ModItem)

    '类别字典  
    Public g_ClassDic As New Dictionary(Of String, ModClassItem)
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    ' g_RFunDic  读取到的ribbon的设置，将其Fun与g_FunDic同名的进行融合
    ' 1. 如果Fun的className， direction不影响下，直接拿entity里的；
    ' 2. 如果entity.className, direction  entity的名字不存在 ，则g_FunDic中ModItem设置为 default （“未分类”，“both”）
    '                                                          重新生成，重命名！  
    ' 3. 如果className, direction  不相同，以entity的设置为准，覆盖g_FunDic
    Public g_RFunDic As New Dictionary(Of String, ModItem)

    ''' <summary>
    ''' Saved class settings, merged into g_ClassDic by className; saved classes absent from the
    ''' scan are left unmerged.
    ''' </summary>
    Public g_RClassDic As New Dictionary(Of String, ModClassItem)

    ''' <summary>
    ''' Builds one ModItem per .bas file, named from the file path, with class and direction read
    ''' from the file by GetBasInfo.
    ''' </summary>
    Private Function ReadBasBox()
        '///<summary>读取所有的 vba Module中的函数到g_FunDic中   bas</summary>
        Dim lst As New Dictionary(Of String, String)
        Dim className As String = ""
        Dim direction As String = ""
        Dim code As String = ""
        ModUtility.GetFileList(ModUtility.C_BasBoxDir(), ".bas", lst, False)
        Comm.PR("File List: " & lst.Count)

        Dim fun As ModItem
        Dim cla As ModClassItem
        For Each kv As KeyValuePair(Of String, String) In lst
            Dim basName As String = ModUtility.D_Name(kv.Value)
            Dim basPath As String = kv.Key
            fun = New ModItem
            ModUtility.GetBasInfo(basPath, className, direction, code)
            fun.mType = ModItemType.BAS
            fun.Name = basName
            fun.runName = ModUtility.C_BasRunName(basName)
            fun.mPath = basPath
            fun.className = className
            fun.direction = direction
            ' Every scanned item starts unplaced at BAS_MAXNUM with no icon; the saved settings
            ' may later give it a position.
            fun.orderNo = BAS_MAXNUM
            fun.mso = ""
            fun.bValid = True

            '加入g_FunDic
            If g_FunDic.ContainsKey(fun.Name) Then
            Else
                g_FunDic.Add(fun.Name, fun)

                'g_ClassDic
                If g_ClassDic.ContainsKey(className) = False Then

                    cla = New ModClassItem
                    cla.className = className
                    cla.orderNo = BAS_MAXNUM
                    cla.mso = ""
                    cla.bValid = True
                    g_ClassDic.Add(className, cla)

                End If
            End If
        Next

        ' The default class 未分类 is present after every scan, even when no file uses it.
        If g_ClassDic.ContainsKey("未分类") = False Then
            cla = New ModClassItem
            cla.className = "未分类"
            cla.orderNo = BAS_MAXNUM
            cla.mso = ""
            cla.bValid = True
            g_ClassDic.Add("未分类", cla)
        End If

    End Function


    ''' <summary>
    ''' Mirrors ReadBasBox for forms, except class and direction come from a FRM.ini beside each
    ''' .frm file, so forms in the same folder share them.
    ''' </summary>
    Private Function ReadFrmBox()
        '///<summary>读取所有的窗体到g_FunDic中  frm</summary>
        Dim className As String = ""
        Dim direction As String = ""
        Dim lst As New Dictionary(Of String, String)
        ModUtility.GetFrmFileList(ModUtility.C_FrmBoxDir(), lst)
        Comm.PR("Frm List: " & lst.Count)

        Dim fun As ModItem
        Dim cla As ModClassItem
        For Each kv As KeyValuePair(Of String, String) In lst
            Dim FrmName As String = kv.Value
            Dim FrmPath As String = kv.Key
            fun = New ModItem
            ModUtility.GetFrmInfo(IO.Path.GetDirectoryName(FrmPath) & "\\FRM.ini", className, direction)
            fun.mType = ModItemType.FRM
            fun.Name = FrmName
            fun.runName = ModUtility.C_FrmRunName(FrmName)
            fun.mPath = FrmPath
            fun.className = className
            fun.direction = direction
            fun.orderNo = BAS_MAXNUM
            fun.mso = ""
            fun.bValid = True

            '加入g_FunDic
            If g_FunDic.ContainsKey(fun.Name) Then
            Else
                g_FunDic.Add(fun.Name, fun)

                'g_ClassDic
                If g_ClassDic.ContainsKey(className) = False Then
                    cla = New ModClassItem
                    cla.className = className
                    cla.orderNo = BAS_MAXNUM
                    cla.mso = ""
                    cla.bValid = True
                    g_ClassDic.Add(className, cla)
                End If
            End If


        Next
        If g_ClassDic.ContainsKey("未分类") = False Then
            cla = New ModClassItem
            cla.className = "未分类"
            cla.orderNo = BAS_MAXNUM
            cla.mso = ""
            cla.bValid = True
            g_ClassDic.Add("未分类", cla)
        End If

    End Function

    ' 以文件系统为根本，用户设置的所有信息为辅，同频VBA文件系统。更新图标信息
    Public Function ReadBasFrm_UserRibbonSetting() As Boolean

        ' Both dictionaries are rebuilt from scratch on each call, and the scan must finish before
        ' the merge because the merge only updates names it finds.
        g_FunDic.Clear()
        g_ClassDic.Clear()
        ReadBasBox()
        ReadFrmBox()

        ' If reading the saved settings fails, the scan results stay in the dictionaries but the
        ' caller gets False.
        If ModXmlOp.ReadUserRibbonSetting() = False Then Return False

        Dim cla As ModClassItem
        Dim rcla As ModClassItem

        ' For each saved class that still exists, the saved icon and order replace the scanned
        ' defaults, and bValid is set on both entries.
        For Each ckv As KeyValuePair(Of String, ModClassItem) In g_RClassDic
            rcla = ckv.Value
            If g_ClassDic.ContainsKey(rcla.className) Then
                '更新类
                cla = g_ClassDic(rcla.className)
                rcla.bValid = True
                Comm.PR(g_ClassDic(rcla.className).mso)
                cla.mso = rcla.mso
                cla.orderNo = rcla.orderNo
                cla.bValid = True
            Else
                '类不存在，不处理了
            End If
        Next

        Dim fun As ModItem
        Dim rfun As ModItem
        ' Function merge: icon, order and right-click text come from the saved entry, while the
        ' saved entry's className and direction are overwritten from the scan. Example: saved A in
        ' class X and scanned A in class Y leaves A in Y with the saved orderNo.
        For Each fkv As KeyValuePair(Of String, ModItem) In g_RFunDic
            rfun = fkv.Value
            If g_FunDic.ContainsKey(rfun.Name) Then
                '更新函数
                fun = g_FunDic(rfun.Name)
                rfun.bValid = True
                rfun.className = fun.className
                rfun.direction = fun.direction
                fun.mso = rfun.mso
                fun.orderNo = rfun.orderNo
                fun.rightBar = rfun.rightBar
                fun.bValid = True
            Else
                '函数不存在，不处理了
            End If
        Next

        Return True
    End Function

    Public Function GenFinRibbonData()
        '///<summary>生成最后的namelist， 把每个类的信息放好</summary>
        Return ModXmlOp.GenClassData()

    End Function


    ''' <summary>
    ''' Builds one Name=rightBar line per item, each ending in CRLF, in g_FunDic order. Items whose
    ''' rightBar is Nothing or empty are skipped, because VB string comparison treats Nothing as
    ''' equal to an empty string.
    ''' </summary>
    Public Function GenRightBarData()

        Dim strs As String = ""
        For Each kv As KeyValuePair(Of String, ModItem) In g_FunDic
            Dim item As ModItem = kv.Value
            If item.rightBar <> "" Then
                strs &= item.Name & "=" & item.rightBar & vbCrLf
            End If
        Next
        Return strs
    End Function

    '///<summary>初始化目录 0：正常 -1：异常</summary>
    Public Function InitMacroBox() As Integer
        ' VBA trust is switched on only after the catalogue loads; on failure nothing else is done
        ' and -1 is returned.
        Dim rc As Boolean = ReadBasFrm_UserRibbonSetting()
        If rc = False Then Return -1

        ModUtility.SetTrustVBA(True)
        Return 0
    End Function


    '///<summary>更新一个ModItem的orderNo</summary>
    Public Function Dictionary_ModItem_SetOrderNo(ByRef d As Dictionary(Of String, ModItem), className As String, funName As String, ov As Integer, nv As Integer) As Boolean

        ' ov is the caller's old position and nv the target. ov is not read back from d, so the
        ' caller must pass the item's current orderNo.
        If d.ContainsKey(funName) = False Then Return False  '不是本dictionary的函数。

        ' Rejects moves that change nothing: an item already first dropped at or above the top, or
        ' an unplaced item dropped at or past the end.
        If ov = 1 And nv <= 1 Then Return False      ' 置首位default
        If ov = BAS_MAXNUM And nv >= BAS_MAXNUM Then Return False   '本身就是删除状态，但是不断拖动
        ' Dropping a placed item at or past BAS_MAXNUM unplaces it and clears its icon; the other
        ' items keep their numbers, leaving a gap that SortDictionary_ModItem closes.
        If ov < BAS_MAXNUM And nv >= BAS_MAXNUM Then
            '从动态变为删除
            d(funName).orderNo = BAS_MAXNUM
            d(funName).mso = ""
            Return True
        End If

        Dim bFind As Boolean = False

        ' The swap search covers only placed items of the same class. Example: A=2 and B=3 in one
        ' class; moving B with ov=3, nv=2 makes A 3 and B 2.
        For Each item As ModItem In d.Values
            If item.className = className Then
                If item.orderNo < BAS_MAXNUM Then

                    If item.orderNo = nv Then

                        bFind = True
                        item.orderNo = ov
                        d(funName).orderNo = nv
                        Return True
                    Else

                    End If

                Else

                End If
            Else

            End If
        Next
        If bFind = False Then


            ' When no placed item in the class holds nv, the item simply takes nv, which can leave
            ' gaps until the next sort.
            d(funName).orderNo = nv

            Return True
        Else

            Return False
        End If



    End Function

    '///<summary>更新一个ModClassItme的orderNo</summary>
    Public Function Dictionary_ModClassItem_SetOrderNo(ByRef d As Dictionary(Of String, ModClassItem), className As String, ov As Integer, nv As Integer) As Boolean
        ' Class version of the move: there is no className filter, so the swap searches all placed
        ' classes, and unplacing keeps the class's mso.
        If d.ContainsKey(className) = False Then Return False  '不是本dictionary的函数。

        If ov = 1 And nv <= 1 Then Return False      ' 置首位default
        If ov = BAS_MAXNUM And nv >= BAS_MAXNUM Then Return False   '本身就是删除状态，但是不断拖动
        If ov < BAS_MAXNUM And nv >= BAS_MAXNUM Then
            '从动态变为删除
            d(className).orderNo = BAS_MAXNUM
            Return True
        End If

        Dim bFind As Boolean = False

        ' Example: P=1 and Q=2; moving Q with ov=2, nv=1 gives Q=1 and P=2.
        For Each item As ModClassItem In d.Values
            If item.orderNo < BAS_MAXNUM Then

                If item.orderNo = nv Then

                    bFind = True
                    item.orderNo = ov
                    d(className).orderNo = nv
                    Return True
                Else

                End If

            Else

            End If

        Next
        If bFind = False Then

            d(className).orderNo = nv

            Return True
        Else

            Return False
        End If


    End Function

    ''' <summary>
    ''' Renumbers items per class. Class names are collected in the order they first appear in d,
    ''' items are sorted ascending by orderNo, and then d is refilled class by class.
    ''' </summary>
    Public Function SortDictionary_ModItem(ByRef d As Dictionary(Of String, ModItem)) As Boolean
        Dim lst As List(Of ModItem) = d.Values.ToList
        Dim c As New Dictionary(Of String, String)

        For Each kv As KeyValuePair(Of String, ModItem) In d
            If c.ContainsKey(kv.Value.className) = False Then c.Add(kv.Value.className, "")
        Next
        ' List.Sort is not stable, so items with equal orderNo, such as several unplaced ones, may
        ' change their relative order.
        lst.Sort(New ModItemComparer())

        d.Clear()
        Dim oNo As Integer = 0
        For Each i As KeyValuePair(Of String, String) In c
            Dim cs As String = i.Key
            ' Numbering restarts at 1 for each class, and placed items come first because
            ' BAS_MAXNUM sorts last. Example: orderNos 5, 2 and BAS_MAXNUM in one class become 2,
            ' 1 and BAS_MAXNUM.
            oNo = 0
            For Each item As ModItem In lst
                If item.className = cs Then
                    If item.orderNo < BAS_MAXNUM Then
                        oNo += 1
                        item.orderNo = oNo
                    End If
                    ' Unplaced items are re-added too, so no entry is lost; d is re-keyed by
                    ' item.Name, so two items sharing a Name would throw here.
                    d.Add(item.Name, item)
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Same renumbering across all classes at once: placed classes become 1..n in ascending order,
    ''' and unplaced ones keep BAS_MAXNUM.
    ''' </summary>
    Public Function SortDictionary_ModClassItem(ByRef d As Dictionary(Of String, ModClassItem)) As Boolean
        Dim lst As List(Of ModClassItem) = d.Values.ToList

        lst.Sort(New ModClassItemComparer())

        d.Clear()
        Dim oNo As Integer = 0

        For Each item As ModClassItem In lst
            If item.orderNo < BAS_MAXNUM Then
                oNo += 1
                item.orderNo = oNo
            End If
            d.Add(item.className, item)
        Next

        Return True
    End Function
End Module


''' <summary>
''' Ascending by orderNo with ties reported as equal, so unplaced BAS_MAXNUM entries sort last.
''' </summary>
Public Class ModClassItemComparer
    Implements IComparer(Of ModClassItem)
    Public Function Compare(ByVal x As ModClassItem, ByVal y As ModClassItem) As Integer Implements IComparer(Of ModClassItem).Compare
        If x.orderNo > y.orderNo Then
            Return 1
        ElseIf x.orderNo < y.orderNo Then
            Return -1
        Else
            Return 0
        End If
    End Function
End Class

''' <summary>
''' One category entry, holding its name, display position and icon name (mso); both the scan and
''' the merge set bValid True.
''' </summary>
Public Class ModClassItem
    Private m_className As String
    Private m_orderNo As Integer
    Private m_mso As String
    Private m_bValid As Boolean

    ''' <summary>
    ''' Init defaults orderNo to -1, below every placed position, leaves bValid unchanged and
    ''' returns 0.
    ''' </summary>
    Public Function Init(className As String, Optional orderNo As Integer = -1, Optional mso As String = "")
        m_className = className
        m_orderNo = orderNo
        m_mso = mso
        Return 0
    End Function
    Public Property className() As String
        Get
            Return m_className
        End Get
        Set(ByVal value As String)
            m_className = value
        End Set
    End Property
    Public Property orderNo() As Integer
        Get
            Return m_orderNo
        End Get
        Set(ByVal value As Integer)
            m_orderNo = value
        End Set
    End Property
    Public Property mso() As String
        Get
            Return m_mso
        End Get
        Set(ByVal value As String)
            m_mso = value
        End Set
    End Property
    Public Property bValid() As Boolean
        Get
            Return m_bValid
        End Get
        Set(ByVal value As Boolean)
            m_bValid = value
        End Set
    End Property
End Class

''' <summary>
''' Same ascending orderNo ordering for ModItem, used by SortDictionary_ModItem.
''' </summary>
Public Class ModItemComparer
    Implements IComparer(Of ModItem)
    Public Function Compare(ByVal x As ModItem, ByVal y As ModItem) As Integer Implements IComparer(Of ModItem).Compare
        If x.orderNo > y.orderNo Then
            Return 1
        ElseIf x.orderNo < y.orderNo Then
            Return -1
        Else
            Return 0
        End If
    End Function
End Class

''' <summary>
''' One macro or form entry. Name is its dictionary key, runName comes from C_BasRunName or
''' C_FrmRunName, mPath is its source file, and the other fields set its ribbon placement.
''' </summary>
Public Class ModItem
    Private m_Type As ModItemType = ModItemType.BAS
    Private m_Name As String
    Private m_runName As String
    Private m_Path As String = ""
    Private m_className As String
    Private m_direction As String
    Private m_orderNo As Integer
    Private m_mso As String
    Private m_rightBar As String    '右键菜单，属于跳变的立即菜单

    Private m_bValid As Boolean

    Public Sub New()
        m_Type = ModItemType.BAS
    End Sub
    ''' <summary>
    ''' Init stores basName in runName and funName in Name, resets rightBar to empty, and leaves
    ''' mPath and bValid as they were.
    ''' </summary>
    Public Function Init(mtype As ModItemType, basName As String, funName As String, className As String, direction As String, Optional orderNo As Integer = -1, Optional mso As String = "")
        m_Type = mtype
        m_runName = basName
        m_Name = funName
        m_className = className
        m_direction = direction
        m_orderNo = orderNo
        m_mso = mso
        m_rightBar = ""

    End Function
    Public Property mType() As ModItemType
        Get
            Return m_Type
        End Get
        Set(ByVal value As ModItemType)
            m_Type = value
        End Set
    End Property
    Public Property runName() As String
        Get
            Return m_runName
        End Get
        Set(ByVal value As String)
            m_runName = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    Public Property mPath() As String
        Get
            Return m_Path
        End Get
        Set(ByVal value As String)
            m_Path = value
        End Set
    End Property
    Public Property className() As String
        Get
            Return m_className
        End Get
        Set(ByVal value As String)
            m_className = value
        End Set
    End Property
    Public Property direction() As String
        Get
            Return m_direction
        End Get
        Set(ByVal value As String)
            m_direction = value
        End Set
    End Property
    Public Property orderNo() As Integer
        Get
            Return m_orderNo
        End Get
        Set(ByVal value As Integer)
            m_orderNo = value
        End Set
    End Property
    Public Property mso() As String
        Get
            Return m_mso
        End Get
        Set(ByVal value As String)
            m_mso = value
        End Set
    End Property
    Public Property rightBar() As String
        Get
            Return m_rightBar
        End Get
        Set(ByVal value As String)
            m_rightBar = value
        End Set
    End Property

    Public Property bValid() As Boolean
        Get
            Return m_bValid
        End Get
        Set(ByVal value As Boolean)
            m_bValid = value
        End Set
    End Property

End Class
