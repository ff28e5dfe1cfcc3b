' Prepares an open presentation for voting each time a PowerPoint slide show starts. It
' re-subscribes the keypad response handler, resets the shared slide-show state fields and reads
' presentation-level settings from GlobalDataSet tables named after the PresentationID document
' property. It then walks every slide: Q&A and team-assignment slides push their current question
' and first answer into the shared lstQuestions and lstAnswers lists, and result charts, bars,
' statistics and correct-answer indicators are hidden so nothing shows before voting. Failures on
' a single step are logged and the loop moves on, and the Finally releases COM references and
' resets end-of-show flags however the method exits.
Imports Microsoft.Office.Interop
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports DraneTo
Imports System.Data
Imports System.Runtime.InteropServices
Imports log4net
Imports System.IO.IsolatedStorage
Imports System.Security.Cryptography
Imports System.Runtime
Imports System.Runtime.ExceptionServices

Partial Public Class ThisAddIn

    ''' <summary>
    ''' On .NET 4 and later, corrupted-state exceptions such as access violations from COM interop
    ''' are not delivered to managed Catch blocks without this attribute; with it, the outer Catch
    ''' can log them.
    ''' </summary>
    <HandleProcessCorruptedStateExceptions()>
    Private Sub PowerPointApplication_SlideShowBegin(ByVal Wn As PowerPoint.SlideShowWindow) Handles Application.SlideShowBegin
        ' Declared outside the Try so the Finally can release whichever slide reference the loop
        ' last held, even after an exception.
        Dim pslide As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Removing before adding leaves exactly one subscription, even when an earlier slide
            ' show already attached the handler. Without it, every new show would add another copy
            ' and each keypad response would be handled several times. RemoveHandler on a handler
            ' that is not attached does nothing.
            RemoveHandler Common_Functions.BaseControllerObject.OnKeypadResponse, AddressOf Common_Functions.objSerialPortNetworkManager_OnKeypadResponse

            AddHandler Common_Functions.BaseControllerObject.OnKeypadResponse, AddressOf Common_Functions.objSerialPortNetworkManager_OnKeypadResponse
            BarDrawUnit = 0
            'Calling method to show alert for the wrong slides in the presentation
            AlertForWrongSlides()
            ' These are only placeholders; the Finally overwrites both with the real cursor
            ' position once setup ends.
            PresStartCursor_X = 0
            PresStartCursor_Y = 0
            _StopOnLastNONARSSlide = True
            _slideShowEndsVia = ""
            _isFilterSlideInsert = False
            _lastSlideID = ""
            _waitingMsgBoxShow = False
            ResponseGridObject = Common_Functions.GetResponseGridObject()
            _inSlideShow = True
            ' Only msoTrue counts as presenter view; any other tri-state value leaves the flag
            ' False.
            isPresenterView = (Wn.Presentation.SlideShowSettings.ShowPresenterView = Office.MsoTriState.msoTrue)
            ResponseManagerFormObject = New UI.ResponseManager()
            ResponseManagerFormObject.AddRemoveHandlerForPopUpMenu()
            Dim strTable As String = String.Empty
            Dim strDataTable As String = String.Empty
            ' For Office 15.0 and 16.0 the pointer is forced to an arrow and the count of slides
            ' before the start position is stored. For example, starting the show at position 4
            ' stores 3.
            If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then
                PowerPointApplication.ActivePresentation.SlideShowWindow.View.PointerType = PowerPoint.PpSlideShowPointerType.ppSlideShowPointerArrow
                totalSlideViewedInSS = Wn.View.CurrentShowPosition - 1
            End If

            ' Both table names are keyed by the PresentationID custom property. For example, ID
            ' "P7" gives "P7_PresentationSettingsDataTable". If the property is missing, this line
            ' throws, the outer Catch logs it, and the whole slide loop is skipped.
            strTable = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            strDataTable = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"

            ' Only row 0 is read. When the table is absent or empty, the input source and
            ' control-bar settings keep their previous values.
            If (GlobalDataSet.Tables(strTable) IsNot Nothing) AndAlso (GlobalDataSet.Tables(strTable).Rows.Count <> 0) Then

                SelectedInputSourceDeviceString = GlobalDataSet.Tables(strTable).Rows(0)("InputSource").ToString()
                CommonVariableDeclaration.InputDeviceSelectedString = SelectedInputSourceDeviceString
                ExpandCollapseControlBarSetting = GlobalDataSet.Tables(strTable).Rows(0)("ControlBarState").ToString()
            End If
            _isFirstSlide = True
            ' Each slide is handled in two parts: the question and answer sync below runs in its
            ' own Try, and the chart-hiding part after it runs after that.
            For Each pslide In PowerPointApplication.ActivePresentation.Slides
                Try
                    'Added on 10 Nov 2014
                    'To apply On Mouse Click effect to the non ARS slides
                    If (officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0")) Then
                        ' Applies to Office 14.0 through 16.0. Unpolled slides that carry a
                        ' slideName tag stop advancing on click, so the next click does not move
                        ' past them.
                        If (Not String.IsNullOrEmpty(pslide.Tags("slideName"))) AndAlso (pslide.Tags("isPolled").Equals("No")) Then
                            If pslide.SlideShowTransition.AdvanceOnClick = Office.MsoTriState.msoTrue Then
                                pslide.SlideShowTransition.AdvanceOnClick = Office.MsoTriState.msoFalse
                            End If

                        End If
                    End If
                    ' Only unpolled Q&A or team-assignment slides are synced, and only while
                    ' lstQuestions already holds entries.
                    If (lstQuestions.Count > 0) AndAlso (pslide.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase)) Then
                        If pslide.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse pslide.Tags("SlideName").Equals("TeamAssignment_Slide", StringComparison.CurrentCultureIgnoreCase) Then
                            Try
                                If pslide.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                    ' Hides the response table before voting. A failure here is
                                    ' logged as Exception1 and the question sync still continues.
                                    Dim shpChartObject As Microsoft.Office.Interop.PowerPoint.Shape = ChartHelper.GetShapeObject(pslide, "ResponseTable")
                                    If Not shpChartObject Is Nothing Then
                                        shpChartObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                                    End If
                                End If

                            Catch ex1 As Exception
                                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - Exception1: " + ex1.Message + "    Details: " + ex1.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                            End Try
                            If (lstQuestions.Count > 0) Then
                                ' Refreshes the stored question text from the slide's
                                ' "Q&A_questions" shape, so edits made before the show are picked
                                ' up. When GetQuestion returns Nothing, nothing is updated or
                                ' added.
                                Dim questionObject As Question = Common_Functions.GetQuestion(pslide.Tags("SlideID"), PowerPointWrapper.GetActivePresentationID)
                                If Not questionObject Is Nothing Then
                                    questionObject.questionText = pslide.Shapes("Q&A_questions").TextFrame.TextRange.Text
                                End If
                            Else
                                Dim qObject As Question = New Question()
                                qObject.slideID = pslide.Tags("SlideID")
                                qObject.PresentationID = PowerPointWrapper.GetActivePresentationID

                                If pslide.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                    qObject.slideType = "Q&A_QSlide"
                                End If
                                qObject.questionText = pslide.Shapes("Q&A_questions").TextFrame.TextRange.Text
                                qObject.teamScoringFlag = ""
                                qObject.correctValue = ""
                                qObject.incorrectValue = ""
                                lstQuestions.Add(qObject)
                            End If
                            Dim sortedList As List(Of Answer) = Common_Functions.GetAnswerList(pslide.Tags("SlideID"), PowerPointWrapper.GetActivePresentationID)
                            Dim answerObject As Answer = New Answer()
                            ' answerIndex is never assigned, so it is 0. The first answer in the
                            ' sorted list is used when one exists. Otherwise a placeholder answer
                            ' is built with ID "0", isCorrect "None", pointValue "0" and the text
                            ' of the "Q&A_answers" shape, and it is appended to lstAnswers.
                            Dim answerIndex As Integer
                            If answerIndex <= sortedList.Count - 1 Then
                                answerObject = sortedList.Item(answerIndex)
                            Else
                                answerObject.answerID = answerIndex.ToString()
                                answerObject.isCorrect = "None"
                                answerObject.pointValue = "0"
                                answerObject.answerText = pslide.Shapes("Q&A_answers").TextFrame.TextRange.Text
                                answerObject.slideID = pslide.Tags("SlideID")
                                answerObject.PresentationID = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value
                                lstAnswers.Add(answerObject)
                            End If
                            answerObject.answerText = Common_Functions.TrimText(answerObject.answerText)
                            ' This only clears the local variable; any answer added to lstAnswers
                            ' stays in the list.
                            answerObject = Nothing
                        End If
                    End If
                Catch ex10 As Exception
                    ' Any failure in the sync part is logged, and the same slide still goes
                    ' through the chart-hiding part below.
                    Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - Exception2: " + ex10.Message + "    Details: " + ex10.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                End Try

                Dim slideID As String = pslide.SlideID
                ' Code outside the inner Try blocks has no per-slide guard, so an exception here
                ' reaches the outer Catch and ends the whole loop.
                If (pslide.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase)) Then
                    If pslide.Tags("SlideName").Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        Try
                            pslide.Shapes("ComparingResponsesChart").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                            ' GetShapeObject serves as an existence check, because Shapes("name")
                            ' throws when no shape has that name. Slides with only a left-hand
                            ' chart therefore do not raise an error.
                            If Not Nothing Is ChartHelper.GetShapeObject(pslide, "ComparingResponsesChartRight") Then
                                pslide.Shapes("ComparingResponsesChartRight").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                            End If

                        Catch ex3 As Exception
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - Exception3: " + ex3.Message + "    Details: " + ex3.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                        End Try
                    End If
                    If pslide.Tags("SlideName").Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        Try
                            ' Q&A_Charts_New is hidden only when HasShape finds it and the
                            ' matching answers shape also exists.
                            If ChartHelper.HasShape(pslide, "Q&A_Charts_New") Then
                                If Not pslide.Shapes("Q&A_answers_New") Is Nothing Then
                                    pslide.Shapes("Q&A_Charts_New").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                                End If
                            End If
                        Catch ex4 As Exception
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - Exception3: " + ex4.Message + "    Details: " + ex4.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                        End Try
                    End If
                    If pslide.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        Try
                            ' added 6/26/2016 to hide bars and stats before the slideshow
                            Common_Functions.HideOrShowBars(pslide, False)
                            Common_Functions.HideOrShowStatisticalObjects(pslide, False)
                            pslide.Shapes("Q&A_Charts").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                            'This Q&A_charts_new block is added in order to keep compatiility between bars on slide before and after 2.0.46 version
                            Try
                                pslide.Shapes("Q&A_Charts_New").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                            Catch ex6 As Exception

                            End Try
                            ChartHelper.HideTextBoxDataLabels(pslide)
                        Catch ex5 As Exception
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - while hiding charts - Exception5: " + ex5.Message + "   -    Details: " + ex5.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                        End Try
                        ' Tags.Add overwrites the tag on each pass. Every shape without
                        ' "AnswerImage" in its name writes "No" until the first match writes "Yes"
                        ' and exits. For example, shapes [Title, AnswerImage1] give "No" and then
                        ' "Yes". A slide with no shapes keeps whatever value the tag already had.
                        For Each pShape As Microsoft.Office.Interop.PowerPoint.Shape In pslide.Shapes
                            If pShape.Name.Contains("AnswerImage") Then
                                pslide.Tags.Add("IsImagesAssociated", "Yes")
                                Exit For
                            Else
                                pslide.Tags.Add("IsImagesAssociated", "No")
                            End If
                        Next
                        If pslide.Tags("IsImagesAssociated").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then
                            Try
                                ' A fresh PublicFunctions is created for this slide and released
                                ' in the Finally below, whether or not the display call succeeds.
                                _publicFunctionsObject = New PublicFunctions()
                                If pslide.Tags("IsPolled").Equals("no", StringComparison.CurrentCultureIgnoreCase) Then
                                    ' Unpolled slides use the during-vote display settings for
                                    ' answer text and images; polled slides use the with-responses
                                    ' settings.
                                    _publicFunctionsObject.DisplayAnswerImagesAndAnswerText("displayAnswerTextDuringVote", "displayAnswerImagesDuringVote", pslide)
                                Else
                                    _publicFunctionsObject.DisplayAnswerImagesAndAnswerText("displayAnswerTextWithResponses", "displayAnswerImagesWithResponses", pslide)
                                End If

                            Catch ex6 As Exception
                                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - Exception6: " + ex6.Message + "    Details: " + ex6.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                            Finally
                                Common_Functions.ReleaseObject(_publicFunctionsObject)
                            End Try
                        End If
                        ' The correct-answer indicator is hidden on every unpolled Q&A slide, with
                        ' or without answer images.
                        CorrectAnswerIndicator.DisplayCorrectAnswerIndicator(pslide, Microsoft.Office.Core.MsoTriState.msoFalse)
                    ElseIf pslide.Tags("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        Try
                            ' Shapes("DataFilteringChart") throws rather than returning Nothing
                            ' when the chart is absent. A missing chart therefore ends up logged
                            ' as Exception7.
                            If Not pslide.Shapes("DataFilteringChart") Is Nothing Then
                                pslide.Shapes("DataFilteringChart").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                            End If
                        Catch ex7 As Exception
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - Exception7: " + ex7.Message + "    Details: " + ex7.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                        End Try
                    End If

                Else


                    ' For polled voting slides, results are hidden only when the ShowResults
                    ' setting resolves to "No"; otherwise the recorded charts stay visible.
                    If (pslide.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase)) OrElse (pslide.Tags("SlideName").Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase)) OrElse (pslide.Tags("SlideName").Equals("ElectionSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                        Try
                            _publicFunctionsObject = New PublicFunctions()
                            Dim strValue As String = String.Empty
                            ' A slide-level ShowResults row in the slide settings table takes
                            ' priority. Only when none matches is the presentation-level
                            ' ShowResults column of row 0 used. For example, a slide row of "Yes"
                            ' keeps this slide's charts visible even when the presentation says
                            ' "No".
                            If GlobalDataSet.Tables(strDataTable).Select("slideID='" & pslide.Tags("SlideID").ToString & "' and SettingName='ShowResults'").Length > 0 Then
                                strValue = GlobalDataSet.Tables(strDataTable).Select("slideID='" & pslide.Tags("SlideID").ToString & "' and SettingName='ShowResults'")(0)("SettingValue").ToString
                            Else
                                strValue = GlobalDataSet.Tables(strTable).Rows(0)("ShowResults")
                            End If

                            If (Not String.IsNullOrEmpty(strValue)) AndAlso (strValue.Equals("No", StringComparison.CurrentCultureIgnoreCase)) Then
                                pslide.Shapes("Q&A_Charts").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                                ' Q&A_Charts_New is checked with HasShape first, because slides
                                ' created without it would otherwise throw before
                                ' HideTextBoxDataLabels runs.
                                If ChartHelper.HasShape(pslide, "Q&A_Charts_New") Then
                                    pslide.Shapes("Q&A_Charts_New").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                                End If
                                ChartHelper.HideTextBoxDataLabels(pslide)
                            End If
                        Catch ex8 As Exception
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - Exception8: " + ex8.Message + "    Details: " + ex8.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                        Finally
                            Common_Functions.ReleaseObject(_publicFunctionsObject)
                        End Try
                    End If
                End If

            Next
            ' A new queue is created for every show, so slide indexes queued by an earlier show
            ' are dropped.
            duplicateNormalSlides = New Queue
            If _isThisPresentationResponsesClear Then
                ' When responses were cleared, a blank slide is inserted at index 1 and that index
                ' is queued. Every existing slide moves one index later.
                PowerPointApplication.ActivePresentation.Slides.Add(1, PowerPoint.PpSlideLayout.ppLayoutBlank)
                Log.WriteMessage(" Presentation has clear response so, TempSlide at index= 1 added successfully.", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                duplicateNormalSlides.Enqueue(1)
            End If


            Dim RunningSlideIndex As Integer = PowerPointCurrentSlideObject.SlideIndex
            ' The starting slide index is stored in shared state for code that runs later during
            ' the show.
            _CurrentSlideIndex = RunningSlideIndex

            'loop through all slides of the presentation and analyze the debug window
            While (RunningSlideIndex <= PowerPointApplication.ActivePresentation.Slides.Count)
                Dim strSlideName As String = PowerPointApplication.ActivePresentation.Slides(RunningSlideIndex).Tags("SlideName")
                'Manage the difference between Running Slide and the last visited slide, if most recent slide is the first slide of the presentation then set previous slide name as "Empty".
                If PowerPointCurrentSlideObject.SlideIndex = 1 Then
                    Dim strPreviousSlideName As String = String.Empty
                Else
                    Dim strPreviousSlideName As String = PowerPointApplication.ActivePresentation.Slides(RunningSlideIndex - 1).Tags("SlideName")

                End If
                RunningSlideIndex = RunningSlideIndex + 1
            End While
            Log.WriteMessage(" Exit PowerPointApplication_SlideShowBegin ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Catch ex9 As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - Exception9: " + ex9.Message + "    Details: " + ex9.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' Releases the grid object fetched at setup and the last slide reference, whether the
            ' setup finished or failed.
            Common_Functions.ReleaseObject(ResponseGridObject)

            Common_Functions.ReleaseObject(pslide)

            ' Records the cursor position only after setup has finished, including when the outer
            ' Catch has run.
            PresStartCursor_X = System.Windows.Forms.Cursor.Position.X
            PresStartCursor_Y = System.Windows.Forms.Cursor.Position.Y
            ' These flags are reset in the Finally so they are cleared even after a failed setup.
            _ShowGraphForDelayOptionWithKeyboardHit = False
            _isThisNonARSSlide = False
            _slideShowEndsVia = ""
            _isSlideShowEnds = False

            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowBegin - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

End Class
