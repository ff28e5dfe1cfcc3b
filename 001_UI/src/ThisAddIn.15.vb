' Opens the comparing-responses, ranking, rating and data-filtering dialogs, and inserts countdown
' clock, response counter, answer-now indicator and response grid objects on the current slide. It
' also switches the presentation's input source setting. Each command first checks that a
' presentation is open and, for most, that it has a slide, showing a message box and returning
' early when it does not. The insert commands then check the current slide's SlideName tag against
' an allowed set, get a helper from Common_Functions, run its insert and release it. Dialog
' commands log and rethrow exceptions, while the insert commands and the input source update log
' them and carry on.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Partial Public Class ThisAddIn

    ''' <summary>
    ''' Shows the comparing-responses dialog modally and only then calls
    ''' reAdjustCompareResponseChart, so the chart is adjusted after the user has closed the dialog.
    ''' The no-slide Exit Sub sits inside the Try, so Finally still releases the dialog object, but
    ''' the End log at the bottom is skipped on that path.
    ''' </summary>
    Public Sub CompareResponcesSlide()
        Try
            ' Every log entry passes the log type and target as enum member names turned into
            ' strings, together with the eventLogging switch.
            Log.WriteMessage(" Connect.CompareResponcesSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not (PowerPointWrapper.IsSlideExistInActivePresentation()) Then
                    ' The resource text contains a fixed product name that is replaced with
                    ' APPLICATION_NAME before display. The slide-type messages further down are
                    ' shown without this replacement.
                    MessageBox.Show(My.Resources.Resources.InsertSlidesForComparingResponsesMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' The form is created only when the field is Nothing, so an instance still held in
                ' the field from an earlier call is shown again rather than rebuilt.
                If IsNothing(ComparingResponsesSlideObject) Then
                    ComparingResponsesSlideObject = New ComparingResponsesSlide()
                End If


                ' ShowDialog blocks until the form closes, which is what lets the chart adjustment
                ' below see the dialog's finished work.
                ComparingResponsesSlideObject.ShowDialog(OwnerForComparingResponsesSlide)

                reAdjustCompareResponseChart()
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.CompareResponcesSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The exception is logged with its message and stack trace, then passed on to the
            ' caller.
            Throw ex
        Finally
            ' Finally runs on success, before the rethrow, and on the early Exit Sub, so the
            ' release is attempted on all three paths; the field itself is not cleared here.
            Common_Functions.ReleaseObject(ComparingResponsesSlideObject)
        End Try
        Log.WriteMessage(" Connect.CompareResponcesSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Shows the ranking dialog modally over the same owner window as the comparing dialog. Unlike
    ''' the comparing and filter commands, it only needs an open presentation, not a slide.
    ''' </summary>
    Public Sub RankingSlide()
        Try
            Log.WriteMessage(" Connect.RankingSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If IsNothing(rankingSLideObject) Then
                    rankingSLideObject = New RankingSlideDialog()
                End If
                rankingSLideObject.ShowDialog(OwnerForComparingResponsesSlide)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.RankingSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw ex
        Finally
            Common_Functions.ReleaseObject(rankingSLideObject)
        End Try
        Log.WriteMessage(" Connect.RankingSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Shows the rating dialog modally over the shared owner window and, like the ranking command,
    ''' checks only that a presentation is open.
    ''' </summary>
    Public Sub RatingSlide()
        Try
            Log.WriteMessage(" Connect.RatingSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If IsNothing(rankingSLideObject) Then
                    ratingSLideObject = New RatingSlideDialog()
                End If
                ratingSLideObject.ShowDialog(OwnerForComparingResponsesSlide)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.RatingSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw ex
        Finally
            Common_Functions.ReleaseObject(rankingSLideObject)
        End Try
        Log.WriteMessage(" Connect.RatingSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Builds a new data slicing dialog on every call instead of reusing one. Because the Try
    ''' covers the whole body, Finally sets _isFilterSlideInsert to True and writes the End log on
    ''' every path, including the no-slide exit, a closed presentation and an exception.
    ''' </summary>
    Public Sub DataFilterSlide()
        Try
            Log.WriteMessage(" Connect.DataFilterSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If PowerPointWrapper.IsPresentationExist() Then
                If Not (PowerPointWrapper.IsSlideExistInActivePresentation()) Then
                    MessageBox.Show(My.Resources.Resources.InsertSlidesForDataFilteringMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Dropping any earlier instance means this command never shows a previous dialog
                ' again, unlike the comparing and ranking commands.
                If Not (IsNothing(DataSlicingObject)) Then
                    DataSlicingObject = Nothing
                End If
                DataSlicingObject = New DataSlicingDialog()
                ' The dialog is owned by OwnerForDataSlicing, not the owner used by the other
                ' dialogs in this file.
                DataSlicingObject.ShowDialog(OwnerForDataSlicing)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.DataFilterSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw ex
        Finally
            Common_Functions.ReleaseObject(DataSlicingObject)
            _isFilterSlideInsert = True
            Log.WriteMessage(" Connect.DataFilterSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a countdown clock to the current slide, or shows one that is already there. Only slides
    ''' whose SlideName tag is Q&amp;A_QSlide, TextingSlide, RankingSlide, RatingSlide or FocusSlide
    ''' are accepted, compared without regard to case in the current culture. Any other tag shows
    ''' CountDownInsertOnQAMessage and returns. Exceptions are only logged, so a failed insert
    ''' leaves nothing but a log entry.
    ''' </summary>
    Public Sub CoundownObject()
        Try
            Log.WriteMessage(" Connect.CoundownObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not (PowerPointWrapper.IsSlideExistInActivePresentation()) Then
                    MessageBox.Show(My.Resources.Resources.InsertObjectWithoutAnySlideMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub

                ElseIf Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso _
                      Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("RankingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                    MessageBox.Show(My.Resources.Resources.CountDownInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.CoundownObject - Exit in Middle: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If

                ' The slide is searched for a shape named CountDownClock first, so running the
                ' command again does not add a second clock. An existing clock, which may have
                ' been hidden, is simply made visible.
                If ChartHelper.HasShape(PowerPointCurrentSlideObject, "CountDownClock") Then
                    PowerPointCurrentSlideObject.Shapes.Item("CountDownClock").Visible = MsoTriState.msoTrue
                Else
                    ' The helper is fetched, used once against the current slide and released
                    ' straight away instead of being kept between commands.
                    CountDownIndicatorObject = Common_Functions.GetCountDownClockIndicatorObject()
                    CountDownIndicatorObject.InsertCountDownIndicator(PowerPointCurrentSlideObject)
                    Common_Functions.ReleaseObject(CountDownIndicatorObject)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.CoundownObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Connect.CoundownObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Runs the same presence and SlideName checks as the countdown command, with the same five
    ''' allowed tags. The helper's InsertResponseCounter is not passed the current slide.
    ''' </summary>
    Public Sub InsertResponceCounterObject()
        Try
            Log.WriteMessage(" Connect.InsertResponceCounterObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not (PowerPointWrapper.IsSlideExistInActivePresentation()) Then
                    MessageBox.Show(My.Resources.Resources.InsertObjectWithoutAnySlideMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.InsertResponceCounterObject - Exit in Middle 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Exit Sub
                Else
                    ' A tag that matches none of the five values exits here, after a message and a
                    ' log entry. Each Equals reads the tag from the slide again.
                    If Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("RankingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                        MessageBox.Show(My.Resources.Resources.ResponseCounterInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Log.WriteMessage(" Connect.InsertResponceCounterObject - Exit in Middle 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Exit Sub
                    End If

                End If
                ' Reached only when a slide exists and its tag is allowed. With no presentation
                ' open, the whole block is skipped without any message.
                ResponseCounterObject = Common_Functions.GetResponseCounterObject()
                ResponseCounterObject.InsertResponseCounter()
                Common_Functions.ReleaseObject(ResponseCounterObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertResponceCounterObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Connect.InsertResponceCounterObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Inserts an answer-now indicator on the current slide after the same presence and slide-type
    ''' checks as the response counter command, with its own message for a disallowed slide.
    ''' </summary>
    Public Sub AnswerNowObject()
        Try
            Log.WriteMessage(" Connect.AnswerNowObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not (PowerPointWrapper.IsSlideExistInActivePresentation()) Then
                    MessageBox.Show(My.Resources.Resources.InsertObjectWithoutAnySlideMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.AnswerNowObject - Exit in Middle 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Exit Sub
                Else
                    If Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("RankingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("FocusSlide")) Then
                        MessageBox.Show(My.Resources.Resources.AnswerNowInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Log.WriteMessage(" Connect.AnswerNowObject - Exit in Middle 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Exit Sub
                    End If
                End If

                ' The indicator is inserted on the current slide, and its helper is released right
                ' after the insert.
                AnswerNowIndicatorObject = Common_Functions.GetAnswerNowIndicatorObject()
                AnswerNowIndicatorObject.InsertAnswerNowIndicator(PowerPointCurrentSlideObject)
                Common_Functions.ReleaseObject(AnswerNowIndicatorObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.AnswerNowObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Connect.AnswerNowObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Writes the InputSource setting of the active presentation: the literal Simulated Data when
    ''' isSimulated is True, otherwise Constants.INPUTSOURCE_DEFAULTVALUE. It does not check that a
    ''' presentation is open, so a missing presentation, property or table ends in the Catch and is
    ''' only logged.
    ''' </summary>
    Public Sub UpdateInputSourceToSimulated(ByVal isSimulated As Boolean)
        Try
            Log.WriteMessage(" Connect.UpdateInputSourceToSimulated - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The settings table name is the PresentationID custom document property followed by
            ' _PresentationSettingsDataTable. For an ID of 42, the lookup in GlobalDataSet is
            ' 42_PresentationSettingsDataTable.
            Dim presentationId As Object = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            If (isSimulated) Then
                ' Only row 0 is written, so the table is expected to hold the presentation's
                ' settings in its first row. An empty table raises an exception, which the Catch
                ' logs.
                GlobalDataSet.Tables(presentationId).Rows(0).Item("InputSource") = "Simulated Data"
            Else
                GlobalDataSet.Tables(presentationId).Rows(0).Item("InputSource") = Constants.INPUTSOURCE_DEFAULTVALUE
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateInputSourceToSimulated - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.UpdateInputSourceToSimulated - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Inserts a response grid after the usual presence checks, using an allowed-slide rule of its
    ''' own that also looks at election slides.
    ''' </summary>
    Public Sub InsertResponseGridObject()
        Try
            Log.WriteMessage(" Connect.InsertResponseGridObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not (PowerPointWrapper.IsSlideExistInActivePresentation()) Then
                    MessageBox.Show(My.Resources.Resources.InsertObjectWithoutAnySlideMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.InsertResponseGridObject - Exit in Middle 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Exit Sub
                ElseIf Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("RankingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("RatingSlide", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase)) OrElse ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) = True Then
                    MessageBox.Show(My.Resources.Resources.ResponseGridOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.InsertResponseGridObject - Exit in Middle 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If

                ' The grid helper, like the others, is created, used for a single insert and
                ' released at once.
                ResponseGridObject = Common_Functions.GetResponseGridObject()
                ResponseGridObject.InsertResponseGrid()
                Common_Functions.ReleaseObject(ResponseGridObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertResponseGridObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertResponseGridObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Class
