' Handles the add-in's ribbon actions in PowerPoint: changing the chart type of the current slide,
' converting a plain slide into an add-in slide, and inserting slides of several kinds. Slide
' insertion goes either through InsertNewSlide, which asks SlideFactory for a slide object by type
' key and calls CreateSlide, or through a modal dialog that is created on demand and released in a
' Finally block. The chart type change first records the choice in a per-presentation slide
' settings table in GlobalDataSet and then calls ChartHelper.ChangeChartType. Every handler logs
' its start and end through Log.WriteMessage, but handlers differ in whether a caught exception is
' rethrown or only logged.
Option Explicit On

Imports Microsoft.Office.Tools.Ribbon

Partial Public Class ThisAddIn

#Region " Ribbon "
    'This method is used to change the graph type of the currently selected graph slide.
    Public Sub ChangeGraphTypeButton(ByVal chartType As String)
        Dim presentationID As String = String.Empty
        Dim slideSettingsDataTable As String = String.Empty
        Dim presentationSettingsDataTable As String = String.Empty
        Dim whereClause As String = String.Empty
        ' drSlideSetting is reused: first for the ChartType row of the slide, then for its
        ' PercentageDecimalPlaces row.
        Dim drSlideSetting As DataRow = Nothing


        ' This first Try only guards the empty-application check; with no open presentation the
        ' method returns here, and an exception is logged and execution still falls through to the
        ' second block.
        Try
            Log.WriteMessage(" Connect.ChangeGraphTypeButton - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointApplication.Presentations.Count = 0 Then
                ' Every Exit Sub in this method skips the closing "End" log line.
                Exit Sub
            End If


        Catch ex As Exception
            Log.WriteMessage(" Connect.ChangeGraphTypeButton - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Try

            ' Table names are built from the PresentationID custom document property plus a
            ' suffix, so each presentation has its own settings tables in GlobalDataSet; if the
            ' property is missing the lookup throws and the error is logged by the catch below.
            slideSettingsDataTable = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            presentationSettingsDataTable = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            Dim currentPPTSlide As Microsoft.Office.Interop.PowerPoint.Slide
            ' The eligibility checks below read PowerPointCurrentSlideObject, while the where
            ' clause and the chart call use this view slide, so both must refer to the same slide
            ' for the stored setting to match the redrawn chart.
            currentPPTSlide = PowerPointApplication.ActiveWindow.View.Slide
            ' For a slide whose SlideID tag is 12 this gives slideID='12', which is reused below
            ' for the PercentageDecimalPlaces lookup.
            whereClause = String.Format("slideID='{0}'", currentPPTSlide.Tags("SlideID"))


            ' Only these four slide names accept a graph type; any other name, including a slide
            ' with no SlideName tag, gets the message and returns. Comparisons ignore case.
            If Not PowerPointCurrentSlideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso _
                                            Not PowerPointCurrentSlideObject.Tags("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso _
                                            Not PowerPointCurrentSlideObject.Tags("SlideName").Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso _
                                            Not PowerPointCurrentSlideObject.Tags("SlideName").Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then

                MsgBox("Graph Type Setting is not Applicable to this slide.", MsgBoxStyle.Information, APPLICATION_NAME)
                Exit Sub
            ElseIf PowerPointCurrentSlideObject.Tags("SlideName").Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso _
           Not chartType.Equals("Vertical", StringComparison.CurrentCultureIgnoreCase) AndAlso Not chartType.Equals("Horizontal", StringComparison.CurrentCultureIgnoreCase) AndAlso Not chartType.Equals("Pie", StringComparison.CurrentCultureIgnoreCase) Then
                ' A Comparing Responses slide accepts only Vertical, Horizontal or Pie; any other
                ' chart type string is refused here.
                MsgBox("Graph Type Setting is not Applicable to this slide.", MsgBoxStyle.Information, APPLICATION_NAME)
                Exit Sub
            ElseIf PowerPointCurrentSlideObject.Tags("SlideName").Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso PowerPointCurrentSlideObject.Tags("ShowGraph").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                ' A Focus slide whose ShowGraph tag is "No" has no graph, so the change is
                ' refused.
                MsgBox("Graph Type Setting is not Applicable to this slide.", MsgBoxStyle.Information, APPLICATION_NAME)
                Exit Sub
            ElseIf ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) Then
                ' Because the first branch already refused unlisted names, this check only refuses
                ' election slides that carry one of the four accepted names.
                MsgBox("Graph Type Setting is not Applicable to this slide.", MsgBoxStyle.Information, APPLICATION_NAME)
                Exit Sub
            End If

            ' Unlike the checks above this comparison is case-sensitive, so a stored "pie" against
            ' a requested "Pie" does not return early and the change goes ahead.
            If currentPPTSlide.Tags("ChartType").Equals(chartType) Then
                Exit Sub
            End If

            ' If the slide has no ChartType row yet, a new detached row is built; otherwise the
            ' existing row is edited in place.
            If GlobalDataSet.Tables(slideSettingsDataTable).Select("slideID='" & PowerPointCurrentSlideObject.Tags("SlideID") & "' and SettingName='ChartType'").Length = 0 Then
                drSlideSetting = GlobalDataSet.Tables(slideSettingsDataTable).NewRow()
                drSlideSetting.Item("slideID") = PowerPointCurrentSlideObject.Tags("SlideID")
                drSlideSetting.Item("SettingName") = "ChartType"
            Else
                drSlideSetting = GlobalDataSet.Tables(slideSettingsDataTable).Select("slideID='" & PowerPointCurrentSlideObject.Tags("SlideID") & "' and SettingName='ChartType'")(0)
            End If
            drSlideSetting("SettingValue") = chartType
            ' The same query is run again: a new row is still detached and not found, so it is
            ' added now; an existing row is found and is not added twice.
            If GlobalDataSet.Tables(slideSettingsDataTable).Select("slideID='" & PowerPointCurrentSlideObject.Tags("SlideID") & "' and SettingName='ChartType'").Length = 0 Then
                GlobalDataSet.Tables(slideSettingsDataTable).Rows.Add(drSlideSetting)
            End If

            Dim PercentageDecimalPlaces As String = String.Empty

            ' A slide-level PercentageDecimalPlaces setting takes precedence; otherwise the value
            ' comes from the first row of the presentation settings table, which throws if that
            ' table is empty.
            If GlobalDataSet.Tables(slideSettingsDataTable).Select(whereClause & " and SettingName='PercentageDecimalPlaces'").Length > 0 Then
                drSlideSetting = GlobalDataSet.Tables(slideSettingsDataTable).Select(whereClause & " and SettingName='PercentageDecimalPlaces'")(0)
                PercentageDecimalPlaces = drSlideSetting("SettingValue").ToString()
            Else
                PercentageDecimalPlaces = GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("PercentageDecimalPlaces").ToString()
            End If

            ' The shared PublicFunctions instance is created only on first use and then kept.
            If _publicFunctionsObject Is Nothing Then _publicFunctionsObject = New PublicFunctions
            CommonVariableDeclaration.MessageCounterInteger = 1
            ' The chart is changed by PowerPoint's numeric SlideID of the view slide, while the
            ' settings rows are keyed by the SlideID tag.
            ChartHelper.ChangeChartType(currentPPTSlide.SlideID, chartType)
        Catch ex As Exception
            ' Errors here are only logged; the ribbon caller sees no exception and the settings
            ' row may already have been changed.
            Log.WriteMessage(" Connect.ChangeGraphTypeButton - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.ChangeGraphTypeButton - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to convert Slide to EZVOTE Slide
    Public Sub ConvertToGFSlide()
        Try
            Log.WriteMessage(" Connect.ConvertToGFSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim defaultSlideObject As DefaultSlide
            Dim currentSlide As Microsoft.Office.Interop.PowerPoint.Slide
            ' With no open presentation the method does nothing; with no slide it logs and
            ' returns.
            If PowerPointWrapper.IsPresentationExist() Then
                If Not PowerPointWrapper.IsSlideExistInActivePresentation() Then
                    Log.WriteMessage(" Connect.ConvertToGFSlide - Exit in Middle 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Exit Sub
                Else
                    ' The factory returns the generic slide object, which is cast to DefaultSlide
                    ' so QuestionText and AnswerText can be set.
                    defaultSlideObject = CType(SlideFactory.GetSlideObject("DefaultSlide"), DefaultSlide)
                    currentSlide = PowerPointApplication.ActiveWindow.View.Slide

                    ' Only slides with the Object or Text layout can be converted; any other
                    ' layout is refused with a message.
                    If currentSlide.Layout <> Microsoft.Office.Interop.PowerPoint.PpSlideLayout.ppLayoutObject And currentSlide.Layout <> Microsoft.Office.Interop.PowerPoint.PpSlideLayout.ppLayoutText Then
                        MessageBox.Show("Cannot convert current slide to " + CommonVariableDeclaration.APPLICATION_NAME + " slide.", CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Log.WriteMessage(" Connect.ConvertToGFSlide - Exit in Middle 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Exit Sub
                    End If
                    ' A slide that already has a SlideName tag is treated as an existing add-in
                    ' slide and is left unchanged without a message.
                    If Not String.IsNullOrEmpty(currentSlide.Tags("SlideName")) Then
                        Log.WriteMessage(" Connect.ConvertToGFSlide - Exit in Middle 3: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Exit Sub
                    End If

                    Dim counter As Integer = 0
                    Dim answerText As String = ""
                    Dim questionText As String = ""
                    ' The first shape's text becomes the question and the second shape is parsed
                    ' into answer options; shapes after the second are ignored. For a title plus
                    ' bulleted body, the title is the question and the body gives the answers.
                    For Each oSh As Microsoft.Office.Interop.PowerPoint.Shape In currentSlide.Shapes
                        If counter = 0 Then
                            questionText = oSh.TextFrame.TextRange.Text
                        ElseIf counter = 1 Then
                            answerText = Common_Functions.GetAnswerOptionsStringFromShape(oSh)
                        End If
                        counter += 1
                    Next
                    ' A slide with fewer than two shapes, or whose second shape yields no options,
                    ' ends here.
                    If String.IsNullOrEmpty(answerText) Then
                        MessageBox.Show("There is no answer in the field.", CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Log.WriteMessage(" Connect.ConvertToGFSlide - Exit in Middle 4: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Exit Sub
                    End If
                    defaultSlideObject.QuestionText = questionText
                    defaultSlideObject.AnswerText = answerText
                    ' The source layout is stored in the shared convertingSlideLayout field before
                    ' CreateSlide runs, so it holds this slide's layout while the new slide is
                    ' built.
                    convertingSlideLayout = currentSlide.Layout
                    defaultSlideObject.CreateSlide()
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.ConvertToGFSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Unlike the insert wrappers, this handler rethrows after logging, so the error
            ' reaches the ribbon caller.
            Throw ex
        Finally
            ' This Finally entry is written on every path, including the early exits, whereas the
            ' "End" line below is written only on normal completion.
            Log.WriteMessage("Convert To EZ-VOTE Slide", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.ConvertToGFSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert new slide through Ribbon
    Public Sub InsertSlide()
        Try
            Log.WriteMessage(" Connect.InsertSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' InsertNewSlide already logs and swallows its own errors, so this catch only sees
            ' failures outside that call.
            InsertNewSlide("DefaultSlide")

        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert new Multi Vote slide through Ribbon
    Public Sub InsertMultiVoteSlide()
        Try
            Log.WriteMessage(" Connect.InsertMultiVoteSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                ' The dialog is created only when the field is empty; an existing instance is
                ' reused.
                If IsNothing(multiVoteSlideDialogObject) Then
                    multiVoteSlideDialogObject = New MultiVoteSlideDialog()
                End If
                ' Shown modally with OwnerForMultiVoteSlide as its owner window, so this call
                ' blocks until the dialog closes.
                multiVoteSlideDialogObject.ShowDialog(OwnerForMultiVoteSlide)
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertMultiVoteSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw ex
        Finally
            ' The dialog is released after every show, whether it succeeded or threw.
            Common_Functions.ReleaseObject(multiVoteSlideDialogObject)
        End Try
        Log.WriteMessage(" Connect.InsertMultiVoteSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert Yes No Slide through Ribbon
    Public Sub InsertYesNoSlide()
        Try
            Log.WriteMessage(" Connect.InsertYesNoSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' "YesNoSlide" must match the key that SlideFactory resolves; errors are logged and
            ' not rethrown.
            InsertNewSlide("YesNoSlide")
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertYesNoSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertYesNoSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert True False Slide through Ribbon
    Public Sub InsertTrueFalseSlide()
        Try
            Log.WriteMessage(" Connect.InsertTrueFalseSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' "TrueFalseSlide" is the factory key for this slide type.
            InsertNewSlide("TrueFalseSlide")
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertTrueFalseSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertTrueFalseSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert Like Art Scale Slide through Ribbon
    Public Sub InsertLikeArtScaleSlide()
        Try
            Log.WriteMessage(" Connect.InsertLikeArtScaleSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The factory key is "LikertScaleSlide", which is spelled differently from this
            ' method's name; the key, not the method name, must match SlideFactory.
            InsertNewSlide("LikertScaleSlide")
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertLikeArtScaleSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertLikeArtScaleSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert Fastest Responder Slide through Ribbon
    Public Sub InsertFastestResponderSlide()
        Try
            Log.WriteMessage(" Connect.InsertFastestResponderSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' "FastestResponderSlide" is the factory key for this slide type.
            InsertNewSlide("FastestResponderSlide")
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertFastestResponderSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertFastestResponderSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert Focus Slide through Ribbon
    Public Sub InsertFocusSlide()
        Try
            Log.WriteMessage(" Connect.InsertFocusSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If IsNothing(focusSlideObject) Then
                    focusSlideObject = New FocusSlideDialog()
                End If
                ' The Focus dialog is owned by OwnerForComparingResponsesSlide rather than a
                ' window of its own.
                focusSlideObject.ShowDialog(OwnerForComparingResponsesSlide)
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertFocusSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw ex
        Finally
            ' Released after every show, including when ShowDialog throws and the exception is
            ' rethrown.
            Common_Functions.ReleaseObject(focusSlideObject)
        End Try
        Log.WriteMessage(" Connect.InsertFocusSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert Texting Slide through Ribbon
    Public Sub InsertTextingSlide()
        Try
            Log.WriteMessage(" Connect.InsertTextingSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                If IsNothing(textingSlideObject) Then
                    textingSlideObject = New TextingSlideDialog()
                End If
                ' Unlike the other dialogs, this one is shown without an owner window.
                textingSlideObject.ShowDialog()
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertTextingSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw ex
        Finally
            ' Released after every show, including when ShowDialog throws.
            Common_Functions.ReleaseObject(textingSlideObject)
        End Try
        Log.WriteMessage(" Connect.InsertTextingSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert Team Scoring Slide through Ribbon
    Public Sub InsertTeamScoringSlide()
        Try
            Log.WriteMessage(" Connect.InsertTeamScoringSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' "TeamScoringSlide" is the factory key for this slide type.
            InsertNewSlide("TeamScoringSlide")
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertTeamScoringSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertTeamScoringSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert Leading Participant Slide through Ribbon
    Public Sub InsertLeadingParticipantSlide()
        Try
            Log.WriteMessage(" Connect.InsertLeadingParticipantSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' "LeadingParticipantSlide" is the factory key for this slide type.
            InsertNewSlide("LeadingParticipantSlide")

        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertLeadingParticipantSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertLeadingParticipantSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    'This method is used to insert new slide through Ribbon
    Public Sub InsertNewSlide(ByVal slideType As String)
        Try
            Log.WriteMessage(" Connect.InsertNewSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                ' The factory resolves the slide type string to a slide object, and CreateSlide
                ' builds the slide; with no open presentation nothing is created.
                SlideFactory.GetSlideObject(slideType).CreateSlide()
            End If
        Catch ex As Exception
            ' Failures from the factory or CreateSlide are logged here and never reach the ribbon
            ' wrappers.
            Log.WriteMessage(" Connect.InsertNewSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InsertNewSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region
End Class
