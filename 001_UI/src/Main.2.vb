' Handles clicks on the add-in's ribbon buttons by forwarding each one to a matching method on
' thisAddin. The buttons insert quiz objects and slides, open reports, clear responses and manage
' the participant list. Every handler has the same shape: an Information "Start" log entry, the
' forwarded call inside a Try, an Errors entry with message and stack trace if anything throws,
' and an "End" entry placed after the Try so it is written on success and failure alike. The
' object-menu handlers also store the clicked button's label in lastBtnObjects and copy its image
' onto menuObjects before forwarding. Clear Response is the only handler that tests a condition
' before acting.
Imports Microsoft.Office.Tools.Ribbon
Imports System.Windows.Forms
Imports System.Drawing
Imports microsoft.office.interop.powerpoint
Partial Public Class Main
    Inherits RibbonBase

    ' Labels of the last object and chart-type buttons clicked; the split-button faces repeat them.
    Private lastBtnObjects As String = String.Empty
    Private lastBtnChart As String = String.Empty
    ' The wait form shown while bases are detected from the base-status button.
    Private progressBarObj As Progress


#Region "Graph Related Section"
    ''' <summary>
    ''' Forwards to InsertTeamScoringSlide. The event is bound by the Handles clause, not by the
    ''' method name, so renaming this Sub keeps it wired, but renaming the btnTeamScoreSlide control
    ''' means editing the clause.
    ''' </summary>
    Private Sub btnTeamScoreSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnTeamScoreSlide.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnTeamScoreSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            thisAddin.InsertTeamScoringSlide()
        Catch ex As Exception
            ' The exception is logged here and not rethrown, so it never reaches the ribbon host.
            ' This handler shows no message of its own; the user sees only what thisAddin itself
            ' displays.
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnTeamScoreSlide_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        ' This sits outside the Try, so every click writes both a Start and an End entry. A failed
        ' click shows as an Errors entry between that pair.
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnTeamScoreSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Same shape as the team-score handler, forwarding to InsertLeadingParticipantSlide. Like the
    ''' other slide and report buttons, it leaves lastBtnObjects and the menuObjects face unchanged.
    ''' </summary>
    Private Sub btnLeadingPartSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnLeadingPartSlide.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnLeadingPartSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            thisAddin.InsertLeadingParticipantSlide()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnLeadingPartSlide_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try
        ' Written after the Try, so it is logged even when the insert threw.
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnLeadingPartSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub
#End Region

#Region "Ribbon Menu Button" 'Menu Control button click
    ''' <summary>
    ''' First of the object-menu handlers. Each one records which button was used last and makes the
    ''' split-button face show that button's image before asking thisAddin to do the work.
    ''' </summary>
    Private Sub btnCountDownClock_Click(sender As Object, e As RibbonControlEventArgs) Handles btnCountDownClock.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnCountDownClock_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' The label and image are assigned before the forwarded call. If CoundownObject
            ' throws, the menu face still shows the countdown image and lastBtnObjects still holds
            ' its label, even though nothing was inserted.
            lastBtnObjects = btnCountDownClock.Label
            menuObjects.Image = btnCountDownClock.Image
            thisAddin.CoundownObject() ' Common function to insert and associate This object Name with QM View
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnCountDownClock_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnCountDownClock_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' The Handles clause names btnResponceCount while the method says Counter. The clause alone
    ''' decides which control raises this event.
    ''' </summary>
    Private Sub btnResponceCounter_Click(sender As Object, e As RibbonControlEventArgs) Handles btnResponceCount.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnResponceCounter_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' lastBtnObjects always takes the label text of the most recent object button,
            ' overwriting the previous one. For example, clicking Response Counter after Countdown
            ' Clock leaves only the Response Counter label.
            lastBtnObjects = btnResponceCount.Label
            menuObjects.Image = btnResponceCount.Image
            thisAddin.InsertResponceCounterObject() ' Common function to insert and associate This object Name with QM View
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnResponceCounter_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnResponceCounter_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Follows the same record-then-forward order as the other object buttons.
    ''' </summary>
    Private Sub btnAnswerNow_Click(sender As Object, e As RibbonControlEventArgs) Handles btnAnswerNow.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnAnswerNow_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            lastBtnObjects = btnAnswerNow.Label
            menuObjects.Image = btnAnswerNow.Image
            thisAddin.AnswerNowObject() ' Common function to associate This object Name with QM View
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnAnswerNow_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnAnswerNow_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Sets the menu face to the response-grid image, then forwards to InsertResponseGridObject. An
    ''' exception from the insert is logged and the face keeps the new image.
    ''' </summary>
    Private Sub btnResponceGrid_Click(sender As Object, e As RibbonControlEventArgs) Handles btnResponceGrid.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnResponceGrid_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            lastBtnObjects = btnResponceGrid.Label
            menuObjects.Image = btnResponceGrid.Image
            thisAddin.InsertResponseGridObject()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnResponceGrid_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnResponceGrid_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Bound to btnCorrectAnswerInd through the Handles clause even though the method name drops
    ''' the suffix.
    ''' </summary>
    Private Sub btnCorrectAnswer_Click(sender As Object, e As RibbonControlEventArgs) Handles btnCorrectAnswerInd.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnCorrectAnswer_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            lastBtnObjects = btnCorrectAnswerInd.Label
            menuObjects.Image = btnCorrectAnswerInd.Image
            thisAddin.InsertCorrectAnswerObject()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnCorrectAnswer_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnCorrectAnswer_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Record-then-forward, like the other object buttons. The face update happens whether or not
    ''' AssociateImageObject succeeds.
    ''' </summary>
    Private Sub btnAssociateImages_Click(sender As Object, e As RibbonControlEventArgs) Handles btnAssociateImages.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnAssociateImages_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            lastBtnObjects = btnAssociateImages.Label
            menuObjects.Image = btnAssociateImages.Image
            thisAddin.AssociateImageObject()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnAssociateImages_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnAssociateImages_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' The last of the object-menu handlers. Any new button added to that menu should repeat the
    ''' same three steps in the same order, so the face and lastBtnObjects stay in step with what
    ''' was clicked.
    ''' </summary>
    Private Sub btnAssignCorrctPoints_Click(sender As Object, e As RibbonControlEventArgs) Handles btnAssignCorrctPoints.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnAssignCorrctPoints_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            lastBtnObjects = btnAssignCorrctPoints.Label
            menuObjects.Image = btnAssignCorrctPoints.Image
            thisAddin.AssignCorrectPointObject()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnAssignCorrctPoints_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnAssignCorrctPoints_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Bound to btnRebuildChart despite the method's spelling. It does not touch lastBtnObjects or
    ''' menuObjects, so the object menu keeps showing whatever object button was clicked last.
    ''' </summary>
    Private Sub btnResuildChart_Click(sender As Object, e As RibbonControlEventArgs) Handles btnRebuildChart.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnResuildChart_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            thisAddin.RebuildChartMenuBtn()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnResuildChart_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnResuildChart_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' The only handler that decides between two outcomes: it clears responses or it explains why
    ''' it cannot.
    ''' </summary>
    Private Sub btnClearResponce_Click(sender As Object, e As RibbonControlEventArgs) Handles btnClearResponce.Click
        Try

            CommonVariableDeclaration.Log.WriteMessage(" Main.btnClearResponce_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' The slide object comes from SlideFactory under the fixed key "DefaultSlide". If the
            ' factory returns Nothing, the call on the next line throws, and the Catch below logs
            ' the error without showing any message box.
            Dim thisSlideObject As SlideObject = SlideFactory.GetSlideObject("DefaultSlide")
            ' When isClearResponseRequired returns False, nothing is cleared and the user gets the
            ' informational box instead. The End log entry is written on both branches.
            If thisSlideObject.isClearResponseRequired() = True Then
                thisAddin.ClearResponces()
            Else
                ' APPLICATION_NAME appears twice, once inside the sentence and once as the dialog
                ' caption. Changing that constant therefore changes both the text and the title.
                ' The box is modal, so the handler returns only after OK is pressed.
                MessageBox.Show("Clear Response can only be done on " & CommonVariableDeclaration.APPLICATION_NAME & " " & "polled slide.", CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnClearResponce_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnClearResponce_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
#End Region

#Region "Data and Repots Section"

#Region "Reports Menu Section"
    ''' <summary>
    ''' First of the report handlers. Each one forwards a single call to thisAddin and leaves the
    ''' ribbon's menu state alone.
    ''' </summary>
    Private Sub btnResultByQues_Click(sender As Object, e As RibbonControlEventArgs) Handles btnResultByQues.Click
        Try

            CommonVariableDeclaration.Log.WriteMessage(" Main.btnResultByQues_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Any error while building or showing this report is caught and logged below; the user
            ' sees nothing from this handler.
            thisAddin.ResultByQuestionRpt()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnResultByQues_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnResultByQues_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Forwards to QuestionListRpt with the standard Start, Errors and End logging.
    ''' </summary>
    Private Sub btnQuestionList_Click(sender As Object, e As RibbonControlEventArgs) Handles btnQuestionList.Click
        Try

            CommonVariableDeclaration.Log.WriteMessage(" Main.btnQuestionList_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            thisAddin.QuestionListRpt()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnQuestionList_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnQuestionList_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Forwards to DataFilteringRpt. Failures are logged with their stack trace rather than
    ''' surfaced.
    ''' </summary>
    Private Sub btnDataFiltering_Click(sender As Object, e As RibbonControlEventArgs) Handles btnDataFiltering.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnDataFiltering_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            thisAddin.DataFilteringRpt()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnDataFiltering_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnDataFiltering_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub
    ''' <summary>
    ''' Forwards to ParticipantListRpt. This is separate from btnManageParticipantList below, which
    ''' calls ManageParticipantListBtn.
    ''' </summary>
    Private Sub btnParticipantList_Click(sender As Object, e As RibbonControlEventArgs) Handles btnParticipantList.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnParticipantList_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            thisAddin.ParticipantListRpt()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnParticipantList_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnParticipantList_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Forwards to AllDataResultRpt. Its Try holds only the Start log line and the call itself.
    ''' </summary>
    Private Sub btnAllDataResults_Click(sender As Object, e As RibbonControlEventArgs) Handles btnAllDataResults.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnAllDataResults_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            thisAddin.AllDataResultRpt()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnAllDataResults_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnAllDataResults_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Forwards to GradedResultRpt with the same Start, Errors and End logging as its neighbours.
    ''' </summary>
    Private Sub btnGradedResults_Click(sender As Object, e As RibbonControlEventArgs) Handles btnGradedResults.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnGradedResults_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            thisAddin.GradedResultRpt()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnGradedResults_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnGradedResults_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Forwards to StudentScoreRpt. If that throws, only the log records it.
    ''' </summary>
    Private Sub btnStudentScore_Click(sender As Object, e As RibbonControlEventArgs) Handles btnStudentScore.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnStudentScore_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            thisAddin.StudentScoreRpt()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnStudentScore_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnStudentScore_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Forwards to GameScoresRpt using the same logging pattern.
    ''' </summary>
    Private Sub btnGameScores_Click(sender As Object, e As RibbonControlEventArgs) Handles btnGameScores.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnGameScores_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            thisAddin.GameScoresRpt()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnGameScores_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnGameScores_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' The method name starts with "btm", but the Handles clause binds it to btnCompareResp.
    ''' Renaming either the method or the control only needs the clause kept consistent.
    ''' </summary>
    Private Sub btmCompareResp_Click(sender As Object, e As RibbonControlEventArgs) Handles btnCompareResp.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btmCompareResp_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Failures inside CompareResponcesRpt reach the Catch below and are written at Errors
            ' level together with their stack trace.
            thisAddin.CompareResponcesRpt()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btmCompareResp_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btmCompareResp_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Sits outside both report regions, but has the same single-call shape, forwarding to
    ''' ManageParticipantListBtn.
    ''' </summary>
    Private Sub btnManageParticipantList_Click(sender As Object, e As RibbonControlEventArgs) Handles btnManageParticipantList.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnManageParticipantList_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' This is the only work done on the click. The log entries around it are what a
            ' maintainer can use to trace whether the participant-list action started, failed or
            ' finished.
            thisAddin.ManageParticipantListBtn()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Main.btnManageParticipantList_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Main.btnManageParticipantList_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub


End Class
