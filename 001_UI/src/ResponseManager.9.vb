' Handles mouse input for a form that sits over a PowerPoint slide show. It turns clicks and wheel
' notches into slide navigation, polling control and actions for special slides. KeyboardMouseDown
' first drops events that should do nothing. It then lets ProcessFocusSlideClicik and then
' ProcessDataFilteringSlideClick claim a left click, and each returns True when it has used the
' click. Otherwise the click closes open polling, or it is mapped, using margins from
' CalculateXYMargins, to previous, next or focus-icon actions in a small strip near the bottom of
' the screen. Navigation is deferred: the direction is stored in NextOrPrevious and
' TimerForSlideShowNextOrPrevious is started, with all state shared through
' CommonVariableDeclaration fields.
Imports System.Timers
Imports _PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports System.Threading
Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Entry point for mouse-down and wheel events. The guards run in a fixed order: focus, chart
    ''' drawing, empty events, finished show, right click, then the click itself. Each early Return
    ''' skips the End log line at the bottom, because no Finally block writes it.
    ''' </summary>
    Public Sub KeyboardMouseDown(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.KeyboardMouseDown - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Pulls focus back to this form on every event so that later keyboard and mouse input
            ' keeps arriving here.
            If Not Me.Focused Then
                Me.Focus()
            End If
            ' While a chart is being drawn, every event is dropped, so a click cannot start
            ' navigation in the middle of a draw.
            If CommonVariableDeclaration.isChartDrawing Then
                CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.KeyboardMouseDown else Chart drwaing -: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Return
            End If
            'Exit if no mouse button was pressed
            If (e.Button = System.Windows.Forms.MouseButtons.None _
                And e.Delta = 0) OrElse CommonVariableDeclaration.IsInsertQuickSlideMenuOpened Then
                ' A wheel notch arrives with Button None but a nonzero Delta, so it passes this
                ' test. Every event is also dropped while the insert quick slide menu is open.
                Return
            End If
            'Since you left clicked, exit, transition will
            'automatically move to the next slide!
            If (CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.View.State = _
                             Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone) Then
                ' Once the show has reached its end state, a button press leaves the slide show
                ' view. A wheel-only event has Button None and falls through to the normal
                ' handling below.
                If Not e.Button = System.Windows.Forms.MouseButtons.None Then
                    CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.View.Exit()
                    Exit Sub
                End If
            End If

            CommonVariableDeclaration.IsMouseRightButtonClicked = False
            'Display popup slide show menu by

            If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
                CommonVariableDeclaration.Log.WriteMessage("Response Manager.KeyboardMouseDown : Mouse Right Click : Slide Show State : " + CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.View.State.ToString(), TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                ' Right clicks stop here: the flag is raised, the slide show window is activated,
                ' and none of the navigation code below runs for them.
                CommonVariableDeclaration.IsMouseRightButtonClicked = True
                CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.Activate()
                Return
            End If
            If CommonVariableDeclaration.IsMouseRightButtonClicked And (CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.View.State = _
                             Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowPaused) Then
                CommonVariableDeclaration.Log.WriteMessage("Response Manager.KeyboardMouseDown : Return after clicking left button when popup menu is open", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If

            CommonVariableDeclaration.IsAllSlidesWindowShown = False
            Try
                If ActiveWindowIsPowerPointSlideShow() Then
                    CommonVariableDeclaration.Log.WriteMessage("Response Manager.KeyboardMouseDown : MouseClick - Active Window Is PowerPoint ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

                    ' Refreshes the shared counter and grid objects before any handler below reads
                    ' them.
                    CommonVariableDeclaration.ResponseCounterObject = GetResponseCounterObject()
                    CommonVariableDeclaration.ResponseGridObject = GetResponseGridObject()

                    ''TO chk wether the click is performed on ResponseManager load
                    If (e.X > Me.Left + 5 AndAlso e.X < Me.Left + Me.Width AndAlso e.Y > Me.Top AndAlso e.Y < Me.Top + Me.Height) Then
                        ' Reached when the event point lies inside the rectangle Left+5 to
                        ' Left+Width by Top to Top+Height, and such clicks are ignored. For
                        ' example, with Left 0 and Width 300, a click at X 3 is processed but one
                        ' at X 6 is ignored.
                        CommonVariableDeclaration.Log.WriteMessage("Response Manager.KeyboardMouseDown : MouseClick - If (e.X < Me.Width + 5) And (e.Y < Me.Height + 5) Then ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                        Return
                    End If
                    'Then Make the nvironment to support the navigations while rest of the PPT SLIDES in Key Dominant for Navigation!
                    If (e.Button = System.Windows.Forms.MouseButtons.Left OrElse e.Delta = -120) Then
                        ' A left click and one wheel notch down (Delta -120) take the same path,
                        ' so scrolling down acts like clicking forward.
                        CommonVariableDeclaration.Log.WriteMessage("Response Manager.KeyboardMouseDown : MouseClick - In Case for Left Click ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

                        ' Focus slides get first claim on the click, then data slicing slides. A
                        ' True result means the click was used and nothing else happens for it.
                        If ProcessFocusSlideClicik() Then
                            Return
                        End If
                        'check for data filtering condition.
                        If ProcessDataFilteringSlideClick() Then
                            Return
                        End If

                        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.KeyboardMouseDown 1732", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                        If CommonVariableDeclaration.PollingOpenBoolean = True Then

                            'If polling window is opened then close it. No more processing. 
                            CommonVariableDeclaration._IsEscapePressed = False

                            ' With polling open, the click only closes polling for the current
                            ' slide ID, and _IsEscapePressed is cleared before the close is
                            ' processed.
                            Call ProcessClosePolling(CommonVariableDeclaration.PowerPointCurrentSlideObject.SlideID)

                        ElseIf CommonVariableDeclaration.PollingOpenBoolean = False Then
                            ' CalculateXYMargins must run first because the strip test below reads
                            ' X_Margin and Y_Margin.
                            Call CalculateXYMargins()

                            ' The strip runs from X_Margin to X_Margin+137 across, and covers the
                            ' 39 pixels above screen height minus Y_Margin. Any click outside it
                            ' moves forward. Example: with screen height 1080, Y_Margin 20 and
                            ' X_Margin 10, the strip spans Y 1021 to 1060, so (100, 1040) is
                            ' inside while (100, 900) is outside and advances.
                            If e.X > CommonVariableDeclaration.X_Margin + 137 OrElse e.Y < My.Computer.Screen.Bounds.Height - CommonVariableDeclaration.Y_Margin - 39 OrElse e.Y > My.Computer.Screen.Bounds.Height - CommonVariableDeclaration.Y_Margin OrElse e.X < CommonVariableDeclaration.X_Margin Then

                                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                                ' When a delayed response graph is pending, the first click
                                ' reveals the chart instead of advancing. The flag is then
                                ' cleared, so the following click advances.
                                If Not CommonVariableDeclaration.ShowResponseGraphforDelayOption Then

                                    CommonVariableDeclaration.Log.WriteMessage("++ResponseManager.KeyboardMouseDown++::$::  KeyboardMouseDown -:- NEXT SLIDE " + CommonVariableDeclaration._CurrentSlideIndex.ToString + " : " + CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName").ToString, TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                                    ' The index is advanced only when no responses were counted,
                                    ' and never beyond the slide count. With 10 slides, index 9
                                    ' becomes 10 and index 10 stays 10.
                                    If CommonVariableDeclaration.NumberOfResponsesInteger = 0 Then
                                        If CommonVariableDeclaration._CurrentSlideIndex < _powerpointApplicationObject.ActivePresentation.Slides.Count Then
                                            CommonVariableDeclaration._CurrentSlideIndex = CommonVariableDeclaration._CurrentSlideIndex + 1
                                        End If

                                    End If

                                    ' The guard flag is raised before the timer starts, so while
                                    ' it stays True further Next clicks start no extra timer. The
                                    ' direction goes into shared state because the Elapsed handler
                                    ' takes only the sender and timer arguments.
                                    If (CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = False) Then
                                        CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = True
                                        CommonVariableDeclaration.NextOrPrevious = "Next"
                                        AddHandler TimerForSlideShowNextOrPrevious.Elapsed, New ElapsedEventHandler(AddressOf TimerFiredForSlideShowNextOrPrevious)
                                        TimerForSlideShowNextOrPrevious.Enabled = True
                                        TimerForSlideShowNextOrPrevious.Start()
                                    End If

                                    ' Records that this advance came from mouse input.
                                    CommonVariableDeclaration._slideShowEndsVia = "Mouse"
                                Else
                                    CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                                    ChartHelper.ShowTextBoxDataLabels(CommonVariableDeclaration.PowerPointCurrentSlideObject)
                                    ' A 1 by 1 shape is added far off the slide at -500,-500 and
                                    ' deleted at once, so the slide ends with the same shapes it
                                    ' had before.
                                    CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()
                                    CommonVariableDeclaration.ShowResponseGraphforDelayOption = False
                                    CommonVariableDeclaration.Log.WriteMessage("+++ResponseManager.KeyboardMouseDown++++ ShowResponseGraphforDelayOption = False   2 ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)


                                End If

                            ElseIf e.X <= CommonVariableDeclaration.X_Margin + 34.25 Then
                                'If user clicks on previous button.
                                CommonVariableDeclaration.NextOrPrevious = "Previous"
                                ' Offsets from X_Margin pick the button: up to 34.25 is previous,
                                ' 68.5 up to 102.75 is the focus icon, and 102.75 or more is next.
                                ' With X_Margin 10, a click at X 30 goes back, X 120 goes forward,
                                ' and X 60 matches no button and does nothing. Previous starts the
                                ' timer without checking or setting the
                                ' InTimerFiredForSlideShowNextOrPrevious guard.
                                AddHandler TimerForSlideShowNextOrPrevious.Elapsed, New ElapsedEventHandler(AddressOf TimerFiredForSlideShowNextOrPrevious)
                                TimerForSlideShowNextOrPrevious.Enabled = True
                                TimerForSlideShowNextOrPrevious.Start()

                            ElseIf e.X >= CommonVariableDeclaration.X_Margin + 102.75 Then
                                'If user clicks on next button


                                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

                                If Not CommonVariableDeclaration.ShowResponseGraphforDelayOption Then

                                    CommonVariableDeclaration.Log.WriteMessage("++ResponseManager.KeyboardMouseDown++::$::  KeyboardMouseDown -:- NEXT SLIDE " + CommonVariableDeclaration._CurrentSlideIndex.ToString + " : " + CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName").ToString, TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                                    If CommonVariableDeclaration.NumberOfResponsesInteger = 0 Then
                                        If CommonVariableDeclaration._CurrentSlideIndex < _powerpointApplicationObject.ActivePresentation.Slides.Count Then
                                            CommonVariableDeclaration._CurrentSlideIndex = CommonVariableDeclaration._CurrentSlideIndex + 1
                                        End If
                                    End If

                                    If (CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = False) Then
                                        CommonVariableDeclaration.InTimerFiredForSlideShowNextOrPrevious = True
                                        CommonVariableDeclaration.NextOrPrevious = "Next"
                                        AddHandler TimerForSlideShowNextOrPrevious.Elapsed, New ElapsedEventHandler(AddressOf TimerFiredForSlideShowNextOrPrevious)
                                        TimerForSlideShowNextOrPrevious.Enabled = True
                                        TimerForSlideShowNextOrPrevious.Start()
                                    End If

                                    CommonVariableDeclaration._slideShowEndsVia = "Mouse"
                                Else
                                    CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                                    ChartHelper.ShowTextBoxDataLabels(CommonVariableDeclaration.PowerPointCurrentSlideObject)

                                    CommonVariableDeclaration.ShowResponseGraphforDelayOption = False
                                    CommonVariableDeclaration.Log.WriteMessage("+++ResponseManager.KeyboardMouseDown+++ ShowResponseGraphforDelayOption = False   2 ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                                    ' Unlike the first Next path, this one adds no throwaway
                                    ' shape, and it reactivates the slide show window after
                                    ' revealing the graph.
                                    _powerpointApplicationObject.ActivePresentation.SlideShowWindow.Activate()
                                End If

                            ElseIf e.X >= CommonVariableDeclaration.X_Margin + 68.5 Then
                                'when user clicks on focus slide icon.

                                Dim info As MouseEventArgs = New System.Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Right, 1, e.X, e.Y, 0)
                                ' A synthetic right click is fed back into this method. The early
                                ' right-button branch handles it, raising
                                ' IsMouseRightButtonClicked and activating the slide show window.
                                KeyboardMouseDown(sender, info)


                            End If
                        End If

                        ' The cursor timer is created once with a 2000 ms interval and reused
                        ' afterwards. Each left or wheel-down event that reaches this point starts
                        ' it and sets moveMouseFlag.
                        If TimerForMoveCursor Is Nothing Then TimerForMoveCursor = New Timers.Timer(2000)
                        AddHandler TimerForMoveCursor.Elapsed, New ElapsedEventHandler(AddressOf MoveCursor)
                        TimerForMoveCursor.Start()
                        Me.moveMouseFlag = True
                    ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then
                        'If popup menu is not activated yet then activate.
                        Try
                            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                            _powerpointApplicationObject.ActivePresentation.SlideShowWindow.Activate()
                            'activated.
                        Catch ex As Exception
                            CommonVariableDeclaration.Log.WriteMessage(" responseManager.KeyboardMouseDown - ElseIf e.Button = Windows.Forms.MouseButtons.Right Then - Exception1: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

                        End Try
                    ElseIf (e.Delta = 120) Then
                        ' Wheel up (Delta 120): with polling open, it steps back through
                        ' GoToPerviousSlide for the current slide ID. After the show has ended, it
                        ' queues Previous. Otherwise a data slicing slide may use it going
                        ' backward, and if not, Previous is queued.
                        If CommonVariableDeclaration.PollingOpenBoolean = True Then
                            'If there is mouse wheel scroll in the up direction then move to the previous question.

                            Call GoToPerviousSlide(CommonVariableDeclaration.PowerPointCurrentSlideObject.SlideID)


                        ElseIf CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone Then
                            CommonVariableDeclaration.NextOrPrevious = "Previous"
                            AddHandler TimerForSlideShowNextOrPrevious.Elapsed, New ElapsedEventHandler(AddressOf TimerFiredForSlideShowNextOrPrevious)
                            TimerForSlideShowNextOrPrevious.Enabled = True
                            TimerForSlideShowNextOrPrevious.Start()
                        Else
                            ' Passing True makes the data slicing calculation run backward, the
                            ' wheel-up counterpart of the left-click call.
                            If Not ProcessDataFilteringSlideClick(True) Then
                                CommonVariableDeclaration.NextOrPrevious = "Previous"
                                AddHandler TimerForSlideShowNextOrPrevious.Elapsed, New ElapsedEventHandler(AddressOf TimerFiredForSlideShowNextOrPrevious)
                                TimerForSlideShowNextOrPrevious.Enabled = True
                                TimerForSlideShowNextOrPrevious.Start()
                            End If
                        End If
                    End If
                    ' Removing before adding keeps exactly one ResponseManager_GetFocus
                    ' subscription no matter how many events pass here. RemoveHandler on a handler
                    ' that is not attached does nothing.
                    RemoveHandler timerForGetFocus.Elapsed, AddressOf ResponseManager_GetFocus
                    AddHandler timerForGetFocus.Elapsed, AddressOf ResponseManager_GetFocus
                    timerForGetFocus.Enabled = True
                    timerForGetFocus.Start()
                End If
            Catch ex As Exception

                ' Errors after the early guards are logged here and flow continues, so the End
                ' line is still written. The outer catch below covers the guard section the same
                ' way.
                CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.KeyboardMouseDown - Exception2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            End Try

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("ResponseManager.KeyboardMouseDown: Exception3: " + ex.Message + "        StackTrace: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.KeyboardMouseDown - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub
    Public Sub MoveCursor(ByVal sender As Object, ByVal e As ElapsedEventArgs)

        Try

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.MoveCursor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try

    End Sub
    ''' <summary>
    ''' Returns True only when a data slicing slide that is not yet polled has used the click. It
    ''' returns the negation of CalculateDataFilteing, so a False from that call means the click was
    ''' used. Any other slide name, a polled slide or an exception gives False.
    ''' </summary>
    Private Function ProcessDataFilteringSlideClick(Optional ByVal goBackward As Boolean = False) As Boolean
        Dim hasFinished As Boolean = False

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessDataFilteringSlideClick - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If currentSlideName = "DataSlicingSlide" Then
                If Not ResponseCounterTimer Is Nothing Then
                    If ResponseCounterTimer.Enabled Then
                        'if timer responsible for counting down the responses has been fired get the most recent time out.
                        CommonVariableDeclaration.Log.WriteMessage(" ~~~~~~~~~~~~~~~~~~~~ ProcessDataFilteringSlideClick :  ResponseCounterTimer ~~~~~~~~~~~~~~~~~~~~~ ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                    End If

                    ' The counter timer is stopped whether or not it was running, before any
                    ' filtering work starts.
                    ResponseCounterTimer.Stop()
                End If
                ' The PowerPoint application object is fetched only when the form field is still
                ' empty, and then kept there.
                If (_powerpointApplicationObject Is Nothing) Then
                    _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                End If
                ' The slide is looked up in the active presentation by the ID of the shared
                ' current slide object, so its tags come from that presentation.
                Dim currentSlide As Microsoft.Office.Interop.PowerPoint.Slide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(CommonVariableDeclaration.PowerPointCurrentSlideObject.SlideID)

                ' A slide tagged IsPolled = Yes is left to the caller's normal click handling.
                If currentSlide.Tags("IsPolled") = "Yes" Then
                    hasFinished = False
                Else

                    ' The previous filtering object is released before a new one is obtained, so
                    ' the shared field holds one object at a time.
                    ReleaseObject(CommonVariableDeclaration.DataSlicingObject)
                    CommonVariableDeclaration.DataSlicingObject = GetDataSlicingObject()

                    hasFinished = Not CommonVariableDeclaration.DataSlicingObject.CalculateDataFilteing(currentSlide, goBackward)

                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessDataFilteringSlideClick - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessDataFilteringSlideClick - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Return hasFinished
    End Function

    ''' <summary>
    ''' Returns True when a focus slide that is not yet polled has been reset and handled. With
    ''' polling open it returns False at once, leaving the caller to close polling. If an exception
    ''' occurs, part of the reset may already be done while the result stays False, so the caller
    ''' goes on to its other handlers.
    ''' </summary>
    Private Function ProcessFocusSlideClicik() As Boolean

        Dim hasFinished As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessFocusSlideClicik - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If CommonVariableDeclaration.PollingOpenBoolean = True Then


                hasFinished = False
            ElseIf currentSlideName = "FocusSlide" Then
                If (_powerpointApplicationObject Is Nothing) Then
                    _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                End If
                Dim currentSlide As Microsoft.Office.Interop.PowerPoint.Slide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(CommonVariableDeclaration.PowerPointCurrentSlideObject.SlideID)

                If currentSlide.Tags("IsPolled") = "Yes" Then

                    hasFinished = False
                Else

                    Dim delete1 As Boolean = True
                    ' With no responses, delete1 stays True and polling is reopened. With
                    ' responses, the result of EliminateFocusSlideSelection decides whether
                    ' polling opens.
                    If (CommonVariableDeclaration.NumberOfResponsesInteger > 0) Then
                        'Loading fucus slide object which contains methods to perfome.
                        Dim targetFocusSlideObj As FocusSlide = SlideFactory.GetSlideObject("FocusSlide")
                        delete1 = targetFocusSlideObj.EliminateFocusSlideSelection(currentSlide.SlideID)
                    End If
                    ' The count is zeroed only after the check above has read it.
                    CommonVariableDeclaration.NumberOfResponsesInteger = 0
                    'Clear the countdown clock responses and then open polling.

                    Dim clearResponsesObject = New ClearResponses
                    clearResponsesObject.ClearCountDownClock(currentSlide)
                    ' PowerPoint GroupItems is 1-based, so this writes the second item of the
                    ' ResponseCounter group. The integer 0 is converted to the text "0".
                    currentSlide.Shapes("ResponseCounter").GroupItems(2).TextFrame.TextRange.Text = 0

                    Dim i As Integer
                    ' Every rank weight entry has its weight and response count cleared, so the
                    ' next poll starts from zero.
                    For i = 0 To CommonVariableDeclaration.lstRankWeight.Length - 1
                        CommonVariableDeclaration.lstRankWeight(i).weight = 0
                        CommonVariableDeclaration.lstRankWeight(i).numOfResponses = 0
                    Next
                    Dim queCharts As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
                    ' Only the first shape named Q&A_Charts on the shared current slide object is
                    ' hidden. If no shape has that name, nothing is hidden.
                    For Each shape As Microsoft.Office.Interop.PowerPoint.Shape In CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes
                        If shape.Name = "Q&A_Charts" Then
                            queCharts = shape
                            queCharts.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                            Exit For
                        End If
                    Next
                    ' The data labels are hidden along with the chart, mirroring
                    ' ShowTextBoxDataLabels on the reveal path in KeyboardMouseDown.
                    ChartHelper.HideTextBoxDataLabels(currentSlide)

                    ' Polling opens only when delete1 is True, but the click counts as handled
                    ' either way.
                    If delete1 Then
                        OpenPolling()
                    End If

                    hasFinished = True
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessFocusSlideClicik - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Finally
            ' Because this sits in Finally, the End log is written even after an exception, unlike
            ' in ProcessDataFilteringSlideClick.
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessFocusSlideClicik - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try


        Return hasFinished
    End Function


End Class
