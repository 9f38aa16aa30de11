' Excel's enumerations, with the values the real interop assembly gives them; only the members VBprinter uses, and the
' chart types the chart drawing tells apart (Chart.vb).
Public Enum Constants
    xlCenter = -4108
    xlLeft = -4131
    xlRight = -4152
End Enum

Public Enum XlBordersIndex
    xlEdgeLeft = 7
    xlEdgeTop = 8
    xlEdgeBottom = 9
    xlEdgeRight = 10
    xlInsideVertical = 11
    xlInsideHorizontal = 12
End Enum

Public Enum XlLineStyle
    xlContinuous = 1
End Enum

Public Enum XlBorderWeight
    xlThin = 2
End Enum

Public Enum XlInsertShiftDirection
    xlShiftDown = -4121
End Enum

Public Enum XlChartType
    xlLine = 4
    xlColumnClustered = 51
    xlBarClustered = 57
End Enum

Public Enum XlRowCol
    xlColumns = 2
End Enum

Public Enum XlAxisType
    xlCategory = 1
    xlValue = 2
End Enum

Public Enum XlAxisGroup
    xlPrimary = 1
End Enum

Public Enum XlLegendPosition
    xlLegendPositionRight = -4152
End Enum

Public Enum XlBarShape
    xlBox = 0
End Enum

Public Enum XlDataLabelsType
    xlDataLabelsShowValue = 2
End Enum

Public Enum XlColorIndex
    xlColorIndexNone = -4142
End Enum

Public Enum XlSaveAction
    xlDoNotSaveChanges = 2
End Enum
