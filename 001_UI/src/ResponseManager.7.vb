' Routes slide-show navigation commands from command bar buttons either to PowerPoint's own
' movement or to the form's custom navigation methods. The choice depends on whether the current
' slide is tagged as a Q&A question slide and on the polling state. For plain next and previous
' moves, the click handler does not move the show itself: it records the direction in
' CommonVariableDeclaration.NextOrPrevious, attaches the elapsed handler and starts
' TimerForSlideShowNextOrPrevious, and the timer handler later makes the move and detaches itself.
' Shared flags in CommonVariableDeclaration stop a second click from re-arming the timer while a
' move is pending, and record which custom navigation has been entered. The numbered go-to buttons
' all funnel into one handler that reads the target slide number from the button caption.
Imports System.Threading
Imports System.Management

Imports DraneTo
Imports DraneTo.TalronoEnum
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Tools


Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

#Region " Declaration "

    ' power point default values 

#End Region


#Region "Handler Next Prev"

    ''' <summary>
    ''' Runs once per arming. The click handlers add this handler and start the timer; this method
    ''' stops the timer and removes itself before moving, so the next click must add it again.
    ''' Without the RemoveHandler, each arming would add another subscription, and a single elapse
    ''' would then move the show several times.
    ''' </summary>
    Sub TimerFiredForSlideShowNextOrPrevious(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            Log.WriteMessage(" ResponseManager.TimerFiredForSlideShowNextOrPrevious - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Holds the pending flag for the whole move, so that a click arriving meanwhile
            ' returns early instead of arming the timer again.
            CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = True
            TimerForSlideShowNextOrPrevious.Enabled = False
            TimerForSlideShowNextOrPrevious.Stop()
            RemoveHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious

            ' The application object is fetched afresh for each move rather than relying on an
            ' earlier reference.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Only the four words Next, Previous, First and Last cause a move; any other value,
            ' including empty, leaves the show where it is. Last resolves to the slide count, so
            ' in a 12-slide deck it goes to slide 12.
            If (CommonVariableDeclaration.NextOrPrevious = "Next") Then
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()
            ElseIf CommonVariableDeclaration.NextOrPrevious = "Previous" Then
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Previous()
            ElseIf CommonVariableDeclaration.NextOrPrevious = "First" Then
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(1, MsoTriState.msoTrue)
            ElseIf CommonVariableDeclaration.NextOrPrevious = "Last" Then
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(_powerpointApplicationObject.ActivePresentation.Slides.Count, MsoTriState.msoTrue)
            End If
            ' The direction and the pending flag are cleared only after the move, which lets the
            ' next click arm the timer again.
            CommonVariableDeclaration.NextOrPrevious = String.Empty
            CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = False

        Catch ex As Exception
            Log.WriteMessage(" Responsemanager.TimerFiredForSlideShowNextOrPrevious - Exception: " & ex.Message + "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' The chart-drawing flag is cleared on every exit, whether the move succeeded or
            ' threw.
            CommonVariableDeclaration.isChartDrawing = False
            Log.WriteMessage(" ResponseManager.TimerFiredForSlideShowNextOrPrevious - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the previous button. The default command is cancelled first. The handler then
    ''' chooses between a timer-deferred previous move and the custom GoToPerviousSlide, based on
    ''' the slide's SlideName and IsPolled tags, the polling label colour, and the InGoToPrevSlide
    ''' and PollingOpenBoolean flags.
    ''' </summary>
    Private Sub GoToPreviousSlide_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToPreviousSlide_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        CancelDefault = True
        ' Reading the slide index of the show view acts as a probe. If it throws, the handler
        ' falls back to a timer-driven previous move, guarded by the separate OnBlackScreen flag,
        ' and returns without evaluating the tag conditions.
        Try
            Log.WriteMessage("@@@@@@@@@ ResponseManager - PrevClick11 - SlideIndex: " + (PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.View.Slide.SlideIndex.ToString()), LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.GoToPreviousSlide_Click - Exception: " & ex.Message + "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If Not CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPreviousOnBlackScreen Then
                CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPreviousOnBlackScreen = True
                CommonVariableDeclaration.NextOrPrevious = "Previous"
                AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious
                TimerForSlideShowNextOrPrevious.Enabled = True
                TimerForSlideShowNextOrPrevious.Start()
            End If
            Return
        End Try

        ' The block is entered when the slide is not a Q&A question slide, when the label is red
        ' and no custom previous move has started, or when the slide was polled, polling is closed
        ' and no custom move has started. Inside, only three cases arm the timer; any other case
        ' falls through to the caption check below. Example: a Q&A slide with a red label,
        ' InGoToPrevSlide False and polling open enters by the second term. It is not non-Q&A, not
        ' gray, and not red with polling closed, so it reaches GoToPerviousSlide.
        If PowerPointCurrentSlideObject.Tags("SlideName") <> "Q&A_QSlide" OrElse (Pollinglabel.BackColor = Color.Red And Not CommonVariableDeclaration.InGoToPrevSlide) OrElse (PowerPointCurrentSlideObject.Tags("IsPolled").ToString() = "Yes" And Not CommonVariableDeclaration.PollingOpenBoolean And Not CommonVariableDeclaration.InGoToPrevSlide) Then
            Log.WriteMessage("@@@@@@@@@ ResponseManager - PrevClick11 - default behaviour ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If PowerPointCurrentSlideObject.Tags("SlideName") <> "Q&A_QSlide" Then
                Log.WriteMessage("@@@@@@@@@ ResponseManager - PrevClick11 - default behaviour - In case of win 7 " + (PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.View.State.ToString()), LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                ' If a timer move is already pending, this click is dropped, so rapid clicks give
                ' one move per elapse rather than queued moves.
                If CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious Then
                    Return
                Else
                    CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = True
                    CommonVariableDeclaration.NextOrPrevious = "Previous"
                    AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious
                    TimerForSlideShowNextOrPrevious.Enabled = True
                    TimerForSlideShowNextOrPrevious.Start()
                    Return
                End If
            Else
                ' On a Q&A slide with a gray label, the move is the plain timer-driven one, the
                ' same as on a non-Q&A slide.
                If PowerPointCurrentSlideObject.Tags("SlideName") = "Q&A_QSlide" And Pollinglabel.BackColor = Color.Gray Then
                    If CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious Then
                        Return
                    Else
                        CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = True
                        CommonVariableDeclaration.NextOrPrevious = "Previous"
                        AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious
                        TimerForSlideShowNextOrPrevious.Enabled = True
                        TimerForSlideShowNextOrPrevious.Start()
                        Return
                    End If
                End If
                ' A red label leads to the plain move only when polling is closed; with polling
                ' open, the code falls through to the custom navigation.
                If PowerPointCurrentSlideObject.Tags("SlideName") = "Q&A_QSlide" And Pollinglabel.BackColor = Color.Red And Not CommonVariableDeclaration.PollingOpenBoolean Then
                    If CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious Then
                        Return
                    Else
                        CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = True
                        CommonVariableDeclaration.NextOrPrevious = "Previous"
                        AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious
                        TimerForSlideShowNextOrPrevious.Enabled = True
                        TimerForSlideShowNextOrPrevious.Start()
                        Return
                    End If

                End If
            End If
        End If

        ' Reached only when none of the timer branches returned. The caption must contain Previous
        ' for the custom move to run; otherwise nothing moves and the default command stays
        ' cancelled.
        If Ctrl.Caption.Contains("Previous") Then
            Log.WriteMessage("@@@@@@@@@ ResponseManager - PrevClick11 - GoToPerviousSlide ", LogType.Enhanced.ToString(), Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' The flag is set before the call. On later clicks this makes the red-label and polled
            ' terms of the gate above false, so they no longer force the plain path.
            CommonVariableDeclaration.InGoToPrevSlide = True
            GoToPerviousSlide(PowerPointCurrentSlideObject.SlideID)
        Else

            Log.WriteMessage(" ResponseManager.GoToPreviousSlide_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End If
        Return

    End Sub

    ''' <summary>
    ''' Mirrors the previous handler, using Next, InGoToNextSlide and GoToNextSlide. The gating, the
    ''' probe and the timer arming follow the same rules, so a change to one handler usually needs
    ''' the same change in the other.
    ''' </summary>
    Private Sub GoToNextSlide_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToNextSlide_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        CancelDefault = True
        ' As in the previous handler, a failure to read the slide index arms a single timer-driven
        ' next move under the OnBlackScreen flag and skips everything below.
        Try
            Log.WriteMessage("@@@@@@@@@ ResponseManager - GoToNextSlide_Click - SlideIndex: " + (PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.View.Slide.SlideIndex.ToString()), LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.GoToNextSlide_Click - Exception: " & ex.Message + "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If Not CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPreviousOnBlackScreen Then
                CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPreviousOnBlackScreen = True
                CommonVariableDeclaration.NextOrPrevious = "Next"
                AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious
                TimerForSlideShowNextOrPrevious.Enabled = True
                TimerForSlideShowNextOrPrevious.Start()
            End If
            Return
        End Try
        Log.WriteMessage("@@@@@@@@@ ResponseManager - NextClick11 " + Ctrl.Caption.ToString + " Click Event - Start", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        ' Same three-term gate as the previous handler, keyed on InGoToNextSlide. Example: a
        ' non-Q&A slide matches the first term, then takes the inner non-Q&A branch, and moves by
        ' the timer. A Q&A slide with a gray label that is not polled fails all three terms and
        ' reaches the caption check.
        If PowerPointCurrentSlideObject.Tags("SlideName") <> "Q&A_QSlide" OrElse (Pollinglabel.BackColor = Color.Red And Not CommonVariableDeclaration.InGoToNextSlide) OrElse (PowerPointCurrentSlideObject.Tags("IsPolled").ToString() = "Yes" And Not CommonVariableDeclaration.PollingOpenBoolean And Not CommonVariableDeclaration.InGoToNextSlide) Then
            Log.WriteMessage("@@@@@@@@@ ResponseManager - NextClick11 - default behaviour ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If PowerPointCurrentSlideObject.Tags("SlideName") <> "Q&A_QSlide" Then
                Log.WriteMessage("@@@@@@@@@ ResponseManager - NextClick11 - default behaviour - in case of win 7 ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                ' Returns without arming when a move is already pending.
                If CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious Then
                    Return
                Else
                    CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = True
                    CommonVariableDeclaration.NextOrPrevious = "Next"
                    AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious
                    TimerForSlideShowNextOrPrevious.Enabled = True
                    TimerForSlideShowNextOrPrevious.Start()
                    Return
                End If

            Else
                ' Gray-label Q&A slides that got past the gate still take the plain timer move.
                If PowerPointCurrentSlideObject.Tags("SlideName") = "Q&A_QSlide" And Pollinglabel.BackColor = Color.Gray Then
                    If CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious Then
                        Return
                    Else
                        CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = True
                        CommonVariableDeclaration.NextOrPrevious = "Next"
                        AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious
                        TimerForSlideShowNextOrPrevious.Enabled = True
                        TimerForSlideShowNextOrPrevious.Start()
                        Return
                    End If
                End If
                ' Red label with polling closed also takes the plain move; red with polling open
                ' falls through to GoToNextSlide.
                If PowerPointCurrentSlideObject.Tags("SlideName") = "Q&A_QSlide" And Pollinglabel.BackColor = Color.Red And Not CommonVariableDeclaration.PollingOpenBoolean Then
                    If CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious Then
                        Return
                    Else
                        CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = True
                        CommonVariableDeclaration.NextOrPrevious = "Next"
                        AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious
                        TimerForSlideShowNextOrPrevious.Enabled = True
                        TimerForSlideShowNextOrPrevious.Start()
                        Return
                    End If

                End If
            End If

        End If
        ' The custom move runs only for a caption containing Next. The flag is raised first, so
        ' later gates see the custom navigation as started.
        If Ctrl.Caption.Contains("Next") Then
            Log.WriteMessage("@@@@@@@@@ ResponseManager - NextClick11 - GoToNextSlide ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            CommonVariableDeclaration.InGoToNextSlide = True
            GoToNextSlide(PowerPointCurrentSlideObject.SlideID)
        Else
            Log.WriteMessage(" ResponseManager.GoToNextSlide_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End If
        Return

    End Sub

    ''' <summary>
    ''' Unlike the next and previous handlers, this one does not defer through the timer. When the
    ''' gate matches, it sets CancelDefault back to False so PowerPoint runs its own last-viewed
    ''' command; otherwise it calls GoToLastViewedSlide.
    ''' </summary>
    Private Sub GoToLastViewedSlide_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToLastViewedSlide_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        CancelDefault = True
        Log.WriteMessage("@@@@@@@@@ ResponseManager - LastViewedClick11 " + Ctrl.Caption.ToString + " Click Event - Start", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        ' Same gate as the other handlers, keyed on InGoToLastViewedSlide.
        If PowerPointCurrentSlideObject.Tags("SlideName") <> "Q&A_QSlide" OrElse (Pollinglabel.BackColor = Color.Red And Not CommonVariableDeclaration.InGoToLastViewedSlide) OrElse (PowerPointCurrentSlideObject.Tags("IsPolled").ToString() = "Yes" And Not CommonVariableDeclaration.PollingOpenBoolean And Not CommonVariableDeclaration.InGoToLastViewedSlide) Then
            Log.WriteMessage("@@@@@@@@@ ResponseManager - LastViewedClick11 - default behaviour ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            CancelDefault = False
            Return
        End If

        ' A caption without Last neither moves the show nor restores the default, so the click has
        ' no effect beyond logging.
        If Ctrl.Caption.Contains("Last") Then
            Log.WriteMessage("@@@@@@@@@ ResponseManager - LastViewedClick11 - GoToLastViewedSlide ", LogType.Enhanced.ToString(), Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            CommonVariableDeclaration.InGoToLastViewedSlide = True
            GoToLastViewedSlide(PowerPointCurrentSlideObject.SlideID)
        Else
            Log.WriteMessage(" ResponseManager.GoToLastViewedSlide_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End If

    End Sub

    ''' <summary>
    ''' Common target of the numbered go-to buttons. When the gate matches, it hands the click back
    ''' to PowerPoint by clearing CancelDefault. Otherwise it parses the slide number from the
    ''' caption and calls GoToSlide with the current slide's ID and that number.
    ''' </summary>
    Private Sub GoToSlideHandler(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlideHandler - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        CancelDefault = True
        Try
            Log.WriteMessage("@@@@@@@@@ ResponseManager - GoToSlideHandler " + Ctrl.Caption.ToString + " Click Event - Start - SlideName: " + PowerPointCurrentSlideObject.Tags("SlideName").ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Same gate as the other handlers, keyed on InGoToSlide.
            If PowerPointCurrentSlideObject.Tags("SlideName") <> "Q&A_QSlide" OrElse (Pollinglabel.BackColor = Color.Red And Not CommonVariableDeclaration.InGoToSlide) OrElse (PowerPointCurrentSlideObject.Tags("IsPolled").ToString() = "Yes" And Not CommonVariableDeclaration.PollingOpenBoolean And Not CommonVariableDeclaration.InGoToSlide) Then
                Log.WriteMessage("@@@@@@@@@ ResponseManager - GoToSlideHandler - default behaviour ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                CancelDefault = False
                Return
            End If
            Log.WriteMessage("@@@@@@@@@ ResponseManager - GoToSlideHandler - GoTodSlide ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The placeholder caption is skipped, leaving the default cancelled and the show
            ' unmoved.
            If Ctrl.Caption <> "&<slide title goes here>" Then
                ' The number is taken from the first space-separated token. Example: a caption of
                ' 7 Results splits into 7 and Results, TryParse yields 7, and GoToSlide is asked
                ' for slide 7. A first token that is not an integer leaves the show in place, with
                ' the default still cancelled.
                Dim SliceSlideFromButton() As String = Ctrl.Caption.Split(" "c)
                Log.WriteMessage("Show kara liye value: " & SliceSlideFromButton(0) & " :", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Dim SlideNumberToGoTo As Integer = 0
                If (Integer.TryParse(SliceSlideFromButton(0).Trim(), SlideNumberToGoTo)) Then
                    CommonVariableDeclaration.InGoToSlide = True
                    GoToSlide(PowerPointCurrentSlideObject.SlideID, SlideNumberToGoTo)
                End If
                Return
            End If

        Catch ex As Exception
            ' Exceptions here are logged at Enhanced level rather than Errors and are not
            ' rethrown; CancelDefault stays True.
            Log.WriteMessage("@@@@@@@@@ ResponseManager - GoToSlideHandler - Exception: " & ex.Message + "          Details: " + ex.StackTrace, LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.GoToSlideHandler - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Each range handler below only wraps GoToSlideHandler with its own start and end log entries.
    ''' The range in the name does not limit which slide is reached, since the number comes from the
    ''' caption.
    ''' </summary>
    Private Sub GoToSlide1To5(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide1To5 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide1To5 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub GoToSlide6To10(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide6To10 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide6To10 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub GoToSlide11To15(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide11To15 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide11To15 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub GoToSlide16To20(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide16To20 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide16To20 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub GoToSlide21To25(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide21To25 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide21To25 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub GoToSlide26To30(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide26To30 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide26To30 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub GoToSlide31To35(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide31To35 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide31To35 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub GoToSlide36To40(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide36To40 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide36To40 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub GoToSlide41To45(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide41To45 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide41To45 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub GoToSlide46To50(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide46To50 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide46To50 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Last of the identical wrappers; a new range handler follows the same pattern, passing the
    ''' button and CancelDefault straight through.
    ''' </summary>
    Private Sub GoToSlide51To55(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Log.WriteMessage(" ResponseManager.GoToSlide51To55 - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        GoToSlideHandler(Ctrl, CancelDefault)
        Log.WriteMessage(" ResponseManager.GoToSlide51To55 - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

#End Region


End Class
