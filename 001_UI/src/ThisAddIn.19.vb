Imports Microsoft.Office.Core

Public Partial Class ThisAddIn
    Private defaultPresentationName As String = String.Empty
    ''' <summary>
    ''' Maps the active presentation's ID to its full name, with one entry per ID. A later call
    ''' for the same ID overwrites the name.
    ''' </summary>
    Dim dictPresentsFullName As New Dictionary(Of String, String)
    Dim ShowRibbonControls As Boolean = False
    Dim previousAnswerText As String = String.Empty
    Dim textChanged As Boolean = False
    Public IsSaveCopyAsCalled As Boolean = False ' Set or get the value to check whether the presentation is saved by using Save Copy As Option.
    Private CommandBarVisibility As Boolean = True
    Dim ShowControlBarString As String = String.Empty
    Dim SelectedInputSourceDeviceString As String = String.Empty
    Private IsAnswerTextChanged As Boolean = False ' Set or get the value if the Answer option text is changed.
    Private _answerOptionText As String = String.Empty
    Private _IsShapeHorizontalChart As Boolean = False ' Set or get the value if the Horizontal Char object is in the current selected shape.
    Private _HorizontalChartShapeOrigionalWidth As Single = 0 ' set or get the Horizoption chart width.
    Private _lastAnswerOptionsText As String = String.Empty ' Set or get the answer optuions text.
    Private _FilesSavePath As String = String.Empty
    Private _RecentRecoveredFile As String = String.Empty
    Private _saveFromSlideShow As Boolean = False ' set or get the value if save during slide show.
    Private _saveOnPresClose As Boolean = False ' Set or get the value is save on Presentatio close.
    Private _needRecovery As Boolean = False
    Private _inSaveFunction As Boolean = False ' Set or get the value if the recovery running or not.
    Private _IsResponseComparisonSlideInsert As Boolean = False ' Set or get the value in inserting the Author Data Slide.
    Private IsAutoRecoveryRunning As Boolean = False ' Set or get the value if Autorecovery running or not.
    Private IsSaveRequired As Boolean = False ' It will update the the associated PPTx file as it is saving the file.
    Private AppDataFileName As String = String.Empty
    Dim save As Boolean = False
    Dim export As Boolean = False
    Dim close As Boolean = False
    Private IsRightSideAnswerTextChanged As Boolean = False 'It will Update the answer Table when rate is changed.
    'Variables to sknow whether presentation has been saved or closed
    Private isPresSaveRequiredFlag As Boolean = False
    Private isPresClosedFlag As Boolean = False
    ''' <summary>
    ''' Set elsewhere and read by UpdateChartOnWindowSelectionChanged, which clears it after
    ''' acting on it.
    ''' </summary>
    Private last_selected_QA_shape As String = String.Empty

    ' store the full name of the active presentation under its unique ID
    Private Sub UpdatePresentationFullNameDict(presentationFullName As Object)

        Dim PresUniqueID As String = String.Empty

        Try
            Log.WriteMessage(" Connect.UpdatePresentationFullNameDict - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The key is the ID of whichever presentation is active, not one derived from the
            ' name passed in. The caller must call this while the intended presentation is
            ' active.
            PresUniqueID = PowerPointWrapper.GetActivePresentationID()

            ' Adds a new ID or replaces the name already stored for it, so the same ID is
            ' never added twice.
            If Not dictPresentsFullName.ContainsKey(PresUniqueID) Then
                dictPresentsFullName.Add(PresUniqueID, CStr(presentationFullName))
            Else
                dictPresentsFullName(PresUniqueID) = CStr(presentationFullName)
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown. The dictionary is left as it was when the ID
            ' lookup fails.
            Log.WriteMessage("Connect.UpdatePresentationFullNameDict - Exception:" & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.UpdatePresentationFullNameDict - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


    ''' <summary>
    ''' Runs its steps in separate Try blocks, so a failure in one is logged and the later steps
    ''' still run. The election and multi-vote checks above the first Try are outside every
    ''' handler, so their exceptions reach the caller.
    ''' </summary>
    Private Sub UpdateChartOnWindowSelectionChanged()
        Dim electionObjManager As New ElectionSlideManager
        Dim electionSlide As Boolean = electionObjManager.IsElectionSlide(PowerPointCurrentSlideObject)

        Dim MultiVotemode As Boolean = IsMultiVoteSlide(PowerPointCurrentSlideObject)

        Try
            Log.WriteMessage(" Connect.UpdateChartOnWindowSelectionChanged - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' A chart object is created only for multi-vote or election slides, and both
            ' answer-shape branches need it.
            If MultiVotemode OrElse electionSlide = True Then
                Dim chart As EzvoteChart.Chart
                ' The ChartType tag picks which chart class is used.
                chart = ChartFactory.GetChartObject(PowerPointCurrentSlideObject.Tags("ChartType"))
                'When user selects element Q&A_answers
                If last_selected_QA_shape.Equals("Q&A_answers", StringComparison.CurrentCultureIgnoreCase) Then
                    'set the font size of the answer option of the current selected slide similar to it's previous selected shape
                    If ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_answers_New") Then
                        ' The shape that was selected last supplies the font size, so both
                        ' answer columns match. Q&A_answers must exist, or this throws and the
                        ' rest of this block is skipped.
                        PowerPointCurrentSlideObject.Shapes("Q&A_answers_New").TextFrame.TextRange.Font.Size = PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size
                    End If

                    'Updates the chart when the answer options text is changed.
                    If IsAnswerTextChanged OrElse IsRightSideAnswerTextChanged Then
                        ' Unlike the Q&A_answers_New branch below, the chart is updated here
                        ' only when answer text was edited.
                        chart.UpdateChart(PowerPointCurrentSlideObject)
                    End If

                    ' Cleared so this step runs once per selection of the shape, not on every
                    ' later selection change.
                    last_selected_QA_shape = String.Empty
                    'when user selects element Q&A_answers_New
                ElseIf last_selected_QA_shape.Equals("Q&A_answers_New", StringComparison.CurrentCultureIgnoreCase) Then
                    'set the font size of the answer option of the current selected slide similar to it's previous selected Right answer option shape


                    If ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_answers_New") Then
                        PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size = PowerPointCurrentSlideObject.Shapes("Q&A_answers_New").TextFrame.TextRange.Font.Size
                    End If

                    chart.UpdateChart(PowerPointCurrentSlideObject)
                    last_selected_QA_shape = String.Empty
                End If
            End If
            ' check the last seleectd shape is Timer
            If lastSelectedShape.Equals("CountDownClock", StringComparison.CurrentCultureIgnoreCase) Then
                'update the timer clock minutes text
                CheckAndSetCountDownValue()
                ' Cleared so the countdown value is checked once per selection of the clock.
                lastSelectedShape = String.Empty
            End If
            If PowerPointCurrentSlideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ' Fills the empty answer box with placeholder text. That text is not empty, so
                ' on later passes the box is unselected instead of filled again.
                If PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text = "" Then
                    PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text = "Enter your answer options....."
                Else
                    PowerPointApplication.ActiveWindow.Selection.Unselect()
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateChartOnWindowSelectionChanged - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Try
            'Update the answer table of Excel
            If answerTextChange = True OrElse rightSideAnswerTextChange = True Then
                ' The flags are cleared only after the update returns. If it throws, they stay
                ' set and the update is tried again on the next selection change.
                updateAnswerTableOnAnswerOptionsChanging()
                answerTextChange = False
                rightSideAnswerTextChange = False
            End If
            ' update the question table of excel on cross placeholder.
            If questionTextChanged = True Then
                ' The flag stays set if the update throws, so it is retried on the next
                ' selection change.
                UpdateQuestionsTableOnQuestionChanging()
                questionTextChanged = False
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateChartOnWindowSelectionChanged - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Try
            Try
                ' Applies only to slides that have a shape named Bar0.
                If ChartHelper.GetShapeObject(PowerPointCurrentSlideObject, "Bar0") IsNot Nothing Then
                    '  If user wants to change the rate or choice type
                    If IsAnswerTextChanged OrElse IsRightSideAnswerTextChanged Then
                        ' Blank options are removed before the text is compared and counted,
                        ' so the redraw uses the trimmed option list.
                        DeleteBlankAnswerOptions(PowerPointCurrentSlideObject.Shapes("Q&A_answers"))
                        'is input selector active
                        If PowerPointCurrentSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                            ' Holds the answer text last drawn. The chart is redrawn only when
                            ' the current text differs, so reselecting without an edit costs
                            ' nothing.
                            If Not isAnswerOptionTextChanged.Equals(PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text) Then
                                isAnswerOptionTextChanged = PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text
                                If CurrentChart.ToLower().Contains("bars") Then

                                End If
                                Dim chartsManagerInstance As New ChartsManager
                                chartsManagerInstance.DrawChartObject(PowerPointCurrentSlideObject, PowerPointCurrentSlideObject.Tags("ChartType"), GetOptionCountInteger(PowerPointCurrentSlideObject), True, Nothing)
                                ReleaseObject(chartsManagerInstance)
                            End If
                        End If
                        ' These flags are cleared here even when the slide is polled, so the
                        ' change is dropped rather than kept. Because this block runs first,
                        ' the rating, ranking and Q&A_Charts checks below act only on slides
                        ' without Bar0, or when this block threw before clearing them.
                        IsAnswerTextChanged = False
                        IsRightSideAnswerTextChanged = False
                    End If
                End If
            Catch ex As Exception
                Log.WriteMessage(" Connect.UpdateChartOnWindowSelectionChanged - Exception3: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
            'updates the rank chart when answer options text is changed.
            If PowerPointCurrentSlideObject.Tags("SlideName").ToString = "RatingSlide" OrElse PowerPointCurrentSlideObject.Tags("SlideName").ToString = "RankingSlide" Then
                If IsAnswerTextChanged Then
                    DeleteBlankAnswerOptions(PowerPointCurrentSlideObject.Shapes("Q&A_answers"))
                End If
            End If
            'updates the standard chart when answer options text is changed.
            If ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_Charts") Then
                If IsAnswerTextChanged OrElse IsRightSideAnswerTextChanged Then
                    DeleteBlankAnswerOptions(PowerPointCurrentSlideObject.Shapes("Q&A_answers"))
                    'is input selector active
                    If PowerPointCurrentSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                        ' The chart stays hidden while it is rebuilt and is shown again after
                        ' the selection is cleared below.
                        PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoFalse
                        ' textChanged forces a redraw even when the text matches the stored
                        ' copy. It is reset right after, so it forces only one.
                        If textChanged OrElse isAnswerOptionTextChanged <> PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text Then
                            isAnswerOptionTextChanged = PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text
                            textChanged = False
                            Dim chart As EzvoteChart.Chart = ChartFactory.GetChartObject(PowerPointCurrentSlideObject.Tags("ChartType"))
                            chart.UpdateChart(PowerPointCurrentSlideObject)
                            ReleaseObject(chart)
                            If CurrentChart.ToLower().Contains("bars") Then

                            End If
                            mouse_event(2, 0, 0, 0, 0)
                            mouse_event(4, 0, 0, 0, 0)
                        Else
                            'Update The Answer Options text if the rightsidetext value not equals with the Question Right Side Options of the Selected Slide.
                            If appVersion = VersionType.ElectionLicense AndAlso ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_answers_New") Then
                                ' if it is an election slide . then insert the answers options text for right side question options 
                                If electionSlide OrElse MultiVotemode Then


                                    ' Only the right-side options are compared here. The chart
                                    ' is rebuilt only when they differ from the stored copy.
                                    If Not isRightSideAnswerOptionTextChanged = PowerPointCurrentSlideObject.Shapes("Q&A_answers_New").TextFrame.TextRange.Text Then

                                        isRightSideAnswerOptionTextChanged = PowerPointCurrentSlideObject.Shapes("Q&A_answers_New").TextFrame.TextRange.Text
                                        chartRebuild()

                                        mouse_event(2, 0, 0, 0, 0)
                                        mouse_event(4, 0, 0, 0, 0)

                                    End If

                                End If
                            End If
                        End If
                        ' The selection-change handler is called directly while the chart is
                        ' still hidden, before the Esc key is sent and the chart is made
                        ' visible.
                        If _chartChangeToVertical Then
                            PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Select(MsoTriState.msoTrue)
                            PowerPointApplication_WindowSelectionChange(Nothing)
                            System.Windows.Forms.SendKeys.Send("{Esc}")
                        End If
                        PowerPointApplication.ActiveWindow.Selection.Unselect()
                        PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoTrue
                    End If
                    ' Cleared even when the slide is polled, so edits made then are not
                    ' redrawn later.
                    IsAnswerTextChanged = False
                    IsRightSideAnswerTextChanged = False
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateChartOnWindowSelectionChanged - Exception4: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.UpdateChartOnWindowSelectionChanged - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Class
