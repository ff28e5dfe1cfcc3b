' Turns keypad responses from response hardware into saved answers and a live count on the
' response counter form. ProcessResponse and ProcessResponseSignInSlide map each response string
' to its numeric form, then hand it to AddKeyPadID. AddKeyPadID saves the response through the
' shared data-table object. Only when that save returns False does it grow the keypad and answer
' arrays and raise the shared response counters. Callers then refresh the count label on the
' form's thread through updateLabelHandler and redraw the slide's response counter. Two timer
' handlers refresh the counter on their own schedule and shut themselves down when the slide show
' is no longer active or they fail.
Imports System.Threading
Imports MeridiaLib.TalronoEnum
Imports MeridiaLib
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.ExceptionServices
Imports System.Drawing.Drawing2D
Imports System.Timers

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Last count shown on the label; updateLabelHandler writes it each time it refreshes the
    ''' label.
    ''' </summary>
    Private lastSlideResponses As Integer

#Region "Process Response/ Signin Response -ResponseManager class functionality "
    ''' <summary>
    ''' Processes the response.
    ''' </summary>
    ''' <remarks>This method process the response information and add to datatables and updates the response counter value. </remarks>
    Sub ProcessResponse(ByVal KeypadID As Long, ByVal ResponseString As String, ByVal TimeStamp As Long, ByVal KeypadSerialNumber As Long)
        Dim ResponseInteger As Integer
        Dim keypadSerialNumberInHex As String = String.Empty
        Try
            Log.WriteMessage(" ResponseManager.ProcessResponse - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" ResponseManager.ProcessResponse - Received Information:  keypadID= " + KeypadID.ToString() + " , Response= " + ResponseString.ToString() + ", TimeStamp= " + TimeStamp.ToString() + ", KeypadSerialNumber= " + KeypadSerialNumber.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            ' Each raw character goes through GetNumericAnswer and the results are joined, so
            ' every later step sees only the mapped form of the response.
            Dim tempString As String = String.Empty

            For Each Character As Char In ResponseString
                tempString = tempString + Common_Functions.GetNumericAnswer(Character.ToString())

            Next
            ResponseString = tempString
            keypadSerialNumberInHex = Common_Functions.GetKeypadSerialNumberHEX(KeypadSerialNumber)

            ' In multi-mode voting with at most 10 options, one keypad may send several choices at
            ' once, and each character becomes its own saved answer. A "0" is saved as "10" but
            ' still goes into the answer array as 0. For example, "307" saves 3, 10 and 7.
            If (CurrentPollingSlideName.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso (CurrentSlidePollingType.Equals("MultiMode", StringComparison.CurrentCultureIgnoreCase)) AndAlso (CurrentSlideOptionCount < 11) Then

                For Each Character As Char In ResponseString
                    tempString = IIf(Character.ToString().Equals("0", StringComparison.CurrentCultureIgnoreCase), "10", Character.ToString())
                    AddKeyPadID(CurrentPollingSlideId, KeypadID, tempString, TimeStamp, CurrentPollingPresentationID, keypadSerialNumberInHex)
                    shadowCopyDirtyBit = True
                    ResponseInteger = CInt(Character.ToString())
                    AnswersIntegerArray(ResponseCountInteger) = ResponseInteger
                    ' Invoke is needed because the label belongs to the form's thread and
                    ' responses may arrive on another one.
                    If InvokeRequired Then
                        ' this is executed on a different thread - so invoke
                        Dim func As New updateLabel(AddressOf updateLabelHandler)
                        Invoke(func)
                    Else
                        ' this is executed in the main thread
                        updateLabelHandler()
                    End If

                    ResponseCounterObject = Common_Functions.GetResponseCounterObject()
                    ResponseCounterObject.SetResponseCounter(PowerPointCurrentSlideObject)
                Next

                ' Returning here skips the second block entirely: its NumberOfValidAnswersInteger
                ' check, its Finally release and the end log.
                Exit Sub
            Else
                ' This is an implicit String to Integer conversion. A non-numeric string throws,
                ' the catch below logs it, and ResponseInteger enters the second block still 0.
                ResponseInteger = tempString
            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ProcessResponse - Fail to log received info. Exception Mesasge1: " + ex.Message + "Details:" + ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        Try

            ' Only hardware responses are recorded. This comparison is case-sensitive, unlike the
            ' one in ProcessResponseSignInSlide.
            If (InputDeviceSelectedString.Equals("Response Devices")) Then
                ' A lone "0" stands for answer 10.
                If ResponseString.Equals("0") Then
                    ResponseString = "10"
                End If

                If IsNumeric(ResponseString.Chars(0)) Then
                    ' On a rating slide, any value above the slide's RatingScale tag is dropped;
                    ' with scale 5, a response of "7" is ignored. Exit Sub here still runs the
                    ' Finally block.
                    If (CurrentPollingSlideName.Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso (Val(ResponseString) > CType(PowerPointCurrentSlideObject.Tags("RatingScale"), Double)) Then
                        Exit Sub
                    End If
                    If Not (CurrentPollingSlideName.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                        ' Only the value 10 keeps two digits; otherwise just the first character
                        ' counts, so "23" becomes 2. On a multi-vote slide, ResponseInteger keeps
                        ' the value set in the first block.
                        If Val(ResponseString) = 10 Then
                            ResponseInteger = 10
                        Else
                            ResponseInteger = Val(ResponseString.Chars(0))
                        End If

                    End If
                End If
                ' Answers above the number of valid choices are logged and not saved.
                If ResponseInteger <= NumberOfValidAnswersInteger Then

                    ' AddKeyPadID must run before the array write below. For a new keypad it
                    ' raises ResponseCountInteger and enlarges AnswersIntegerArray so that index
                    ' exists.
                    AddKeyPadID(CurrentPollingSlideId, KeypadID, ResponseString, TimeStamp, CurrentPollingPresentationID, keypadSerialNumberInHex)
                    shadowCopyDirtyBit = True
                    'Update Response Count -Start
                    AnswersIntegerArray(ResponseCountInteger) = ResponseInteger


                    If InvokeRequired Then
                        ' this is executed on a different thread - so invoke
                        Dim func As New updateLabel(AddressOf updateLabelHandler)
                        Invoke(func)
                    Else
                        ' this is executed in the main thread
                        updateLabelHandler()
                    End If

                    ' A counter object is fetched for each update and released in Finally.
                    ResponseCounterObject = Common_Functions.GetResponseCounterObject()

                    ResponseCounterObject.SetResponseCounter(PowerPointCurrentSlideObject)


                    'Update Response Count -End
                Else
                    Log.WriteMessage(" Fail to satisfy the following condition:  ResponseInteger <= NumberOfValidAnswersInteger as  " & ResponseInteger & " <= " & NumberOfValidAnswersInteger & "so the following information will not save in respective datatables.", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ProcessResponse - Exception Mesasge2: " + ex.Message + "Details:" + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        Finally
            ' release com objects
            ReleaseObject(ResponseGridObject)
            ReleaseObject(ResponseCounterObject)
            Log.WriteMessage("ResponseManager.ProcessResponse - End", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Processes the response sign in slide.
    ''' </summary>
    ''' <remarks>This method process the signin slide response information and add to datatables and updates the response counter value.</remarks>
    Sub ProcessResponseSignInSlide(ByVal KeypadID As Long, ByVal ResponseString As String, ByVal TimeStamp As Long, ByVal KeypadSerialNumber As Long)
        Dim keypadSerialNumberInHex As String = String.Empty
        Try
            Log.WriteMessage(" ResponseManager.ProcessResponseSignInSlide - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Dim tempString As String = String.Empty
            For Each Character As Char In ResponseString
                tempString = tempString + Common_Functions.GetNumericAnswer(Character.ToString())
            Next
            ResponseString = tempString
            keypadSerialNumberInHex = Common_Functions.GetKeypadSerialNumberHEX(KeypadSerialNumber)
            If InputDeviceSelectedString.Equals("Response Devices", StringComparison.InvariantCultureIgnoreCase) Then

                ' Sign-in responses are keyed to the slide being shown, not CurrentPollingSlideId.
                ' No answer value or range check is recorded here, only the keypad entry and the
                ' count.
                AddKeyPadID(PowerPointCurrentSlideObject.SlideID, KeypadID, ResponseString, TimeStamp, CurrentPollingPresentationID, keypadSerialNumberInHex)
                shadowCopyDirtyBit = True

                'Update Response Count -Start

                If InvokeRequired Then
                    ' this is executed on a different thread - so invoke
                    Dim func As New updateLabel(AddressOf updateLabelHandler)
                    Invoke(func)
                Else
                    ' this is executed in the main thread
                    updateLabelHandler()
                End If

                ResponseCounterObject = Common_Functions.GetResponseCounterObject()
                ResponseCounterObject.SetResponseCounter(PowerPointCurrentSlideObject)


                'Update Response Count -End
            End If
        Catch ex As Exception
            ' Errors whose message reports the application is busy are swallowed without logging;
            ' any other error is logged.
            If Not ex.Message.Contains("The message filter indicated that the application is busy.") Then
                Log.WriteMessage(" ResponseManager.ProcessResponseSignInSlide - Exception Mesasge1: " + ex.Message + "Details:" + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            End If


        Finally
            ' release com objects
            ReleaseObject(ResponseGridObject)
            ReleaseObject(ResponseCounterObject)
            Log.WriteMessage("ResponseManager.ProcessResponseSignInSlide - End", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try

    End Sub
#End Region

#Region "Add KeyPadID and Add Keypad Table ,DataTable- ResponseManager class functionality "
    ''' <summary>
    ''' Adds the key pad ID.
    ''' </summary>
    ''' <remarks>This method adds keypad id to the datatable.</remarks>
    Private Sub AddKeyPadID(ByVal SlideID As Integer, ByVal KeypadID As Long, ByVal ResponseString As String, ByVal TimeStamp As Long, ByVal PresentationID As String, ByVal KeyPadSerialNumber As String)

        Try
            Log.WriteMessage(" ResponseManager.AddKeyPadID - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            Dim keypadSerialNumberHex As String = KeyPadSerialNumber

            ' The save result decides whether counters move. True leaves every count unchanged;
            ' False treats the keypad as a new responder.
            IfKeypadIDExists = CommonVariableDeclaration.CreateDataTableObject.SaveDatafromResponseManager(KeypadID, ResponseString, TimeStamp, PresentationID, keypadSerialNumberHex)
            If (IfKeypadIDExists) Then

            Else

                ' ReDim takes an upper bound, not a length. An array of length 3 becomes length 5,
                ' the ID lands at index 4, and index 3 stays 0.
                ReDim Preserve KeypadIDLongArray(KeypadIDLongArray.Length + 1)

                KeypadIDLongArray(KeypadIDLongArray.GetUpperBound(0)) = KeypadID

                ' update sequencing information - start
                ResponseCountInteger = ResponseCountInteger + 1

                ' The array is sized so that ResponseCountInteger is a valid index; the caller
                ' writes the answer there after this method returns.
                ReDim Preserve AnswersIntegerArray(ResponseCountInteger)

                NumberOfResponsesInteger = NumberOfResponsesInteger + 1

                ' The first new responder on a slide tags the slide as polled.
                If NumberOfResponsesInteger = 1 Then
                    PowerPointCurrentSlideObject.Tags.Add("IsPolled", "Yes")
                End If

                ' The response grid is refreshed only when the fill style is Answered or no answer
                ' is marked.
                If ResponseGridFillStyleString = "Answered" OrElse Not isAnswerMarked Then
                    ResponseGridObject = Common_Functions.GetResponseGridObject()
                    ResponseGridObject.ShowResponsesInResponseGrid(PowerPointCurrentSlideObject, KeypadID, keypadSerialNumberHex)

                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.AddKeyPadID - Exception : " + ex.Message + "Details:" + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" ResponseManager.AddKeyPadID - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Callback method -ResponseManager class functionality "
    ''' <summary>
    ''' Updates the label handler.
    ''' </summary>
    ''' <remarks>This method updates the response counter form interface.</remarks>
    Private Sub updateLabelHandler()

        Try

            Log.WriteMessage(" ResponseManager.updateLabelHandler - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Implicit Integer to String conversion. It must run on the form's thread, which the
            ' response methods ensure through Invoke.
            ResponseCountLabel.Text = NumberOfResponsesInteger

            lastSlideResponses = NumberOfResponsesInteger

        Catch ex As Exception
            Log.WriteMessage("ResponseManager.updateLabelHandler - Exception: " + ex.Message + "     Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" ResponseManager.updateLabelHandler - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Response counter timer fired.
    ''' </summary>
    ''' <remarks>This method fire on event of polling start timer.</remarks>
    <HandleProcessCorruptedStateExceptions> Public Sub ResponseCounterTimerFired(ByVal sender As Object, ByVal e As ElapsedEventArgs)

        ' Raised by a System.Timers timer on a thread-pool thread. The
        ' HandleProcessCorruptedStateExceptions attribute lets the catch below receive
        ' corrupted-state exceptions that would otherwise end the process.
        Try
            Log.WriteMessage(" ResponseManager.ResponseCounterTimerFired - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Nothing is pushed until at least one response is counted and the slide show window
            ' is active.
            If NumberOfResponsesInteger > 0 AndAlso ActiveWindowIsPowerPointSlideShow() Then
                ResponseCounterObject = Common_Functions.GetResponseCounterObject()
                ResponseCounterObject.SetResponseCounterOnPollingClose(PowerPointCurrentSlideObject.SlideID, CommonVariableDeclaration.NumberOfResponsesInteger)
            End If
            Log.WriteMessage("ResponseManager - ResponseCounterTimerFired - Exit ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

        Catch ex As Exception
            Log.WriteMessage("ResponseManager.ResponseCounterTimerFired - Exception: " + ex.Message + "     Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            ' Any failure stops the timer so the same error does not repeat on each tick.
            ResponseCounterTimer.Stop()
        End Try
        Log.WriteMessage(" ResponseManager.ResponseCounterTimerFired - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Response counter update timer fired.
    ''' </summary>
    ''' <remarks>This method updates the response counter in the fashion , adds ,replaces ,answered , marked etc.</remarks>
    Public Sub ResponseCounterUpdateTimerFired(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Try
            Log.WriteMessage(" ResponseManager.ResponseCounterUpdateTimerFired - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If ActiveWindowIsPowerPointSlideShow() Then
                ' The count comes from the stored response list for the slide's SlideID tag and
                ' the active presentation, not from the in-memory counter.
                Dim ResponseCount As Integer = Common_Functions.GetResponseListBySlideID(PowerPointCurrentSlideObject.Tags("SlideID").ToString(), PowerPointWrapper.GetActivePresentationID()).Count

                ' With simulated data the label only rises and never falls; a label of 12 with a
                ' stored count of 9 stays 12. Integer.Parse throws if the label is not numeric,
                ' which lands in the catch and shuts the timer down.
                If (InputDeviceSelectedString.Equals("Simulated Data")) Then

                    If Integer.Parse(ResponseCountLabel.Text.ToString()) < ResponseCount Then
                        ResponseCountLabel.Text = ResponseCount.ToString()
                    End If
                Else
                    ResponseCountLabel.Text = ResponseCount.ToString()
                End If
            Else
                ' Leaving the slide show disables and stops the timer and detaches this handler,
                ' so it does not run again until something reattaches it.
                ResponseCounterUpdateTimer.Enabled = False
                ResponseCounterUpdateTimer.Stop()
                RemoveHandler ResponseCounterUpdateTimer.Elapsed, AddressOf ResponseCounterUpdateTimerFired
            End If
            Log.WriteMessage("ResponseManager - ResponseCounterUpdateTimerFired - Exit ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        Catch ex As Exception
            ' Errors shut the timer down the same way as leaving the slide show.
            ResponseCounterUpdateTimer.Enabled = False
            ResponseCounterUpdateTimer.Stop()
            RemoveHandler ResponseCounterUpdateTimer.Elapsed, AddressOf ResponseCounterUpdateTimerFired
            Log.WriteMessage(" ResponseManager.ResponseCounterUpdateTimerFired - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ResponseCounterUpdateTimerFired - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

#End Region

    ''' <summary>
    ''' Counts how many slots hold the given value, skipping index 0. For example, {0, 2, 3, 2} with
    ''' 2 gives 2. An empty or one-element array gives 0, and a null array throws into the catch and
    ''' also gives 0.
    ''' </summary>
    Private Function GetArrayElementCount(ByRef arrayList() As Integer, ByVal arrayElement As Integer) As Integer
        Dim countInteger As Integer = 0

        Try
            Log.WriteMessage(" ResponseManager.GetArrayElementCount - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            For i As Integer = 1 To arrayList.Length - 1
                If arrayList(i) = arrayElement Then
                    countInteger = countInteger + 1
                End If
            Next i
        Catch ex As Exception
            Log.WriteMessage("ResponseManager.GetArrayElementCount - Exception: " + ex.Message + "     Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" ResponseManager.GetArrayElementCount - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return countInteger
    End Function

End Class
