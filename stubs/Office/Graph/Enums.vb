' Stand-in for the enumerations of the Microsoft Graph object model (Microsoft.Office.Interop.Graph)
' that the add-in names. Values are this stand-in's own.
Public Enum XlAxisType
    xlCategory = 1
    xlValue = 2
End Enum
''' <summary>
''' Holds only the chart types the add-in names, while the library's enumeration has many more.
''' </summary>
Public Enum XlChartType
    xlColumnClustered = 1
    xlBarClustered = 2
    xlPie = 3
    xl3DPie = 4
    xlCylinderBarClustered = 5
    xlCylinderColClustered = 6
End Enum
Public Enum XlDataLabelPosition
    xlLabelPositionBestFit = 1
    xlLabelPositionOutsideEnd = 2
    xlLabelPositionCenter = 3
End Enum
Public Enum XlHAlign
    xlHAlignLeft = 1
    xlHAlignCenter = 2
    xlHAlignRight = 3
End Enum
Public Enum XlVAlign
    xlVAlignTop = 1
    xlVAlignCenter = 2
    xlVAlignBottom = 3
End Enum
Public Enum XlLineStyle
    xlLineStyleNone = 0
    xlContinuous = 1
End Enum
Public Enum XlTickLabelOrientation
    xlTickLabelOrientationHorizontal = 1
    xlTickLabelOrientationUpward = 2
    xlTickLabelOrientationDownward = 3
    xlTickLabelOrientationVertical = 4
End Enum
Public Enum XlTickLabelPosition
    xlTickLabelPositionNone = 0
    xlTickLabelPositionNextToAxis = 1
    xlTickLabelPositionLow = 2
    xlTickLabelPositionHigh = 3
End Enum
Public Enum XlTickMark
    xlTickMarkNone = 0
    xlTickMarkInside = 1
    xlTickMarkOutside = 2
    xlTickMarkCross = 3
End Enum
