Imports System.Runtime.InteropServices
Imports System.Timers
Imports System.Linq

Imports System.Runtime.CompilerServices
Imports Microsoft
Imports UI.CountDownClockIndicator

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called for a jump to the first slide. It stops any running countdown, sets the countdown
    ''' indicator from the clock state, and closes polling on the slide with the given ID. Errors
    ''' are logged, not rethrown, and the slide reference is released in every case.
    ''' </summary>
    Public Sub GoToFirstSlide(ByVal SlideID As Integer)

        'Declare as existing slide object 
        Dim PowerPointSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim BlnIsCountDownComplete As Boolean
        Try

            Log.WriteMessage(" ResponseManager.GoToFirstSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

            'Start keyboard timer for handling keyboard operations
            If KeyboardHookTimertoDrawGraphResults.Enabled = False Then
                ' Started only when not already enabled, so a running keyboard timer is not
                ' restarted.
                KeyboardHookTimertoDrawGraphResults.Enabled = True
                KeyboardHookTimertoDrawGraphResults.Start()
            End If

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()


            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)


            ShowSlide = "First"

            '''''''''''''''''''''' To display or unselected the q/A data slides for showing current data in the charts while revisited the slide ''''''''''''''''''''

            ResponseManager_LostFocus()

            ' This is true only when the slide holds a countdown clock. Nothing below except the
            ' LostFocus handling acts when it is false.
            BlnIsCountDownComplete = FindCountDownClock(PowerPointSlide)
            'If CountDownObject exists in the current slide this variable would be true

            ResumePollingBoolean = False

            ResponseManager_LostFocus()
            CountDownIndicatorObject = GetCountDownClockIndicatorObject()
            'To display the current countdownClock in slide if Countdown object is found

            If BlnIsCountDownComplete = True And Not CountDownThread Is Nothing Then

                If CountDownThread.IsAlive = True Then

                    ' A running countdown is aborted and the response timer stopped before polling
                    ' closes, so neither keeps updating the slide being left.
                    CountDownThread.Abort()

                    If ResponseTimer.Enabled = True Then
                        ResponseTimer.Enabled = False
                    End If
                    CountDownThread = Nothing
                    ClosePolling()
                End If

                'If the slide in which the countdown thread is running is closing the slideshow , then the countdown clock is made visible

                If PowerPointSlide.Tags.Item("IsPolled").Equals("Yes") Then

                    ' The indicator stays visible only while the second item of the clock group
                    ' shows text other than "0". At "0" it is hidden.
                    If (PowerPointSlide.Shapes.Item("CountDownClock")).GroupItems(2).TextFrame.TextRange.Text <> "0" Then

                        DisplayCountDownIndicator(PowerPointSlide, Office.Core.MsoTriState.msoTrue)
                    Else
                        DisplayCountDownIndicator(PowerPointSlide, Office.Core.MsoTriState.msoFalse)

                    End If

                    ResponseManager_LostFocus()

                    ClosePolling()

                Else

                    ClosePolling()

                End If

                ' The thread reference is cleared on every path through this branch, so a later
                ' jump finds no countdown to stop.
                CountDownThread = Nothing

            Else

                ' A clock with no countdown thread is handled as finished. On a polled slide, its
                ' indicator is hidden before polling closes.
                If BlnIsCountDownComplete = True Then

                    If PowerPointSlide.Tags.Item("IsPolled").Equals("Yes") Then

                        DisplayCountDownIndicator(PowerPointSlide, Office.Core.MsoTriState.msoFalse)
                        ResponseManager_LostFocus()
                        ClosePolling()
                    Else

                        ClosePolling()

                    End If

                End If
            End If

            Log.WriteMessage(" GoToFirstSlide - End ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.GoToFirstSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(PowerPointSlide)
        End Try

        Log.WriteMessage(" ResponseManager.GoToFirstSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Runs the same steps as GoToFirstSlide for a jump to the last slide, with ShowSlide set to
    ''' "Last".
    ''' </summary>
    Public Sub GoToLastSlide(ByVal SlideID As Integer)

        'Declare as existing slide object 
        Dim pptSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        ' This local hides the class field of the same name. The FindCountDownClock result here
        ' does not change the field that ResponseManager_LostFocus sets.
        Dim CheckCountDownObjectBoolean As Boolean

        Try

            Log.WriteMessage(" ResponseManager.GoToLastSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

            'Start keyboard timer for handling keyboard operations
            If KeyboardHookTimertoDrawGraphResults.Enabled = False Then
                KeyboardHookTimertoDrawGraphResults.Enabled = True
                KeyboardHookTimertoDrawGraphResults.Start()
            End If

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            pptSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)

            ShowSlide = "Last"

            '''''''''''''''''''''' To display or unselected the q/A data slides for showing current data in the charts while revisited the slide ''''''''''''''''''

            ResponseManager_LostFocus()

            CheckCountDownObjectBoolean = FindCountDownClock(pptSlide)

            ResumePollingBoolean = False

            ResponseManager_LostFocus()
            CountDownIndicatorObject = GetCountDownClockIndicatorObject()

            If CheckCountDownObjectBoolean = True And Not CountDownThread Is Nothing Then

                If CountDownThread.IsAlive = True Then

                    CountDownThread.Abort()

                    If ResponseTimer.Enabled = True Then
                        ResponseTimer.Enabled = False
                    End If
                    CountDownThread = Nothing
                    ClosePolling()
                End If

                'If the slide in which the countdown thread is running is closing the slideshow , then the countdown clock is made visible

                If pptSlide.Tags.Item("IsPolled").Equals("Yes") Then


                    If (pptSlide.Shapes.Item("CountDownClock")).GroupItems(2).TextFrame.TextRange.Text <> "0" Then

                        DisplayCountDownIndicator(pptSlide, Office.Core.MsoTriState.msoTrue)
                    Else
                        DisplayCountDownIndicator(pptSlide, Office.Core.MsoTriState.msoFalse)

                    End If

                    ResponseManager_LostFocus()

                    ClosePolling()
                Else

                    ClosePolling()

                End If

                CountDownThread = Nothing

            Else

                If CheckCountDownObjectBoolean = True Then
                    If pptSlide.Tags.Item("IsPolled").Equals("Yes") Then

                        DisplayCountDownIndicator(pptSlide, Office.Core.MsoTriState.msoFalse)
                        ResponseManager_LostFocus()
                        ClosePolling()
                    Else

                        ClosePolling()

                    End If
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.GoToLastSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(pptSlide)
        End Try

        Log.WriteMessage(" ResponseManager.GoToLastSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Re-reads the current slide and records whether it has a countdown clock. Without a clock, it
    ''' closes polling at once and swaps the Answer Now indicator for the correct answer indicator.
    ''' With a clock, those steps are left out here.
    ''' </summary>
    Public Sub ResponseManager_LostFocus()

        'On response manager deactivation the current slide will be shown , double clicking the relevant slids shows their data as set to according to the relevant slides

        Dim shpResponseManagerSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim strSlideName As String = String.Empty
        Dim shpName As String

        Try

            Log.WriteMessage(" ResponseManager.ResponseManager_LostFocus - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            shpResponseManagerSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)

            shpName = shpResponseManagerSlide.SlideID
            ' This sets the class field, so other members of the form see the result after this
            ' call.
            CheckCountDownObjectBoolean = FindCountDownClock(shpResponseManagerSlide)

            strSlideName = PowerPointCurrentSlideObject.Tags.Item("slideName")

            'CounwdownClock Used to display the elapsed time by activating timer for the response from the moment the poll is open for voting

            If InputDeviceSelectedString.Equals("Simulated Data") AndAlso NumberOfResponsesInteger > 0 Then

                ' With simulated data, any response count above zero marks the slide as polled.
                ' When the slide has no countdown clock, the response timer is also stopped here.
                shpResponseManagerSlide.Tags.Add("IsPolled", "Yes")

                If CheckCountDownObjectBoolean = False Then

                    ResponseTimer.Enabled = False

                End If

            End If

            'If the slide has countdownClock then the answer indicator would be made visible only after the countdown is complete in that method

            If CheckCountDownObjectBoolean = False Then


                ' Failures in these steps are logged as Exception1, so they can be told apart from
                ' slide lookup failures logged as Exception2.
                Try

                    'While response manager is created and destroyed when we are looking  the values in the 
                    'response manager, if the same value is again checked then to show animation it is kept false 
                    'and controlled in this method

                    'While coming to same slide and reclicking the question slide it is handled

                    'This will handle the case where on same question ,response manager is reloaded , in which case 
                    'Response timer should not disturb the Chart Drawn

                    If Not strSlideName.Equals("SignInSlide") Then

                        ' The sign-in slide is never flagged as drawing a chart.
                        isChartDrawing = True

                    End If

                    'One slide clicked already has data in http cloud then Response timer was colled and drawing has been
                    'Completed. These boolean variable is used to show if any other slide clicked has any response 
                    'as stored in the http cloud or Elevate Cloud

                    ClosePolling()
                    'Statement makes visible the correct Answer Indicator Graphic on the slides
                    CorrectAnswerIndicator.DisplayCorrectAnswerIndicator(shpResponseManagerSlide, Office.Core.MsoTriState.msoTrue)

                    'Statement hides the Answer Now Indicator on the slides on the slide
                    AnswerNowIndicator.DisplayAnswerNowIndicator(shpResponseManagerSlide, Office.Core.MsoTriState.msoFalse)

                Catch ex As Exception
                    Log.WriteMessage(" ResponseManager_LostFocus - Exception1 : " & ex.Message & " : StackTrace : " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
                End Try

            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager_LostFocus - Exception2 : " & ex.Message & " : StackTrace : " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(shpResponseManagerSlide)
        End Try
        Log.WriteMessage(" ResponseManager.ResponseManager_LostFocus - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' The signature matches a System.Timers.Timer Elapsed handler. It makes the Q&amp;A_Charts
    ''' chart and the text box data labels on the current slide visible, and failures are only
    ''' logged.
    ''' </summary>
    Public Sub showGraphForDelayOption(ByVal sender As Object, ByVal e As ElapsedEventArgs)

        Try

            Log.WriteMessage(" ResponseManager.showGraphForDelayOption - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

            PowerPointCurrentSlideObject.Shapes.Item("Q&A_Charts").Visible = Office.Core.MsoTriState.msoTrue
            'statement shows the inner dataLabel of TextBox

            ShowTextBoxDataLabels(PowerPointCurrentSlideObject)

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.showGraphForDelayOption - Exception : " & ex.Message & " : StackTrace : " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" ResponseManager.showGraphForDelayOption - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Reopens polling on the current slide. It hides the result charts and labels, resets the
    ''' flags that gate the next redraw, and shows the Answer Now indicator and response counter.
    ''' </summary>
    Private Sub ResumePollingButton_Click(sender As Object, e As EventArgs) Handles ResumeCurrentPolledSlideToolStripMenuItem.Click

        Dim pptSlideToResumePolling As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim pptShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim QuestionSlideTextFrame As Microsoft.Office.Interop.PowerPoint.Shape
        Dim QuestionParaCount As Integer
        Dim slideName As String = String.Empty

        Try

            Log.WriteMessage(" ResponseManager.ResumePollingButton_Click - Start ", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

            '''''''''''''''''''''' If the slide is already showing Chart then close that ppt's chart and resume the polling for the current slide ''''''''''''''''''''''

            ''First find the slideshow view state

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' Resuming happens only while the slideshow is still running. Errors from these COM
            ' calls are logged and not rethrown.
            If _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.State <> Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone Then

                'then find the current slide object 
                pptSlideToResumePolling = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)
                slideName = pptSlideToResumePolling.Tags.Item("SlideName").ToString()


                ' The sign-in slide skips the answer text handling but still reopens polling
                ' below.
                If Not slideName.Equals("SignInSlide", StringComparison.InvariantCultureIgnoreCase) Then

                    'Then find the question textframe
                    QuestionSlideTextFrame = pptSlideToResumePolling.Shapes("Q&A_answers")

                    'Find the Question count
                    QuestionParaCount = QuestionSlideTextFrame.TextFrame.TextRange.Paragraphs(-1, -1).Count

                    ' The answer text is saved in AlternativeText before the ranking branch below
                    ' clears the text frame and rebuilds it.
                    QuestionSlideTextFrame.AlternativeText = QuestionSlideTextFrame.TextFrame.TextRange.Text

                    'The question option count is limited to 10

                    If QuestionParaCount > 10 Then

                        ' For example, a list of 12 paragraphs is treated as 10, so
                        ' pickOriginalOptions is only read at indexes 0 to 9.
                        QuestionParaCount = 10

                    End If
                    If slideName.Equals("RankingSlide") Then

                        ' Clearing the text first means the loop rebuilds the option list from
                        ' pickOriginalOptions rather than from the text on the slide.
                        QuestionSlideTextFrame.TextFrame.TextRange.Text = Nothing
                        ' Paragraph indexes start at 1 while pickOriginalOptions starts at 0,
                        ' hence i + 1. Each pass appends one option and a carriage return.
                        For i As Integer = 0 To QuestionParaCount - 1
                            With QuestionSlideTextFrame.TextFrame.TextRange.Paragraphs(i + 1, -1)
                                .Text = .Text + pickOriginalOptions(i) & vbCr
                            End With
                        Next
                    End If
                End If

                ResumePollingBoolean = True

                'This is initialised as false so that at least for one updation

                IsCountDownThreadRunningBoolean = False
                IsDrawGraphcalledBoolean = False

                ' All control bar menu actions are disabled while the resumed poll is open.
                QuickSlideToolStripMenuItem.Enabled = False
                Me.HideOrShowControlBarToolStripMenuItem.Enabled = False
                Me.QuickSlideToolStripMenuItem.Enabled = False
                Me.PercentCountToggleToolStripMenuItem.Enabled = False
                Me.DataFilteringToolStripMenuItem.Enabled = False
                Me.ResumeCurrentPolledSlideToolStripMenuItem.Enabled = False
                Me.ExpandControlBarToolStripMenuItem.Enabled = False

                Me.ShowTopIndividualScoreToolStripMenuItem.Enabled = False
                Me.ShowTeamScoreToolStripMenuItem.Enabled = False
                Me.tsmiClearResponse.Enabled = False
                Me.ShowHideResults.Enabled = False
                Me.WeightedUnWeightedToggleToolStripMenuItem.Enabled = False

                AssignHotKeys()

                'Find all the charts in the existing Question slide
                For Each pptShape In pptSlideToResumePolling.Shapes
                    'Make the chart not visible
                    If pptShape.Name = "Q&A_Charts" Then

                        pptShape.Visible = Office.Core.MsoTriState.msoFalse

                    End If

                    ' Q&A_Charts_New is hidden along with Q&A_Charts when HasShape finds it on the
                    ' slide, so no chart stays visible while polling.
                    If HasShape(pptSlideToResumePolling, "Q&A_Charts_New") Then
                        If pptSlideToResumePolling.Shapes("Q&A_answers_New") IsNot Nothing Then

                            pptSlideToResumePolling.Shapes("Q&A_Charts_New").Visible = Office.Core.MsoTriState.msoFalse

                        End If

                    End If

                Next

                HideTextBoxDataLabels(pptSlideToResumePolling)

                'statistic objects should be hidden if the slide is non scored one




                HideOrShowStatisticalObjects(PowerPointCurrentSlideObject, False)


                IsOnSameSlide = True

                If InputDeviceSelectedString.Equals("Simulated Data") Then

                    ' Simulated data restarts from zero responses, and the slide scores and
                    ' countdown clock are cleared. A resumed poll does not count the earlier
                    ' simulated votes.
                    NumberOfResponsesInteger = 0

                    Dim objClearResponse As ClearResponses
                    objClearResponse = New ClearResponses

                    objClearResponse.ClearSlideScores(PowerPointCurrentSlideObject)
                    objClearResponse.ClearCountDownClock(pptSlideToResumePolling)

                    ReleaseObject(objClearResponse)

                End If

                Dim objElecSlde As ElectionSlideManager
                objElecSlde = New ElectionSlideManager()


                If ElectionSlideManager.IsElectionSlide(pptSlideToResumePolling) Then

                    If CBool(pptSlideToResumePolling.Tags("BlockVote")) Then
                        lblSlideStatusShow.Text = "Block Votes"
                    Else
                        WeightedUnWeightedToggleToolStripMenuItem.ToolTipText = "Weighted/Unweighted Toggle(Shift + F3)"
                        ' Deleting both tags clears any earlier toggle, so the check below finds
                        ' the tag empty. Resuming then restarts at "False", labelled Absolute
                        ' Votes.
                        pptSlideToResumePolling.Tags.Delete("LastWeightedToggledValue")
                        pptSlideToResumePolling.Tags.Delete("ToggleToWeightedGraph")
                        'Add the history toggle value to slide for persisting the state
                        If String.IsNullOrEmpty(pptSlideToResumePolling.Tags("ToggleToWeightedGraph")) = True Then
                            pptSlideToResumePolling.Tags.Add("ToggleToWeightedGraph", "False")
                            lblSlideStatusShow.Text = "Absolute Votes"
                        End If
                    End If
                Else
                    PercentCountToggleToolStripMenuItem.ToolTipText = "Percent/Count Toggle (F3)"
                    lblSlideStatusShow.Text = "Percentage of Votes"
                End If


                ' OpenPolling runs only after the charts and data labels are hidden, so the slide
                ' shows no earlier results while new votes arrive.
                OpenPolling()
                If InputDeviceSelectedString.Equals("Keyboard Values") OrElse InputDeviceSelectedString.Equals("Simulated Data") Then
                    ' For keyboard and simulated input, the shown count is capped at the valid
                    ' count. For example, 25 responses with 20 valid display 20. Other devices
                    ' show the raw count.
                    If NumberOfResponsesInteger > NumberOfValidResponses Then
                        ResponseCountLabel.Text = NumberOfValidResponses
                    Else
                        ResponseCountLabel.Text = NumberOfResponsesInteger
                    End If
                Else
                    ResponseCountLabel.Text = NumberOfResponsesInteger
                End If
                'Display the  number of responses on the slides ,whether the response obtained are valid or invalid

                ResponseCounter.DisplayResponseCounter(pptSlideToResumePolling.SlideID, Office.Core.MsoTriState.msoTrue)

                'Statement makes visible the Answer Now Indicator Graphic on the slides
                AnswerNowIndicator.DisplayAnswerNowIndicator(pptSlideToResumePolling, Office.Core.MsoTriState.msoTrue)

                'Statement hides the correct Answer Indicator Graphic on the slides on the slide
                CorrectAnswerIndicator.DisplayCorrectAnswerIndicator(pptSlideToResumePolling, Office.Core.MsoTriState.msoFalse)

                ' The PublicFunctions instance is created only when the field is empty, and it is
                ' passed to ReleaseObject once the images and text are shown.
                If PowerPointCurrentSlideObject.Tags.Item("IsImagesAssociated").Equals("Yes") Then
                    If _publicfunctionsobject Is Nothing Then
                        _publicfunctionsobject = New PublicFunctions
                    End If
                    _publicfunctionsobject.DisplayAnswerImagesAndAnswerText("displayAnswerTextDuringVote", "displayAnswerImagesDuringVote", pptSlideToResumePolling)
                    ReleaseObject(_publicfunctionsobject)
                End If

            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ResumePollingButton_Click - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(pptSlideToResumePolling)
            ' pptShape holds only the last shape the loop visited, so that is the one shape
            ' released here.
            ReleaseObject(pptShape)
            Log.WriteMessage(" ResponseManager.ResumePollingButton_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub


    Private Sub QuickSlideToolStripMenuItem_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles QuickSlideToolStripMenuItem.DropDownClosed

        Log.WriteMessage(" ResponseManager.QuickSlideToolStripMenuItem_DropDownClosed - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

        ' IsInsertQuickSlideMenuOpened is true only between the quick slide menu opening and
        ' closing.
        IsInsertQuickSlideMenuOpened = False

        Log.WriteMessage(" ResponseManager.QuickSlideToolStripMenuItem_DropDownClosed - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    Private Sub QuickSlideToolStripMenuItem_DropDownOpened(ByVal sender As Object, ByVal e As EventArgs) Handles QuickSlideToolStripMenuItem.DropDownOpened

        Log.WriteMessage(" ResponseManager.QuickSlideToolStripMenuItem_DropDownOpened - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

        IsInsertQuickSlideMenuOpened = True

        Log.WriteMessage(" ResponseManager.QuickSlideToolStripMenuItem_DropDownOpened - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    Private Sub YesNoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Log.WriteMessage(" ResponseManager.YesNoToolStripMenuItem_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

        'calling Create slide for YesNo Slide
        CreateSlide("YesNo")

        Log.WriteMessage(" ResponseManager.YesNoToolStripMenuItem_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    Private Sub TrueFalseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Log.WriteMessage(" ResponseManager.TrueFalseToolStripMenuItem_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

        'calling Create slide for TrueFalse Slide
        CreateSlide("TrueFalse")

        Log.WriteMessage(" ResponseManager.TrueFalseToolStripMenuItem_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    Private Sub OpinionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Log.WriteMessage(" ResponseManager.OpinionToolStripMenuItem_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

        'calling Create slide for Opinion Slide
        CreateSlide("Likert")

        Log.WriteMessage(" ResponseManager.OpinionToolStripMenuItem_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    Private Sub DataFilteringToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DataFilteringToolStripMenuItem.Click

        'For inserting the Data Filtering slide at Run tIme
        Try
            Log.WriteMessage(" ResponseManager.DataFilteringToolStripMenuItem_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            If _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.State <> Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone Then

                IsDataFilteringSlideInsertedFromResponseManager = True
                DataSlicingDialog.DefInstance.InvokeTimeForDataSlicing = DataSlicingDialog.InvokeTime.RunTime
                ' ShowDialog is modal, so the flag is true for exactly as long as the dialog is
                ' open and is cleared right after it closes.
                DataSlicingDialog.DefInstance.ShowDialog(OwnerForDataSlicing)
                IsDataFilteringSlideInsertedFromResponseManager = False

                ' The flag is reset before advancing, so a later run that inserts nothing does not
                ' move the show forward.
                If IsDataSlicingSlideInserted Then
                    IsDataSlicingSlideInserted = False

                    _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()
                    _powerpointApplicationObject.ActivePresentation.SlideShowWindow.Activate()

                End If

            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.DataFilteringToolStripMenuItem_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" ResponseManager.DataFilteringToolStripMenuItem_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a title-only slide tagged TeamScoring_Slide right after the current slide and copies
    ''' the hidden chart from slide 1 onto it. Next() then lands on the new slide because it sits at
    ''' the current index plus one.
    ''' </summary>
    Private Sub ShowTeamScore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowTeamScoreToolStripMenuItem.Click


        'This option is available from Entertainmenttemplate



        Dim CurrentSlideIndex As Integer
        Dim TeamScoreSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim TeamScoreText As Microsoft.Office.Interop.PowerPoint.Shape = Nothing

        Try

            Log.WriteMessage(" ResponseManager.ShowTeamScore_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

            'Getting the ActivePresentation,SlideShowWindow.View is used to check the time when user clicks this Slide to present.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            If _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.State <> Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone Then

                'This statement use the current slideIndex to add the next index Slide
                TeamScoreSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(PowerPointCurrentSlideObject.SlideIndex + 1, Microsoft.Office.Interop.PowerPoint.PpSlideLayout.ppLayoutTitleOnly)

                'we add Reference tags ,slideName to assosiate with required actions in QandA.VB
                TeamScoreSlide.Tags.Add("SlideName", "TeamScoring_Slide")

                ' Tagged "No" so the slide jump handling does not treat this slide as polled.
                TeamScoreSlide.Tags.Add("IsPolled", "No")

                'This IF statement finds the Textbox from the TeamScoreingslideObjeect starts
                For Each TeamScoreText In TeamScoreSlide.Shapes
                    ' CurrentSlideIndex starts at 0 and becomes 1 after the first pass. Only the
                    ' first shape of the new slide is renamed Q&A_TableName and given the heading
                    ' text.
                    If CurrentSlideIndex = 0 Then
                        TeamScoreText.Name = "Q&A_TableName"
                        TeamScoreText.TextFrame.TextRange.Text = "Team Scoring Slide"
                    End If
                    CurrentSlideIndex = 1

                Next

                'copy the Chart from Hidden slide to team Scoring slide
                _powerpointApplicationObject.ActivePresentation.Slides.Item(1).Shapes.Item("Q&A_HiddenCharts").Copy()

                'adding the group of shapes to the active presentation
                TeamScoreSlide.Shapes.Paste()
                ' The pasted copy is renamed so it is addressed as TeamScoreChart from here on.
                TeamScoreSlide.Shapes.Item("Q&A_HiddenCharts").Name = "TeamScoreChart"

                ' TeamScoreText still holds the last shape the For Each visited, so this hides
                ' that shape, not the pasted chart.
                TeamScoreText.Visible = Office.Core.MsoTriState.msoFalse

                'Moving to Next slide
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()

                'Bringing foreground to slideShow running window.
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.Activate()

            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ShowTeamScore_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(TeamScoreSlide)
            ReleaseObject(TeamScoreText)
        End Try

        Log.WriteMessage(" ResponseManager.ShowTeamScore_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub



End Class
