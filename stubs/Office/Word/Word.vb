' Stand-in for the Microsoft Word object model (Microsoft.Office.Interop.Word) as the reports use
' it: documents in memory that take pasted clipboard text (tab-separated rows become a table) and
' save as plain text or, for .htm/.html, as HTML.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

''' <summary>
''' Application owns one Documents list, and Add puts a Document in it. Range.PasteAndFormat fills
''' the document's paragraph and table lists from the clipboard, and Range.Text and SaveAs read them
''' back. Close removes the document and lets Application raise Quit.
''' </summary>
Public Class Application
    ''' <summary>Raised when Word closes: here, when its last document is closed.</summary>
    Public Event Quit()

    Private ReadOnly _documents As New Documents(Me)

    Public Property Visible As Boolean

    Public ReadOnly Property Version As String
        Get
            ' This value is fixed, unlike Word, which reports the installed version.
            Return "16.0"
        End Get
    End Property

    Public ReadOnly Property Documents As Documents
        Get
            Return _documents
        End Get
    End Property

    Friend Sub DocumentClosed()
        If _documents.Count = 0 Then RaiseEvent Quit()
    End Sub
End Class

Public Class Documents
    Implements IEnumerable

    Private ReadOnly _app As Application
    Friend ReadOnly List As New List(Of Document)

    Friend Sub New(app As Application)
        _app = app
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As Document
        Get
            Return List(CInt(Index) - 1)
        End Get
    End Property

    Public Function Add(Optional Template As Object = Nothing, Optional NewTemplate As Object = Nothing, Optional DocumentType As Object = Nothing, Optional Visible As Object = Nothing) As Document
        ' Template, NewTemplate, DocumentType and Visible are ignored; every document starts
        ' empty.
        Dim doc As New Document(_app)
        List.Add(doc)
        Return doc
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.GetEnumerator()
    End Function
End Class

Public Class Document
    Private ReadOnly _app As Application
    Private ReadOnly _window As New Window()
    Private ReadOnly _content As Range

    Friend Sub New(app As Application)
        _app = app
        _content = New Range(Me)
    End Sub

    Friend ReadOnly Paragraphs As New List(Of String)
    Friend ReadOnly TableList As New List(Of Table)

    Public ReadOnly Property Application As Application
        Get
            Return _app
        End Get
    End Property

    Public ReadOnly Property ActiveWindow As Window
        Get
            Return _window
        End Get
    End Property

    Public ReadOnly Property Content As Range
        Get
            Return _content
        End Get
    End Property

    Public ReadOnly Property Tables(Optional Index As Object = Nothing) As Object
        Get
            Return _content.Tables(Index)
        End Get
    End Property

    ''' <summary>Writes the document: an HTML page for .htm/.html, otherwise plain text (tables tab-separated).</summary>
    Public Sub SaveAs(FileName As Object, Optional FileFormat As Object = Nothing)
        Dim name = CStr(FileName)
        Dim ext = Path.GetExtension(name).ToLowerInvariant()
        ' The format is chosen by the file extension and FileFormat is ignored, unlike Word, which
        ' writes the format that FileFormat names.
        If ext = ".htm" OrElse ext = ".html" Then
            Dim sb As New StringBuilder("<html><head><meta charset=""utf-8""></head><body>" & vbCrLf)
            For Each p In Paragraphs
                sb.Append("<p>").Append(Net.WebUtility.HtmlEncode(p)).Append("</p>").Append(vbCrLf)
            Next
            ' All tables are written after all paragraphs, whatever order they were pasted in.
            For Each t In TableList
                sb.Append("<table border=""1"">")
                For Each row In t.Rows
                    sb.Append("<tr>")
                    For Each cell In row
                        sb.Append("<td>").Append(Net.WebUtility.HtmlEncode(cell)).Append("</td>")
                    Next
                    sb.Append("</tr>").Append(vbCrLf)
                Next
                sb.Append("</table>").Append(vbCrLf)
            Next
            sb.Append("</body></html>")
            File.WriteAllText(name, sb.ToString(), Encoding.UTF8)
        Else
            File.WriteAllText(name, _content.Text, Encoding.UTF8)
        End If
    End Sub

    Public Sub Close(Optional SaveChanges As Object = Nothing)
        _app.Documents.List.Remove(Me)
        _app.DocumentClosed()
    End Sub
End Class

Public Class Window
    Private ReadOnly _view As New View()
    Public Property Visible As Boolean
    Public ReadOnly Property View As View
        Get
            Return _view
        End Get
    End Property
End Class

Public Class View
    Public Property Type As WdViewType = WdViewType.wdNormalView
End Class

''' <summary>The document's content: its text and the tables pasted into it.</summary>
Public Class Range
    Private ReadOnly _doc As Document

    Friend Sub New(doc As Document)
        _doc = doc
    End Sub

    Public ReadOnly Property Text As String
        Get
            Dim sb As New StringBuilder()
            For Each p In _doc.Paragraphs
                sb.Append(p).Append(vbCr)
            Next
            For Each t In _doc.TableList
                For Each row In t.Rows
                    sb.Append(String.Join(vbTab, row)).Append(vbCr)
                Next
            Next
            Return sb.ToString()
        End Get
    End Property

    Public ReadOnly Property Tables(Optional Index As Object = Nothing) As Object
        Get
            If Index Is Nothing Then Return _doc.TableList
            Return _doc.TableList(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>Pastes the clipboard text: tab-separated lines make a table, other lines paragraphs.</summary>
    Public Sub PasteAndFormat(Type As WdRecoveryType)
        ' Type is ignored, and pasted text is appended after what the document already holds
        ' rather than replacing this range as Word does.
        Dim text = If(Clipboard.ContainsText(), Clipboard.GetText(), "")
        Dim lines = text.Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf).Split(ControlChars.Lf)
        ' Cells copied from Excel (text with a CSV copy) paste as a table, even one column wide.
        If text.Contains(vbTab) OrElse Clipboard.ContainsData(DataFormats.CommaSeparatedValue) Then
            _doc.TableList.Add(New Table(lines.Select(Function(l) l.Split(ControlChars.Tab).ToList()).ToList()))
        ElseIf text <> "" Then
            _doc.Paragraphs.AddRange(lines)
        End If
    End Sub

    Public Sub Paste()
        PasteAndFormat(WdRecoveryType.wdFormatOriginalFormatting)
    End Sub
End Class

Public Class Table
    Friend ReadOnly Rows As List(Of List(Of String))
    Private ReadOnly _columns As New Columns()

    Friend Sub New(rows As List(Of List(Of String)))
        Me.Rows = rows
    End Sub

    Public Property AllowAutoFit As Boolean
    Public ReadOnly Property FitBehavior As WdAutoFitBehavior = WdAutoFitBehavior.wdAutoFitFixed

    Public Sub AutoFitBehavior(Behavior As WdAutoFitBehavior)
        _FitBehavior = Behavior
    End Sub

    Public ReadOnly Property Columns As Columns
        Get
            Return _columns
        End Get
    End Property
End Class

Public Class Columns
    Private ReadOnly _borders As New Borders()
    Public ReadOnly Property Borders As Borders
        Get
            Return _borders
        End Get
    End Property
End Class

Public Class Borders
    Private ReadOnly _items As New Dictionary(Of WdBorderType, Border)
    Public Property Shadow As Boolean
    Default Public ReadOnly Property Item(Index As WdBorderType) As Border
        Get
            If Not _items.ContainsKey(Index) Then _items(Index) = New Border()
            Return _items(Index)
        End Get
    End Property
End Class

Public Class Border
    Public Property LineStyle As WdLineStyle = WdLineStyle.wdLineStyleNone
    Public Property LineWidth As WdLineWidth = WdLineWidth.wdLineWidth050pt
    Public Property Color As WdColor = WdColor.wdColorAutomatic
End Class

Public Enum WdAutoFitBehavior
    wdAutoFitFixed = 0
    wdAutoFitContent = 1
    wdAutoFitWindow = 2
End Enum
Public Enum WdBorderType
    wdBorderTop = 1
    wdBorderLeft = 2
    wdBorderBottom = 3
    wdBorderRight = 4
    wdBorderHorizontal = 5
    wdBorderVertical = 6
    wdBorderDiagonalDown = 7
    wdBorderDiagonalUp = 8
End Enum
Public Enum WdColor
    wdColorAutomatic = -1
    wdColorBlack = 0
    wdColorWhite = 16777215
End Enum
Public Enum WdLineStyle
    wdLineStyleNone = 0
    wdLineStyleSingle = 1
End Enum
Public Enum WdLineWidth
    wdLineWidth025pt = 2
    wdLineWidth050pt = 4
End Enum
Public Enum WdRecoveryType
    wdFormatOriginalFormatting = 1
    wdFormatPlainText = 2
End Enum
Public Enum WdViewType
    wdNormalView = 1
    wdWebView = 2
End Enum
