' Draws two arrows at the active cell, one running across from the sheet's first column and one
' running down from its first row, and redraws them whenever the selection changes while an on/off
' flag is set. PT_Start reads the arrow look from an INI file into the public ARROW fields, sets
' the flag and draws at once. After that, PT_SelectionChange deletes the live arrows in every
' sheet of the active workbook and draws a new pair. PT_Stop clears the flag and deletes live
' arrows, PT_Anthor renames live arrows so later deletions of live ones skip them, and PT_ClearAll
' deletes both kinds.
Imports System.Drawing.Color
Imports Microsoft.Office.Interop.Excel
''' <summary>
''' Draws a pair of arrow shapes toward the active cell. Shapes named "VelnoMexPointerAc..." are the
''' live pair. Shapes renamed to plain "VelnoMexPointer..." are anchored and survive selection
''' changes.
''' </summary>
Module PointerTool
  Private m_wbName As String
  Private m_wsName As String
  ''' <summary>
  ''' Guards PT_Start and PT_Stop so repeated calls do nothing, and gates PT_SelectionChange so no
  ''' arrows are drawn while it is False.
  ''' </summary>
  Private m_bPionterEnabled As Boolean = False
  ''' <summary>
  ''' Holds the last horizontal arrow created; each SetPointers call overwrites it.
  ''' </summary>
  Private moPtr1 As Shape
  Private moPtr2 As Shape
  
  ''' <summary>
  ''' Returns one of two fixed label strings, chosen by whether the pointer is enabled.
  ''' </summary>
  Public Function PT_RetLable() As String
    If m_bPionterEnabled Then
      PT_RetLable = "关闭指针"
    Else
      PT_RetLable = "指针工具"
    End If
  End Function
  
  ''' <summary>
  ''' The Boolean flag is implicitly converted to the String "True" or "False" by Visual Basic.
  ''' </summary>
  Public Function PT_RetPressed() As String
      PT_RetPressed = m_bPionterEnabled
  End Function
  
  ''' <summary>
  ''' Only resets the flag; any arrows already drawn stay on their sheets.
  ''' </summary>
  Public Sub PT_init()
      m_bPionterEnabled = False
  End Sub
  
  ''' <summary>
  ''' True starts and False stops; the flag guards make a repeated state harmless.
  ''' </summary>
  Public Sub PT_Face(ByVal pressed As Boolean)
  
    If Not pressed Then
      PT_Stop()
    Else
      PT_Start()
    End If
  
  End Sub
  
  Public Sub PT_Start()
      If m_bPionterEnabled Then Exit Sub
      ' The flag must be set before the draw below, since PT_SelectionChange does nothing while it
      ' is False.
      m_bPionterEnabled = True
      ' Settings are reloaded on every start, so INI edits take effect the next time the pointer
      ' is enabled.
      PT_ReadSettings()
      PT_SelectionChange(xlApp.ActiveSheet, xlApp.ActiveCell)
  End Sub
  
  Public Sub PT_Stop()
      If Not m_bPionterEnabled Then Exit Sub
      m_bPionterEnabled = False
      ' Anchored arrows no longer carry the live prefix, so they survive this.
      RemovePointersActive(xlApp.ActiveWorkbook)
  End Sub
  Public Sub PT_Clear()
      ' Leaves the flag alone, so the next selection change redraws if the pointer is enabled.
      RemovePointersActive(xlApp.ActiveWorkbook)
  End Sub
  Public Sub PT_Anthor()
      ' Only the active sheet's live arrows are renamed.
      AnthorPointers(xlApp.ActiveSheet)
  
  End Sub
  Public Sub PT_ClearAll()
      ' The wider pattern also matches the live prefix, so both live and anchored arrows go.
      RemovePointersAll(xlApp.ActiveWorkbook)
  
  End Sub
  Public Sub PT_SelectionChange(ByVal sh As Worksheet, ByVal target As Range)
      If m_bPionterEnabled Then
        ' Removal covers every sheet of the workbook, so at most one live pair exists after the
        ' draw below.
        RemovePointersActive(xlApp.ActiveWorkbook)
        SetPointers(sh, target)
      End If
  End Sub
  
  
  ''' <summary>
  ''' Draws relative to the application's active cell; sh only supplies the first column and first
  ''' row that the arrows start from. With On Error Resume Next, a failing step is skipped and
  ''' drawing carries on.
  ''' </summary>
  Public Sub SetPointers(ByVal sh As Worksheet, ByVal target As Range)
      On Error Resume Next
      ' Anything whose type name is not "Worksheet" exits before any shape is added.
      If TypeName(sh) <> "Worksheet" Then Exit Sub
  
      Dim oPtrName As String
      Dim oCe As Range
  
      ' The name is "VelnoMexPointerAc", then a 14-digit timestamp, then "01" or "02".
      oPtrName = PointerPrefixActive & Format(Now, "yyyymmddhhmmss")
      oCe = xlApp.ActiveCell
      ' The intersection of column 1 with the cell's row gives the left edge of the first column.
      ' The y value is the cell's vertical middle: top 30 and height 15 give 37.5.
      moPtr1 = xlApp.ActiveSheet.Shapes.AddLine(xlApp.Intersect(sh.Columns(1).EntireColumn, oCe.EntireRow).Left, _
                                                oCe.Top + oCe.Height / 2, _
                                                oCe.Left, _
                                                oCe.Top + oCe.Height / 2)
  
      With moPtr1
          ' Each style setting goes on the end arrowhead, so the tip points at the cell; these
          ' fields hold zero until PT_ReadSettings runs.
          .Line.EndArrowheadStyle = PointerTool.ARROWSTYLE
          .Line.EndArrowheadLength = PointerTool.ARROWLENGTH
          .Line.EndArrowheadWidth = PointerTool.ARROWWIDTH
          .Line.Weight = PointerTool.ARROWWEIGHT
          .Line.ForeColor.RGB = PointerTool.ARROWCOLOR
          .Line.Transparency = PointerTool.ARROWTRANSPARENCY
          .Name = oPtrName & "01"
      End With
  
      ' The x value is the cell's horizontal centre, for example Left 96 and Width 48 give 120.
      ' The line runs from the top of row 1 down to the cell's top edge.
      moPtr2 = xlApp.ActiveSheet.Shapes.AddLine(oCe.Left + oCe.Width / 2, _
                                                xlApp.Intersect(sh.Rows(1).EntireRow, oCe.EntireColumn).Top, _
                                                oCe.Left + oCe.Width / 2, _
                                                oCe.Top)
  
      With moPtr2
          .Line.EndArrowheadStyle = PointerTool.ARROWSTYLE
          .Line.EndArrowheadLength = PointerTool.ARROWLENGTH
          .Line.EndArrowheadWidth = PointerTool.ARROWWIDTH
          .Line.Weight = PointerTool.ARROWWEIGHT
          .Line.ForeColor.RGB = PointerTool.ARROWCOLOR
          .Line.Transparency = PointerTool.ARROWTRANSPARENCY
          .Name = oPtrName & "02"
      End With
  
  End Sub
  
  Public Sub RemovePointersAll(ByVal wb As Workbook)
    On Error Resume Next
    If wb Is Nothing Then Exit Sub
    Dim i As Long
    Dim ws As Worksheet
    For Each ws In wb.Worksheets
      If Not ws Is Nothing Then
        If ws.Shapes.Count > 0 Then
          ' Counting down keeps the remaining indices valid after a deletion, because deleting
          ' shifts the later shapes down by one.
          For i = ws.Shapes.Count To 1 Step -1
            If ws.Shapes(i).Name Like "VelnoMexPointer*" Then
              ws.Shapes(i).Delete()
            End If
          Next i
        End If
      End If
    Next ws
  End Sub
  
  Public Sub RemovePointersActive(ByVal wb As Workbook)
    On Error Resume Next
    If wb Is Nothing Then Exit Sub
    Dim i As Long
    Dim ws As Worksheet
  
    For Each ws In wb.Worksheets
      If Not ws Is Nothing Then
        If ws.Shapes.Count > 0 Then
          For i = ws.Shapes.Count To 1 Step -1
            ' Anchored names continue with timestamp digits after the plain prefix, so they never
            ' match this pattern.
            If ws.Shapes(i).Name Like "VelnoMexPointerAc*" Then
              ws.Shapes(i).Delete()
            End If
          Next i
        End If
      End If
    Next ws
  End Sub
  ''' <summary>
  ''' Only the given sheet is affected. Renamed shapes no longer match "VelnoMexPointerAc*", so
  ''' selection changes and PT_Clear keep them.
  ''' </summary>
  Public Sub AnthorPointers(ByVal oSh As Worksheet)
      On Error Resume Next
      If oSh Is Nothing Then Exit Sub
      Dim i As Long
      If oSh.Shapes.Count > 0 Then
          For i = oSh.Shapes.Count To 1 Step -1
              If oSh.Shapes(i).Name Like "VelnoMexPointerAc*" Then
                  ' The trailing index keeps names distinct when several shapes are renamed within
                  ' the same second. For example, shapes 3 and 5 get the suffixes "_3" and "_5".
                  oSh.Shapes(i).Name = PointerPrefix & Format(Now, "yyyymmddhhmmss") & "_" & i
              End If
          Next i
      End If
  End Sub
  Private Const PointerPrefix As String = "VelnoMexPointer"
  ''' <summary>
  ''' Starts with PointerPrefix, which is why the "VelnoMexPointer*" pattern also deletes live
  ''' arrows.
  ''' </summary>
  Private Const PointerPrefixActive As String = "VelnoMexPointerAc"
  ''' <summary>
  ''' These are set only by PT_ReadSettings and read by SetPointers.
  ''' </summary>
  Public ARROWSTYLE As Long
  Public ARROWLENGTH As Long
  Public ARROWWIDTH As Long
  Public ARROWWEIGHT As Single
  Public ARROWCOLOR As Long
  Public ARROWTRANSPARENCY As Single
  ''' <summary>
  ''' Only writes the file; the in-memory ARROW fields keep their old values until PT_ReadSettings
  ''' runs on the next PT_Start.
  ''' </summary>
  Public Sub PT_WriteSettings(ByVal lArrowLength As Long, _
                              ByVal lArrowStyle As Long, _
                              ByVal sngArrowWeight As Single, _
                              ByVal lArrowWidth As Long, _
                              ByVal sngArrowTransparency As Single, _
                              ByVal lArrowColor As Long)
    Dim oSettingFile As String
      oSettingFile = GLB.AppPath & "\Config\VelnoMexSetting.ini"
    Call FastINI.SetINI(oSettingFile, "Poniter", "ArrowLength", lArrowLength)
    Call FastINI.SetINI(oSettingFile, "Poniter", "ArrowStyle", lArrowStyle)
    Call FastINI.SetINI(oSettingFile, "Poniter", "ArrowWeight", sngArrowWeight)
    Call FastINI.SetINI(oSettingFile, "Poniter", "ArrowWidth", lArrowWidth)
    Call FastINI.SetINI(oSettingFile, "Poniter", "ArrowTransparency", sngArrowTransparency)
    Call FastINI.SetINI(oSettingFile, "Poniter", "ArrowColor", lArrowColor)
  End Sub
  Public Sub PT_ReadSettings()
    Dim oSettingFile As String
      oSettingFile = GLB.AppPath & "\Config\VelnoMexSetting.ini"
    ' Reads the same section and keys that PT_WriteSettings writes. The last argument of each call
    ' is a value supplied with the key, converted implicitly to the field's Long or Single type.
    ARROWLENGTH = FastINI.GetINI(oSettingFile, "Poniter", "ArrowLength", 1)
    ARROWSTYLE = FastINI.GetINI(oSettingFile, "Poniter", "ArrowStyle", 3)
    ARROWWEIGHT = FastINI.GetINI(oSettingFile, "Poniter", "ArrowWeight", 2)
    ARROWWIDTH = FastINI.GetINI(oSettingFile, "Poniter", "ArrowWidth", 1)
    ARROWTRANSPARENCY = FastINI.GetINI(oSettingFile, "Poniter", "ArrowTransparency", 0)
    ARROWCOLOR = FastINI.GetINI(oSettingFile, "Poniter", "ArrowColor", 255)
  End Sub
  
End Module
