''' <summary>
''' Module-level constants fix the width, height, left and top of each kind of chart shape, and four
''' writable fields hold values shared across the program.
''' </summary>
Module ChartsCommonVariableDeclaration

    Public Const VERTICAL_CHART_SHAPE_WIDTH As Double = 430
    Public Const VERTICAL_CHART_SHAPE_HEIGHT As Double = 318
    Public Const VERTICAL_CHART_SHAPE_LEFT As Double = 290
    Public Const VERTICAL_CHART_SHAPE_TOP As Double = 102

    ''' <summary>
    ''' Pie and doughnut shapes are square, 410 by 410, and share a left of 290 with the vertical
    ''' chart; only the doughnut's top differs, 90 instead of 102.
    ''' </summary>
    Public Const PIE_CHART_SHAPE_WIDTH As Double = 410
    Public Const PIE_CHART_SHAPE_HEIGHT As Double = 410
    Public Const PIE_CHART_SHAPE_LEFT As Double = 290
    Public Const PIE_CHART_SHAPE_TOP As Double = 102

    Public Const DOUGHNUT_CHART_SHAPE_WIDTH As Double = 410
    Public Const DOUGHNUT_CHART_SHAPE_HEIGHT As Double = 410
    Public Const DOUGHNUT_CHART_SHAPE_LEFT As Double = 290
    Public Const DOUGHNUT_CHART_SHAPE_TOP As Double = 90

    Public Const COMPARING_RESPONSE_HORIZONTAL_CHART_SHAPE_WIDTH As Double = 830
    Public Const COMPARING_RESPONSE_HORIZONTAL_CHART_SHAPE_HEIGHT As Double = 110.375
    Public Const COMPARING_RESPONSE_HORIZONTAL_CHART_SHAPE_LEFT As Double = 54
    Public Const COMPARING_RESPONSE_HORIZONTAL_CHART_SHAPE_TOP As Double = 150

    Public Const COMPARING_RESPONSE_VERTICAL_CHART_SHAPE_WIDTH As Double = 550
    Public Const COMPARING_RESPONSE_VERTICAL_CHART_SHAPE_HEIGHT As Double = 300
    Public Const COMPARING_RESPONSE_VERTICAL_CHART_SHAPE_LEFT As Double = 150
    Public Const COMPARING_RESPONSE_VERTICAL_CHART_SHAPE_TOP As Double = 175

    ''' <summary>
    ''' Unlike the chart sets, this set has zero width and height and a top and left of -100.
    ''' </summary>
    Public Const EXCEL_WIDTH As Double = 0
    Public Const EXCEL_HEIGHT As Double = 0
    Public Const EXCEL_TOP As Double = -100
    Public Const EXCEL_LEFT As Double = -100

    ''' <summary>
    ''' These four are fields, not constants, so any code can overwrite them; each starts at 0 until
    ''' assigned.
    ''' </summary>
    Public ORIGNAL_EXCEL_WIDTH As Double = 0
    Public ORIGNAL_EXCEL_HEIGHT As Double = 0
    Public ORIGNAL_EXCEL_TOP As Double = 0
    Public ORIGNAL_EXCEL_LEFT As Double = 0

End Module
