' Builds and clears the add-in's in-memory poll data for PowerPoint presentations and reacts to
' the application's close and before-save events. The populate methods walk the polling slides,
' add Question and Answer entries to lstQuestions and lstAnswers tagged with the active
' presentation's ID, and reset each slide's counters and chart. The clear methods drop list
' entries and data-table records for presentations other than the active one, or wipe responses
' and scores. Before a save, IsSavedAsPresentation compares the stored full name in
' dictPresentsFullName with the current one; on a change, AssignNewIDToSavedAsPresentation gives
' the presentation a new ID and rebuilds its tables. Each method catches its own exceptions and
' logs them instead of rethrowing.
Imports SysTools = System.Windows.Forms
Imports System.Data.SqlClient
Imports Microsoft.Office.Core
Imports System
Imports Microsoft.Office.Interop
Imports System.Drawing
Imports System.Text.RegularExpressions

Partial Public Class ThisAddIn

#Region "Private Methods"

    ''' <summary>
    ''' It Populates question object in "lstQuestions" list object and reset resposes, scores and chart to default blank state.
    ''' </summary>
    ''' <param name="Pres">Presentation object</param>
    ''' <remarks></remarks>
    Private Sub PopulateQuestionsList(ByRef Pres As PowerPoint.Presentation)

        Dim objQ As Question
        Dim PresentationID As String = Nothing
        Dim objResponseCounter As ResponseCounter = Nothing

        Try

            Log.WriteMessage(" Connect.PopulateQuestionsList - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' The ID is read once from the active presentation, not from Pres, so every Question
            ' added in this call carries the same PresentationID.
            PresentationID = PowerPointWrapper.GetActivePresentationID()

            For Each slide As PowerPoint.Slide In Pres.Slides

                ' Only slides that pass both checks produce a Question and get reset; all other
                ' slides are left untouched.
                If IsEZVoteSlide(slide) = True AndAlso IsPollingSlide(slide) = True Then
                    objQ = New Question

                    objQ.slideID = slide.Tags("SlideID")
                    objQ.slideType = slide.Tags("SlideName")
                    ' The question text comes from the shape named "Q&A_questions"; an error here,
                    ' such as a missing shape, jumps to the Catch and ends the loop, so later
                    ' slides are neither listed nor reset.
                    objQ.questionText = slide.Shapes("Q&A_questions").TextFrame.TextRange.Text
                    objQ.PresentationID = PresentationID
                    lstQuestions.Add(objQ)

                    'chart data and responses and score need to be refreshed
                    objResponseCounter = GetResponseCounterObject()
                    ' Each listed slide has its response counter reset and its chart worksheet set
                    ' to default, so its question starts with blank results.
                    ResponseCounter.ResetResponseCounter(slide)

                    ChartHelper.SetDefaultChartWorkSheet(slide)

                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" Connect.PopulateQuestionsList - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ' objResponseCounter is still Nothing if no slide qualified.
            ReleaseObject(objResponseCounter)
        End Try
        Log.WriteMessage(" Connect.PopulateQuestionsList - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' It Populates Answer object in "lstAnswers" list object.
    ''' </summary>
    ''' <param name="Pres">Presentation object</param>
    ''' <remarks></remarks>
    Private Sub PopulateAnswersList(ByRef Pres As PowerPoint.Presentation, ByRef sFileName As String)

        Dim objA As Answer
        Dim AnswersPH As PowerPoint.Shape = Nothing

        Dim PresentationID As String = Nothing
        Try
            Log.WriteMessage(" Connect.PopulateAnswersList - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' As in PopulateQuestionsList, every Answer is tagged with the active presentation's
            ' ID.
            PresentationID = PowerPointWrapper.GetActivePresentationID()

            For Each slide As PowerPoint.Slide In Pres.Slides

                If IsEZVoteSlide(slide) = True And IsPollingSlide(slide) = True Then

                    ' The three recognized slide names all take their answers from the same
                    ' "Q&A_answers" shape.
                    If slide.Tags("SlideName").Equals("Q&A_QSlide") Or slide.Tags("SlideName").Equals("FocusSlide") Then
                        AnswersPH = slide.Shapes("Q&A_answers")

                    ElseIf slide.Tags("SlideName").Equals("RankingSlide") Then
                        AnswersPH = slide.Shapes("Q&A_answers")

                    ElseIf slide.Tags("SlideName").Equals("RatingSlide") Then
                        AnswersPH = slide.Shapes("Q&A_answers")

                    End If

                    ' Passing -1 for both start and length selects all paragraphs, and subtracting
                    ' one gives the last zero-based index; with four answer lines iparacount is 3,
                    ' the loop runs 0 to 3 and reads Paragraphs(1) to Paragraphs(4).
                    Dim iparacount As Integer = AnswersPH.TextFrame.TextRange.Paragraphs(-1, -1).Count - 1
                    For index As Integer = 0 To iparacount

                        objA = New Answer
                        ' The answer ID is the zero-based paragraph position as a string, so the
                        ' first answer line gets "0".
                        objA.answerID = index.ToString
                        ' Correctness and points are not read from the slide; every answer starts
                        ' as "None" with a point value of "0".
                        objA.isCorrect = "None"
                        objA.pointValue = "0"
                        objA.answerText = AnswersPH.TextFrame.TextRange.Paragraphs(index + 1).Text
                        objA.answerText = TrimText(objA.answerText)
                        ' The slide's SlideID tag links each answer to the Question built for the
                        ' same slide.
                        objA.slideID = slide.Tags("SlideID")
                        objA.PresentationID = PresentationID
                        lstAnswers.Add(objA)
                    Next
                End If
            Next


        Catch ex As Exception
            Log.WriteMessage(" Connect.PopulateAnswersList - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.PopulateAnswersList - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Clears all the responses and scores of the currenly open presentation.
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ClearAllResponces()

        Dim PowerPointApplicationObject As PowerPoint.Application = Nothing
        Dim oClsResponces As ClearResponses 'created object of ClearResponces class 
        ' Declared as Object, so ShowWaitMessage and EndWaitMessage are bound at run time.
        Dim objProgress As Object = Nothing
        Try

            Log.WriteMessage(" Connect.ClearAllResponces - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            oClsResponces = New ClearResponses
            objProgress = New Progress
            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ResponseGridObject = Common_Functions.GetResponseGridObject()
            ResponseCounterObject = Common_Functions.GetResponseCounterObject()
            ' The flag stops a second wait message from opening while one is shown; it is set back
            ' to False in the Finally.
            If _waitingMsgBoxShow = False Then
                _waitingMsgBoxShow = True
                objProgress.ShowWaitMessage()
            End If

            ' Scores and texting-slide data are cleared before the per-slide reset, and duplicate
            ' slide IDs are corrected only after every slide has been reset.
            oClsResponces.ClearScores()
            oClsResponces.ClearTextingSlideData(True)
            For Each slide As PowerPoint.Slide In PowerPointApplicationObject.ActivePresentation.Slides
                oClsResponces.ResetSlideObjects(slide)

                ' Texting slides are matched case-insensitively and marked as not polled, so they
                ' count as unpolled again after the clear.
                If String.Equals(slide.Tags("SlideName"), "TextingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    slide.Tags.Add("IsPolled", "No")
                End If
            Next
            oClsResponces.FindDuplicateSlideIDsAndCorrect()
        Catch ex As Exception
            objProgress.EndWaitMessage()
            Log.WriteMessage("Connect.ClearAllResponces - Exception:" & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' EndWaitMessage runs here on success and on failure, after which the helper objects
            ' are released.
            objProgress.EndWaitMessage()
            ReleaseObject(objProgress)
            ReleaseObject(ResponseGridObject)
            ReleaseObject(ResponseCounterObject)
            _waitingMsgBoxShow = False
            ' Re-running the new-presentation handler on the active presentation happens in the
            ' Finally, so it runs even when clearing failed.
            pptApplication_NewPresentation(PowerPointApplication.ActivePresentation)
            Log.WriteMessage(" Connect.ClearAllResponces - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ' Clear all data relative to current active presentation only.
    Private Sub ClearActivePresentationData()

        ' Lists are cleared before tables; each inner method catches its own errors, so a failure
        ' in the first still lets the second run.
        Try
            Log.WriteMessage(" Connect.ClearActivePresentationData - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' List Method to delete records from "ResponseSlide", "Question", "Answer" and "TeamScores" list objects
            ClearActivePresentationListsData()

            ' Data table Method to delete records from 4 data tables. This will also delete data from data base.
            ClearActivePresentationTablesData()

        Catch ex As Exception
            Log.WriteMessage("Connect.ClearActivePresentationData - Exception:" & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" Connect.ClearActivePresentationData - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ' To delete the records from 'ResponseSlide', 'Question', 'Answer' lists object 
    '' When the power point presentation loads, it DELETES records 
    '' from ResponseSlide, Answer, Question and TeamScores 
    '' which does not match with "Active Presentation" object
    '' (if PowerPointApp is kill by TaskManager in last session
    '' and reload again next time).
    Private Sub ClearActivePresentationListsData()

        Dim presentationID As String = String.Empty
        Try
            Log.WriteMessage(" Connect.ClearActivePresentationListsData - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Entries are kept only when their PresentationID equals this value; e.g. with entries
            ' tagged A, B and A and active ID A, only the B entry is removed.
            presentationID = PowerPointWrapper.GetActivePresentationID()

            'ResponseSlide list
            If lstResponseSlide IsNot Nothing AndAlso lstResponseSlide.Count > 0 Then
                lstResponseSlide.RemoveAll(Function(t) Not t.PresentationID.Equals(presentationID))
            End If

            'TeamScores list
            If lstTeamScores IsNot Nothing AndAlso lstTeamScores.Count > 0 Then
                lstTeamScores.RemoveAll(Function(t) Not t.PresentationID.Equals(presentationID))
            End If

            'Answer list
            If lstAnswers IsNot Nothing AndAlso lstAnswers.Count > 0 Then
                lstAnswers.RemoveAll(Function(t) Not t.PresentationID.Equals(presentationID))
            End If

            'Question list
            If lstQuestions IsNot Nothing AndAlso lstQuestions.Count > 0 Then
                lstQuestions.RemoveAll(Function(t) Not t.PresentationID.Equals(presentationID))
            End If

        Catch ex As Exception
            Log.WriteMessage("Connect.ClearActivePresentationListsData - Exception:" & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Connect.ClearActivePresentationListsData - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    '' To delete the records from 'datatables' object
    Private Sub ClearActivePresentationTablesData()

        Dim presentationID As String = String.Empty
        Try
            Log.WriteMessage(" Connect.ClearActivePresentationTablesData - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Records are selected by the ID of the active presentation at the time of the call.
            presentationID = PowerPointWrapper.GetActivePresentationID()

            ' Uses the current CreateDataTableObject instance, which
            ' AssignNewIDToSavedAsPresentation may have replaced.
            CreateDataTableObject.ClearDataTablesRecordsByPresentationId(presentationID)

        Catch ex As Exception
            Log.WriteMessage("Connect.ClearActivePresentationTablesData - Exception:" & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Connect.ClearActivePresentationTablesData - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    'Disable Dataset button after closing last presentation    (defect #590)
    Private Sub PowerPointApplication_PresentationCloseFinal(ByVal Pres As PowerPoint.Presentation) Handles Application.PresentationCloseFinal
        Try

            Log.WriteMessage(" Connect.PowerPointApplication_PresentationCloseFinal - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            'When last open presentation is closed set "Reset ARS Data" button to disable to avoid PowerPoint application crash (defect #590)
            Dim key As String = Pres.CustomDocumentProperties("PresentationID").value
            ' The button is disabled, and the entry removed, only when this presentation was
            ' recorded in dictCorruptPresentation.
            If dictCorruptPresentation.ContainsKey(key) Then
                dictCorruptPresentation.Remove(key)
                RaiseEvent UpdateResetARSDataButton(False)
            End If

        Catch ex As Exception
            Log.WriteMessage("Connect.PowerPointApplication_PresentationCloseFinal - Exception:" & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Connect.PowerPointApplication_PresentationCloseFinal - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub


    'This Function Will do Necessary Steps to Reperorm Saveas operation on Presentation.(Defect # 364)
    Private Sub PowerPointApplication_PresentationBeforeSave(ByVal Pres As PowerPoint.Presentation, ByRef Cancel As Boolean) Handles Application.PresentationBeforeSave

        Try
            Log.WriteMessage(" Connect.PowerPointApplication_PresentationBeforeSave - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Cancel is ByRef and may already have been set by an earlier handler; the flag
            ' records whether the save was still going ahead when this handler ran.
            isPresSaveRequiredFlag = Not Cancel
            'If Save is taking Place. Reinitilize the Presentation ID To uniquely identify all data for Active Presentation. 
            ' And also Save Working CopyPath againt PresentationID in Dictionary Presents Full Name
            If IsSavedAsPresentation(Pres) = True AndAlso shadowCopyDirtyBit = False Then
                AssignNewIDToSavedAsPresentation(Pres)
                UpdatePresentationFullNameDict(Pres.FullName)
            End If
        Catch ex As Exception
            Log.WriteMessage("Connect.PowerPointApplication_PresentationBeforeSave - Exception:" & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.PowerPointApplication_PresentationBeforeSave - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Order matters: the old ID must be read and its response-slide entries dropped before the
    ''' custom property gets a new ID, and the tables for the new ID must exist before FetchData
    ''' refills them.
    ''' </summary>
    Private Sub AssignNewIDToSavedAsPresentation(ByVal presentation As PowerPoint.Presentation)
        Dim presentationID As String = String.Empty
        Dim DataSaver As DataSavingManger = Nothing
        Try

            Log.WriteMessage(" Connect.AssignNewIDToSavedAsPresentation - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            'Taking backup of Presentation Name Saved as, after the necessary processing the old ID allots New ID And Do not Want it to lose any data.(Defect # 364)
            presentationID = PowerPointWrapper.GetActivePresentationID()

            'Removing The Information of Response provided for Slides
            lstResponseSlide.RemoveAll(Function(t) t.PresentationID.Equals(presentationID))

            DataSaver = New DataSavingManger()
            'Alloting New PresentationID To Avoid Ambiquity Of Data
            PowerPointWrapper.ReplacePresIDInCustomProerties()
            ' Read again after the replacement, so this now holds the new ID.
            presentationID = PowerPointWrapper.GetActivePresentationID()
            ' A fresh CreateDataTable instance replaces the shared one, and later table clears act
            ' on it.
            CreateDataTableObject = New CreateDataTable()
            CreateDataTableObject.CreateDataTables(presentationID)
            'Resaving All Backuped data in Presentation SaveAs with New ID
            DataSaver.FetchData(presentation)

        Catch ex As Exception

            Log.WriteMessage("Connect.AssignNewIDToSavedAsPresentation - Exception:" & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ' DataSaver is released even when creating the tables or fetching the data fails.
            ReleaseObject(DataSaver)
        End Try
        Log.WriteMessage(" Connect.AssignNewIDToSavedAsPresentation - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Returns True only when a non-empty name is already stored for the active ID and it differs
    ''' from presentation.FullName; e.g. stored "a.pptx" and current "b.pptx" gives True, while an
    ''' unseen ID is recorded and gives False. An existing entry is never updated here, and any
    ''' exception yields False.
    ''' </summary>
    Private Function IsSavedAsPresentation(ByVal presentation As PowerPoint.Presentation) As Boolean
        Dim lastFullName As String = String.Empty
        Dim presentationID As String = String.Empty
        Dim isSavedAs As Boolean = False
        Try
            Log.WriteMessage(" Connect.IsSavedAsPresentation - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            presentationID = PowerPointWrapper.GetActivePresentationID()
            If dictPresentsFullName.ContainsKey(presentationID) = True Then
                lastFullName = dictPresentsFullName(presentationID)
            Else
                dictPresentsFullName.Add(presentationID, presentation.FullName)
            End If
            'Comparing LastFullName with new Full Name If both Do not match Certifies that is a SavedAs Case otherwise not.
            If Not String.IsNullOrEmpty(lastFullName) AndAlso lastFullName.Equals(presentation.FullName) = False Then
                isSavedAs = True
            End If
        Catch ex As Exception
            Log.WriteMessage("Connect.IsSavedAsPresentation - Exception:" & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.IsSavedAsPresentation - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return isSavedAs
    End Function

#End Region

End Class
