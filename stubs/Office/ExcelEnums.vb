' Stand-in for Excel's object model: the Xl enums that the add-in names.
Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Each enum in this stub declares only some of Excel's members, but the values it does give
    ''' are the ones Excel uses.
    ''' </summary>
    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlAxisGroup
        xlPrimary = 1
        xlSecondary = 2
    End Enum

    Public Enum XlAxisType
        xlCategory = 1
        xlValue = 2
    End Enum

    Public Enum XlChartLocation
        xlLocationAsNewSheet = 1
        xlLocationAsObject = 2
    End Enum

    Public Enum XlChartType
        xlLine = 4
        xlColumnStacked = 52
        xlBarStacked = 58
        xlBubble3DEffect = 87
        xlDoughnut = -4120
    End Enum

    Public Enum XlDataLabelPosition
        xlLabelPositionAbove = 0
        xlLabelPositionBelow = 1
        xlLabelPositionInsideEnd = 3
        xlLabelPositionCenter = -4108
        xlLabelPositionLeft = -4131
        xlLabelPositionRight = -4152
    End Enum

    Public Enum XlFormatConditionOperator
        xlGreater = 5
        xlLess = 6
    End Enum

    Public Enum XlFormatConditionType
        xlCellValue = 1
    End Enum

    Public Enum XlHAlign
        xlHAlignCenter = -4108
    End Enum

    Public Enum XlLegendPosition
        xlLegendPositionTop = -4160
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlRowCol
        xlColumns = 2
    End Enum

    Public Enum XlTickLabelPosition
        xlTickLabelPositionLow = -4134
        xlTickLabelPositionNone = -4142
    End Enum

End Namespace
