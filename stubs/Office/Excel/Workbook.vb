' Stand-in for the Excel Workbooks, Workbook and Sheets objects (Microsoft.Office.Interop.Excel):
' workbooks kept in memory; SaveAs writes the cells as CSV (.csv / xlCSVWindows), as an HTML table
' (.htm/.html / xlHtml) or as a plain XML of the cells that Workbooks.Open reads back.
Imports System.IO
Imports System.Text
Imports System.Xml.Linq

Public Class Workbooks
    Implements IEnumerable

    Private ReadOnly _app As Application
    Private ReadOnly _list As New List(Of Workbook)

    Friend Sub New(app As Application)
        _app = app
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As Workbook
        Get
            If TypeOf Index Is String Then
                Return _list.First(Function(w) String.Equals(w.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            End If
            Return _list(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>Adds a new workbook with one empty worksheet.</summary>
    Public Function Add(Optional Template As Object = Nothing) As Workbook
        ' The template is ignored and the book always starts with one worksheet. Excel builds the
        ' book from the template, for example a chart sheet.
        Dim wb As New Workbook(_app, "Book" & (_list.Count + 1))
        wb.Sheets.Add()
        _list.Add(wb)
        Return wb
    End Function

    ''' <summary>Opens a file written by Workbook.SaveAs (CSV or the XML of cells).</summary>
    Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
        Dim wb As New Workbook(_app, Path.GetFileName(Filename))
        wb.FullName = Path.GetFullPath(Filename)
        If Path.GetExtension(Filename).Equals(".csv", StringComparison.OrdinalIgnoreCase) Then
            Dim ws = wb.Sheets.Add()
            ws.Name = Path.GetFileNameWithoutExtension(Filename)
            Dim r As Integer = 0
            ' Lines are read one at a time, so a quoted field holding a line break is split across
            ' rows. Excel keeps such a field in one cell.
            For Each line In File.ReadAllLines(Filename)
                r += 1
                Dim c As Integer = 0
                For Each field In SplitCsv(line)
                    c += 1
                    If field <> "" Then ws.SetCell(r, c, CellInput(field))
                Next
            Next
        Else
            For Each xs In XDocument.Load(Filename).Root.Elements("sheet")
                Dim ws = wb.Sheets.Add(After:=If(wb.Sheets.Count > 0, wb.Sheets(wb.Sheets.Count), Nothing))
                ws.Name = xs.@name
                For Each xc In xs.Elements("cell")
                    ws.SetCell(CInt(xc.@r), CInt(xc.@c), CellInput(xc.Value))
                Next
            Next
        End If
        _list.Add(wb)
        Return wb
    End Function

    Friend Sub Remove(wb As Workbook)
        _list.Remove(wb)
    End Sub

    Friend Function ToList() As List(Of Workbook)
        Return New List(Of Workbook)(_list)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.GetEnumerator()
    End Function

    Private Shared Function SplitCsv(line As String) As List(Of String)
        Dim fields As New List(Of String), sb As New StringBuilder(), quoted As Boolean = False
        Dim i As Integer = 0
        While i < line.Length
            Dim ch = line(i)
            If quoted Then
                If ch = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                    sb.Append(""""c) : i += 1
                ElseIf ch = """"c Then
                    quoted = False
                Else
                    sb.Append(ch)
                End If
            ElseIf ch = """"c Then
                quoted = True
            ElseIf ch = ","c Then
                fields.Add(sb.ToString()) : sb.Clear()
            Else
                sb.Append(ch)
            End If
            i += 1
        End While
        fields.Add(sb.ToString())
        Return fields
    End Function
End Class

''' <summary>The close method as the add-in reaches it through the _Workbook interface.</summary>
Public Interface _Workbook
    Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
End Interface

Public Class Workbook
    Implements _Workbook

    Private ReadOnly _app As Application
    Private ReadOnly _sheets As Sheets

    ''' <summary>A workbook of its own Excel, as PowerPoint's chart data keeps one.</summary>
    Public Sub New()
        Me.New(New Application(), "Book1")
        _sheets.Add()
    End Sub

    Friend Sub New(app As Application, bookName As String)
        _app = app
        Name = bookName
        _sheets = New Sheets(Me)
    End Sub

    Public Property Name As String
    Public Property FullName As String

    Public ReadOnly Property Application As Application
        Get
            Return _app
        End Get
    End Property

    Public ReadOnly Property Sheets As Sheets
        Get
            Return _sheets
        End Get
    End Property

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return _sheets
        End Get
    End Property

    Friend ReadOnly Property ActiveSheet As Worksheet
        Get
            Return _sheets.Active
        End Get
    End Property

    ''' <summary>Saves to the file it was last saved as or opened from.</summary>
    Public Sub Save()
        ' A book that was never saved or opened is not written at all, where Excel would save it
        ' under its default name.
        If Not String.IsNullOrEmpty(FullName) Then WriteFile(FullName, Nothing)
    End Sub

    Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                      Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing,
                      Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing,
                      Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing, Optional Local As Object = Nothing)
        ' Only Filename and FileFormat are used; passwords, access mode and the other options are
        ' ignored.
        FullName = Path.GetFullPath(CStr(Filename))
        Name = Path.GetFileName(FullName)
        _format = FileFormat
        WriteFile(FullName, FileFormat)
    End Sub

    Private _format As Object

    Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing) Implements _Workbook.Close
        If _app.RaiseBeforeClose(Me) Then Exit Sub
        ' Without SaveChanges the book closes unsaved and without asking. Excel asks about unsaved
        ' changes when alerts are on.
        If SaveChanges IsNot Nothing AndAlso Not TypeOf SaveChanges Is System.Reflection.Missing AndAlso CBool(SaveChanges) Then
            If Filename IsNot Nothing Then SaveAs(Filename) Else Save()
        End If
        _app.Workbooks.Remove(Me)
    End Sub

    Private Sub WriteFile(fileName As String, fileFormat As Object)
        If fileFormat Is Nothing Then fileFormat = _format
        Dim ext = Path.GetExtension(fileName).ToLowerInvariant()
        If Equals(fileFormat, XlFileFormat.xlCSVWindows) OrElse (fileFormat Is Nothing AndAlso ext = ".csv") Then
            File.WriteAllText(fileName, ActiveSheet.ToCsv(), Encoding.Default)
        ElseIf Equals(fileFormat, XlFileFormat.xlHtml) OrElse (fileFormat Is Nothing AndAlso (ext = ".htm" OrElse ext = ".html")) Then
            Dim sb As New StringBuilder("<html><head><meta charset=""utf-8""><title>" & Net.WebUtility.HtmlEncode(Name) & "</title></head><body>" & vbCrLf)
            For Each ws As Worksheet In _sheets
                If ws.Visible = XlSheetVisibility.xlSheetVisible Then sb.Append(ws.ToHtml())
            Next
            sb.Append("</body></html>")
            File.WriteAllText(fileName, sb.ToString(), Encoding.UTF8)
        Else
            Dim root As New XElement("workbook")
            For Each ws As Worksheet In _sheets
                Dim xs As New XElement("sheet", New XAttribute("name", ws.Name))
                For Each kv In ws.UsedCells()
                    xs.Add(New XElement("cell", New XAttribute("r", kv.Key.Item1), New XAttribute("c", kv.Key.Item2), Convert.ToString(kv.Value, Globalization.CultureInfo.InvariantCulture)))
                Next
                root.Add(xs)
            Next
            root.Save(fileName)
        End If
    End Sub
End Class

''' <summary>The worksheets of a workbook (Workbook.Sheets / Worksheets), in tab order.</summary>
Public Class Sheets
    Implements IEnumerable

    Private ReadOnly _book As Workbook
    Private ReadOnly _list As New List(Of Worksheet)
    Friend Active As Worksheet

    Friend Sub New(book As Workbook)
        _book = book
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    ''' <summary>A sheet by 1-based index or by name.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then
                Dim ws = _list.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                ' Excel raises a COM error for an unknown sheet name, not an ArgumentException.
                If ws Is Nothing Then Throw New ArgumentException("No sheet named " & CStr(Index))
                Return ws
            End If
            Return _list(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>Adds a new sheet before Before, after After, or else before the active sheet.</summary>
    Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Worksheet
        ' Count and Type are ignored, so exactly one worksheet is added on each call.
        Dim n As Integer = _list.Count + 1
        While _list.Any(Function(s) s.Name.Equals("Sheet" & n, StringComparison.OrdinalIgnoreCase))
            n += 1
        End While
        Dim ws As New Worksheet(_book, "Sheet" & n)
        Dim pos As Integer
        If After IsNot Nothing Then
            pos = _list.IndexOf(CType(After, Worksheet)) + 1
        ElseIf Before IsNot Nothing Then
            pos = _list.IndexOf(CType(Before, Worksheet))
        ElseIf Active IsNot Nothing Then
            pos = _list.IndexOf(Active)
        End If
        _list.Insert(pos, ws)
        Active = ws
        Return ws
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.GetEnumerator()
    End Function
End Class
