' Stand-in for PowerPoint text (Microsoft.Office.Interop.PowerPoint): TextFrame, TextRange,
' Font, ParagraphFormat, BulletFormat, and the shape's TextFrame2 view (Office core TextFrame2 /
' TextRange2 / Font2). A text frame holds one string, paragraphs split by vbCr as in PowerPoint;
' font and paragraph format are kept for the frame as set. No layout is done: a line is a
' paragraph or a line break (vbVerticalTab).
Imports Microsoft.Office.Core

''' <summary>
''' A TextFrame owns the string and its one Font and ParagraphFormat; each TextRange is a (start,
''' length) window on that string that edits through the frame's SetText. PptTextFrame2,
''' PptTextRange2 and PptFont2 forward the Office core members they override to that same frame,
''' range and font.
''' </summary>
Public Class TextFrame
    Private ReadOnly _shape As Shape
    Friend Text As String = String.Empty

    Friend Sub New(ByVal shape As Shape)
        _shape = shape
    End Sub

    Public ReadOnly Property Parent As Shape
        Get
            Return _shape
        End Get
    End Property

    Friend ReadOnly Property Shape As Shape
        Get
            Return _shape
        End Get
    End Property

    Public ReadOnly Property Font As New Font()
    Public ReadOnly Property ParagraphFormat As New ParagraphFormat()
    Friend ReadOnly ParagraphFormat2 As New ParagraphFormat2()
    Private _frame2 As TextFrame2

    ''' <summary>This frame seen as Office core TextFrame2 (one object a frame, so what is set on it stays).</summary>
    Friend ReadOnly Property Frame2 As TextFrame2
        Get
            If _frame2 Is Nothing Then _frame2 = New PptTextFrame2(Me)
            Return _frame2
        End Get
    End Property
    Public Property AutoSize As PpAutoSize = PpAutoSize.ppAutoSizeNone
    Public Property WordWrap As MsoTriState = MsoTriState.msoTrue
    Public Property MarginLeft As Single = 7.2F
    Public Property MarginRight As Single = 7.2F
    Public Property MarginTop As Single = 3.6F
    Public Property MarginBottom As Single = 3.6F
    Public Property HorizontalAnchor As MsoHorizontalAnchor = MsoHorizontalAnchor.msoAnchorNone
    Public Property VerticalAnchor As MsoVerticalAnchor = MsoVerticalAnchor.msoAnchorTop
    Public Property Orientation As MsoTextOrientation = MsoTextOrientation.msoTextOrientationHorizontal

    Public ReadOnly Property HasText As MsoTriState
        Get
            Return If(Text.Length > 0, MsoTriState.msoTrue, MsoTriState.msoFalse)
        End Get
    End Property

    Public ReadOnly Property TextRange As TextRange
        Get
            Return New TextRange(Me, 0, Text.Length, TextUnit.All)
        End Get
    End Property

    Public Sub DeleteText()
        SetText(0, Text.Length, String.Empty)
    End Sub

    Friend Sub SetText(ByVal start As Integer, ByVal length As Integer, ByVal value As String)
        value = If(value, String.Empty).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
        Text = Text.Substring(0, start) & value & Text.Substring(start + length)
        If _shape.Parent IsNot Nothing Then _shape.Parent.Presentation.MarkDirty()
        ' Shape-to-fit height is recomputed only here, when the text changes: paragraphs plus line
        ' breaks, times 1.2 × font size, plus the top and bottom margins. For example, two
        ' paragraphs at size 18 give 2 × 21.6 + 7.2 = 50.4. A later font or margin change does not
        ' resize the shape, and wrapped lines are not counted. PowerPoint refits the shape on such
        ' changes too.
        If AutoSize = PpAutoSize.ppAutoSizeShapeToFitText AndAlso _shape.ParentCell Is Nothing Then
            Dim lines = Math.Max(1, Text.Split(vbCr(0), ChrW(11)).Length)
            _shape.Height = lines * Font.Size * 1.2F + MarginTop + MarginBottom
        End If
    End Sub
End Class

Friend Enum TextUnit
    All
    Paragraph
    Line
    Sentence
    Word
    Run
    Character
End Enum

''' <summary>A piece of a text frame's text: Start (0-based) and Length; Count counts the units it was
''' taken as (paragraphs, lines, ...).</summary>
Public Class TextRange
    Implements IEnumerable

    Private ReadOnly _frame As TextFrame
    Private ReadOnly _start As Integer
    Private _length As Integer
    Private ReadOnly _unit As TextUnit

    Friend Sub New(ByVal frame As TextFrame, ByVal start As Integer, ByVal length As Integer, ByVal unit As TextUnit)
        _frame = frame
        _start = Math.Min(start, frame.Text.Length)
        _length = Math.Max(0, Math.Min(length, frame.Text.Length - _start))
        _unit = unit
    End Sub

    Public Property Text As String
        Get
            Return _frame.Text.Substring(_start, Math.Min(_length, _frame.Text.Length - _start))
        End Get
        Set(value As String)
            _frame.SetText(_start, Math.Min(_length, _frame.Text.Length - _start), value)
            _length = If(value, String.Empty).Replace(vbCrLf, vbCr).Length
        End Set
    End Property

    Public ReadOnly Property Start As Integer
        Get
            Return _start + 1
        End Get
    End Property

    Public ReadOnly Property Length As Integer
        Get
            Return _length
        End Get
    End Property

    Public ReadOnly Property Font As Font
        Get
            ' Setting a property on this font changes it for the frame's whole text, not just this
            ' range. PowerPoint would format only the range's characters.
            Return _frame.Font
        End Get
    End Property

    Public ReadOnly Property ParagraphFormat As ParagraphFormat
        Get
            Return _frame.ParagraphFormat
        End Get
    End Property

    Public ReadOnly Property Parent As TextFrame
        Get
            Return _frame
        End Get
    End Property

    ''' <summary>The number of units (paragraphs, lines, ...) in this range.</summary>
    Public ReadOnly Property Count As Integer
        Get
            Return Pieces(If(_unit = TextUnit.All, TextUnit.Character, _unit)).Count
        End Get
    End Property

    ''' <summary>Splits this range into pieces of a unit: (start, length) pairs relative to the frame.</summary>
    Private Function Pieces(ByVal unit As TextUnit) As List(Of Integer())
        Dim t = Text
        Dim result As New List(Of Integer())
        Select Case unit
            Case TextUnit.Character
                For i = 0 To t.Length - 1
                    result.Add({_start + i, 1})
                Next
            Case TextUnit.Run, TextUnit.All
                If t.Length > 0 Then result.Add({_start, t.Length})
            Case Else
                Dim seps As Char()
                Select Case unit
                    Case TextUnit.Paragraph : seps = {vbCr(0)}
                    Case TextUnit.Line : seps = {vbCr(0), ChrW(11)}
                    Case TextUnit.Sentence : seps = {"."c, "!"c, "?"c, vbCr(0)}
                    Case Else : seps = {" "c, vbCr(0), ChrW(11), vbTab(0)}
                End Select
                Dim pieceStart = 0
                For i = 0 To t.Length - 1
                    If seps.Contains(t(i)) Then
                        ' the separator belongs to the piece it ends (then any spaces after a sentence or word)
                        Dim pieceEnd = i + 1
                        If unit = TextUnit.Sentence OrElse unit = TextUnit.Word Then
                            While pieceEnd < t.Length AndAlso t(pieceEnd) = " "c
                                pieceEnd += 1
                            End While
                        End If
                        result.Add({_start + pieceStart, pieceEnd - pieceStart})
                        pieceStart = pieceEnd
                        i = pieceEnd - 1
                    End If
                Next
                If pieceStart < t.Length OrElse (unit = TextUnit.Paragraph AndAlso (t.Length = 0 OrElse t.EndsWith(vbCr))) Then
                    If Not (unit = TextUnit.Paragraph AndAlso t.Length > 0 AndAlso pieceStart = t.Length AndAlso _start + t.Length < _frame.Text.Length) Then
                        result.Add({_start + pieceStart, t.Length - pieceStart})
                    End If
                End If
                If unit <> TextUnit.Paragraph Then result.RemoveAll(Function(p) p(1) = 0)
        End Select
        Return result
    End Function

    Private Function Take(ByVal unit As TextUnit, ByVal first As Integer, ByVal count As Integer) As TextRange
        Dim all = Pieces(unit)
        If first < 0 Then
            Return New TextRange(_frame, _start, _length, unit)
        End If
        If count < 1 Then count = 1
        If first < 1 OrElse first > all.Count Then
            ' past the end: an empty range at the end, as PowerPoint gives
            Return New TextRange(_frame, _start + _length, 0, unit)
        End If
        Dim lastPiece = all(Math.Min(all.Count, first + count - 1) - 1)
        Return New TextRange(_frame, all(first - 1)(0), lastPiece(0) + lastPiece(1) - all(first - 1)(0), unit)
    End Function

    Public Function Paragraphs(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
        Return Take(TextUnit.Paragraph, Start, Length)
    End Function

    Public Function Lines(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
        Return Take(TextUnit.Line, Start, Length)
    End Function

    Public Function Sentences(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
        Return Take(TextUnit.Sentence, Start, Length)
    End Function

    Public Function Words(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
        Return Take(TextUnit.Word, Start, Length)
    End Function

    Public Function Runs(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
        Return Take(TextUnit.Run, Start, Length)
    End Function

    Public Function Characters(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
        Return Take(TextUnit.Character, Start, Length)
    End Function

    Public Function InsertAfter(Optional ByVal NewText As String = "") As TextRange
        Dim at = _start + _length
        _frame.SetText(at, 0, NewText)
        Dim added = If(NewText, String.Empty).Replace(vbCrLf, vbCr).Length
        _length += added
        Return New TextRange(_frame, at, added, TextUnit.All)
    End Function

    Public Function InsertBefore(Optional ByVal NewText As String = "") As TextRange
        _frame.SetText(_start, 0, NewText)
        Dim added = If(NewText, String.Empty).Replace(vbCrLf, vbCr).Length
        _length += added
        Return New TextRange(_frame, _start, added, TextUnit.All)
    End Function

    Public Function Replace(ByVal FindWhat As String, ByVal ReplaceWhat As String, Optional ByVal After As Integer = 0,
                            Optional ByVal MatchCase As MsoTriState = MsoTriState.msoFalse, Optional ByVal WholeWords As MsoTriState = MsoTriState.msoFalse) As TextRange
        ' WholeWords is ignored, so a match inside a longer word is replaced too, unlike
        ' PowerPoint.
        Dim i = Text.IndexOf(FindWhat, After, If(MatchCase = MsoTriState.msoFalse, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal))
        If i < 0 Then Return Nothing
        _frame.SetText(_start + i, FindWhat.Length, ReplaceWhat)
        _length += ReplaceWhat.Length - FindWhat.Length
        Return New TextRange(_frame, _start + i, ReplaceWhat.Length, TextUnit.All)
    End Function

    Public Sub Delete()
        Text = String.Empty
    End Sub

    Public Function [Select]() As TextRange
        _frame.Shape.Select()
        Return Me
    End Function

    ''' <summary>The top of the range's first line: the shape's top, its margin and the lines before.</summary>
    Public ReadOnly Property BoundTop As Single
        Get
            ' The bounds come from counting line breaks and using 1.2 × font size, not from
            ' laid-out text. Wrapped lines, spacing and alignment do not move them as they would
            ' in PowerPoint, and BoundLeft and BoundWidth always span the frame inside its
            ' margins.
            Dim linesBefore = _frame.Text.Substring(0, _start).Count(Function(ch) ch = vbCr(0) OrElse ch = ChrW(11))
            Return _frame.Shape.Top + _frame.MarginTop + linesBefore * _frame.Font.Size * 1.2F
        End Get
    End Property

    Public ReadOnly Property BoundLeft As Single
        Get
            Return _frame.Shape.Left + _frame.MarginLeft
        End Get
    End Property

    Public ReadOnly Property BoundHeight As Single
        Get
            Return Math.Max(1, Lines().Count) * _frame.Font.Size * 1.2F
        End Get
    End Property

    Public ReadOnly Property BoundWidth As Single
        Get
            Return _frame.Shape.Width - _frame.MarginLeft - _frame.MarginRight
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Dim unit = If(_unit = TextUnit.All, TextUnit.Character, _unit)
        Return Pieces(unit).Select(Function(p) New TextRange(_frame, p(0), p(1), unit)).ToList().GetEnumerator()
    End Function
End Class

Public Class Font
    Public Property Name As String = "Calibri"
    Public Property Size As Single = 18
    Public Property Bold As MsoTriState = MsoTriState.msoFalse
    Public Property Italic As MsoTriState = MsoTriState.msoFalse
    Public Property Underline As MsoTriState = MsoTriState.msoFalse
    Public Property Shadow As MsoTriState = MsoTriState.msoFalse
    Public Property Emboss As MsoTriState = MsoTriState.msoFalse
    Public ReadOnly Property Color As New ColorFormat()
End Class

Public Class ParagraphFormat
    Public Property Alignment As PpParagraphAlignment = PpParagraphAlignment.ppAlignLeft
    Public Property SpaceBefore As Single
    Public Property SpaceAfter As Single
    Public Property SpaceWithin As Single = 1
    Public Property LineRuleBefore As MsoTriState = MsoTriState.msoTrue
    Public Property LineRuleAfter As MsoTriState = MsoTriState.msoTrue
    Public Property LineRuleWithin As MsoTriState = MsoTriState.msoTrue
    Public ReadOnly Property Bullet As New BulletFormat()
End Class

Public Class BulletFormat
    Public Property Visible As MsoTriState = MsoTriState.msoFalse
    Public Property Type As PpBulletType = PpBulletType.ppBulletNone
    Public Property Style As PpNumberedBulletStyle = PpNumberedBulletStyle.ppBulletArabicPeriod
    Public Property StartValue As Integer = 1
    Public Property Character As Integer = 8226
End Class

''' <summary>The shape's text seen as Office core TextFrame2: the same text, font size and margins.</summary>
Friend Class PptTextFrame2
    Inherits TextFrame2

    Private ReadOnly _frame As TextFrame

    Sub New(ByVal frame As TextFrame)
        _frame = frame
    End Sub

    Public Overrides Property MarginBottom As Single
        Get
            Return _frame.MarginBottom
        End Get
        Set(value As Single)
            If _frame IsNot Nothing Then _frame.MarginBottom = value
        End Set
    End Property

    Public Overrides Property MarginLeft As Single
        Get
            Return _frame.MarginLeft
        End Get
        Set(value As Single)
            If _frame IsNot Nothing Then _frame.MarginLeft = value
        End Set
    End Property

    Public Overrides Property MarginRight As Single
        Get
            Return _frame.MarginRight
        End Get
        Set(value As Single)
            If _frame IsNot Nothing Then _frame.MarginRight = value
        End Set
    End Property

    Public Overrides Property MarginTop As Single
        Get
            Return _frame.MarginTop
        End Get
        Set(value As Single)
            If _frame IsNot Nothing Then _frame.MarginTop = value
        End Set
    End Property

    Public Overrides ReadOnly Property TextRange As TextRange2
        Get
            Return New PptTextRange2(_frame.TextRange)
        End Get
    End Property
End Class

Friend Class PptTextRange2
    Inherits TextRange2

    Private ReadOnly _range As TextRange

    Sub New(ByVal range As TextRange)
        _range = range
    End Sub

    Public Overrides Property Text As String
        Get
            Return _range.Text
        End Get
        Set(value As String)
            If _range IsNot Nothing Then _range.Text = value
        End Set
    End Property

    Public Overrides ReadOnly Property Font As Font2
        Get
            Return New PptFont2(_range.Font)
        End Get
    End Property

    Public Overrides ReadOnly Property ParagraphFormat As ParagraphFormat2
        Get
            Return _range.Parent.ParagraphFormat2
        End Get
    End Property

    Public Overrides ReadOnly Property Count As Integer
        Get
            Return _range.Count
        End Get
    End Property

    Public Overrides Function Lines(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange2
        Return New PptTextRange2(_range.Lines(Start, Length))
    End Function
End Class

Friend Class PptFont2
    Inherits Font2

    Private ReadOnly _font As Font

    Sub New(ByVal font As Font)
        _font = font
    End Sub

    Public Overrides Property Size As Single
        Get
            Return _font.Size
        End Get
        Set(value As Single)
            If _font IsNot Nothing Then _font.Size = value
        End Set
    End Property

    Public Overrides Property Bold As MsoTriState
        Get
            Return _font.Bold
        End Get
        Set(value As MsoTriState)
            If _font IsNot Nothing Then _font.Bold = value
        End Set
    End Property

    Public Overrides Property Name As String
        Get
            Return _font.Name
        End Get
        Set(value As String)
            If _font IsNot Nothing Then _font.Name = value
        End Set
    End Property
End Class
