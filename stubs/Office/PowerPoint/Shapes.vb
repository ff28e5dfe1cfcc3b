' Stand-in for the PowerPoint shape objects (Microsoft.Office.Interop.PowerPoint): Shapes, Shape,
' ShapeRange, GroupShapes, the fill/line/shadow/3-D/text-effect formats, OLEFormat, and tables
' (Table, Cell, Rows, Columns). Shapes live in memory on their slide, in z-order.
Imports Microsoft.Office.Core

Public Class Shapes
    Implements IEnumerable

    Private ReadOnly _slide As Slide
    Friend ReadOnly List As New List(Of Shape)
    Private _nextId As Integer = 2

    Friend Sub New(ByVal slide As Slide)
        _slide = slide
    End Sub

    Public ReadOnly Property Parent As Slide
        Get
            Return _slide
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    ''' <summary>By 1-based index or by name; an unknown name throws, as PowerPoint does.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Shape
        Get
            If TypeOf Index Is String Then
                Dim found = List.FirstOrDefault(Function(s) s.Name = CStr(Index))
                If found Is Nothing Then Throw New ArgumentException("The item with the specified name wasn't found: " & CStr(Index))
                Return found
            End If
            Dim i = CInt(Index)
            If i < 1 OrElse i > List.Count Then Throw New ArgumentOutOfRangeException("Index", "Shapes.Item: index out of range (" & i & ")")
            Return List(i - 1)
        End Get
    End Property

    ''' <summary>The title placeholder; throws when the slide has none.</summary>
    Public ReadOnly Property Title As Shape
        Get
            Dim found = List.FirstOrDefault(Function(s) s.PlaceholderType = PpPlaceholderType.ppPlaceholderTitle)
            If found Is Nothing Then Throw New InvalidOperationException("The slide has no title placeholder.")
            Return found
        End Get
    End Property

    Public ReadOnly Property HasTitle As MsoTriState
        Get
            Return If(List.Any(Function(s) s.PlaceholderType = PpPlaceholderType.ppPlaceholderTitle), MsoTriState.msoTrue, MsoTriState.msoFalse)
        End Get
    End Property

    Friend Function NewShape(ByVal type As MsoShapeType, ByVal baseName As String, ByVal left As Single, ByVal top As Single,
                             ByVal width As Single, ByVal height As Single, Optional ByVal id As Integer = 0) As Shape
        If id = 0 Then id = _nextId
        _nextId = Math.Max(_nextId, id + 1)
        Dim sh As New Shape(_slide, type, id) With {.Name = baseName & " " & (id - 1), .Left = left, .Top = top, .Width = width, .Height = height}
        List.Add(sh)
        _slide.Presentation.MarkDirty()
        Return sh
    End Function

    Friend Sub AddPlaceholderShape(ByVal type As PpPlaceholderType, ByVal baseName As String, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single)
        Dim sh = NewShape(MsoShapeType.msoPlaceholder, baseName, left, top, width, height)
        sh.PlaceholderType = type
        sh.Fill.Visible = MsoTriState.msoFalse
        sh.Line.Visible = MsoTriState.msoFalse
        If type = PpPlaceholderType.ppPlaceholderTitle Then sh.TextFrame.TextRange.Font.Size = 44 Else sh.TextFrame.TextRange.Font.Size = 28
    End Sub

    Public Function AddShape(ByVal Type As MsoAutoShapeType, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
        Dim baseName = Type.ToString().Replace("msoShape", "")
        Dim sh = NewShape(MsoShapeType.msoAutoShape, baseName, Left, Top, Width, Height)
        sh.AutoShapeType = Type
        Return sh
    End Function

    Public Function AddTextbox(ByVal Orientation As MsoTextOrientation, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
        Dim sh = NewShape(MsoShapeType.msoTextBox, "TextBox", Left, Top, Width, Height)
        sh.Fill.Visible = MsoTriState.msoFalse
        sh.Line.Visible = MsoTriState.msoFalse
        sh.TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
        sh.TextFrame.Orientation = Orientation
        Return sh
    End Function

    ''' <summary>A picture from a file (which must exist); a size of -1 takes the picture's own size in points.</summary>
    Public Function AddPicture(ByVal FileName As String, ByVal LinkToFile As MsoTriState, ByVal SaveWithDocument As MsoTriState,
                               ByVal Left As Single, ByVal Top As Single, Optional ByVal Width As Single = -1, Optional ByVal Height As Single = -1) As Shape
        ' LinkToFile and SaveWithDocument are ignored in this stub, and the picture is always kept
        ' as a file path. PowerPoint uses them to choose between linking the picture and embedding
        ' it in the presentation.
        If String.IsNullOrEmpty(FileName) OrElse Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("The picture file can't be found: " & FileName, FileName)
        Dim natW As Single = 100, natH As Single = 100
        Try
            Using img = System.Drawing.Image.FromFile(FileName)
                natW = img.Width * 72.0F / If(img.HorizontalResolution > 0, img.HorizontalResolution, 96)
                natH = img.Height * 72.0F / If(img.VerticalResolution > 0, img.VerticalResolution, 96)
            End Using
        Catch ex As Exception
            ' not a picture System.Drawing reads: keep the default size
        End Try
        Dim sh = NewShape(MsoShapeType.msoPicture, "Picture", Left, Top, If(Width < 0, natW, Width), If(Height < 0, natH, Height))
        sh.PictureFile = IO.Path.GetFullPath(FileName)
        sh.OriginalWidth = natW
        sh.OriginalHeight = natH
        sh.LockAspectRatio = MsoTriState.msoTrue
        Return sh
    End Function

    Public Function AddTable(ByVal NumRows As Integer, ByVal NumColumns As Integer, Optional ByVal Left As Single = 0, Optional ByVal Top As Single = 0,
                             Optional ByVal Width As Single = 0, Optional ByVal Height As Single = 0) As Shape
        If Width <= 0 Then Width = _slide.Presentation.PageSetup.SlideWidth - 2 * Left
        If Height <= 0 Then Height = NumRows * 37
        Dim sh = NewShape(MsoShapeType.msoTable, "Table", Left, Top, Width, Height)
        sh.SetTable(New Table(sh, NumRows, NumColumns))
        Return sh
    End Function

    ''' <summary>A chart whose data is a new workbook of the Excel stand-in (ChartData.Workbook).</summary>
    Public Function AddChart(Optional ByVal Type As XlChartType = XlChartType.xlColumnClustered, Optional ByVal Left As Single = -1, Optional ByVal Top As Single = -1,
                             Optional ByVal Width As Single = -1, Optional ByVal Height As Single = -1, Optional ByVal NewLayout As Boolean = True) As Shape
        Dim pageW = _slide.Presentation.PageSetup.SlideWidth, pageH = _slide.Presentation.PageSetup.SlideHeight
        If Width < 0 Then Width = pageW * 0.75F
        If Height < 0 Then Height = pageH * 0.75F
        If Left = -1 Then Left = (pageW - Width) / 2
        If Top = -1 Then Top = (pageH - Height) / 2
        Dim sh = NewShape(MsoShapeType.msoChart, "Chart", Left, Top, Width, Height)
        sh.SetChart(New Chart(sh, Type, True))
        Return sh
    End Function

    ''' <summary>Pastes what Shape.Copy put on the clipboard as new shapes of this slide.</summary>
    Public Function Paste() As ShapeRange
        Dim clip = _slide.Application.Clipboard
        If clip Is Nothing OrElse clip.Count = 0 Then Throw New InvalidOperationException("The clipboard is empty.")
        Dim pasted As New List(Of Shape)
        For Each el In clip
            pasted.Add(PresentationStore.ShapeFromXml(Me, el, False))
        Next
        Return New ShapeRange(pasted)
    End Function

    ''' <summary>The shapes named (or at the 1-based indexes) given, or all shapes.</summary>
    Public Function Range(Optional ByVal Index As Object = Nothing) As ShapeRange
        If Index Is Nothing Then Return New ShapeRange(List)
        If TypeOf Index Is Array Then
            Dim picked As New List(Of Shape)
            For Each i In CType(Index, Array)
                picked.Add(Item(i))
            Next
            Return New ShapeRange(picked)
        End If
        Return New ShapeRange({Item(Index)})
    End Function

    Friend Sub Remove(ByVal sh As Shape)
        List.Remove(sh)
        _slide.Presentation.MarkDirty()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.ToList().GetEnumerator()
    End Function
End Class

Public Class Shape
    Private ReadOnly _slide As Slide
    Private ReadOnly _id As Integer
    Private _type As MsoShapeType
    Private _table As Table
    Private _chart As Chart
    Private _textFrame As TextFrame
    Friend ReadOnly GroupList As New List(Of Shape)
    Friend ParentGroup As Shape
    Friend ParentCell As Cell
    Friend PlaceholderType As PpPlaceholderType?
    Friend PictureFile As String
    Friend OriginalWidth As Single
    Friend OriginalHeight As Single

    Friend Sub New(ByVal slide As Slide, ByVal type As MsoShapeType, ByVal id As Integer)
        _slide = slide
        _type = type
        _id = id
        Tags.Owner = If(slide Is Nothing, Nothing, slide.Presentation)
    End Sub

    Public ReadOnly Property Application As Application
        Get
            Return _slide.Application
        End Get
    End Property

    Public ReadOnly Property Parent As Slide
        Get
            Return _slide
        End Get
    End Property

    Public ReadOnly Property Id As Integer
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property Type As MsoShapeType
        Get
            Return _type
        End Get
    End Property

    Public Property Name As String = String.Empty
    Public Property AlternativeText As String = String.Empty
    Public Property Left As Single
    Public Property Top As Single
    Public Property Width As Single
    Public Property Height As Single
    Public Property Rotation As Single
    Public Property Visible As MsoTriState = MsoTriState.msoTrue
    Public Property LockAspectRatio As MsoTriState = MsoTriState.msoFalse
    Public Property BlackWhiteMode As Integer = 1
    Public Property AutoShapeType As MsoAutoShapeType = MsoAutoShapeType.msoShapeRectangle
    Public ReadOnly Property Tags As New Tags()
    Public ReadOnly Property Fill As New FillFormat()
    Public ReadOnly Property Line As New LineFormat()
    Public ReadOnly Property Shadow As New ShadowFormat()
    Public ReadOnly Property ThreeD As New ThreeDFormat()
    Public ReadOnly Property TextEffect As New TextEffectFormat()
    Public ReadOnly Property OLEFormat As New OLEFormat()

    Public ReadOnly Property ZOrderPosition As Integer
        Get
            Return Siblings.IndexOf(Me) + 1
        End Get
    End Property

    Private ReadOnly Property Siblings As List(Of Shape)
        Get
            If ParentGroup IsNot Nothing Then Return ParentGroup.GroupList
            Return _slide.Shapes.List
        End Get
    End Property

    Public ReadOnly Property HasTextFrame As MsoTriState
        Get
            Return If(_type = MsoShapeType.msoTable OrElse _type = MsoShapeType.msoChart OrElse _type = MsoShapeType.msoPicture OrElse _type = MsoShapeType.msoGroup,
                      MsoTriState.msoFalse, MsoTriState.msoTrue)
        End Get
    End Property

    Public ReadOnly Property TextFrame As TextFrame
        Get
            If HasTextFrame = MsoTriState.msoFalse Then Throw New InvalidOperationException("This type of shape has no text frame.")
            If _textFrame Is Nothing Then _textFrame = New TextFrame(Me)
            Return _textFrame
        End Get
    End Property

    Public ReadOnly Property TextFrame2 As TextFrame2
        Get
            Return TextFrame.Frame2
        End Get
    End Property

    Friend ReadOnly Property HasText As Boolean
        Get
            Return _textFrame IsNot Nothing AndAlso _textFrame.Text.Length > 0
        End Get
    End Property

    Public ReadOnly Property HasTable As MsoTriState
        Get
            Return If(_table Is Nothing, MsoTriState.msoFalse, MsoTriState.msoTrue)
        End Get
    End Property

    Public ReadOnly Property Table As Table
        Get
            If _table Is Nothing Then Throw New InvalidOperationException("This shape is not a table.")
            Return _table
        End Get
    End Property

    Friend Sub SetTable(ByVal table As Table)
        _table = table
    End Sub

    Public ReadOnly Property HasChart As MsoTriState
        Get
            Return If(_chart Is Nothing, MsoTriState.msoFalse, MsoTriState.msoTrue)
        End Get
    End Property

    Public ReadOnly Property Chart As Chart
        Get
            If _chart Is Nothing Then Throw New InvalidOperationException("This shape is not a chart.")
            Return _chart
        End Get
    End Property

    Friend Sub SetChart(ByVal chart As Chart)
        _chart = chart
    End Sub

    Public ReadOnly Property GroupItems As GroupShapes
        Get
            If _type <> MsoShapeType.msoGroup Then Throw New InvalidOperationException("This shape is not a group.")
            Return New GroupShapes(GroupList)
        End Get
    End Property

    Public Sub IncrementTop(ByVal Increment As Single)
        Top += Increment
    End Sub

    Public Sub IncrementLeft(ByVal Increment As Single)
        Left += Increment
    End Sub

    ''' <summary>Scales the height by Factor, of the picture's own height when RelativeToOriginalSize is true.</summary>
    Public Sub ScaleHeight(ByVal Factor As Single, ByVal RelativeToOriginalSize As MsoTriState, Optional ByVal fScale As MsoScaleFrom = MsoScaleFrom.msoScaleFromTopLeft)
        Dim baseHeight = If(RelativeToOriginalSize <> MsoTriState.msoFalse AndAlso OriginalHeight > 0, OriginalHeight, Height)
        Dim newHeight = baseHeight * Factor
        If fScale = MsoScaleFrom.msoScaleFromMiddle Then Top -= (newHeight - Height) / 2
        If fScale = MsoScaleFrom.msoScaleFromBottomRight Then Top -= newHeight - Height
        Height = newHeight
    End Sub

    Public Sub ScaleWidth(ByVal Factor As Single, ByVal RelativeToOriginalSize As MsoTriState, Optional ByVal fScale As MsoScaleFrom = MsoScaleFrom.msoScaleFromTopLeft)
        Dim baseWidth = If(RelativeToOriginalSize <> MsoTriState.msoFalse AndAlso OriginalWidth > 0, OriginalWidth, Width)
        Dim newWidth = baseWidth * Factor
        If fScale = MsoScaleFrom.msoScaleFromMiddle Then Left -= (newWidth - Width) / 2
        If fScale = MsoScaleFrom.msoScaleFromBottomRight Then Left -= newWidth - Width
        Width = newWidth
    End Sub

    Public Sub ZOrder(ByVal ZOrderCmd As MsoZOrderCmd)
        Dim list = Siblings
        Dim i = list.IndexOf(Me)
        list.RemoveAt(i)
        Select Case ZOrderCmd
            Case MsoZOrderCmd.msoSendToBack : list.Insert(0, Me)
            Case MsoZOrderCmd.msoBringToFront : list.Add(Me)
            Case MsoZOrderCmd.msoSendBackward : list.Insert(Math.Max(0, i - 1), Me)
            Case Else : list.Insert(Math.Min(list.Count, i + 1), Me)
        End Select
    End Sub

    ''' <summary>Selects the shape in the active window (WindowSelectionChange).</summary>
    Public Sub [Select](Optional ByVal Replace As MsoTriState = MsoTriState.msoTrue)
        Dim pres = _slide.Presentation
        If pres.Windows.Count = 0 Then Return
        Dim w = pres.Windows(1)
        If w.View.CurrentSlide IsNot _slide Then w.SelectSlide(_slide)
        w.SelectShapes({Me}, Replace <> MsoTriState.msoFalse)
    End Sub

    ''' <summary>Puts a copy of the shape on the application's clipboard (for Shapes.Paste).</summary>
    Public Sub Copy()
        _slide.Application.Clipboard = New List(Of XElement) From {PresentationStore.ShapeToXml(Me)}
    End Sub

    Public Sub Delete()
        If ParentCell IsNot Nothing Then Throw New InvalidOperationException("A table cell's shape can't be deleted.")
        If ParentGroup IsNot Nothing Then
            ParentGroup.GroupList.Remove(Me)
        Else
            _slide.Shapes.Remove(Me)
        End If
    End Sub

    Friend Sub SetType(ByVal type As MsoShapeType)
        _type = type
    End Sub
End Class

Public Class ShapeRange
    Implements IEnumerable

    Private ReadOnly _shapes As List(Of Shape)

    Friend Sub New(ByVal shapes As IEnumerable(Of Shape))
        _shapes = shapes.ToList()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _shapes.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Shape
        Get
            If TypeOf Index Is String Then Return _shapes.First(Function(s) s.Name = CStr(Index))
            Return _shapes(CInt(Index) - 1)
        End Get
    End Property

    Private ReadOnly Property First As Shape
        Get
            If _shapes.Count = 0 Then Throw New InvalidOperationException("The range is empty.")
            Return _shapes(0)
        End Get
    End Property

    Public Property Name As String
        Get
            Return First.Name
        End Get
        Set(value As String)
            First.Name = value
        End Set
    End Property

    Public ReadOnly Property TextFrame As TextFrame
        Get
            Return First.TextFrame
        End Get
    End Property

    Public Property Left As Single
        Get
            Return First.Left
        End Get
        Set(value As Single)
            For Each s In _shapes : s.Left = value : Next
        End Set
    End Property

    Public Property Top As Single
        Get
            Return First.Top
        End Get
        Set(value As Single)
            For Each s In _shapes : s.Top = value : Next
        End Set
    End Property

    Public Property Visible As MsoTriState
        Get
            Return First.Visible
        End Get
        Set(value As MsoTriState)
            For Each s In _shapes : s.Visible = value : Next
        End Set
    End Property

    ''' <summary>Groups the shapes of the range into one group shape on their slide.</summary>
    Public Function Group() As Shape
        Dim slide = First.Parent
        Dim l = _shapes.Min(Function(s) s.Left), t = _shapes.Min(Function(s) s.Top)
        Dim r = _shapes.Max(Function(s) s.Left + s.Width), b = _shapes.Max(Function(s) s.Top + s.Height)
        Dim pos = _shapes.Max(Function(s) slide.Shapes.List.IndexOf(s))
        Dim grp = slide.Shapes.NewShape(MsoShapeType.msoGroup, "Group", l, t, r - l, b - t)
        slide.Shapes.List.Remove(grp)
        For Each s In _shapes
            slide.Shapes.List.Remove(s)
            s.ParentGroup = grp
            grp.GroupList.Add(s)
        Next
        slide.Shapes.List.Insert(Math.Min(Math.Max(0, pos - _shapes.Count + 1), slide.Shapes.List.Count), grp)
        Return grp
    End Function

    Public Sub Delete()
        For Each s In _shapes : s.Delete() : Next
    End Sub

    Public Sub [Select](Optional ByVal Replace As MsoTriState = MsoTriState.msoTrue)
        For i = 0 To _shapes.Count - 1
            _shapes(i).Select(If(i = 0, Replace, MsoTriState.msoFalse))
        Next
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _shapes.GetEnumerator()
    End Function
End Class

Public Class GroupShapes
    Implements IEnumerable

    Private ReadOnly _shapes As List(Of Shape)

    Friend Sub New(ByVal shapes As List(Of Shape))
        _shapes = shapes
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _shapes.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Shape
        Get
            If TypeOf Index Is String Then
                Dim found = _shapes.FirstOrDefault(Function(s) s.Name = CStr(Index))
                If found Is Nothing Then Throw New ArgumentException("The item with the specified name wasn't found: " & CStr(Index))
                Return found
            End If
            Return _shapes(CInt(Index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _shapes.ToList().GetEnumerator()
    End Function
End Class

Public Class ColorFormat
    Public Property RGB As Integer
    Public Property SchemeColor As PpColorSchemeIndex
    Public Property ObjectThemeColor As Integer
End Class

Public Class FillFormat
    Public Property Visible As MsoTriState = MsoTriState.msoTrue
    Public Property Transparency As Single
    Public ReadOnly Property ForeColor As New ColorFormat() With {.RGB = &HC47244}
    Public ReadOnly Property BackColor As New ColorFormat() With {.RGB = &HFFFFFF}

    Public Sub Solid()
        ' Solid only makes the fill visible in this stub, since there is no fill type to change.
        ' PowerPoint also switches the fill to a uniform solid fill.
        Visible = MsoTriState.msoTrue
    End Sub
End Class

Public Class LineFormat
    Public Property Visible As MsoTriState = MsoTriState.msoTrue
    Public Property Weight As Single = 0.75F
    Public ReadOnly Property ForeColor As New ColorFormat()
End Class

Public Class ShadowFormat
    Public Property Visible As MsoTriState = MsoTriState.msoFalse
    Public ReadOnly Property ForeColor As New ColorFormat()
End Class

Public Class ThreeDFormat
    Public Property BevelTopType As MsoBevelType = MsoBevelType.msoBevelNone
    Public Property BevelTopInset As Single
    Public Property BevelTopDepth As Single
End Class

Public Class TextEffectFormat
    Public Property FontName As String = "Calibri"
    Public Property FontSize As Single = 18
    Public Property FontBold As MsoTriState = MsoTriState.msoFalse
    Public Property FontItalic As MsoTriState = MsoTriState.msoFalse
    Public Property Text As String = String.Empty
End Class

''' <summary>An embedded object's handle: Object is what the shape holds (a Graph chart for old charts).</summary>
Public Class OLEFormat
    Public Property [Object] As Object
    Public Property ProgID As String = String.Empty

    ''' <summary>
    ''' Activate does nothing in this stub. PowerPoint activates the embedded OLE object in place or
    ''' opens it in its server application.
    ''' </summary>
    Public Sub Activate()
    End Sub
End Class

Public Class Table
    Private ReadOnly _shape As Shape
    Private ReadOnly _cells As New List(Of List(Of Cell))
    Private ReadOnly _rows As Rows
    Private ReadOnly _columns As Columns

    Friend Sub New(ByVal shape As Shape, ByVal numRows As Integer, ByVal numColumns As Integer)
        _shape = shape
        _rows = New Rows(Me)
        _columns = New Columns(Me)
        For c = 1 To numColumns
            _columns.Widths.Add(shape.Width / numColumns)
        Next
        For r = 1 To numRows
            AddRowAt(r - 1, shape.Height / numRows)
        Next
    End Sub

    Friend ReadOnly Property Shape As Shape
        Get
            Return _shape
        End Get
    End Property

    Friend ReadOnly Property CellRows As List(Of List(Of Cell))
        Get
            Return _cells
        End Get
    End Property

    Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Cell
        If Row < 1 OrElse Row > _cells.Count OrElse Column < 1 OrElse Column > _columns.Widths.Count Then
            Throw New ArgumentOutOfRangeException("Row", "Table.Cell: (" & Row & ", " & Column & ") is outside the table.")
        End If
        Return _cells(Row - 1)(Column - 1)
    End Function

    Public ReadOnly Property Rows As Rows
        Get
            Return _rows
        End Get
    End Property

    Public ReadOnly Property Columns As Columns
        Get
            Return _columns
        End Get
    End Property

    Friend Sub AddRowAt(ByVal index As Integer, ByVal height As Single)
        Dim row As New List(Of Cell)
        For c = 1 To _columns.Widths.Count
            row.Add(New Cell(Me))
        Next
        _cells.Insert(index, row)
        _rows.Heights.Insert(index, height)
        Relayout()
    End Sub

    Friend Sub AddColumnAt(ByVal index As Integer, ByVal width As Single)
        _columns.Widths.Insert(index, width)
        For Each row In _cells
            row.Insert(index, New Cell(Me))
        Next
        Relayout()
    End Sub

    ''' <summary>Places each cell's shape from the column widths and row heights; the table's size follows.</summary>
    Friend Sub Relayout()
        Dim top = _shape.Top
        For r = 0 To _cells.Count - 1
            Dim left = _shape.Left
            For c = 0 To _cells(r).Count - 1
                Dim sh = _cells(r)(c).Shape
                sh.Left = left : sh.Top = top : sh.Width = _columns.Widths(c) : sh.Height = _rows.Heights(r)
                left += _columns.Widths(c)
            Next
            top += _rows.Heights(r)
        Next
        _shape.Width = _columns.Widths.Sum()
        _shape.Height = _rows.Heights.Sum()
    End Sub
End Class

Public Class Cell
    Private ReadOnly _shape As Shape

    Friend Sub New(ByVal table As Table)
        _shape = New Shape(table.Shape.Parent, MsoShapeType.msoTextBox, 0) With {.Name = "Cell"}
        _shape.ParentCell = Me
    End Sub

    ''' <summary>The cell's text box: its text frame, fill and line.</summary>
    Public ReadOnly Property Shape As Shape
        Get
            Return _shape
        End Get
    End Property

    Public Property Selected As Boolean
End Class

Public Class Rows
    Implements IEnumerable

    Private ReadOnly _table As Table
    Friend ReadOnly Heights As New List(Of Single)

    Friend Sub New(ByVal table As Table)
        _table = table
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Heights.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Row
        Get
            ' The index is not range-checked in this stub, so a bad index gives a Row that only
            ' fails when its Height or Delete is used. PowerPoint rejects an out-of-range index as
            ' soon as Item is called.
            Return New Row(_table, Index)
        End Get
    End Property

    Public Function Add(Optional ByVal BeforeRow As Integer = -1) As Row
        Dim index = If(BeforeRow < 1, Heights.Count, BeforeRow - 1)
        _table.AddRowAt(index, If(Heights.Count > 0, Heights.Last(), 37))
        Return New Row(_table, index + 1)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Enumerable.Range(1, Heights.Count).Select(Function(i) New Row(_table, i)).ToList().GetEnumerator()
    End Function
End Class

Public Class Row
    Private ReadOnly _table As Table
    Private ReadOnly _index As Integer

    Friend Sub New(ByVal table As Table, ByVal index As Integer)
        _table = table
        _index = index
    End Sub

    Public Property Height As Single
        Get
            Return _table.Rows.Heights(_index - 1)
        End Get
        Set(value As Single)
            _table.Rows.Heights(_index - 1) = value
            _table.Relayout()
        End Set
    End Property

    Public Sub Delete()
        _table.Rows.Heights.RemoveAt(_index - 1)
        _table.CellRows.RemoveAt(_index - 1)
        _table.Relayout()
    End Sub
End Class

Public Class Columns
    Implements IEnumerable

    Private ReadOnly _table As Table
    Friend ReadOnly Widths As New List(Of Single)

    Friend Sub New(ByVal table As Table)
        _table = table
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Widths.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Column
        Get
            ' The index is not range-checked in this stub, so a bad index gives a Column that only
            ' fails when its Width is used. PowerPoint rejects an out-of-range index as soon as
            ' Item is called.
            Return New Column(_table, Index)
        End Get
    End Property

    Public Function Add(Optional ByVal BeforeColumn As Integer = -1) As Column
        Dim index = If(BeforeColumn < 1, Widths.Count, BeforeColumn - 1)
        _table.AddColumnAt(index, If(Widths.Count > 0, Widths.Last(), 100))
        Return New Column(_table, index + 1)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Enumerable.Range(1, Widths.Count).Select(Function(i) New Column(_table, i)).ToList().GetEnumerator()
    End Function
End Class

Public Class Column
    Private ReadOnly _table As Table
    Private ReadOnly _index As Integer

    Friend Sub New(ByVal table As Table, ByVal index As Integer)
        _table = table
        _index = index
    End Sub

    Public Property Width As Single
        Get
            Return _table.Columns.Widths(_index - 1)
        End Get
        Set(value As Single)
            _table.Columns.Widths(_index - 1) = value
            _table.Relayout()
        End Set
    End Property
End Class
