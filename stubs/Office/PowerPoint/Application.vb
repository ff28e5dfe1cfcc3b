' Stand-in for the PowerPoint Application object (Microsoft.Office.Interop.PowerPoint.Application)
' and its windows: DocumentWindow(s), Selection, View, SlideShowWindow(s), SlideShowView. PowerPoint is
' the host program here, so the Application raises its events where PowerPoint would; the host
' program (stubs/Host) drives it through the plain public methods in the "Host" region.
Imports Microsoft.Office.Core

Public Class Application
    Public Event NewPresentation(ByVal Pres As Presentation)
    Public Event AfterNewPresentation(ByVal Pres As Presentation)
    Public Event PresentationOpen(ByVal Pres As Presentation)
    Public Event AfterPresentationOpen(ByVal Pres As Presentation)
    Public Event PresentationNewSlide(ByVal Sld As Slide)
    Public Event SlideSelectionChanged(ByVal SldRange As SlideRange)
    Public Event WindowSelectionChange(ByVal Sel As Selection)
    Public Event WindowBeforeDoubleClick(ByVal Sel As Selection, ByRef Cancel As Boolean)
    Public Event PresentationBeforeSave(ByVal Pres As Presentation, ByRef Cancel As Boolean)
    Public Event PresentationSave(ByVal Pres As Presentation)
    Public Event PresentationClose(ByVal Pres As Presentation)
    Public Event PresentationCloseFinal(ByVal Pres As Presentation)
    Public Event SlideShowBegin(ByVal Wn As SlideShowWindow)
    Public Event SlideShowNextSlide(ByVal Wn As SlideShowWindow)
    Public Event SlideShowEnd(ByVal Pres As Presentation)

    Private ReadOnly _presentations As Presentations
    Private ReadOnly _slideShowWindows As New SlideShowWindows()
    Private _active As Presentation
    ''' <summary>What Shape.Copy put on the clipboard: the copied shapes as XML.</summary>
    Friend Clipboard As List(Of XElement)

    Public Sub New()
        _presentations = New Presentations(Me)
        ' The built-in command 740, which the add-in executes in Presenter View; here the show has no window of its own to act on.
        CommandBars.Add("Built-in").Controls.Add(Id:=740)
        ' PowerPoint keeps its AutoRecover options in the user's registry, its defaults (on, every 10 minutes) when absent.
        Using options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\" & Version & "\PowerPoint\Options")
            If options.GetValue("SaveAutoRecoveryInfo") Is Nothing Then options.SetValue("SaveAutoRecoveryInfo", 1)
            If options.GetValue("FrequencyToSaveAutoRecoveryInfo") Is Nothing Then options.SetValue("FrequencyToSaveAutoRecoveryInfo", 10)
        End Using
    End Sub

    Public ReadOnly Property Presentations As Presentations
        Get
            Return _presentations
        End Get
    End Property

    ''' <summary>The presentation of the active window; throws when none is open, as PowerPoint does.</summary>
    Public ReadOnly Property ActivePresentation As Presentation
        Get
            If _active Is Nothing Then Throw New InvalidOperationException("No presentation is open.")
            Return _active
        End Get
    End Property

    Public ReadOnly Property ActiveWindow As DocumentWindow
        Get
            ' Always the first window of the active presentation, whereas PowerPoint gives the
            ' window that has the focus, which may be another one.
            Return ActivePresentation.Windows(1)
        End Get
    End Property

    Public ReadOnly Property SlideShowWindows As SlideShowWindows
        Get
            Return _slideShowWindows
        End Get
    End Property

    Public ReadOnly Property CommandBars As New CommandBars()
    Public ReadOnly Property Version As String = "16.0"
    Public ReadOnly Property Build As String = "0"
    Public ReadOnly Property Name As String = "Microsoft PowerPoint"
    Public Property Caption As String = "PowerPoint"
    Public Property Visible As MsoTriState = MsoTriState.msoTrue
    Public Property Left As Single
    Public Property Top As Single
    Public Property Width As Single = 1024
    Public Property Height As Single = 768

    ''' <summary>
    ''' Does nothing here, whereas in PowerPoint it brings the application window to the front.
    ''' </summary>
    Public Sub Activate()
    End Sub

    Friend Sub SetActive(ByVal pres As Presentation)
        _active = pres
    End Sub

    Friend Sub OnNewPresentation(ByVal pres As Presentation)
        RaiseEvent NewPresentation(pres)
        RaiseEvent AfterNewPresentation(pres)
    End Sub

    Friend Sub OnPresentationOpen(ByVal pres As Presentation)
        RaiseEvent PresentationOpen(pres)
        RaiseEvent AfterPresentationOpen(pres)
    End Sub

    Friend Sub OnNewSlide(ByVal sld As Slide)
        RaiseEvent PresentationNewSlide(sld)
    End Sub

    Friend Sub OnSelectionChanged(ByVal window As DocumentWindow, ByVal slidesChanged As Boolean)
        If slidesChanged Then RaiseEvent SlideSelectionChanged(window.Selection.SlideRange)
        RaiseEvent WindowSelectionChange(window.Selection)
    End Sub

    Friend Function OnBeforeSave(ByVal pres As Presentation) As Boolean
        Dim cancel As Boolean = False
        RaiseEvent PresentationBeforeSave(pres, cancel)
        If Not cancel Then RaiseEvent PresentationSave(pres)
        Return Not cancel
    End Function

    Friend Sub OnClose(ByVal pres As Presentation, ByVal final As Boolean)
        If final Then
            RaiseEvent PresentationCloseFinal(pres)
        Else
            RaiseEvent PresentationClose(pres)
        End If
    End Sub

    Friend Sub OnSlideShowBegin(ByVal wn As SlideShowWindow)
        _slideShowWindows.Add(wn)
        RaiseEvent SlideShowBegin(wn)
    End Sub

    Friend Sub OnSlideShowNextSlide(ByVal wn As SlideShowWindow)
        RaiseEvent SlideShowNextSlide(wn)
    End Sub

    Friend Sub OnSlideShowEnd(ByVal wn As SlideShowWindow)
        _slideShowWindows.Remove(wn)
        RaiseEvent SlideShowEnd(wn.Presentation)
    End Sub

#Region "Host: what a user does in PowerPoint"
    ''' <summary>File > New: a blank presentation (NewPresentation, AfterNewPresentation).</summary>
    Public Function NewPresentationFromHost() As Presentation
        Return _presentations.Add()
    End Function

    ''' <summary>File > Open (PresentationOpen, AfterPresentationOpen).</summary>
    Public Function OpenPresentation(ByVal fileName As String) As Presentation
        Return _presentations.Open(fileName)
    End Function

    ''' <summary>File > Save, or Save As when a file name is given (PresentationBeforeSave, PresentationSave).</summary>
    Public Sub SaveActivePresentation(Optional ByVal fileName As String = Nothing)
        If String.IsNullOrEmpty(fileName) Then
            ActivePresentation.Save()
        Else
            ActivePresentation.SaveAs(fileName)
        End If
    End Sub

    ''' <summary>File > Close (PresentationClose, PresentationCloseFinal).</summary>
    Public Sub CloseActivePresentation()
        ActivePresentation.Close()
    End Sub

    ''' <summary>A click on a slide in the thumbnails (SlideSelectionChanged, WindowSelectionChange).</summary>
    Public Sub SelectSlide(ByVal slideIndex As Integer)
        ActivePresentation.Slides(slideIndex).Select()
    End Sub

    ''' <summary>A click on a shape of the current slide (WindowSelectionChange).</summary>
    Public Sub SelectShape(ByVal shape As Shape)
        shape.Select()
    End Sub

    ''' <summary>A double click on the current selection (WindowBeforeDoubleClick); True when not cancelled.</summary>
    Public Function DoubleClickSelection() As Boolean
        Dim cancel As Boolean = False
        RaiseEvent WindowBeforeDoubleClick(ActiveWindow.Selection, cancel)
        Return Not cancel
    End Function

    ''' <summary>Slide Show > From Beginning (SlideShowBegin, SlideShowNextSlide).</summary>
    Public Function BeginSlideShow() As SlideShowWindow
        Return ActivePresentation.SlideShowSettings.Run()
    End Function

    ''' <summary>A click in the slide show (SlideShowNextSlide; past the last slide the show is done, then ends).</summary>
    Public Sub NextSlideShowSlide()
        If _slideShowWindows.Count > 0 Then _slideShowWindows(1).View.Next()
    End Sub

    ''' <summary>Esc in the slide show (SlideShowEnd).</summary>
    Public Sub EndSlideShow()
        If _slideShowWindows.Count > 0 Then _slideShowWindows(1).View.Exit()
    End Sub
#End Region
End Class

Public Class DocumentWindows
    Implements IEnumerable

    Private ReadOnly _windows As New List(Of DocumentWindow)

    Friend Sub Add(ByVal window As DocumentWindow)
        _windows.Add(window)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _windows.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As DocumentWindow
        Get
            Return _windows(Index - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _windows.GetEnumerator()
    End Function
End Class

''' <summary>The editing window of a presentation: its view (current slide) and selection.</summary>
Public Class DocumentWindow
    Private ReadOnly _pres As Presentation
    Private ReadOnly _view As View
    Private ReadOnly _selection As Selection

    Friend Sub New(ByVal pres As Presentation)
        _pres = pres
        _view = New View(Me)
        _selection = New Selection(Me)
    End Sub

    Public ReadOnly Property Presentation As Presentation
        Get
            Return _pres
        End Get
    End Property

    Public ReadOnly Property Application As Application
        Get
            Return _pres.Application
        End Get
    End Property

    Public ReadOnly Property View As View
        Get
            Return _view
        End Get
    End Property

    Public ReadOnly Property Selection As Selection
        Get
            Return _selection
        End Get
    End Property

    Public Property ViewType As PpViewType = PpViewType.ppViewNormal
    Public Property Visible As Boolean = True
    Public Property Caption As String

    Public Sub Activate()
        _pres.Application.SetActive(_pres)
    End Sub

    ''' <summary>Makes the slide current and selected; raises the selection events when that changes.</summary>
    Friend Sub SelectSlide(ByVal sld As Slide)
        Dim changed = _view.CurrentSlide IsNot sld OrElse _selection.Type <> PpSelectionType.ppSelectionSlides
        _view.CurrentSlide = sld
        _selection.SetSlide(sld)
        If changed Then _pres.Application.OnSelectionChanged(Me, True)
    End Sub

    Friend Sub SelectShapes(ByVal shapes As IEnumerable(Of Shape), ByVal replace As Boolean)
        _selection.SetShapes(shapes, replace)
        _pres.Application.OnSelectionChanged(Me, False)
    End Sub

    ''' <summary>Called when a slide is removed: the view moves to a neighbour.</summary>
    Friend Sub SlideRemoved(ByVal sld As Slide, ByVal oldIndex As Integer)
        If _view.CurrentSlide Is sld Then
            _view.CurrentSlide = If(_pres.Slides.Count = 0, Nothing, _pres.Slides(Math.Min(oldIndex, _pres.Slides.Count)))
            _selection.SetSlide(_view.CurrentSlide)
        End If
    End Sub
End Class

Public Class View
    Private ReadOnly _window As DocumentWindow
    Friend CurrentSlide As Slide

    Friend Sub New(ByVal window As DocumentWindow)
        _window = window
    End Sub

    ''' <summary>The slide shown in the window.</summary>
    Public ReadOnly Property Slide As Slide
        Get
            Return CurrentSlide
        End Get
    End Property

    Public Property Zoom As Integer = 100

    Public Sub GotoSlide(ByVal Index As Integer)
        _window.SelectSlide(_window.Presentation.Slides(Index))
    End Sub
End Class

Public Class Selection
    Private ReadOnly _window As DocumentWindow
    Private _type As PpSelectionType = PpSelectionType.ppSelectionNone
    Private _slides As New List(Of Slide)
    Private _shapes As New List(Of Shape)

    Friend Sub New(ByVal window As DocumentWindow)
        _window = window
    End Sub

    Public ReadOnly Property Type As PpSelectionType
        Get
            Return _type
        End Get
    End Property

    Public ReadOnly Property SlideRange As SlideRange
        Get
            Return New SlideRange(_slides)
        End Get
    End Property

    Public ReadOnly Property ShapeRange As ShapeRange
        Get
            Return New ShapeRange(_shapes)
        End Get
    End Property

    Public ReadOnly Property TextRange As TextRange
        Get
            If _shapes.Count = 0 Then Throw New InvalidOperationException("No text is selected.")
            Return _shapes(0).TextFrame.TextRange
        End Get
    End Property

    Public Sub Unselect()
        _shapes.Clear()
        _type = If(_slides.Count > 0, PpSelectionType.ppSelectionSlides, PpSelectionType.ppSelectionNone)
    End Sub

    Friend Sub SetSlide(ByVal sld As Slide)
        _slides = If(sld Is Nothing, New List(Of Slide), New List(Of Slide) From {sld})
        _shapes.Clear()
        _type = If(sld Is Nothing, PpSelectionType.ppSelectionNone, PpSelectionType.ppSelectionSlides)
    End Sub

    Friend Sub SetShapes(ByVal shapes As IEnumerable(Of Shape), ByVal replace As Boolean)
        If replace Then _shapes.Clear()
        _shapes.AddRange(shapes.Where(Function(s) Not _shapes.Contains(s)))
        _type = If(_shapes.Count > 0, PpSelectionType.ppSelectionShapes, If(_slides.Count > 0, PpSelectionType.ppSelectionSlides, PpSelectionType.ppSelectionNone))
    End Sub
End Class

Public Class SlideShowWindows
    Implements IEnumerable

    Private ReadOnly _windows As New List(Of SlideShowWindow)

    Friend Sub Add(ByVal wn As SlideShowWindow)
        _windows.Add(wn)
    End Sub

    Friend Sub Remove(ByVal wn As SlideShowWindow)
        _windows.Remove(wn)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _windows.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As SlideShowWindow
        Get
            Return _windows(Index - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _windows.ToList().GetEnumerator()
    End Function
End Class

Public Class SlideShowSettings
    Private ReadOnly _pres As Presentation

    Friend Sub New(ByVal pres As Presentation)
        _pres = pres
    End Sub

    Public Property StartingSlide As Integer = 1
    Public Property EndingSlide As Integer
    Public Property ShowPresenterView As MsoTriState = MsoTriState.msoFalse

    ''' <summary>Starts the show: SlideShowBegin, then SlideShowNextSlide for its first slide.</summary>
    Public Function Run() As SlideShowWindow
        If _pres.Slides.Count = 0 Then Throw New InvalidOperationException("The presentation has no slides.")
        Dim wn As New SlideShowWindow(_pres)
        _pres.ShowWindow = wn
        ' StartingSlide is clamped into the slide range, while EndingSlide and ShowPresenterView
        ' are never read, so the show always runs to the last slide in a single window, whereas
        ' PowerPoint can stop at EndingSlide and open Presenter View.
        wn.View.Start(Math.Max(1, Math.Min(StartingSlide, _pres.Slides.Count)))
        _pres.Application.OnSlideShowBegin(wn)
        _pres.Application.OnSlideShowNextSlide(wn)
        Return wn
    End Function
End Class

Public Class SlideShowWindow
    Private ReadOnly _pres As Presentation
    Private ReadOnly _view As SlideShowView

    Friend Sub New(ByVal pres As Presentation)
        _pres = pres
        _view = New SlideShowView(Me)
    End Sub

    Public ReadOnly Property Presentation As Presentation
        Get
            Return _pres
        End Get
    End Property

    Public ReadOnly Property Application As Application
        Get
            Return _pres.Application
        End Get
    End Property

    Public ReadOnly Property View As SlideShowView
        Get
            Return _view
        End Get
    End Property

    Public ReadOnly Property IsFullScreen As Boolean = True
    Public Property Left As Single
    Public Property Top As Single
    Public Property Width As Single = 1024
    Public Property Height As Single = 768
    Public Property Active As MsoTriState = MsoTriState.msoTrue

    ''' <summary>
    ''' Only sets Active here, and no window is brought forward as in PowerPoint.
    ''' </summary>
    Public Sub Activate()
        Active = MsoTriState.msoTrue
    End Sub
End Class

''' <summary>The running show: the slide shown, its position, and moves that raise SlideShowNextSlide.</summary>
Public Class SlideShowView
    Private ReadOnly _wn As SlideShowWindow
    Private _slide As Slide
    Private _last As Slide
    Private _state As PpSlideShowState = PpSlideShowState.ppSlideShowRunning
    Private _ended As Boolean

    Friend Sub New(ByVal wn As SlideShowWindow)
        _wn = wn
    End Sub

    Public ReadOnly Property Application As Application
        Get
            Return _wn.Application
        End Get
    End Property

    Public ReadOnly Property Slide As Slide
        Get
            Return _slide
        End Get
    End Property

    Public ReadOnly Property LastSlideViewed As Slide
        Get
            Return _last
        End Get
    End Property

    Public ReadOnly Property CurrentShowPosition As Integer
        Get
            Return If(_slide Is Nothing, 0, _slide.SlideIndex)
        End Get
    End Property

    Public Property State As PpSlideShowState
        Get
            Return _state
        End Get
        Set(value As PpSlideShowState)
            _state = value
        End Set
    End Property

    Public Property PointerType As PpSlideShowPointerType = PpSlideShowPointerType.ppSlideShowPointerArrow

    Friend Sub Start(ByVal index As Integer)
        _slide = _wn.Presentation.Slides(index)
    End Sub

    Private Sub MoveTo(ByVal index As Integer)
        If _ended Then Throw New InvalidOperationException("The slide show has ended.")
        If _slide IsNot Nothing Then _last = _slide
        _slide = _wn.Presentation.Slides(index)
        _state = PpSlideShowState.ppSlideShowRunning
        _wn.Application.OnSlideShowNextSlide(_wn)
    End Sub

    ''' <summary>
    ''' ResetSlide is ignored, whereas PowerPoint replays the slide's animations from the start when
    ''' it is msoTrue.
    ''' </summary>
    Public Sub GotoSlide(ByVal Index As Integer, Optional ByVal ResetSlide As MsoTriState = MsoTriState.msoTrue)
        MoveTo(Index)
    End Sub

    Public Sub [Next]()
        If _state = PpSlideShowState.ppSlideShowDone Then
            [Exit]()
        ElseIf _slide.SlideIndex >= _wn.Presentation.Slides.Count Then
            _state = PpSlideShowState.ppSlideShowDone
        Else
            MoveTo(_slide.SlideIndex + 1)
        End If
    End Sub

    Public Sub Previous()
        If _state = PpSlideShowState.ppSlideShowDone Then
            _state = PpSlideShowState.ppSlideShowRunning
        ElseIf _slide.SlideIndex > 1 Then
            MoveTo(_slide.SlideIndex - 1)
        End If
    End Sub

    Public Sub First()
        MoveTo(1)
    End Sub

    Public Sub Last()
        MoveTo(_wn.Presentation.Slides.Count)
    End Sub

    ''' <summary>Ends the show (SlideShowEnd).</summary>
    Public Sub [Exit]()
        If _ended Then Return
        _ended = True
        _state = PpSlideShowState.ppSlideShowDone
        _wn.Presentation.ShowWindow = Nothing
        _wn.Application.OnSlideShowEnd(_wn)
    End Sub
End Class
