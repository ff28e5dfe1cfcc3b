' Ribbon click handlers each forward one action to thisAddin: a multi-vote report, emailing logs,
' inserting a sign-in slide, a sign-in report, a block vote report and resetting ARS data. Each
' call sits inside start, exception and end log entries, so a failure is written to the log and
' does not leave the handler. The reset handler first looks up the active presentation's ID in the
' shared dictCorruptPresentation and asks the user to confirm only when no entry is found.
' GrayOutChartTypesHandler sets the eight chart-type buttons from the SlideName tag of the shared
' current slide object held in CommonVariableDeclaration.
Imports System.Windows
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Tools.Ribbon
Imports UI.CommonVariableDeclaration

''' <summary>
'''  Ribbon used for this add-in
''' </summary>
''' <remarks></remarks>
Partial Public Class Main
    Inherits Global.Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Initiate Multivote Result
    ''' </summary>
    Private Sub btnMultiVote_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMultiVote.Click
        ' Any exception from the add-in call is caught and logged with its message and stack
        ' trace, so the click never throws back into the ribbon.
        Try
            Log.WriteMessage(" Main.btnMultiVote_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Call thisAddin.MultiVoteRpt()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnMultiVote_Click - Exception: " & ex.Message & _
                   "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' This entry sits after End Try, so it is written whether the report call succeeded or
        ' failed.
        Log.WriteMessage(" Main.btnMultiVote_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This code will invoke after click on the Email Logs ribbon button.
    ''' </summary>
    Private Sub btnEmailLogs_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnEmailLogs.Click

        Try
            Log.WriteMessage(" Main.btnEmailLogs_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The handler does no work of its own; the add-in does the sending, and this code only
            ' logs around it.
            Call thisAddin.EmailLogsManually()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnEmailLogs_Click - Exception: " & ex.Message & _
                   "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnEmailLogs_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Initiate Sign in Result
    ''' </summary>
    Private Sub btnSignIn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSignIn.Click
        Try
            Log.WriteMessage(" Main.btnSignIn_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' "SignInSlide" is one of the SlideName values that GrayOutChartTypesHandler treats as
            ' having no chart types.
            Call thisAddin.InsertNewSlide("SignInSlide")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnSignIn_Click - Exception: " & ex.Message & _
                   "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnSignIn_Click - end: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This code will invoke after click on the Sign In Result ribbon button.
    ''' </summary>
    Private Sub btnSignInResult_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSignInResult.Click
        Try
            Log.WriteMessage(" Main.btnSignInResult_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' An exception here is logged under the Errors log type, and the end entry below still
            ' follows.
            Call thisAddin.GenerateSignInReport()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnSignInResult_Click - Exception: " & ex.Message & _
                   "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnSignInResult_Click - end: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Initiate Result By Blocks
    ''' </summary>
    Private Sub btnBlockVoteResults_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnBlockVoteResults.Click
        Try
            Log.WriteMessage(" Main.btnBlockVoteResults_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The same try, log and delegate pattern as the other buttons, calling the block-vote
            ' report.
            Call thisAddin.BlockVoteRpt()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnBlockVoteResults_Click - Exception: " & ex.Message & _
                   "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnBlockVoteResults_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Reset ARS related data from presentation
    ''' </summary>
    Private Sub btnResetARSData_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnResetARSData.Click

        ' Only the branch for a presentation that is not flagged assigns and reads result.
        Dim result As DialogResult

        Try
            ' When the active presentation's ID is a key in dictCorruptPresentation, the stored
            ' entry is converted with True and no prompt is shown; the ID is fetched twice, once
            ' for ContainsKey and once for the indexer.
            Log.WriteMessage(" Main.btnResetARSData_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Check if the presentation not required to be converted
            If dictCorruptPresentation.ContainsKey(PowerPointWrapper.GetActivePresentationID()) Then
                'call method here with current presentaion to convert
                thisAddin.ConfirmCorruptPresentaionConversion(dictCorruptPresentation(PowerPointWrapper.GetActivePresentationID()), True)
            Else
                ' Reached only when the active presentation's ID is not in the dictionary. The
                ' user must answer Yes, and No leaves the presentation unchanged.
                result = MessageBox.Show("No Corrupt Data Found in Presentation. Do you still want to reset all ARS data from the presentation?", APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                If result = DialogResult.Yes Then
                    ' Unlike the flagged branch, this passes the live ActivePresentation rather
                    ' than a dictionary value, and passes False as the second argument.
                    thisAddin.ConfirmCorruptPresentaionConversion(PowerPointApplication.ActivePresentation(), False)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Main.btnResetARSData_Click - Exception: " & ex.Message & _
   "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnResetARSData_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This method enable/disables Ribbon items based on active slide
    ''' </summary>
    ''' <param name="ppSlide">PowerPointSlide</param>
    Private Sub GrayOutChartTypesHandler(ByRef ppSlide As PowerPoint.Slide)
        Try
            Log.WriteMessage(" Main.GrayOutChartTypesHandler - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim strSlideName As String
            ' The tag is read from the shared
            ' CommonVariableDeclaration.PowerPointCurrentSlideObject, not from the ppSlide
            ' parameter, so that shared object must already point at the slide being evaluated. A
            ' null or empty tag is caught by the IsNullOrEmpty test before any Equals call runs.
            strSlideName = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags.Item("SlideName")

            ' Gray out all the available chart types
            If String.IsNullOrEmpty(strSlideName) OrElse strSlideName.Equals("SignInSlide") OrElse strSlideName.Equals("TextingSlide") OrElse ElectionSlideManager.IsElectionSlide(CommonVariableDeclaration.PowerPointCurrentSlideObject) OrElse strSlideName.Equals("MultiVoteSlide") OrElse strSlideName.Equals("TeamAssignment_Slide") OrElse strSlideName.Equals("FastestResponder_Slide") OrElse strSlideName.Equals("LeadingParticipants_Slide") OrElse strSlideName.Equals("RankingSlide") OrElse strSlideName.Equals("RatingSlide") Then
                ' Slides with no name disable every chart-type button, as do sign-in, texting,
                ' multi-vote, team assignment, fastest responder, leading participants, ranking
                ' and rating slides. Election slides also disable them, and are detected by
                ' ElectionSlideManager rather than by name.
                Me.btnHorizantalGType.Enabled = False
                Me.btnVerticalGType.Enabled = False
                Me.btnPieGtype.Enabled = False
                Me.btnHBarGtype.Enabled = False
                Me.btnDoughnutGType.Enabled = False
                Me.btnVBarGtype.Enabled = False
                Me.btnVerticalStack.Enabled = False
                Me.btnHorizontalStack.Enabled = False
            ElseIf strSlideName.Equals("ComparingResponsesSlide") Then
                'add for AS-388, as per new resquirement
                Me.btnHorizantalGType.Enabled = True
                Me.btnVerticalGType.Enabled = True
                Me.btnPieGtype.Enabled = True
                ' Comparing-responses slides keep only the horizontal, vertical and pie buttons;
                ' the other five are disabled.
                Me.btnHBarGtype.Enabled = False
                Me.btnDoughnutGType.Enabled = False
                Me.btnVBarGtype.Enabled = False
                Me.btnVerticalStack.Enabled = False
                Me.btnHorizontalStack.Enabled = False
            ElseIf strSlideName.Equals("DataSlicingSlide") Then
                'add for AS-408, as per new resquirement
                Me.btnHorizantalGType.Enabled = True
                Me.btnVerticalGType.Enabled = True
                Me.btnPieGtype.Enabled = True
                ' Data-slicing slides add the doughnut button to the three allowed for comparing
                ' responses, and the remaining four are disabled.
                Me.btnDoughnutGType.Enabled = True
                Me.btnHBarGtype.Enabled = False
                Me.btnVBarGtype.Enabled = False
                Me.btnVerticalStack.Enabled = False
                Me.btnHorizontalStack.Enabled = False
            Else
                ' Any other SlideName turns all eight buttons back on. Each branch sets every
                ' button explicitly, so no state from the previously viewed slide carries over.
                Me.btnHorizantalGType.Enabled = True
                Me.btnVerticalGType.Enabled = True
                Me.btnPieGtype.Enabled = True
                Me.btnHBarGtype.Enabled = True
                Me.btnDoughnutGType.Enabled = True
                Me.btnVBarGtype.Enabled = True
                Me.btnVerticalStack.Enabled = True
                Me.btnHorizontalStack.Enabled = True
            End If

        Catch ex As Exception
            ' If an exception occurs part way through a branch, the buttons already set keep their
            ' new state and the rest keep their old one.
            Log.WriteMessage(" Main.GrayOutChartTypesHandler - Exception: " & ex.Message & _
                       "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' Written after the Try block, so every call ends with this entry even when an exception
        ' was logged.
        Log.WriteMessage(" Main.GrayOutChartTypesHandler - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
