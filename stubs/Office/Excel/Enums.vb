' Stand-in for the enumerations of the Microsoft Excel object model (Microsoft.Office.Interop.Excel)
' that the add-in names. Values are this stand-in's own; the code only compares them with each other.
Public Enum Constants
    xlCenter = 1
    xlLeft = 2
    xlRight = 3
    xlTop = 4
    xlBottom = 5
End Enum
Public Enum XlAxisGroup
    xlPrimary = 1
    xlSecondary = 2
End Enum
Public Enum XlAxisType
    xlCategory = 1
    xlValue = 2
    xlSeriesAxis = 3
End Enum
Public Enum XlBackground
    xlBackgroundAutomatic = 1
    xlBackgroundOpaque = 2
    xlBackgroundTransparent = 3
End Enum
Public Enum XlBordersIndex
    xlEdgeLeft = 1
    xlEdgeTop = 2
    xlEdgeBottom = 3
    xlEdgeRight = 4
    xlInsideVertical = 5
    xlInsideHorizontal = 6
End Enum
Public Enum XlBorderWeight
    xlHairline = 1
    xlThin = 2
    xlMedium = 3
    xlThick = 4
End Enum
''' <summary>
''' Only these four chart types exist here, while Excel's enumeration has many more.
''' </summary>
Public Enum XlChartType
    xlColumnClustered = 1
    xlColumnStacked = 2
    xlBarClustered = 3
    xlPie = 4
End Enum
Public Enum XlColorIndex
    xlColorIndexAutomatic = -1
    xlColorIndexNone = -2
End Enum
Public Enum XlDataLabelsType
    xlDataLabelsShowNone = 0
    xlDataLabelsShowValue = 1
    xlDataLabelsShowPercent = 2
End Enum
Public Enum XlFileFormat
    xlWorkbookNormal = 1
    xlCSVWindows = 2
    xlHtml = 3
End Enum
Public Enum XlLegendPosition
    xlLegendPositionBottom = 1
    xlLegendPositionLeft = 2
    xlLegendPositionRight = 3
    xlLegendPositionTop = 4
End Enum
Public Enum XlLineStyle
    xlLineStyleNone = 0
    xlContinuous = 1
End Enum
Public Enum XlPageOrientation
    xlPortrait = 1
    xlLandscape = 2
End Enum
Public Enum XlRgbColor
    rgbBlack = 0
    rgbRed = 255
    rgbWhite = 16777215
End Enum
Public Enum XlRowCol
    xlRows = 1
    xlColumns = 2
End Enum
Public Enum XlSaveAsAccessMode
    xlNoChange = 1
    xlShared = 2
    xlExclusive = 3
End Enum
Public Enum XlSheetVisibility
    xlSheetVisible = -1
    xlSheetHidden = 0
    xlSheetVeryHidden = 2
End Enum
Public Enum XlWBATemplate
    xlWBATWorksheet = 1
    xlWBATChart = 2
End Enum
Public Enum XlWindowState
    xlNormal = 1
    xlMinimized = 2
    xlMaximized = 3
End Enum
Public Enum XlWindowView
    xlNormalView = 1
    xlPageBreakPreview = 2
    xlPageLayoutView = 3
End Enum
