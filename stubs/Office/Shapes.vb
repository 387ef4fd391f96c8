' Stand-in for Excel's Shapes, Shape, LineFormat and form controls (Microsoft.Office.Interop.Excel).
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    Partial Public Class Worksheet
        Friend ReadOnly ShapeList As New List(Of Shape)
        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes(Me)
            End Get
        End Property
        ''' <summary>
        ''' The Index argument is ignored, so a call with an index still gives the whole collection,
        ''' whereas Excel returns the single check box it names.
        ''' </summary>
        Public Function CheckBoxes(Optional Index As Object = Nothing) As Object
            Return New FormControls(Me, XlFormControl.xlCheckBox)
        End Function
        Public Function OptionButtons(Optional Index As Object = Nothing) As Object
            Return New FormControls(Me, XlFormControl.xlOptionButton)
        End Function
    End Class

    Public Class Shapes
        Implements IEnumerable
        Private ReadOnly m_sheet As Worksheet
        Friend Sub New(sh As Worksheet)
            m_sheet = sh
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_sheet.ShapeList.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As Shape
            Get
                ' A name that matches no shape ends in the InvalidOperationException from First
                ' here, whereas Excel raises a COM error for an unknown shape name.
                If TypeOf Index Is String Then Return m_sheet.ShapeList.First(Function(s) s.Name = CStr(Index))
                Return m_sheet.ShapeList(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_sheet.ShapeList.ToList().GetEnumerator()
        End Function
        Friend Function NewShape(type As MsoShapeType, baseName As String, l As Double, t As Double, w As Double, h As Double) As Shape
            Dim s As New Shape(m_sheet) With {.Type = type, .Left = l, .Top = t, .Width = w, .Height = h}
            ' The suffix is the current count plus one, so default names can repeat after a
            ' Delete, whereas Excel keeps default shape names unique on a sheet.
            s.Name = baseName & " " & (m_sheet.ShapeList.Count + 1)
            m_sheet.ShapeList.Add(s)
            m_sheet.Touch()
            Return s
        End Function
        Public Function AddLine(BeginX As Single, BeginY As Single, EndX As Single, EndY As Single) As Shape
            Dim s = NewShape(MsoShapeType.msoLine, "Straight Connector", Math.Min(BeginX, EndX), Math.Min(BeginY, EndY), Math.Abs(EndX - BeginX), Math.Abs(EndY - BeginY))
            s.BeginX = BeginX : s.BeginY = BeginY : s.EndX = EndX : s.EndY = EndY
            Return s
        End Function
        Public Function AddPicture(Filename As String, LinkToFile As MsoTriState, SaveWithDocument As MsoTriState, Left As Single, Top As Single,
                                   Width As Single, Height As Single) As Shape
            If Not IO.File.Exists(Filename) Then Throw New COMException("The specified file wasn't found.")
            Dim s = NewShape(MsoShapeType.msoPicture, "Picture", Left, Top, Width, Height)
            s.PictureBytes = IO.File.ReadAllBytes(Filename)
            If Width < 0 OrElse Height < 0 Then
                Using img = System.Drawing.Image.FromStream(New IO.MemoryStream(s.PictureBytes))
                    s.Width = img.Width * 0.75 : s.Height = img.Height * 0.75
                End Using
            End If
            Return s
        End Function
    End Class

    Public Class Shape
        Friend ReadOnly Sheet As Worksheet
        Friend BeginX, BeginY, EndX, EndY As Single
        Friend PictureBytes As Byte()
        Friend Sub New(sh As Worksheet)
            Sheet = sh
            Line = New LineFormat()
        End Sub
        Public Property Name As String
        Public Property Type As MsoShapeType
        Public Property Left As Double
        Public Property Top As Double
        Public Property Width As Double
        Public Property Height As Double
        Public Property Visible As MsoTriState = MsoTriState.msoTrue
        Public Property OnAction As String = ""
        Public ReadOnly Property Line As LineFormat
        Public ReadOnly Property Parent As Worksheet
            Get
                Return Sheet
            End Get
        End Property
        Friend m_formType As XlFormControl = CType(-1, XlFormControl)
        Friend m_text As String = ""
        Public ReadOnly Property FormControlType As XlFormControl
            Get
                If Type <> MsoShapeType.msoFormControl Then Throw New COMException("Unable to get the FormControlType property of the Shape class")
                Return m_formType
            End Get
        End Property
        Public ReadOnly Property TopLeftCell As Range
            Get
                Return Sheet.CellAtPoint(Left, Top)
            End Get
        End Property
        Public Sub Delete()
            Sheet.ShapeList.Remove(Me)
            Sheet.Touch()
        End Sub
        ''' <summary>
        ''' Returns True and leaves the selection unchanged, whereas Excel makes the shape the
        ''' selection.
        ''' </summary>
        Public Function [Select](Optional Replace As Object = Nothing) As Object
            Return True
        End Function
    End Class

    Public Class LineFormat
        Public Property EndArrowheadStyle As MsoArrowheadStyle = MsoArrowheadStyle.msoArrowheadNone
        Public Property EndArrowheadLength As MsoArrowheadLength = MsoArrowheadLength.msoArrowheadLengthMedium
        Public Property EndArrowheadWidth As MsoArrowheadWidth = MsoArrowheadWidth.msoArrowheadWidthMedium
        Public Property Weight As Single = 0.75
        Public Property Transparency As Single
        Public Property Visible As MsoTriState = MsoTriState.msoTrue
        Public ReadOnly Property ForeColor As New ColorFormat()
    End Class

    Public Class ColorFormat
        Public Property RGB As Integer
    End Class

    ''' <summary>The sheet's check boxes or option buttons (Worksheet.CheckBoxes / OptionButtons).</summary>
    Public Class FormControls
        Implements IEnumerable
        Private ReadOnly m_sheet As Worksheet, m_type As XlFormControl
        Friend Sub New(sh As Worksheet, t As XlFormControl)
            m_sheet = sh : m_type = t
        End Sub
        Private Function Items() As List(Of FormControl)
            Return m_sheet.ShapeList.Where(Function(s) s.Type = MsoShapeType.msoFormControl AndAlso s.m_formType = m_type).Select(Function(s) New FormControl(s)).ToList()
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return Items().Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items().GetEnumerator()
        End Function
        Public Function Add(Left As Double, Top As Double, Width As Double, Height As Double) As FormControl
            Dim s = New Shapes(m_sheet).NewShape(MsoShapeType.msoFormControl, If(m_type = XlFormControl.xlCheckBox, "Check Box", "Option Button"), Left, Top, Width, Height)
            s.m_formType = m_type
            Return New FormControl(s)
        End Function
        Public Sub Delete()
            For Each c In Items() : c.Delete() : Next
        End Sub
    End Class

    Public Class FormControl
        Private ReadOnly m_shape As Shape
        Friend Sub New(s As Shape)
            m_shape = s
        End Sub
        Public Property Text As String
            Get
                Return m_shape.m_text
            End Get
            Set(v As String)
                m_shape.m_text = v
                m_shape.Sheet.Touch()
            End Set
        End Property
        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(v As String)
                Text = v
            End Set
        End Property
        ''' <summary>
        ''' Each lookup builds a new FormControl over the shape, so a Value set here is lost on the
        ''' next lookup and reads as -4146 again, whereas Excel keeps the control's state.
        ''' </summary>
        Public Property Value As Object = -4146
        Public ReadOnly Property Name As String
            Get
                Return m_shape.Name
            End Get
        End Property
        Public Sub Delete()
            m_shape.Delete()
        End Sub
    End Class

    Partial Public Class Worksheet
        Friend Function CellAtPoint(x As Double, y As Double) As Range
            Dim c = 1, r = 1
            While c < MaxCols AndAlso ColLeft(c + 1) <= x : c += 1 : End While
            While r < MaxRows AndAlso RowTop(r + 1) <= y : r += 1 : End While
            Return New Range(Me, r, c, r, c)
        End Function
    End Class

End Namespace
