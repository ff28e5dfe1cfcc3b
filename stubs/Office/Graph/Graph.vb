' Stand-in for the Microsoft Graph object model (Microsoft.Office.Interop.Graph) used by the
' election charts: a chart with its datasheet kept in memory. Series are read from the datasheet
' by rows (row 1 holds the category names, column 1 the series names), so a series has one point
' per filled column.
Public Class Application
    Private ReadOnly _dataSheet As New DataSheet()

    Public ReadOnly Property DataSheet As DataSheet
        Get
            Return _dataSheet
        End Get
    End Property

    ''' <summary>True after Update: the datasheet was written back to the embedded chart.</summary>
    Public ReadOnly Property Updated As Boolean
    Public ReadOnly Property HasQuit As Boolean

    ''' <summary>
    ''' Only sets Updated, and nothing is sent anywhere, whereas Graph's Update writes the datasheet
    ''' back to the document that holds the chart.
    ''' </summary>
    Public Sub Update()
        _Updated = True
    End Sub

    Public Sub Quit()
        _HasQuit = True
    End Sub
End Class

Public Class Chart
    Private ReadOnly _app As New Application()
    Private ReadOnly _plotArea As New PlotArea()
    Private ReadOnly _walls As New Walls()

    Public Property ChartType As XlChartType = XlChartType.xlColumnClustered
    Public Property DepthPercent As Integer = 100
    Public Property Height As Double = 200
    Public Property Width As Double = 300
    ''' <summary>How many times the chart was redrawn from its datasheet.</summary>
    Public ReadOnly Property RefreshCount As Integer

    Public ReadOnly Property Application As Application
        Get
            Return _app
        End Get
    End Property

    Public ReadOnly Property PlotArea As PlotArea
        Get
            Return _plotArea
        End Get
    End Property

    Public ReadOnly Property Walls As Walls
        Get
            Return _walls
        End Get
    End Property

    Public Sub Activate()
    End Sub

    Public Sub Refresh()
        _RefreshCount += 1
    End Sub

    ''' <summary>The series of the datasheet, or one series by its 1-based index.</summary>
    Public Function SeriesCollection(Optional Index As Object = Nothing) As Object
        ' Series and points are built anew from the datasheet on each call, so HasDataLabels set
        ' on one returned Series is gone by the next call, unlike Graph, whose series keep such
        ' settings.
        Dim list As New List(Of Series)
        Dim sheet = _app.DataSheet
        For r = 2 To sheet.LastRow
            Dim points As New List(Of Point)
            For c = 2 To sheet.LastCol
                If sheet.GetCell(r, c) IsNot Nothing Then points.Add(New Point(sheet.GetCell(r, c)))
            Next
            If points.Count > 0 OrElse sheet.GetCell(r, 1) IsNot Nothing Then list.Add(New Series(Convert.ToString(sheet.GetCell(r, 1)), points))
        Next
        If Index Is Nothing Then Return list
        Return list(CInt(Index) - 1)
    End Function
End Class

Public Class PlotArea
    Public Property Left As Double
    Public Property Top As Double
    Public Property Width As Double = 300
    Public Property Height As Double = 200
End Class

Public Class Walls
    Public ReadOnly Property Cleared As Boolean
    Public Sub ClearFormats()
        _Cleared = True
    End Sub
End Class

Public Class Series
    Private ReadOnly _points As List(Of Point)

    Friend Sub New(name As String, points As List(Of Point))
        Me.Name = name
        _points = points
    End Sub

    Public ReadOnly Property Name As String
    Public Property HasDataLabels As Boolean

    ''' <summary>The points, or one point by its 1-based index.</summary>
    Public Function Points(Optional Index As Object = Nothing) As Object
        If Index Is Nothing Then Return _points
        Return _points(CInt(Index) - 1)
    End Function

    Public Function ApplyDataLabels(Optional Type As Object = Nothing, Optional LegendKey As Object = Nothing, Optional AutoText As Object = Nothing,
                                    Optional HasLeaderLines As Object = Nothing) As Object
        ' All arguments are ignored, and the call only sets HasDataLabels and returns True,
        ' whereas Graph applies the label type and options given.
        HasDataLabels = True
        Return True
    End Function
End Class

Public Class Point
    Friend Sub New(value As Object)
        Me.Value = value
    End Sub
    Public ReadOnly Property Value As Object
End Class

''' <summary>The chart's datasheet: cells by row and column.</summary>
Public Class DataSheet
    Private ReadOnly _cells As New Dictionary(Of Long, Object)

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1, Integer.MaxValue, Integer.MaxValue)
        End Get
    End Property

    Friend Function GetCell(r As Integer, c As Integer) As Object
        Dim v As Object = Nothing
        _cells.TryGetValue(CLng(r) * 100000L + c, v)
        Return v
    End Function

    Friend Sub SetCell(r As Integer, c As Integer, v As Object)
        If v Is Nothing OrElse Convert.ToString(v) = "" Then _cells.Remove(CLng(r) * 100000L + c) Else _cells(CLng(r) * 100000L + c) = v
    End Sub

    Friend Sub Clear(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
        For Each k In _cells.Keys.ToList()
            Dim r = CInt(k \ 100000L), c = CInt(k Mod 100000L)
            If r >= r1 AndAlso r <= r2 AndAlso c >= c1 AndAlso c <= c2 Then _cells.Remove(k)
        Next
    End Sub

    Friend ReadOnly Property LastRow As Integer
        Get
            Return If(_cells.Count = 0, 0, _cells.Keys.Max(Function(k) CInt(k \ 100000L)))
        End Get
    End Property

    Friend ReadOnly Property LastCol As Integer
        Get
            Return If(_cells.Count = 0, 0, _cells.Keys.Max(Function(k) CInt(k Mod 100000L)))
        End Get
    End Property
End Class

''' <summary>A rectangle of datasheet cells; assigning to Cells(row, column) sets that cell.</summary>
Public Class Range
    Private ReadOnly _sheet As DataSheet
    Private ReadOnly _r1, _c1, _r2, _c2 As Integer

    Friend Sub New(sheet As DataSheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
        _sheet = sheet
        _r1 = r1 : _c1 = c1 : _r2 = r2 : _c2 = c2
    End Sub

    Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
        Get
            Dim r = _r1 + CInt(RowIndex) - 1, c = _c1 + If(ColumnIndex Is Nothing, 0, CInt(ColumnIndex) - 1)
            Return New Range(_sheet, r, c, r, c)
        End Get
        Set(v As Object)
            CType(Item(RowIndex, ColumnIndex), Range).Value = v
        End Set
    End Property

    Public Property Value As Object
        Get
            Return _sheet.GetCell(_r1, _c1)
        End Get
        Set(v As Object)
            ' Writing stops at the datasheet's last filled row and column, and on an empty sheet
            ' at the first cell, so a value assigned to a larger range fills only part of it,
            ' whereas Graph fills every cell.
            For r = _r1 To Math.Min(_r2, Math.Max(_r1, _sheet.LastRow))
                For c = _c1 To Math.Min(_c2, Math.Max(_c1, _sheet.LastCol))
                    _sheet.SetCell(r, c, v)
                Next
            Next
        End Set
    End Property

    Public Sub ClearContents()
        _sheet.Clear(_r1, _c1, _r2, _c2)
    End Sub
End Class

''' <summary>A chart axis; the add-in only declares variables of this type.</summary>
Public Class Axis
End Class
