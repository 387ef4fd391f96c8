' Stand-in for Office's shared library (Microsoft.Office.Core: ribbon and command bars), stdole's IPictureDisp,
' and the add-in base class of Office's add-in tools (Microsoft.Office.Tools).
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Core
    Public Interface IRibbonExtensibility
        Function GetCustomUI(RibbonID As String) As String
    End Interface
    Public Interface IRibbonUI
        Sub Invalidate()
        Sub InvalidateControl(ControlID As String)
    End Interface
    Public Interface IRibbonControl
        ReadOnly Property Id As String
        ReadOnly Property Tag As String
        ReadOnly Property Context As Object
    End Interface

    Public Delegate Sub _CommandBarButtonEvents_ClickEventHandler(Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

    Public Class CommandBars
        Implements IEnumerable
        Private ReadOnly m_bars As New List(Of CommandBar)
        Default Public ReadOnly Property Item(Index As Object) As CommandBar
            Get
                If TypeOf Index Is String Then
                    Dim b = m_bars.FirstOrDefault(Function(x) x.Name = CStr(Index))
                    ' An unknown name creates and keeps a new, empty bar in this stub, unlike
                    ' Office, where indexing CommandBars by a name that does not exist raises an
                    ' error.
                    If b Is Nothing Then b = New CommandBar(CStr(Index)) : m_bars.Add(b)
                    Return b
                End If
                Return m_bars(CInt(Index) - 1)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return m_bars.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_bars.GetEnumerator()
        End Function
        ''' <summary>Draws a plain icon for a built-in image name: a framed square with the name's first letters.</summary>
        Public Function GetImageMso(idMso As String, Width As Integer, Height As Integer) As stdole.IPictureDisp
            ' Any non-empty name gives a drawn placeholder in this stub, unlike Office, which
            ' returns the built-in icon and rejects names it does not know.
            If String.IsNullOrEmpty(idMso) Then Throw New COMException("The value does not fall within the expected range.")
            Dim bmp As New System.Drawing.Bitmap(Width, Height)
            Using g = System.Drawing.Graphics.FromImage(bmp)
                Dim hue = Math.Abs(idMso.GetHashCode()) Mod 200
                g.Clear(System.Drawing.Color.FromArgb(40 + hue \ 2, 90 + hue \ 3, 160))
                g.DrawRectangle(System.Drawing.Pens.Black, 0, 0, Width - 1, Height - 1)
                Using f As New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, Math.Max(6, Height \ 3))
                    g.DrawString(idMso.Substring(0, Math.Min(2, idMso.Length)), f, System.Drawing.Brushes.White, 2, 2)
                End Using
            End Using
            Return New stdole.StdPicture(bmp)
        End Function
    End Class

    Public Class CommandBar
        Public ReadOnly Property Name As String
        Public ReadOnly Property Controls As New CommandBarControls()
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Friend Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class CommandBarControls
        Implements IEnumerable
        Friend ReadOnly List As New List(Of CommandBarControl)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As CommandBarControl
            Get
                If TypeOf Index Is String Then Return List.First(Function(x) x.Caption = CStr(Index))
                Return List(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function
        Public Function Add(Optional Type As Object = Nothing, Optional Id As Object = Nothing, Optional Parameter As Object = Nothing,
                            Optional Before As Object = Nothing, Optional Temporary As Object = Nothing) As CommandBarControl
            ' Type, Id, Parameter and Temporary are ignored and a button is always made in this
            ' stub, unlike Office, where msoControlPopup gives a popup and Id copies a built-in
            ' control.
            Dim c As CommandBarControl = New CommandBarButton(Me)
            If Before Is Nothing Then
                List.Add(c)
            Else
                List.Insert(Math.Max(0, Math.Min(List.Count, CInt(Before) - 1)), c)
            End If
            Return c
        End Function
    End Class

    Public Class CommandBarControl
        Friend ReadOnly Owner As CommandBarControls
        Friend Sub New(owner As CommandBarControls)
            Me.Owner = owner
        End Sub
        Public Property Caption As String = ""
        Public Property Tag As String = ""
        Public Property TooltipText As String = ""
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public Property BeginGroup As Boolean
        Public Property OnAction As String = ""
        Public ReadOnly Property Index As Integer
            Get
                Return Owner.List.IndexOf(Me) + 1
            End Get
        End Property
        Public Sub Delete(Optional Temporary As Object = Nothing)
            Owner.List.Remove(Me)
        End Sub
        Public Overridable Sub Execute()
        End Sub
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl
        Public Event Click As _CommandBarButtonEvents_ClickEventHandler
        Friend Sub New(owner As CommandBarControls)
            MyBase.New(owner)
        End Sub
        Public Property Style As MsoButtonStyle
        Public Property Picture As stdole.IPictureDisp
        ''' <summary>
        ''' Only Click is raised in this stub, and the OnAction macro is never run, unlike Office's
        ''' Execute, which runs the procedure assigned to the control.
        ''' </summary>
        Public Overrides Sub Execute()
            Dim cancel = False
            RaiseEvent Click(Me, cancel)
        End Sub
    End Class
End Namespace

Namespace stdole
    Public Interface IPictureDisp
        ReadOnly Property Handle As Integer
        ReadOnly Property Width As Integer
        ReadOnly Property Height As Integer
    End Interface
    Public Interface Picture
        Inherits IPictureDisp
    End Interface
    ''' <summary>A picture held as a bitmap.</summary>
    Public Class StdPicture
        Implements IPictureDisp
        Public ReadOnly Image As System.Drawing.Image
        Public Sub New(img As System.Drawing.Image)
            Image = img
        End Sub
        Public ReadOnly Property Handle As Integer Implements IPictureDisp.Handle
            Get
                ' Always 0 in this stub, unlike a real StdPicture, whose handle refers to a GDI
                ' picture.
                Return 0
            End Get
        End Property
        Public ReadOnly Property Width As Integer Implements IPictureDisp.Width
            Get
                ' Width and Height are in pixels in this stub, unlike stdole's IPictureDisp, whose
                ' Width and Height are in HIMETRIC units.
                Return Image.Width
            End Get
        End Property
        Public ReadOnly Property Height As Integer Implements IPictureDisp.Height
            Get
                Return Image.Height
            End Get
        End Property
    End Class
End Namespace

Namespace Microsoft.Office.Tools
    ''' <summary>The base of an application-level add-in: the host sets Application, calls Startup and Shutdown,
    ''' and asks for the ribbon object and the automation object.</summary>
    Public MustInherit Class AddInBase
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler
        Public Property Application As Microsoft.Office.Interop.Excel.Application
        Protected Friend Overridable Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
            Return Nothing
        End Function
        Protected Friend Overridable Function RequestComAddInAutomationService() As Object
            Return Nothing
        End Function
        ''' <summary>Called by the host once Application is set.</summary>
        Public Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub
        Public Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub
        Public Function GetRibbon() As Microsoft.Office.Core.IRibbonExtensibility
            Return CreateRibbonExtensibilityObject()
        End Function
        Public Function GetAutomationObject() As Object
            Return RequestComAddInAutomationService()
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Excel
    ''' <summary>A workbook host item: the interop workbook it stands for.</summary>
    Public Class Workbook
        Public ReadOnly Property InnerObject As Microsoft.Office.Interop.Excel.Workbook
        Public Sub New(wb As Microsoft.Office.Interop.Excel.Workbook)
            InnerObject = wb
        End Sub
        Public ReadOnly Property VBProject As Microsoft.Vbe.Interop.VBProject
            Get
                Return InnerObject.VBProject
            End Get
        End Property
    End Class
End Namespace

Namespace Microsoft.Office.Interop.Excel
    Partial Public Class Application
        Public ReadOnly Property CommandBars As New Microsoft.Office.Core.CommandBars()
        Public ReadOnly Property COMAddIns As New COMAddIns()
        Public ReadOnly Property VBE As New Microsoft.Vbe.Interop.VBE(Me)
    End Class

    Public Class COMAddIns
        Implements IEnumerable
        Private ReadOnly m_list As New List(Of COMAddIn)
        Public ReadOnly Property Count As Integer
            Get
                Return m_list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As COMAddIn
            Get
                If TypeOf Index Is String Then
                    Dim a = m_list.FirstOrDefault(Function(x) String.Equals(x.ProgId, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If a Is Nothing Then Throw New COMException("Subscript out of range")
                    Return a
                End If
                Return m_list(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator()
        End Function
        ''' <summary>The host registers a loaded add-in and its automation object.</summary>
        Public Function Register(progId As String, automation As Object) As COMAddIn
            Dim a As New COMAddIn With {.ProgId = progId, .Description = progId, .Object = automation, .Connect = True}
            m_list.Add(a)
            Return a
        End Function
    End Class

    Public Class COMAddIn
        Public Property ProgId As String
        Public Property Description As String
        Public Property [Object] As Object
        Public Property Connect As Boolean
    End Class
End Namespace
