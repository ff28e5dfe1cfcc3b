' Handles PowerPoint application events and keeps the add-in's in-memory question, answer and team
' data in step with what is on the current slide. Double-clicking one of the named poll shapes
' opens the settings dialog for the active presentation. Closing a presentation waits for
' auto-recovery, may ask about saving, and removes stored data. The update methods compare the
' slide's question and answer text with what GetQuestion and GetAnswerList return, then edit the
' shared lstQuestions and lstAnswers lists. When the current slide is the one used for team
' identification, UpdateTeamSettings copies that text into GlobalDataSet tables keyed by the
' PresentationID custom property.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Threading
Imports System.IO
Imports System.runtime.InteropServices
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports System.Xml.XPath
Imports System.Diagnostics
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Tools
Imports Microsoft.VisualBasic
Imports System.Timers
Imports System.Data.SqlClient
Imports System.Drawing.Text

Imports System.Windows

Imports Microsoft.Office.Interop.Excel


Imports System.Threading.Timer
Imports System.Security.Cryptography

Imports System.ServiceProcess
Imports System.Windows.Threading
Imports UI.CommonVariableDeclaration
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports UI.TalronoEnum
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports System.Data.OleDb


<StartupObject(0), System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    ''' <summary>
    ''' Selections of whole slides are ignored. A double-click on the shape named Q&amp;A_Charts
    ''' shows a Yes/No warning first, with "EZ-VOTE" in the resource text replaced by
    ''' APPLICATION_NAME, and opens settings only on Yes. The other listed shape names open settings
    ''' without asking. After the dialog closes, Esc and Unselect drop the selection.
    ''' </summary>
    Private Sub PowerPointApplication_WindowBeforeDoubleClick(ByVal Sel As Microsoft.Office.Interop.PowerPoint.Selection, ByRef cancel As Boolean) Handles Application.WindowBeforeDoubleClick
        Try
            Log.WriteMessage(" Connect.PowerPointApplication_WindowBeforeDoubleClick - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If (Sel.Type <> PowerPoint.PpSelectionType.ppSelectionSlides) Then
                If Sel.ShapeRange.Name.Equals("Q&A_Charts") Then
                    If MessageBox.Show(My.Resources.StopDirectEditOfCharts.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                        ' The dialog is keyed by the PresentationID custom property. If that
                        ' property is missing, the read throws and the catch below logs it.
                        Dim Settings As New NewSettingsDialog(Me.PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value)
                        Settings.ShowDialog()
                        SendKeys.Send("{Esc}")
                        Sel.Unselect()
                    End If ' End of If stmt of Yes button click

                Else
                    ' Split returns a new 15-element array that replaces the 16-slot one, so the
                    ' loop covers exactly the 15 names, from CountDownClock at index 0 to
                    ' ResponseTable at 14. The names are distinct, so one shape name can match at
                    ' most one entry.
                    Dim shapeNames(15) As String
                    shapeNames = Split("CountDownClock,ResponseCounter,AnswerNowIndicator,Q&A_answers,AnswerImage1,AnswerImage2,AnswerImage3,AnswerImage4,AnswerImage5,AnswerImage6,AnswerImage7,AnswerImage8,AnswerImage9,AnswerImage10,ResponseTable", ",")
                    For index As Integer = 0 To shapeNames.Length - 1
                        If Sel.ShapeRange.Name = shapeNames(index) Then
                            Dim Settings As New NewSettingsDialog(Me.PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value)
                            Settings.ShowDialog()
                            SendKeys.Send("{Esc}")
                            Sel.Unselect()
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_WindowBeforeDoubleClick - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        ' This is written after the Try, so the end message is logged on both the normal path and
        ' the exception path.
        Log.WriteMessage(" Connect. - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' The order is: wait for auto-recovery, read the flags and ID, offer to save existing
    ''' presentations, delete the temporary save file, handle the app-data file, then either prompt
    ''' for unsaved new presentations or clear and delete the stored data.
    ''' </summary>
    Private Sub PowerPointApplication_PresentationClose(ByVal Pres As Microsoft.Office.Interop.PowerPoint.Presentation) Handles Application.PresentationClose
        Dim PresentationID As String = String.Empty
        Dim Result As DialogResult
        Dim waitingIndex As Integer
        Dim isExistingPresentation As Boolean
        Try
            Log.WriteMessage(" Connect.PowerPointApplication_PresentationClose - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' This blocks for at most about 10 seconds, as ten 1000 ms sleeps. After the tenth try
            ' the close goes on even if IsAutoRecoveryRunning is still set.
            While IsAutoRecoveryRunning And waitingIndex < 10
                System.Threading.Thread.Sleep(1000)
                waitingIndex += 1
            End While
            isExistingPresentation = False

            ' Errors reading IsExistingPresentation are swallowed, so a missing or unreadable
            ' value leaves the presentation treated as new.
            Try
                If (IsPresCustomPropertyExists(Pres, "IsExistingPresentation")) Then
                    If (CStr(Pres.CustomDocumentProperties("IsExistingPresentation").Value).Equals("Yes", StringComparison.CurrentCultureIgnoreCase)) Then
                        isExistingPresentation = True
                    End If
                End If
            Catch
            End Try

            ' This is read outside the inner Try. If the property is missing, control jumps to the
            ' outer catch, which skips every prompt and cleanup below and only resets
            ' IsSaveRequired.
            PresentationID = Pres.CustomDocumentProperties("PresentationID").value

            ' For an existing presentation with unsaved changes, Yes saves it. No marks it Saved
            ' so PowerPoint does not prompt again. Cancel sends Esc. The choice stays in Result
            ' for the Else branch further down.
            If isExistingPresentation AndAlso Pres.Saved = MsoTriState.msoFalse Then
                Result = MessageBox.Show("Want to save the changes to " & Pres.Name & "?", APPLICATION_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If Result = Forms.DialogResult.Yes Then
                    Pres.Save()
                ElseIf Result = Forms.DialogResult.No Then
                    Pres.Saved = MsoTriState.msoCTrue
                Else
                    SendKeys.Send("{ESC}")
                End If
            End If
            ' The file at PRESENTATIONSAVEPATH is removed on every close that gets this far,
            ' whatever was answered above.
            If System.IO.File.Exists(PRESENTATIONSAVEPATH) Then
                IO.File.Delete(PRESENTATIONSAVEPATH)
            End If
            ' IsSaveRequired is True only while Pres.Save() runs for the file matching
            ' AppDataFileName. It is reset to False straight afterwards on every path through this
            ' block.
            If Not String.IsNullOrEmpty(AppDataFileName) Then
                If Pres.FullName = AppDataFileName Then
                    Result = MessageBox.Show("Do you want to save the changes you made to " & Pres.Name & "?", APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If Result = Windows.Forms.DialogResult.Yes Then
                        IsSaveRequired = True
                        Pres.Save()
                    End If
                End If
                IsSaveRequired = False
            End If
            ' This prompt covers presentations with unsaved changes that were never written to
            ' disk, which have an empty Path. Yes saves and clears the active data. Cancel sends
            ' Esc and keeps everything.
            If Pres.Saved = MsoTriState.msoFalse AndAlso String.IsNullOrEmpty(Pres.Path) Then
                Result = MessageBox.Show("Want to save the changes to " & Pres.Name & "?", APPLICATION_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If Result = Forms.DialogResult.Yes Then
                    Pres.Save()
                    ClearActivePresentationData()
                ElseIf Result = Forms.DialogResult.No Then
                    ' On No, isPresClosedFlag is set, and active data is cleared unless
                    ' isPresSaveRequiredFlag is set. The stored data for this PresentationID and
                    ' file is then deleted, and Saved is forced so PowerPoint does not ask again.
                    isPresClosedFlag = True
                    If (Not isPresSaveRequiredFlag) Then
                        ClearActivePresentationData()
                    End If
                    Dim dm = New DataSavingManger()
                    dm.DeleteFile(PresentationID, Pres.FullName)
                    ReleaseObject(dm)
                    Pres.Saved = MsoTriState.msoCTrue
                Else
                    SendKeys.Send("{ESC}")
                End If
            Else
                ' Result still holds the answer from any earlier prompt in this call, or
                ' DialogResult.None if none was shown. For example, Cancel at the first prompt on
                ' an existing file keeps all data. A close with no prompt at all clears the active
                ' data and deletes the stored file.
                If Result = Windows.Forms.DialogResult.Cancel Then
                Else
                    ClearActivePresentationData()
                    Dim dm = New DataSavingManger()
                    dm.DeleteFile(PresentationID, Pres.FullName)
                    ReleaseObject(dm)
                End If
            End If
        Catch ex As Exception
            IsSaveRequired = False
            Log.WriteMessage(" Connect.PowerPointApplication_PresentationClose - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.PowerPointApplication_PresentationClose - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' The chart is out of place in two cases. For a Horizontal ChartType tag, its top must sit
    ''' exactly 25 points above the answers shape: with answers at top 200, the chart must be at
    ''' 175, so a chart at 180 triggers a fix. In every other case, including Horizontal with a
    ''' matching top, the left edges of the two shapes must be equal.
    ''' </summary>
    Private Sub reAdjustQAChart()
        Try
            Log.WriteMessage(" Connect.reAdjustQAChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim isChartPosisonNeedsToBeChanged As Boolean = False
            If PowerPointCurrentSlideObject.Tags.Item("ChartType").Equals("Horizontal", StringComparison.CurrentCultureIgnoreCase) AndAlso PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Top <> PowerPointCurrentSlideObject.Shapes("Q&A_answers").Top - 25.0F Then
                isChartPosisonNeedsToBeChanged = True
            ElseIf PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Left <> PowerPointCurrentSlideObject.Shapes("Q&A_answers").Left Then
                isChartPosisonNeedsToBeChanged = True
            End If
            If isChartPosisonNeedsToBeChanged Then
                Try
                    ' A failed Select is only logged. The repositioning below still runs.
                    PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Select(MsoTriState.msoTrue)
                Catch ex As Exception
                    Log.WriteMessage(" Connect.reAdjustQAChart - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try

                ' The selection-change handler is run with Nothing, so any repositioning comes
                ' from its own logic for the current selection. After it, the selection is
                ' dropped, AnswerOptionsCount is set to -1 and Esc is sent.
                Me.PowerPointApplication_WindowSelectionChange(Nothing)

                PowerPointApplication.ActiveWindow.Selection.Unselect()

                AnswerOptionsCount = -1
                SendKeys.Send("{Esc}")
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.reAdjustQAChart - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Connect.reAdjustQAChart - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Public Sub reAdjustCompareResponseChart()
        Try
            Log.WriteMessage(" Connect.reAdjustCompareResponseChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Unlike reAdjustQAChart, this runs the selection-change handler with no position
            ' check first.
            Call Me.PowerPointApplication_WindowSelectionChange(Nothing)
            SendKeys.Send("{Esc}")
        Catch ex As Exception
            Log.WriteMessage(" Connect.reAdjustCompareResponseChart - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.reAdjustCompareResponseChart - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub UpdateQuestionsTableOnQuestionChanging()
        Try
            Log.DoLogging(" Connect.UpdateQuestionsTableOnQuestionChanging - Start: ")
            Dim questionReadFromDataBase As Question = New Question()
            ' The stored question is looked up from the slide's SlideId tag and the active
            ' presentation ID. It is then compared with the current text of the Q&A_questions
            ' shape.
            questionReadFromDataBase = GetQuestion(PowerPointCurrentSlideObject.Tags.Item("SlideId"), PowerPointWrapper.GetActivePresentationID())
            If questionReadFromDataBase.questionText.Equals(PowerPointCurrentSlideObject.Shapes("Q&A_questions").TextFrame.TextRange.Text) Then
                'Noting Changed with question
            Else
                'Question is changed
                If lstQuestions.Remove(questionReadFromDataBase) Then
                    ' The text is replaced only if Remove found the question in lstQuestions,
                    ' which depends on how Question defines equality. Even when nothing is
                    ' replaced, team settings are still refreshed below.
                    questionReadFromDataBase.questionText = PowerPointCurrentSlideObject.Shapes("Q&A_questions").TextFrame.TextRange.Text
                    lstQuestions.Add(questionReadFromDataBase)
                End If
                ' False makes UpdateTeamSettings refresh only the team identification label with
                ' the new question title.
                UpdateTeamSettings(False)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateQuestionsTableOnQuestionChanging - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.DoLogging(" Connect.UpdateQuestionsTableOnQuestionChanging - End ")
        End Try

    End Sub

    Public Sub updateAnswerTableOnAnswerOptionsChanging()
        Try
            Log.DoLogging(" Connect.updateAnswerTableOnAnswerOptionsChanging - Start: ")
            ' This is a logging wrapper, so other code can trigger answer reconciliation without
            ' reaching the private method.
            UpdateAnsweTableAccordingly()
        Catch ex As Exception
            Log.WriteMessage(" Connect.updateAnswerTableOnAnswerOptionsChanging - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.DoLogging(" Connect.updateAnswerTableOnAnswerOptionsChanging - End: ")
        End Try

    End Sub

    ''' <summary>
    ''' On the sign-in slide, questionNumber stays -1, so every stored answer counts as at or above
    ''' it and is marked for removal. Otherwise questionNumber is the number of options in the
    ''' Q&amp;A_answers shape.
    ''' </summary>
    Private Sub UpdateAnsweTableAccordingly()
        Dim answerId As String = String.Empty
        Dim questionNumber As Integer = -1
        Dim isTableUpdateRequired As Boolean = False
        Try
            Log.DoLogging(" Connect.UpdateAnsweTableAccordingly - Start: ")
            If (Not PowerPointCurrentSlideObject.Tags("SlideName").Equals("SignInSlide", StringComparison.InvariantCultureIgnoreCase)) Then
                questionNumber = getAnswerOptionCount(PowerPointCurrentSlideObject.Shapes("Q&A_answers"))
            End If
            Dim IsRowsPresent As Boolean = False
            Dim lstAnswersFromDB As List(Of Answer) = GetAnswerList(PowerPointCurrentSlideObject.Tags.Item("SlideID"), PowerPointWrapper.GetActivePresentationID())
            Dim lstAnswersToBeRemoved As New List(Of Answer)
            IsRowsPresent = lstAnswersFromDB.Count > 0
            Try
                If (IsRowsPresent) Then
                    For Each answerItem As Answer In lstAnswersFromDB
                        Dim answerNum As String = answerItem.answerID
                        ' answerID is a string and is compared numerically with questionNumber.
                        ' With 4 options on the slide and stored IDs 0 to 5, IDs 4 and 5 are
                        ' removed, and IDs 0 to 3 are checked against answerOptionsText.
                        If answerNum >= questionNumber Then
                            lstAnswersToBeRemoved.Add(answerItem)
                            isTableUpdateRequired = True
                        Else
                            ' Entries of answerOptionsText that are Nothing are skipped. A changed
                            ' text is written onto the Answer object returned by GetAnswerList.
                            If Not answerOptionsText(CInt(answerNum)) Is Nothing Then
                                If (Not answerOptionsText(CInt(answerNum)).Equals(answerItem.answerText)) Then
                                    answerItem.answerText = answerOptionsText(CInt(answerNum))
                                    isTableUpdateRequired = True
                                End If
                            End If
                        End If
                    Next

                    For Each answerToRemove As Answer In lstAnswersToBeRemoved
                        ' Removal works on the shared lstAnswers, so it depends on Answer equality
                        ' matching the objects loaded from the database.
                        lstAnswers.Remove(answerToRemove)
                    Next

                    ' Missing options are added, counting from the stored count rather than from
                    ' the count left after removal. With 2 stored answers and 5 options, indexes
                    ' 2, 3 and 4 are added. Each gets isCorrect "None", point value "0" and
                    ' trimmed option text.
                    If questionNumber > (lstAnswersFromDB.Count) Then
                        For index As Integer = lstAnswersFromDB.Count To questionNumber - 1
                            Dim newAnswer As Answer = New Answer()
                            newAnswer.answerID = index.ToString()
                            newAnswer.isCorrect = "None"
                            newAnswer.pointValue = "0"
                            newAnswer.answerText = answerOptionsText(index)
                            newAnswer.answerText = TrimText(newAnswer.answerText)
                            newAnswer.slideID = PowerPointCurrentSlideObject.Tags.Item("SlideID")
                            newAnswer.PresentationID = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value
                            lstAnswers.Add(newAnswer)
                            isTableUpdateRequired = True
                        Next
                    End If
                Else
                    ' With no stored answers, only the slide ID to presentation link is saved
                    ' through CreateDataTableObject. The team table is still marked for an update.
                    CreateDataTableObject.SaveSlideIDQuestionID(PowerPointCurrentSlideObject.SlideID, PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value)
                    isTableUpdateRequired = True
                End If
            Catch ex As Exception
                ' This inner catch keeps a failure in the loops from skipping the team-settings
                ' update, if a change was already flagged.
                Log.WriteMessage(" Connect.UpdateAnsweTableAccordingly - ForEach Loop Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            End Try

            If isTableUpdateRequired Then
                ' True makes UpdateTeamSettings copy the answer texts into the team names, not the
                ' question title.
                UpdateTeamSettings(True)
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateAnsweTableAccordingly - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.DoLogging(" Connect.UpdateAnsweTableAccordingly - End: ")
        End Try
    End Sub

    ''' <summary>
    ''' Only row 0 of the table named PresentationID plus "_PresentationSettingsDataTable" is used.
    ''' Nothing changes unless teamIdentificationType is "Question Slide", compared without case,
    ''' and questionSlideID equals the current slide's SlideID.
    ''' </summary>
    Private Sub UpdateTeamSettings(ByVal IsAnswerTextUpdated As Boolean)
        Try
            Log.WriteMessage(" Connect.UpdateTeamSettings - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim presName As String = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString
            Dim teamSettingsTableName As String = presName & "_PresentationSettingsDataTable"
            If GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamIdentificationType").ToString.Equals("Question Slide", StringComparison.CurrentCultureIgnoreCase) Then
                If GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("questionSlideID").ToString.Equals(PowerPointCurrentSlideObject.SlideID.ToString()) Then
                    Dim questionTitle As String = PowerPointCurrentSlideObject.Shapes("Q&A_questions").TextFrame.TextRange.Text
                    If (IsAnswerTextUpdated) Then
                        ' The first ten entries of answerOptionsText go into teamName1 to
                        ' teamName10. If the array is shorter, the assignments stop at the first
                        ' bad index and the catch logs it. AcceptChanges then marks the row as
                        ' unchanged.
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName1") = answerOptionsText(0)
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName2") = answerOptionsText(1)
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName3") = answerOptionsText(2)
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName4") = answerOptionsText(3)
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName5") = answerOptionsText(4)
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName6") = answerOptionsText(5)
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName7") = answerOptionsText(6)
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName8") = answerOptionsText(7)
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName9") = answerOptionsText(8)
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamName10") = answerOptionsText(9)
                        GlobalDataSet.Tables(teamSettingsTableName).AcceptChanges()

                        Dim teamNameTable = String.Format("{0}{1}", presName, "_TeamNamesTable")
                        ' The per-presentation _TeamNamesTable is optional. When it exists, Team1
                        ' to Team10 of its first row get the same ten option texts as the settings
                        ' row.
                        If GlobalDataSet.Tables(teamNameTable) IsNot Nothing Then
                            If GlobalDataSet.Tables(teamNameTable).Rows.Count = 0 Then
                                GlobalDataSet.Tables(teamNameTable).NewRow()
                            Else
                                Dim teamRow As DataRow = GlobalDataSet.Tables(teamNameTable).Rows(0)
                            End If

                            With GlobalDataSet.Tables(teamNameTable).Rows(0)
                                .Item("Team1") = answerOptionsText(0)
                                .Item("Team2") = answerOptionsText(1)
                                .Item("Team3") = answerOptionsText(2)
                                .Item("Team4") = answerOptionsText(3)
                                .Item("Team5") = answerOptionsText(4)
                                .Item("Team6") = answerOptionsText(5)
                                .Item("Team7") = answerOptionsText(6)
                                .Item("Team8") = answerOptionsText(7)
                                .Item("Team9") = answerOptionsText(8)
                                .Item("Team10") = answerOptionsText(9)
                            End With
                            GlobalDataSet.Tables(teamNameTable).AcceptChanges()
                        End If
                    Else
                        ' The label is the slide index, a period and the question text. For
                        ' example, slide 3 titled "Pick your team" becomes "3. Pick your team".
                        GlobalDataSet.Tables(teamSettingsTableName).Rows(0)("teamIdentificationItem") = PowerPointCurrentSlideObject.SlideIndex.ToString & ". " & questionTitle
                        GlobalDataSet.Tables(teamSettingsTableName).AcceptChanges()
                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateTeamSettings - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.UpdateTeamSettings - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub
End Class
