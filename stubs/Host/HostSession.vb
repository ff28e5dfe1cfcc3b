' The PowerPoint host's part, as the stand-in host program plays it (stands in for PowerPoint
' loading the add-in through the VSTO runtime): it creates the PowerPoint Application stand-in,
' creates and starts the add-in (ThisAddIn) as VSTO would, loads its ribbon, and passes the
' presenter's commands to the Application stand-in, which raises the Application's events.
' Public, so tests and scripts can start the add-in through this same path without the window.
Public Class HostSession
    Implements IServiceProvider

    Public ReadOnly Property Application As PowerPoint.Application
    Public ReadOnly Property AddIn As UI.ThisAddIn
    Public ReadOnly Property Ribbons As RibbonBase()

    Private Sub New()
        Application = New PowerPoint.Application()
        AddIn = New UI.ThisAddIn(New Microsoft.Office.Tools.Factory(), Me)
    End Sub

    Private Shared _started As HostSession

    ''' <summary>Starts PowerPoint with the add-in: Startup, the ribbon's Load, then a new presentation. The add-in
    ''' loads once a process (its Globals are set once, as in the AppDomain VSTO gives it), so a later Start in
    ''' the same process (tests) hands back that session with a new presentation.</summary>
    Public Shared Function Start() As HostSession
        If _started IsNot Nothing Then
            _started.NewPresentation()
            Return _started
        End If
        Dim session As New HostSession()
        _started = session
        session.AddIn.LoadAddIn()
        session._Ribbons = session.AddIn.CreateRibbons()
        For Each ribbon As RibbonBase In session.Ribbons
            ribbon.PerformLoad()
        Next
        session.NewPresentation()
        Return session
    End Function

    ' The host items the add-in asks for (GetHostItem): the Application.
    Private Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
        If serviceType.IsInstanceOfType(Application) Then Return Application
        Return Nothing
    End Function

    Public Function NewPresentation() As PowerPoint.Presentation
        Return Application.NewPresentationFromHost()
    End Function

    Public Function OpenPresentation(ByVal fileName As String) As PowerPoint.Presentation
        Return Application.OpenPresentation(fileName)
    End Function

    ''' <summary>Saves the active presentation; to fileName when given (Save As), else where it was.</summary>
    Public Sub SavePresentation(Optional ByVal fileName As String = Nothing)
        Application.SaveActivePresentation(fileName)
    End Sub

    Public Sub ClosePresentation()
        Application.CloseActivePresentation()
    End Sub

    ' The host window is the presenter's console (Presenter View): its Next and End drive the show.
    Public Sub SlideShowBegin()
        Application.ActivePresentation.SlideShowSettings.ShowPresenterView = Microsoft.Office.Core.MsoTriState.msoTrue
        Application.BeginSlideShow()
    End Sub

    Public Sub SlideShowNext()
        Application.NextSlideShowSlide()
    End Sub

    Public Sub SlideShowEnd()
        Application.EndSlideShow()
    End Sub

    ''' <summary>
    ''' PowerPoint closing: the add-in's Shutdown. Its process ends, and with it the add-in's set-once Globals and the keypad
    ''' controller and base manager its Startup builds once a process, so Start can load the add-in again.
    ''' </summary>
    Public Sub Quit()
        AddIn.UnloadAddIn()
        _started = Nothing
        ' The process end also ends the add-in's auto-recovery timer.
        CType(AddIn.GetType().GetProperty("_objAutoRecvryTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(AddIn), Timers.Timer)?.Dispose()
        For Each name As String In {"Globals._factory", "Globals._ThisAddIn", "Globals._ThisRibbonCollection", "Common_Functions.BaseControllerObject", "Common_Functions.baseManagerObj", "Common_Functions.BaseSettingsObj"}
            AddIn.GetType().Assembly.GetType("UI." & name.Split("."c)(0)).GetField(name.Split("."c)(1), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        Next
    End Sub
End Class
