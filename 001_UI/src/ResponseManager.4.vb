' Generates random votes on the current slide and shows polling results on the form. TimerFired
' adds one random vote per tick. It picks a random answer, and a random participant on election
' slides. It saves the vote through CreateDataTableObject or ProcessResponseElectionSlide and
' updates the count label, response grid and response counter until NumberOfValidResponses is
' reached. ShowControlBar puts the control bar into its non-polling state.
' TimerElapsedDrawGraphResults and ProcessRankingSlideClosePolling stop
' KeyboardHookTimertoDrawGraphResults and draw results once PollingOpenBoolean is False, and the
' Disposed handler releases the timers and hooks. All of them read the shared
' PowerPointCurrentSlideObject, and each catches and logs its own exceptions instead of
' rethrowing.
Imports System
Imports System.Collections.Generic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports UI.EzvoteChart

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The attribute lets the Catch blocks receive corrupted-state exceptions, such as access
    ''' violations from PowerPoint COM calls, which the runtime would otherwise not pass to them.
    ''' Below the target each tick adds one vote; once the target is reached, ticks instead rewrite
    ''' AnswersIntegerArray slots in rotation and disable ResponseTimer.
    ''' </summary>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions>
    Sub TimerFired(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Dim newAnswer As Integer
        Dim generator As New System.Random
        Dim PresentationID As String = String.Empty
        ' Records whether this call took the IsInTimerFired guard, so the Finally block clears
        ' only a flag it set itself and a rejected re-entry cannot release the guard of the call
        ' still running.
        Dim enteredTimerBoolean As Boolean = False
        Try
            Log.WriteMessage(" ResponseManager.TimerFired - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            If IsInTimerFired = False Then
                IsInTimerFired = True
                enteredTimerBoolean = True
            Else
                'Both time tick event and Timer event are happening alternatively so we need to opt to control repeated entry into either of the event
                Exit Sub
            End If

            ' The SlideID tag and the PresentationID document property key the saved votes, while
            ' the numeric PowerPoint SlideID read next is what the response counter receives.
            Dim SlideIDString As String = String.Empty
            Dim PresentationIDString As String = String.Empty
            SlideIDString = PowerPointCurrentSlideObject.Tags.Item("SlideID")
            PresentationIDString = PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value
            Dim CurrentSlideIDString As Integer = PowerPointCurrentSlideObject.SlideID
            PresentationID = PowerPointWrapper.GetActivePresentationID
            ResponseGridObject = GetResponseGridObject()
            ResponseCounterObject = GetResponseCounterObject()


            ' Election slides enter one step earlier, at NumberOfValidResponses - 1, because this
            ' branch increments the count for them, so their last vote lands here and the count
            ' ends exactly at the target. Non-election slides enter only once the count has
            ' already reached the target.
            If (ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = False And NumberOfResponsesInteger >= NumberOfValidResponses) _
                OrElse (ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = True And NumberOfResponsesInteger = NumberOfValidResponses - 1) Then
                If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = True Then

                    NumberOfResponsesInteger = NumberOfResponsesInteger + 1
                End If
                ' Random.Next excludes its upper bound, so adding 1 makes every answer reachable:
                ' with 4 valid answers the result is 1, 2, 3 or 4.
                newAnswer = generator.Next(1, NumberOfValidAnswersInteger + 1)
                If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = False Then
                    ' The slot is the counter minus 5; once the counter has reached 10 the wrap
                    ' below keeps it cycling 6 to 10, so slots 1 to 5 are overwritten in turn.
                    AnswersIntegerArray(NumberOfResponsesForSimulatedVotesUpdate - 5) = newAnswer
                End If
                'Create Dummy votes for the election slide
                If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = True Then
                    ' Next(0, Count) gives an index from 0 to Count - 1 into tempLstParticipants;
                    ' for an empty list it returns 0, which is not a valid index.
                    Dim Random As Integer = generator.Next(0, tempLstParticipants.Count)
                    Log.WriteMessage("Random number = " & Random, TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    ProcessResponseElectionSlide(0, newAnswer, 0, tempLstParticipants(Random))
                End If

                If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = False Then
                    ' On a two-answer slide, when GetArrayElementCount returns 25 for answer 1,
                    ' the new answer is switched to the other choice and the slot rewritten, so
                    ' the array and the saved value agree.
                    If (NumberOfValidAnswersInteger = 2 AndAlso GetArrayElementCount(AnswersIntegerArray, 1) = 25) Then
                        If (AnswersIntegerArray(NumberOfResponsesForSimulatedVotesUpdate - 5) = 1) Then
                            newAnswer = 2
                            AnswersIntegerArray(NumberOfResponsesForSimulatedVotesUpdate - 5) = 2
                        Else
                            newAnswer = 1
                            AnswersIntegerArray(NumberOfResponsesForSimulatedVotesUpdate - 5) = 1
                        End If
                    End If
                    ' This path saves with the rotating slot as index and True as the last
                    ' argument; the per-tick path below uses the running count and False.
                    CreateDataTableObject.SaveData(SlideIDString, newAnswer, PresentationIDString, NumberOfResponsesForSimulatedVotesUpdate - 5, True)

                End If

                ' PowerPoint Tags.Item returns an empty string for a missing tag, so only the
                ' first correct answer gets tagged and later correct answers never replace it.
                If PowerPointCurrentSlideObject.Tags.Item("FastestResponder") = "" Then
                    Dim answerList As List(Of Answer)

                    ' AnswerText is compared with the integer answer through implicit conversion,
                    ' and only the first matching Answer's isCorrect value is checked.
                    answerList = (From _answer As Answer In GetAnswerList(PowerPointCurrentSlideObject.Tags.Item("SlideID"), PresentationID)
                                  Where _answer.AnswerText = newAnswer
                                  Select _answer).ToList
                    If ((answerList IsNot Nothing) And answerList.Count > 0) Then
                        If (answerList.Item(0).isCorrect = "Yes") Then
                            ' This path records NumberOfResponsesInteger minus 5, whereas the
                            ' per-tick path records the count itself.
                            PowerPointCurrentSlideObject.Tags.Add("FastestResponder", (NumberOfResponsesInteger - 5).ToString)
                        End If
                    End If
                End If

                ' Trace: at 10 the counter drops to 5 and the increment makes it 6, so the next
                ' slot written is 6 - 5 = 1; from 9 it becomes 10 and the next slot is 5.
                If NumberOfResponsesForSimulatedVotesUpdate = 10 Then
                    NumberOfResponsesForSimulatedVotesUpdate = 5
                End If
                NumberOfResponsesForSimulatedVotesUpdate += 1
                ' The label shows the target, since the count has reached it on this path.
                ResponseCountLabel.Text = NumberOfValidResponses
                ResponseTimer.Enabled = False
            Else
                ' Once ResponseTimer has been disabled, a tick reaching here only logs.
                If (ResponseTimer.Enabled = True) Then

                    ' Caps the count at the target: with NumberOfValidResponses of 30 the count
                    ' climbs 1, 2, … 30 and then stays at 30 while the label keeps showing it.
                    If NumberOfResponsesInteger < NumberOfValidResponses Then
                        NumberOfResponsesInteger = NumberOfResponsesInteger + 1
                    End If
                    ResponseCountLabel.Text = NumberOfResponsesInteger
                    newAnswer = generator.Next(1, NumberOfValidAnswersInteger + 1)

                    ' The grid is redrawn when no answer is marked or the fill style is
                    ' "Answered", with the count passed as both range arguments.
                    If (isAnswerMarked = False Or ResponseGridFillStyleString = "Answered") Then
                        If ResponseGridObject IsNot Nothing Then
                            ResponseGridObject.ShowResponsesInResponseGrid(PowerPointCurrentSlideObject, NumberOfResponsesInteger, NumberOfResponsesInteger)
                        End If
                    End If

                    If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = False Then
                        ' When the count reaches the array length the answer is not stored in the
                        ' array, but it is still saved below.
                        If NumberOfResponsesInteger < AnswersIntegerArray.Length() Then
                            AnswersIntegerArray(NumberOfResponsesInteger) = newAnswer
                        End If
                    End If

                    If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = True Then
                        Dim Random As Integer = generator.Next(0, tempLstParticipants.Count)
                        Log.WriteMessage("Random number = " & Random, TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                        ProcessResponseElectionSlide(0, newAnswer, 0, tempLstParticipants(Random))
                    End If

                    If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = False Then
                        ' Saves with the running count as index and False as the last argument,
                        ' unlike the rotating-slot save on the target path.
                        CreateDataTableObject.SaveData(SlideIDString, newAnswer, PresentationIDString, NumberOfResponsesInteger, False)
                    End If

                    If PowerPointCurrentSlideObject.Tags.Item("FastestResponder") = "" Then
                        Dim answerList As List(Of Answer)

                        answerList = (From _answer As Answer In GetAnswerList(PowerPointCurrentSlideObject.Tags.Item("SlideID"), PresentationID)
                                      Where _answer.AnswerText = newAnswer
                                      Select _answer).ToList
                        If ((answerList IsNot Nothing) And answerList.Count > 0) Then
                            If ((answerList IsNot Nothing) And (answerList.Count > 0)) Then
                                If (answerList.Item(0).isCorrect = "Yes") Then
                                    PowerPointCurrentSlideObject.Tags.Add("FastestResponder", NumberOfResponsesInteger.ToString)
                                End If
                            End If
                        End If
                    End If

                    ' The counter call has its own Try, so its failure is logged as Exception1 and
                    ' the tick still reaches its end log instead of the outer Catch.
                    Try
                        If ResponseCounterObject IsNot Nothing Then
                            ResponseCounterObject.StartResponseCounter(CurrentSlideIDString, NumberOfResponsesInteger)
                        End If
                    Catch ex As Exception
                        Log.WriteMessage(" ResponseManager.TimerFired - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    End Try
                    System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
                End If
            End If

            Log.WriteMessage("ResponseManager - TimerFired - End ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.TimerFired - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Finally also runs after the early Exit Sub inside the Try, where enteredTimerBoolean
            ' is still False, so the running call keeps its guard.
            If enteredTimerBoolean Then
                IsInTimerFired = False
            End If
        End Try
        Log.WriteMessage(" ResponseManager.TimerFired - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Recomputes the response count for the current slide and presentation, greys out the polling
    ''' label and count, enables the result, scoring and clearing menu items, and disables the
    ''' resume item.
    ''' </summary>
    Sub ShowControlBar()
        Try
            Log.WriteMessage(" ResponseManager.ShowControlBar - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim SlideIDString As String
            SlideIDString = PowerPointCurrentSlideObject.Tags.Item("SlideID").ToString
            Dim ResponseCountString As String
            ResponseCountString = PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value & "_ScoreDataTable"
            ' The label takes the size of the list from GetResponseListBySlideID for this slide
            ' and presentation, independent of NumberOfResponsesInteger.
            Dim ResponseCountInteger As Integer = Common_Functions.GetResponseListBySlideID(SlideIDString, PowerPointWrapper.GetActivePresentationID).Count
            Pollinglabel.Enabled = False
            ResponseCountLabel.Enabled = False
            ResponseCountLabel.Text = ResponseCountInteger.ToString
            Pollinglabel.BackColor = Color.Gray
            HideOrShowControlBarToolStripMenuItem.Enabled = True
            QuickSlideToolStripMenuItem.Enabled = True
            PercentCountToggleToolStripMenuItem.Enabled = True
            DataFilteringToolStripMenuItem.Enabled = True
            ResumeCurrentPolledSlideToolStripMenuItem.Enabled = False
            ExpandControlBarToolStripMenuItem.Enabled = True
            ShowTopIndividualScoreToolStripMenuItem.Enabled = True
            ShowTeamScoreToolStripMenuItem.Enabled = True
            tsmiClearResponse.Enabled = True
            ShowHideResults.Enabled = True
            Dim ElectionSlide As New ElectionSlideManager
            Dim currentSlideIsElectionSlideBoolean As Boolean = ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject)
            ' The weighted/unweighted toggle is enabled only on election slides and disabled on
            ' all others.
            If (currentSlideIsElectionSlideBoolean = True) Then
                WeightedUnWeightedToggleToolStripMenuItem.Enabled = True
            Else
                WeightedUnWeightedToggleToolStripMenuItem.Enabled = False
            End If
            ' On election slides lblSlideStatusShow keeps its previous text but is still made
            ' visible below.
            If (currentSlideIsElectionSlideBoolean = False) Then
                ' Any view status other than "Percentage" is shown as absolute votes.
                If ChartHelper.getCurrentVotesViewStatus(PowerPointCurrentSlideObject) = "Percentage" Then
                    lblSlideStatusShow.Text = "Percentage of Votes"
                Else
                    lblSlideStatusShow.Text = "Absolute Votes"
                End If
            End If

            lblSlideStatusShow.Visible = True

            SetShapeSizesControlBar() 'To ensure the color of the Polling Label is set after refreshing the slide in case there was a moved vote happened before raised voting.

            ' Hot keys are assigned and focus returned to the form only after the control bar
            ' shapes have been resized.
            AssignHotKeys()
            CommonVariableDeclaration.ResponseManagerFormObject.Focus()
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ShowControlBar - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" ResponseManager.ShowControlBar - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Releases what the form holds outside its controls. The draw-graph timer is disposed and set
    ''' to Nothing, so the Nothing checks in the drawing methods skip it. It also unsubscribes the
    ''' app hook, stops the slide-show timer, resets CommonColumnIndexInteger to 1 and releases the
    ''' command bar buttons. An exception at any step is logged and the remaining steps are skipped.
    ''' </summary>
    Private Sub ResponseManager_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            Log.WriteMessage(" ResponseManager.ResponseManager_Disposed - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If (KeyboardHookTimertoDrawGraphResults IsNot Nothing) Then
                KeyboardHookTimertoDrawGraphResults.Dispose()
                KeyboardHookTimertoDrawGraphResults = Nothing
            End If
            UnsubscribeAppHook()

            If TimerForSlideShowNextOrPrevious.Enabled Then
                TimerForSlideShowNextOrPrevious.Enabled = False
                TimerForSlideShowNextOrPrevious.[Stop]()
            End If
            CommonColumnIndexInteger = 1
            ReleaseAllCommandBarButtons()
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ResponseManager_Disposed - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" ResponseManager.ResponseManager_Disposed - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' The attribute lets the Catch blocks receive corrupted-state exceptions from the PowerPoint
    ''' COM calls. The method acts only when ShowGraphBoolean or ShowResponseGraphforDelayOption is
    ''' set. With polling closed it stops KeyboardHookTimertoDrawGraphResults and then draws the
    ''' results. With polling open it hides the results shape instead.
    ''' </summary>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions>
    Sub TimerElapsedDrawGraphResults(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Dim presentationSettingsString As String = String.Empty
        Try
            Log.WriteMessage(" ResponseManager.TimerElapsedDrawGraphResults - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If ShowGraphBoolean OrElse ShowResponseGraphforDelayOption Then

                If Not PollingOpenBoolean Then
                    Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^  Enter  TimerElapsedDrawGraph  ^^^^^^  PollingOpenBoolean = False  ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    ' The timer is stopped before drawing, so a draw that fails is not retried on
                    ' a later tick unless the timer is started again.
                    If KeyboardHookTimertoDrawGraphResults IsNot Nothing Then
                        If KeyboardHookTimertoDrawGraphResults.Enabled Then
                            KeyboardHookTimertoDrawGraphResults.[Stop]()
                            KeyboardHookTimertoDrawGraphResults.Enabled = False
                        End If
                    End If
                    ' Drawing proceeds only when the table named from the PresentationID plus
                    ' "_PresentationSettingsDataTable" exists in GlobalDataSet and has at least
                    ' one row.
                    presentationSettingsString = PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value & "_PresentationSettingsDataTable"
                    If GlobalDataSet.Tables.Item(presentationSettingsString) IsNot Nothing Then
                        If GlobalDataSet.Tables.Item(presentationSettingsString).Rows.Count <> 0 Then

                            ' Draws when IsDrawGraphcalledBoolean is False or whenever
                            ' _onShowDelayEnterCount is non-zero.
                            If Not IsDrawGraphcalledBoolean OrElse _onShowDelayEnterCount <> 0 Then
                                Dim slideNameString As String = Common_Functions.GetSlideName(PowerPointCurrentSlideObject)
                                ' Names are matched ignoring case. Q&A and multi-vote slides draw
                                ' through the chart classes, and every other slide through its
                                ' TextingSlide object, if one is found.
                                If slideNameString.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse slideNameString.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                    'This is needed to handle BarChart for QnA/MultiVote Slide
                                    Dim selectedChart As Chart = ChartFactory.GetChartObject(PowerPointCurrentSlideObject.Tags("ChartType"))
                                    ' A ChartType tag containing "bars" in any letter case goes to
                                    ' ChartHelper.DrawBars; any other type uses the chart object's
                                    ' own DrawGraph followed by the window refocusing below.
                                    If PowerPointCurrentSlideObject.Tags("ChartType").ToLower.Contains("bars") Then
                                        ChartHelper.DrawBars(PowerPointCurrentSlideObject.SlideID)
                                    Else
                                        selectedChart.DrawGraph(PowerPointCurrentSlideObject.SlideID, Nothing)
                                        Dim pPresentation As PowerPoint.Presentation
                                        pPresentation = _powerpointApplicationObject.ActivePresentation
                                        ' In presenter view IsDrawGraphcalledBoolean is reset so
                                        ' the next call draws again. Unless Escape was pressed,
                                        ' the first presentation window is then activated and a
                                        ' built-in command bar control executed.
                                        If isPresenterView Then 'select slideshow window when presenter view 
                                            IsDrawGraphcalledBoolean = False
                                            If _IsEscapePressed = False Then
                                                pPresentation.Windows(1).Activate()
                                                _powerpointApplicationObject.CommandBars.FindControl(Id:=740).Execute()
                                            End If
                                        End If
                                        ' Focus goes back to the slide show window and then to
                                        ' this form; a failure here is logged as Exception1 and
                                        ' does not skip the isChartDrawing reset that follows.
                                        Try
                                            If _IsEscapePressed = False Then
                                                objSlideShowView = pPresentation.SlideShowWindow.View
                                                objSlideShowView.Application.SlideShowWindows.Item(1).Activate()
                                            End If

                                            If Not (ResponseManagerFormObject Is Nothing) Then
                                                If Not ResponseManagerFormObject.Focused Then
                                                    ResponseManagerFormObject.Activate()
                                                End If

                                            End If
                                        Catch ex As Exception
                                            Log.WriteMessage(" ResponseManager.TimerElapsedDrawGraphResults - Exception1: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                                        End Try
                                    End If
                                    ' isChartDrawing is cleared on both the bar and graph paths
                                    ' before the chart object is released.
                                    isChartDrawing = False
                                    ReleaseObject(selectedChart)

                                Else
                                    Dim texingSlideObj As TextingSlide = GetTextingSlideObjectBySlideID(PowerPointCurrentSlideObject.Tags("SlideID"))
                                    If texingSlideObj IsNot Nothing Then
                                        ' ShowGraphResults runs on its own thread, so
                                        ' isChartDrawing is cleared as soon as that thread starts,
                                        ' not when its drawing finishes.
                                        Dim newThread = New Threading.Thread(AddressOf texingSlideObj.ShowGraphResults)
                                        newThread.Start()
                                    End If
                                    isChartDrawing = False
                                End If

                            End If
                        End If
                    End If

                Else
                    ' While polling is open, the first shape named "Q&A_Charts" or "TB_Datalabel"
                    ' is hidden and the loop stops, so at most one shape is hidden per call.
                    Dim selectedShape As PowerPoint.Shape = Nothing
                    For Each selectedShape In PowerPointCurrentSlideObject.Shapes
                        If selectedShape.Name = "Q&A_Charts" OrElse selectedShape.Name = "TB_Datalabel" Then
                            selectedShape.Visible = MsoTriState.msoFalse
                            Exit For
                        End If
                    Next
                    ReleaseObject(selectedShape)
                End If
            End If
            Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^  Exit  TimerElapsedDrawGraph    ^^^^^^^^^^^^^^^^^^^^  ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.TimerElapsedDrawGraphResults - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Clearing isChartDrawing here keeps an exception during drawing from leaving the flag
            ' set.
            isChartDrawing = False
        End Try
        Log.WriteMessage(" ResponseManager.TimerElapsedDrawGraphResults - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    'ElectionSpecific
    Sub ProcessRankingSlideClosePolling()
        Dim presentationSettingsString As String = String.Empty
        Try
            Log.WriteMessage(" ResponseManager.ProcessRankingSlideClosePolling - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            presentationSettingsString = PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value & "_PresentationSettingsDataTable"
            ' Only with polling closed: the current slide's ranking list is arranged through the
            ' RankingSlide from SlideFactory, then the draw-graph timer is stopped. Because the
            ' arrangement comes first, an exception from it is logged and leaves the timer
            ' running.
            If Not PollingOpenBoolean Then
                Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^  Enter  ArrangeRankingList  ^^^^^^  PollingOpenBoolean = False  ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                Dim selectedChart As RankingSlide = SlideFactory.GetSlideObject("RankingSlide")
                selectedChart.ArrangeRankingList(PowerPointCurrentSlideObject.SlideID)
                If KeyboardHookTimertoDrawGraphResults IsNot Nothing Then
                    If KeyboardHookTimertoDrawGraphResults.Enabled Then
                        KeyboardHookTimertoDrawGraphResults.[Stop]()
                        KeyboardHookTimertoDrawGraphResults.Enabled = False
                    End If
                End If
            End If
            Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^  Exit  ArrangeRankingList    ^^^^^^^^^^^^^^^^^^^^  ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ArrangeRankingList - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ProcessRankingSlideClosePolling - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Holds the active presentation's SlideShowView, assigned in TimerElapsedDrawGraphResults when
    ''' focus is returned to the slide show window.
    ''' </summary>
    Private objSlideShowView As PowerPoint.SlideShowView
End Class
