' Excel's enumerations, with the values the real interop assembly gives them; only the members VBprinter uses.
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
