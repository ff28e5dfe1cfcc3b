' Handles incoming keypad responses while a slide is being polled, along with several menu, focus
' and mouse-hook handlers of the response form. Election-slide answers are converted to a number
' and range-checked. They are then saved through CreateDataTableObject, counted only when they are
' not duplicates, shown on the response grid, and followed by a label refresh and a restart of the
' response counter. Texting answers take a shorter path and are stored as raw text. Shared state
' includes the response counts, AnswersIntegerArray, KeypadIDLongArray and
' PowerPointCurrentSlideObject, whose "IsPolled" tag marks that polling produced data. Label
' updates are routed through Invoke whenever InvokeRequired is true, so these handlers can be
' entered from a thread other than the form's.
Imports Meridia
Imports Microsoft.Office.Core

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

#Region "KeyboardMouseHook"

    ''' <summary>
    ''' Assigned in Subscribe and replaced on each new subscription; its MouseMove, MouseWheel and
    ''' MouseDown events are wired to this form's handlers there.
    ''' </summary>
    Dim m_Events As Gma.System.MouseKeyHook.IKeyboardMouseEvents

#End Region

#Region "Shared Variables"

#Region "Shared Variables for last weighted setting"

    Private CheckCountDownObjectBoolean As Boolean = False
#End Region

    '' Bug 8890
    Dim timerForGetFocus As New Timers.Timer(500)

#Region "ResponseManager Variables"

#Region "Timers Declaration"
    ''' <summary>
    ''' Timer intervals here and below are in milliseconds, so these three fire every 20 ms, 3 s and
    ''' 1 s once started.
    ''' </summary>
    Private ResponseTimer As New System.Timers.Timer(20)
    Private ResponseCounterTimer As New System.Timers.Timer(3000)
    Private ResponseCounterUpdateTimer As New System.Timers.Timer(1000)

    ''' <summary>
    ''' Starts with one element at index 0. ProcessResponseElectionSlide grows it with ReDim
    ''' Preserve and writes each newly counted keypad ID into the last slot.
    ''' </summary>
    Private KeypadIDLongArray(0) As Long

#End Region

#Region "Respone handling variables"

    ''' <summary>
    ''' Its value is also copied into _orgShowGraphBoolean when the form is created.
    ''' </summary>
    Private ShowGraphBoolean As Boolean = False
    Private SoundFilePathString As String = String.Empty
    Public IsDataSlicingSlideInserted As Boolean = False
    Public InsertCustomSlide As Boolean = False

#End Region

#End Region

#Region "Presenter Console Variables"
    Private _isRPressed As Boolean = False
#End Region

#Region "Slide Summary Method Variables"

    ''' <summary>
    ''' Field initialisers run in declaration order, so this copies the False that ShowGraphBoolean
    ''' holds at construction. It has no As clause, so the field is typed Object.
    ''' </summary>
    Private _orgShowGraphBoolean = ShowGraphBoolean
    ''' <summary>
    ''' Snapshot of the shared flag taken once, when the form instance is created, not when a
    ''' summary runs.
    ''' </summary>
    Private _orgIsDrawGraphcalledBoolean = CommonVariableDeclaration.IsDrawGraphcalledBoolean


    Private TimerForMoveCursor As New System.Timers.Timer(1250)
    Private moveMouseFlag As Boolean = False
    Private IsOnSameSlide As Boolean = False
    Private TimerForAutoClose As New System.Timers.Timer(300)
    ''' <summary>
    ''' Holds participant identifiers as strings.
    ''' </summary>
    Private tempLstParticipants As New List(Of String)

    Private TimerForSlideShowNextOrPrevious As New System.Timers.Timer(300)
    Private IsInTimerFired As Boolean = False

#End Region

#Region "Simulator to simulate participants' answers"
    ''' <summary>
    ''' Starts at 6 for simulated input.
    ''' </summary>
    Private NumberOfResponsesForSimulatedVotesUpdate As Integer = 6
#End Region

#Region "ShowControlBar"
    ''' <summary>
    ''' Read by ProcessResponseElectionSlide: while an answer is marked, the response grid is
    ''' updated only if the fill style is "Answered".
    ''' </summary>
    Private isAnswerMarked As Boolean = False
    Private ShowControlBarSetting As String = String.Empty
    Private IfKeypadIDExists As Boolean = True

#End Region

#Region " Response slide "
    ''' <summary>
    ''' The percent sign is the default number format.
    ''' </summary>
    Dim NumberFormat As String = "%"
    Public currentSlideName As String = String.Empty


#End Region

#End Region

#Region "Controls"

#End Region


    ''' <summary>
    ''' Handles one election-slide answer. It builds a numeric answer, formats the serial number,
    ''' and saves the row. It counts and shows the keypad only when the save reports no duplicate,
    ''' then refreshes the labels and restarts the response counter. Two separate Try blocks let a
    ''' failed answer conversion be logged while saving still proceeds.
    ''' </summary>
    Public Sub ProcessResponseElectionSlide(KeypadID As Long, Response As String, TimeStamp As Long, KeypadSerialNumber As Long)
        Dim serial_number As String = String.Empty
        Dim ResponseInteger As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessResponseElectionSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Dim tempResponse As String = String.Empty
            ' Each character is mapped separately and the results are concatenated. For example,
            ' two characters mapping to "1" and "2" give "12", which becomes 12 below.
            For Each character As Char In Response

                tempResponse = tempResponse & GetNumericAnswer(character.ToString)
            Next
            ' This is an implicit String-to-Integer conversion. An empty or non-numeric result
            ' throws and is logged by the Catch, leaving ResponseInteger at its default 0, and the
            ' second Try still runs with 0.
            ResponseInteger = tempResponse

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessResponse - Fail to log received info. Exception Mesasge2: " + ex.Message + "Details:" + ex.StackTrace.ToString(), TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Try
            ' The grid object is created on demand; the Finally below passes it to ReleaseObject
            ' after every call.
            If ResponseGridObject Is Nothing Then
                ResponseGridObject = New ResponseGrid
            End If

            ' Real devices get the serial in hex form. Simulated data uses the decimal serial
            ' left-padded with zeros to six characters; for example, 42 becomes "000042" and
            ' 123456 stays "123456".
            If Not InputDeviceSelectedString.Equals("Simulated Data") Then
                serial_number = GetKeypadSerialNumberHEX(KeypadSerialNumber)
            Else
                Select Case KeypadSerialNumber.ToString.Length
                    Case 1
                        serial_number = "00000" & KeypadSerialNumber
                    Case 2
                        serial_number = "0000" & KeypadSerialNumber
                    Case 3
                        serial_number = "000" & KeypadSerialNumber
                    Case 4
                        serial_number = "00" & KeypadSerialNumber
                    Case 5
                        serial_number = "0" & KeypadSerialNumber
                    Case 6
                        serial_number = KeypadSerialNumber
                    Case Else
                        serial_number = "0" & KeypadSerialNumber
                End Select
            End If

            ' Only answers not above the number of valid answers are saved. With 4 valid answers,
            ' 5 is rejected and logged, while 0 passes this check.
            If ResponseInteger <= NumberOfValidAnswersInteger Then

                'Creating datatable in the respective slide objects if it is is not already exist
                Dim boolFlag As Boolean
                ' The returned flag decides whether this response is counted: when it is True, the
                ' counting and grid block below is skipped.
                boolFlag = CreateDataTableObject.SaveDatafromResponseManager(KeypadID, ResponseInteger, TimeStamp, CommonVariableDeclaration.CurrentPollingPresentationID, serial_number)
                ' Set after every save attempt, whether or not the row was a duplicate.
                shadowCopyDirtyBit = True

                '' If duplicate record is not found then enter the below logic
                '' Responses for Answers which has identical keypadids are recorded only once
                '' if boolFlag is true, then responses block will not execute, so count will not incremented
                If Not boolFlag Then

                    ' ReDim Preserve keeps the earlier IDs. The new upper bound is the old length
                    ' plus one, and the ID is written at that upper bound.
                    ReDim Preserve KeypadIDLongArray(KeypadIDLongArray.Length + 1)
                    KeypadIDLongArray(KeypadIDLongArray.GetUpperBound(0)) = KeypadID

                    ResponseCountInteger += 1

                    ' Resized so that ResponseCountInteger is a valid index for the write further
                    ' down.
                    ReDim Preserve AnswersIntegerArray(ResponseCountInteger)

                    ' Simulated responses are not added to NumberOfResponsesInteger, so they do
                    ' not drive the label count or the "IsPolled" tag below.
                    If Not InputDeviceSelectedString.Equals("Simulated Data") Then
                        NumberOfResponsesInteger += 1
                    End If

                    ' Only the first counted response tags the slide as polled, so later responses
                    ' do not touch the tag.
                    If NumberOfResponsesInteger = 1 Then
                        PowerPointCurrentSlideObject.Tags.Add("IsPolled", "Yes")
                    End If

                    ' With no answer marked, every new keypad is shown; once an answer is marked,
                    ' it is shown only when the fill style is "Answered".
                    If ResponseGridFillStyleString = "Answered" OrElse (Not isAnswerMarked) Then

                        If ResponseGridObject Is Nothing Then
                            ResponseGridObject = New ResponseGrid
                        End If
                        ResponseGridObject.ShowResponsesInResponseGrid(PowerPointCurrentSlideObject, KeypadID, serial_number)

                    End If

                End If

                'Updating data controls and charts

                'Don't update the labels if the device is simulated
                If Not InputDeviceSelectedString.Equals("Simulated Data") Then

                    ' This runs for duplicates too. The count did not change in that case, so the
                    ' slot of the latest counted response receives this answer.
                    AnswersIntegerArray(ResponseCountInteger) = ResponseInteger

                    ' Control.Invoke runs the handler on the form's thread and waits for it to
                    ' finish before this method continues.
                    If Me.InvokeRequired Then
                        Dim d = New updateLabel(AddressOf updateLabelHandler)
                        Me.Invoke(d)
                    Else
                        updateLabelHandler()
                    End If

                End If

                ' The counter is restarted for every in-range response, duplicate or not.
                If ResponseCounterObject Is Nothing Then
                    ResponseCounterObject = New ResponseCounter
                End If
                ResponseCounterObject.StartResponseCounter(PowerPointCurrentSlideObject)

            Else
                CommonVariableDeclaration.Log.WriteMessage(" Fail to satisfy the following condition:  ResponseInteger <= NumberOfValidAnswersInteger as  " & ResponseInteger & " <= " & NumberOfValidAnswersInteger & "so the following information will not save in respective datatables.", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End If

        Catch ex As Exception
            ' Exceptions whose message reports the application as busy are not logged; all others
            ' are logged as errors.
            If Not ex.Message.Contains("The message filter indicated that the application is busy.") Then
                CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessResponse - Exception Mesasge3: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End If

        Finally
            ' This runs on every path, including out-of-range answers and exceptions, which is why
            ' both objects are checked for Nothing and recreated before use.
            ReleaseObject(ResponseGridObject)
            ReleaseObject(ResponseCounterObject)
        End Try

        CommonVariableDeclaration.Log.WriteMessage("ResponseManager.ProcessResponse - End", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Texting answers are saved as raw text with the keypad serial in hex, as other slides keep it,
    ''' with no range check. Only non-duplicates are counted, but the labels and counter are refreshed
    ''' every time.
    ''' </summary>
    Public Sub ProcessResponseTextingSlide(KeypadID As Long, Response As String, TimeStamp As Long, KeypadSerialNumber As Long)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessResponseTextingSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            Dim boolFlag As Boolean
            ' The raw response text is saved as the answer value, with the keypad serial in hex
            ' form.
            boolFlag = CreateDataTableObject.SaveDatafromResponseManager(KeypadID, Response, TimeStamp, CurrentPollingPresentationID, Common_Functions.GetKeypadSerialNumberHEX(KeypadSerialNumber))
            shadowCopyDirtyBit = True

            If Not boolFlag Then
                NumberOfResponsesInteger += 1
            End If


            ' When a duplicate arrives while the count is 1, the "IsPolled" tag is written again.
            If NumberOfResponsesInteger = 1 Then
                PowerPointCurrentSlideObject.Tags.Add("IsPolled", "Yes")
            End If

            ' Labels are refreshed even when the response was a duplicate.
            If Me.InvokeRequired Then
                Dim d = New updateLabel(AddressOf updateLabelHandler)
                Me.Invoke(d)
            Else
                updateLabelHandler()
            End If

            If ResponseCounterObject Is Nothing Then
                ResponseCounterObject = New ResponseCounter
            End If

            ResponseCounterObject.StartResponseCounter(PowerPointCurrentSlideObject)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessResponseTextingSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        Finally
            ReleaseObject(ResponseCounterObject)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessResponseTextingSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Runs when polling of a texting slide ends. It shows the current response order on the status
    ''' label and marks the slide as polled whether or not any response arrived.
    ''' </summary>
    Public Sub ProcessTextingSlideClosePolling()
        Dim SlideName As String = String.Empty

        Try

            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessTextingSlideClosePolling - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Only the tag value "Alpha" selects alphabetical order; any other value shows
            ' chronological order.
            If PowerPointCurrentSlideObject.Tags("Responseorder").Equals("Alpha") Then
                lblSlideStatusShow.Text = "Alphabetical Order"
            Else
                lblSlideStatusShow.Text = "Chronological Order"
            End If
            ' The control bar is laid out before the status label is made visible.
            SetShapeSizesControlBar()
            lblSlideStatusShow.Visible = True
            PowerPointCurrentSlideObject.Tags.Add("IsPolled", "Yes")
            '******Ending Shut Down polling ******
            'We need to add the below chunk for adding SlideSettingsDataTable
            'to the corresponding pptx file:

            Dim str As String = (PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable")


        Catch ex As Exception
            ' Any failure, such as a missing tag or custom document property, is logged and not
            ' rethrown.
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessTextingSlideClosePolling List - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ProcessTextingSlideClosePolling - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)


    End Sub

    ''' <summary>
    ''' Builds the form's controls and then clears the shared answer stack. A failure is logged and
    ''' not rethrown, so the caller still receives the instance.
    ''' </summary>
    Public Sub New()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.Constructor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            InitializeComponent()
            ' This runs after InitializeComponent, so a failure there leaves the shared stack
            ' untouched.
            CommonVariableDeclaration.stackofAnswers = Nothing

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.Constructor - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.Constructor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Texting slides rebuild and show their answers but keep the answer shapes' visibility as it
    ''' was before the call. Election slides are delegated to the weighted toggle; other slides are
    ''' left unchanged.
    ''' </summary>
    Private Sub ResponseOrderToggleToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim strResponseOrder As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ResponseOrderToggleToolStripMenuItem_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)


            If PowerPointCurrentSlideObject.Tags("SlideName").Equals("TextingSlide") Then
                Dim otextingSlide As TextingSlide

                otextingSlide = GetTextingSlideObjectBySlideID(PowerPointCurrentSlideObject.Tags("SlideID"))
                otextingSlide.PopulateResults()
                Dim reopen As Boolean

                ' The visibility is read before ShowAnswers so the earlier state can be restored
                ' afterwards.
                reopen = (PowerPointCurrentSlideObject.Shapes.Item("Q&A_answers").Visible)
                otextingSlide.ShowAnswers()
                If reopen Then
                    PowerPointCurrentSlideObject.Shapes.Item("Q&A_answers").Visible = MsoTriState.msoTrue
                    ' "TextingBox2" follows the same visibility as "Q&A_answers".
                    If PowerPointCurrentSlideObject.Shapes.Item("TextingBox2") IsNot Nothing Then
                        PowerPointCurrentSlideObject.Shapes.Item("TextingBox2").Visible = MsoTriState.msoTrue
                    End If

                Else
                    PowerPointCurrentSlideObject.Shapes.Item("Q&A_answers").Visible = MsoTriState.msoFalse
                    If PowerPointCurrentSlideObject.Shapes.Item("TextingBox2") IsNot Nothing Then
                        PowerPointCurrentSlideObject.Shapes.Item("TextingBox2").Visible = MsoTriState.msoFalse
                    End If

                End If
                ' Leaving here skips the closing "End" log line, because the Try has no Finally.
                Exit Sub
            Else
                If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) Then
                    WeightUnWeightToggle_Click(sender, e)
                End If

            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ResponseOrderToggleToolStripMenuItem_Click- Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ResponseOrderToggleToolStripMenuItem_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Clears the current slide's responses through ClearResponses. Only when that reports the
    ''' slide as cleared does it zero the displayed count, re-enable the polling controls and resume
    ''' polling.
    ''' </summary>
    Private Sub tsmiClearResponse_Click(sender As Object, e As EventArgs) Handles tsmiClearResponse.Click
        Dim strClearCurrentSlideInPoll() As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.tsmiClearResponse_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Dim ClearSlide = New ClearResponses
            ClearSlide.DoIt("Slide")
            ' If nothing was cleared, the labels, counters and menu states are left as they were.
            If ClearSlide.hasClearedSlide = True Then
                ResponseCountLabel.Text = "0"
                NumberOfResponsesInteger = 0
                ResumeCurrentPolledSlideToolStripMenuItem.Enabled = True
                ResponsesLabel.Enabled = True
                ResponseCountLabel.Enabled = True
                Pollinglabel.Enabled = True
                ' Resumes polling with the same sender and event arguments as this click.
                ResumePollingButton_Click(sender, e)


            End If


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.tsmiClearResponse_Click - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.tsmiClearResponse_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ' Bug 8890
    Public Sub ResponseManager_GetFocus(sender As Object, e As System.Timers.ElapsedEventArgs)

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ResponseManager_GetFocus timer - start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The timer is stopped and disabled on its first elapsed event, so each start leads to
            ' at most one activation attempt.
            If Not timerForGetFocus Is Nothing Then
                If timerForGetFocus.Enabled = True Then

                    timerForGetFocus.Stop()
                    timerForGetFocus.Enabled = False

                    ' The shared form reference is checked, not Me, and the form is activated only
                    ' when it does not already have focus.
                    If Not CommonVariableDeclaration.ResponseManagerFormObject Is Nothing Then
                        If Not CommonVariableDeclaration.ResponseManagerFormObject.Focused Then
                            CommonVariableDeclaration.ResponseManagerFormObject.Activate()
                        End If
                    End If

                End If
            End If


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ResponseManager_GetFocus timer - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.ResponseManager_GetFocus timer - end: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Cycles the election chart view shown in lblSlideStatusShow. "Percentage - weighted" and
    ''' "Percentage" switch to each other, "Absolute votes - weighted" goes to "Absolute votes", and
    ''' any other text goes to "Absolute votes - weighted". Each step records the new state in the
    ''' slide's ToggleToWeightedGraph and LastWeightedToggledValue tags before or after redrawing.
    ''' </summary>
    Private Sub WeightUnWeightToggle_Click(sender As Object, e As EventArgs) Handles WeightedUnWeightedToggleToolStripMenuItem.Click
        Dim sFlag As Boolean

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.WeightUnWeightToggle_Click- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) Then

                ' Slides tagged BlockVote "True" skip the toggle but still reach the focus step
                ' below.
                If Not PowerPointCurrentSlideObject.Tags("BlockVote").Equals("True") Then
                    Dim chart As EzvoteChart.Chart
                    chart = ChartFactory.GetChartObject(PowerPointCurrentSlideObject.Tags("ChartType"))

                    Dim sChartName As String
                    Dim cht As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
                    sChartName = GetChartShapeNameFromSlide(PowerPointCurrentSlideObject)
                    ' cht stays Nothing when the slide has no shape with the chart's name.
                    If HasShape(PowerPointCurrentSlideObject, sChartName) Then
                        cht = PowerPointCurrentSlideObject.Shapes.Item(sChartName).Chart
                    End If


                    If lblSlideStatusShow.Text.Equals("Percentage - weighted") Then

                        lblSlideStatusShow.Text = "Percentage"
                        PowerPointCurrentSlideObject.Tags.Add("LastWeightedToggledValue", "Percentage")

                        PowerPointCurrentSlideObject.Tags.Add("ToggleToWeightedGraph", "False")

                        ' Only the switch back to unweighted percentage copies the stored graph
                        ' responses into ArrayOfResponsesFromKeyPads before redrawing.
                        ReDim ArrayOfResponsesFromKeyPads(ResponseForGraphIntegerArray.Length - 1)
                        Array.Copy(ResponseForGraphIntegerArray, ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray.Length)
                        chart.DrawGraph(PowerPointCurrentSlideObject.SlideID)

                        ' On the percentage views, the value axis maximum is fixed at 1, which is
                        ' 100 percent, instead of being scaled automatically.
                        With cht.Axes(Microsoft.Office.Interop.PowerPoint.XlAxisType.xlValue, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary)

                            .MaximumScaleIsAuto = False
                            .MaximumScale = 1

                        End With

                    ElseIf lblSlideStatusShow.Text.Equals("Percentage") Then

                        PowerPointCurrentSlideObject.Tags.Add("ToggleToWeightedGraph", "True")
                        lblSlideStatusShow.Text = "Percentage - weighted"
                        PowerPointCurrentSlideObject.Tags.Add("LastWeightedToggledValue", "Percentage - weighted") ''FOR SUMMARY PURPOSES

                        chart.DrawGraph(PowerPointCurrentSlideObject.SlideID)
                        With cht.Axes(Microsoft.Office.Interop.PowerPoint.XlAxisType.xlValue, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary)

                            .MaximumScaleIsAuto = False
                            .MaximumScale = 1

                        End With

                    ElseIf lblSlideStatusShow.Text.Equals("Absolute votes - weighted") Then

                        PowerPointCurrentSlideObject.Tags.Add("ToggleToWeightedGraph", "False")
                        lblSlideStatusShow.Text = "Absolute votes"
                        PowerPointCurrentSlideObject.Tags.Add("LastWeightedToggledValue", "Absolute votes") ''FOR SUMMARY PURPOSES
                        chart.DrawGraph(PowerPointCurrentSlideObject.SlideID)

                    Else

                        PowerPointCurrentSlideObject.Tags.Add("ToggleToWeightedGraph", "True")
                        lblSlideStatusShow.Text = "Absolute votes - weighted"
                        ' The absolute view draws numbers, so DefaultVotesView is set before
                        ' DrawGraph runs.
                        DefaultVotesView = "Number"
                        chart.DrawGraph(PowerPointCurrentSlideObject.SlideID)
                        PowerPointCurrentSlideObject.Tags.Add("LastWeightedToggledValue", "Absolute votes - weighted") ''FOR SUMMARY PURPOSES

                    End If

                    ReleaseObject(chart)

                End If

                'If the method came here by clicking for Shortcut key "T"
                If Not CommonVariableDeclaration.PollingOpenBoolean Then
                    Me.Focus()
                End If

            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.WeightUnWeightToggle_Click - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.WeightUnWeightToggle_Click- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Removes any earlier hook before adding a new one, so repeated calls do not leave handlers
    ''' registered twice.
    ''' </summary>
    Private Sub SubscribeApplicationHooking()
        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.SubscribeApplicationHooking - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        UnsubscribeAppHook()
        Subscribe(Gma.System.MouseKeyHook.Hook.AppEvents()) ' note: not global events
        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.SubscribeApplicationHooking - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub Subscribe(events As Gma.System.MouseKeyHook.IKeyboardMouseEvents)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.Subscribe - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            m_Events = events

            ' Mouse wheel and mouse button presses share one handler; mouse moves have their own.
            AddHandler m_Events.MouseMove, AddressOf Me.MouseMoveEvent
            AddHandler m_Events.MouseWheel, AddressOf Me.KeyboardMouseDown
            AddHandler m_Events.MouseDown, AddressOf Me.KeyboardMouseDown


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.Subscribe - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.Subscribe - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

End Class
