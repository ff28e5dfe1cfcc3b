' Holds the slide actions of the add-in that act on the current PowerPoint slide: inserting a
' correct-answer indicator, opening the image and set-answer dialogs, rebuilding a chart, clearing
' responses, and showing or inserting mean, mode and median statistic groups. Most actions first
' check for an open presentation with at least one slide, then read the slide's "SlideName" tag
' and stop with an information message when the slide is the wrong kind. They share class-level
' state, chiefly PowerPointCurrentSlideObject, and store helper objects in shared fields such as
' CorrectAnswerIndicatorObject, StatisticalObjectsObj and SetAnswerAttributesObject. Each writes
' start and end entries to the log. Some actions only log a failure; others log it and rethrow it
' to the caller.
Imports EmailAddressValidation
Imports DraneTo
Imports System.Data.OleDb
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports Microsoft.Win32
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint


Partial Public NotInheritable Class ThisAddIn
#Region " Functions "

    ''' <summary>
    ''' Adds a correct-answer indicator to the current slide, but only when that slide is tagged as
    ''' a Q&amp;A question slide. Any exception is logged and not rethrown, so the caller always
    ''' returns normally.
    ''' </summary>
    Public Sub InsertCorrectAnswerObject()
        Try
            Log.WriteMessage(" Connect.InsertCorrectAnswerObject - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' With no open presentation the method does nothing apart from writing its start and
            ' end log entries.
            If PowerPointWrapper.IsPresentationExist() Then
                If Not PowerPointWrapper.IsSlideExistInActivePresentation() Then
                    MessageBox.Show(My.Resources.InsertObjectWithoutAnySlideMessage.Replace("TALRONO", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.InsertCorrectAnswerObject - Exit in Middle 1: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                ' The tag is compared with culture-aware, case-insensitive equality, so
                ' "q&a_qslide" is also accepted.
                If Not PowerPointCurrentSlideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    MessageBox.Show(My.Resources.CorrectAnswerInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.InsertCorrectAnswerObject - Exit in Middle 2: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                ' The indicator is fetched into the shared field, inserted, and then released. The
                ' next call fetches it again instead of reusing it.
                CorrectAnswerIndicatorObject = Common_Functions.GetCorrectAnswerIndicatorObject()
                CorrectAnswerIndicatorObject.InsertCorrectAnswerIndicator(PowerPointCurrentSlideObject, True)
                ReleaseObject(CorrectAnswerIndicatorObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertCorrectAnswerObject - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertCorrectAnswerObject - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Opens the multimedia dialog for a Q&amp;A question slide. Election slides are refused even
    ''' when their tag matches.
    ''' </summary>
    Public Sub AssociateImageObject()
        Try
            Log.WriteMessage(" Connect.AssociateImageObject - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not PowerPointWrapper.IsSlideExistInActivePresentation() Then
                    MessageBox.Show(My.Resources.InsertObjectWithoutAnySlideMessage.Replace("TALRONO", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.AssociateImageObject - Exit in Middle 1: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                ' OrElse means the election-slide check runs only when the tag already matches. A
                ' slide tagged "FocusSlide" is therefore refused without calling IsElectionSlide.
                If Not PowerPointCurrentSlideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) Then
                    MessageBox.Show(My.Resources.ImagesInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.AssociateImageObject - Exit in Middle 2: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                Dim multimediaDialogObject As New MultimediaDialog
                ' The inner handler logs the failure and rethrows it, and Finally releases the
                ' dialog whether or not ShowDialog failed. The outer handler then logs the failure
                ' a second time as "Exception1" and swallows it, so callers never see it.
                Try
                    multimediaDialogObject.ShowDialog()
                Catch ex As Exception
                    Log.WriteMessage(" Connect.AssociateImageObject - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                    Throw ex
                Finally
                    ReleaseObject(multimediaDialogObject)
                End Try
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.AssociateImageObject - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.AssociateImageObject - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Opens the set-answer dialog for a non-election Q&amp;A question slide. Unlike the sibling
    ''' actions, its early exits write no log entry, and any exception is rethrown after logging.
    ''' </summary>
    Public Sub AssignCorrectPointObject()
        Try
            Log.WriteMessage(" Connect.AssignCorrectPointObject - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not PowerPointWrapper.IsSlideExistInActivePresentation() Then
                    MessageBox.Show(My.Resources.InsertObjectWithoutAnySlideMessage.Replace("TALRONO", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' The tag is checked with the <> operator rather than the culture-ignoring Equals
                ' used elsewhere. Case handling here therefore follows the project's Option
                ' Compare setting.
                If PowerPointCurrentSlideObject.Tags("SlideName") <> "Q&A_QSlide" OrElse ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) Then
                    MessageBox.Show(My.Resources.NoPointCorrectAssignMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' The new dialog is kept in the shared SetAnswerAttributesObject field and shown
                ' modally, owned by OwnerForSetAnswers. It is released here only when an exception
                ' occurs.
                SetAnswerAttributesObject = New SetAnswerDialog()
                SetAnswerAttributesObject.ShowDialog(OwnerForSetAnswers)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.AssignCorrectPointObject - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            ReleaseObject(SetAnswerAttributesObject)
            Throw ex
        End Try
        Log.WriteMessage(" Connect.AssignCorrectPointObject - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Rebuilds the chart on a Q&amp;A question slide, a comparing-responses slide or a focus
    ''' slide, after the user confirms a warning. There is no presentation or slide-existence check,
    ''' so a missing current slide surfaces as an exception that is logged and rethrown.
    ''' </summary>
    Public Sub RebuildChartMenuBtn()
        
        Try
            Log.WriteMessage(" Connect.RebuildChartMenuBtn - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Three slide kinds are accepted. Any other tag value falls through to the information
            ' message in the Else branch.
            If PowerPointCurrentSlideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse PowerPointCurrentSlideObject.Tags("SlideName").Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) OrElse PowerPointCurrentSlideObject.Tags("SlideName").Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                Dim result As New CustomMessageBox("WARNING!", My.Resources.MESSAGE_REBUILDCHART, "&Yes", "&No", System.Drawing.SystemIcons.Exclamation.ToBitmap(), 300)
                ' Only an explicit Yes rebuilds. No, or closing the box, leaves the chart as it
                ' is.
                If result.ShowDialog() = Windows.Forms.DialogResult.Yes Then
                    If PowerPointCurrentSlideObject.Tags("SlideName").Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        ' Adjust the table after rebuilding chart in data collection on Comparing Response Slide
                        reAdjustCompareResponseChart()
                    Else
                        ' Blank answer options are removed from the "Q&A_answers" shape before
                        ' chartRebuild runs, so the rebuilt chart is built from the remaining
                        ' answers only.
                        Common_Functions.DeleteBlankAnswerOptions(PowerPointCurrentSlideObject.Shapes("Q&A_answers"))
                        chartRebuild()
                    End If

                End If

            Else
                MessageBox.Show(My.Resources.ChartInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' The questions table is reloaded from the slide after every outcome that does not
            ' throw, including a declined confirmation and a rejected slide kind.
            Common_Functions.LoadQuestionsTableFromSlide(PowerPointCurrentSlideObject)
        Catch ex As Exception
            Log.WriteMessage(" Connect.RebuildChartMenuBtn - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            Throw ex
        Finally
            Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^    Exit In RebuildChartCommandBarButton_Click    ^^^^^^^^^^^^^^^^^^^^  ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" Connect.RebuildChartMenuBtn - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Asks whether to clear all response data or only the current slide, runs ClearResponses with
    ''' the matching scope, and then refreshes the add-in's state for the active presentation.
    ''' </summary>
    Public Sub ClearResponces()
        Dim ClearResponseObject As ClearResponses
        Dim ClearMessageBox As CustomMessageBoxForClearResponse
        Dim result As DialogResult
        Try
            Log.WriteMessage(" Connect.ClearResponces - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ClearResponseObject = New ClearResponses()
            ClearMessageBox = New CustomMessageBoxForClearResponse("Clear Responses", "What you want to do? ", "Clear All Data", "Cancel", System.Drawing.SystemIcons.Information.ToBitmap())
            ' The dialog's cancel button is relabelled and made visible, so the box offers two
            ' clearing choices. The result is read as Yes or Retry below.
            ClearMessageBox.btnCancel.Text = "Clear Current Slide"
            ClearMessageBox.btnCancel.Visible = True
            result = ClearMessageBox.ShowDialog()
            ' Yes calls DoIt with an empty scope to clear all data, and Retry calls it with
            ' "Slide".
            If result = Windows.Forms.DialogResult.Yes Then
                ClearResponseObject.DoIt("")
            ElseIf result = Windows.Forms.DialogResult.Retry Then
                ClearResponseObject.DoIt("Slide")
            Else
                ' Any other result leaves without the refresh, without resetting
                ' _isInClearResponse, and without the end log entry.
                Exit Sub
            End If

            ' Re-runs the new-presentation handler on the active presentation so the add-in
            ' reloads its state after the data has been cleared.
            pptApplication_NewPresentation(PowerPointApplication.ActivePresentation)

            ' The flag is reset only on this success path. When an exception occurs it keeps
            ' whatever value it had.
            _isInClearResponse = False
        Catch ex As Exception
            Log.WriteMessage(" Connect.ClearResponces - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            ' The failure, including its stack trace, is shown to the user and not rethrown, so
            ' the end log entry is still written.
            MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "ClearResponsesCommandbarButton_Click")
        End Try
        Log.WriteMessage(" Connect.ClearResponces - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Shows the mean statistic on a Q&amp;A question slide. It reuses an existing statistics group
    ''' when that group is already a mean group, and otherwise asks the statistical-objects helper
    ''' to insert one.
    ''' </summary>
    Public Sub StatisticalMeanObject()
        Dim pptGroupShape As PowerPoint.Shape
        Try
            Log.WriteMessage(" Connect.StatisticalMeanObject - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not PowerPointWrapper.IsSlideExistInActivePresentation() Then
                    MessageBox.Show(My.Resources.InsertObjectWithoutAnySlideMessage.Replace("TALRONO", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.StatisticalMeanObject - Exit in Middle 1: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                If Not PowerPointCurrentSlideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    MessageBox.Show(My.Resources.MeanInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.StatisticalMeanObject - Exit in Middle 2: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                ' The slide has a single group named "StatisticsObjectGroup". Its kind is known
                ' only from the text of its first item.
                pptGroupShape = ChartHelper.GetShapeObject(PowerPointCurrentSlideObject, "StatisticsObjectGroup")
                ' GroupItems is 1-based, and Contains is case-sensitive. For example, an existing
                ' group whose first item reads "Mode: 3" fails the test, so InsertMean is called
                ' instead of re-showing that group. AndAlso keeps GroupItems from being read when
                ' no group was found.
                If Not IsNothing(pptGroupShape) AndAlso pptGroupShape.GroupItems(1).TextFrame.TextRange.Text.Contains("Mean") Then
                    ' A hidden mean group is made visible again rather than inserted a second
                    ' time.
                    pptGroupShape.Visible = MsoTriState.msoTrue

                Else
                    StatisticalObjectsObj = Common_Functions.GetStatisticalObjectsObject()
                    StatisticalObjectsObj.InsertMean(PowerPointCurrentSlideObject)
                    ReleaseObject(ResponseCounterObject)
                End If

            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.StatisticalMeanObject - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' The group shape reference is released in Finally on every path, including the early
            ' exits and the exception path.
            ReleaseObject(pptGroupShape)
        End Try
        Log.WriteMessage(" Connect.StatisticalMeanObject - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Same flow as the mean action, but it checks for "Mode" in the group's first item and calls
    ''' InsertMode.
    ''' </summary>
    Public Sub StatisticalModeObject()
        Dim pptGroupShape As PowerPoint.Shape
        Try
            Log.WriteMessage(" Connect.StatisticalModeObject - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not PowerPointWrapper.IsSlideExistInActivePresentation() Then
                    MessageBox.Show(My.Resources.InsertObjectWithoutAnySlideMessage.Replace("TALRONO", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.StatisticalModeObject - Exit in Middle 1: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                ' The <> comparison follows the project's Option Compare setting, while the mean
                ' action uses case-insensitive Equals.
                If PowerPointCurrentSlideObject.Tags("SlideName") <> "Q&A_QSlide" Then
                    MessageBox.Show(My.Resources.ModeInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.StatisticalModeObject - Exit in Middle 2: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                pptGroupShape = ChartHelper.GetShapeObject(PowerPointCurrentSlideObject, "StatisticsObjectGroup")

                ' A group whose first item contains "Mode" is only re-shown. Any other group, or
                ' no group at all, leads to a fresh insert.
                If Not IsNothing(pptGroupShape) AndAlso pptGroupShape.GroupItems(1).TextFrame.TextRange.Text.Contains("Mode") Then
                    pptGroupShape.Visible = MsoTriState.msoTrue
                Else
                    StatisticalObjectsObj = Common_Functions.GetStatisticalObjectsObject()
                    StatisticalObjectsObj.InsertMode(PowerPointCurrentSlideObject)
                    ReleaseObject(ResponseCounterObject)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.StatisticalModeObject - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(pptGroupShape)
        End Try
        Log.WriteMessage(" Connect.StatisticalModeObject - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Same flow as the mean and mode actions, but it tests for "Median" and calls InsertMedian.
    ''' Failures are logged, not rethrown.
    ''' </summary>
    Public Sub StatisticalMedianObject()
        Dim pptGroupShape As PowerPoint.Shape
        Try
            Log.WriteMessage(" Connect.StatisticalMedianObject - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If Not PowerPointWrapper.IsSlideExistInActivePresentation() Then
                    MessageBox.Show(My.Resources.InsertObjectWithoutAnySlideMessage.Replace("TALRONO", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.StatisticalMedianObject - Exit in Middle 1: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                If PowerPointCurrentSlideObject.Tags("SlideName") <> "Q&A_QSlide" Then
                    MessageBox.Show(My.Resources.MedianInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteMessage(" Connect.StatisticalMedianObject - Exit in Middle 2: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
                pptGroupShape = ChartHelper.GetShapeObject(PowerPointCurrentSlideObject, "StatisticsObjectGroup")
                ' The text test is a plain substring match on the first group item, so any text
                ' containing "Median" counts as an existing median group.
                If Not IsNothing(pptGroupShape) AndAlso pptGroupShape.GroupItems(1).TextFrame.TextRange.Text.Contains("Median") Then
                    pptGroupShape.Visible = MsoTriState.msoTrue
                Else
                    StatisticalObjectsObj = Common_Functions.GetStatisticalObjectsObject()
                    StatisticalObjectsObj.InsertMedian(PowerPointCurrentSlideObject)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.StatisticalMedianObject - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(pptGroupShape)
        End Try
        Log.WriteMessage(" Connect.StatisticalMedianObject - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region ' Functions

End Class
