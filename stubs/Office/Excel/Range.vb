' Stand-in for the Excel Range object with its Font, Interior, Borders and Border
' (Microsoft.Office.Interop.Excel): a rectangle of cells on a Worksheet; values go to the sheet's
' cell store, formats are kept as set.
Imports System.Windows.Forms

Public Class Range
    Implements IEnumerable

    Private ReadOnly _sheet As Worksheet
    Friend ReadOnly R1, C1, R2, C2 As Integer

    Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
        _sheet = sheet
        Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
    End Sub

    Public ReadOnly Property Worksheet As Worksheet
        Get
            Return _sheet
        End Get
    End Property

    Public ReadOnly Property Application As Application
        Get
            Return _sheet.Application
        End Get
    End Property

    Public ReadOnly Property Row As Integer
        Get
            Return R1
        End Get
    End Property

    Public ReadOnly Property Column As Integer
        Get
            Return C1
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return (R2 - R1 + 1) * (C2 - C1 + 1)
        End Get
    End Property

    ''' <summary>
    ''' The cell at (RowIndex, ColumnIndex) relative to this range, or the n-th cell counted along
    ''' the rows. Assigning to it sets that cell's value.
    ''' </summary>
    Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
        Get
            Return CellAt(RowIndex, ColumnIndex)
        End Get
        Set(value As Object)
            CellAt(RowIndex, ColumnIndex).Value = value
        End Set
    End Property

    ''' <summary>
    ''' Cells, Columns and Rows all return this same range, so Columns(2) or Rows(2) gives the
    ''' second cell counted along rows. In Excel they index whole columns or rows.
    ''' </summary>
    Public ReadOnly Property Cells As Range
        Get
            Return Me
        End Get
    End Property

    Private Function CellAt(rowIndex As Object, columnIndex As Object) As Range
        If TypeOf rowIndex Is String AndAlso columnIndex Is Nothing Then Return _sheet.Range(rowIndex)
        Dim r As Integer, c As Integer
        If columnIndex Is Nothing Then
            Dim n = CInt(rowIndex) - 1, w = C2 - C1 + 1
            r = R1 + n \ w : c = C1 + n Mod w
        Else
            r = R1 + CInt(rowIndex) - 1
            c = C1 + If(TypeOf columnIndex Is String, Worksheet.ColumnNumber(CStr(columnIndex)), CInt(columnIndex)) - 1
        End If
        Return New Range(_sheet, r, c, r, c)
    End Function

    Public ReadOnly Property EntireColumn As Range
        Get
            Return New Range(_sheet, 1, C1, Worksheet.MaxRow, C2)
        End Get
    End Property

    Public ReadOnly Property EntireRow As Range
        Get
            Return New Range(_sheet, R1, 1, R2, Worksheet.MaxCol)
        End Get
    End Property

    Public ReadOnly Property Columns As Range
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Rows As Range
        Get
            Return Me
        End Get
    End Property

    ' ---- values ----

    ''' <summary>
    ''' One cell's value, or a 1-based two-dimensional array for several cells. Setting a single
    ''' value fills every cell; setting a two-dimensional array spreads it from the top-left cell.
    ''' Text that reads as a number or percentage is kept as a number, as Excel does.
    ''' </summary>
    Public Property Value As Object
        Get
            If R1 = R2 AndAlso C1 = C2 Then Return _sheet.GetCell(R1, C1)
            ' For several cells, the array stops at the sheet's last filled row and column.
            ' Excel's array always matches the range's size.
            Dim rows = Math.Min(R2, Math.Max(_sheet.LastRow, R1)) - R1 + 1
            Dim cols = Math.Min(C2, Math.Max(_sheet.LastCol, C1)) - C1 + 1
            Dim arr = Array.CreateInstance(GetType(Object), {rows, cols}, {1, 1})
            For r = 1 To rows
                For c = 1 To cols
                    arr.SetValue(_sheet.GetCell(R1 + r - 1, C1 + c - 1), r, c)
                Next
            Next
            Return arr
        End Get
        Set(v As Object)
            ' A two-dimensional array is written in full from the top-left cell, whatever the
            ' range's size. Excel fills only the range, drops extra values and puts #N/A in cells
            ' the array does not reach.
            If TypeOf v Is Array AndAlso CType(v, Array).Rank = 2 Then
                Dim a = CType(v, Array)
                For r = 0 To a.GetLength(0) - 1
                    For c = 0 To a.GetLength(1) - 1
                        _sheet.SetCell(R1 + r, C1 + c, CellInput(a.GetValue(a.GetLowerBound(0) + r, a.GetLowerBound(1) + c)))
                    Next
                Next
            ElseIf TypeOf v Is Array Then
                ' A one-dimensional array is written in full along the first row only. Excel fits
                ' it to the range and repeats it on each row.
                Dim a = CType(v, Array)
                For c = 0 To a.Length - 1
                    _sheet.SetCell(R1, C1 + c, CellInput(a.GetValue(a.GetLowerBound(0) + c)))
                Next
            ElseIf R1 = R2 AndAlso C1 = C2 Then
                _sheet.SetCell(R1, C1, CellInput(v))
                ' Typed percentages keep showing as percentages, with the decimals typed.
                If TypeOf v Is String AndAlso CStr(v).Trim().EndsWith("%") AndAlso TypeOf _sheet.GetCell(R1, C1) Is Double Then
                    Dim typed = CStr(v).Trim().TrimEnd("%"c), dot = typed.IndexOfAny({"."c, ","c})
                    SetFormat("NumberFormat", If(dot < 0, "0%", "0." & New String("0"c, typed.Length - dot - 1) & "%"))
                End If
            Else
                ' A single value reaches only cells up to the last filled row and column, with at
                ' least the first row and column. Excel fills every cell of the range.
                For r = R1 To Math.Min(R2, Math.Max(_sheet.LastRow, R1))
                    For c = C1 To Math.Min(C2, Math.Max(_sheet.LastCol, C1))
                        ' A merged area holds its value in its top-left cell only.
                        Dim m = _sheet.MergeAt(r, c)
                        If m Is Nothing OrElse (m(0) = r AndAlso m(1) = c) Then _sheet.SetCell(r, c, CellInput(v))
                    Next
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Value2 is the same as Value here, whereas Excel gives dates and currency as plain Double.
    ''' </summary>
    Public Property Value2 As Object
        Get
            Return Value
        End Get
        Set(v As Object)
            Value = v
        End Set
    End Property

    ''' <summary>The shown text of the top-left cell.</summary>
    Public ReadOnly Property Text As String
        Get
            Return _sheet.CellText(R1, C1)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Text
    End Function

    Public Function ClearContents() As Object
        _sheet.ClearCells(R1, C1, R2, C2)
        Return True
    End Function

    Public Function ClearFormats() As Object
        SetFormat("*", Nothing)
        Return True
    End Function

    ''' <summary>Puts the cells on the clipboard as tab-separated text (and as an HTML table).</summary>
    Public Function Copy(Optional Destination As Object = Nothing) As Object
        Dim lastR = Math.Min(R2, _sheet.LastRow), lastC = Math.Min(C2, _sheet.LastCol)
        If Destination IsNot Nothing Then
            ' With a destination, only values are copied, not formats, and only within the filled
            ' area.
            Dim d = CType(Destination, Range)
            For r = R1 To lastR
                For c = C1 To lastC
                    d._sheet.SetCell(d.R1 + r - R1, d.C1 + c - C1, _sheet.GetCell(r, c))
                Next
            Next
            Return True
        End If
        Dim sb As New Text.StringBuilder()
        For r = R1 To lastR
            For c = C1 To lastC
                If c > C1 Then sb.Append(vbTab)
                sb.Append(_sheet.CellText(r, c).Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " "))
            Next
            sb.Append(vbCrLf)
        Next
        Dim data As New DataObject()
        data.SetText(sb.ToString(), TextDataFormat.UnicodeText)
        data.SetText(sb.ToString().Replace(vbTab, ","), TextDataFormat.CommaSeparatedValue)
        Clipboard.SetDataObject(data, True)
        Return True
    End Function

    ' ---- formats ----

    Friend Sub SetFormat(name As String, v As Object)
        _sheet.Formats.Add(New FormatEntry With {.R1 = R1, .C1 = C1, .R2 = R2, .C2 = C2, .Name = name, .Value = v})
    End Sub

    Friend Function GetFormat(name As String, defaultValue As Object) As Object
        Return _sheet.GetFormat(R1, C1, name, defaultValue)
    End Function

    Public Property HorizontalAlignment As Object
        Get
            Return GetFormat("HorizontalAlignment", Nothing)
        End Get
        Set(v As Object)
            SetFormat("HorizontalAlignment", v)
        End Set
    End Property

    Public Property VerticalAlignment As Object
        Get
            Return GetFormat("VerticalAlignment", Nothing)
        End Get
        Set(v As Object)
            SetFormat("VerticalAlignment", v)
        End Set
    End Property

    Public Property NumberFormat As Object
        Get
            Return GetFormat("NumberFormat", "General")
        End Get
        Set(v As Object)
            SetFormat("NumberFormat", v)
        End Set
    End Property

    Public Property WrapText As Object
        Get
            Return GetFormat("WrapText", False)
        End Get
        Set(v As Object)
            SetFormat("WrapText", v)
        End Set
    End Property

    Public ReadOnly Property Font As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    Public ReadOnly Property Interior As Interior
        Get
            Return New Interior(Me)
        End Get
    End Property

    Public ReadOnly Property Borders As Borders
        Get
            Return New Borders(Me)
        End Get
    End Property

    ''' <summary>Sets the four outer edges of the range.</summary>
    Public Function BorderAround(Optional LineStyle As Object = Nothing, Optional Weight As XlBorderWeight = XlBorderWeight.xlThin,
                                 Optional ColorIndex As XlColorIndex = XlColorIndex.xlColorIndexAutomatic, Optional Color As Object = Nothing) As Object
        ' ColorIndex is ignored here, unlike Excel.
        For Each edge In {XlBordersIndex.xlEdgeLeft, XlBordersIndex.xlEdgeTop, XlBordersIndex.xlEdgeBottom, XlBordersIndex.xlEdgeRight}
            Dim b = Borders(edge)
            b.LineStyle = If(LineStyle, XlLineStyle.xlContinuous)
            b.Weight = Weight
            If Color IsNot Nothing Then b.Color = Color
        Next
        Return True
    End Function

    ''' <summary>
    ''' Across is ignored: the whole range always becomes one merged area, even where Excel would
    ''' merge each row separately.
    ''' </summary>
    Public Sub Merge(Optional Across As Object = Nothing)
        _sheet.Merges.RemoveAll(Function(m) m(0) <= R2 AndAlso m(2) >= R1 AndAlso m(1) <= C2 AndAlso m(3) >= C1)
        _sheet.Merges.Add({R1, C1, R2, C2})
    End Sub

    Public ReadOnly Property MergeCells As Object
        Get
            Return _sheet.MergeAt(R1, C1) IsNot Nothing
        End Get
    End Property

    ' ---- sizes (points; a column-width unit is taken as 5.25 points) ----

    Public Property ColumnWidth As Object
        Get
            Return ColWidth(C1)
        End Get
        Set(v As Object)
            For c = C1 To C2
                _sheet.ColumnWidths(c) = CDbl(v)
            Next
        End Set
    End Property

    Public Property RowHeight As Object
        Get
            Return RowHigh(R1)
        End Get
        Set(v As Object)
            ' Heights are set only down to the last filled row, while Excel sets every row of the
            ' range.
            For r = R1 To Math.Min(R2, Math.Max(_sheet.LastRow, R1))
                _sheet.RowHeights(r) = CDbl(v)
            Next
        End Set
    End Property

    Private Function ColWidth(c As Integer) As Double
        Dim w As Double = 8.43
        _sheet.ColumnWidths.TryGetValue(c, w)
        Return w
    End Function

    Private Function RowHigh(r As Integer) As Double
        Dim h As Double = 15
        _sheet.RowHeights.TryGetValue(r, h)
        Return h
    End Function

    Public ReadOnly Property Left As Double
        Get
            Dim x As Double = 0
            For c = 1 To C1 - 1
                x += ColWidth(c) * 5.25
            Next
            Return x
        End Get
    End Property

    Public ReadOnly Property Top As Double
        Get
            Dim y As Double = 0
            For r = 1 To R1 - 1
                y += RowHigh(r)
            Next
            Return y
        End Get
    End Property

    Public ReadOnly Property Width As Double
        Get
            Dim x As Double = 0
            ' Width stops at column 256 and Height at the last filled row, whereas Excel sums
            ' every column or row of the range.
            For c = C1 To Math.Min(C2, 256)
                x += ColWidth(c) * 5.25
            Next
            Return x
        End Get
    End Property

    Public ReadOnly Property Height As Double
        Get
            Dim y As Double = 0
            For r = R1 To Math.Min(R2, Math.Max(_sheet.LastRow, R1))
                y += RowHigh(r)
            Next
            Return y
        End Get
    End Property

    ''' <summary>
    ''' Whole rows get the height of their tallest wrapped text; otherwise each column gets the
    ''' width of its longest text outside merged areas.
    ''' </summary>
    Public Function AutoFit() As Object
        Dim lastR = _sheet.LastRow, lastC = _sheet.LastCol
        ' Sizes come from character counts, not measured text: 15 points per line, and one width
        ' unit per character plus one, up to 255.
        If C1 = 1 AndAlso C2 = Worksheet.MaxCol AndAlso Not (R1 = 1 AndAlso R2 = Worksheet.MaxRow) Then
            For r = R1 To Math.Min(R2, lastR)
                Dim lines As Integer = 1
                For c = 1 To lastC
                    Dim t = _sheet.CellText(r, c)
                    Dim n = t.Split(ControlChars.Lf).Length
                    If CBool(_sheet.GetFormat(r, c, "WrapText", False)) Then n = Math.Max(n, CInt(Math.Ceiling(t.Length / Math.Max(1, ColWidth(c)))))
                    lines = Math.Max(lines, n)
                Next
                _sheet.RowHeights(r) = 15 * lines
            Next
        Else
            For c = C1 To Math.Min(C2, lastC)
                Dim longest As Integer = 0
                For r = Math.Max(R1, 1) To Math.Min(R2, lastR)
                    Dim m = _sheet.MergeAt(r, c)
                    If m IsNot Nothing AndAlso m(3) > m(1) Then Continue For
                    For Each line In _sheet.CellText(r, c).Split(ControlChars.Lf)
                        longest = Math.Max(longest, line.Length)
                    Next
                Next
                If longest > 0 Then _sheet.ColumnWidths(c) = Math.Min(255, longest + 1)
            Next
        End If
        Return True
    End Function

    ''' <summary>The single cells of the range, row by row (filled area only).</summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Dim list As New List(Of Range)
        ' Enumeration stops at the filled area, unlike Excel, which yields every cell of the
        ' range.
        For r = R1 To Math.Min(R2, Math.Max(_sheet.LastRow, R1))
            For c = C1 To Math.Min(C2, Math.Max(_sheet.LastCol, C1))
                list.Add(New Range(_sheet, r, c, r, c))
            Next
        Next
        Return list.GetEnumerator()
    End Function
End Class

''' <summary>Stand-in for Excel's Font: the font settings of a range, kept as set.</summary>
Public Class Font
    Private ReadOnly _range As Range
    Friend Sub New(range As Range)
        _range = range
    End Sub
    Public Property Bold As Object
        Get
            Return _range.GetFormat("Font.Bold", False)
        End Get
        Set(v As Object)
            _range.SetFormat("Font.Bold", CBool(v))
        End Set
    End Property
    Public Property Color As Object
        Get
            Return _range.GetFormat("Font.Color", 0)
        End Get
        Set(v As Object)
            _range.SetFormat("Font.Color", v)
        End Set
    End Property
End Class

''' <summary>Stand-in for Excel's Interior: the fill colour of a range.</summary>
Public Class Interior
    Private ReadOnly _range As Range
    Friend Sub New(range As Range)
        _range = range
    End Sub
    Public Property Color As Object
        Get
            Return _range.GetFormat("Interior.Color", 16777215)
        End Get
        Set(v As Object)
            _range.SetFormat("Interior.Color", v)
        End Set
    End Property
End Class

''' <summary>Stand-in for Excel's Borders: one edge by index, or all edges at once.</summary>
Public Class Borders
    Private ReadOnly _range As Range
    Private Shared ReadOnly Edges As XlBordersIndex() = {XlBordersIndex.xlEdgeLeft, XlBordersIndex.xlEdgeTop, XlBordersIndex.xlEdgeBottom, XlBordersIndex.xlEdgeRight}
    Friend Sub New(range As Range)
        _range = range
    End Sub
    Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
        Get
            Return New Border(_range, Index)
        End Get
    End Property
    Public Property Color As Object
        Get
            ' This getter reads only the left edge. The setters change only the four outer edges,
            ' not the inside borders that Excel's Borders also covers.
            Return Item(XlBordersIndex.xlEdgeLeft).Color
        End Get
        Set(v As Object)
            For Each e In Edges
                Item(e).Color = v
            Next
        End Set
    End Property
    Public Property Weight As Object
        Get
            Return Item(XlBordersIndex.xlEdgeLeft).Weight
        End Get
        Set(v As Object)
            For Each e In Edges
                Item(e).Weight = v
            Next
        End Set
    End Property
End Class

''' <summary>Stand-in for Excel's Border: one edge's line style, weight and colour.</summary>
Public Class Border
    Private ReadOnly _range As Range
    Private ReadOnly _prefix As String
    Friend Sub New(range As Range, index As XlBordersIndex)
        _range = range
        _prefix = "Border." & CInt(index) & "."
    End Sub
    Public Property LineStyle As Object
        Get
            Return _range.GetFormat(_prefix & "LineStyle", XlLineStyle.xlLineStyleNone)
        End Get
        Set(v As Object)
            _range.SetFormat(_prefix & "LineStyle", v)
        End Set
    End Property
    Public Property Weight As Object
        Get
            Return _range.GetFormat(_prefix & "Weight", XlBorderWeight.xlThin)
        End Get
        Set(v As Object)
            _range.SetFormat(_prefix & "Weight", v)
        End Set
    End Property
    Public Property Color As Object
        Get
            Return _range.GetFormat(_prefix & "Color", 0)
        End Get
        Set(v As Object)
            _range.SetFormat(_prefix & "Color", v)
        End Set
    End Property
End Class
