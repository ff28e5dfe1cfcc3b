' Handles PowerPoint's SlideShowNextSlide event for the add-in and prepares the newly shown slide
' for live polling. In presenter view it first closes any open poll and draws that poll's chart.
' It then resets the shared per-slide counters and reads the slide's tags to set its answer count,
' points-to-clock values and response-grid state. It shows or builds the ResponseManager form
' according to the control-bar setting, opens polling automatically on unpolled polling slides,
' and recalculates special result slides. Whatever happens, the Finally block clears the
' navigation flags and releases the helper objects, so the next slide change starts from a known
' state.
Imports System.DateTime
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Drawing.Color
Imports System.Runtime.InteropServices
Imports System.Data
Imports System.Management
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Outlook
Imports log4net
Imports DraneTo
Imports UI.TalronoEnum
Imports UI.EzvoteChart
Imports System.Threading.Thread
Imports UI.Common_Functions
Imports System.Runtime.CompilerServices
Imports System.Security.AccessControl
Imports System.Collections.Generic
Imports UI.ChartHelper
Imports UI.PowerpointObjectNames
Imports UI.ChartColours
Imports System.Configuration

Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase
#Region "LoadSlideShow"

    ''' <summary>
    ''' With this attribute the Catch blocks in this handler can also catch corrupted-state
    ''' exceptions such as access violations. .NET Framework 4 and later would otherwise let those
    ''' end the process, and an exception thrown across the PowerPoint COM boundary could close the
    ''' host.
    ''' </summary>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions>
    Private Sub PowerPointApplication_SlideShowNextSlide(ByVal Wn As SlideShowWindow) Handles Application.SlideShowNextSlide
        ' Reset before the Try and before any early exit, so the new slide always starts with
        ' BarDrawUnit at zero.
        BarDrawUnit = 0
        Dim slideIndex As Integer
        Dim presentationSettingsKeyString As String = String.Empty
        Dim shapeObject As Shape = Nothing
        Dim slideIDInt As Integer
        Dim slideIndexN As Integer = 0
        ' Clears slots 0 through 9 of pickOriginalOptions on every slide change. This runs outside
        ' the Try, so it happens even when the handler leaves early at the response-manager check
        ' below.
        For slideIndexN = 0 To 9
            pickOriginalOptions(slideIndexN) = Nothing
        Next
        ' -1 marks "index not read yet". The start log and any failure before the slide index is
        ' read report -1.
        slideIndex = -1
        Try
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Start - SlideIndex: " & slideIndex, LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' This runs before GetCurrentSlide is called further down. It therefore works on
            ' whatever slide PowerPointCurrentSlideObject held when the event fired.
            RecoverSlidesGraphIfRequired(PowerPointCurrentSlideObject.SlideID)
            isChartDrawing = False
            Try
                ' The poll is closed only in presenter view. There the slide being left may still
                ' have an open poll, and that poll must be closed before the new slide is set up.
                If isPresenterView = True Then
                    ' Runs the command-bar control with this id before the poll state is checked.
                    ' Any failure here, or in the closing steps below, is logged by the inner
                    ' Catch and the handler carries on.
                    PowerPointApplication.CommandBars.FindControl(Id:=740).Execute()
                    If PollingOpenBoolean Then
                        If InputDeviceSelectedString.Equals("Simulated Data") Then
                            ' The IsPolled tag is added only when at least one simulated response
                            ' arrived. An empty simulated poll leaves the slide unpolled, so it
                            ' will poll again when revisited.
                            If NumberOfResponsesInteger > 0 Then
                                '' Tagging a slide as polled (for the simulated data in presenter view) if the responses are added in this slide.
                                PowerPointCurrentSlideObject.Tags.Add("IsPolled", "Yes")
                            End If
                        End If
                        ' ClosePolling must come before the forced draw so that the chart is built
                        ' from the final set of responses.
                        ResponseManagerFormObject.ClosePolling()
                        ' The draw timer would fire after the next slide has opened its poll, so the
                        ' closed slide's chart is drawn here.
                        ResponseManagerFormObject.TimerElapsedDrawGraphResults(Nothing, Nothing)
                    End If
                End If
            Catch ex As Exception
                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide -  Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            End Try
            ' A slide added through the response manager raises this event before its setup is
            ' done. Until newSlideMethodCalled is set, the handler stops here. The Finally block
            ' still runs and clears both flags.
            If slideInsertedThroughResponseManager = True Then
                If newSlideMethodCalled = False Then
                    Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide -  Exit in Middle ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                    Exit Sub
                End If
            End If
            Try
                ' The read is wrapped on its own so that a failure only leaves slideIndex at -1
                ' and does not stop the slide preparation that follows.
                slideIndex = PowerPointCurrentSlideObject.SlideIndex
            Catch ex As Exception
                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Exception1 - SlideIndex: " & slideIndex & " Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                'Catching Exception1.0. StackTrace of Exception in the Log.
            End Try
            ' Builds the name of the presentation-settings table in GlobalDataSet from the
            ' PresentationID document property. For example, ID "P1" gives
            ' "P1_PresentationSettingsDataTable". This line throws if the property is missing, and
            ' the outer handler then logs Exception8.
            presentationSettingsKeyString = PowerPointApplication.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value & "_PresentationSettingsDataTable"
            ' These shared counters and flags are per-slide state. They are reset on every slide
            ' change so that a new poll never continues counting from the previous slide.
            IsCountDownThreadRunningBoolean = False
            IsDrawGraphcalledBoolean = False
            IndexOfcellOfResponseGridInteger = 5
            ColumnCountIndexInteger = 1
            RowCountIndexInteger = 1
            NumberOfResponsesInteger = 0
            AssumeKaypadCounter = 0
            NextSlideClickCounterInteger = 1
            ' A fresh PublicFunctions instance is made for each slide change. It is released in
            ' the Finally block.
            _publicFunctionsObject = New PublicFunctions
            Try
                Constants.countUptoRatingValue = 1
                GetCurrentSlide()
                ' Counts every pass through this point, so revisiting the same slide counts again.
                totalSlideViewedInSS = totalSlideViewedInSS + 1
                ' Multi-vote slides keep their vote limits in the VotesPerKeypad and
                ' AllowVotesPerOption tags. Other slides reset the limits to 0 and False. If a tag
                ' holds text that CInt or CBool cannot convert, the Exception2 handler logs the
                ' error.
                If IsMultiVoteSlide(PowerPointCurrentSlideObject) Then
                    votesPerKeypad = CInt(PowerPointCurrentSlideObject.Tags("VotesPerKeypad"))
                    allowVotesPerOption = CBool(PowerPointCurrentSlideObject.Tags("AllowVotesPerOption"))
                Else
                    votesPerKeypad = 0
                    allowVotesPerOption = False
                End If
                'Hide all the charts and values if the slide is not polled to remove the old values from the charts,.
                If PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                    ' Runs only when the IsPolled tag equals "No". The tests below treat an empty
                    ' IsPolled tag as unpolled too, but this step does not.
                    HideTextBoxDataLabels(PowerPointCurrentSlideObject)
                End If
                ' The response count is recomputed for the slide's SlideID every time the slide is
                ' shown, so a polled slide reflects responses already stored for it.
                publicFunctionObject = Common_Functions.GetPublicFunctionObject()
                publicFunctionObject.CountNumberOFResponsesForSlideShowSlide(CStr(PowerPointCurrentSlideObject.SlideID))
            Catch ex As Exception
                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Exception2 - SlideIndex: " & slideIndex & " Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                'Catching exception2.0. StackTrace of Exception in the Log.
            End Try
            ' Everything up to the matching End If runs only when no poll is open. An open poll
            ' keeps its ResponseManager and skips the slide setup.
            If PollingOpenBoolean = False Then
                If ResponseManagerFormObject IsNot Nothing Then
                    If Not ResponseManagerFormObject.IsDisposed Then
                        ' The form is kept alive while a delayed graph triggered by a keyboard hit
                        ' is still pending. Otherwise it is disposed here and rebuilt later by the
                        ' control-bar logic.
                        If Not _ShowGraphForDelayOptionWithKeyboardHit Then
                            ResponseManagerFormObject.Dispose()
                            ReleaseObject(ResponseManagerFormObject)
                        End If
                    Else
                        Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Response manager object was automatically disposed  ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                        ' A form that already reports IsDisposed is still passed through Dispose
                        ' and ReleaseObject. This drops the stale reference before a new form is
                        ' created.
                        ResponseManagerFormObject.Dispose()
                        ReleaseObject(ResponseManagerFormObject)
                        Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Released Response manager object ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                    End If
                End If
                Try
                    ' On unpolled Q&A and Focus slides the chart is hidden, so results from an
                    ' earlier showing stay off screen until new votes arrive. A missing Q&A_Charts
                    ' shape throws, and the Exception3 handler logs it.
                    If PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) _
                                OrElse PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        If PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                            If PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = Microsoft.Office.Core.MsoTriState.msoTrue Then
                                PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoFalse
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Exception3 - SlideIndex=" & slideIndex & " Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try
                ''CHECK THE ANSWER IMAGES EXISTS IN THE SLIDE WHICH HAVE POLLED

                For Each shapeObject In PowerPointCurrentSlideObject.Shapes
                    ' The tag is rewritten for each shape. It is set to "No" for each non-matching
                    ' name, then set to "Yes" and the loop stops at the first name containing
                    ' AnswerImage. The final value is therefore "Yes" if any shape matches, and
                    ' "No" if the slide has shapes but none matches.
                    If shapeObject.Name.Contains("AnswerImage") Then
                        PowerPointCurrentSlideObject.Tags.Add("IsImagesAssociated", "Yes")
                        Exit For
                    Else
                        PowerPointCurrentSlideObject.Tags.Add("IsImagesAssociated", "No")
                    End If
                Next

                ' Unpolled slides use the during-vote display settings for answer images and text.
                ' Polled slides use the with-responses settings.
                If PowerPointCurrentSlideObject.Tags.Item("IsImagesAssociated").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then
                    If PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("no", StringComparison.CurrentCultureIgnoreCase) Then
                        _publicFunctionsObject.DisplayAnswerImagesAndAnswerText("displayAnswerTextDuringVote", "displayAnswerImagesDuringVote", PowerPointCurrentSlideObject)
                    Else
                        _publicFunctionsObject.DisplayAnswerImagesAndAnswerText("displayAnswerTextWithResponses", "displayAnswerImagesWithResponses", PowerPointCurrentSlideObject)
                    End If
                End If
                ' An empty IsPolled tag counts as unpolled here, so slides that were never tagged
                ' still get their answer counts and points data prepared.
                If PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) OrElse String.IsNullOrEmpty(PowerPointCurrentSlideObject.Tags.Item("IsPolled")) Then
                    Dim slideNameTags As String = PowerPointCurrentSlideObject.Tags.Item("SlideName")
                    If slideNameTags.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse slideNameTags.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) _
                        OrElse slideNameTags.Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase) OrElse slideNameTags.Equals("RankingSlide", StringComparison.CurrentCultureIgnoreCase) OrElse slideNameTags.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        'Hides the previous slides pts-to-clock association icon on next slide polling closed event.
                        CorrectAnswerIndicator.DisplayCorrectAnswerIndicator(PowerPointCurrentSlideObject, MsoTriState.msoFalse)
                        ' The lookup of a named shape throws when the slide has no Q&A_answers
                        ' shape. The Exception4 handler logs that, and the slide then gets no
                        ' ValidAnswers tag or points-to-clock data from this block.
                        Try
                            If PowerPointCurrentSlideObject.Shapes("Q&A_answers") IsNot Nothing Then
                                Dim slideManager As New ElectionSlideManager
                                ' Election slides take their answer count from
                                ' ElectionSlideManager. Every other slide type counts the
                                ' paragraphs of Q&A_answers, one answer per paragraph.
                                If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) Then
                                    PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", ElectionSlideManager.GetTotalChoicesCount(PowerPointCurrentSlideObject))
                                Else
                                    ' For example, a Q&A_answers box with four paragraphs stores
                                    ' ValidAnswers "4". A blank paragraph would still be counted.
                                    PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", CStr(PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs.Count))
                                    Dim presentationSettingsTable As DataTable = Nothing
                                    Dim participantInfoTable As DataTable = Nothing
                                    Dim columnIndexInteger As Integer = 0
                                    Dim rowPoint As DataRow = Nothing
                                    Dim customFilterString As String = String.Empty
                                    Dim strPresentationId As String = CStr(PowerPointApplication.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value)
                                    ' Matches rows on the SlideID tag. Rows in the slide-settings
                                    ' table override the presentation-wide value read in the Else
                                    ' branch.
                                    customFilterString = String.Format("slideID='{0}'", PowerPointCurrentSlideObject.Tags.Item("SlideID"))
                                    Dim slideSettingtableName As String = strPresentationId & "_SlideSettingsDataTable"
                                    Common_Functions.FetchDataTableFromGlobalDataSet(presentationSettingsTable, GlobalDataSet.Tables.Item(slideSettingtableName))
                                    Common_Functions.FetchDataTableFromGlobalDataSet(participantInfoTable, GlobalDataSet.Tables.Item(presentationSettingsKeyString))
                                    ' When the slide has its own setting rows, only those rows
                                    ' decide pointsToClockFlag. Each row that is not
                                    ' PointsToClock/Yes sets the flag to False, and the first
                                    ' matching row sets it to True and stops the loop.
                                    If (presentationSettingsTable.Select(customFilterString).Count) > 0 Then 'condition altered for multi user functionality.
                                        For index As Integer = 0 To presentationSettingsTable.Select(customFilterString).Count - 1
                                            rowPoint = presentationSettingsTable.Select(customFilterString)(index)
                                            ' The setting name is read from position 1 and the
                                            ' value from position 2 of the row. Reordering the
                                            ' table's columns would change what is compared.
                                            If rowPoint.ItemArray(1).Equals("PointsToClock") AndAlso rowPoint.ItemArray(2).Equals("Yes") Then
                                                pointsToClockFlag = True
                                                Exit For
                                            Else
                                                pointsToClockFlag = False
                                            End If
                                        Next
                                    Else
                                        ' Falls back to the first row of the presentation settings
                                        ' table. If that table has no rows, or no column named
                                        ' pointsToClock, pointsToClockFlag keeps whatever value
                                        ' the shared field held from the last slide.
                                        If (participantInfoTable.Rows.Count > 0) Then
                                            Dim participantInfoRow As DataRow = participantInfoTable.Rows(0)
                                            For Each column As DataColumn In participantInfoTable.Columns
                                                If column.ColumnName.Equals("pointsToClock", StringComparison.CurrentCultureIgnoreCase) Then ''Checking for the column value of PointsToClock in ParticipantInfoDataTable.
                                                    ' An empty value counts as "No". Any value other
                                                    ' than empty or "No" turns points-to-clock on.
                                                    If String.IsNullOrEmpty(participantInfoRow.ItemArray(columnIndexInteger).ToString) OrElse participantInfoRow.ItemArray(columnIndexInteger).ToString.Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                                                        pointsToClockFlag = False
                                                        Exit For
                                                    Else
                                                        pointsToClockFlag = True
                                                        Exit For
                                                    End If
                                                End If
                                                ' The column position is tracked by hand because
                                                ' ItemArray is read by position while the loop walks
                                                ' the columns by name.
                                                columnIndexInteger = columnIndexInteger + 1
                                            Next
                                        End If
                                    End If
                                    ' Point proportions are only needed for Q&A slides with
                                    ' points-to-clock on. The shared dictionaries are cleared
                                    ' first so that entries from another slide never remain.
                                    If PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso pointsToClockFlag Then
                                        pointValueDict.Clear()
                                        pointValuesProportionDict.Clear()
                                        Dim slideId As Integer = PowerPointCurrentSlideObject.Tags.Item("SlideID")
                                        ' Answer indexes run from 0 to paragraph count minus 1.
                                        ' Answers that GetAnswer cannot find are left out of the
                                        ' dictionary.
                                        For answerIndex = 0 To PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs.Count - 1
                                            Dim answerObject As Answer = Common_Functions.GetAnswer(slideId, answerIndex, strPresentationId)
                                            If answerObject IsNot Nothing Then
                                                ' The ContainsKey guard makes a repeated index keep
                                                ' its first point value instead of throwing on Add.
                                                If Not pointValueDict.ContainsKey(answerIndex) Then
                                                    pointValueDict.Add(answerIndex, CInt(answerObject.pointValue))
                                                End If
                                            End If
                                        Next
                                        ' The clock's starting value is read from the text of the
                                        ' second item of the CountDownClock group. Text that CInt
                                        ' cannot convert throws, and the Exception4 handler logs
                                        ' it.
                                        Dim clockValue As Integer = CInt(PowerPointCurrentSlideObject.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text)
                                        For valueIndex = 0 To pointValueDict.Count - 1
                                            ' Proportions are read by position 0 to Count-1, so
                                            ' pointValueDict must hold consecutive keys starting
                                            ' at 0. VB's / returns a Double, so 50 points over a
                                            ' 20-second clock gives 2.5, and a negative point
                                            ' value gives a positive proportion through Math.Abs.
                                            Dim proportionValue As Double = Math.Abs(pointValueDict.Item(valueIndex) / clockValue)
                                            If Not pointValuesProportionDict.ContainsKey(valueIndex) Then
                                                pointValuesProportionDict.Add(valueIndex, proportionValue)
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                            If PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", CStr(50))
                            End If
                        Catch ex As Exception
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Exception4 - SlideIndex=" & slideIndex & " Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                        End Try

                        ' The slide-to-question link is saved for each of the five slide types
                        ' above while they are unpolled, so it is current before polling opens.
                        CreateDataTableObject.SaveSlideIDQuestionID(PowerPointCurrentSlideObject.SlideID, PowerPointApplication.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value)
                    End If
                    ' These run for every unpolled slide, not only the five types above. The
                    ' answer index restarts at 1 because it is one-based.
                    For slideIndexN = 0 To AnswersIntegerArray.Length - 1
                        AnswersIntegerArray(slideIndexN) = 0
                    Next slideIndexN
                    AnswerIndexInteger = 1
                End If

                Try
                    ' Only slides with a ResponseTable shape take part in response-grid handling.
                    ' ReadSettingOfResponseGrid must run first because it sets the fill and text
                    ' styles tested below.
                    Dim responseTableShape As Shape = ChartHelper.GetShapeObject(PowerPointCurrentSlideObject, "ResponseTable")
                    If responseTableShape IsNot Nothing Then
                        _publicFunctionsObject.ReadSettingOfResponseGrid(PowerPointCurrentSlideObject)
                        ' One cell per keypad, so a table of 10 columns by 5 rows gives 50 cells.
                        ResponseGridIndexInteger = responseTableShape.Table.Columns.Count * responseTableShape.Table.Rows.Count
                        ' With the Correct/Incorrect style on an unpolled slide, the grid is
                        ' hidden when any answer is marked and shown otherwise. A polled slide
                        ' keeps its current visibility. Every other fill style always shows the
                        ' grid.
                        If ResponseGridFillStyleString.Equals("Correct/Incorrect", StringComparison.CurrentCultureIgnoreCase) Then
                            If PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                                If _publicFunctionsObject Is Nothing Then
                                    _publicFunctionsObject = New PublicFunctions
                                End If
                                If _publicFunctionsObject.isAnyAnswerMarked(PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value) Then
                                    responseTableShape.Visible = MsoTriState.msoFalse
                                Else
                                    responseTableShape.Visible = MsoTriState.msoCTrue
                                End If
                            End If
                        Else
                            responseTableShape.Visible = MsoTriState.msoCTrue
                        End If
                        Dim presentationSettingsTable As DataTable = Nothing
                        Dim participantInfoTable As DataTable = Nothing
                        ' The vote list is rebuilt whenever grid cells show something other than
                        ' keypad numbers, or are coloured by correctness. In those cases each cell
                        ' needs to know which keypad it stands for.
                        If ResponseGridFillStyleString.Equals("Correct/Incorrect", StringComparison.CurrentCultureIgnoreCase) OrElse Not DefaultGridTextStyle.Equals("Keypad #") Then
                            ResponseGridVotesList.Clear()
                            Dim fullParticipantTableName As String = PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value & "_TeamMembersDataTable"
                            Dim participantFullInfoTableName As String = PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value & "_ParticipantInfoDataTable"
                            presentationSettingsTable = GlobalDataSet.Tables.Item(fullParticipantTableName)
                            participantInfoTable = GlobalDataSet.Tables.Item(participantFullInfoTableName)
                            ' Adds one KeypadSerialNumber per row of the team-members table, in
                            ' row order. A missing table makes this loop throw, and the Exception5
                            ' handler logs it.
                            For rowIndex = 0 To presentationSettingsTable.Rows.Count - 1
                                ResponseGridVotesList.Add(CStr(presentationSettingsTable.Rows(rowIndex).Item("KeypadSerialNumber")))
                            Next
                        End If
                    End If
                Catch ex As Exception
                    Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Exception5 - SlideIndex=" & slideIndex & " Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try
                ''Reset answer list for next slide
                slideIDInt = PowerPointCurrentSlideObject.SlideID
                ' Each rank slot is replaced with a new Rank whose responseAnswer is one-based.
                ' Slot 0 gets answer 1, slot 1 gets answer 2, and so on, so ranking and rating
                ' tallies restart for the new slide.
                For index As Integer = 0 To lstRankWeight.Length - 1
                    lstRankWeight(index) = New Rank
                    lstRankWeight(index).responseAnswer = index + 1
                Next
                For index As Integer = 0 To lstRankWeightForRatingSlide.Length - 1
                    lstRankWeightForRatingSlide(index) = New Rank
                    lstRankWeightForRatingSlide(index).responseAnswer = index + 1
                Next
                'code for ResponseManager form when moving to next/previous slide
                If Not _ShowGraphForDelayOptionWithKeyboardHit Then
                    ' CheckControlBarSettings runs first so that _defaultControlBarSetting is
                    ' current when the Select Case below reads it. A value that matches none of
                    ' the three cases shows no form at all.
                    CheckControlBarSettings()

                    Dim curSlideName As String = PowerPointCurrentSlideObject.Tags.Item("slideName")
                    ' PollingType is read for every slide here. Some branches below read it again
                    ' from the same tag.
                    PollingType = PowerPointCurrentSlideObject.Tags.Item("PollingType")
                    Select Case _defaultControlBarSetting.ToLower
                        Case "all slides"
                            ' With "all slides" the control bar is shown on every slide, and no
                            ' slide is treated as a non-feedback slide.
                            HideShowControlBarSetting = "Show"
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - case of all slides  ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                            isNonGFSlide = False
                            ' The form is created only if none exists or the old one was disposed.
                            ' A new form always has its pop-up menu handlers attached before use.
                            If ResponseManagerFormObject Is Nothing Then
                                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - create response manager object if nothing ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                                ResponseManagerFormObject = New ResponseManager
                                ResponseManagerFormObject.AddRemoveHandlerForPopUpMenu()
                            ElseIf ResponseManagerFormObject.IsDisposed Then
                                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - create response manager object if disposed ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                                ResponseManagerFormObject = New ResponseManager
                                ResponseManagerFormObject.AddRemoveHandlerForPopUpMenu()
                            End If
                            ' The form needs the slide name before SetValidAnswers or Show,
                            ' because those steps depend on the slide type.
                            ResponseManagerFormObject.currentSlideName = curSlideName
                            If curSlideName = "TextingSlide" Then
                                PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", CStr(50))
                            End If
                            ' Only these four types get per-type answer setup in this branch.
                            ' Every other slide, including Texting slides, falls to the Else
                            ' branch and just shows the control bar and form.
                            If curSlideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse curSlideName.Equals("RankingSlide", StringComparison.CurrentCultureIgnoreCase) OrElse curSlideName.Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase) OrElse curSlideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                ' A slide that was already polled only shows its results controls.
                                ' No answer count is set because no new poll will open.
                                If PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then
                                    'IN CASE OF POLLED SLIDE ,IT SHOULD SHOW THE CONTROL BARS
                                    ResponseManagerFormObject.ShowControlBar()
                                    ResponseManagerFormObject.Show()
                                Else
                                    ' Ranking counts answers from the Q&A_answers paragraphs.
                                    ' Rating uses its RatingScale tag, so a scale of "5" gives
                                    ' five valid answers.
                                    If curSlideName.Equals("RankingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                        PollingType = PowerPointCurrentSlideObject.Tags.Item("PollingType")
                                        PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", Convert.ToString(PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs.Count))
                                        ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                    ElseIf curSlideName.Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                        PollingType = PowerPointCurrentSlideObject.Tags.Item("PollingType")
                                        PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", PowerPointCurrentSlideObject.Tags.Item("RatingScale"))
                                        ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("RatingScale"), SelectedInputSourceDeviceString)
                                    ElseIf curSlideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                        ' A Focus slide polled more than once is marked as polled.
                                        ' For example, PollingCount "2" sets IsPolled to "Yes", so
                                        ' the automatic OpenPolling step further down skips it. A
                                        ' PollingCount that CInt cannot convert throws, and the
                                        ' outer handler logs it.
                                        If (CInt(PowerPointCurrentSlideObject.Tags.Item("PollingCount")) > 1) Then
                                            PowerPointCurrentSlideObject.Tags.Add("IsPolled", "Yes")
                                        End If
                                        PollingType = PowerPointCurrentSlideObject.Tags.Item("PollingType")
                                        PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", Convert.ToString(PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs.Count))
                                        ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                    Else
                                        ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                    End If
                                    ResponseManagerFormObject.Show()
                                End If
                                If SelectedInputSourceDeviceString = "Simulated Data" Then
                                End If
                            Else
                                ' Slides that are not one of the four poll types still get the
                                ' form and control bar in "all slides" mode.
                                ResponseManagerFormObject.ShowControlBar()
                                ResponseManagerFormObject.Show()
                            End If
                        ' Both spellings of this setting, including the one built from
                        ' APPLICATION_NAME, select the same behaviour.
                        Case "slides with get feedback objects", "slides with " + APPLICATION_NAME.ToLower + " objects"
                            ' A slide with no SlideName tag is treated as a non-feedback slide.
                            ' The keyboard-hook check below uses this flag.
                            isNonGFSlide = If(PowerPointCurrentSlideObject.Tags.Item("SlideName") = String.Empty, True, False)
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - case of slides with get feedback objects ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                            ' The first slide of the show always gets Show, even when it is not a
                            ' feedback slide.
                            If _isFirstSlide Then
                                HideShowControlBarSetting = "Show"
                            End If
                            If Not String.IsNullOrEmpty(PowerPointCurrentSlideObject.Tags.Item("SlideName")) Then
                                HideShowControlBarSetting = "Show"
                                If ResponseManagerFormObject Is Nothing Then
                                    Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - create response manager object if nothing ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                                    ResponseManagerFormObject = New ResponseManager
                                    ResponseManagerFormObject.AddRemoveHandlerForPopUpMenu()
                                ElseIf ResponseManagerFormObject.IsDisposed Then
                                    Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - create response manager object if disposed ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                                    ResponseManagerFormObject = New ResponseManager
                                    ResponseManagerFormObject.AddRemoveHandlerForPopUpMenu()
                                End If
                                ResponseManagerFormObject.currentSlideName = curSlideName
                                If curSlideName.Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                    PollingType = PowerPointCurrentSlideObject.Tags.Item("PollingType")
                                    PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", PowerPointCurrentSlideObject.Tags.Item("RatingScale"))
                                    ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("RatingScale"), SelectedInputSourceDeviceString)
                                ElseIf curSlideName.Equals("RankingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                    PollingType = PowerPointCurrentSlideObject.Tags.Item("PollingType")
                                    PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", Convert.ToString(PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs.Count))
                                    ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                ElseIf curSlideName.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                    PollingType = PowerPointCurrentSlideObject.Tags.Item("PollingType")
                                    PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", Convert.ToString(Common_Functions.GetTotalAnswerOptionsCount(PowerPointCurrentSlideObject)))
                                    ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                ElseIf curSlideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                    If (CInt(PowerPointCurrentSlideObject.Tags.Item("PollingCount")) > 1) Then
                                        PowerPointCurrentSlideObject.Tags.Add("IsPolled", "Yes")
                                    End If
                                    PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", Convert.ToString(PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs.Count))
                                    ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                ElseIf curSlideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                    ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                ElseIf curSlideName.Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                    PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", CStr(50))
                                    ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                End If
                                ResponseManagerFormObject.Show()
                                ' The control bar appears on slides that take no poll, or whose
                                ' poll already ran. Unpolled polling slides show only the form
                                ' while they wait for votes.
                                If IsPollingSlide(PowerPointCurrentSlideObject) = False OrElse PowerPointCurrentSlideObject.Tags.Item("IsPolled") = "Yes" Then
                                    ResponseManagerFormObject.ShowControlBar()
                                End If
                                If SelectedInputSourceDeviceString = "Simulated Data" Then
                                End If
                            End If
                        ' In "no slides" mode nothing is shown for already polled slides. Unpolled
                        ' slides of the four poll types still get a form, so that voting can
                        ' happen.
                        Case "no slides"
                            isNonGFSlide = If(PowerPointCurrentSlideObject.Tags.Item("SlideName") = String.Empty, True, False)
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - case of no slides ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                            ' This branch sets _isFirstSlide to False itself, so the first-slide
                            ' check inside it never switches the setting back to Show.
                            If PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) = False Then
                                HideShowControlBarSetting = "Nothing"
                                _isFirstSlide = False
                                If _isFirstSlide Then
                                    HideShowControlBarSetting = "Show"
                                End If
                                ' HideShowControlBarSetting was just set to "Nothing", which is a
                                ' non-empty string, so the form setup below always runs for the
                                ' four poll types.
                                If Not String.IsNullOrEmpty(HideShowControlBarSetting) Then
                                    If curSlideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse curSlideName.Equals("RankingSlide", StringComparison.CurrentCultureIgnoreCase) _
                                        OrElse curSlideName.Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase) OrElse curSlideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then

                                        If ResponseManagerFormObject Is Nothing Then
                                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - create response manager object if nothing ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                                            ResponseManagerFormObject = New ResponseManager
                                            ResponseManagerFormObject.AddRemoveHandlerForPopUpMenu()
                                        ElseIf ResponseManagerFormObject.IsDisposed Then
                                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - create response manager object if disposed ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                                            ResponseManagerFormObject = New ResponseManager
                                            ResponseManagerFormObject.AddRemoveHandlerForPopUpMenu()
                                        End If
                                        ResponseManagerFormObject.currentSlideName = curSlideName
                                        If curSlideName.Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                            ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("RatingScale"), SelectedInputSourceDeviceString)
                                        Else
                                            ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                        End If
                                        If curSlideName.Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                            PowerPointCurrentSlideObject.Tags.Add("ValidAnswers", CStr(50))
                                            ResponseManagerFormObject.SetValidAnswers(PowerPointCurrentSlideObject.Tags.Item("ValidAnswers"), SelectedInputSourceDeviceString)
                                        End If
                                        ResponseManagerFormObject.Show()
                                    End If
                                End If

                                If SelectedInputSourceDeviceString = "Simulated Data" Then
                                End If
                            End If
                    End Select
                    Try
                        ' This step only writes log entries about the keyboard-hook form,
                        ' depending on whether the slide counts as a non-feedback slide.
                        If isNonGFSlide Then
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - is NonGFSlide ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                            If frmKeyboardHook Is Nothing OrElse frmKeyboardHook.IsDisposed Then
                                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - new formkeyboardHook", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                            End If
                        Else
                            If frmKeyboardHook IsNot Nothing Then
                                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - formKeyBoardHook Dispose and release ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                            End If
                        End If
                    Catch ex As Exception
                        Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Exception6 - SlideIndex=" & slideIndex & " Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                    End Try
                End If
                ' With any of these three input sources, an unpolled polling slide opens its poll
                ' as soon as it is shown. The ResponseManager is focused first so that keystrokes
                ' go to it.
                If SelectedInputSourceDeviceString = "Keyboard Values" OrElse SelectedInputSourceDeviceString = "Response Devices" OrElse SelectedInputSourceDeviceString = "Simulated Data" Then
                    If Common_Functions.IsPollingSlide(PowerPointCurrentSlideObject) AndAlso PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                        ResponseManagerFormObject.Focus()
                        ResponseManagerFormObject.OpenPolling()
                    End If
                End If
                ' Result slides are recalculated each time they are shown, so they reflect every
                ' response collected so far. Q&A slides are skipped here because their charts come
                ' from polling.
                If Not String.IsNullOrEmpty(PowerPointCurrentSlideObject.Tags.Item("SlideName")) Then
                    If PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) = False Then
                        Select Case PowerPointCurrentSlideObject.Tags.Item("SlideName")
                            ' isChartDrawing stays True while a result slide is being calculated.
                            ' It is set back to False when the work ends, and the slide-show
                            ' window is then reactivated so the show keeps keyboard focus.
                            Case "FastestResponder_Slide"
                                isChartDrawing = True
                                FastestResponderClassObject = New FastestResponderSlide()
                                InputDeviceSelectedString = SelectedInputSourceDeviceString
                                FastestResponderClassObject.FindFastestResponders(PowerPointCurrentSlideObject.SlideID)
                                PowerPointApplication.ActivePresentation.SlideShowWindow.Activate()
                                isChartDrawing = False
                                ReleaseObject(FastestResponderClassObject)
                            Case "TeamScoring_Slide"
                                ' A wait message is shown while team scores are computed, then
                                ' ended, before the window is reactivated.
                                isChartDrawing = True
                                TeamScoringClassObject = New TeamScoringSlide()
                                Dim progressForm As New Progress
                                progressForm.ShowWaitMessage()
                                TeamScoringClassObject.CalculateTeamScore(PowerPointCurrentSlideObject.SlideID)
                                progressForm.EndWaitMessage()
                                PowerPointApplication.ActivePresentation.SlideShowWindow.Activate()
                                ReleaseObject(TeamScoringClassObject)
                                ReleaseObject(progressForm)
                                isChartDrawing = False
                            ' Data slicing recalculates on the current slide object. The dialog is
                            ' only released in the Finally block.
                            Case "DataSlicingSlide"
                                isChartDrawing = True
                                DataSlicingObject = New DataSlicingDialog
                                DataSlicingObject.CalculateDataFilteing(PowerPointCurrentSlideObject, False)
                                isChartDrawing = False
                            ' The chart class is chosen from the slide's ChartType tag and updated
                            ' for this slide ID. The chart object is released immediately
                            ' afterwards.
                            Case "ComparingResponsesSlide"
                                isChartDrawing = True
                                ComparingResponsesSlideObject = New ComparingResponsesSlide()
                                Dim ChartObject As EzvoteChart.Chart
                                Dim chartType As String = PowerPointCurrentSlideObject.Tags.Item("ChartType")
                                ChartObject = ChartFactory.GetChartObject(chartType)
                                ChartObject.UpdateChart(PowerPointCurrentSlideObject.SlideID, Nothing)
                                ReleaseObject(ChartObject)
                                PowerPointApplication.ActivePresentation.SlideShowWindow.Activate()
                                isChartDrawing = False
                            Case "LeadingParticipants_Slide"
                                ' A scoring failure restores the window focus and the drawing
                                ' flag, then rethrows the error. The outer handler logs it as
                                ' Exception8, and the Finally block still runs.
                                Try
                                    isChartDrawing = True
                                    LeadingPartcipantSlideObject = New LeadingParticipantSlide()
                                    LeadingPartcipantSlideObject.CalculateParticipantsScore(PowerPointCurrentSlideObject.SlideID)
                                    PowerPointApplication.ActivePresentation.SlideShowWindow.Activate()
                                Catch ex As Exception
                                    Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Exception7 - SlideIndex=" & slideIndex & " Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                                    PowerPointApplication.ActivePresentation.SlideShowWindow.Activate()
                                    isChartDrawing = False
                                    Throw ex
                                End Try
                                isChartDrawing = False
                        End Select
                    End If
                End If
            End If
            ' The delayed-graph flag works once: when it is set, this event skips form disposal
            ' and control-bar setup and then clears the flag. When it is not set, the slide-show
            ' window is reactivated for polled slides and for unnamed slides unless Escape was
            ' pressed.
            If _ShowGraphForDelayOptionWithKeyboardHit = False Then

                If PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then
                    PowerPointApplication.ActivePresentation.SlideShowWindow.Activate()
                End If
                If String.IsNullOrEmpty(PowerPointCurrentSlideObject.Tags.Item("SlideName")) Then
                    If _IsEscapePressed = False Then
                        PowerPointApplication.ActivePresentation.SlideShowWindow.Activate()
                    End If
                End If

            Else
                _ShowGraphForDelayOptionWithKeyboardHit = False
                Log.WriteMessage("::$::  _ShowGraphForDelayOptionWithKeyboardHit = False ::$:: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            End If

            ' The index is read from the slide-show view, not from the cached slide object, so it
            ' matches the slide actually on screen.
            _CurrentSlideIndex = PowerPointApplication.ActivePresentation.SlideShowWindow.View.Slide.SlideIndex
            Log.WriteMessage("SlideShowNextSlide4: " + PowerPointApplication.ActivePresentation.SlideShowWindow.View.Slide.SlideIndex.ToString + " - " + PowerPointApplication.ActivePresentation.SlideShowWindow.View.Slide.SlideID.ToString, LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
            ' An unpolled quick slide with a horizontal default chart has its chart moved to 120
            ' points from the top and 85 from the left before votes arrive.
            If PowerPointCurrentSlideObject.Tags.Item("IsQuickSlide").Equals("True", StringComparison.CurrentCultureIgnoreCase) AndAlso PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) AndAlso DefaultChartTypeString.Equals("Horizontal", StringComparison.CurrentCultureIgnoreCase) Then
                PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Top = 120
                PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Left = 85
            End If
            ' Cleared after the first complete pass, so only the first slide of a show gets the
            ' first-slide handling above.
            _isFirstSlide = False
            'Setting focus again to Response Manager window after next slide event of PowerPoint
            If ResponseManagerFormObject IsNot Nothing Then
                ' Focus goes back to the Response Manager because activating the slide-show window
                ' above takes focus away from it.
                If ResponseManagerFormObject.Focused = False Then
                    ResponseManagerFormObject.Focus()
                End If
            End If
            Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^    Exit In PowerPointApplication_SlideShowNextSlide    ^^^^^^^^^^^^^^^^^^^^  ", LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - Exception8 -SlideIndex=" & slideIndex & " Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' The chart is hidden again whenever a poll is open when the handler ends, so results
            ' stay hidden during voting. Failures here are swallowed, for example on a slide
            ' without a Q&A_Charts shape, so that the resets below always run.
            Try
                If PollingOpenBoolean Then
                    If PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = Microsoft.Office.Core.MsoTriState.msoTrue Then
                        PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoFalse
                    End If
                End If
            Catch ex As Exception

            End Try
            '12/21/2010 newslide method set false is used for last slide of PP
            newSlideMethodCalled = False
            ' These one-shot navigation and UI flags are cleared on every exit, including the
            ' early exit, so they never carry over to the next slide change.
            slideInsertedThroughResponseManager = False
            IsMouseRightButtonClicked = False
            IsAllSlidesWindowShown = False
            ReleaseObject(DataSlicingObject)
            ReleaseObject(ComparingResponsesSlideObject)
            ReleaseObject(LeadingPartcipantSlideObject)
            ReleaseObject(shapeObject)
            ReleaseObject(_publicFunctionsObject)
            ' All go-to and timer-navigation guard flags are cleared together, which ends any
            ' navigation request that caused this slide change.
            InGoToSlide = False
            InGoToNextSlide = False
            InGoToLastViewedSlide = False
            InGoToPrevSlide = False
            InShowAllSlides = False
            InTimerFiredForSlideShowNextOrPrevious = False
            InTimerFiredForSlideShowNextOrPreviousOnBlackScreen = False
            ' In presenter view, a slide change with a live Response Manager sets
            ' nextSlideLosesFocus.
            If isPresenterView = True AndAlso ResponseManagerFormObject IsNot Nothing Then
                nextSlideLosesFocus = True
            End If
            ' slideIndex here holds the value read from the slide, or -1 if the read failed or the
            ' handler left before reaching it.
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowNextSlide - End - SlideIndex=" & slideIndex, LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

#End Region

End Class
