' Opens and closes polls on the base controller for the slide currently shown, and toggles the
' shared control-bar setting from a menu item. SendOpenPollingMessageToBase reads tags from the
' current PowerPoint slide and builds one question-type object, a sequence, choice or message
' type, whose fields depend on the kind of slide. It passes that object to OpenPolling and stores
' the returned ID in the shared currentPollID. SendClosePollingMessageToBase asks the same
' controller object to close polling. Each method logs its start and end, and catches and logs
' exceptions instead of passing them to the caller.
Imports System.Runtime.InteropServices
Imports log4net
Imports DraneTo
Imports DraneTo.EnumsSimple
Imports DraneTo.QuestionTypes
Imports DraneTo.ResponseTypes
Imports CollapsiblePanelBar
Imports System.Management

Partial Public Class ResponseManager
    Inherits Form

    ''' <summary>
    ''' Closes polling through the shared base controller. An exception from ClosePolling is logged,
    ''' not rethrown, and the End message sits after the Try so it is written on both paths.
    ''' </summary>
    Private Sub SendClosePollingMessageToBase()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.SendClosePollingMessageToBase - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Common_Functions.BaseControllerObject.ClosePolling()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.SendClosePollingMessageToBase - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.SendClosePollingMessageToBase - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Picks the question type from the current slide. Election slides are checked first, then the
    ''' SlideName tag is compared ordinally and case-sensitively against fixed names, and any other
    ''' slide falls to a single-choice poll. MaxValidAnswerNumber is read only in that last branch.
    ''' If anything throws before OpenPolling returns, currentPollID keeps its previous value.
    ''' </summary>
    Private Sub SendOpenPollingMessageToBase(ByVal MaxValidAnswerNumber As Integer)


        Try

            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.SendOpenPollingMessageToBase - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Created up front and shared by every sequence branch; the choice and message
            ' branches build their own objects instead.
            Dim sequenceSimpleType As New QuestionTypes.SequenceSimple
            Dim currentSlideName As String = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName").ToString()

            ' Election slides win over the SlideName tag. This test comes first, so an election
            ' slide is polled with these fixed settings whatever its name says.
            If ElectionSlideManager.IsElectionSlide(CommonVariableDeclaration.PowerPointCurrentSlideObject) Then
                sequenceSimpleType.OptionalCount = 2
                sequenceSimpleType.lessEnabled = EnumsSimple.LessEnabled.Yes_No
                sequenceSimpleType.OptionMode = EnumsSimple.OptionsMode.Numeric
                sequenceSimpleType.OptionalN = 10 'max number of character to accept (not txt must wb digit)
                CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "ElectionSlide" & " QuizType: " & "Sequence", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(sequenceSimpleType)
            ElseIf currentSlideName.Equals("RankingSlide") Then
                ' PollingType is compared ignoring case, unlike SlideName. SingleMode turns the
                ' ranking slide into a one-answer choice poll sized to the slide's option count.
                If CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("PollingType").Equals("SingleMode", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim choiceQuestionType As New QuestionTypes.ChoiceSimple
                    choiceQuestionType.Options = Common_Functions.GetOptionCountInteger(CommonVariableDeclaration.PowerPointCurrentSlideObject)
                    choiceQuestionType.OptionalN = 1
                    CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "Other" & " QuizType: " & "Choice", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(choiceQuestionType)
                Else
                    ' Any other PollingType ranks all options. OptionalCount and OptionalN both
                    ' equal the slide's option count, so 5 options gives 5 and 5, with lessEnabled
                    ' set to NO.
                    sequenceSimpleType.OptionalCount = Common_Functions.GetOptionCountInteger(CommonVariableDeclaration.PowerPointCurrentSlideObject)
                    sequenceSimpleType.lessEnabled = EnumsSimple.LessEnabled.NO
                    sequenceSimpleType.OptionMode = EnumsSimple.OptionsMode.Numeric
                    sequenceSimpleType.OptionalN = sequenceSimpleType.OptionalCount
                    CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(sequenceSimpleType)
                    CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "Ranking" & " QuizType: " & "Sequence", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End If

            ElseIf currentSlideName.Equals("RatingSlide") Then
                ' Rating uses the same fixed values as the election case: OptionalCount 2,
                ' OptionalN 10 and Yes_No.
                sequenceSimpleType.OptionalCount = 2
                sequenceSimpleType.OptionalN = 10
                sequenceSimpleType.lessEnabled = EnumsSimple.LessEnabled.Yes_No
                sequenceSimpleType.OptionMode = EnumsSimple.OptionsMode.Numeric
                CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "Rating" & " QuizType: " & "Sequence", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(sequenceSimpleType)
            ElseIf currentSlideName.Equals("TextingSlide") Then
                ' Texting slides need no option settings; only the start mode is set on a message
                ' type.
                Dim messageType As New QuestionTypes.MessageSimple
                messageType.StartMode = EnumsSimple.StartMode.Texting
                CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "Texting" & " QuizType: " & "Message", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(messageType)
            ElseIf currentSlideName.Equals("SignInSlide") Then
                ' Sign-in uses an OptionalCount of 15, with the same OptionalN of 10 and Yes_No
                ' setting as the rating case.
                sequenceSimpleType.OptionalCount = 15
                sequenceSimpleType.OptionalN = 10
                sequenceSimpleType.lessEnabled = EnumsSimple.LessEnabled.Yes_No
                sequenceSimpleType.OptionMode = EnumsSimple.OptionsMode.Numeric
                CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "Sign-in" & " QuizType: " & "Sequence", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(sequenceSimpleType)
            ElseIf currentSlideName.Equals("MultiVoteSlide") Then

                'PollingType-dropdownlist = "SingleMode" or "MultiMode"
                'AllowVotesPerOption-checkbox = "True" or "False"
                'VotesPerKeypad-textbox = N
                'OptionCount-textbox = M
                If CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("PollingType").Equals("SingleMode", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim choiceQuestionType As New QuestionTypes.ChoiceSimple
                    choiceQuestionType.Options = Common_Functions.GetOptionCountInteger(CommonVariableDeclaration.PowerPointCurrentSlideObject)
                    choiceQuestionType.OptionalN = 1
                    CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "MultiVote" & " QuizType: " & "Sequence", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(choiceQuestionType)
                ElseIf CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("PollingType").Equals("MultiMode", StringComparison.CurrentCultureIgnoreCase) AndAlso Common_Functions.GetOptionCountInteger(CommonVariableDeclaration.PowerPointCurrentSlideObject) < 11 Then
                    sequenceSimpleType.OptionalN = Common_Functions.GetOptionCountInteger(CommonVariableDeclaration.PowerPointCurrentSlideObject)
                    ' VotesPerKeypad goes through Convert.ToInt16, so a non-numeric tag throws;
                    ' the Catch below logs it and no poll is opened. Example: 6 options,
                    ' VotesPerKeypad 3 and AllowVotesPerOption False give OptionalN 6,
                    ' OptionalCount 3 and lessEnabled NO.
                    sequenceSimpleType.OptionalCount = Convert.ToInt16(CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("VotesPerKeypad"))
                    ' Only the text True, in any letter case, enables Yes_No; any other value
                    ' gives NO.
                    If CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("AllowVotesPerOption").Equals("True", StringComparison.CurrentCultureIgnoreCase) Then
                        sequenceSimpleType.lessEnabled = EnumsSimple.LessEnabled.Yes_No
                    Else
                        sequenceSimpleType.lessEnabled = EnumsSimple.LessEnabled.NO
                    End If
                    sequenceSimpleType.OptionMode = EnumsSimple.OptionsMode.Numeric
                    CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "MultiVote" & " QuizType: " & "Sequence", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(sequenceSimpleType)
                Else
                    ' Reached when PollingType is neither SingleMode nor MultiMode, or when
                    ' MultiMode has 11 or more options. It uses the same fixed values as the
                    ' election and rating cases.
                    sequenceSimpleType.OptionalCount = 2
                    sequenceSimpleType.lessEnabled = EnumsSimple.LessEnabled.Yes_No
                    sequenceSimpleType.OptionMode = EnumsSimple.OptionsMode.Numeric
                    sequenceSimpleType.OptionalN = 10
                    CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "MultiVote" & " QuizType: " & "Sequence", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(sequenceSimpleType)
                End If
            Else
                Dim choiceQuestionType As New QuestionTypes.ChoiceSimple
                ' The caller's maximum answer number becomes the option count, and OptionalN 1
                ' matches the other single-choice branches.
                choiceQuestionType.Options = MaxValidAnswerNumber
                choiceQuestionType.OptionalN = 1
                CommonVariableDeclaration.Log.WriteMessage(" SlideType: " & "Other" & " QuizType: " & "Choice", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                CommonVariableDeclaration.currentPollID = Common_Functions.BaseControllerObject.OpenPolling(choiceQuestionType)
            End If

        Catch ex As Exception
            ' Errors from any branch end up here, including tag conversion failures and failures
            ' inside OpenPolling, and the method still goes on to log End.
            CommonVariableDeclaration.Log.WriteMessage("ResponseManager.SendOpenPollingMessageToBase - Exception: " & ex.Message & "      Details" & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.SendOpenPollingMessageToBase - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Flips the shared HideShowControlBarSetting between Show and Hide, then calls
    ''' HideOrShowControlBar. The comparison is ordinal and case-sensitive, so any value other than
    ''' exactly Show, including an unexpected one, becomes Show.
    ''' </summary>
    Private Sub HideOrShowControlBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HideOrShowControlBarToolStripMenuItem.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.HideOrShowControlBarToolStripMenuItem_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If CommonVariableDeclaration.HideShowControlBarSetting.Equals("Show") Then
                CommonVariableDeclaration.HideShowControlBarSetting = "Hide"
            Else
                CommonVariableDeclaration.HideShowControlBarSetting = "Show"
            End If

            ' The setting is stored before this call, so the call runs with the new value already
            ' in place.
            HideOrShowControlBar()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.HideOrShowControlBarToolStripMenuItem_Click - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' End is logged in Finally, so it is written whether or not the toggle threw.
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.HideOrShowControlBarToolStripMenuItem_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

End Class
