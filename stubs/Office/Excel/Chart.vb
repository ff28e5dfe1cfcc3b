' Stand-in for Excel's embedded charts (Microsoft.Office.Interop.Excel ChartObjects, ChartObject,
' Chart, Series, DataLabels, Legend, Axis): a chart keeps its type, legend and the series read from
' its source range when SetSourceData is called.
Public Class ChartObjects
    Implements IEnumerable

    Private ReadOnly _sheet As Worksheet
    Private ReadOnly _list As New List(Of ChartObject)

    Friend Sub New(sheet As Worksheet)
        _sheet = sheet
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As ChartObject
        Get
            ' Only a 1-based number works here; a chart name, which Excel accepts, throws on CInt.
            Return _list(CInt(Index) - 1)
        End Get
    End Property

    Public Function Add(Left As Double, Top As Double, Width As Double, Height As Double) As ChartObject
        Dim co As New ChartObject(_sheet) With {.Left = Left, .Top = Top, .Width = Width, .Height = Height}
        _list.Add(co)
        Return co
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.GetEnumerator()
    End Function
End Class

Public Class ChartObject
    Private ReadOnly _chart As Chart
    Friend Sub New(sheet As Worksheet)
        _chart = New Chart(sheet)
    End Sub
    Public Property Left As Double
    Public Property Top As Double
    Public Property Width As Double
    Public Property Height As Double
    Public Property RoundedCorners As Boolean
    Public ReadOnly Property Chart As Chart
        Get
            Return _chart
        End Get
    End Property
End Class

Public Class Chart
    Private ReadOnly _sheet As Worksheet
    Private ReadOnly _series As New List(Of Series)
    Private ReadOnly _legend As New Legend()
    Private ReadOnly _axes As New Axes()

    Friend Sub New(sheet As Worksheet)
        _sheet = sheet
    End Sub

    Public Property ChartType As XlChartType = XlChartType.xlColumnClustered
    Public Property HasLegend As Boolean

    Public ReadOnly Property Application As Application
        Get
            Return _sheet.Application
        End Get
    End Property

    Public ReadOnly Property Legend As Legend
        Get
            Return _legend
        End Get
    End Property

    ''' <summary>Makes one series a column (or a row) of the source range, from its cell values.</summary>
    Public Sub SetSourceData(Source As Object, Optional PlotBy As Object = Nothing)
        ' Unlike Excel, an omitted PlotBy always means by columns here, whereas Excel picks from
        ' the range's shape, and header cells become values, not series names or categories; with
        ' data up to B3, A1:B3 gives two series of three values each.
        Dim src = If(TypeOf Source Is Range, CType(Source, Range), _sheet.Range(Source))
        Dim byRows = PlotBy IsNot Nothing AndAlso CInt(PlotBy) = XlRowCol.xlRows
        Dim lastR = Math.Min(src.R2, Math.Max(_sheet.LastRow, src.R1)), lastC = Math.Min(src.C2, Math.Max(_sheet.LastCol, src.C1))
        _series.Clear()
        For i = If(byRows, src.R1, src.C1) To If(byRows, lastR, lastC)
            Dim values As New List(Of Object)
            For j = If(byRows, src.C1, src.R1) To If(byRows, lastC, lastR)
                values.Add(If(byRows, _sheet.GetCell(i, j), _sheet.GetCell(j, i)))
            Next
            _series.Add(New Series With {.Values = values.ToArray()})
        Next
    End Sub

    ''' <summary>The series collection, or one series by its 1-based index.</summary>
    Public Function SeriesCollection(Optional Index As Object = Nothing) As Object
        If Index Is Nothing Then Return _series
        Return _series(CInt(Index) - 1)
    End Function

    ''' <summary>The axes, or one axis by type.</summary>
    Public Function Axes(Optional Type As Object = Nothing, Optional AxisGroup As XlAxisGroup = XlAxisGroup.xlPrimary) As Object
        ' AxisGroup is ignored, so the secondary axes are the same objects as the primary ones,
        ' unlike Excel.
        If Type Is Nothing Then Return _axes
        Return _axes(CType(Type, XlAxisType))
    End Function
End Class

Public Class Series
    Private ReadOnly _labels As New DataLabels()
    Public Property Name As String = ""
    Public Property Values As Object()
    Public Property HasDataLabels As Boolean

    Public Function ApplyDataLabels(Optional Type As XlDataLabelsType = XlDataLabelsType.xlDataLabelsShowValue, Optional LegendKey As Object = Nothing,
                                    Optional AutoText As Object = Nothing, Optional HasLeaderLines As Object = Nothing) As Object
        HasDataLabels = Type <> XlDataLabelsType.xlDataLabelsShowNone
        _labels.Type = Type
        Return True
    End Function

    Public Function DataLabels(Optional Index As Object = Nothing) As DataLabels
        Return _labels
    End Function
End Class

Public Class DataLabels
    Public Property Type As XlDataLabelsType
    Public Property Position As Object
End Class

Public Class Legend
    Public Property Position As XlLegendPosition = XlLegendPosition.xlLegendPositionRight
End Class

Public Class Axes
    Private ReadOnly _axes As New Dictionary(Of XlAxisType, Axis)
    Default Public ReadOnly Property Item(Type As XlAxisType) As Axis
        Get
            If Not _axes.ContainsKey(Type) Then _axes(Type) = New Axis()
            Return _axes(Type)
        End Get
    End Property
End Class

Public Class Axis
    Public Property HasMajorGridlines As Boolean
    Public Property HasMinorGridlines As Boolean
End Class
