' Stand-in for the Excel Worksheet object and its page setup (Microsoft.Office.Interop.Excel):
' a sheet of cells kept in memory with the formats, column widths, row heights, merged areas,
' page breaks and charts set on it, written out as CSV or an HTML table when the workbook is saved.
Imports System.Globalization
Imports System.Text

Public Class Worksheet
    Friend Const MaxRow As Integer = 1048576
    Friend Const MaxCol As Integer = 16384

    Private ReadOnly _book As Workbook
    Private ReadOnly _cells As New Dictionary(Of Long, Object)
    ''' <summary>Formats in the order they were set; the last one covering a cell wins.</summary>
    Friend ReadOnly Formats As New List(Of FormatEntry)
    Friend ReadOnly ColumnWidths As New Dictionary(Of Integer, Double)
    Friend ReadOnly RowHeights As New Dictionary(Of Integer, Double)
    Friend ReadOnly Merges As New List(Of Integer())
    Private ReadOnly _pageSetup As New PageSetup()
    Private ReadOnly _pageBreaks As New HPageBreaks()
    Private ReadOnly _charts As ChartObjects

    ''' <summary>A sheet on its own, outside any workbook.</summary>
    Public Sub New()
        Me.New(Nothing, "Sheet1")
    End Sub

    Friend Sub New(book As Workbook, sheetName As String)
        _book = book
        Name = sheetName
        _charts = New ChartObjects(Me)
    End Sub

    Public Property Name As String
    Public Property Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
    Public Property DisplayPageBreaks As Boolean

    Public ReadOnly Property Parent As Workbook
        Get
            Return _book
        End Get
    End Property

    Public ReadOnly Property Application As Application
        Get
            Return If(_book Is Nothing, Nothing, _book.Application)
        End Get
    End Property

    Public ReadOnly Property PageSetup As PageSetup
        Get
            Return _pageSetup
        End Get
    End Property

    Public ReadOnly Property HPageBreaks As HPageBreaks
        Get
            Return _pageBreaks
        End Get
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1, MaxRow, MaxCol)
        End Get
    End Property

    ''' <summary>All columns, or the columns named by a number or letters such as "A:I".</summary>
    Public ReadOnly Property Columns(Optional Index As Object = Nothing) As Range
        Get
            If Index Is Nothing Then Return Cells
            If TypeOf Index Is String Then
                Dim s = CStr(Index)
                If Not s.Contains(":") Then s &= ":" & s
                Return Range(s)
            End If
            Return New Range(Me, 1, CInt(Index), MaxRow, CInt(Index))
        End Get
    End Property

    Public ReadOnly Property Rows(Optional Index As Object = Nothing) As Range
        Get
            If Index Is Nothing Then Return Cells
            If TypeOf Index Is String Then
                Dim s = CStr(Index)
                If Not s.Contains(":") Then s &= ":" & s
                Return Range(s)
            End If
            Return New Range(Me, CInt(Index), 1, CInt(Index), MaxCol)
        End Get
    End Property

    ''' <summary>The range of an address ("A1", "A1:I1", "A:I", "=Sheet1!$A$1:$B$4") or of two corners.</summary>
    Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
        Get
            Dim a = ToRange(Cell1)
            If Cell2 Is Nothing Then Return a
            Dim b = ToRange(Cell2)
            Return New Range(Me, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
        End Get
    End Property

    ''' <summary>The chart collection, or one chart by its 1-based index.</summary>
    Public Function ChartObjects(Optional Index As Object = Nothing) As Object
        If Index Is Nothing OrElse TypeOf Index Is System.Reflection.Missing Then Return _charts
        Return _charts.Item(Index)
    End Function

    ''' <summary>
    ''' Replace is ignored and the call only activates the sheet, whereas in Excel, Select with
    ''' Replace set to False adds this sheet to the sheets already selected.
    ''' </summary>
    Public Sub [Select](Optional Replace As Object = Nothing)
        Activate()
    End Sub

    Public Sub Activate()
        If _book IsNot Nothing Then _book.Sheets.Active = Me
    End Sub

    Private Function ToRange(cell As Object) As Range
        If TypeOf cell Is Range Then Return CType(cell, Range)
        Dim s = CStr(cell).Replace("$", "").TrimStart("="c)
        ' Everything up to the last "!" is dropped, so an address that names another sheet still
        ' resolves on this one, whereas Excel's Worksheet.Range fails for a reference to a
        ' different sheet.
        If s.Contains("!") Then s = s.Substring(s.LastIndexOf("!"c) + 1)
        Dim parts = s.Split(":"c)
        Dim p1 = ParseRef(parts(0)), p2 = ParseRef(parts(parts.Length - 1))
        Return New Range(Me, If(p1(0) = 0, 1, p1(0)), If(p1(1) = 0, 1, p1(1)), If(p2(0) = 0, MaxRow, p2(0)), If(p2(1) = 0, MaxCol, p2(1)))
    End Function

    ''' <summary>Row and column of a reference such as "B12" (0 where the part is absent).</summary>
    Private Shared Function ParseRef(s As String) As Integer()
        Dim col As Integer = 0, row As Integer = 0
        For Each ch In s.Trim().ToUpperInvariant()
            If Char.IsLetter(ch) Then
                col = col * 26 + (AscW(ch) - AscW("A"c) + 1)
            ElseIf Char.IsDigit(ch) Then
                row = row * 10 + (AscW(ch) - AscW("0"c))
            Else
                Throw New ArgumentException("Bad cell reference: " & s)
            End If
        Next
        Return {row, col}
    End Function

    Friend Shared Function ColumnNumber(letters As String) As Integer
        Return ParseRef(letters)(1)
    End Function

    Friend Shared Function ColumnLetters(col As Integer) As String
        Dim s As String = ""
        While col > 0
            s = ChrW(AscW("A"c) + (col - 1) Mod 26) & s
            col = (col - 1) \ 26
        End While
        Return s
    End Function

    ' ---- cell store ----

    Private Shared Function Key(r As Integer, c As Integer) As Long
        Return CLng(r) * 100000L + c
    End Function

    Friend Function GetCell(r As Integer, c As Integer) As Object
        Dim v As Object = Nothing
        _cells.TryGetValue(Key(r, c), v)
        Return v
    End Function

    Friend Sub SetCell(r As Integer, c As Integer, v As Object)
        If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "") Then
            _cells.Remove(Key(r, c))
        Else
            _cells(Key(r, c)) = v
        End If
    End Sub

    Friend Sub ClearCells(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
        For Each k In _cells.Keys.ToList()
            Dim r = CInt(k \ 100000L), c = CInt(k Mod 100000L)
            If r >= r1 AndAlso r <= r2 AndAlso c >= c1 AndAlso c <= c2 Then _cells.Remove(k)
        Next
    End Sub

    ''' <summary>The filled cells as ((row, column), value), by row then column.</summary>
    Friend Function UsedCells() As List(Of KeyValuePair(Of Tuple(Of Integer, Integer), Object))
        Return _cells.OrderBy(Function(kv) kv.Key).Select(Function(kv) New KeyValuePair(Of Tuple(Of Integer, Integer), Object)(Tuple.Create(CInt(kv.Key \ 100000L), CInt(kv.Key Mod 100000L)), kv.Value)).ToList()
    End Function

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

    ' ---- formats ----

    Friend Function GetFormat(r As Integer, c As Integer, name As String, defaultValue As Object) As Object
        For i = Formats.Count - 1 To 0 Step -1
            Dim f = Formats(i)
            If r >= f.R1 AndAlso r <= f.R2 AndAlso c >= f.C1 AndAlso c <= f.C2 Then
                If f.Name = name Then Return f.Value
                If f.Name = "*" Then Return defaultValue
            End If
        Next
        Return defaultValue
    End Function

    Friend Function MergeAt(r As Integer, c As Integer) As Integer()
        For Each m In Merges
            If r >= m(0) AndAlso r <= m(2) AndAlso c >= m(1) AndAlso c <= m(3) Then Return m
        Next
        Return Nothing
    End Function

    ''' <summary>The text a cell shows: its value in its number format.</summary>
    Friend Function CellText(r As Integer, c As Integer) As String
        Dim v = GetCell(r, c)
        If v Is Nothing Then Return ""
        ' Only formulas that Evaluate recognises get a value, and any other formula is shown as
        ' its own text, whereas Excel calculates every formula it accepts.
        If TypeOf v Is String AndAlso CStr(v).StartsWith("=") Then v = Evaluate(CStr(v))
        Dim fmt = CStr(GetFormat(r, c, "NumberFormat", "General"))
        If (TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Decimal) AndAlso fmt <> "General" AndAlso fmt <> "@" Then
            ' The number format goes to .NET's Double.ToString as a custom format string, so
            ' Excel-only parts of a format code, such as [Red] or date codes, do not display as
            ' they would in Excel.
            Return CDbl(v).ToString(fmt, CultureInfo.CurrentCulture)
        End If
        Return Convert.ToString(v, CultureInfo.CurrentCulture)
    End Function

    ''' <summary>The value of the formulas the add-in writes: =SUM(range) and =COUNTIF(range,"text"); other text stays.</summary>
    Private Function Evaluate(formula As String) As Object
        Dim m = RegularExpressions.Regex.Match(formula, "^=(SUM|COUNTIF)\(([A-Z]+[0-9]+:[A-Z]+[0-9]+)(?:,""(.*)"")?\)$", RegularExpressions.RegexOptions.IgnoreCase)
        If Not m.Success Then Return formula
        Dim a = Range(m.Groups(2).Value)
        Dim values = (From r In Enumerable.Range(a.R1, a.R2 - a.R1 + 1) From c In Enumerable.Range(a.C1, a.C2 - a.C1 + 1) Select GetCell(r, c)).ToList()
        If m.Groups(1).Value.ToUpperInvariant() = "SUM" Then Return values.Where(Function(v) TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Decimal).Sum(Function(v) CDbl(v))
        ' COUNTIF here counts only the cells whose text equals the criterion, ignoring case,
        ' whereas Excel also reads comparison operators and the * and ? wildcards in the
        ' criterion.
        Return CDbl(values.Where(Function(v) String.Equals(Convert.ToString(v), m.Groups(3).Value, StringComparison.OrdinalIgnoreCase)).Count())
    End Function

    Friend Function ToCsv() As String
        Dim sb As New StringBuilder()
        Dim lastC = LastCol
        For r = 1 To LastRow
            For c = 1 To lastC
                If c > 1 Then sb.Append(","c)
                Dim t = CellText(r, c)
                If t.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then t = """" & t.Replace("""", """""") & """"
                sb.Append(t)
            Next
            sb.Append(vbCrLf)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>The used cells as an HTML table: merged areas span, bold, alignment and fill as set.</summary>
    Friend Function ToHtml() As String
        Dim sb As New StringBuilder()
        sb.AppendFormat("<h3>{0}</h3>{1}<table border=""1"" cellspacing=""0"" cellpadding=""2"">{1}", Net.WebUtility.HtmlEncode(Name), vbCrLf)
        Dim lastC = Math.Max(LastCol, Merges.Select(Function(m) Math.Min(m(3), LastCol + 1)).DefaultIfEmpty(0).Max())
        For r = 1 To LastRow
            sb.Append("<tr>")
            For c = 1 To lastC
                Dim m = MergeAt(r, c)
                If m IsNot Nothing AndAlso (m(0) <> r OrElse m(1) <> c) Then Continue For
                sb.Append("<td")
                If m IsNot Nothing Then
                    If m(3) > m(1) Then sb.AppendFormat(" colspan=""{0}""", Math.Min(m(3), lastC) - m(1) + 1)
                    If m(2) > m(0) Then sb.AppendFormat(" rowspan=""{0}""", m(2) - m(0) + 1)
                End If
                Dim style As New StringBuilder()
                If CBool(GetFormat(r, c, "Font.Bold", False)) Then style.Append("font-weight:bold;")
                Dim align = GetFormat(r, c, "HorizontalAlignment", Nothing)
                If align IsNot Nothing Then
                    Select Case CInt(align)
                        Case Constants.xlCenter : style.Append("text-align:center;")
                        Case Constants.xlRight : style.Append("text-align:right;")
                        Case Constants.xlLeft : style.Append("text-align:left;")
                    End Select
                End If
                Dim fill = GetFormat(r, c, "Interior.Color", Nothing)
                If fill IsNot Nothing Then style.Append("background:" & CssColor(fill) & ";")
                Dim color = GetFormat(r, c, "Font.Color", Nothing)
                If color IsNot Nothing Then style.Append("color:" & CssColor(color) & ";")
                If style.Length > 0 Then sb.AppendFormat(" style=""{0}""", style)
                sb.Append(">").Append(Net.WebUtility.HtmlEncode(CellText(r, c))).Append("</td>")
            Next
            sb.Append("</tr>").Append(vbCrLf)
        Next
        sb.Append("</table>").Append(vbCrLf)
        Return sb.ToString()
    End Function

    ''' <summary>An Excel colour number (red in the low byte) as a CSS colour.</summary>
    Private Shared Function CssColor(value As Object) As String
        Dim v = CInt(value)
        Return String.Format("#{0:X2}{1:X2}{2:X2}", v And &HFF, (v >> 8) And &HFF, (v >> 16) And &HFF)
    End Function
End Class

''' <summary>One format set on a rectangle of cells; Name "*" stands for ClearFormats.</summary>
Friend Class FormatEntry
    Public R1, C1, R2, C2 As Integer
    Public Name As String
    Public Value As Object
End Class

''' <summary>Stand-in for Excel's PageSetup: the print settings as set.</summary>
Public Class PageSetup
    Private ReadOnly _rightHeaderPicture As New Graphic()
    Public Property LeftMargin As Double
    Public Property RightMargin As Double
    Public Property TopMargin As Double
    Public Property BottomMargin As Double
    Public Property HeaderMargin As Double
    Public Property FooterMargin As Double
    Public Property CenterHorizontally As Boolean
    Public Property CenterVertically As Boolean
    Public Property LeftHeader As String = ""
    Public Property RightHeader As String = ""
    Public Property LeftFooter As String = ""
    Public Property CenterFooter As String = ""
    Public Property RightFooter As String = ""
    Public Property Orientation As XlPageOrientation = XlPageOrientation.xlPortrait
    Public Property Zoom As Object = 100
    Public Property FitToPagesWide As Object = 1
    Public ReadOnly Property RightHeaderPicture As Graphic
        Get
            Return _rightHeaderPicture
        End Get
    End Property
End Class

''' <summary>Stand-in for Excel's Graphic: a header picture's file and size.</summary>
Public Class Graphic
    Public Property Filename As String = ""
    Public Property Height As Double
    Public Property Width As Double
End Class

''' <summary>Stand-in for Excel's HPageBreaks: the rows before which a page break was added.</summary>
Public Class HPageBreaks
    Private ReadOnly _rows As New List(Of Integer)

    Public ReadOnly Property Count As Integer
        Get
            Return _rows.Count
        End Get
    End Property

    Public Function Add(Before As Range) As Object
        ' A row that already holds a break is not added twice, and the row number is returned
        ' where Excel returns an HPageBreak object.
        If Not _rows.Contains(Before.R1) Then _rows.Add(Before.R1)
        Return Before.R1
    End Function
End Class

''' <summary>Turns typed text into a cell value as Excel does: numbers and percentages become Doubles.</summary>
Friend Module CellInputs
    Friend Function CellInput(v As Object) As Object
        If Not TypeOf v Is String Then Return v
        Dim s = CStr(v).Trim()
        Dim d As Double
        If s.EndsWith("%") AndAlso Double.TryParse(s.TrimEnd("%"c), NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return d / 100
        ' Only numbers and percentages are recognised, so text that Excel would take as a date or
        ' time stays a String here.
        If s <> "" AndAlso Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return d
        Return v
    End Function
End Module
