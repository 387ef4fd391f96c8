' Stand-in for the enums of Excel's, Office's and VBE's interop libraries: the values the add-in names.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum
    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
        xlCalculationSemiautomatic = 2
    End Enum
    Public Enum XlCutCopyMode
        xlCopy = 1
        xlCut = 2
    End Enum
    Public Enum XlFormControl
        xlButtonControl = 0
        xlCheckBox = 1
        xlDropDown = 2
        xlEditBox = 3
        xlGroupBox = 4
        xlLabel = 5
        xlListBox = 6
        xlOptionButton = 7
    End Enum
    Public Enum XlErrorChecks
        xlEvaluateToError = 1
    End Enum
    Public Enum XlSaveAsAccessMode
        xlExclusive = 3
        xlNoChange = 1
        xlShared = 2
    End Enum
    Public Enum XlReferenceStyle
        xlA1 = 1
        xlR1C1 = -4150
    End Enum
    ''' <summary>
    ''' Each enum here holds only some members of the interop enum, with the same values: the real
    ''' XlPasteType also has xlPasteFormulas, and the real XlBordersIndex also has xlInsideVertical
    ''' and xlInsideHorizontal, so code naming such members will not compile against this stub.
    ''' </summary>
    Public Enum XlPasteType
        xlPasteAll = -4104
        xlPasteFormats = -4122
        xlPasteValues = -4163
    End Enum
    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
    End Enum
    Public Enum XlDeleteShiftDirection
        xlShiftToLeft = -4159
        xlShiftUp = -4162
    End Enum
    Public Enum XlInsertShiftDirection
        xlShiftDown = -4121
        xlShiftToRight = -4161
    End Enum
    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum
    Public Enum XlPattern
        xlPatternAutomatic = -4105
        xlPatternNone = -4142
        xlPatternSolid = 1
    End Enum
    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
        xlNormal = -4143
    End Enum
    Public Enum XlCellType
        xlCellTypeBlanks = 4
        xlCellTypeConstants = 2
        xlCellTypeFormulas = -4123
        xlCellTypeVisible = 12
    End Enum
    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
    End Enum
    Public Enum XlLineStyle
        xlContinuous = 1
        xlLineStyleNone = -4142
    End Enum
    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
    End Enum
    Public Enum XlVAlign
        xlVAlignBottom = -4107
        xlVAlignCenter = -4108
        xlVAlignTop = -4160
    End Enum
End Namespace

Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoFalse = 0
        msoTrue = -1
    End Enum
    Public Enum MsoShapeType
        msoAutoShape = 1
        msoFormControl = 8
        msoLine = 9
        msoPicture = 13
        msoTextBox = 17
    End Enum
    Public Enum MsoArrowheadStyle
        msoArrowheadNone = 1
        msoArrowheadTriangle = 2
        msoArrowheadOpen = 3
        msoArrowheadStealth = 4
        msoArrowheadDiamond = 5
        msoArrowheadOval = 6
    End Enum
    Public Enum MsoArrowheadLength
        msoArrowheadShort = 1
        msoArrowheadLengthMedium = 2
        msoArrowheadLong = 3
    End Enum
    Public Enum MsoArrowheadWidth
        msoArrowheadNarrow = 1
        msoArrowheadWidthMedium = 2
        msoArrowheadWide = 3
    End Enum
    Public Enum MsoControlType
        msoControlButton = 1
        msoControlPopup = 10
    End Enum
    Public Enum MsoButtonStyle
        msoButtonAutomatic = 0
        msoButtonIcon = 1
        msoButtonCaption = 2
        msoButtonIconAndCaption = 3
    End Enum
End Namespace

Namespace Microsoft.Vbe.Interop
    Public Enum vbext_ProcKind
        vbext_pk_Proc = 0
        vbext_pk_Let = 1
        vbext_pk_Set = 2
        vbext_pk_Get = 3
    End Enum
    Public Enum vbext_ComponentType
        vbext_ct_StdModule = 1
        vbext_ct_ClassModule = 2
        vbext_ct_MSForm = 3
        vbext_ct_Document = 100
    End Enum
End Namespace
