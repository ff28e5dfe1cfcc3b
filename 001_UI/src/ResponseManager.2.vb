' Opens and closes a polling session for the current PowerPoint slide from a small control bar
' form, and resizes that bar between a compact layout and an expanded one. OpenPolling caches the
' slide's ID, tags and shapes into shared fields, resets counters and response arrays, sends the
' open message to the base, and attaches and starts the response timers. ClosePolling detaches the
' response counter timers, sends the close message, re-enables the menu items, and runs result
' processing chosen by slide type. Its Finally block then saves the session. Both methods share
' PollingOpenBoolean, PublicFunctions.IsPollingOpened, PowerPointCurrentSlideObject,
' currentSlideName and the timers, and ClosePolling removes the ResponseCounterTimer handler that
' OpenPolling attaches.
#Region "IMPORT NAMESPACES"
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Data.Common
Imports TalronoMeeting
Imports DraneTo
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports TalronoEnum
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports NativeMethodUtilities.NativeMethodUtilities

#End Region
Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

#Region "VARIABLE DECLARATIONS"
    ''' <summary>
    ''' Fetched again at the start of both OpenPolling and ClosePolling. ClosePolling's Finally
    ''' block also reads the active presentation's full name from it to save the session.
    ''' </summary>
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
    ''' <summary>
    ''' ClosePolling creates a new instance here, but SetShowResultSettings and OpenPolling replace
    ''' it with the instance from Common_Functions. The object used for answer images and released
    ''' in ClosePolling's Finally block is therefore whichever was assigned last.
    ''' </summary>
    Private _publicfunctionsobject As PublicFunctions
#End Region

#Region "CONTROLS"
    ''' <summary>
    ''' These menu items are switched on or off together by EnableControls.
    ''' </summary>
    Friend WithEvents HideOrShowControlBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PercentCountToggleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WeightedUnWeightedToggleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataFilteringToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResumeCurrentPolledSlideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickSlideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#End Region

#Region "CLOSE POLLING"
    ''' <summary>
    ''' To close polling
    ''' </summary>
    Public Sub ClosePolling()
        ' Declared outside the Try so the Finally block can release it even when the slide lookup
        ' throws; it stays Nothing until FindBySlideID succeeds.
        Dim slideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        ' Kept outside the Try so the Finally block can pass it to SaveSession even when reading
        ' the custom property fails, in which case it keeps its initial value.
        Dim presentationid As String = String.Empty

        Try
            Log.WriteMessage(" ResponseManager.ClosePolling - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' The timers are stopped in their own Try, so a failure here is logged and the rest of
            ' the close sequence still runs.
            Try
                ' The handler is removed as well as the timer stopped, because a
                ' System.Timers.Timer can still raise Elapsed from a queued thread-pool callback
                ' after Stop.
                RemoveHandler ResponseCounterTimer.Elapsed, AddressOf ResponseCounterTimerFired
                Me.ResponseCounterTimer.Stop()
                Me.ResponseCounterTimer.Enabled = False
                ' This timer is only detached when it is running. OpenPolling attaches its handler
                ' and starts it only for "Simulated Data" input.
                If (Me.ResponseCounterUpdateTimer.Enabled) Then
                    RemoveHandler ResponseCounterUpdateTimer.Elapsed, AddressOf ResponseCounterUpdateTimerFired
                    Me.ResponseCounterUpdateTimer.Stop()
                    Me.ResponseCounterUpdateTimer.Enabled = False
                End If
            Catch ex As Exception
                Log.WriteMessage("ResponseManager.ClosePolling - Exception: " & ex.Message & " : " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            End Try

            If (isPresenterView = True) Then
            End If
            ' Read early because the Finally block's SaveSession needs it, whichever branch below
            ' runs.
            presentationid = CType(_powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value, String)
            _publicfunctionsobject = New PublicFunctions()
            ' Resolves the presentation's slide from the stored current slide's ID. Shape lookups,
            ' settings and the counter below then work on that slide.
            slideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)
            ResponseGridObject = Common_Functions.GetResponseGridObject()
            If (ResponseGridObject IsNot Nothing) Then
                ResponseTimer.Stop()
            End If
            ResponseCounterObject = Common_Functions.GetResponseCounterObject()
            If (ResponseCounterObject IsNot Nothing) Then
                ' The final count comes from the label that OpenPolling resets to 0. If the label
                ' is not numeric, Convert.ToInt32 throws and the outer Catch skips everything
                ' below, but the Finally block still saves the session.
                ResponseCounterObject.SetResponseCounterOnPollingClose(slideObject.SlideID, Convert.ToInt32(ResponseCountLabel.Text))
            End If

            ' Polling is marked closed before the close message goes to the base, and the menus
            ' and hotkeys are restored before any slide-specific drawing.
            PollingOpenBoolean = False
            Pollinglabel.Text = "Polling Closed"
            SendClosePollingMessageToBase()
            Pollinglabel.BackColor = Color.Red
            EnableControls(True)
            AssignHotKeys()
            ' Sets the graph-display flags from the slide's ShowResults setting before the result
            ' processing below.
            SetShowResultSettings(slideObject)

            ' Ranking, rating and texting slides return the bar to its compact 35-pixel layout.
            ' Focus slides leave the layout untouched. Every other slide name falls to the Else
            ' branch, which expands the bar to show the status label.
            If (currentSlideName.Equals("RankingSlide")) Then
                lblSlideStatusShow.Visible = False
                SetOriginalShapeSizeContrlBarItems()
                ProcessRankingSlideClosePolling()
                isChartDrawing = False
            ElseIf (currentSlideName.Equals("RatingSlide")) Then
                lblSlideStatusShow.Visible = False
                SetOriginalShapeSizeContrlBarItems()
                ProcessRatingSlideClosePolling()
                isChartDrawing = False
                Log.WriteMessage(" ResponseManager.ClosePolling - Rating slide polling closed - isChartDrawing = " + isChartDrawing.ToString(), LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ElseIf (currentSlideName.Equals("FocusSlide")) Then
                ProcessFocusSlideClosePolling()

            ElseIf (currentSlideName.Equals("TextingSlide")) Then
                Log.WriteMessage(" ResponseManager.ClosePolling - texting slide process start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                lblSlideStatusShow.Visible = False
                SetOriginalShapeSizeContrlBarItems()
                ProcessTextingSlideClosePolling()
                Log.WriteMessage(" ResponseManager.ClosePolling - texting slide process end: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Else
                'Set visibility of slide status label for question slides
                lblSlideStatusShow.Visible = True
                SetShapeSizesControlBar()

                ' For question slides, the statistics are recalculated from the current slide
                ' before they are shown.
                StatisticalObjectsObj = Common_Functions.GetStatisticalObjectsObject()
                StatisticalObjectsObj.UpdateValues(PowerPointCurrentSlideObject)
                Common_Functions.HideOrShowStatisticalObjects(PowerPointCurrentSlideObject, True)
                ReleaseObject(StatisticalObjectsObj)
                ' Responses are only coloured correct or incorrect when that fill style is
                ' selected and OpenPolling found a marked answer. OpenPolling sets isAnswerMarked
                ' only for "Q&A_QSlide".
                If (ResponseGridFillStyleString = "Correct/Incorrect" And isAnswerMarked = True) Then
                    ResponseGridObject = Common_Functions.GetResponseGridObject()
                    ResponseGridObject.ShowCorrectIncorrectResponses(PowerPointCurrentSlideObject.SlideID, RedValueInteger, GreenValueInteger, BlueValueInteger)
                End If

                ' The settings answers textbox is removed once polling ends. A failure here is
                ' logged on its own so the answer-image step below still runs.
                Try
                    Dim answersTextbox As Microsoft.Office.Interop.PowerPoint.Shape = ChartHelper.GetShapeObject(slideObject, "AnswersTextboxForSettings")
                    If (answersTextbox IsNot Nothing) Then
                        answersTextbox.Delete()
                    End If
                Catch ex As Exception
                    Log.WriteMessage("ResponseManager.ClosePolling - Exception1: " & ex.Message & " : " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try

                ' Answer images and text are redrawn alongside the responses only when the slide's
                ' IsImagesAssociated tag is exactly "Yes".
                If (PowerPointCurrentSlideObject.Tags("IsImagesAssociated").Equals("Yes")) Then
                    _publicfunctionsobject.DisplayAnswerImagesAndAnswerText("displayAnswerTextWithResponses", "displayAnswerImagesWithResponses", slideObject)
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage("ResponseManager.ClosePolling - Exception2: " & ex.Message & " : " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' Runs after success or failure. It clears the grid reference, releases the COM
            ' objects, clears the shared polling-open flag, and saves the session.
            ResponseGridObject = Nothing
            ReleaseObject(slideObject)
            ReleaseObject(_publicfunctionsobject)
            PublicFunctions.IsPollingOpened = False
            ' Saving has its own Try so a failure is logged without escaping ClosePolling. On
            ' failure, isChartDrawing is also cleared.
            Try
                Dim sessionCreatorObj = New SessionCreator
                Call sessionCreatorObj.SaveSession(presentationid, _powerpointApplicationObject.ActivePresentation.FullName)
            Catch ex As Exception
                Log.WriteMessage("ResponseManager.ClosePolling - Exception3: " & ex.Message & " : " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                isChartDrawing = False
            End Try
            Log.WriteMessage(" ResponseManager.ClosePolling - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
#End Region

#Region "SET SHAPE SIZES CONTROL BARS"
    ''' <summary>
    ''' To resize control bar shapes
    ''' </summary>
    Public Sub SetShapeSizesControlBar()
        Try
            Log.WriteMessage(" ResponseManager.SetShapeSizesControlBar - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The expanded layout is 460 by 65. The count labels drop to y=12, and the
            ' 50-pixel-high status label starts at y=32, below the top row.
            Me.Size = New System.Drawing.Size(460, 65)

            ResponsesLabel.Location = New Point(265, 12)
            ResponseCountLabel.Location = New Point(340, 12)
            ' Both layouts set the same "Collapse" tooltip text.
            ExpandControlBarToolStripMenuItem.ToolTipText = "Collapse Control Bar (F7)"

            Pollinglabel.Location = New Point(370, 10)

            lblSlideStatusShow.Size = New System.Drawing.Size(470, 50)
            lblSlideStatusShow.Location = New Point(0, 32)

        Catch ex As Exception
            Log.WriteMessage("ResponseManager.SetShapeSizesControlBar - Exception: " & ex.Message & " : " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.SetShapeSizesControlBar - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' To restore control bar shapes to their original size
    ''' </summary>
    Public Sub SetOriginalShapeSizeContrlBarItems()
        Try
            Log.WriteMessage(" ResponseManager.SetOriginalShapeSizeContrlBarItems - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The compact layout is 460 by 35, which only has room for the top row. The status
            ' label is hidden and the count labels sit at y=10; Pollinglabel keeps the same
            ' position in both layouts.
            lblSlideStatusShow.Visible = False
            Me.Size = New System.Drawing.Size(460, 35)

            ResponsesLabel.Location = New Point(265, 10)
            ResponseCountLabel.Location = New Point(340, 10)
            ExpandControlBarToolStripMenuItem.ToolTipText = "Collapse Control Bar (F7)"
            Pollinglabel.Location = New Point(370, 10)
        Catch ex As Exception
            Log.WriteMessage("ResponseManager.SetOriginalShapeSizeContrlBarItems - Exception: " & ex.Message & " : " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.SetOriginalShapeSizeContrlBarItems - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
#End Region

#Region "SET SHOW RESULTS SETTINGS"
    ''' <summary>
    ''' Sets the results visibility process
    ''' </summary>
    ''' <param name="slideObject"></param>
    Private Sub SetShowResultSettings(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" ResponseManager.SetShowResultSettings - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim showResultSetting As String = String.Empty
            _publicfunctionsobject = Common_Functions.GetPublicFunctionObject()
            ' An empty or missing setting leaves both flags unchanged. "Delay", in any letter
            ' case, sets the delayed-graph flag and turns off fireMouseClick; any other value, for
            ' example "Immediate", sets ShowGraphBoolean. This method only sets flags to True and
            ' never resets them.
            showResultSetting = _publicfunctionsobject.GetSettingValue(slideObject, "ShowResults")
            If Not (String.IsNullOrEmpty(showResultSetting)) Then
                If Not (showResultSetting.Equals("Delay", StringComparison.CurrentCultureIgnoreCase)) Then
                    ShowGraphBoolean = True
                Else
                    If (showResultSetting.Equals("Delay", StringComparison.CurrentCultureIgnoreCase)) Then
                        ShowResponseGraphforDelayOption = True
                        fireMouseClick = False
                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("ResponseManager.SetShowResultSettings - Exception: " & ex.Message & " : " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.SetShowResultSettings - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
#End Region

#Region "ENABLE CONTROLS"
    ''' <summary>
    ''' Enables ResponseManager controls
    ''' </summary>
    ''' <param name="enable">Input boolean parameter for enabling controls</param>
    Private Sub EnableControls(ByVal enable As Boolean)
        Try
            Log.WriteMessage(" ResponseManager.EnableControls - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' ClosePolling calls this with True. OpenPolling does not call it and only disables
            ' the Resume and Custom items directly.
            QuickSlideToolStripMenuItem.Enabled = enable
            HideOrShowControlBarToolStripMenuItem.Enabled = enable
            QuickSlideToolStripMenuItem.Enabled = enable
            PercentCountToggleToolStripMenuItem.Enabled = enable
            DataFilteringToolStripMenuItem.Enabled = enable
            ResumeCurrentPolledSlideToolStripMenuItem.Enabled = enable
            ExpandControlBarToolStripMenuItem.Enabled = enable
            ShowTopIndividualScoreToolStripMenuItem.Enabled = enable
            ShowTeamScoreToolStripMenuItem.Enabled = enable
            tsmiClearResponse.Enabled = enable
            CustomToolStripMenuItem.Enabled = enable
            ShowHideResults.Enabled = enable

            ' The weighted toggle can only be enabled on election slides. On every other slide it
            ' is forced off whatever value enable has.
            If (ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject)) Then
                WeightedUnWeightedToggleToolStripMenuItem.Enabled = enable
            Else
                WeightedUnWeightedToggleToolStripMenuItem.Enabled = False
            End If

        Catch ex As Exception
            Log.WriteMessage("ResponseManager.EnableControls - Exception: " & ex.Message & " : " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.EnableControls - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub


#End Region

#Region "OPEN POLLING"

    ''' <summary>
    ''' To open polling
    ''' </summary>
    Public Sub OpenPolling()
        Dim slideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" ResponseManager.OpenPolling - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' When polling opens on a new slide, the grid position goes back to row 1, column 1.
            ' When the flag says it is the same slide, the position is kept and the flag is
            ' cleared, so the next open resets it unless the flag is set again.
            If (IsOnSameSlide = False) Then
                'Reset rownumber and columnnumber in case of new slide
                RowNumber = 1
                ColumnNumber = 1
            Else
                IsOnSameSlide = False
            End If
            ' Clears the slide-navigation flags so the polling session starts with no navigation
            ' in progress.
            InGoToSlide = False
            InGoToNextSlide = False
            InGoToLastViewedSlide = False
            InGoToPrevSlide = False
            InShowAllSlides = True
            IsAllSlidesWindowShown = False

            lblSlideStatusShow.Visible = False

            ' The bar stays compact with the status label hidden while polling is open.
            SetOriginalShapeSizeContrlBarItems()

            ' Set before any lookups that can throw. The Catch block clears it again if opening
            ' fails.
            PublicFunctions.IsPollingOpened = True

            Dim validAnswersNum As Integer

            Dim countOption As String

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            slideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)

            ' Caches the presentation and slide identity, tags and shapes in the Current* fields
            ' for use while this slide is being polled.
            CurrentPollingPresentationID = CType(_powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value, String)

            CurrentPollingSlideName = slideObject.Tags("SlideName").ToString()
            IsCurrentElectionSlide = slideObject.Tags("ElectionSlide")
            CurrentPollingSlideId = slideObject.SlideID
            CurrentResponseCounterShape = ChartHelper.GetShapeObject(slideObject, "ResponseCounter")
            CurrentSlidePollingType = slideObject.Tags("PollingType").ToString()
            CurrentResponseTableShape = ChartHelper.GetShapeObject(slideObject, "ResponseTable")
            CurrentSlideOptionCount = Common_Functions.GetOptionCountInteger(PowerPointCurrentSlideObject)

            IsBlockVoteChk = slideObject.Tags("BlockVote")
            PollingOpenBoolean = True
            ' ClosePolling later converts this label back to an integer for the response counter.
            ResponseCountLabel.Text = 0
            Pollinglabel.Text = "Polling Open"

            Log.WriteMessage("SendOpenPollingMessageToBase() start", LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)

            ' The -1 is what SendOpenPollingMessageToBase receives for texting slides, because the
            ' Else branch that parses ValidAnswers is skipped for them.
            validAnswersNum = -1
            countOption = slideObject.Tags.Item("CountOption")

            If (Common_Functions.GetSlideName(PowerPointCurrentSlideObject).Equals("TextingSlide")) Then
                'Do nothing as of now for texting slide
            Else
                ' A failed parse leaves 0, which is then replaced by 10. For example, a
                ' ValidAnswers tag of "4" gives 4, while a missing tag or "0" gives 10.
                Int32.TryParse(slideObject.Tags.Item("ValidAnswers"), validAnswersNum)
                validAnswersNum = IIf(validAnswersNum = 0, 10, validAnswersNum)

                Dim countOptionInt As Integer = 0
                ' The slide's count option is capped at the number of valid answers. For example,
                ' CountOption "12" with ValidAnswers 4 becomes 4, and the "countoption" tag is
                ' rewritten to "4". A value of zero or less becomes 1 locally, and an unparsable
                ' value is left alone.
                If (Int32.TryParse(countOption, countOptionInt)) Then
                    If (countOptionInt > 0) Then
                        If (countOptionInt > validAnswersNum) Then
                            countOptionInt = validAnswersNum
                            slideObject.Tags.Add("countoption", CType(validAnswersNum, String))
                        End If
                    Else
                        countOptionInt = 1
                    End If
                End If
            End If

            SendOpenPollingMessageToBase(validAnswersNum)

            Log.WriteMessage("SendOpenPollingMessageToBase() end", LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
            Pollinglabel.BackColor = Color.LightGreen

            ResumeCurrentPolledSlideToolStripMenuItem.Enabled = False
            CustomToolStripMenuItem.Enabled = False

            ' Clears counts left over from the previous poll so the graph and keypad arrays start
            ' at zero.
            Array.Clear(ResponseForGraphIntegerArray, 0, ResponseForGraphIntegerArray.Length)
            Array.Clear(ArrayOfResponsesFromKeyPads, 0, ArrayOfResponsesFromKeyPads.Length)

            'Check if we have CA option present in question slide or not
            Select Case Me.currentSlideName
                ' Records whether the presentation has a marked correct answer. ClosePolling uses
                ' this to decide on correct/incorrect colouring.
                Case "Q&A_QSlide"
                    _publicfunctionsobject = Common_Functions.GetPublicFunctionObject()
                    isAnswerMarked = _publicfunctionsobject.isAnyAnswerMarked(CType(PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value, String))

                ' Focus slides do their own open-polling setup through the slide object from
                ' SlideFactory.
                Case "FocusSlide"
                    Dim focusslideobj As FocusSlide
                    focusslideobj = CType(SlideFactory.GetSlideObject(currentSlideName), FocusSlide)
                    focusslideobj.ProcessOpenPolling(slideObject)
            End Select
            ' For simulated input, election slides fill the participant list once, only while it
            ' is empty. The list comes from the table named by the presentation ID plus
            ' "_TeamMembersDataTable". The simulation timers are then started.
            If InputDeviceSelectedString.Equals("Simulated Data") Then
                Dim presentationID As String = String.Empty
                Dim ParticipantsDataTable As DataTable = Nothing
                Dim _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                If (ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) And tempLstParticipants.Count < 1) Then
                    presentationID = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString & "_TeamMembersDataTable"
                    ParticipantsDataTable = GlobalDataSet.Tables(presentationID)
                    If Not IsNothing(ParticipantsDataTable) Then
                        For Each row In ParticipantsDataTable.Rows
                            tempLstParticipants.Add(row("KeypadSerialNumber").ToString())
                        Next
                    End If

                End If
                ' Recomputed with the same rule as above, including the default of 10, because
                ' texting slides skipped the earlier parse and would otherwise still hold -1.
                Int32.TryParse(slideObject.Tags.Item("ValidAnswers"), validAnswersNum)
                validAnswersNum = IIf(validAnswersNum = 0, 10, validAnswersNum)
                SetValidAnswers(validAnswersNum, "Simulated Data")
                ResponseTimer.Enabled = True
                ' VB ReDim takes an upper bound, so the array gets NumberOfValidResponses + 1
                ' elements.
                ReDim AnswersIntegerArray(NumberOfValidResponses)
                ' Removing before adding keeps the handler attached once, even when polling is
                ' opened repeatedly.
                RemoveHandler ResponseTimer.Elapsed, AddressOf TimerFired
                AddHandler ResponseTimer.Elapsed, AddressOf TimerFired
                AddHandler ResponseCounterUpdateTimer.Elapsed, AddressOf ResponseCounterUpdateTimerFired

                ResponseCounterUpdateTimer.Enabled = True
                ResponseCounterUpdateTimer.Start()
            End If

            If (isPresenterView = True) Then
            End If


            ' The same remove-then-add pattern applies here, and ClosePolling detaches this
            ' handler again.
            RemoveHandler ResponseCounterTimer.Elapsed, AddressOf ResponseCounterTimerFired
            AddHandler ResponseCounterTimer.Elapsed, AddressOf ResponseCounterTimerFired
            ResponseCounterTimer.Enabled = True
            ResponseCounterTimer.Start()

            CheckSoundFileName()
            ' The graph timer is created once with a 500 ms interval and reused on later opens.
            If KeyboardHookTimertoDrawGraphResults Is Nothing Then
                KeyboardHookTimertoDrawGraphResults = New System.Timers.Timer(500)
            End If
            ' The graph-drawing handler is attached only for Q&A, texting and multi-vote slides.
            ' The timer itself is started for every slide type if it is not already running.
            If (Me.currentSlideName = "Q&A_QSlide" OrElse Me.currentSlideName.Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase) OrElse Me.currentSlideName.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                RemoveHandler KeyboardHookTimertoDrawGraphResults.Elapsed, AddressOf TimerElapsedDrawGraphResults
                AddHandler KeyboardHookTimertoDrawGraphResults.Elapsed, AddressOf TimerElapsedDrawGraphResults
            End If

            If Not KeyboardHookTimertoDrawGraphResults.Enabled Then
                KeyboardHookTimertoDrawGraphResults.Enabled = True
                KeyboardHookTimertoDrawGraphResults.Start()
            End If

        Catch ex As Exception
            Log.WriteMessage("ResponseManager.OpenPolling - Exception Message : " & ex.Message & " : StackTrace : " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            PublicFunctions.IsPollingOpened = False
        Finally
            ' Releases the slide COM reference and makes sure the cursor is visible, whether
            ' opening succeeded or failed.
            ReleaseObject(slideObject)
            Cursor.Show()
            Log.WriteMessage(" ResponseManager.OpenPolling - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
#End Region

End Class
