' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel): the enumeration members
' the add-in uses, with Excel's values.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlDash = -4115
        xlLineStyleNone = -4142
    End Enum

    ''' <summary>
    ''' Excel's XlBorderWeight also has xlHairline, xlMedium and xlThick; this stub declares only
    ''' xlThin.
    ''' </summary>
    Public Enum XlBorderWeight
        xlThin = 2
    End Enum

    Public Enum Constants
        xlAutomatic = -4105
        xlRight = -4152
        xlContext = -5002
    End Enum

    Public Enum XlReferenceStyle
        xlA1 = 1
        xlR1C1 = -4150
    End Enum

    Public Enum XlFormatConditionType
        xlCellValue = 1
        xlExpression = 2
        xlTextString = 9
    End Enum

    Public Enum XlFormatConditionOperator
        xlEqual = 3
    End Enum

    Public Enum XlContainsOperator
        xlContains = 0
    End Enum

    Public Enum XlThemeColor
        xlThemeColorDark1 = 1
    End Enum

    Public Enum XlPattern
        xlPatternLinearGradient = 4000
    End Enum

    Public Enum XlConditionValueTypes
        xlConditionValueLowestValue = 1
        xlConditionValueHighestValue = 2
    End Enum

    Public Enum XlDataBarFillType
        xlDataBarFillGradient = 1
    End Enum

    Public Enum XlDataBarNegativeColorType
        xlDataBarColor = 0
    End Enum

    Public Enum XlDataBarBorderType
        xlDataBarBorderNone = 0
    End Enum

    Public Enum XlDataBarAxisPosition
        xlDataBarAxisAutomatic = 0
    End Enum

End Namespace
