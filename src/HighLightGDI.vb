Imports Microsoft.Office.Interop

''' <summary>
''' Draws the selected cell's row and column bands directly onto the workbook window, using the
''' pixel positions that Excel reports for the selection.
''' </summary>
Module HighLightGDI

    'https://www.codeproject.com/KB/office/ExcelCellHighLight.aspx?msg=2352888
    '
    '这个要处理几个问题
    '1. 标题栏行高问题
    '2. 滚动行列的clip

    Dim HLRect_Row As API.RECT
    ''' <summary>
    ''' These hold the last rectangles drawn, in window coordinates, so the same pixels can be drawn
    ''' over again.
    ''' </summary>
    Dim HLRect_Col As API.RECT
    Private HL_LastRange As Excel.Range

    ''' <summary>
    ''' Any failing COM or API call is skipped rather than raised, so after a failure the following
    ''' steps run with whatever values are already set.
    ''' </summary>
    Sub GDI_HL(Optional ByVal isInScroll As Boolean = False)
        On Error Resume Next
        Dim xlWindow As Excel.Window
        Dim xlRangeSel As Excel.Range
        Dim xlPane As Excel.Pane
        Dim xlWSV As Excel.Worksheet

        Dim base_rect As API.RECT
        Dim ptScr As API.RECT
        Dim lWidth As Integer
        Dim lHeight As Integer

        Dim i, j, k As Integer
        Dim ptCellLeft, ptCellTop, ptCellWidth, ptCellHeight As Integer

        Dim rangeLeft As Double
        Dim rangeTop As Double
        Dim rangeWidth As Double
        Dim rangeHeight As Double

        Dim hWndMain As Integer
        Dim hWndWin As Integer

        Dim hWndHScroll As Integer
        Dim hWndVScroll As Integer
        Dim Hscroll_height As Integer
        Dim Vscroll_width As Integer

        xlWindow = GLB.xlApp.ActiveWindow

        On Error Resume Next

        xlRangeSel = xlWindow.RangeSelection
        ' Multi-area selections and selections of more than 800 cells draw nothing.
        If xlRangeSel.Areas.Count > 1 Then
            Return
        ElseIf xlRangeSel.Cells.Count > 800 Then
            Return
        End If

        ' First area in the selection
        Dim xlRangeSelArea As Excel.Range
        ' With a single area this is the whole selection, so the bands span every selected row and
        ' column.
        xlRangeSelArea = xlRangeSel.Areas(1)
        rangeLeft = xlRangeSelArea.Left
        rangeTop = xlRangeSelArea.Top
        rangeWidth = xlRangeSelArea.Width
        rangeHeight = xlRangeSelArea.Height

        hWndMain = GLB.xlApp.Hwnd
        ' The grid is the first EXCEL7 child of XLDESK under the main Excel window. Drawing uses
        ' this handle, not the main one.
        hWndWin = API.FindWindowEx(hWndMain, 0, "XLDESK", vbNullString)
        hWndWin = API.FindWindowEx(hWndWin, 0, "EXCEL7", vbNullString)

        'get the client Base
        GetClientBaseRect(hWndWin, base_rect)

        'get the Horizztol Scroll height
        GetHScrollHeight(hWndWin, Hscroll_height, Vscroll_width)

        xlPane = xlWindow.ActivePane
        ' With frozen panes the active pane need not show the selection. The first pane whose
        ' visible range meets it is used, since pixel conversion depends on which pane's scroll
        ' offset applies. Split panes that are not frozen keep the active pane.
        If xlWindow.Panes.Count = 1 Then
        ElseIf xlWindow.Panes.Count > 1 Then
            If xlWindow.FreezePanes Then
                For i = 1 To xlWindow.Panes.Count
                    If (GLB.xlApp.Intersect(xlWindow.Panes(i).VisibleRange, xlRangeSelArea)) IsNot Nothing Then
                        xlPane = xlWindow.Panes(i)
                        Exit For
                    End If
                Next i
            Else

            End If
        End If

        ' 1st cell
        ptScr.left = xlPane.PointsToScreenPixelsX(rangeLeft)
        ptScr.top = xlPane.PointsToScreenPixelsY(rangeTop)

        'Convert to window client pixels 
        scr2wnd(hWndWin, ptScr)

        ' Size is taken as the difference of two converted edges, so zoom and rounding apply the
        ' same way as to the origin. A cell from 120 to 184 screen pixels gives a width of 64.
        ptCellWidth = xlPane.PointsToScreenPixelsX(rangeLeft + rangeWidth) - xlPane.PointsToScreenPixelsX(rangeLeft)
        ptCellHeight = xlPane.PointsToScreenPixelsY(rangeTop + rangeHeight) - xlPane.PointsToScreenPixelsY(rangeTop)

        'rangeLeft 选择范围起点
        'rangeWidth 选择范围宽 几个格子 * 1个格子宽

        If HighLight.m_HL_Col Then
            ' ptScr is relative to the client area, but the DC from GetWindowDC starts at the
            ' window's corner, so base_rect's offset is added. The extra pixel on the left covers
            ' the gridline.
            HLRect_Col.left = base_rect.left + ptScr.left - 1
            HLRect_Col.top = base_rect.top - 1
            HLRect_Col.right = base_rect.left + ptScr.left + ptCellWidth
            HLRect_Col.bottom = base_rect.bottom - Hscroll_height
            GDI_DrawRect(hWndWin, HLRect_Col)
        End If

        If HighLight.m_HL_Row Then
            ' The row band runs across the whole client width, stopping before the vertical
            ' scrollbar, and reaches one pixel beyond the cell above and below.
            HLRect_Row.left = base_rect.left - 1
            HLRect_Row.top = base_rect.top + ptScr.top - 1
            HLRect_Row.right = base_rect.right - Vscroll_width
            HLRect_Row.bottom = base_rect.top + ptScr.top + ptCellHeight + 1
            GDI_DrawRect(hWndWin, HLRect_Row)
        End If


    End Sub

    ''' <summary>
    ''' Returns the client area in window coordinates. A window at screen (200, 150) with its client
    ''' origin at (202, 152) and a client size of 800 by 600 gives (2, 2, 802, 602).
    ''' </summary>
    Sub GetClientBaseRect(ByVal hWndWin As Integer, ByRef baseRect As API.RECT)
        Dim ClientRect As API.RECT
        Dim ScrRect As API.RECT

        'client coordinates to serseen coordinates
        API.GetWindowRect(hWndWin, ScrRect)

        API.GetClientRect(hWndWin, ClientRect)
        wnd2scr(hWndWin, ClientRect)

        baseRect.left = Math.Abs(ClientRect.left - ScrRect.left)
        baseRect.top = Math.Abs(ClientRect.top - ScrRect.top)
        baseRect.right = baseRect.left + (ClientRect.right - ClientRect.left)
        baseRect.bottom = baseRect.top + (ClientRect.bottom - ClientRect.top)
    End Sub

    Function GetHScrollHeight(ByVal hWndWin As Integer, ByRef hscroll_height As Integer, ByRef vscroll_width As Integer)
        On Error Resume Next
        Dim hWndHScroll As Integer
        Dim hWndVScroll As Integer
        Dim rcH As API.RECT
        Dim rcV As API.RECT

        ' The scrollbars are found by class and exact window text. If either is not found, its
        ' RECT stays all zero and its size comes out as 0.
        hWndHScroll = API.FindWindowEx(hWndWin, 0, "NUIScrollbar", "水平")
        hWndVScroll = API.FindWindowEx(hWndWin, 0, "NUIScrollbar", "垂直")

        API.GetWindowRect(hWndHScroll, rcH)
        API.GetWindowRect(hWndVScroll, rcV)

        hscroll_height = rcH.bottom - rcH.top
        vscroll_width = rcV.right - rcV.left

        With GLB.xlApp.ActiveWindow
            ' Hidden scrollbars count as zero, so the bands reach the window edge.
            If .DisplayHorizontalScrollBar = False Then
                'this is the dedicated for the autohide for horizztol bar.
                hscroll_height = 0
            End If
            If .DisplayVerticalScrollBar = False Then
                vscroll_width = 0
            End If
        End With
    End Function

    ''' <summary>
    ''' Draws a filled rectangle in the highlight color. The GetWindowDC device context has its
    ''' origin at the window's top-left corner, not the client area's.
    ''' </summary>
    Sub GDI_DrawRect(ByVal hWndWin As Integer, ByVal HighLightRect As API.RECT)
        'all coordinates are relative to the client rectangle 
        'https://msdn.microsoft.com/zh-cn/library/windows/desktop/dd183370(v=vs.85).aspx
        'lpRect [in]

        'Type: LPCRECT
        'A pointer to a RECT 
        'structure that contains the logical coordinates of 
        'the upper-left and lower-right corners of the rectangle. 
        'The rectangle is filled up to - but not including - the right column 
        'and bottom row of the rectangle.

        'xl resolution is 96dpi, so is windows
        'if your monitor is 150% scale, then window all change to 150%,
        'most likely, you need to read from the monitor.

        'we raise hook on the top left window, if it overrides, then you need to hook another top most window

        On Error Resume Next
        Dim ret As Integer
        Dim h_backPen As Integer
        Dim ppen As Integer, h_brush As Integer
        Dim brush_color As Integer
        Dim brush_color2 As Integer

        brush_color = Comm.Color2Long(HighLight.m_HL_Color)

        ret = API.GetWindowDC(hWndWin) 'save main dc

        ppen = API.CreatePen(0, 1, brush_color) '0-pen style; 1-pen width; brush_color-pen color
        h_brush = API.CreateSolidBrush(brush_color)

        API.SelectObject(ret, ppen)
        API.SelectObject(ret, h_brush)

        ' With R2_NOTXORPEN, drawing the same rectangle again in the same color restores the
        ' original pixels. A band can be removed only with the exact rectangle and color it was
        ' drawn with.
        API.SetROP2(ret, 10) 'R2_NOTXORPEN
        API.Rectangle(ret, HighLightRect.left, HighLightRect.top, HighLightRect.right, HighLightRect.bottom)

        'clear buff
        API.ReleaseDC(hWndWin, ret)
        API.DeleteObject(h_brush)
        API.DeleteObject(ppen)

    End Sub

    ''' <summary>
    ''' Converts one screen point into client coordinates of the given window.
    ''' </summary>
    Sub scr2wnd_Point(ByVal hDCActWindow As Integer, ByRef x As Integer, ByRef y As Integer)
        Dim ap As API.POINTAPI
        ap.x = x
        ap.y = y
        API.ScreenToClient(hDCActWindow, ap)
        x = ap.x
        y = ap.y
    End Sub

    ''' <summary>
    ''' Both corners are converted separately, so the size is kept and only the origin moves.
    ''' </summary>
    Sub scr2wnd(ByVal hDCActWindow As Integer, ByRef rect As API.RECT)
        On Error Resume Next
        Dim p1 As API.POINTAPI
        Dim p2 As API.POINTAPI
        p1.x = rect.left
        p1.y = rect.top
        p2.x = rect.right
        p2.y = rect.bottom
        API.ScreenToClient(hDCActWindow, p1)
        API.ScreenToClient(hDCActWindow, p2)
        rect.left = p1.x
        rect.top = p1.y
        rect.right = p2.x
        rect.bottom = p2.y
    End Sub

    ' out: client --> screen
    Sub wnd2scr(ByVal hDCActWindow As Integer, ByRef rect As API.RECT)
        ' Inverse of scr2wnd: both corners move from client to screen coordinates.
        On Error Resume Next
        Dim p1 As API.POINTAPI
        Dim p2 As API.POINTAPI
        p1.x = rect.left
        p1.y = rect.top
        p2.x = rect.right
        p2.y = rect.bottom
        API.ClientToScreen(hDCActWindow, p1)
        API.ClientToScreen(hDCActWindow, p2)
        rect.left = p1.x
        rect.top = p1.y
        rect.right = p2.x
        rect.bottom = p2.y
    End Sub


End Module
