' Stand-in for the enumerations of Microsoft.Office.Interop.Excel (Excel's object model, which can't
' run here), with the values Excel gives them. Only the members the add-in names.
Namespace Microsoft.Office.Interop.Excel
    Public Enum Constants
        xlAutomatic = -4105
        xlBoth = 1
        xlCenter = -4108
        xlLeft = -4131
        xlNone = -4142
        xlRight = -4152
        xlTop = -4160
        xlBottom = -4107
    End Enum
    Public Enum XlDirection
        xlDown = -4121
        xlToLeft = -4159
        xlToRight = -4161
        xlUp = -4162
    End Enum
    Public Enum XlLineStyle
        xlContinuous = 1
        xlDouble = -4119
        xlLineStyleNone = -4142
    End Enum
    Public Enum XlBorderWeight
        xlHairline = 1
        xlThin = 2
        xlMedium = -4138
        xlThick = 4
    End Enum
    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum
    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum
    Public Enum XlThemeColor
        xlThemeColorDark1 = 1
        xlThemeColorLight1 = 2
        xlThemeColorDark2 = 3
        xlThemeColorLight2 = 4
        xlThemeColorAccent1 = 5
        xlThemeColorAccent2 = 6
        xlThemeColorAccent3 = 7
        xlThemeColorAccent4 = 8
        xlThemeColorAccent5 = 9
        xlThemeColorAccent6 = 10
    End Enum
    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum
    Public Enum XlAxisType
        xlCategory = 1
        xlValue = 2
    End Enum
    Public Enum XlInsertShiftDirection
        xlShiftToRight = -4161
        xlShiftDown = -4121
    End Enum
    Public Enum XlDeleteShiftDirection
        xlShiftToLeft = -4159
        xlShiftUp = -4162
    End Enum
    Public Enum XlPasteType
        xlPasteAll = -4104
        xlPasteFormulas = -4123
        xlPasteFormats = -4122
        xlPasteValues = -4163
        xlPasteValidation = 6
    End Enum
    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
    End Enum
    Public Enum XlCellType
        xlCellTypeBlanks = 4
        xlCellTypeConstants = 2
    End Enum
    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
        xlHAlignGeneral = 1
    End Enum
    Public Enum XlSearchDirection
        xlNext = 1
        xlPrevious = 2
    End Enum
    Public Enum XlReferenceStyle
        xlA1 = 1
        xlR1C1 = -4150
    End Enum
    Public Enum XlBuiltInDialog
        xlDialogOpen = 1
        xlDialogPrint = 8
    End Enum
    Public Enum XlFormatConditionOperator
        xlBetween = 1
        xlEqual = 3
        xlGreater = 5
        xlLess = 6
    End Enum
End Namespace
