' Stand-in for the enumerations of the Microsoft Office core object library (office.dll,
' namespace Microsoft.Office.Core) that the add-in names. Values as the object library numbers them.
Public Enum MsoTriState
    msoTrue = -1
    msoFalse = 0
    msoCTrue = 1
    msoTriStateToggle = -3
    msoTriStateMixed = -2
End Enum

Public Enum MsoShapeType
    msoShapeTypeMixed = -2
    msoAutoShape = 1
    msoChart = 3
    msoGroup = 6
    msoEmbeddedOLEObject = 7
    msoPicture = 13
    msoPlaceholder = 14
    msoTextBox = 17
    msoTable = 19
End Enum

Public Enum MsoAutoShapeType
    msoShapeRectangle = 1
    msoShapeRoundedRectangle = 5
    msoShapeOval = 9
    msoShapeNoSymbol = 19
    msoShape5pointStar = 92
End Enum

Public Enum MsoAutoSize
    msoAutoSizeMixed = -2
    msoAutoSizeNone = 0
    msoAutoSizeShapeToFitText = 1
    msoAutoSizeTextToFitShape = 2
End Enum

Public Enum MsoBarType
    msoBarTypeNormal = 0
    msoBarTypeMenuBar = 1
    msoBarTypePopup = 2
End Enum

Public Enum MsoBevelType
    msoBevelNone = 1
    msoBevelCoolSlant = 9
End Enum

Public Enum MsoButtonStyle
    msoButtonAutomatic = 0
    msoButtonIcon = 1
    msoButtonCaption = 2
    msoButtonIconAndCaption = 3
End Enum

''' <summary>
''' Office also has msoButtonMixed (2), which is not here.
''' </summary>
Public Enum MsoButtonState
    msoButtonUp = 0
    msoButtonDown = -1
End Enum

Public Enum MsoChartElementType
    msoElementChartTitleNone = 0
    msoElementLegendNone = 100
    msoElementLegendRight = 101
    msoElementLegendBottom = 104
    msoElementDataLabelNone = 200
    msoElementPrimaryCategoryAxisTitleNone = 300
    msoElementPrimaryValueAxisTitleNone = 306
    msoElementPrimaryCategoryAxisNone = 348
    msoElementPrimaryCategoryAxisReverse = 352
    msoElementPrimaryValueAxisNone = 353
    msoElementPrimaryCategoryGridLinesNone = 328
    msoElementPrimaryValueGridLinesNone = 332
    msoElementChartFloorNone = 1200
End Enum

''' <summary>
''' Only three members are here; Office also has msoControlEdit (2), msoControlDropdown (3) and
''' msoControlComboBox (4), among others.
''' </summary>
Public Enum MsoControlType
    msoControlCustom = 0
    msoControlButton = 1
    msoControlPopup = 10
End Enum

Public Enum MsoDocProperties
    msoPropertyTypeNumber = 1
    msoPropertyTypeBoolean = 2
    msoPropertyTypeDate = 3
    msoPropertyTypeString = 4
    msoPropertyTypeFloat = 5
End Enum

Public Enum MsoHorizontalAnchor
    msoAnchorNone = 1
    msoAnchorCenter = 2
End Enum

Public Enum MsoVerticalAnchor
    msoAnchorTop = 1
    msoAnchorMiddle = 3
    msoAnchorBottom = 4
End Enum

Public Enum MsoScaleFrom
    msoScaleFromTopLeft = 0
    msoScaleFromMiddle = 1
    msoScaleFromBottomRight = 2
End Enum

Public Enum MsoTextOrientation
    msoTextOrientationHorizontal = 1
    msoTextOrientationUpward = 2
    msoTextOrientationDownward = 3
End Enum

Public Enum MsoZOrderCmd
    msoBringToFront = 0
    msoSendToBack = 1
    msoBringForward = 2
    msoSendBackward = 3
End Enum

Public Enum XlChartType
    xlColumnClustered = 51
    xlColumnStacked = 52
    xlColumnStacked100 = 53
    xlBarClustered = 57
    xlBarStacked100 = 59
    xl3DBarClustered = 60
    xlPie = 5
    xl3DPie = -4102
    xlDoughnut = -4120
    xlCylinderColClustered = 92
    xlCylinderColStacked100 = 94
    xlCylinderBarClustered = 95
    xlCylinderBarStacked100 = 97
End Enum

Public Enum RibbonControlSize
    RibbonControlSizeRegular = 0
    RibbonControlSizeLarge = 1
End Enum
