' Stand-in for the PowerPoint Presentations / Presentation objects and what hangs off them
' (Microsoft.Office.Interop.PowerPoint): slides, tags, page setup, custom document properties,
' custom XML parts, windows and the slide show. A presentation saves to a file as a plain XML of
' this model (see PresentationStore.vb) and Presentations.Open reads it back.
Imports Microsoft.Office.Core

Public Class Presentations
    Implements IEnumerable

    Private ReadOnly _app As Application
    Private ReadOnly _list As New List(Of Presentation)
    Private _untitled As Integer

    Friend Sub New(ByVal app As Application)
        _app = app
    End Sub

    Public ReadOnly Property Application As Application
        Get
            Return _app
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Presentation
        Get
            If TypeOf Index Is String Then
                Dim found = _list.FirstOrDefault(Function(p) String.Equals(p.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) OrElse
                                                             String.Equals(p.FullName, CStr(Index), StringComparison.OrdinalIgnoreCase))
                ' An unknown name raises ArgumentException here, and a bad number raises the
                ' list's ArgumentOutOfRangeException, where PowerPoint through interop raises a
                ' COMException.
                If found Is Nothing Then Throw New ArgumentException("No open presentation is named " & CStr(Index))
                Return found
            End If
            Return _list(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>A new blank presentation, made active; raises NewPresentation and AfterNewPresentation.</summary>
    Public Function Add(Optional ByVal WithWindow As MsoTriState = MsoTriState.msoTrue) As Presentation
        _untitled += 1
        Dim pres As New Presentation(_app, "Presentation" & _untitled)
        pres.AddBuiltInParts()
        Register(pres, WithWindow <> MsoTriState.msoFalse)
        _app.OnNewPresentation(pres)
        Return pres
    End Function

    ''' <summary>Reads a presentation saved by this stand-in; raises PresentationOpen and AfterPresentationOpen.</summary>
    Public Function Open(ByVal FileName As String, Optional ByVal [ReadOnly] As MsoTriState = MsoTriState.msoFalse,
                         Optional ByVal Untitled As MsoTriState = MsoTriState.msoFalse, Optional ByVal WithWindow As MsoTriState = MsoTriState.msoTrue) As Presentation
        Dim fullPath = IO.Path.GetFullPath(FileName)
        ' Only the XML written by Write can be read back; a real .pptx package, being a zip, fails
        ' in XDocument.Load, and a missing file raises FileNotFoundException rather than the
        ' COMException PowerPoint gives.
        If Not IO.File.Exists(fullPath) Then Throw New IO.FileNotFoundException("PowerPoint can't find " & FileName, FileName)
        Dim pres As New Presentation(_app, IO.Path.GetFileName(fullPath))
        PresentationStore.Load(pres, XDocument.Load(fullPath).Root)
        If Untitled = MsoTriState.msoFalse Then pres.SetFile(fullPath)
        pres.ReadOnly = [ReadOnly] <> MsoTriState.msoFalse
        pres.Saved = MsoTriState.msoTrue
        Register(pres, WithWindow <> MsoTriState.msoFalse)
        _app.OnPresentationOpen(pres)
        Return pres
    End Function

    Private Sub Register(ByVal pres As Presentation, ByVal withWindow As Boolean)
        _list.Add(pres)
        If withWindow Then
            pres.Windows.Add(New DocumentWindow(pres))
            _app.SetActive(pres)
            If pres.Slides.Count > 0 Then pres.Windows(1).View.CurrentSlide = pres.Slides(1) : pres.Windows(1).Selection.SetSlide(pres.Slides(1))
        End If
    End Sub

    Friend Sub Remove(ByVal pres As Presentation)
        _list.Remove(pres)
        If _app.SlideShowWindows.Count > 0 Then
            For Each wn As SlideShowWindow In _app.SlideShowWindows
                If wn.Presentation Is pres Then wn.View.Exit()
            Next
        End If
        Dim next_ = _list.LastOrDefault(Function(p) p.Windows.Count > 0)
        _app.SetActive(next_)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.ToList().GetEnumerator()
    End Function
End Class

Public Class Presentation
    Private ReadOnly _app As Application
    Private _name As String
    Private _fullName As String = String.Empty
    Private _saving As Boolean
    Friend ShowWindow As SlideShowWindow
    Friend NextSlideId As Integer = 256

    Friend Sub New(ByVal app As Application, ByVal name As String)
        _app = app
        _name = name
        Slides = New Slides(Me)
        SlideShowSettings = New SlideShowSettings(Me)
        ' Only three built-in properties are created, where PowerPoint's BuiltInDocumentProperties
        ' holds many more, such as Subject and Keywords.
        BuiltInDocumentProperties.Add("Title", False, MsoDocProperties.msoPropertyTypeString, String.Empty)
        BuiltInDocumentProperties.Add("Author", False, MsoDocProperties.msoPropertyTypeString, Environment.UserName)
        BuiltInDocumentProperties.Add("Creation Date", False, MsoDocProperties.msoPropertyTypeDate, DateTime.Now)
    End Sub

    Public ReadOnly Property Application As Application
        Get
            Return _app
        End Get
    End Property

    Public ReadOnly Property Parent As Application
        Get
            Return _app
        End Get
    End Property

    Public ReadOnly Property Slides As Slides
    Public ReadOnly Property Tags As New Tags()
    Public ReadOnly Property CustomDocumentProperties As New DocumentProperties()
    Public ReadOnly Property BuiltInDocumentProperties As New DocumentProperties()
    Public ReadOnly Property CustomXMLParts As New CustomXMLParts()
    Public ReadOnly Property PageSetup As New PageSetup()
    Public ReadOnly Property Windows As New DocumentWindows()
    Public ReadOnly Property SlideShowSettings As SlideShowSettings
    Public Property [ReadOnly] As Boolean
    Public Property Saved As MsoTriState = MsoTriState.msoTrue

    Public ReadOnly Property SlideMaster As Master
        Get
            ' The master here reports only the page size; PowerPoint's slide master also holds its
            ' own shapes, layouts and background.
            Return New Master(Me)
        End Get
    End Property

    ''' <summary>The running show's window; throws when no show is running, as PowerPoint does.</summary>
    Public ReadOnly Property SlideShowWindow As SlideShowWindow
        Get
            If ShowWindow Is Nothing Then Throw New InvalidOperationException("The presentation is not in a slide show.")
            Return ShowWindow
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    ''' <summary>The full path once saved or opened from a file, else the name alone.</summary>
    Public ReadOnly Property FullName As String
        Get
            Return If(String.IsNullOrEmpty(_fullName), _name, _fullName)
        End Get
    End Property

    Public ReadOnly Property Path As String
        Get
            Return If(String.IsNullOrEmpty(_fullName), String.Empty, IO.Path.GetDirectoryName(_fullName))
        End Get
    End Property

    Friend Sub SetFile(ByVal fullPath As String)
        _fullName = fullPath
        _name = IO.Path.GetFileName(fullPath)
    End Sub

    Friend Sub MarkDirty()
        Saved = MsoTriState.msoFalse
    End Sub

    Friend Sub AddBuiltInParts()
        CustomXMLParts.Add("<coreProperties><title/><creator>" & Security.SecurityElement.Escape(Environment.UserName) & "</creator></coreProperties>").BuiltIn = True
        CustomXMLParts.Add("<Properties><Application>Microsoft Office PowerPoint</Application></Properties>").BuiltIn = True
        CustomXMLParts.Add("<Properties/>").BuiltIn = True
    End Sub

    ''' <summary>Saves to the presentation's file (a new one gets its name in the current folder):
    ''' PresentationBeforeSave and PresentationSave first; a save made inside those handlers only writes.</summary>
    Public Sub Save()
        Dim target = If(String.IsNullOrEmpty(_fullName), IO.Path.Combine(Environment.CurrentDirectory, _name & ".pptx"), _fullName)
        If _saving Then
            Write(target)
            Return
        End If
        _saving = True
        Try
            If Not _app.OnBeforeSave(Me) Then Return
            Write(target)
            SetFile(target)
            Saved = MsoTriState.msoTrue
        Finally
            _saving = False
        End Try
    End Sub

    Public Sub SaveAs(ByVal FileName As String, Optional ByVal FileFormat As PpSaveAsFileType = PpSaveAsFileType.ppSaveAsDefault,
                      Optional ByVal EmbedTrueTypeFonts As MsoTriState = MsoTriState.msoTriStateMixed)
        ' FileFormat and EmbedTrueTypeFonts are ignored, so every format writes the same XML,
        ' where PowerPoint writes the requested file type.
        Dim previous = _fullName
        _fullName = IO.Path.GetFullPath(FileName)
        _name = IO.Path.GetFileName(_fullName)
        Try
            Save()
        Catch
            If String.IsNullOrEmpty(previous) Then _fullName = String.Empty Else SetFile(previous)
            Throw
        End Try
    End Sub

    ''' <summary>Writes a copy to another file; the presentation keeps its own name and state.</summary>
    Public Sub SaveCopyAs(ByVal FileName As String, Optional ByVal FileFormat As PpSaveAsFileType = PpSaveAsFileType.ppSaveAsDefault,
                          Optional ByVal EmbedTrueTypeFonts As MsoTriState = MsoTriState.msoTriStateMixed)
        ' As in SaveAs, FileFormat and EmbedTrueTypeFonts are ignored.
        Write(IO.Path.GetFullPath(FileName))
    End Sub

    ''' <summary>Writes the presentation to FileName in the current format (this stand-in has one format).</summary>
    Public Sub Convert2(ByVal FileName As String)
        Write(IO.Path.GetFullPath(FileName))
    End Sub

    Private Sub Write(ByVal target As String)
        Dim dir = IO.Path.GetDirectoryName(target)
        If Not String.IsNullOrEmpty(dir) Then IO.Directory.CreateDirectory(dir)
        PresentationStore.ToXml(Me).Save(target)
    End Sub

    ''' <summary>Closes the presentation: PresentationClose, then PresentationCloseFinal once it is gone.</summary>
    Public Sub Close()
        _app.OnClose(Me, False)
        _app.Presentations.Remove(Me)
        _app.OnClose(Me, True)
    End Sub
End Class

Public Class PageSetup
    Public Property SlideWidth As Single = 720
    Public Property SlideHeight As Single = 540
    Public Property FirstSlideNumber As Integer = 1
End Class

Public Class Master
    Private ReadOnly _pres As Presentation

    Friend Sub New(ByVal pres As Presentation)
        _pres = pres
    End Sub

    Public ReadOnly Property Width As Single
        Get
            Return _pres.PageSetup.SlideWidth
        End Get
    End Property

    Public ReadOnly Property Height As Single
        Get
            Return _pres.PageSetup.SlideHeight
        End Get
    End Property
End Class

''' <summary>Named string values on a presentation, slide or shape; names are kept in upper case and
''' looked up in any case; an absent name reads as "".</summary>
Public Class Tags
    Private ReadOnly _names As New List(Of String)
    Private ReadOnly _values As New List(Of String)
    Friend Owner As Presentation

    Public ReadOnly Property Count As Integer
        Get
            Return _names.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Name As String) As String
        Get
            Dim i = _names.IndexOf(Name.ToUpperInvariant())
            Return If(i < 0, String.Empty, _values(i))
        End Get
    End Property

    Public Sub Add(ByVal Name As String, ByVal Value As String)
        Dim key = Name.ToUpperInvariant()
        Dim i = _names.IndexOf(key)
        If i < 0 Then
            _names.Add(key)
            _values.Add(If(Value, String.Empty))
        Else
            _values(i) = If(Value, String.Empty)
        End If
        If Owner IsNot Nothing Then Owner.MarkDirty()
    End Sub

    Public Sub Delete(ByVal Name As String)
        Dim i = _names.IndexOf(Name.ToUpperInvariant())
        If i >= 0 Then
            _names.RemoveAt(i)
            _values.RemoveAt(i)
        End If
    End Sub

    Public Function Name(ByVal Index As Integer) As String
        Return _names(Index - 1)
    End Function

    Public Function Value(ByVal Index As Integer) As String
        Return _values(Index - 1)
    End Function
End Class

Public Class Slides
    Implements IEnumerable

    Private ReadOnly _pres As Presentation
    Friend ReadOnly List As New List(Of Slide)

    Friend Sub New(ByVal pres As Presentation)
        _pres = pres
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    ''' <summary>By 1-based index or by slide name.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Slide
        Get
            If TypeOf Index Is String Then
                Dim found = List.FirstOrDefault(Function(s) s.Name = CStr(Index))
                If found Is Nothing Then Throw New ArgumentException("No slide is named " & CStr(Index))
                Return found
            End If
            Dim i = CInt(Index)
            If i < 1 OrElse i > List.Count Then Throw New ArgumentOutOfRangeException("Index", "Slides.Item: index out of range (" & i & ")")
            Return List(i - 1)
        End Get
    End Property

    Public Function FindBySlideID(ByVal SlideID As Integer) As Slide
        Dim found = List.FirstOrDefault(Function(s) s.SlideID = SlideID)
        If found Is Nothing Then Throw New ArgumentException("No slide has the ID " & SlideID)
        Return found
    End Function

    ''' <summary>Inserts a slide with the layout's placeholders at Index; raises PresentationNewSlide.</summary>
    Public Function Add(ByVal Index As Integer, ByVal Layout As PpSlideLayout) As Slide
        Dim sld = Insert(Index, Layout, Nothing)
        sld.AddLayoutPlaceholders()
        _pres.MarkDirty()
        If _pres.Windows.Count > 0 AndAlso _pres.Windows(1).View.CurrentSlide Is Nothing Then
            _pres.Windows(1).View.CurrentSlide = sld
            _pres.Windows(1).Selection.SetSlide(sld)
        End If
        _pres.Application.OnNewSlide(sld)
        Return sld
    End Function

    Friend Function Insert(ByVal index As Integer, ByVal layout As PpSlideLayout, ByVal id As Integer?) As Slide
        If index < 1 OrElse index > List.Count + 1 Then Throw New ArgumentOutOfRangeException("Index", "Slides.Add: index out of range (" & index & ")")
        Dim sld As New Slide(_pres, If(id, _pres.NextSlideId), layout)
        _pres.NextSlideId = Math.Max(_pres.NextSlideId, sld.SlideID + 1)
        List.Insert(index - 1, sld)
        Return sld
    End Function

    Friend Sub Remove(ByVal sld As Slide)
        Dim oldIndex = sld.SlideIndex
        List.Remove(sld)
        _pres.MarkDirty()
        For Each w As DocumentWindow In _pres.Windows
            w.SlideRemoved(sld, oldIndex)
        Next
    End Sub

    Public Function Range(Optional ByVal Index As Object = Nothing) As SlideRange
        If Index Is Nothing Then Return New SlideRange(List)
        Return New SlideRange({Item(Index)})
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.ToList().GetEnumerator()
    End Function
End Class

Public Class Slide
    Private ReadOnly _pres As Presentation
    Private ReadOnly _id As Integer
    Private _name As String

    Friend Sub New(ByVal pres As Presentation, ByVal id As Integer, ByVal layout As PpSlideLayout)
        _pres = pres
        _id = id
        Me.Layout = layout
        _name = "Slide" & id
        Shapes = New Shapes(Me)
        Tags.Owner = pres
    End Sub

    Public ReadOnly Property Application As Application
        Get
            Return _pres.Application
        End Get
    End Property

    Public ReadOnly Property Parent As Presentation
        Get
            Return _pres
        End Get
    End Property

    Friend ReadOnly Property Presentation As Presentation
        Get
            Return _pres
        End Get
    End Property

    Public ReadOnly Property SlideID As Integer
        Get
            Return _id
        End Get
    End Property

    ''' <summary>The 1-based position in the presentation (0 once deleted).</summary>
    Public ReadOnly Property SlideIndex As Integer
        Get
            ' A deleted slide still answers here with 0, where PowerPoint raises an error on any
            ' use of a deleted slide.
            Return _pres.Slides.List.IndexOf(Me) + 1
        End Get
    End Property

    Public ReadOnly Property SlideNumber As Integer
        Get
            ' This ignores PageSetup.FirstSlideNumber; in PowerPoint the slide number is offset by
            ' it, so with FirstSlideNumber 0 the first slide is numbered 0.
            Return SlideIndex
        End Get
    End Property

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Public Property Layout As PpSlideLayout
    Public ReadOnly Property Shapes As Shapes
    Public ReadOnly Property Tags As New Tags()
    Public ReadOnly Property SlideShowTransition As New SlideShowTransition()

    Public ReadOnly Property Master As Master
        Get
            Return New Master(_pres)
        End Get
    End Property

    ''' <summary>Makes this the current, selected slide of the active window.</summary>
    Public Sub [Select]()
        If _pres.Windows.Count > 0 Then _pres.Windows(1).SelectSlide(Me)
    End Sub

    Public Sub Delete()
        _pres.Slides.Remove(Me)
    End Sub

    Public Function Duplicate() As SlideRange
        Dim el = PresentationStore.SlideToXml(Me)
        Dim copy = _pres.Slides.Insert(SlideIndex + 1, Layout, Nothing)
        PresentationStore.FillSlide(copy, el)
        _pres.MarkDirty()
        Return New SlideRange({copy})
    End Function

    Friend Sub AddLayoutPlaceholders()
        Dim w = _pres.PageSetup.SlideWidth, h = _pres.PageSetup.SlideHeight
        ' Placeholders sit at fixed offsets from the page size rather than coming from a slide
        ' master as in PowerPoint; on the default 720 by 540 page a text slide's body is at 36,
        ' 126 and is 648 wide and 378 tall (720 - 72, 540 - 162).
        Select Case Layout
            Case PpSlideLayout.ppLayoutTitle
                Shapes.AddPlaceholderShape(PpPlaceholderType.ppPlaceholderTitle, "Title", 54, 168, w - 108, 116)
                Shapes.AddPlaceholderShape(PpPlaceholderType.ppPlaceholderBody, "Subtitle", 108, 306, w - 216, 138)
            Case PpSlideLayout.ppLayoutText, PpSlideLayout.ppLayoutObject
                Shapes.AddPlaceholderShape(PpPlaceholderType.ppPlaceholderTitle, "Title", 36, 21.6F, w - 72, 90)
                Shapes.AddPlaceholderShape(If(Layout = PpSlideLayout.ppLayoutText, PpPlaceholderType.ppPlaceholderBody, PpPlaceholderType.ppPlaceholderObject),
                                           "Content Placeholder", 36, 126, w - 72, h - 162)
            Case PpSlideLayout.ppLayoutTitleOnly
                Shapes.AddPlaceholderShape(PpPlaceholderType.ppPlaceholderTitle, "Title", 36, 21.6F, w - 72, 90)
        End Select
    End Sub
End Class

Public Class SlideRange
    Implements IEnumerable

    Private ReadOnly _slides As List(Of Slide)

    Friend Sub New(ByVal slides As IEnumerable(Of Slide))
        _slides = slides.ToList()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _slides.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Slide
        Get
            Return _slides(Index - 1)
        End Get
    End Property

    ''' <summary>The tags of the first slide of the range.</summary>
    Public ReadOnly Property Tags As Tags
        Get
            Return _slides(0).Tags
        End Get
    End Property

    Public ReadOnly Property SlideID As Integer
        Get
            Return _slides(0).SlideID
        End Get
    End Property

    Public ReadOnly Property SlideIndex As Integer
        Get
            Return _slides(0).SlideIndex
        End Get
    End Property

    Public ReadOnly Property Shapes As Shapes
        Get
            Return _slides(0).Shapes
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _slides.GetEnumerator()
    End Function
End Class

Public Class SlideShowTransition
    Public Property AdvanceOnClick As MsoTriState = MsoTriState.msoTrue
    Public Property AdvanceOnTime As MsoTriState = MsoTriState.msoFalse
    Public Property AdvanceTime As Single
    Public Property Hidden As MsoTriState = MsoTriState.msoFalse
End Class
