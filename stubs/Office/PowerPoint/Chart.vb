' Stand-in for PowerPoint charts (Microsoft.Office.Interop.PowerPoint): Chart, ChartData, series,
' points, data labels, axes, chart groups, plot/chart area, legend. The chart's data is a workbook of
' the Excel stand-in (ChartData.Workbook); series, values and categories are read from its first
' sheet through the source range (SetSourceData), each time they are asked for. Formats are kept as set.
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Chart
    Private ReadOnly _shape As Shape
    Private ReadOnly _data As ChartData
    Private ReadOnly _series As New Dictionary(Of Integer, Series)
    Private ReadOnly _axes As New Dictionary(Of String, Axis)
    Private ReadOnly _groups As New Dictionary(Of Integer, ChartGroup)
    ''' <summary>The source range: first row, first column, last row, last column (1-based) on the first sheet.</summary>
    Friend SourceRange As Integer() = {1, 1, 5, 4}
    Friend PlotBy As XlRowCol = XlRowCol.xlColumns

    Friend Sub New(ByVal shape As Shape, ByVal type As XlChartType, ByVal sampleData As Boolean)
        _shape = shape
        ChartType = type
        _data = New ChartData(Me)
        If sampleData Then
            Dim ws = _data.Sheet
            For c = 1 To 3
                ws.Cells(1, c + 1).Value = "Series " & c
            Next
            For r = 1 To 4
                ws.Cells(r + 1, 1).Value = "Category " & r
                For c = 1 To 3
                    ws.Cells(r + 1, c + 1).Value = r + c
                Next
            Next
        End If
    End Sub

    Public ReadOnly Property Parent As Shape
        Get
            Return _shape
        End Get
    End Property

    Public ReadOnly Property ChartData As ChartData
        Get
            Return _data
        End Get
    End Property

    Public Property ChartType As XlChartType
    Public Property HasLegend As Boolean = True
    Public Property HasTitle As Boolean
    Public Property AutoScaling As Boolean = True
    Public Property DepthPercent As Integer = 100
    Public Property Elevation As Integer = 15
    Public Property GapDepth As Integer = 150
    Public Property Perspective As Integer = 30
    Public Property RightAngleAxes As Boolean = True
    Public Property Rotation As Integer = 20
    Public Property ChartStyle As Object = 2
    Public ReadOnly Property Legend As New Legend()
    Public ReadOnly Property PlotArea As New PlotArea()
    Public ReadOnly Property ChartArea As New ChartArea()
    Friend ReadOnly Property Layouts As New List(Of Integer)
    Friend ReadOnly Property Elements As New List(Of MsoChartElementType)

    ''' <summary>The bar group of a 3-D bar chart.</summary>
    Public ReadOnly Property Bar3DGroup As ChartGroup
        Get
            Return ChartGroupAt(1)
        End Get
    End Property

    ''' <summary>Reads the source range's cells from the data sheet: header row, category column.</summary>
    Friend Function ReadCells() As Object(,)
        Dim r1 = SourceRange(0), c1 = SourceRange(1), r2 = SourceRange(2), c2 = SourceRange(3)
        Dim cells(r2 - r1, c2 - c1) As Object
        Dim ws = _data.Sheet
        For r = r1 To r2
            For c = c1 To c2
                cells(r - r1, c - c1) = ws.Cells(r, c).Value
            Next
        Next
        Return cells
    End Function

    ''' <summary>Series as (name, categories, values): by column (or row), the first row (column)
    ''' holding names, and categories from a first text column when the range has one.</summary>
    Friend Function ReadSeries() As List(Of Tuple(Of String, Object(), Object()))
        Dim cells = ReadCells()
        Dim rows = cells.GetLength(0), cols = cells.GetLength(1)
        If PlotBy = XlRowCol.xlRows Then
            Dim t(cols - 1, rows - 1) As Object
            For r = 0 To rows - 1
                For c = 0 To cols - 1
                    t(c, r) = cells(r, c)
                Next
            Next
            cells = t
            rows = cells.GetLength(0) : cols = cells.GetLength(1)
        End If
        Dim firstIsCategories = cols > 1 AndAlso Enumerable.Range(1, Math.Max(0, rows - 1)).Any(Function(r) TypeOf cells(r, 0) Is String AndAlso Not IsNumber(cells(r, 0)))
        Dim headerRow = rows > 1 AndAlso Enumerable.Range(If(firstIsCategories, 1, 0), cols - If(firstIsCategories, 1, 0)).Any(Function(c) cells(0, c) Is Nothing OrElse Not IsNumber(cells(0, c)))
        Dim firstRow = If(headerRow, 1, 0)
        Dim categories = Enumerable.Range(firstRow, rows - firstRow).Select(Function(r) If(firstIsCategories, cells(r, 0), CObj(r - firstRow + 1))).ToArray()
        Dim result As New List(Of Tuple(Of String, Object(), Object()))
        For c = If(firstIsCategories, 1, 0) To cols - 1
            Dim col = c
            Dim name = If(headerRow AndAlso cells(0, c) IsNot Nothing, CStr(cells(0, c)), "Series " & (result.Count + 1))
            result.Add(Tuple.Create(name, categories, Enumerable.Range(firstRow, rows - firstRow).Select(Function(r) cells(r, col)).ToArray()))
        Next
        Return result
    End Function

    Private Shared Function IsNumber(ByVal value As Object) As Boolean
        If value Is Nothing Then Return False
        Return Series.ToNumber(value).HasValue
    End Function

    Public Function SeriesCollection(Optional ByVal Index As Object = Nothing) As Object
        Dim all As New SeriesCollection(Me)
        If Index Is Nothing Then Return all
        ' Index goes through CInt, so a series name is not looked up as it is in the real
        ' SeriesCollection; a non-numeric string fails the conversion instead.
        Return all(CInt(Index))
    End Function

    Friend Function SeriesAt(ByVal index As Integer) As Series
        If Not _series.ContainsKey(index) Then _series(index) = New Series(Me, index)
        Return _series(index)
    End Function

    Public Function Axes(Optional ByVal Type As Object = Nothing, Optional ByVal AxisGroup As XlAxisGroup = XlAxisGroup.xlPrimary) As Object
        ' With no Type, this returns a two-element Axis array (primary or given-group category and
        ' value), not an Axes collection object as the real Chart.Axes does.
        If Type Is Nothing Then Return New Axis() {AxisOf(XlAxisType.xlCategory, AxisGroup), AxisOf(XlAxisType.xlValue, AxisGroup)}
        Return AxisOf(CType(Type, XlAxisType), AxisGroup)
    End Function

    Private Function AxisOf(ByVal type As XlAxisType, ByVal group As XlAxisGroup) As Axis
        Dim key = type & "/" & group
        If Not _axes.ContainsKey(key) Then _axes(key) = New Axis()
        Return _axes(key)
    End Function

    Public Function ChartGroups(Optional ByVal Index As Object = Nothing) As Object
        ' Returns a one-element array instead of a ChartGroups collection, so the chart always
        ' reports a single group whatever its type.
        If Index Is Nothing Then Return New ChartGroup() {ChartGroupAt(1)}
        Return ChartGroupAt(CInt(Index))
    End Function

    Private Function ChartGroupAt(ByVal index As Integer) As ChartGroup
        If Not _groups.ContainsKey(index) Then _groups(index) = New ChartGroup()
        Return _groups(index)
    End Function

    ''' <summary>Points the chart at a range of the data sheet, e.g. "=Sheet1!$A$1:$B$5".</summary>
    Public Sub SetSourceData(ByVal Source As String, Optional ByVal PlotBy As Object = Nothing)
        Dim address = Source.TrimStart("="c)
        If address.Contains("!") Then address = address.Substring(address.LastIndexOf("!"c) + 1)
        Dim parts = address.Replace("$", "").Split(":"c)
        Dim a = ParseCell(parts(0)), b = ParseCell(parts(parts.Length - 1))
        SourceRange = {Math.Min(a(0), b(0)), Math.Min(a(1), b(1)), Math.Max(a(0), b(0)), Math.Max(a(1), b(1))}
        If PlotBy IsNot Nothing AndAlso Not TypeOf PlotBy Is System.Reflection.Missing Then Me.PlotBy = CType(PlotBy, XlRowCol)
    End Sub

    Private Shared Function ParseCell(ByVal cell As String) As Integer()
        Dim col = 0, i = 0
        While i < cell.Length AndAlso Char.IsLetter(cell(i))
            col = col * 26 + (AscW(Char.ToUpperInvariant(cell(i))) - 64)
            i += 1
        End While
        Return {Integer.Parse(cell.Substring(i)), col}
    End Function

    ''' <summary>Labels every series (the add-in names the label type both Type and DataLabelsType).</summary>
    Public Sub ApplyDataLabels(Optional ByVal Type As XlDataLabelsType = XlDataLabelsType.xlDataLabelsShowValue, Optional ByVal LegendKey As Object = Nothing,
                               Optional ByVal AutoText As Object = Nothing, Optional ByVal HasLeaderLines As Object = Nothing, Optional ByVal ShowSeriesName As Object = Nothing,
                               Optional ByVal ShowCategoryName As Object = Nothing, Optional ByVal ShowValue As Object = Nothing, Optional ByVal ShowPercentage As Object = Nothing,
                               Optional ByVal ShowBubbleSize As Object = Nothing, Optional ByVal Separator As Object = Nothing,
                               Optional ByVal DataLabelsType As Object = Nothing)
        If DataLabelsType IsNot Nothing Then Type = CType(DataLabelsType, XlDataLabelsType)
        For i = 1 To ReadSeries().Count
            ' ShowBubbleSize and Separator are not passed on, and Series.ApplyDataLabels uses only
            ' Type, so the other show flags have no effect here, unlike PowerPoint, which applies
            ' them to the labels.
            SeriesAt(i).ApplyDataLabels(Type, LegendKey, AutoText, HasLeaderLines, ShowSeriesName, ShowCategoryName, ShowValue, ShowPercentage)
        Next
    End Sub

    Public Sub ApplyLayout(ByVal Layout As Integer, Optional ByVal ChartType As Object = Nothing)
        ' The layout number is only recorded in Layouts; unlike PowerPoint, no title, legend or
        ' axis elements change.
        Layouts.Add(Layout)
        If ChartType IsNot Nothing AndAlso Not TypeOf ChartType Is System.Reflection.Missing Then Me.ChartType = CType(ChartType, XlChartType)
    End Sub

    Public Sub SetElement(ByVal Element As MsoChartElementType)
        Elements.Add(Element)
        ' Only the listed elements change state; any other element is merely recorded in Elements,
        ' whereas PowerPoint would add, remove or move it.
        Select Case Element
            Case MsoChartElementType.msoElementLegendNone : HasLegend = False
            Case MsoChartElementType.msoElementLegendBottom : HasLegend = True : Legend.Position = XlLegendPosition.xlLegendPositionBottom
            Case MsoChartElementType.msoElementLegendRight : HasLegend = True : Legend.Position = XlLegendPosition.xlLegendPositionRight
            Case MsoChartElementType.msoElementChartTitleNone : HasTitle = False
            Case MsoChartElementType.msoElementPrimaryCategoryAxisReverse : AxisOf(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).ReversePlotOrder = True
            Case MsoChartElementType.msoElementPrimaryCategoryGridLinesNone : AxisOf(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).HasMajorGridlines = False
            Case MsoChartElementType.msoElementPrimaryValueGridLinesNone : AxisOf(XlAxisType.xlValue, XlAxisGroup.xlPrimary).HasMajorGridlines = False
        End Select
    End Sub

    Public Sub ClearToMatchStyle()
        ' Unlike PowerPoint, which resets element formatting to the chart style, this drops the
        ' cached Series objects, so their fills, borders, points and data-label settings are lost,
        ' and the next access builds fresh ones.
        _series.Clear()
    End Sub

    ''' <summary>Nothing to redraw: series are read from the sheet when asked for.</summary>
    Public Sub Refresh()
    End Sub

    Public Sub [Select](Optional ByVal Replace As Object = Nothing)
        ' Replace is ignored; the parent shape is always selected.
        _shape.Select()
    End Sub
End Class

Public Class ChartData
    Private ReadOnly _chart As Chart
    Private _book As Excel.Workbook

    Friend Sub New(ByVal chart As Chart)
        _chart = chart
    End Sub

    Friend ReadOnly Property Sheet As Excel.Worksheet
        Get
            Return CType(Workbook, Excel.Workbook).Worksheets(1)
        End Get
    End Property

    ''' <summary>The chart's data workbook (an in-memory workbook of the Excel stand-in).</summary>
    Public ReadOnly Property Workbook As Object
        Get
            If _book Is Nothing Then _book = New Excel.Application().Workbooks.Add()
            Return _book
        End Get
    End Property

    Public ReadOnly Property IsLinked As Boolean = False

    Public Sub Activate()
        ' Only creates the in-memory workbook on first use; unlike PowerPoint, no Excel window
        ' opens.
        Dim book = Workbook
    End Sub

    ''' <summary>
    ''' Empty, since IsLinked is always False here; PowerPoint would cut the link to an external
    ''' workbook.
    ''' </summary>
    Public Sub BreakLink()
    End Sub
End Class

Public Class SeriesCollection
    Implements IEnumerable

    Private ReadOnly _chart As Chart

    Friend Sub New(ByVal chart As Chart)
        _chart = chart
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _chart.ReadSeries().Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Series
        Get
            ' Out-of-range indexes raise ArgumentOutOfRangeException, where the real collection
            ' raises a COM error.
            If Index < 1 OrElse Index > Count Then Throw New ArgumentOutOfRangeException("Index", "SeriesCollection: no series " & Index)
            Return _chart.SeriesAt(Index)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Enumerable.Range(1, Count).Select(Function(i) _chart.SeriesAt(i)).ToList().GetEnumerator()
    End Function
End Class

Public Class Series
    Private ReadOnly _chart As Chart
    Private ReadOnly _index As Integer
    Private ReadOnly _points As New Dictionary(Of Integer, Point)
    Private ReadOnly _labels As New DataLabels()

    Friend Sub New(ByVal chart As Chart, ByVal index As Integer)
        _chart = chart
        _index = index
    End Sub

    Private ReadOnly Property Data As Tuple(Of String, Object(), Object())
        Get
            Return _chart.ReadSeries()(_index - 1)
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return Data.Item1
        End Get
    End Property

    ''' <summary>The values as numbers ("37.5%" reads as 0.375, as Excel takes it).</summary>
    Public ReadOnly Property Values As Object
        Get
            Return Data.Item3.Select(Function(v) CObj(If(ToNumber(v), 0.0))).ToArray()
        End Get
    End Property

    Public ReadOnly Property XValues As Object
        Get
            Return Data.Item2
        End Get
    End Property

    Friend Function RawValue(ByVal pointIndex As Integer) As Object
        Return Data.Item3(pointIndex - 1)
    End Function

    Friend Shared Function ToNumber(ByVal value As Object) As Double?
        If value Is Nothing Then Return Nothing
        If TypeOf value Is String Then
            Dim s = CStr(value).Trim()
            Dim percent = s.EndsWith("%")
            Dim d As Double
            If Double.TryParse(s.TrimEnd("%"c), Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, d) Then Return If(percent, d / 100, d)
            Return Nothing
        End If
        Try
            Return Convert.ToDouble(value)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public ReadOnly Property Border As New ChartBorder()
    Public ReadOnly Property Interior As New Interior()
    Public ReadOnly Property Format As New ChartFormat()
    Public Property HasDataLabels As Boolean

    Public Function Points(Optional ByVal Index As Object = Nothing) As Object
        Dim all As New Points(Me, Data.Item3.Length)
        If Index Is Nothing Then Return all
        Return all(CInt(Index))
    End Function

    Friend Function PointAt(ByVal index As Integer) As Point
        If Not _points.ContainsKey(index) Then _points(index) = New Point(Me, index)
        Return _points(index)
    End Function

    Public Function DataLabels(Optional ByVal Index As Object = Nothing) As Object
        If Index Is Nothing Then Return _labels
        Return PointAt(CInt(Index)).DataLabel
    End Function

    Public Sub ApplyDataLabels(Optional ByVal Type As XlDataLabelsType = XlDataLabelsType.xlDataLabelsShowValue, Optional ByVal LegendKey As Object = Nothing,
                               Optional ByVal AutoText As Object = Nothing, Optional ByVal HasLeaderLines As Object = Nothing, Optional ByVal ShowSeriesName As Object = Nothing,
                               Optional ByVal ShowCategoryName As Object = Nothing, Optional ByVal ShowValue As Object = Nothing, Optional ByVal ShowPercentage As Object = Nothing,
                               Optional ByVal ShowBubbleSize As Object = Nothing, Optional ByVal Separator As Object = Nothing)
        ' Only Type is kept; the other arguments are ignored, unlike PowerPoint, which applies
        ' them to the labels.
        HasDataLabels = Type <> XlDataLabelsType.xlDataLabelsShowNone
        _labels.Type = Type
        For Each p In _points.Values
            p.DataLabel.ClearText()
        Next
    End Sub

    Friend ReadOnly Property LabelType As XlDataLabelsType
        Get
            Return _labels.Type
        End Get
    End Property
End Class

Public Class Points
    Implements IEnumerable

    Private ReadOnly _series As Series
    Private ReadOnly _count As Integer

    Friend Sub New(ByVal series As Series, ByVal count As Integer)
        _series = series
        _count = count
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Point
        Get
            If Index < 1 OrElse Index > _count Then Throw New ArgumentOutOfRangeException("Index", "Points: no point " & Index)
            Return _series.PointAt(Index)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Enumerable.Range(1, _count).Select(Function(i) _series.PointAt(i)).ToList().GetEnumerator()
    End Function
End Class

Public Class Point
    Private ReadOnly _series As Series
    Private ReadOnly _index As Integer

    Friend Sub New(ByVal series As Series, ByVal index As Integer)
        _series = series
        _index = index
        DataLabel = New DataLabel(Me)
    End Sub

    Public ReadOnly Property DataLabel As DataLabel
    Public ReadOnly Property Interior As New Interior()
    Public ReadOnly Property Format As New ChartFormat()
    Public ReadOnly Property Border As New ChartBorder()
    Public Property HasDataLabel As Boolean = True

    ''' <summary>The point's value as the sheet holds it.</summary>
    Friend ReadOnly Property RawValue As Object
        Get
            Return _series.RawValue(_index)
        End Get
    End Property

    Friend ReadOnly Property Series As Series
        Get
            Return _series
        End Get
    End Property
End Class

Public Class DataLabel
    Private ReadOnly _point As Point
    Private _text As String

    Friend Sub New(ByVal point As Point)
        _point = point
    End Sub

    ''' <summary>What the label shows: the text set on it, else the point's value as the sheet holds it.</summary>
    Public Property Text As String
        Get
            If _text IsNot Nothing Then Return _text
            If _point.Series.LabelType = XlDataLabelsType.xlDataLabelsShowNone Then Return String.Empty
            Dim raw = _point.RawValue
            ' The raw cell value is converted with Convert.ToString, so NumberFormat is ignored
            ' here, unlike PowerPoint, where label text follows the number format.
            Return If(raw Is Nothing, String.Empty, Convert.ToString(raw))
        End Get
        Set(value As String)
            _text = value
        End Set
    End Property

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Friend Sub ClearText()
        _text = Nothing
    End Sub

    Public ReadOnly Property Font As New ChartFont()
    Public ReadOnly Property Format As New ChartFormat()
    Public Property NumberFormat As String = "General"
    Public Property Top As Double
    Public Property Left As Double
    Public Property Position As Integer
    Public Property ShowValue As Boolean = True
    Public Property ShowPercentage As Boolean
    Public Property HorizontalAlignment As Object
    Public Property VerticalAlignment As Object
End Class

Public Class DataLabels
    Public Property Type As XlDataLabelsType = XlDataLabelsType.xlDataLabelsShowNone
    Public ReadOnly Property Font As New ChartFont()
    Public ReadOnly Property Format As New ChartFormat()
    Public Property NumberFormat As String = "General"
    Public Property Position As Integer
    Public Property HorizontalAlignment As Object
    Public Property VerticalAlignment As Object
    Public Property ShowValue As Boolean = True
    Public Property ShowPercentage As Boolean
End Class

Public Class ChartFont
    Public Property Name As String = "Calibri"
    Public Property Size As Double = 10
    Public Property Bold As Boolean
    Public Property Italic As Boolean
    Public Property Color As Object = 0
    Public Property Background As Object
End Class

Public Class Interior
    Public Property Color As Object = &HFFFFFF
    Public Property ColorIndex As Object
End Class

Public Class ChartBorder
    Public Property LineStyle As Object
    Public Property Color As Object
    Public Property Weight As Object
End Class

Public Class ChartFormat
    Public ReadOnly Property Fill As New FillFormat()
    Public ReadOnly Property Line As New LineFormat()
    Public ReadOnly Property TextFrame2 As New TextFrame2()
End Class

Public Class TickLabels
    Public ReadOnly Property Font As New ChartFont()
    Public Property Orientation As Object
    Public Property NumberFormat As String = "General"
End Class

Public Class Axis
    Public Property HasMajorGridlines As Boolean = True
    Public Property HasMinorGridlines As Boolean
    Public Property MajorTickMark As Object
    Public Property MinorTickMark As Object
    Public Property MaximumScale As Double = 100
    Public Property MinimumScale As Double
    Public Property MaximumScaleIsAuto As Boolean = True
    Public Property MinimumScaleIsAuto As Boolean = True
    Public Property ReversePlotOrder As Boolean
    Public Property TickLabelPosition As Object
    Public ReadOnly Property TickLabels As New TickLabels()
    Public ReadOnly Property Format As New ChartFormat()
End Class

Public Class ChartGroup
    Public Property GapWidth As Integer = 150
    Public Property Overlap As Integer
    Public Property VaryByCategories As Boolean
    Public Property DoughnutHoleSize As Integer = 50
End Class

Public Class PlotArea
    Public Property Left As Double = 20
    Public Property Top As Double = 20
    Public Property Width As Double = 300
    Public Property Height As Double = 200
    Public Property InsideLeft As Double = 20
    Public Property InsideTop As Double = 20
    Public Property InsideWidth As Double = 300
    Public Property InsideHeight As Double = 200
    Public ReadOnly Property Format As New ChartFormat()
    ''' <summary>
    ''' Empty body: unlike PowerPoint, the Format settings already made stay in place.
    ''' </summary>
    Public Sub ClearFormats()
    End Sub
End Class

Public Class ChartArea
    Public Property Left As Double
    Public Property Top As Double
    Public Property Width As Double = 360
    Public Property Height As Double = 240
    Public ReadOnly Property Format As New ChartFormat()
    ''' <summary>
    ''' Empty body: unlike PowerPoint, the Format settings already made stay in place.
    ''' </summary>
    Public Sub ClearFormats()
    End Sub
End Class

Public Class Legend
    Public Property Position As XlLegendPosition = XlLegendPosition.xlLegendPositionRight
    Public Property Left As Double
    Public Property Top As Double
    Public Property Width As Double = 80
    Public Property Height As Double = 100
    Public ReadOnly Property Font As New ChartFont()
    Public ReadOnly Property Format As New ChartFormat()
End Class
