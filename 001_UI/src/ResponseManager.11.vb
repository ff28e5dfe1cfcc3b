' Records keypad responses for a PowerPoint slide show, closes polling on a slide, and handles
' slide navigation while a countdown clock may be running. ProcessKeyPressForKeyboardValues marks
' the slide as polled, updates the response counter and grid, stores the answer in the shared
' AnswersIntegerArray, saves it, and tags the slide with the index of the first correct responder.
' ProcessClosePolling ensures the graph timer is running, posts the final response count, and
' toggles the countdown thread: it starts it with a sound, or aborts a live one and redraws the
' indicator. The four GoTo methods follow one pattern: start the timer, record the target in
' ShowSlide, abort any live countdown, show or hide the indicator from the clock's text, and call
' ClosePolling. On an exception they fall back to ProcessClosePolling and move the slide show
' directly. These methods share class-level state such as CountDownThread,
' NumberOfResponsesInteger, AnswerIndexInteger and ShowSlide.
Imports System.Threading

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint
Imports DraneTo

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

#Region "Global Declarations"
    ''' <summary>
    ''' The last response value after key 0 is mapped to 10. Response n is matched against the
    ''' answer whose answerID is n - 1.
    ''' </summary>
    Private SlideResponseInteger As Integer
    ''' <summary>
    ''' Set to False by each close and navigation method here before the countdown is handled.
    ''' </summary>
    Private ResumePollingBoolean As Boolean
    ''' <summary>
    ''' Sound player started with the countdown thread and stopped whenever a live countdown is
    ''' aborted.
    ''' </summary>
    Private MediaObject As System.Media.SoundPlayer
    ''' <summary>
    ''' Becomes True when the answer array wraps back to index 1. It is passed to SaveData and
    ''' switches on the second correct-answer check after the save.
    ''' </summary>
    Private _isOverwrite As Boolean

    ''' <summary>
    ''' Thread running CountDownIndicatorObject.StartTimer. Nothing means no countdown exists. Each
    ''' method tests IsAlive, aborts a live thread and clears the field so a later call can create a
    ''' new one.
    ''' </summary>
    Public CountDownThread As Thread

#End Region
    ''' <summary>
    ''' Handles one keypad response for tempSlide. KeyCode 3 becomes response 3, is stored at the
    ''' current AnswerIndexInteger slot, saved, and compared with the answer whose answerID is "2"
    ''' to decide whether this responder is the fastest correct one.
    ''' </summary>
    Private Sub ProcessKeyPressForKeyboardValues(ByRef tempSlide As Slide, ByVal KeyCode As Integer)
        Dim CurrentSlide As Slide = Nothing
        Dim SlideIDString, PresentationIDString, PresentationDataTableName, DataTableName, PresentationID As String
        SlideIDString = String.Empty
        PresentationIDString = String.Empty
        PresentationDataTableName = String.Empty
        DataTableName = String.Empty
        PresentationID = String.Empty

        Try
            Log.WriteMessage(" ResponseManager.ProcessKeyPressForKeyboardValues - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' The slide is looked up again by ID in the active presentation, so tags are read and
            ' written on that presentation's slide object.
            CurrentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(tempSlide.SlideID)
            ' Two presentation IDs are used: the custom document property keys SaveData, while the
            ' wrapper's ID keys the answer-list lookup.
            PresentationIDString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value
            PresentationDataTableName = PresentationIDString & "_AnswerDataTable"
            PresentationID = PowerPointWrapper.GetActivePresentationID()

            'Copy the slideid from tag property of respective slide 
            SlideIDString = CurrentSlide.Tags.Item("SlideID")
            ' Adding an existing tag name replaces its value. The navigation methods check this
            ' tag to decide how to treat the countdown indicator.
            CurrentSlide.Tags.Add("IsPolled", "Yes")
            'To know the number of responses polled count by 1
            NumberOfResponsesInteger += 1
            ' The label, slide counter and grid are updated only while the count is within
            ' NumberOfValidResponses.
            If NumberOfResponsesInteger <= NumberOfValidResponses Then

                'Updating the Response count in the Polling Countdown Clock
                ResponseCountLabel.Text = NumberOfResponsesInteger
                'Updating the Powerpoint slide by increasing response counter on respective Slide
                ResponseCounterObject.SetResponseCounter(tempSlide)
                ' The grid shows the new count when no answer is marked yet, or when the fill
                ' style is "Answered".
                If Not isAnswerMarked OrElse ResponseGridFillStyleString = "Answered" Then
                    'Updating the Response score on the Response Grid 
                    ResponseGridObject.ShowResponsesInResponseGrid(tempSlide.SlideID, NumberOfResponsesInteger)

                End If
            End If

            ' Clamped after display. For example, a count of 5 rises to 6 on the next response, is
            ' compared as 6, then drops back to 5, so every later response is also compared as 6.
            If NumberOfResponsesInteger > 5 Then
                NumberOfResponsesInteger = 5

            End If

            SlideResponseInteger = KeyCode
            ' Key 0 stands for the tenth option. Key 0 becomes 10 and is matched against answerID
            ' "9".
            If SlideResponseInteger = 0 Then
                SlideResponseInteger = 10
            End If
            ' While the index fits the array, the response goes into the current slot. Only the
            ' first correct response sets FastestResponder, to the slot index it was stored in.
            If AnswerIndexInteger <= AnswersIntegerArray.GetUpperBound(0) Then
                'Assign Response to an array element
                AnswersIntegerArray(AnswerIndexInteger) = SlideResponseInteger
                ' An empty tag means no correct responder has been recorded for this slide yet.
                If CurrentSlide.Tags.Item("FastestResponder") = "" Then

                    Dim answerList As List(Of Answer) = (From _answer As Answer In Common_Functions.GetAnswerList(CurrentSlide.Tags.Item("SlideID"), PresentationID) Where _answer.answerID = (SlideResponseInteger - 1).ToString Select _answer).ToList
                    ' Only the first answer with the matching ID is checked, and its isCorrect
                    ' flag must be exactly "Yes".
                    If answerList IsNot Nothing And answerList.Count > 0 Then
                        If answerList.ElementAtOrDefault(0).isCorrect = "Yes" Then
                            CurrentSlide.Tags.Add("FastestResponder", AnswerIndexInteger.ToString)
                        End If
                    End If

                End If
            Else
                ' Past the upper bound, storage restarts at index 1 (index 0 is not written here),
                ' and overwrite mode is turned on.
                AnswerIndexInteger = 1
                _isOverwrite = True
                'Assign Response to an array element
                AnswersIntegerArray(AnswerIndexInteger) = SlideResponseInteger

            End If

            ' Saved with the slot index from before the increment, so the stored row matches the
            ' array slot just written.
            CreateDataTableObject.SaveData(SlideIDString, SlideResponseInteger, PresentationIDString, AnswerIndexInteger, _isOverwrite)
            ' Advancing after the save makes the next response go to the next slot.
            AnswerIndexInteger += 1

            ' In overwrite mode the correct-answer check runs on every response, without the
            ' empty-tag test, and records the already incremented index. For example, after
            ' wrapping the response stored at 1 leaves index 2, and a correct answer sets the tag
            ' to "2".
            If _isOverwrite = True Then
                Dim answerList As List(Of Answer) = (From _answer As Answer In Common_Functions.GetAnswerList(CurrentSlide.Tags.Item("SlideID"), PresentationID) Where _answer.answerID = (SlideResponseInteger - 1).ToString Select _answer).ToList
                If answerList IsNot Nothing And answerList.Count > 0 Then
                    If answerList.ElementAtOrDefault(0).isCorrect = "Yes" Then
                        CurrentSlide.Tags.Add("FastestResponder", AnswerIndexInteger.ToString)
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are logged and swallowed, so the caller never sees a failure from this
            ' method.
            Log.WriteMessage(" ResponseManager.ProcessKeyPressForKeyboardValues - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' The COM slide reference is released on every path, including after an exception.
            Common_Functions.ReleaseObject(CurrentSlide)
            Log.WriteMessage(" ResponseManager.ProcessKeyPressForKeyboardValues - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Closes polling on the slide with the given ID. Repeated calls toggle the countdown: the
    ''' first call starts the thread, and a call while it is alive aborts it. Escape only aborts or
    ''' redraws and never starts a countdown.
    ''' </summary>
    Public Sub ProcessClosePolling(ByVal SlideID As Int32)
        Dim isCountdownActive As Boolean = False
        Dim CurrentSlide As Slide = Nothing

        Try
            Log.WriteMessage(" ResponseManager.ProcessClosePolling - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'This if condition is used to start timer in case ensemble app is not launced and 
            'voting is done via mouse click only.
            Try
                ' The timer is created on demand with a 500 ms interval. It sits in its own Try,
                ' so a timer failure is logged and closing still continues.
                If KeyboardHookTimertoDrawGraphResults Is Nothing Then
                    KeyboardHookTimertoDrawGraphResults = New System.Timers.Timer(500)
                End If

                If KeyboardHookTimertoDrawGraphResults.Enabled = False Then
                    KeyboardHookTimertoDrawGraphResults.Enabled = True
                    KeyboardHookTimertoDrawGraphResults.Start()
                End If
            Catch ex1 As Exception
                Log.WriteMessage("ResponseManager.ProcessClosePolling(Int32 SlideID) - KeyboardHookTimertoDrawGraph Start - Exception1 : " & ex1.Message & " : StackTrace : " & ex1.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            CurrentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            ' The tag is compared without regard to case. A block-vote slide gets a status label
            ' and a BlockVotePercentage tag.
            If CurrentSlide.Tags.Item("BlockVote").Equals("True", StringComparison.CurrentCultureIgnoreCase) Then
                Me.lblSlideStatusShow.Text = "Block Votes"
                CurrentSlide.Tags.Add("BlockVotePercentage", "True")
            End If
            ' A fresh counter object is fetched before the final response count is written to the
            ' slide.
            ResponseCounterObject = Common_Functions.GetResponseCounterObject()
            ResponseCounterObject.SetResponseCounterOnPollingClose(CurrentSlide.SlideID, NumberOfResponsesInteger)
            ' Cleared here, unlike the navigation methods, which set ShowSlide to their target.
            ShowSlide = ""
            ' True when the slide carries a countdown clock. This gates both creating and aborting
            ' the thread.
            isCountdownActive = CountDownClockIndicator.FindCountDownClock(CurrentSlide)
            ResumePollingBoolean = False
            ResponseManager_LostFocus()
            ResponseManagerFormObject.Focus()
            CountDownIndicatorObject = New CountDownClockIndicator()
            Dim eslidemanagerobject As New ElectionSlideManager
            ' A thread is created only for a slide with a clock, when none exists and Escape was
            ' not pressed. The apartment state is set before Start, as threads require.
            If isCountdownActive = True AndAlso CountDownThread Is Nothing AndAlso Not _IsEscapePressed Then
                CountDownThread = New Thread(AddressOf CountDownIndicatorObject.StartTimer)
                CountDownThread.ApartmentState = ApartmentState.STA
            End If

            ' Without Escape, a thread that is not alive is started with the sound, and a live one
            ' is aborted.
            If _IsEscapePressed = False Then
                If Not CountDownThread Is Nothing Then
                    If CountDownThread.IsAlive = False Then

                        'Starting Thread
                        CountDownThread.Start()

                        'Play Sound
                        MediaObject = New System.Media.SoundPlayer()
                        MediaObject.SoundLocation = SoundFilePathString
                        MediaObject.Play()
                        ResponseManagerFormObject.Focus()

                    ElseIf CountDownThread.IsAlive = True Then

                        ' Aborting stops the sound and the response timer. The indicator is then
                        ' hidden, the focus handler runs, the thread is cleared, and the indicator
                        ' is shown again.
                        CountDownThread.Abort()
                        If Not MediaObject Is Nothing Then
                            MediaObject.Stop()
                        End If
                        If ResponseTimer.Enabled = True Then
                            ResponseTimer.Enabled = False
                        End If
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                        ResponseManager_LostFocus()
                        CountDownThread = Nothing
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoTrue)
                    End If
                End If
            ElseIf _IsEscapePressed Then
                ' With Escape, a countdown is aborted only when the slide has a clock and the
                ' thread is alive.
                If Not CountDownThread Is Nothing Then
                    If isCountdownActive = True AndAlso CountDownThread.IsAlive = True Then
                        CountDownThread.Abort()
                        If Not MediaObject Is Nothing Then
                            MediaObject.Stop()
                        End If
                        If ResponseTimer.Enabled = True Then
                            ResponseTimer.Enabled = False
                        End If

                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                        ResponseManager_LostFocus()
                        CountDownThread = Nothing
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoTrue)
                    End If
                Else

                    ' With no thread, the indicator is simply hidden and shown again around the
                    ' focus handler.
                    CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                    ResponseManager_LostFocus()
                    CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoTrue)
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage("ResponseManager.ProcessClosePolling(Int32 SlideID) - Exception2 : " & ex.Message & " : StackTrace : " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Both COM references are released before the thread check below.
            Common_Functions.ReleaseObject(CurrentSlide)
            Common_Functions.ReleaseObject(CountDownIndicatorObject)
            ' A thread that is no longer alive, whether finished or never started, is dropped so
            ' the next call creates a new one.
            If IsNothing(CountDownThread) = False AndAlso CountDownThread.IsAlive = False Then
                CountDownThread = Nothing
                CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoTrue)
            End If
        End Try
        Log.WriteMessage(" ResponseManager.ProcessClosePolling - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Handles backward navigation. Unlike the other GoTo methods, it never calls ClosePolling and
    ''' builds a new indicator object instead of fetching the shared one.
    ''' </summary>
    Public Sub GoToPerviousSlide(ByVal SlideID As Int32)

        Dim cdccd As Boolean
        Dim CurrentSlide As Slide = Nothing

        Try
            Log.WriteMessage(" ResponseManager.GoToPerviousSlide - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Expects the timer to exist already. ProcessClosePolling is the method here that
            ' creates it, and a missing timer ends in the Catch below.
            If KeyboardHookTimertoDrawGraphResults.Enabled = False Then
                KeyboardHookTimertoDrawGraphResults.Enabled = True
                KeyboardHookTimertoDrawGraphResults.Start()
            End If

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            CurrentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)

            ' ShowSlide holds the navigation target: "Previous", "Next", "Last Viewed", or the
            ' target index as text.
            ShowSlide = "Previous"

            ResponseManager_LostFocus()

            cdccd = CountDownClockIndicator.FindCountDownClock(CurrentSlide)
            ResumePollingBoolean = False
            ResponseManager_LostFocus()
            CountDownIndicatorObject = New CountDownClockIndicator()

            ' When the slide has a clock and a thread exists, a live countdown is aborted and the
            ' field is cleared even if the thread had already ended.
            If cdccd = True And CountDownThread IsNot Nothing Then
                If CountDownThread.IsAlive Then
                    CountDownThread.Abort()
                    If ResponseTimer.Enabled = True Then
                        ResponseTimer.Enabled = False
                    End If
                    CountDownThread = Nothing
                End If
                If CurrentSlide.Tags.Item("IsPolled").Equals("Yes") Then
                    ' The second item of the CountDownClock group holds the remaining count. "15"
                    ' keeps the indicator visible, and "0" hides it.
                    If CurrentSlide.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text <> "0" Then
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoTrue)
                    Else
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                    End If
                    ResponseManager_LostFocus()
                End If
                CountDownThread = Nothing
            ElseIf cdccd = True AndAlso CurrentSlide.Tags.Item("IsPolled").Equals("Yes") Then
                ' With no thread, a polled slide's indicator is hidden.
                CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                ResponseManager_LostFocus()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.GoToPerviousSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' The right-click flag is reset whenever polling is open, even after an exception.
            If PollingOpenBoolean = True Then
                IsMouseRightButtonClicked = False
            End If

            Common_Functions.ReleaseObject(CurrentSlide)
        End Try
        Log.WriteMessage(" ResponseManager.GoToPerviousSlide - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Handles forward navigation like GoToPerviousSlide, but uses the shared indicator object and
    ''' calls ClosePolling on every path where the slide has a clock.
    ''' </summary>
    Public Sub GoToNextSlide(ByVal SlideID As Int32)

        Dim cdccd As Boolean
        Dim CurrentSlide As Slide = Nothing

        Try
            Log.WriteMessage(" ResponseManager.GoToNextSlide - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If KeyboardHookTimertoDrawGraphResults.Enabled = False Then
                KeyboardHookTimertoDrawGraphResults.Enabled = True
                KeyboardHookTimertoDrawGraphResults.Start()
            End If
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            CurrentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)

            ShowSlide = "Next"

            ResponseManager_LostFocus()

            cdccd = CountDownClockIndicator.FindCountDownClock(CurrentSlide)
            ResumePollingBoolean = False
            ResponseManager_LostFocus()

            ' The shared indicator object is fetched rather than constructed.
            CountDownIndicatorObject = Common_Functions.GetCountDownClockIndicatorObject()

            If cdccd = True And CountDownThread IsNot Nothing Then
                If CountDownThread.IsAlive Then
                    CountDownThread.Abort()
                    If ResponseTimer.Enabled = True Then
                        ResponseTimer.Enabled = False
                    End If
                    CountDownThread = Nothing
                    ' When a live thread is aborted, ClosePolling runs here and again in the
                    ' branch below, so it is called twice.
                    ClosePolling()

                End If
                If CurrentSlide.Tags.Item("IsPolled").Equals("Yes") Then
                    If CurrentSlide.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text <> "0" Then
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoTrue)
                    Else
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                    End If
                    ResponseManager_LostFocus()
                    ClosePolling()
                Else
                    ClosePolling()
                End If
                CountDownThread = Nothing
            ElseIf cdccd = True Then
                'Added for Bug 203
                If CurrentSlide.Tags.Item("IsPolled").Equals("Yes") Then
                    ' With no thread, polling is still closed. The indicator is hidden first only
                    ' if the slide was polled.
                    CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                    ResponseManager_LostFocus()
                    ClosePolling()
                Else
                    ClosePolling()
                End If

            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.GoToNextSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Fallback: polling is closed for the slide in PowerPointCurrentSlideObject rather
            ' than SlideID, and the slide show advances one slide directly.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ProcessClosePolling(PowerPointCurrentSlideObject.SlideID)
            _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()
        Finally
            Common_Functions.ReleaseObject(CurrentSlide)
        End Try
        Log.WriteMessage(" ResponseManager.GoToNextSlide - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Works like GoToNextSlide, but the target is the last viewed slide.
    ''' </summary>
    Public Sub GoToLastViewedSlide(ByVal SlideID As Int32)

        Dim cdccd As Boolean
        Dim CurrentSlide As Slide = Nothing

        Try
            Log.WriteMessage(" ResponseManager.GoToLastViewedSlide - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If KeyboardHookTimertoDrawGraphResults.Enabled = False Then
                KeyboardHookTimertoDrawGraphResults.Enabled = True
                KeyboardHookTimertoDrawGraphResults.Start()
            End If
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            CurrentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)

            ShowSlide = "Last Viewed"

            ResponseManager_LostFocus()

            cdccd = CountDownClockIndicator.FindCountDownClock(CurrentSlide)
            ResumePollingBoolean = False
            ResponseManager_LostFocus()
            ' The shared indicator object is used here too, as in GoToNextSlide.
            CountDownIndicatorObject = Common_Functions.GetCountDownClockIndicatorObject()

            If cdccd = True And CountDownThread IsNot Nothing Then
                If CountDownThread.IsAlive Then
                    CountDownThread.Abort()
                    If ResponseTimer.Enabled = True Then
                        ResponseTimer.Enabled = False
                    End If

                    CountDownThread = Nothing
                    ClosePolling()
                End If
                If CurrentSlide.Tags.Item("IsPolled").Equals("Yes") Then
                    If CurrentSlide.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text <> "0" Then
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoTrue)
                    Else
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                    End If
                    ResponseManager_LostFocus()
                    ClosePolling()
                Else
                    ClosePolling()
                End If
                CountDownThread = Nothing
            ElseIf cdccd = True Then
                'Added for Bug 203
                If CurrentSlide.Tags.Item("IsPolled").Equals("Yes") Then
                    CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                    ResponseManager_LostFocus()
                    ClosePolling()
                Else
                    ClosePolling()
                End If
            End If

            ' Logged as an Enhanced entry before the Information end entry written after Finally.
            Log.WriteMessage(" GoToLastViewedSlide - End ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.GoToLastViewedSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ProcessClosePolling(PowerPointCurrentSlideObject.SlideID)
            ' Fallback jump to the last viewed slide's index. The second argument of GotoSlide
            ' asks PowerPoint to reset that slide's build state.
            _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(_powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex, MsoTriState.msoTrue)
        Finally
            Common_Functions.ReleaseObject(CurrentSlide)
        End Try
        Log.WriteMessage(" ResponseManager.GoToLastViewedSlide - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Works like GoToNextSlide, but the target is a slide index. For example, ToSlideIndex 7 puts
    ''' "7" in ShowSlide, and the fallback jumps to slide 7.
    ''' </summary>
    Public Sub GoToSlide(ByVal SlideID As Int32, ByVal ToSlideIndex As Int32)

        Dim cdccd As Boolean
        Dim CurrentSlide As Slide = Nothing

        Try
            Log.WriteMessage(" ResponseManager.GoToSlide - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            If KeyboardHookTimertoDrawGraphResults.Enabled = False Then
                KeyboardHookTimertoDrawGraphResults.Enabled = True
                KeyboardHookTimertoDrawGraphResults.Start()
            End If
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            CurrentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            ShowSlide = ToSlideIndex.ToString

            ResponseManager_LostFocus()

            cdccd = CountDownClockIndicator.FindCountDownClock(CurrentSlide)
            ResumePollingBoolean = False
            ResponseManager_LostFocus()

            CountDownIndicatorObject = Common_Functions.GetCountDownClockIndicatorObject()

            If cdccd = True And CountDownThread IsNot Nothing Then
                If CountDownThread.IsAlive Then
                    CountDownThread.Abort()
                    If ResponseTimer.Enabled = True Then
                        ResponseTimer.Enabled = False
                    End If
                    CountDownThread = Nothing
                    ClosePolling()
                End If
                If CurrentSlide.Tags.Item("IsPolled").Equals("Yes") Then
                    If CurrentSlide.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text <> "0" Then
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoTrue)
                    Else
                        CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                    End If
                    ResponseManager_LostFocus()
                    ClosePolling()
                Else
                    ClosePolling()
                End If
                CountDownThread = Nothing
            ElseIf cdccd = True Then
                'Added for Bug 203
                If CurrentSlide.Tags.Item("IsPolled").Equals("Yes") Then
                    CountDownClockIndicator.DisplayCountDownIndicator(CurrentSlide, MsoTriState.msoFalse)
                    ResponseManager_LostFocus()
                    ClosePolling()
                Else
                    ClosePolling()
                End If
            End If
            Log.WriteMessage(" GoToSlide - End ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.GoToSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' In this fallback, ProcessClosePolling runs before the application object is fetched
            ' again, which is the reverse of the order used in the other two fallbacks.
            ProcessClosePolling(PowerPointCurrentSlideObject.SlideID)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Moves the show straight to the requested index and resets that slide's build state.
            _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(ToSlideIndex, MsoTriState.msoTrue)
        Finally
            Common_Functions.ReleaseObject(CurrentSlide)
        End Try
        Log.WriteMessage(" ResponseManager.GoToSlide - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub


End Class
