' Stand-in for Excel's window: the ribbon. Draws the first tab of the add-in's customUI XML and calls its callbacks by name.
Imports System.Reflection
Imports Core = Microsoft.Office.Core

''' <summary>The control handed to a callback: the XML's id and tag.</summary>
Public Class RibbonControl
    Implements Core.IRibbonControl
    Private ReadOnly m_id As String, m_tag As String
    Public Sub New(id As String, tag As String)
        m_id = id : m_tag = tag
    End Sub
    Public ReadOnly Property Id As String Implements Core.IRibbonControl.Id
        Get
            Return m_id
        End Get
    End Property
    Public ReadOnly Property Tag As String Implements Core.IRibbonControl.Tag
        Get
            Return m_tag
        End Get
    End Property
    ''' <summary>
    ''' Always Nothing in this stub, whereas in Office, Context gives the window that holds the
    ''' ribbon (in Excel, a Window object). A callback that reads it gets nothing here.
    ''' </summary>
    Public ReadOnly Property Context As Object Implements Core.IRibbonControl.Context
        Get
            Return Nothing
        End Get
    End Property
End Class

''' <summary>The IRibbonUI handed to onLoad: Invalidate asks getLabel/getPressed again.</summary>
Public Class RibbonUI
    Implements Core.IRibbonUI
    Private ReadOnly m_bar As RibbonBar
    Public Sub New(bar As RibbonBar)
        m_bar = bar
    End Sub
    Public Sub Invalidate() Implements Core.IRibbonUI.Invalidate
        m_bar.RefreshControls("")
    End Sub
    Public Sub InvalidateControl(ControlID As String) Implements Core.IRibbonUI.InvalidateControl
        m_bar.RefreshControls(ControlID)
    End Sub
End Class

''' <summary>One ribbon tab: a group box per group, laid out left to right in a scrolling strip.</summary>
Public Class RibbonBar
    Inherits TabControl
    Private Const GroupH As Integer = 100, RowH As Integer = 24, TopY As Integer = 18
    Private ReadOnly m_obj As Object
    Private ReadOnly m_root As XElement
    Private ReadOnly m_bound As New List(Of KeyValuePair(Of XElement, Control))
    Private ReadOnly m_groups As New List(Of GroupBox)
    Private ReadOnly m_tips As New ToolTip()
    Private m_updating As Boolean
    ''' <summary>A callback failed: "name: message".</summary>
    Public Event CallbackError(message As String)

    ''' <summary>Builds the bar from the XML (labels come in Start); Nothing when the XML has no tab.</summary>
    Public Shared Function Create(ribbonObj As Object, xml As String) As RibbonBar
        Dim doc = XDocument.Parse(xml)
        Dim tab = doc.Descendants().FirstOrDefault(Function(x) x.Name.LocalName = "tab")
        If tab Is Nothing Then Return Nothing
        Return New RibbonBar(ribbonObj, doc.Root, tab)
    End Function

    Private Sub New(ribbonObj As Object, root As XElement, tab As XElement)
        m_obj = ribbonObj : m_root = root
        Dock = DockStyle.Fill
        Dim page As New TabPage(Attr(tab, "label", Attr(tab, "id", "加载项")))
        Dim strip As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False, .AutoScroll = True}
        For Each g In tab.Elements().Where(Function(x) x.Name.LocalName = "group" AndAlso Attr(x, "visible") <> "false")
            Dim box As New GroupBox With {.Text = Attr(g, "label", Attr(g, "id")), .Height = GroupH, .Margin = New Padding(2)}
            AddItems(g, box)
            m_groups.Add(box)
            strip.Controls.Add(box)
        Next
        page.Controls.Add(strip)
        TabPages.Add(page)
    End Sub

    ''' <summary>Calls onLoad with the IRibbonUI, then asks every getLabel/getPressed.</summary>
    Public Sub Start()
        Dim onLoad = Attr(m_root, "onLoad")
        If onLoad <> "" Then CallBack(onLoad, New RibbonUI(Me))
        RefreshControls("")
    End Sub

    Private Shared Function Attr(e As XElement, name As String, Optional def As String = "") As String
        Dim a = e.Attributes().FirstOrDefault(Function(x) x.Name.LocalName = name)
        Return If(a Is Nothing, def, a.Value)
    End Function

    Private Shared Function IdOf(e As XElement) As String
        Return Attr(e, "id", Attr(e, "idQ", Attr(e, "idMso")))
    End Function

    Private Function ControlOf(e As XElement) As RibbonControl
        Return New RibbonControl(IdOf(e), Attr(e, "tag"))
    End Function

    ' ---------- callbacks ----------
    ''' <summary>Calls a method of the ribbon object by name (any case). A getter written as Sub(control, ByRef value) gives back value.</summary>
    Public Function CallBack(name As String, ParamArray args As Object()) As Object
        Try
            Dim ms = m_obj.GetType().GetMethods(BindingFlags.Public Or BindingFlags.Instance).Where(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase)).ToList()
            Dim m = ms.FirstOrDefault(Function(x) x.GetParameters().Length = args.Length)
            If m IsNot Nothing Then Return m.Invoke(m_obj, args)
            m = ms.FirstOrDefault(Function(x) x.GetParameters().Length = args.Length + 1)
            If m Is Nothing Then Throw New MissingMethodException(m_obj.GetType().Name & " 没有回调 " & name)
            Dim full = args.Concat({Nothing}).ToArray()
            m.Invoke(m_obj, full)
            Return full(full.Length - 1)
        Catch ex As Exception
            Dim inner = If(TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
            RaiseEvent CallbackError(name & ": " & inner.GetType().Name & ": " & inner.Message)
            Return Nothing
        End Try
    End Function

    Private Function LabelOf(e As XElement) As String
        Dim getter = Attr(e, "getLabel")
        If getter <> "" Then Return CStr(CallBack(getter, ControlOf(e)))
        Dim lbl = Attr(e, "label")
        If lbl = "" AndAlso e.Name.LocalName = "splitButton" Then
            Dim inner = e.Elements().FirstOrDefault(Function(x) x.Name.LocalName = "button" OrElse x.Name.LocalName = "toggleButton")
            If inner IsNot Nothing Then Return LabelOf(inner)
        End If
        Return If(lbl = "", IdOf(e), lbl)
    End Function

    Private Function PressedOf(e As XElement) As Boolean
        Dim getter = Attr(e, "getPressed")
        If getter = "" Then Return False
        Dim v = CallBack(getter, ControlOf(e))
        If v Is Nothing OrElse CStr(v) = "" Then Return False
        Try
            Return CBool(v)
        Catch
            Return False
        End Try
    End Function

    Private Sub Act(e As XElement, pressed As Object)
        Dim name = Attr(e, "onAction")
        If name = "" Then Return
        If pressed Is Nothing Then CallBack(name, ControlOf(e)) Else CallBack(name, ControlOf(e), pressed)
    End Sub

    ' ---------- controls on the tab ----------
    Private Sub AddItems(parent As XElement, box As GroupBox)
        For Each e In parent.Elements()
            ' Only a literal visible="false" hides a control here. getVisible, enabled and
            ' getEnabled are never consulted, so every other control is shown and enabled. Office
            ' calls those callbacks and hides or greys out controls as they answer.
            If Attr(e, "visible") = "false" Then Continue For
            Select Case e.Name.LocalName
                Case "box", "buttonGroup"
                    AddItems(e, box)
                Case "button", "toggleButton", "checkBox", "menu", "splitButton", "dynamicMenu"
                    Dim c = MakeControl(e)
                    Dim tip = Attr(e, "screentip", Attr(e, "supertip"))
                    If tip <> "" Then m_tips.SetToolTip(c, tip)
                    box.Controls.Add(c)
                    m_bound.Add(New KeyValuePair(Of XElement, Control)(e, c))
            End Select
        Next
    End Sub

    Private Function MakeControl(e As XElement) As Control
        Dim kind = e.Name.LocalName
        If kind = "toggleButton" OrElse kind = "checkBox" Then
            Dim cb As New CheckBox With {.Tag = e}
            If kind = "toggleButton" Then cb.Appearance = System.Windows.Forms.Appearance.Button : cb.TextAlign = ContentAlignment.MiddleCenter
            AddHandler cb.CheckedChanged, Sub()
                                              If Not m_updating Then Act(e, cb.Checked)
                                          End Sub
            Return cb
        End If
        Dim b As New Button With {.Tag = e}
        If kind = "button" Then
            AddHandler b.Click, Sub() Act(e, Nothing)
        Else
            ' A splitButton here opens its menu from anywhere on the button, and its inner button
            ' becomes a menu item. In Office, the button half runs that button's onAction directly
            ' and only the arrow opens the menu.
            AddHandler b.Click, Sub() ShowMenu(e, b)
        End If
        Return b
    End Function

    ''' <summary>Places a group's controls in columns of three (a large one takes a whole column).</summary>
    Private Sub LayoutGroup(box As GroupBox)
        Dim x = 6, y = TopY, colW = 0
        For Each c As Control In box.Controls
            Dim e = CType(c.Tag, XElement)
            Dim large = Attr(e, "size") = "large"
            Dim w = TextRenderer.MeasureText(c.Text, c.Font).Width + If(TypeOf c Is CheckBox AndAlso CType(c, CheckBox).Appearance = System.Windows.Forms.Appearance.Normal, 30, 16)
            w = Math.Max(w, If(large, 56, 36))
            Dim h = If(large, GroupH - TopY - 6, RowH)
            If y > TopY AndAlso (large OrElse y + h > GroupH - 6) Then x += colW + 4 : y = TopY : colW = 0
            c.SetBounds(x, y, w, h)
            y += If(large, GroupH, h + 2)
            colW = Math.Max(colW, w)
        Next
        box.Width = Math.Max(x + colW + 6, TextRenderer.MeasureText(box.Text, box.Font).Width + 16)
    End Sub

    ''' <summary>Asks getLabel/getPressed again for one control id, or for all when id is "".</summary>
    Public Sub RefreshControls(id As String)
        If InvokeRequired Then BeginInvoke(New Action(Of String)(AddressOf RefreshControls), id) : Return
        m_updating = True
        Try
            For Each kv In m_bound
                If id <> "" AndAlso IdOf(kv.Key) <> id Then Continue For
                Dim isMenu = TypeOf kv.Value Is Button AndAlso kv.Key.Name.LocalName <> "button"
                kv.Value.Text = LabelOf(kv.Key) & If(isMenu, " ▼", "")
                If TypeOf kv.Value Is CheckBox AndAlso Attr(kv.Key, "getPressed") <> "" Then CType(kv.Value, CheckBox).Checked = PressedOf(kv.Key)
            Next
        Finally
            m_updating = False
        End Try
        For Each box In m_groups : LayoutGroup(box) : Next
    End Sub

    ' ---------- menus ----------
    Private Sub ShowMenu(e As XElement, owner As Control)
        Dim menu As New ContextMenuStrip()
        AddMenuItems(MenuSource(e), menu.Items)
        If menu.Items.Count = 0 Then menu.Items.Add(New ToolStripMenuItem("(无)") With {.Enabled = False})
        menu.Show(owner, New Point(0, owner.Height))
    End Sub

    ''' <summary>A dynamicMenu's items come from its getContent callback (a &lt;menu&gt; XML text).</summary>
    Private Function MenuSource(e As XElement) As XElement
        Dim getter = Attr(e, "getContent")
        If getter = "" Then Return e
        ' getContent runs each time the menu opens here. Office calls it once and reuses the
        ' content until the control is invalidated, unless the dynamicMenu sets
        ' invalidateContentOnDrop.
        Dim xml = CStr(CallBack(getter, ControlOf(e)))
        If String.IsNullOrEmpty(xml) Then Return New XElement("menu")
        Try
            Return XElement.Parse(xml)
        Catch ex As Exception
            RaiseEvent CallbackError(getter & ": " & ex.Message)
            Return New XElement("menu")
        End Try
    End Function

    Private Sub AddMenuItems(parent As XElement, items As ToolStripItemCollection)
        For Each e In parent.Elements()
            If Attr(e, "visible") = "false" Then Continue For
            Select Case e.Name.LocalName
                Case "button", "toggleButton", "checkBox"
                    items.Add(MakeMenuItem(e))
                Case "menu", "dynamicMenu", "splitButton"
                    If parent.Name.LocalName = "splitButton" Then
                        AddMenuItems(MenuSource(e), items)
                    Else
                        Dim subMenu As New ToolStripMenuItem(LabelOf(e))
                        AddMenuItems(MenuSource(e), subMenu.DropDownItems)
                        items.Add(subMenu)
                    End If
                Case "menuSeparator", "separator"
                    items.Add(New ToolStripSeparator())
            End Select
        Next
    End Sub

    Private Function MakeMenuItem(e As XElement) As ToolStripMenuItem
        Dim it As New ToolStripMenuItem(LabelOf(e))
        If e.Name.LocalName = "button" Then
            AddHandler it.Click, Sub() Act(e, Nothing)
        Else
            it.Checked = PressedOf(e)
            AddHandler it.Click, Sub() Act(e, Not it.Checked)
        End If
        Return it
    End Function
End Class
