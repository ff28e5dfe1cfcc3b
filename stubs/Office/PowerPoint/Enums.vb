' Stand-in for the enumerations of the PowerPoint object library (Microsoft.Office.Interop.PowerPoint)
' that the add-in names, including the chart enumerations PowerPoint charts take.
Public Enum PpSlideLayout
    ''' <summary>
    ''' Each enumeration here declares only some of the members of its PowerPoint or Office chart
    ''' counterpart.
    ''' </summary>
    ppLayoutTitle = 1
    ppLayoutText = 2
    ppLayoutTitleOnly = 11
    ppLayoutBlank = 12
    ppLayoutObject = 16
End Enum

Public Enum PpPlaceholderType
    ppPlaceholderTitle = 1
    ppPlaceholderBody = 2
    ppPlaceholderObject = 7
End Enum

Public Enum PpAutoSize
    ppAutoSizeMixed = -2
    ppAutoSizeNone = 0
    ppAutoSizeShapeToFitText = 1
End Enum

Public Enum PpColorSchemeIndex
    ppBackground = 1
    ppForeground = 2
End Enum

Public Enum PpNumberedBulletStyle
    ppBulletAlphaUCPeriod = 2
    ppBulletArabicPeriod = 3
End Enum

Public Enum PpBulletType
    ppBulletNone = 0
    ppBulletUnnumbered = 1
    ppBulletNumbered = 2
End Enum

Public Enum PpParagraphAlignment
    ppAlignLeft = 1
    ppAlignCenter = 2
    ppAlignRight = 3
    ppAlignJustify = 4
End Enum

Public Enum PpSaveAsFileType
    ppSaveAsPresentation = 1
    ppSaveAsDefault = 11
End Enum

Public Enum PpSelectionType
    ppSelectionNone = 0
    ppSelectionSlides = 1
    ppSelectionShapes = 2
    ppSelectionText = 3
End Enum

Public Enum PpSlideShowPointerType
    ppSlideShowPointerNone = 0
    ppSlideShowPointerArrow = 1
End Enum

Public Enum PpSlideShowState
    ppSlideShowRunning = 1
    ppSlideShowPaused = 2
    ppSlideShowBlackScreen = 3
    ppSlideShowWhiteScreen = 4
    ppSlideShowDone = 5
End Enum

Public Enum PpViewType
    ppViewSlide = 1
    ppViewNormal = 9
End Enum

Public Enum XlAxisGroup
    xlPrimary = 1
    xlSecondary = 2
End Enum

Public Enum XlAxisType
    xlCategory = 1
    xlSeriesAxis = 3
    xlValue = 2
End Enum

Public Enum XlDataLabelsType
    xlDataLabelsShowNone = -4142
    xlDataLabelsShowValue = 2
    xlDataLabelsShowPercent = 3
    xlDataLabelsShowLabel = 4
End Enum

Public Enum XlLegendPosition
    xlLegendPositionBottom = -4107
    xlLegendPositionLeft = -4131
    xlLegendPositionRight = -4152
    xlLegendPositionTop = -4160
End Enum

Public Enum XlRowCol
    xlColumns = 2
    xlRows = 1
End Enum
