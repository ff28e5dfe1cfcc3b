' This partial form class adds slides to a running PowerPoint slide show and ends a timed response
' period. The leading-participants handler and CreateSlide follow the same steps: check that the
' show has not reached the done state, insert a slide directly after the current one, tag it, fill
' its placeholders, then advance the show onto it. The custom menu handler shows the
' QuickCustomSlide dialog modally and then, if InsertCustomSlide is True, calls
' CreateSlide("Custom"), which reads QuickCustomSlideQuestionText and QuickCustomSlideAnswerText.
' CreateSlide also points the shared PowerPointCurrentSlideObject at the new slide and sets
' slideInsertedThroughResponseManager. StopTimer and ShowResponsesAfterCountDownClockStops end a
' response period by stopping the timer and media, closing polling and switching the slide's
' indicators.
Imports System.Threading
Imports Microsoft.Office.Interop
Imports DraneTo

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The dialog is kept between clicks and reused, and it is created again only when it is
    ''' Nothing or has been disposed.
    ''' </summary>
    Private QuickCustomSlideObject As QuickCustomSlide

#Region "Variable Declaration"
#End Region
#Region "Leading Participants Code Start"

    ''' <summary>
    ''' Inserts a title-only slide titled "Leading Participants" after the current slide, tags it as
    ''' not polled and moves the show onto it. Nothing happens once the show is in the done state.
    ''' </summary>
    Private Sub ShowTopIndividualScore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowTopIndividualScoreToolStripMenuItem.Click
        Dim NewSlide As PowerPoint.Slide = Nothing
        Dim SlideCounter As Integer
        Dim TextPlaceHolder As PowerPoint.Shape = Nothing
        Try
            Log.WriteMessage(" ResponseManager.ShowTopIndividualScore_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            _powerpointApplicationObject = GetPowerPointApplicationObject()
            If _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.State <> Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone Then
                ' Index + 1 puts the new slide directly after the current one, so the View.Next
                ' call below lands on it.
                NewSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(PowerPointCurrentSlideObject.SlideIndex + 1, PowerPoint.PpSlideLayout.ppLayoutTitleOnly)
                NewSlide.Tags.Add("SlideName", "LeadingParticipants_Slide")
                NewSlide.Tags.Add("IsPolled", "No")
                ' Only the first shape of the title-only layout is renamed and given the title
                ' text. SlideCounter becomes 1 after the first pass, so later shapes are left
                ' unchanged.
                For Each TextPlaceHolder In NewSlide.Shapes
                    If SlideCounter = 0 Then
                        TextPlaceHolder.Name = "Q&A_TableName"
                        TextPlaceHolder.TextFrame.TextRange.Text = "Leading Participants"
                    End If
                    SlideCounter = 1
                Next
                ' Next moves the show onto the inserted slide, and Activate brings the slide show
                ' window back in front of this form.
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.Activate()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ShowTopIndividualScore_Click - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' The releases sit in Finally so the COM references are let go even when an exception
            ' was logged. TextPlaceHolder still holds the last shape the loop visited.
            ReleaseObject(NewSlide)
            ReleaseObject(TextPlaceHolder)
            ' The leading-participant slide reference is cleared on every path, success or
            ' failure.
            If Not LeadingPartcipantSlideObject Is Nothing Then
                LeadingPartcipantSlideObject = Nothing
            End If
            Log.WriteMessage(" ResponseManager.ShowTopIndividualScore_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region
#Region "Custom Menu Strip Code"
    Private Sub CustomToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CustomToolStripMenuItem.Click
        Try
            Log.WriteMessage(" ResponseManager.CustomToolStripMenuItem_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            IsMouseRightButtonClicked = True
            ' The show window is activated through the current slide's Application object before
            ' the show state is checked.
            PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.Activate()
            If _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.State <> Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone Then
                ' A disposed form cannot be shown again, because ShowDialog throws
                ' ObjectDisposedException. A new dialog is therefore built in that case as well as
                ' when none exists.
                If QuickCustomSlideObject Is Nothing Then
                    QuickCustomSlideObject = New QuickCustomSlide
                ElseIf QuickCustomSlideObject.IsDisposed Then
                    QuickCustomSlideObject = New QuickCustomSlide
                End If
                If (QuickCustomSlideObject.Visible = False) Then
                    ' ShowDialog is modal, so the InsertCustomSlide check below runs only after
                    ' the dialog has closed.
                    QuickCustomSlideObject.ShowDialog(OwnerForDataSlicing)
                End If
                If (InsertCustomSlide = True) Then
                    CreateSlide("Custom")
                    ' The flag is reset so that a later click makes no slide unless it is set to
                    ' True again.
                    InsertCustomSlide = False
                End If
            End If


        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.CustomToolStripMenuItem_Click - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" ResponseManager.CustomToolStripMenuItem_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Builds a quick question slide after the current slide. SlideTypeString chooses the preset
    ''' question and answers ("YesNo", "TrueFalse", "Likert" or "Custom"). DefaultChartTypeString
    ''' chooses the chart that is drawn. For any other SlideTypeString the placeholders keep the
    ''' layout's own text.
    ''' </summary>
    Public Sub CreateSlide(ByVal SlideTypeString As String)
        ' A new ChartsManager is created on each call and set to Nothing once the slide is
        ' finished.
        chartsManagerObject = New ChartsManager
        Dim SlideShapeType As String = String.Empty
        Dim SlideCounter, OptionCount As Integer
        Dim TextPlaceHolder As PowerPoint.Shape = Nothing
        Dim NewSlide As PowerPoint.Slide = Nothing
        Dim CurrentSlide As PowerPoint.Slide = Nothing
        Dim NewValues(9) As String
        Dim ChartType As String = String.Empty
        Dim ShapeIndex As Integer
        Try
            Log.WriteMessage(" ResponseManager.CreateSlide - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            _publicfunctionsobject = GetPublicFunctionObject()
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            If (_powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.State <> Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone) Then
                ' The current slide is found by SlideID rather than by index, because a slide's ID
                ' stays the same while indexes shift as slides are inserted.
                CurrentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)
                ' When no default chart type is set yet, CheckForChartSetting is called with an
                ' empty string before DefaultChartTypeString is read by the Select below.
                If DefaultChartTypeString Is Nothing Then
                    If _publicfunctionsobject Is Nothing Then
                        _publicfunctionsobject = New PublicFunctions
                    End If
                    ChartHelper.CheckForChartSetting(String.Empty)
                End If
                ' Every listed chart type adds a ppLayoutText slide after the current one. For a
                ' value that is not listed, NewSlide stays Nothing, so the first Tags.Add throws
                ' and the Catch logs it.
                Select Case DefaultChartTypeString
                    Case "Horizontal"
                        ChartType = 2
                        NewSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(CurrentSlide.SlideIndex + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                    Case "Vertical"
                        ChartType = 2
                        NewSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(CurrentSlide.SlideIndex + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                    Case "Pie"
                        ChartType = 2
                        NewSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(CurrentSlide.SlideIndex + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                    Case "Doughnut"
                        ChartType = 2
                        NewSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(CurrentSlide.SlideIndex + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                    Case "Horizontal Stack"
                        NewSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(CurrentSlide.SlideIndex + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                    Case "Vertical Stack"
                        NewSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(CurrentSlide.SlideIndex + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                    Case "Hbars"
                        NewSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(CurrentSlide.SlideIndex + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                    Case "Vbars"
                        NewSlide = _powerpointApplicationObject.ActivePresentation.Slides.Add(CurrentSlide.SlideIndex + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                End Select
                ' The tags mark the slide as an unpolled quick question slide. The SlideID tag
                ' stores PowerPoint's own ID for the slide, and that value is then passed to
                ' CheckForChartSetting.
                NewSlide.Tags.Add("SlideName", "Q&A_QSlide")
                NewSlide.Tags.Add("SlideID", NewSlide.SlideID.ToString)
                NewSlide.Tags.Add("IsQuickSlide", "True")
                NewSlide.Tags.Add("IsPolled", "No")
                NewSlide.Tags.Add("IsImagesAssociated", "No")
                NewSlide.Tags.Add("AutoAlignment", True)
                NewSlide.Tags.Add("FirstEdit", "0")
                ' From here on, PowerPointCurrentSlideObject refers to the new slide, including in
                ' the Bar shape loop further down.
                PowerPointCurrentSlideObject = NewSlide
                ChartHelper.CheckForChartSetting(NewSlide.Tags("SlideID"))
                ' Converts the text setting to a numeric code: "Numeric" becomes 3 and "Alpha"
                ' becomes 1. Any other value is left as it is.
                If (DefaultAnswerBulletFormat = "Numeric") Then
                    DefaultAnswerBulletFormat = 3     '*** TalronoEnum.QuestionOptionsEnum.Numeric
                ElseIf (DefaultAnswerBulletFormat = "Alpha") Then
                    DefaultAnswerBulletFormat = 1     '*** TalronoEnum.QuestionOptionsEnum.Alpha
                End If
                SlideCounter = NewSlide.SlideID + 1
                ' The text layout lists the title first and the body second. ShapeIndex 0 becomes
                ' the question shape "Q&A_questions", ShapeIndex 1 becomes the answer shape
                ' "Q&A_answers", and any further shapes are not touched.
                For Each TextPlaceHolder In NewSlide.Shapes
                    If ShapeIndex = 0 Then
                        TextPlaceHolder.Name = "Q&A_questions"
                        Select Case SlideTypeString
                            Case "YesNo"
                                TextPlaceHolder.TextFrame.TextRange.Text = "Do you agree?"
                            Case "TrueFalse"
                                TextPlaceHolder.TextFrame.TextRange.Text = "Is the statement...?"
                            Case "Likert"
                                TextPlaceHolder.TextFrame.TextRange.Text = "What is your opinion?"
                            Case "Custom"
                                TextPlaceHolder.TextFrame.TextRange.Text = QuickCustomSlideQuestionText
                        End Select
                    ElseIf ShapeIndex = 1 Then
                        TextPlaceHolder.Name = "Q&A_answers"
                        TextPlaceHolder.TextFrame.TextRange.Font.Size = 24.0
                        Select Case SlideTypeString
                            Case "YesNo"
                                ' Chr(13) separates paragraphs in PowerPoint text, so each answer
                                ' option becomes its own paragraph. For Yes/No and True/False, the
                                ' trailing Chr(13) leaves an empty last paragraph.
                                TextPlaceHolder.TextFrame.TextRange.Text = "Yes" & Chr(13) & "No" & Chr(13)

                            Case "TrueFalse"
                                TextPlaceHolder.TextFrame.TextRange.Text = "True" & Chr(13) & "False" & Chr(13)
                            Case "Likert"
                                TextPlaceHolder.TextFrame.TextRange.Text = "Strongly Agree" & Chr(13) _
                                                                           & "Agree" & Chr(13) _
                                                                           & "Neutral" & Chr(13) _
                                                                           & "Disagree" & Chr(13) _
                                                                           & "Strongly Disagree"

                            Case "Custom"
                                TextPlaceHolder.TextFrame.TextRange.Text = QuickCustomSlideAnswerText
                                'Delete the blank lines
                                DeleteBlankAnswerOptions(TextPlaceHolder)

                                Dim OptionsCnt As Integer = 0
                                OptionsCnt = TextPlaceHolder.TextFrame.TextRange.Paragraphs().Count
                                ' Custom answers are capped at ten paragraphs. Deletion runs from
                                ' the last paragraph down to the 11th, so lower indexes stay valid
                                ' while the loop runs. With 13 paragraphs, paragraphs 13, 12 and
                                ' 11 are deleted, leaving 10.
                                If (OptionsCnt > 10) Then
                                    For OptionNumber As Integer = OptionsCnt To 11 Step -1
                                        TextPlaceHolder.TextFrame.TextRange.Paragraphs(OptionNumber).Delete()
                                    Next
                                End If

                        End Select
                        ' The option count is read from the slide once the answer text is final.
                        ' It sizes the answer text layout and is passed to the chart drawing
                        ' below.
                        OptionCount = GetOptionCountInteger(NewSlide)
                        ChartHelper.SetHorizontalTextShapeDefaultProperties(TextPlaceHolder, OptionCount)
                    End If
                    ShapeIndex = ShapeIndex + 1
                Next
                ' After the loop, TextPlaceHolder refers to the last shape that was enumerated, so
                ' blank answer lines are cleaned from that shape again.
                DeleteBlankAnswerOptions(TextPlaceHolder)
                Select Case DefaultChartTypeString
                    Case "Horizontal"
                        ' The horizontal chart is moved to Top 120 and Left 85 points unless
                        ' GraphChangedToVertical is set. The inner Try swallows a failure here,
                        ' for example a missing "Q&A_Charts" shape, so the slide setup continues.
                        chartsManagerObject.DrawChartObject(NewSlide, "Horizontal", OptionCount)
                        Try
                            If (GraphChangedToVertical = False) Then
                                NewSlide.Shapes("Q&A_Charts").Top = 120
                                NewSlide.Shapes("Q&A_Charts").Left = 85
                            End If
                        Catch er1 As Exception
                        End Try
                    Case "Vertical"
                        ' Paragraphs are 1-based, so array slot n reads paragraph n + 1. With
                        ' OptionCount 4, slots 0 to 3 get paragraphs 1 to 4, trimmed. The 10 slots
                        ' in NewValues match the ten-option cap.
                        For SlideCounter = 0 To OptionCount - 1
                            NewValues(SlideCounter) = NewSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(SlideCounter + 1).Text
                            NewValues(SlideCounter) = TrimText(NewValues(SlideCounter))
                        Next
                        chartsManagerObject.DrawChartObject(NewSlide, "Vertical", OptionCount, False)
                    Case "Pie"
                        For SlideCounter = 0 To OptionCount - 1
                            NewValues(SlideCounter) = NewSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(SlideCounter + 1).Text
                            NewValues(SlideCounter) = TrimText(NewValues(SlideCounter))
                        Next
                        chartsManagerObject.DrawChartObject(NewSlide, "Pie", OptionCount)
                    Case "Doughnut"
                        For SlideCounter = 0 To OptionCount - 1
                            NewValues(SlideCounter) = NewSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(SlideCounter + 1).Text
                            NewValues(SlideCounter) = TrimText(NewValues(SlideCounter))
                        Next
                        chartsManagerObject.DrawChartObject(NewSlide, "Doughnut", OptionCount)
                    Case "Horizontal Stack"
                        For SlideCounter = 0 To OptionCount - 1
                            NewValues(SlideCounter) = NewSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(SlideCounter + 1).Text
                            NewValues(SlideCounter) = TrimText(NewValues(SlideCounter))
                        Next
                        chartsManagerObject.DrawChartObject(NewSlide, DefaultChartTypeString, OptionCount)
                    Case "Vertical Stack"
                        For SlideCounter = 0 To OptionCount - 1
                            NewValues(SlideCounter) = NewSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(SlideCounter + 1).Text
                            NewValues(SlideCounter) = TrimText(NewValues(SlideCounter))
                        Next
                        chartsManagerObject.DrawChartObject(NewSlide, DefaultChartTypeString, OptionCount)
                    Case "Hbars"
                        For SlideCounter = 0 To OptionCount - 1
                            NewValues(SlideCounter) = NewSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(SlideCounter + 1).Text
                            NewValues(SlideCounter) = TrimText(NewValues(SlideCounter))
                        Next
                        chartsManagerObject.DrawChartObject(NewSlide, DefaultChartTypeString, OptionCount)
                    Case "Vbars"
                        For SlideCounter = 0 To OptionCount - 1
                            NewValues(SlideCounter) = NewSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(SlideCounter + 1).Text
                            NewValues(SlideCounter) = TrimText(NewValues(SlideCounter))
                        Next
                        chartsManagerObject.DrawChartObject(NewSlide, DefaultChartTypeString, OptionCount)
                End Select
                ' A chart drawn as a single "Q&A_Charts" shape is hidden. Otherwise, each numbered
                ' Bar group on the current slide has its visibility flipped: if "BarN" is hidden,
                ' "BarN", "BarTextN" and any "BarNoN" are shown, and if it is visible they are all
                ' hidden. Only "BarNoN" is checked for with HasShape.
                If ChartHelper.HasShape(NewSlide, "Q&A_Charts") Then
                    NewSlide.Shapes("Q&A_Charts").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                ElseIf NewSlide.Shapes.Count > 0 Then
                    For ShapeCounter As Integer = 0 To PowerPointCurrentSlideObject.Shapes.Count
                        If (ChartHelper.HasShape(PowerPointCurrentSlideObject, "Bar" & ShapeCounter)) Then
                            If (PowerPointCurrentSlideObject.Shapes("Bar" & ShapeCounter).Visible = Microsoft.Office.Core.MsoTriState.msoFalse) Then
                                If (ChartHelper.HasShape(PowerPointCurrentSlideObject, "BarNo" & ShapeCounter)) Then
                                    PowerPointCurrentSlideObject.Shapes("BarNo" & ShapeCounter).Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                                End If
                                PowerPointCurrentSlideObject.Shapes("Bar" & ShapeCounter).Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                                PowerPointCurrentSlideObject.Shapes("BarText" & ShapeCounter).Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                            Else
                                If (ChartHelper.HasShape(PowerPointCurrentSlideObject, "BarNo" & ShapeCounter)) Then
                                    PowerPointCurrentSlideObject.Shapes("BarNo" & ShapeCounter).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                                End If
                                PowerPointCurrentSlideObject.Shapes("Bar" & ShapeCounter).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                                PowerPointCurrentSlideObject.Shapes("BarText" & ShapeCounter).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                            End If
                        End If
                    Next
                End If
                ' Auto-insert objects are checked on the finished slide before the show advances.
                _publicfunctionsobject.CheckForAutoInsertObjects(NewSlide)
                ' The show moves onto the new slide only when GraphChangedToVertical is False.
                ' Otherwise the flag is just cleared, and Finally clears it again.
                If (GraphChangedToVertical = False) Then
                    _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()
                Else
                    GraphChangedToVertical = False
                End If
                ' Focus returns to this form after the slide show window was used.
                Me.Focus()
                NewSlide = Nothing
                chartsManagerObject = Nothing
            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.CreateSlide - Exception: " + ex.Message + "         Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' These run on every path, including failures and the done state, so
            ' slideInsertedThroughResponseManager is True after any call.
            slideInsertedThroughResponseManager = True
            GraphChangedToVertical = False
            ReleaseObject(TextPlaceHolder)
            ReleaseObject(NewSlide)
            ReleaseObject(CurrentSlide)
            ReleaseObject(_publicfunctionsobject)
        End Try
        ' The End entry is written after the Try block, once Finally has released the COM objects.
        Log.WriteMessage(" ResponseManager.CreateSlide - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub


    'This method stops timer while user pressing different buttons
    Public Sub StopTimer()
        Try
            Log.WriteMessage(" ResponseManager.StopTimer - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The timer and the media are each stopped only when active or present, so calling
            ' this more than once does no harm.
            If (ResponseTimer.Enabled = True) Then
                ResponseTimer.Enabled = False
            End If
            If (Not MediaObject Is Nothing) Then
                MediaObject.Stop()
            End If
        Catch ex As Threading.ThreadAbortException
            Log.WriteMessage(" ResponseManager.StopTimer - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.StopTimer - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.StopTimer - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    'This method freezes slide and displays correct answer on the slide
    Public Sub ShowResponsesAfterCountDownClockStops()
        Try
            Log.WriteMessage(" ResponseManager.ShowResponsesAfterCountDownClockStops - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Turns off the Windows Forms cross-thread check for every control in the process, so
            ' later control access from another thread does not throw InvalidOperationException.
            Control.CheckForIllegalCrossThreadCalls = False
            ' isChartDrawing is set before polling is closed.
            isChartDrawing = True
            ClosePolling()
            ' The countdown and answer-now indicators are hidden and the correct-answer indicator
            ' is shown, all on the slide in PowerPointCurrentSlideObject.
            CountDownClockIndicator.DisplayCountDownIndicator(PowerPointCurrentSlideObject, Microsoft.Office.Core.MsoTriState.msoFalse)
            CorrectAnswerIndicator.DisplayCorrectAnswerIndicator(PowerPointCurrentSlideObject, Microsoft.Office.Core.MsoTriState.msoTrue)
            AnswerNowIndicator.DisplayAnswerNowIndicator(PowerPointCurrentSlideObject, Microsoft.Office.Core.MsoTriState.msoFalse)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ShowResponsesAfterCountDownClockStops - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ShowResponsesAfterCountDownClockStops - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

End Class
