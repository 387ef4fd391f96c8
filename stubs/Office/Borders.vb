' Stand-in for Excel's Range.Borders (Borders, Border) and Range.WrapText: kept per cell in memory.

Namespace Microsoft.Office.Interop.Excel

    Partial Public Class Range
        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        ''' <summary>True when every cell wraps its text; set for every cell.</summary>
        Public Property WrapText As Object
            Get
                ' A range that mixes wrapped and unwrapped cells gives False in this stub, unlike
                ' Excel, which gives Null.
                Return CellPositions().All(Function(p) CellExtra(p(0), p(1), "WrapText", False).Equals(True))
            End Get
            Set(v As Object)
                For Each p In CellPositions().ToList()
                    SetCellExtra(p(0), p(1), "WrapText", CBool(v))
                Next
                Sheet.Touch()
            End Set
        End Property

        Friend Function CellExtra(r As Integer, c As Integer, name As String, dflt As Object) As Object
            Dim d = Sheet.Peek(r, c)
            Dim v As Object = Nothing
            If d Is Nothing OrElse d.Extra Is Nothing OrElse Not d.Extra.TryGetValue(name, v) Then Return dflt
            Return v
        End Function

        Friend Sub SetCellExtra(r As Integer, c As Integer, name As String, v As Object)
            Dim d = Sheet.Cell(r, c)
            If d.Extra Is Nothing Then d.Extra = New Dictionary(Of String, Object)
            d.Extra(name) = v
        End Sub
    End Class

    Public Class Borders
        Private ReadOnly m_rng As Range
        Friend Sub New(rng As Range)
            m_rng = rng
        End Sub
        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border(m_rng, Index)
            End Get
        End Property
    End Class

    ''' <summary>One border (an edge or a diagonal) of the cells of a range.</summary>
    Public Class Border
        Private ReadOnly m_rng As Range
        Private ReadOnly m_key As String
        Friend Sub New(rng As Range, index As XlBordersIndex)
            m_rng = rng
            m_key = "Border" & CInt(index)
        End Sub
        Public Property LineStyle As Object
            Get
                Dim f = m_rng.First
                Return m_rng.CellExtra(f.R1, f.C1, m_key, CInt(XlLineStyle.xlLineStyleNone))
            End Get
            Set(v As Object)
                ' Every cell gets the line in this stub, unlike Excel, where an edge index on a
                ' multi-cell range sets only the range's outer edge.
                For Each p In m_rng.CellPositions().ToList()
                    m_rng.SetCellExtra(p(0), p(1), m_key, CInt(v))
                Next
                m_rng.Sheet.Touch()
            End Set
        End Property
    End Class

End Namespace
