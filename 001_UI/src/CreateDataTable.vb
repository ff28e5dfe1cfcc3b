' Creates the per-presentation DataTables held in the shared GlobalDataSet, fills the presentation
' settings from an encrypted XML settings file, and turns keypad responses into entries of the
' shared lstResponseSlide list. For texting, sign-in and election slides it also writes rows to
' the score table. Every table name is the presentation ID plus a fixed suffix, and the private
' creators take that ID from _presentationIDString, so CreateDataTables or another setter of that
' field has to run before them. SaveDatafromResponseManager is the entry point for a live
' response: it sends election, texting, sign-in and multi-vote slides to their own handlers and
' handles ranking, rating, focus and question slides itself, reading the current slide's tags and
' the settings row. The save methods return a Boolean update flag whose meaning differs by path
' and is spelled out at each method, and every method logs and swallows its exceptions rather than
' passing them on.
Imports UI.Common_Functions
Imports System.Xml
Imports System.IO
Imports System.Drawing
Imports System.Text
Imports Microsoft.Office.Interop
''' <summary>
''' Holds working state that persists between calls on one instance: the response entry being built,
''' the presentation ID that prefixes table names, and references to the tables this instance
''' created. Several methods read and reset the same fields, so calls on one instance are not
''' independent of each other.
''' </summary>
Public Class CreateDataTable
#Region "Variable Declaration"
    Private _participantDataRow As DataRow
    ''' <summary>
    ''' Response entry being built or edited by the current save call. Because lstResponseSlide
    ''' holds references, an entry already in the list can be changed through this field without
    ''' adding it again, which SaveData and the update path of SaveDatafromResponseManager rely on.
    ''' SaveDatafromResponseManager sets it back to Nothing after adding a new entry, so the field
    ''' no longer points at the listed object once that call is done.
    ''' </summary>
    Private _scoreDataObj As ResponseSlide
    Dim _timeStampLongArray(1) As Long
    Dim _keypadIdsLongArray(1) As Long
    ''' <summary>
    ''' Loop index of the answer loop in SaveSlideIDQuestionID; being a field rather than a local,
    ''' it keeps the last index value after the call ends.
    ''' </summary>
    Dim _countInteger As Integer
    Dim _teamNameList As New ArrayList
    Dim _slideIDArray As New ArrayList
    Dim _teamScoreDetailArray(1, 1) As String
    ''' <summary>
    ''' Presentation ID used as the prefix of every table name built by the parameterless creators.
    ''' It is set by CreateDataTables, by PopulatePresentationSettings and, when given a non-empty
    ''' ID, by the overload of CreateParticipantInfoTable, so whichever of these ran last decides
    ''' which presentation those creators work on.
    ''' </summary>
    Private _presentationIDString As String
    ''' <summary>
    ''' Team list gathered per response: SaveDatafromResponseManager resets it to a single empty
    ''' element before each participant-list lookup, and StoreTeamsAccordingtoPListInScoreDatatable
    ''' then grows it with ReDim Preserve, one element per non-empty team field value.
    ''' </summary>
    Private _teamScoringStructureObject() As TeamScoringStructure
    ''' <summary>
    ''' PowerPoint instance used by the methods that read slides; each such method fetches it again
    ''' through GetPowerPointApplicationObject before use instead of relying on a value left by an
    ''' earlier call.
    ''' </summary>
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
    ''' <summary>
    ''' Decryption helper for the settings file; both methods that read the file create a new one
    ''' and pass it to ReleaseObject in their Finally blocks, so its lifetime is one call.
    ''' </summary>
    Private _publicFunctionsObject As PublicFunctions
#End Region

#Region "Public Variable Declaration"
    ''' <summary>
    ''' Each public table field refers to the table this instance last created of that kind.
    ''' Creators that return early because a table of the same name already sits in GlobalDataSet
    ''' leave the field unchanged, so on a new instance the field can be Nothing although the table
    ''' exists; looking the table up in GlobalDataSet.Tables by name reaches it in either case.
    ''' </summary>
    Public QuestionDataTable As DataTable
    Public AnswerDataTable As DataTable
    Public ParticipantInfoDataTable As DataTable
    Public CustomFieldInfoDataTable As DataTable
    Public ScoreDataTable As DataTable
    Public TeamMembersDataTable As DataTable
    Public TeamScoreDataTable As DataTable
    Public SlideMasterDataTable As DataTable
    ''' <summary>
    ''' Fields initialised to Nothing belong to tables built on demand. The descriptor, close-ended
    ''' and group weight creators remove any existing table of the same name first, so calling them
    ''' again discards rows already stored, while GetInvalidVotersDataTable returns an existing
    ''' table unchanged.
    ''' </summary>
    Public slideDescriptorsDataTable As DataTable = Nothing
    Public PresentationSettingsDataTable As DataTable
    Public SlideSettingsDataTable As DataTable
    Public TeamNamesDataTable As DataTable
    Public closeEndedDescriptorDataTable As DataTable = Nothing
    Public descriptorsDataTable As DataTable = Nothing
    Public invalidVotersDataTable As DataTable = Nothing
    Public groupWeightDataTable As DataTable = Nothing
#End Region

#Region "Create Data Tables"

    ''' <summary>Function used to create all datatables which are required at the run time.
    ''' Input parameter  - PresentationID </summary>
    Public Sub CreateDataTables(ByVal PresentationID As String)
        ' Each creator called here catches and logs its own exceptions, so one failing table does
        ' not stop the ones after it; the handler below only covers failures outside those calls.
        Try
            Log.WriteMessage(" CreateDataTable.CreateDataTables -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Stored before the creators run, because each of them builds its table name from this
            ' field rather than taking a parameter.
            _presentationIDString = PresentationID
            ' The question, score, team score, team names, settings, slide settings and slide
            ' master tables are created only when no table of that name exists, so calling this
            ' again for the same presentation keeps their rows. Answer, participant info and
            ' custom field tables are not built here and need their own calls.
            CreateQuestionsTable()
            CreateScoreTable()
            CreateTeamScoreDataTable()
            CreateTeamNamesTable()
            CreatePresentationSettingsTable()
            CreateSlideSettingsTable()
            ' Runs after CreatePresentationSettingsTable because it fills that table's single row,
            ' and it only does so while the table exists and still has no rows.
            PopulateSettingsData()
            CreateSlideMasterTable()
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateDataTables - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" CreateDataTable.CreateDataTables -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


    ''' <summary>Function used to save the question and the answers of a slide in the question and answer lists.
    ''' Input parameter  - SlideIDInteger, PresentationID</summary>
    Public Sub SaveSlideIDQuestionID(ByVal SlideIDInteger As Integer, ByVal PresentationID As String)
        Dim Count As Integer
        Dim questionsFoundInQuestionList As Boolean = False
        Dim answerItem As Answer
        Dim questionItem As Question
        Dim slideID As String = String.Empty
        Dim slideName As String = String.Empty
        Dim slidePollingCount As String = String.Empty
        Dim selectedSlide As PowerPoint.Slide = Nothing
        Dim answerText As String = String.Empty
        Dim questionText As String = String.Empty

        Try
            Log.DoLogging(" CreateDataTable.SaveSlideIDQuestionID -  Start ")
            ' FindBySlideID takes PowerPoint's own numeric slide ID; the SlideID and SlideName
            ' tags read next hold the application's identifier and slide kind, and those tags, not
            ' the numeric ID, are what the question and answer lists are keyed by.
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            selectedSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            slideID = selectedSlide.Tags("SlideID")
            slideName = selectedSlide.Tags("SlideName")
            Count = lstQuestions.Count
            ' Looks for the question already stored for this slide and presentation in
            ' lstQuestions; finding one switches the method from inserting a question to
            ' refreshing the stored one.
            Dim allReadyInserted As Question = GetQuestion(slideID, PresentationID)

            If allReadyInserted Is Nothing Then
                questionsFoundInQuestionList = False

            Else
                questionsFoundInQuestionList = True

                ' An existing entry only gets its text refreshed from the Q&A_questions shape, and
                ' only when the slide still counts as a polling slide; its slide type and ID are
                ' left as first stored.
                If IsPollingSlide(selectedSlide) Then
                    allReadyInserted.questionText = selectedSlide.Shapes("Q&A_questions").TextFrame.TextRange.Text
                End If
            End If
            'if flag false create new entry in question list and save details
            If questionsFoundInQuestionList = False Then

                ' A new question entry is added only for polling slides. The answer step further
                ' down does not depend on this check; it runs for the five listed slide kinds
                ' either way.
                If IsPollingSlide(selectedSlide) Then
                    questionItem = New Question
                    questionItem.slideID = slideID
                    questionItem.slideType = slideName
                    questionItem.questionText = selectedSlide.Shapes("Q&A_questions").TextFrame.TextRange.Text
                    questionItem.PresentationID = PresentationID
                    lstQuestions.Add(questionItem)
                End If
            End If
            '================================================
            'store answers
            '============================================
            Dim selectedShape As PowerPoint.Shape = Nothing
            ' Picks the Q&A_answers shape for question, multi-vote, focus, ranking and rating
            ' slides; any other kind leaves selectedShape as Nothing, so no answers are stored for
            ' it.
            Select Case slideName

                Case "Q&A_QSlide", "MultiVoteSlide"
                    selectedShape = selectedSlide.Shapes("Q&A_answers")

                Case "FocusSlide"
                    selectedShape = selectedSlide.Shapes("Q&A_answers")

                Case "RankingSlide"
                    selectedShape = selectedSlide.Shapes("Q&A_answers")

                Case "RatingSlide"
                    selectedShape = selectedSlide.Shapes("Q&A_answers")

                Case Else

            End Select

            If selectedShape IsNot Nothing Then
                If slideName = "Q&A_QSlide" OrElse slideName = "MultiVoteSlide" OrElse
                    slideName = "FocusSlide" OrElse
                    slideName = "RankingSlide" OrElse
                    slideName = "RatingSlide" Then

                    'update answers if required
                    Count = selectedShape.TextFrame.TextRange.Paragraphs(-1).Count
                    ' Answers already stored for the slide are matched to paragraphs by position:
                    ' stored answer n is overwritten with paragraph n+1, and paragraphs beyond the
                    ' stored count become new answers. With three stored answers and five
                    ' paragraphs, answers 0 to 2 are rewritten and answers with IDs 3 and 4 are
                    ' appended; with five stored and three paragraphs, the last two stored answers
                    ' are left as they were.
                    Dim allAnswers As List(Of Answer) = GetAnswerList(slideID, PresentationID)

                    For _countInteger = 0 To Count - 1
                        If allAnswers.Count > 0 And allAnswers.Count > _countInteger Then
                            ' PowerPoint numbers paragraphs from 1, hence the +1; the refreshed
                            ' text passes through TrimText exactly as new answers do.
                            allAnswers(_countInteger).answerText = TrimText(selectedShape.TextFrame.TextRange.Paragraphs(_countInteger + 1).Text)
                        Else
                            answerItem = New Answer
                            ' A new answer's ID is its zero-based position as text. The response
                            ' code passes the pressed key minus one as the answer ID, so key 3
                            ' asks for answer ID 2, the third paragraph.
                            answerItem.answerID = _countInteger.ToString
                            ' New answers start marked 'None' for correctness and with a point
                            ' value of 0, both as text, until they are edited elsewhere.
                            answerItem.isCorrect = "None"
                            answerItem.pointValue = "0"
                            answerItem.answerText = selectedShape.TextFrame.TextRange.Paragraphs(_countInteger + 1).Text
                            answerItem.answerText = TrimText(answerItem.answerText)
                            answerItem.slideID = slideID
                            answerItem.PresentationID = PresentationID
                            lstAnswers.Add(answerItem)
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.SaveSlideIDQuestionID - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' Releases the slide's COM reference on every path, including after an exception in
            ' the steps above.
            ReleaseObject(selectedSlide)
            Log.DoLogging(" CreateDataTable.SaveSlideIDQuestionID -  End ")

        End Try
    End Sub

    ''' <summary>This function saves the response of a texting slide in the score datatable.
    ''' Input parameter -  KeypadID As Long ,ResponseString As String ,TimeStamp   As String ,KeypadSerialNumber As String
    ''' <returns>Boolean</returns>
    ''' </summary>
    Public Function SaveDataFromResponseManagerTextingSlide(ByVal keyPadID As Long, ByVal responseString As String, ByVal timeStamp As String, ByVal PresentationID As String, ByVal keyPadSerialNumber As String) As Boolean
        ' Starts False and becomes True only when an earlier score row for the same keypad serial
        ' and slide was found and removed, so True means an existing response was replaced rather
        ' than a new one added.
        SaveDataFromResponseManagerTextingSlide = False

        Try
            Log.WriteMessage("CreateDataTable.SaveDataFromResponseManagerTextingSlide- Start", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim isValidVoterExists As Boolean = False
            Dim teamMemberTableName As String = String.Empty
            Dim scoreTableName As String = String.Empty
            Dim validVoterWhereClause As String = String.Empty
            Dim presentationSettingsTableName As String = String.Empty
            Dim slideDatatable As DataTable = Nothing
            Dim teamMemberDataTable As DataTable = Nothing
            teamMemberTableName = PresentationID + "_TeamMembersDataTable"
            scoreTableName = PresentationID + "_ScoreDataTable"
            presentationSettingsTableName = PresentationID + "_PresentationSettingsDataTable"

            ' Errors in the table work are logged by this inner handler and the method returns the
            ' flag with whatever value it had reached at that point.
            Try
                teamMemberDataTable = GlobalDataSet.Tables(teamMemberTableName)
                ' Filter shared by the membership check and the score table lookup: keypad serial
                ' and current polling slide ID, both embedded in the expression as quoted
                ' literals.
                validVoterWhereClause = "KeypadSerialNumber='" & keyPadSerialNumber & "' and SlideID='" & CurrentPollingSlideId & "'"
                slideDatatable = CommonVariableDeclaration.GlobalDataSet.Tables(scoreTableName)

                ' Three cases: a non-empty team members table admits only keypads that have a row
                ' for this serial and slide, while an empty table or no table at all admits every
                ' keypad. A rejected keypad gets no row, nothing is written, and the method
                ' returns False.
                If teamMemberDataTable IsNot Nothing Then
                    If teamMemberDataTable.Rows.Count > 0 Then

                        If teamMemberDataTable.Select(validVoterWhereClause).Length > 0 Then
                            isValidVoterExists = True
                        End If

                        If isValidVoterExists = True Then
                            ' Only the first matching score row is removed before the new one is
                            ' written, so a repeated text from the same keypad replaces its
                            ' earlier row.
                            If slideDatatable.Select(validVoterWhereClause).Length > 0 Then
                                Dim scoreRows() As DataRow = slideDatatable.Select(validVoterWhereClause)
                                slideDatatable.Rows.Remove(scoreRows(0))
                                SaveDataFromResponseManagerTextingSlide = True
                            End If

                            ' The timestamp arrives here as already formatted text, unlike the
                            ' numeric timestamps passed by the other slide kinds.
                            SaveDataInTextFormat(slideDatatable, keyPadSerialNumber, keyPadID, CurrentPollingSlideId, timeStamp, responseString, PresentationID)
                        End If
                    Else
                        If slideDatatable.Select(validVoterWhereClause).Length > 0 Then
                            Dim scoreRows() As DataRow = slideDatatable.Select(validVoterWhereClause)
                            slideDatatable.Rows.Remove(scoreRows(0))
                            SaveDataFromResponseManagerTextingSlide = True
                        End If

                        SaveDataInTextFormat(slideDatatable, keyPadSerialNumber, keyPadID, CurrentPollingSlideId, timeStamp, responseString, PresentationID)
                    End If
                Else
                    If slideDatatable.Select(validVoterWhereClause).Length > 0 Then
                        Dim scoreRows() As DataRow = slideDatatable.Select(validVoterWhereClause)
                        slideDatatable.Rows.Remove(scoreRows(0))
                        SaveDataFromResponseManagerTextingSlide = True
                    End If

                    SaveDataInTextFormat(slideDatatable, keyPadSerialNumber, keyPadID, CurrentPollingSlideId, timeStamp, responseString, PresentationID)
                End If
            Catch ex As Exception
                Log.WriteMessage("CreateDataTable.SaveDataFromResponseManagerTextingSlide - Exception Mesasge: " + ex.Message() + "Details:" + ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
            End Try

        Catch ex As Exception
            Log.WriteMessage("CreateDataTable.SaveDataFromResponseManagerTextingSlide - Exception Mesasge: " + ex.Message() + "Details:" + ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage("CreateDataTable.SaveDataFromResponseManagerTextingSlide - End", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        End Try

    End Function

    ''' <summary>This function used to save data in ScoreDatatable
    ''' Input parameter -  KeypadID As Long ,ResponseString As String ,TimeStamp   As String ,KeypadSerialNumber As String
    ''' <returns>Boolean</returns>
    ''' </summary>
    Public Function SaveDataFromResponseManagerSignInSlide(ByVal keyPadID As Long, ByVal responseString As String, ByVal timeStamp As Long, ByVal PresentationID As String, ByVal keyPadSerialNumber As String) As Boolean
        ' Starts False and turns True only when an earlier score row for this keypad and slide was
        ' removed; an exception sets it back to False.
        SaveDataFromResponseManagerSignInSlide = False
        Dim isValidVoterExists As Boolean = False
        Dim teamMemberTableName As String = String.Empty
        Dim scoreTableName As String = String.Empty
        Dim validVoterWhereClause As String = String.Empty
        Dim invalidVoterWhereClause As String = String.Empty
        Dim presentationSettingsTableName As String = String.Empty
        Dim slideDataTable As DataTable = Nothing
        Dim teamMemberDataTable As DataTable = Nothing
        Try
            Log.WriteMessage("SaveDataFromResponseManagerSignInSlide- Start", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            teamMemberTableName = PresentationID & "_" & "TeamMembersDataTable"
            scoreTableName = PresentationID & "_" & "ScoreDataTable"
            presentationSettingsTableName = PresentationID & "_" & "PresentationSettingsDataTable"

            teamMemberDataTable = GlobalDataSet.Tables(teamMemberTableName)
            validVoterWhereClause = "KeypadSerialNumber='" & keyPadSerialNumber & "' and SlideID='" & CurrentPollingSlideId & "'"
            ' Membership for sign-in is checked on the serial number alone, so any keypad listed
            ' in the team members table is admitted on any slide, whereas the texting path also
            ' matches the slide.
            invalidVoterWhereClause = "KeypadSerialNumber='" & keyPadSerialNumber & "'"
            slideDataTable = CommonVariableDeclaration.GlobalDataSet.Tables(scoreTableName)
            If teamMemberDataTable IsNot Nothing Then
                If teamMemberDataTable.Rows.Count > 0 Then

                    If teamMemberDataTable.Select(invalidVoterWhereClause).Length > 0 Then
                        isValidVoterExists = True
                    End If

                    If isValidVoterExists = True Then
                        ' The first score row for this keypad and slide is removed so the new
                        ' sign-in row takes its place instead of sitting next to it.
                        If slideDataTable.Select(validVoterWhereClause).Length > 0 Then
                            Dim scoreRows() As DataRow = slideDataTable.Select(validVoterWhereClause)
                            slideDataTable.Rows.Remove(scoreRows(0))
                            SaveDataFromResponseManagerSignInSlide = True
                        End If

                        SaveDataForSignInSlide(slideDataTable, keyPadSerialNumber, keyPadID, CurrentPollingSlideId, timeStamp, responseString, PresentationID)
                    End If
                Else
                    If slideDataTable.Select(validVoterWhereClause).Length > 0 Then
                        Dim scoreRows() As DataRow = slideDataTable.Select(validVoterWhereClause)
                        slideDataTable.Rows.Remove(scoreRows(0))
                        SaveDataFromResponseManagerSignInSlide = True
                    End If

                    SaveDataForSignInSlide(slideDataTable, keyPadSerialNumber, keyPadID, CurrentPollingSlideId, timeStamp, responseString, PresentationID)
                End If
            Else
                ' With no team members table every keypad is admitted, following the same
                ' remove-then-add steps as the admitted cases above.
                If slideDataTable.Select(validVoterWhereClause).Length > 0 Then
                    Dim scoreRows() As DataRow = slideDataTable.Select(validVoterWhereClause)
                    slideDataTable.Rows.Remove(scoreRows(0))
                    SaveDataFromResponseManagerSignInSlide = True
                End If

                SaveDataForSignInSlide(slideDataTable, keyPadSerialNumber, keyPadID, CurrentPollingSlideId, timeStamp, responseString, PresentationID)
            End If
        Catch ex As Exception
            Log.WriteMessage(" In SaveDataFromResponseManagerSignInSlide - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
            SaveDataFromResponseManagerSignInSlide = False
        End Try

        Log.WriteMessage("SaveDataFromResponseManagerSignInSlide - End", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Returns the replacement flag; False means the keypad had no earlier row for this slide,
        ' was not admitted, or the call failed.
        Return SaveDataFromResponseManagerSignInSlide

    End Function


    ''' <summary>This function used to save data in Score datatable
    ''' Input parameter -  KeypadID As Long ,ResponseString As String ,TimeStamp   As String ,KeypadSerialNumber As String
    ''' </summary>
    Public Sub SaveDataInTextFormat(ByVal scoreDataTable As DataTable, ByVal keyPadSerialNumber As String, ByVal keyPadID As Long, ByVal slideID As String, ByVal timeStamp As String, ByVal responseString As String, ByVal presentationID As String)
        Dim scoreDataRow As DataRow = Nothing
        Try
            Log.WriteMessage("CreateDataTable.SaveDataInTextFormat - Start ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

            ' Writes the score row first and then mirrors the same response into lstResponseSlide,
            ' so both the score table and the list carry the texted reply.
            scoreDataRow = scoreDataTable.NewRow
            ' The serial is left-padded with zeros to six characters, so '4127' becomes '004127',
            ' while longer serials are kept unchanged. The list entry built below stores the same
            ' padded value.
            scoreDataRow("KeyPadSerialNumber") = keyPadSerialNumber.PadLeft(6, "0"c)
            scoreDataRow("keypadID") = keyPadID
            scoreDataRow("slideID") = slideID
            scoreDataRow("responseTime") = timeStamp
            scoreDataRow("responseAnswer") = responseString
            scoreDataTable.Rows.Add(scoreDataRow)
            ' AcceptChanges marks the new row as unchanged, so a later Rows.Remove drops it
            ' outright instead of leaving a row in the deleted state.
            scoreDataTable.AcceptChanges()
            ' Entries for the same serial, slide and presentation are removed from the list before
            ' the new one is added, comparing all three case-insensitively; the serial compared is
            ' the one passed in, before padding.
            lstResponseSlide.RemoveAll(Function(rs As ResponseSlide) rs.keyPadSerialNumber.Equals(keyPadSerialNumber, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                                rs.slideID.Equals(slideID, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                                rs.PresentationID.Equals(presentationID, StringComparison.InvariantCultureIgnoreCase))
            Dim responseObject As ResponseSlide = New ResponseSlide()
            responseObject.keyPadSerialNumber = keyPadSerialNumber.PadLeft(6, "0"c)
            responseObject.keypadID = CStr(keyPadID)
            responseObject.slideID = slideID
            responseObject.PresentationID = presentationID
            ' The whole reply text is kept as the answer; no numeric parsing happens for texting
            ' slides.
            responseObject.responseAnswer = responseString
            responseObject.responseTime = timeStamp
            lstResponseSlide.Add(responseObject)
        Catch ex As Exception
            Log.WriteMessage("CreateDataTable.SaveDataInTextFormat - Exception Mesasge: " & ex.Message() & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage("CreateDataTable.SaveDataInTextFormat - End", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>This function used to save data in Score datatable
    ''' Input parameter -  KeypadID As Long ,ResponseString As String ,TimeStamp   As String ,KeypadSerialNumber As String
    ''' </summary>
    Public Sub SaveDataForSignInSlide(ByVal scoreDataTable As DataTable, ByVal keyPadSerialNumber As String, ByVal keyPadID As Long, ByVal slideID As String, ByVal timeStamp As Long, ByVal responseString As String, ByVal presentationID As String)
        Dim scoreDataRow As DataRow = Nothing
        Try
            Log.WriteMessage("CreateDataTable.SaveDataForSignInSlide - Start ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

            ' Same steps as the texting save, but the serial is stored unpadded and the numeric
            ' timestamp goes into the row as given and into the list entry as its string form.
            scoreDataRow = scoreDataTable.NewRow()
            scoreDataRow("KeyPadSerialNumber") = keyPadSerialNumber
            scoreDataRow("keypadID") = keyPadID
            scoreDataRow("slideID") = slideID
            scoreDataRow("responseTime") = timeStamp
            scoreDataRow("responseAnswer") = responseString
            scoreDataTable.Rows.Add(scoreDataRow)
            ' Committed at once for the same reason as the texting row, so a later removal deletes
            ' it outright.
            scoreDataTable.AcceptChanges()
            ' Every earlier list entry of this keypad for the slide and presentation is dropped,
            ' compared case-insensitively on the same unpadded serial, so the list keeps only the
            ' newest sign-in of that keypad for the slide.
            lstResponseSlide.RemoveAll(Function(rs As ResponseSlide) rs.keyPadSerialNumber.Equals(keyPadSerialNumber, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                                rs.slideID.Equals(slideID, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                                rs.PresentationID.Equals(presentationID, StringComparison.InvariantCultureIgnoreCase))
            Dim responseObject As ResponseSlide = New ResponseSlide()
            responseObject.keyPadSerialNumber = keyPadSerialNumber
            responseObject.keypadID = CStr(keyPadID)
            responseObject.slideID = slideID
            responseObject.PresentationID = presentationID
            responseObject.responseAnswer = responseString
            responseObject.responseTime = CStr(timeStamp)
            lstResponseSlide.Add(responseObject)
        Catch ex As Exception
            Log.WriteMessage("CreateDataTable.SaveDataForSignInSlide - Exception Mesasge: " & ex.Message() & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage("CreateDataTable.SaveDataForSignInSlide - End", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>This function used to save data in ScoreDatatable
    ''' Input parameter -  KeypadID As Long ,ResponseString As String ,TimeStamp   As String ,KeypadSerialNumber As String
    ''' <returns>Boolean</returns>
    ''' </summary>
    Public Function SaveDatafromResponseManager(ByVal KeypadID As Long, ByVal ResponseString As String, ByVal TimeStamp As Long, ByVal PresentationID As String, ByVal KeyPadSerialNumber As String) As Boolean
        ' Holds the points-to-clock value of the chosen answer when that mode is on; it stays
        ' Nothing when the answer ID has no entry in pointValueDict, and that Nothing is then
        ' stored as the score.
        Dim answerPointValue As String = Nothing
        Dim responseInteger As Integer
        ' Result of the general path: True when an existing entry was updated or the keypad was
        ' rejected, False when a new entry was added to lstResponseSlide. An exception leaves it
        ' at whatever value it had reached.
        Dim updateRequired As Boolean = True
        Try
            Log.WriteMessage("SaveDatafromResponseManager - Start", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' With an election license and the current slide marked as an election slide, the
            ' response goes to the election handler. CInt on a non-numeric response throws before
            ' that handler runs; the outer handler logs it and the method returns True.
            If CommonVariableDeclaration.appVersion = VersionType.ElectionLicense AndAlso CommonVariableDeclaration.IsCurrentElectionSlide.Equals("True", StringComparison.CurrentCultureIgnoreCase) Then
                Dim electionUpdateRequired As Boolean = SaveDataFromResponseManagerElectionSlide(KeypadID, CInt(ResponseString), TimeStamp, PresentationID, KeyPadSerialNumber)
                Log.WriteMessage("SaveDatafromResponseManager - End1", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return electionUpdateRequired
            Else
                ' Texting, sign-in and multi-vote slides are matched by name ignoring case and
                ' return their handler's flag at once. The texting path is given the current local
                ' time formatted as MM/dd/yyyy HH:mm:ss instead of the device timestamp.
                If CommonVariableDeclaration.CurrentPollingSlideName.Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase) Then

                    updateRequired = SaveDataFromResponseManagerTextingSlide(KeypadID, ResponseString, DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss"), PresentationID, KeyPadSerialNumber)
                    Log.WriteMessage("SaveDatafromResponseManager - End2", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

                    Return updateRequired
                ElseIf CommonVariableDeclaration.CurrentPollingSlideName.Equals("SignInSlide", StringComparison.CurrentCultureIgnoreCase) Then

                    updateRequired = SaveDataFromResponseManagerSignInSlide(KeypadID, ResponseString, TimeStamp, PresentationID, KeyPadSerialNumber)
                    Log.WriteMessage("SaveDatafromResponseManager - End3", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

                    Return updateRequired
                ElseIf CommonVariableDeclaration.CurrentPollingSlideName.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    updateRequired = SaveResponseForMultiVoteSlide(KeypadID, ResponseString, TimeStamp, PresentationID, KeyPadSerialNumber)
                    Log.WriteMessage("SaveDatafromResponseManager - End4", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

                    Return updateRequired
                End If

                ' Non-integer responses leave responseInteger at 0, so every answer lookup further
                ' down asks for answer ID -1.
                If Common_Functions.isInteger(ResponseString) Then
                    responseInteger = Convert.ToInt32(ResponseString)
                End If

                Dim updateScoreDataTable As Boolean = False
                Dim updateTeamMembersDataTable As Boolean = False
                Dim currentCountInteger As Integer
                Dim teamMemberTableName As String = String.Empty
                Dim filterExpression As String = String.Empty
                Dim presentationSettingsTableName As String = String.Empty
                Dim teamName As String = String.Empty
                Dim teamIdentificationType As String = String.Empty

                Dim score As Answer
                Dim currentAnswer As Answer
                Dim responseSlideCollection As IEnumerable(Of ResponseSlide)
                Dim slideDescriptorsDatarows() As DataRow = Nothing
                Dim responseSlideCountInteger As Integer = 0
                Dim presentationSettingsTable As New DataTable
                Dim teamMembersTable As New DataTable
                '==================================================================================================
                'determine the response count and get the score and set up the score data row
                '==================================================================================================
                teamMemberTableName = PresentationID & "_" & "TeamMembersDataTable"
                presentationSettingsTableName = PresentationID & "_" & "PresentationSettingsDataTable"
                presentationSettingsTable = GlobalDataSet.Tables(presentationSettingsTableName)
                teamMembersTable = GlobalDataSet.Tables(teamMemberTableName)
                ' Counts every entry in lstResponseSlide across all slides and presentations. The
                ' first branch below therefore runs only while the list is completely empty; from
                ' then on the second branch, which searches for this keypad's entry on this slide,
                ' handles every response.
                currentCountInteger = lstResponseSlide.Count

                Try

                    Dim countOption As String = String.Empty
                    Dim slidePollingCount As String = String.Empty

                    ' PollingCount is needed only by the focus-slide steps and is read only for
                    ' that slide kind; CountOption is read for every kind but is used only by
                    ' ranking slides.
                    If CurrentPollingSlideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        slidePollingCount = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("PollingCount")
                    End If
                    countOption = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("CountOption")

                    If presentationSettingsTable IsNot Nothing Then
                        If presentationSettingsTable.Rows.Count <> 0 Then

                            ' The team identification type comes from the first settings row; a
                            ' DBNull value leaves it empty, which matches none of the team cases
                            ' below.
                            If Not TypeOf (presentationSettingsTable.Rows(0)("TeamIdentificationType")) Is DBNull Then
                                teamIdentificationType = CStr(presentationSettingsTable.Rows(0)("TeamIdentificationType"))
                            End If

                            ' The team array is reset to a single element on every response,
                            ' before the participant-list lookup refills it.
                            ReDim _teamScoringStructureObject(0)
                            If teamIdentificationType = "Participant List" Then
                                ' With participant-list teams, team names are gathered from the
                                ' custom field rows whose name matches the teamIdentificationItem
                                ' setting.
                                StoreTeamsAccordingtoPListInScoreDatatable(PresentationID, KeyPadSerialNumber, responseInteger)
                            End If

                        Else
                            If teamIdentificationType = "Question Slide" Then
                                StoreTeamsAccordingtoQSlideInScoreDatatable(PresentationID, KeyPadSerialNumber, responseInteger)
                            End If

                        End If
                    End If

                    Dim responseValue As Integer = 0
                    ' responseValue is the number stored as the answer: a response whose value is
                    ' exactly 10 stays 10, otherwise only the first character counts, so '3' gives
                    ' 3, '37' gives 3 and a non-digit such as 'A' gives 0. An empty response
                    ' leaves it at 0.
                    If ResponseString.Length > 0 Then
                        If Val(ResponseString) = 10 Then
                            responseValue = 10
                        ElseIf CurrentPollingSlideName.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) = True Then
                            responseValue = responseInteger
                        Else
                            responseValue = Val(ResponseString.Chars(0))
                        End If
                    End If

                    ' Branch for an empty response list; the keypad is accepted when there is no
                    ' team members table or when its serial is listed there.
                    If currentCountInteger = 0 Then  'If no response then initialize dataset

                        ' Membership here is checked by serial only, not by slide.
                        filterExpression = "KeypadSerialNumber='" & KeyPadSerialNumber & "'"
                        If teamMembersTable IsNot Nothing Then

                            ' Set whenever the member table exists, so from then on acceptance
                            ' depends only on whether the serial is listed in it.
                            updateScoreDataTable = True
                            If teamMembersTable.Select(filterExpression).Length > 0 Then
                                updateTeamMembersDataTable = True
                                slideDescriptorsDatarows = teamMembersTable.Select(filterExpression)
                            End If
                        End If

                        'update datarow

                        If updateScoreDataTable = False OrElse updateTeamMembersDataTable = True Then
                            ' A fresh entry is built for this first response; keypad ID, slide ID
                            ' and timestamp are stored as text.
                            _scoreDataObj = New ResponseSlide()
                            _scoreDataObj.keyPadSerialNumber = KeyPadSerialNumber
                            _scoreDataObj.keypadID = CStr(KeypadID)
                            _scoreDataObj.slideID = CStr(CommonVariableDeclaration.CurrentPollingSlideId)
                            _scoreDataObj.PresentationID = PresentationID
                            _scoreDataObj.responseTime = CStr(TimeStamp)
                            ' Slide kind is compared here with case-sensitive Equals, unlike the
                            ' dispatch above, so the SlideName tag must match this exact spelling
                            ' for the branch to apply.
                            If CurrentPollingSlideName.Equals("RankingSlide") Then

                                ' Ranking options are built only when the CountOption tag is an
                                ' integer; otherwise the entry is added with neither options nor
                                ' an answer.
                                If Common_Functions.isInteger(countOption) Then
                                    If PollingType = "MultiMode" Then
                                        Dim reorderingType As Boolean
                                        Dim response As String
                                        ' True when the slide ranks worst to best, compared
                                        ' ignoring case; passed to CreateRankingOptionList as the
                                        ' ordering flag.
                                        reorderingType = (CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ReOrderingOption").Equals("Rank Worst To Best", StringComparison.CurrentCultureIgnoreCase))
                                        _scoreDataObj.selectedOption = CreateRankingOptionList(ResponseString, Convert.ToInt32(countOption), reorderingType, True)
                                        response = String.Empty
                                        ' The stored answer is the options' answers joined in list
                                        ' order with commas, e.g. options answering 2, 1 and 3
                                        ' give '2,1,3'.
                                        For i As Integer = 0 To _scoreDataObj.selectedOption.Count - 1

                                            If response = "" Then

                                                response = _scoreDataObj.selectedOption.Item(i).responseAnswer.ToString()
                                            Else
                                                response = response + "," + _scoreDataObj.selectedOption.Item(i).responseAnswer.ToString()
                                            End If
                                        Next
                                        _scoreDataObj.responseAnswer = response
                                    Else
                                        ' Single mode passes the entry's current option list,
                                        ' which on a fresh entry is whatever a new ResponseSlide
                                        ' starts with, and stores only responseValue as the
                                        ' answer.
                                        _scoreDataObj.selectedOption = CreateRankingOptionListForSingleMode(ResponseString, Convert.ToInt32(countOption), False, _scoreDataObj.selectedOption)
                                        _scoreDataObj.responseAnswer = CStr(responseValue)
                                    End If
                                End If
                            ElseIf CurrentPollingSlideName.Equals("RatingSlide") Then
                                If CommonVariableDeclaration.PollingType = "MultiMode" Then
                                    _scoreDataObj.selectedOption = CreateRatingOptionList(ResponseString, True)
                                    _scoreDataObj.responseAnswer = CStr(responseValue)
                                Else
                                    ' In single mode the ValidAnswers tag must parse as an integer
                                    ' for a rating option to be recorded; the answer itself is
                                    ' stored either way.
                                    Dim validAnswers As String = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ValidAnswers")
                                    Dim validAnswerInteger As Integer = 0

                                    If (Integer.TryParse(validAnswers, validAnswerInteger)) Then
                                        CreateRatingOptionListSingleMode(ResponseString, validAnswerInteger, False, _scoreDataObj.selectedOption)
                                    End If

                                    _scoreDataObj.responseAnswer = CStr(responseValue)
                                End If


                            ElseIf CurrentPollingSlideName.Equals("FocusSlide") Then
                                ' The focus list receives the response value and the slide's
                                ' PollingCount; a PollingCount that is not numeric makes CInt
                                ' throw, which the inner handler logs before anything is added.
                                _scoreDataObj.selectedOption = CreateFocusList(CStr(responseValue), CInt(slidePollingCount), _scoreDataObj.selectedOption)
                                _scoreDataObj.responseAnswer = CStr(responseValue)
                            Else
                                ' Other slide kinds store the answer only for integer responses; a
                                ' non-integer reply leaves responseAnswer unset on the entry.
                                If Common_Functions.isInteger(ResponseString) Then
                                    _scoreDataObj.responseAnswer = CStr(responseValue)
                                End If
                            End If

                            If slideDescriptorsDatarows IsNot Nothing And teamName IsNot Nothing And teamName <> "" Then
                                _scoreDataObj.Team = slideDescriptorsDatarows(0)(teamName).ToString()
                            End If

                            filterExpression = "slideID='" & CommonVariableDeclaration.CurrentPollingSlideId & "' and answerID='" & (responseInteger - 1).ToString() & "'"


                            ' Answer IDs are zero-based, so key 3 looks up answer ID '2'. When no
                            ' answer matches, the entry's score stays unset.
                            score = Common_Functions.GetAnswer(CStr(CommonVariableDeclaration.CurrentPollingSlideId), (responseInteger - 1).ToString(), PresentationID)
                            If score IsNot Nothing Then
                                ' For question slides in points-to-clock mode the score comes from
                                ' pointValueDict keyed by the answer ID instead of the answer's
                                ' own point value; a missing key leaves the score Nothing.
                                If CurrentPollingSlideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso pointsToClockFlag = True Then
                                    If pointValueDict.ContainsKey(CInt(score.answerID)) Then
                                        answerPointValue = pointValueDict(CInt(score.answerID)).ToString()
                                    End If
                                End If

                                currentAnswer = score
                                If currentAnswer IsNot Nothing Then
                                    score = currentAnswer

                                    If CurrentPollingSlideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso pointsToClockFlag = True Then
                                        _scoreDataObj.score = answerPointValue
                                    Else
                                        _scoreDataObj.score = score.pointValue.ToString()
                                    End If

                                End If
                            End If
                            ' The new entry is added, then the field is cleared so it no longer
                            ' points at the listed object.
                            lstResponseSlide.Add(_scoreDataObj)
                            _scoreDataObj = Nothing
                            updateRequired = False
                        End If

                        ' Question-slide team mapping runs after the entry is in the list, so it
                        ' can find this keypad's response and set its team.
                        If teamIdentificationType = "Question Slide" Then
                            StoreTeamsAccordingtoQSlideInScoreDatatable(PresentationID, KeyPadSerialNumber, responseInteger)
                        End If
                    Else  ' Some response exists
                        'get the response index
                        filterExpression = "KeypadSerialNumber='" & KeyPadSerialNumber & "'"
                        If teamMembersTable IsNot Nothing Then
                            ' Same membership rule as the first-response branch: without a team
                            ' members table every keypad passes, with one only listed serials do.
                            updateScoreDataTable = True
                            If teamMembersTable.Select(filterExpression).Length > 0 Then
                                updateTeamMembersDataTable = True
                                slideDescriptorsDatarows = teamMembersTable.Select(filterExpression)
                            End If
                        Else
                            updateScoreDataTable = False
                        End If

                        If updateScoreDataTable = False OrElse updateTeamMembersDataTable = True Then

                            ' Deferred LINQ query over the list: serial and slide ID match
                            ' case-sensitively, presentation ID case-insensitively. Each later
                            ' Count or ElementAtOrDefault call runs it again over the list as it
                            ' is at that moment.
                            Dim responseSlideDataRows = (From responce In lstResponseSlide Where responce.keyPadSerialNumber = KeyPadSerialNumber And
                                                                                                 responce.slideID = CommonVariableDeclaration.CurrentPollingSlideId And
                                                                                                 responce.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) Select responce)
                            ' Started fresh so that, when no match is found, the new-entry block
                            ' below has an empty object to fill.
                            _scoreDataObj = New ResponseSlide()
                            If responseSlideDataRows.Count > 0 Then
                                responseSlideCountInteger = responseSlideCountInteger + 1
                                responseSlideCollection = responseSlideDataRows
                                ' The loop leaves the last matching entry in the field; with two
                                ' matches the second one is the one updated.
                                For index As Integer = 0 To responseSlideCollection.Count - 1
                                    _scoreDataObj = responseSlideCollection.ElementAtOrDefault(index)
                                Next
                                updateRequired = True

                                'If responses for current polling slide matches, update the datarow
                                _scoreDataObj.keyPadSerialNumber = KeyPadSerialNumber
                                ' The found entry is the object held in lstResponseSlide, so these
                                ' assignments update the list in place and no re-add is needed.
                                _scoreDataObj.keypadID = CStr(KeypadID)
                                _scoreDataObj.responseTime = CStr(TimeStamp)
                                _scoreDataObj.slideID = CStr(CommonVariableDeclaration.CurrentPollingSlideId)
                                _scoreDataObj.PresentationID = PresentationID

                                'Score For Rating Slide
                                If CurrentPollingSlideName.Equals("RatingSlide") Then
                                    If CommonVariableDeclaration.PollingType = "MultiMode" Then
                                        ' Rating responses accumulate: the new value is appended
                                        ' after a comma, so an entry holding '3' that receives 5
                                        ' becomes '3,5'. Multi mode also passes the existing
                                        ' option list to CreateRatingOptionList.
                                        _scoreDataObj.selectedOption = CreateRatingOptionList(ResponseString, False, _scoreDataObj.selectedOption)
                                        _scoreDataObj.responseAnswer = _scoreDataObj.responseAnswer.ToString() + "," + responseValue.ToString()
                                    Else

                                        Dim validAnswers As String = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ValidAnswers")
                                        Dim validAnswerInteger As Integer = 0

                                        If (Integer.TryParse(validAnswers, validAnswerInteger)) Then
                                            CreateRatingOptionListSingleMode(ResponseString, validAnswerInteger, False, _scoreDataObj.selectedOption)
                                        End If
                                        _scoreDataObj.responseAnswer = _scoreDataObj.responseAnswer.ToString() + "," + responseValue.ToString()
                                    End If


                                    'Score for Ranking Slide
                                ElseIf CurrentPollingSlideName.Equals("RankingSlide") Then
                                    If Common_Functions.isInteger(countOption) Then
                                        If CommonVariableDeclaration.PollingType = "MultiMode" Then
                                            Dim reorderingType As Boolean
                                            Dim response As String
                                            reorderingType = (CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ReOrderingOption").Equals("Rank Worst To Best", StringComparison.CurrentCultureIgnoreCase))
                                            ' Multi-mode ranking passes the existing option list
                                            ' and then rebuilds the answer text from all options,
                                            ' instead of appending like the rating path does.
                                            _scoreDataObj.selectedOption = CreateRankingOptionList(ResponseString, Convert.ToInt32(countOption), reorderingType, False, _scoreDataObj.selectedOption)
                                            response = String.Empty
                                            For i As Integer = 0 To _scoreDataObj.selectedOption.Count - 1
                                                If response = "" Then
                                                    response = _scoreDataObj.selectedOption.Item(i).responseAnswer.ToString()
                                                Else
                                                    response = response + "," + _scoreDataObj.selectedOption.Item(i).responseAnswer.ToString()
                                                End If
                                            Next
                                            _scoreDataObj.responseAnswer = response
                                        Else
                                            _scoreDataObj.selectedOption = CreateRankingOptionListForSingleMode(ResponseString, Convert.ToInt32(countOption), False, _scoreDataObj.selectedOption)
                                            ' Single-mode ranking appends the new value to the
                                            ' stored answer, so '2' followed by key 4 becomes
                                            ' '2,4'.
                                            _scoreDataObj.responseAnswer = _scoreDataObj.responseAnswer.ToString() + "," + responseValue.ToString()
                                        End If


                                    End If

                                Else
                                    If CurrentPollingSlideName.Equals("FocusSlide") Then
                                        Dim listCount As Integer
                                        ' The option count before the update tells whether the
                                        ' response added a new focus option; if the list grew, the
                                        ' flag is set False and the new-entry block below runs
                                        ' with this same entry.
                                        listCount = _scoreDataObj.selectedOption.Count
                                        _scoreDataObj.selectedOption = CreateFocusList(CStr(responseValue), CInt(slidePollingCount), _scoreDataObj.selectedOption)
                                        If _scoreDataObj.selectedOption.Count > listCount Then
                                            updateRequired = False
                                        End If

                                    Else  'No score calculation needed
                                        If Common_Functions.isInteger(ResponseString) Then
                                            _scoreDataObj.responseAnswer = CStr(responseValue)
                                        End If
                                    End If
                                End If

                                ' The score is recomputed from the latest response, so an update
                                ' replaces the earlier score rather than adding to it.
                                score = GetAnswer(CStr(CommonVariableDeclaration.CurrentPollingSlideId), (responseInteger - 1).ToString(), PresentationID)
                                If score IsNot Nothing Then


                                    If CurrentPollingSlideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso pointsToClockFlag = True Then
                                        If pointValueDict.ContainsKey(CInt(score.answerID)) Then

                                            answerPointValue = pointValueDict(CInt(score.answerID)).ToString()
                                        End If
                                    End If
                                    currentAnswer = score
                                    If currentAnswer IsNot Nothing Then
                                        score = currentAnswer
                                        If CurrentPollingSlideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) And pointsToClockFlag = True Then
                                            _scoreDataObj.score = answerPointValue
                                        Else
                                            _scoreDataObj.score = score.pointValue.ToString()
                                        End If

                                    End If
                                End If


                            Else
                                ' No entry for this keypad on this slide yet; the fresh object
                                ' created above is filled and added by the next block.
                                updateRequired = False
                            End If

                            ' Runs when no entry existed for this keypad and slide, and also when
                            ' a focus response grew the option list of an existing entry.
                            If updateRequired = False Then
                                'no scoreDataRows created in the loop above so have to create a scoreDataRow
                                _scoreDataObj.keyPadSerialNumber = KeyPadSerialNumber
                                _scoreDataObj.keypadID = CStr(KeypadID)

                                'keep in mind that each keypad is referenced by a keypadID
                                'Calculate the score for rating slide
                                If CurrentPollingSlideName.Equals("RatingSlide") Then

                                    If CommonVariableDeclaration.PollingType = "MultiMode" Then
                                        ' A first rating response in multi mode starts a new
                                        ' option list, passing True and no existing list, instead
                                        ' of extending one.
                                        _scoreDataObj.selectedOption = CreateRatingOptionList(ResponseString, True)
                                        _scoreDataObj.responseAnswer = CStr(responseValue)
                                    Else
                                        Dim validAnswers As String = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ValidAnswers")
                                        Dim validAnswerInteger As Integer = 0

                                        If (Integer.TryParse(validAnswers, validAnswerInteger)) Then
                                            CreateRatingOptionListSingleMode(ResponseString, validAnswerInteger, False, _scoreDataObj.selectedOption)
                                        End If
                                        _scoreDataObj.responseAnswer = CStr(responseValue)
                                    End If


                                    'Calculate the score for ranking slide
                                ElseIf CurrentPollingSlideName.Equals("RankingSlide") Then
                                    If Common_Functions.isInteger(countOption) Then
                                        If CommonVariableDeclaration.PollingType = "MultiMode" Then
                                            Dim reorderingType As Boolean
                                            Dim response As String
                                            reorderingType = (CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ReOrderingOption").Equals("Rank Worst to Best", StringComparison.CurrentCultureIgnoreCase))
                                            ' A first ranking response in multi mode builds a
                                            ' fresh option list and answer text the same way as
                                            ' the first-response branch does.
                                            _scoreDataObj.selectedOption = CreateRankingOptionList(ResponseString, Convert.ToInt32(countOption), reorderingType, True)
                                            response = String.Empty
                                            For i As Integer = 0 To _scoreDataObj.selectedOption.Count - 1
                                                If response = "" Then

                                                    response = _scoreDataObj.selectedOption.Item(i).responseAnswer.ToString()
                                                Else
                                                    response = response + "," + _scoreDataObj.selectedOption.Item(i).responseAnswer.ToString()
                                                End If
                                            Next
                                            _scoreDataObj.responseAnswer = response
                                        Else
                                            ' Single-mode ranking here passes True and no existing
                                            ' list, unlike the update path, which passes False
                                            ' together with the stored options.
                                            _scoreDataObj.selectedOption = CreateRankingOptionListForSingleMode(ResponseString, Convert.ToInt32(countOption), True)
                                            _scoreDataObj.responseAnswer = CStr(responseValue)
                                        End If


                                    End If

                                Else
                                    If CurrentPollingSlideName.Equals("FocusSlide") Then
                                        _scoreDataObj.selectedOption = CreateFocusList(CStr(responseValue), CInt(slidePollingCount), _scoreDataObj.selectedOption)
                                        _scoreDataObj.responseAnswer = CStr(responseValue)
                                    Else  'No score calculation needed
                                        If Common_Functions.isInteger(ResponseString) Then
                                            _scoreDataObj.responseAnswer = CStr(responseValue)
                                        End If
                                    End If

                                End If

                                ' Identity fields are set after the kind-specific steps, so the
                                ' entry is complete before it is added to the list.
                                _scoreDataObj.responseTime = CStr(TimeStamp)
                                _scoreDataObj.slideID = CStr(CommonVariableDeclaration.CurrentPollingSlideId)
                                _scoreDataObj.PresentationID = PresentationID

                                If slideDescriptorsDatarows IsNot Nothing And teamName IsNot Nothing And teamName <> "" Then
                                    _scoreDataObj.Team = slideDescriptorsDatarows(0)(teamName).ToString()
                                End If
                                ' Same score lookup as in the other branches: zero-based answer
                                ' ID, with the points-to-clock value for question slides when that
                                ' mode is on.
                                score = GetAnswer(CStr(CommonVariableDeclaration.CurrentPollingSlideId), (responseInteger - 1).ToString(), PresentationID)
                                If score IsNot Nothing Then

                                    If CurrentPollingSlideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso pointsToClockFlag = True Then
                                        If pointValueDict.ContainsKey(CInt(score.answerID)) Then
                                            answerPointValue = pointValueDict(CInt(score.answerID)).ToString()
                                        End If
                                    End If
                                    currentAnswer = score
                                    If currentAnswer IsNot Nothing Then
                                        score = currentAnswer
                                        If CurrentPollingSlideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso pointsToClockFlag = True Then
                                            _scoreDataObj.score = answerPointValue
                                        Else
                                            _scoreDataObj.score = score.pointValue.ToString()
                                        End If

                                    End If
                                End If

                                ' The entry is added only when it carries a presentation ID, which
                                ' holds whenever the caller passed a non-empty one.
                                If _scoreDataObj IsNot Nothing Then
                                    If Not String.IsNullOrEmpty(_scoreDataObj.PresentationID) Then
                                        lstResponseSlide.Add(_scoreDataObj)
                                    End If
                                End If
                            End If

                            ' Team mapping for question-slide teams again runs only after the
                            ' entry is stored.
                            If teamIdentificationType = "Question Slide" Then
                                StoreTeamsAccordingtoQSlideInScoreDatatable(PresentationID, KeyPadSerialNumber, responseInteger)
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' Errors inside the slide handling are logged here and the flag is returned as
                    ' it stands.
                    Log.WriteMessage(" In SaveDatafromResponseManager - Exception Mesasge: " & ex.Message() & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
                End Try
            End If
        Catch ex As Exception
            Log.WriteMessage(" In SaveDatafromResponseManager - Exception Mesasge: " & ex.Message() & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage("CreateDataTable.SaveDatafromResponseManager - End", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        Return updateRequired

    End Function

    ''' <summary>
    ''' Records one multi-vote press as its own list entry. A keypad may hold up to votesPerKeypad
    ''' entries per slide, and may repeat an option only when allowVotesPerOption is set. Returns
    ''' False when the vote was added and True when it was refused, was not an integer, or an
    ''' exception occurred.
    ''' </summary>
    Public Function SaveResponseForMultiVoteSlide(ByVal KeypadID As Long, ByVal ResponseString As String, ByVal TimeStamp As Long, ByVal PresentationID As String, ByVal KeyPadSerialNumber As String) As Boolean
        Dim updateRequired As Boolean = True
        Try
            Log.WriteMessage(" CreateDataTable.SaveResponseForMultiVoteSlide -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Empty or non-integer responses are refused without touching the list.
            If Not String.IsNullOrEmpty(ResponseString) AndAlso isInteger(ResponseString) Then
                ' Finds this keypad's entries on the current slide, taking the slide ID from the
                ' SlideID tag of the current slide object; serial and slide match
                ' case-sensitively, presentation ID ignoring case.
                Dim responseSlideCollection = (From response In lstResponseSlide Where response.keyPadSerialNumber = KeyPadSerialNumber _
                    AndAlso response.slideID = PowerPointCurrentSlideObject.Tags("SlideID") AndAlso response.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) Select response)

                ' With votesPerKeypad at 3, a keypad holding two votes is allowed a third and one
                ' holding three is refused.
                If responseSlideCollection.Count < votesPerKeypad Then
                    ' The repeat check compares each stored answer with the incoming response text
                    ' exactly, as strings.
                    Dim responseSlideFoundWithResponseAnswer = (From responce In responseSlideCollection Where responce.responseAnswer = ResponseString Select responce)
                    If responseSlideFoundWithResponseAnswer.Count = 0 OrElse allowVotesPerOption Then
                        Dim resposeAnswerInteger As Integer = CInt(ResponseString)
                        _scoreDataObj = New ResponseSlide()
                        _scoreDataObj.keyPadSerialNumber = KeyPadSerialNumber
                        _scoreDataObj.keypadID = CStr(KeypadID)
                        _scoreDataObj.slideID = CStr(CommonVariableDeclaration.CurrentPollingSlideId)
                        _scoreDataObj.responseTime = CStr(TimeStamp)
                        ' The answer is stored after a round trip through CInt, so a response of
                        ' '07' is kept as '7'.
                        _scoreDataObj.responseAnswer = CStr(resposeAnswerInteger)
                        _scoreDataObj.PresentationID = PresentationID
                        lstResponseSlide.Add(_scoreDataObj)
                        ' Not updateRequired is False, the value that tells the caller a vote was
                        ' added.
                        Return Not updateRequired
                    End If
                    Return updateRequired
                End If
                Return updateRequired

            Else
                Return updateRequired
            End If
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.SaveResponseForMultiVoteSlide - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" CreateDataTable.SaveResponseForMultiVoteSlide -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return updateRequired
    End Function

#Region "Participant Info Data Table"
    ''' <summary>create participant info data table.
    ''' column 1 name
    '''column 2 Description.
    ''' column 3 count
    '''contains general information about the presentation
    ''' </summary>
    Public Sub CreateParticipantInfoTable()
        Dim NameColumn As New System.Data.DataColumn
        Dim FieldNameColumn As New System.Data.DataColumn
        Dim CountColumn As New System.Data.DataColumn

        Try
            Log.WriteMessage(" CreateDataTable.CreateParticipantInfoTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Unlike the core creators this does not check for an existing table, so a second call
            ' for the same presentation makes Tables.Add throw a DuplicateNameException, which is
            ' logged and leaves the field pointing at a table that is not in the dataset.
            ParticipantInfoDataTable = New DataTable
            ' The name comes from _presentationIDString, so a presentation ID must have been
            ' stored by an earlier call.
            ParticipantInfoDataTable.TableName = _presentationIDString & "_ParticipantInfoDataTable"
            'establish columns
            NameColumn.ColumnName = "Name"
            FieldNameColumn.ColumnName = "Description"
            CountColumn.ColumnName = "Count"

            ' Columns are added without a data type, so DataTable treats them as String and every
            ' value, including the count, is stored as text.
            ParticipantInfoDataTable.Columns.Add(NameColumn)
            ParticipantInfoDataTable.Columns.Add(FieldNameColumn)
            ParticipantInfoDataTable.Columns.Add(CountColumn)

            'add the participant info table to global dataset
            GlobalDataSet.Tables.Add(ParticipantInfoDataTable)
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateParticipantInfoTable - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(NameColumn)
            ReleaseObject(FieldNameColumn)
            ReleaseObject(CountColumn)
            Log.WriteMessage(" CreateDataTable.CreateParticipantInfoTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Same table as the parameterless version, with an ID argument that can replace the stored
    ''' presentation ID first.
    ''' </summary>
    Public Sub CreateParticipantInfoTable(ByVal presentationID As String)
        Dim NameColumn As New System.Data.DataColumn
        Dim FieldNameColumn As New System.Data.DataColumn
        Dim CountColumn As New System.Data.DataColumn

        Try
            Log.WriteMessage(" CreateDataTable.CreateParticipantInfoTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ParticipantInfoDataTable = New DataTable
            ' An empty argument keeps the stored presentation ID; a non-empty one replaces it,
            ' which also changes the table names later parameterless creators use.
            If (presentationID <> "") Then
                _presentationIDString = presentationID
            End If
            ParticipantInfoDataTable.TableName = _presentationIDString & "_ParticipantInfoDataTable"
            'establish columns
            NameColumn.ColumnName = "Name"
            FieldNameColumn.ColumnName = "Description"
            CountColumn.ColumnName = "Count"

            ParticipantInfoDataTable.Columns.Add(NameColumn)
            ParticipantInfoDataTable.Columns.Add(FieldNameColumn)
            ParticipantInfoDataTable.Columns.Add(CountColumn)

            'add the participant info table to global dataset
            GlobalDataSet.Tables.Add(ParticipantInfoDataTable)
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateParticipantInfoTable - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(NameColumn)
            ReleaseObject(FieldNameColumn)
            ReleaseObject(CountColumn)
            Log.WriteMessage(" CreateDataTable.CreateParticipantInfoTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#Region "CreateCustomFieldInfoTable"
    ''' <summary>
    ''' Builds the custom field table for the stored presentation ID; the participant-list team
    ''' lookup filters it on FieldName and reads FieldValue as the team name.
    ''' </summary>
    Public Sub CreateCustomFieldInfoTable()
        Dim fieldNameColumn As New System.Data.DataColumn
        Dim fieldValueColumn As New System.Data.DataColumn

        Try
            Log.WriteMessage(" CreateDataTable.CreateCustomFieldInfoTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            CustomFieldInfoDataTable = New DataTable
            CustomFieldInfoDataTable.TableName = _presentationIDString & "_CustomFieldInfoDataTable"

            fieldNameColumn.ColumnName = "FieldName"

            fieldValueColumn.ColumnName = "FieldValue"

            CustomFieldInfoDataTable.Columns.Add(fieldNameColumn)
            CustomFieldInfoDataTable.Columns.Add(fieldValueColumn)


            ' Added without checking for an existing table of the same name, so a repeat call
            ' fails at this line and is only logged.
            GlobalDataSet.Tables.Add(CustomFieldInfoDataTable)

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateCustomFieldInfoTable - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(fieldNameColumn)
            ReleaseObject(fieldValueColumn)
            Log.WriteMessage(" CreateDataTable.CreateCustomFieldInfoTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#Region "Create Slide Descriptors DataTable"
    Public Sub CreateSlideDescriptorsDataTable(ByVal presentationID As String)
        Dim slideIDColumn As New System.Data.DataColumn
        Dim descriptorNameColumn As New System.Data.DataColumn
        Dim maxVotesPerDescriptor As New System.Data.DataColumn
        Dim weightPerDescriptor As New System.Data.DataColumn
        Try
            Log.WriteMessage(" CreateDataTable.CreateSlideDescriptorsDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            slideDescriptorsDataTable = New DataTable
            ' Named with the explicit ID argument rather than the stored one, so it does not
            ' depend on an earlier CreateDataTables call.
            slideDescriptorsDataTable.TableName = presentationID & "_SlideDescriptorDataTable"
            ' An existing table of the same name is removed first, so every call starts with an
            ' empty table and earlier descriptor rows are discarded.
            If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(slideDescriptorsDataTable.TableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Remove(slideDescriptorsDataTable.TableName)
            End If

            slideIDColumn.ColumnName = "SlideID"
            descriptorNameColumn.ColumnName = "DescriptorName"
            maxVotesPerDescriptor.ColumnName = "MaxVotesPerDescriptor"
            weightPerDescriptor.ColumnName = "WeightPerDescriptor"

            slideDescriptorsDataTable.Columns.Add(slideIDColumn)
            slideDescriptorsDataTable.Columns.Add(descriptorNameColumn)
            ' The column objects only supply names here; the vote limit and weight columns are
            ' added as Int32 by name, while SlideID and DescriptorName stay text. The election
            ' handler reads DescriptorName from the first row whose SlideID matches the polling
            ' slide.
            slideDescriptorsDataTable.Columns.Add(maxVotesPerDescriptor.ColumnName, Type.GetType("System.Int32"))
            slideDescriptorsDataTable.Columns.Add(weightPerDescriptor.ColumnName, Type.GetType("System.Int32"))

            CommonVariableDeclaration.GlobalDataSet.Tables.Add(slideDescriptorsDataTable)

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateDescriptorsDataTable - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" CreateDataTable.CreateSlideDescriptorsDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Create Descriptors DataTable"
    ''' <summary>
    ''' Builds a fresh descriptors table for the given presentation, replacing any existing one; it
    ''' has the descriptor name and the two Int32 limit and weight columns but no SlideID column.
    ''' </summary>
    Public Sub CreateDescriptorsDataTable(ByVal presentationID As String)
        Dim descriptorNameColumn As New System.Data.DataColumn
        Dim maxVotesPerDescriptor As New System.Data.DataColumn
        Dim weightPerDescriptor As New System.Data.DataColumn
        Try
            Log.WriteMessage(" CreateDataTable.CreateDescriptorsDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            descriptorsDataTable = New DataTable
            descriptorsDataTable.TableName = presentationID & "_DescriptorsDataTable"
            If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(descriptorsDataTable.TableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Remove(descriptorsDataTable.TableName)
            End If
            descriptorNameColumn.ColumnName = "DescriptorName"
            maxVotesPerDescriptor.ColumnName = "MaxVotesPerDescriptor"
            weightPerDescriptor.ColumnName = "WeightPerDescriptor"

            descriptorsDataTable.Columns.Add(descriptorNameColumn)
            descriptorsDataTable.Columns.Add(maxVotesPerDescriptor.ColumnName, Type.GetType("System.Int32"))
            descriptorsDataTable.Columns.Add(weightPerDescriptor.ColumnName, Type.GetType("System.Int32"))

            CommonVariableDeclaration.GlobalDataSet.Tables.Add(descriptorsDataTable)

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateDescriptorsDataTable - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" CreateDataTable.CreateDescriptorsDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Create Close Ended Descriptors Datatable"
    Public Sub CreateCloseEndedDescriptorsDataTable(ByVal presentationID As String)
        Dim descriptorNameColumn As New System.Data.DataColumn
        Dim descriptorValueColumn As New System.Data.DataColumn
        Dim weightColumn As New System.Data.DataColumn
        Try
            Log.WriteMessage(" CreateDataTable.CreateCloseEndedDescriptorsDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            closeEndedDescriptorDataTable = New DataTable
            closeEndedDescriptorDataTable.TableName = presentationID + "_CloseEndedDescriptorsDataTable"
            ' An existing close-ended table is removed first. SaveData skips saving on election
            ' slides whenever this table is absent, so removing it without building a new one
            ' changes that path.
            If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(closeEndedDescriptorDataTable.TableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Remove(closeEndedDescriptorDataTable.TableName)
            End If
            descriptorNameColumn.ColumnName = "DescriptorName"
            descriptorValueColumn.ColumnName = "DescriptorValue"
            weightColumn.ColumnName = "Weight"

            closeEndedDescriptorDataTable.Columns.Add(descriptorNameColumn)
            closeEndedDescriptorDataTable.Columns.Add(descriptorValueColumn)
            ' Weight is added by name without a type, so it holds text, unlike the Int32 weight
            ' columns of the descriptor tables.
            closeEndedDescriptorDataTable.Columns.Add(weightColumn.ColumnName)

            CommonVariableDeclaration.GlobalDataSet.Tables.Add(closeEndedDescriptorDataTable)

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateCloseEndedDescriptorsDataTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" CreateDataTable.CreateCloseEndedDescriptorsDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Questions Table"
    ''' <summary>create questions table 
    '''contains the presentation questions</summary>
    Private Sub CreateQuestionsTable()
        Dim slideIDColumn As New DataColumn
        Dim slideTypeColumn As New DataColumn
        Dim questionTextColumn As New DataColumn
        Dim teamscoringFlagColumn As New DataColumn
        Dim correctValue As New DataColumn
        Dim incorrectValue As New DataColumn
        Dim questionDataTableName As String = String.Empty

        Try
            Log.WriteMessage(" CreateDataTable.CreateQuestionsTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            questionDataTableName = _presentationIDString & "_QuestionDataTable"

            ' Created only when no table of this name exists; on a repeat call QuestionDataTable
            ' keeps its previous value and the existing rows stay.
            If GlobalDataSet.Tables(questionDataTableName) Is Nothing Then

                QuestionDataTable = New DataTable
                QuestionDataTable.TableName = questionDataTableName

                slideIDColumn.ColumnName = "slideID"

                slideTypeColumn.ColumnName = "slideType"

                questionTextColumn.ColumnName = "questionText"

                teamscoringFlagColumn.ColumnName = "teamScoringFlag"

                ' for Election
                correctValue.ColumnName = "correctValue"

                incorrectValue.ColumnName = "incorrectValue"

                ' All six columns are untyped, so every question field, including the correct and
                ' incorrect values, is stored as text.
                QuestionDataTable.Columns.Add(slideIDColumn)
                QuestionDataTable.Columns.Add(slideTypeColumn)
                QuestionDataTable.Columns.Add(questionTextColumn)
                QuestionDataTable.Columns.Add(teamscoringFlagColumn)
                QuestionDataTable.Columns.Add(correctValue)
                QuestionDataTable.Columns.Add(incorrectValue)
                GlobalDataSet.Tables.Add(QuestionDataTable)
            End If

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateQuestionsTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" CreateDataTable.CreateQuestionsTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#Region "Create Answers Table"
    ''' <summary>Create answers table 
    '''contains the valid answers for a given question.
    '''field score can be used for single mode.. 
    '''field isCorrect can be used for multi mode</summary>
    Private Sub CreateAnswersTable()
        Dim slideIDColumn As New System.Data.DataColumn
        Dim answerIDColumn As New System.Data.DataColumn
        Dim answerTextColumn As New System.Data.DataColumn
        Dim isCorrectColumn As New System.Data.DataColumn
        Dim pointValue As New System.Data.DataColumn
        Try

            Log.WriteMessage(" CreateDataTable.CreateAnswersTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Built without checking for an existing table, so a second call for the same
            ' presentation fails at Tables.Add and only logs the error.
            AnswerDataTable = New DataTable
            AnswerDataTable.TableName = _presentationIDString & "_AnswerDataTable"

            slideIDColumn.ColumnName = "slideID"
            answerIDColumn.ColumnName = "answerID"
            answerTextColumn.ColumnName = "answerText"
            isCorrectColumn.ColumnName = "isCorrect"
            pointValue.ColumnName = "pointValue"

            ' All five columns are untyped, so answer IDs and point values are stored as text in
            ' this table.
            AnswerDataTable.Columns.Add(slideIDColumn)
            AnswerDataTable.Columns.Add(answerIDColumn)
            AnswerDataTable.Columns.Add(answerTextColumn)
            AnswerDataTable.Columns.Add(isCorrectColumn)
            AnswerDataTable.Columns.Add(pointValue)

            GlobalDataSet.Tables.Add(AnswerDataTable)

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateAnswersTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            slideIDColumn = Nothing
            answerIDColumn = Nothing
            answerTextColumn = Nothing
            isCorrectColumn = Nothing
            pointValue = Nothing
            Log.WriteMessage(" CreateDataTable.CreateAnswersTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
    End Sub

#End Region

#Region "Score Data Table"
    'this table contains the score for the questions (valid answer)
    'for a given presentation.

    Private Sub CreateScoreTable()
        Dim keyPadIDColumn As New System.Data.DataColumn
        Dim keypadSerialNumberColumn As New System.Data.DataColumn
        Dim slideIDColumn As New System.Data.DataColumn
        Dim scoreColumn As New System.Data.DataColumn
        Dim teamColumn As New System.Data.DataColumn
        Dim responseTimeColumn As New System.Data.DataColumn
        Dim responseAnswerColumn As New System.Data.DataColumn
        Dim scoreDataTableName As String = String.Empty

        Try

            Log.WriteMessage(" CreateDataTable.CreateScoreTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            scoreDataTableName = _presentationIDString & "_ScoreDataTable"

            ' Created only if missing, so responses already recorded for the presentation survive
            ' a repeat CreateDataTables call.
            If GlobalDataSet.Tables(scoreDataTableName) Is Nothing Then
                ScoreDataTable = New DataTable
                ScoreDataTable.TableName = scoreDataTableName

                ' Row writers reach these columns with other capitalisations, such as
                ' KeyPadSerialNumber or slideID; the row indexer falls back to a case-insensitive
                ' match, so those spellings reach the same columns as long as no two names differ
                ' only by case.
                keyPadIDColumn.ColumnName = "keypadID"
                keypadSerialNumberColumn.ColumnName = "KeyPadSerialNumber"
                slideIDColumn.ColumnName = "slideID"
                scoreColumn.ColumnName = "score"
                teamColumn.ColumnName = "teams"
                responseTimeColumn.ColumnName = "responseTime"
                responseAnswerColumn.ColumnName = "responseAnswer"

                ' All columns are untyped text, so keypadID and responseTime are stored and sorted
                ' as strings; sorting responseTime descending puts '9' ahead of '10'.
                ScoreDataTable.Columns.Add(keyPadIDColumn)
                ScoreDataTable.Columns.Add(keypadSerialNumberColumn)
                ScoreDataTable.Columns.Add(slideIDColumn)
                ScoreDataTable.Columns.Add(scoreColumn)
                ScoreDataTable.Columns.Add(teamColumn)
                ScoreDataTable.Columns.Add(responseTimeColumn)
                ScoreDataTable.Columns.Add(responseAnswerColumn)

                GlobalDataSet.Tables.Add(ScoreDataTable)
            End If


        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateScoreTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" CreateDataTable.CreateScoreTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Team Score Data Table"
    ''' <summary>This function creates the team score datatable
    ''' Input parameter - NA
    ''' </summary>
    Private Sub CreateTeamScoreDataTable()

        Dim slideIDColumn As New System.Data.DataColumn
        Dim teamNameColumn As New System.Data.DataColumn
        Dim scoreColumn As New System.Data.DataColumn
        Dim teamScoreTable As String = String.Empty

        Try
            Log.WriteMessage(" CreateDataTable.CreateTeamScoreDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            teamScoreTable = _presentationIDString & "_TeamScoreDataTable"

            ' Created only when missing; each row pairs a slide ID and a team name with a score,
            ' all as text.
            If GlobalDataSet.Tables(teamScoreTable) Is Nothing Then
                TeamScoreDataTable = New DataTable
                TeamScoreDataTable.TableName = teamScoreTable

                slideIDColumn.ColumnName = "slideID"
                teamNameColumn.ColumnName = "teamName"
                scoreColumn.ColumnName = "score"

                TeamScoreDataTable.Columns.Add(slideIDColumn)
                TeamScoreDataTable.Columns.Add(teamNameColumn)
                TeamScoreDataTable.Columns.Add(scoreColumn)

                GlobalDataSet.Tables.Add(TeamScoreDataTable)
            End If


        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateTeamScoreDataTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally

            Log.WriteMessage(" CreateDataTable.CreateTeamScoreDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try


    End Sub
#End Region

#Region "Presentation Settings"
    Private Sub CreatePresentationSettingsTable()
        'The following fields must be populated prior to using any dialogs.
        'all the fields in the master file name pollingSettings; noted individually below
        '-> answerBulletFormat
        '-> pointsToClock
        '-> answerNowAutoInsert
        '-> answerNowStyle
        '-> answerNowText
        '-> chartColors
        '-> chartType
        '-> correctAnswerIndicator
        '-> countdownAutoInsert
        '-> countDownSeconds
        '-> countDownSound
        '-> countDownStyle
        '-> gridAutoInsert
        '-> gridFillStyle
        '-> gridFillColor
        '-> gridColor
        '-> gridAlternateColor
        '-> gridOpacity
        '-> gridTextStyle
        '-> inputSource
        '-> multipleResponseDivisor
        '-> participantsLeaderBoard
        '-> Percentage decimal
        '-> responseCounterStyle
        '-> insertObjectUsingColor
        '-> showResults
        '-> teamColors
        '-> teamIdentificationType 
        '-> teamScoringType
        '-> Team scoring decimal
        '-> teamIdentificationitem
        '-> teamLeaderBoard
        '-> for each team name


        Dim i As Integer

        Dim tableName As String = String.Empty
        Dim tableColumnNameArrayList As New ArrayList
        Dim settingsDatatableColumnName As DataColumn

        Try
            Log.WriteMessage(" CreateDataTable.CreatePresentationSettingsTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            tableName = _presentationIDString & "_PresentationSettingsDataTable"

            'create presentation settings table
            If GlobalDataSet.Tables(tableName) Is Nothing Then
                ' Created only when missing; PopulateSettingsData later adds its one row, which
                ' the rest of the class reads as Rows(0).
                PresentationSettingsDataTable = New DataTable
                PresentationSettingsDataTable.TableName = tableName

                ' The list fixes the column set and order. PopulatePresentationSettings writes
                ' these by name, sometimes with other capitalisation such as countDownSeconds or
                ' GridAlternateColor; the row indexer resolves those case-insensitively, so a new
                ' name added here must differ from every other by more than case.
                tableColumnNameArrayList.Add("answerBulletFormat")
                tableColumnNameArrayList.Add("pointsToClock")
                tableColumnNameArrayList.Add("answerNowAutoInsert")
                tableColumnNameArrayList.Add("answerNowStyle")
                tableColumnNameArrayList.Add("answerNowText")
                tableColumnNameArrayList.Add("chartColors")
                tableColumnNameArrayList.Add("chartType")
                tableColumnNameArrayList.Add("correctAnswerIndicator")
                tableColumnNameArrayList.Add("countdownAutoInsert")
                tableColumnNameArrayList.Add("countdownSeconds")
                tableColumnNameArrayList.Add("countdownSound")
                tableColumnNameArrayList.Add("countdownStyle")
                tableColumnNameArrayList.Add("gridAutoInsert")
                tableColumnNameArrayList.Add("gridFillStyle")
                tableColumnNameArrayList.Add("gridFillColor")
                tableColumnNameArrayList.Add("ChartModel")
                tableColumnNameArrayList.Add("SimulatedVoteCount")
                tableColumnNameArrayList.Add("gridColor")
                tableColumnNameArrayList.Add("gridAlternateColor")
                tableColumnNameArrayList.Add("gridIncorrectColor")
                tableColumnNameArrayList.Add("gridOpacity")
                tableColumnNameArrayList.Add("gridTextStyle")
                tableColumnNameArrayList.Add("inputSource")
                tableColumnNameArrayList.Add("userpreferredinputSource")
                tableColumnNameArrayList.Add("multipleResponseDivisor")
                tableColumnNameArrayList.Add("participantsLeaderBoard")
                tableColumnNameArrayList.Add("percentageDecimalPlaces")
                tableColumnNameArrayList.Add("responseCounterAutoInsert")
                tableColumnNameArrayList.Add("responseCounterStyle")
                tableColumnNameArrayList.Add("responseCounterTextColor")
                tableColumnNameArrayList.Add("responseCounterFillColor")
                tableColumnNameArrayList.Add("responseCounterBorderColor")
                tableColumnNameArrayList.Add("responseCounterDisplayValue")
                tableColumnNameArrayList.Add("insertObjectUsingColor")
                tableColumnNameArrayList.Add("showResults")
                tableColumnNameArrayList.Add("teamColors")
                tableColumnNameArrayList.Add("teamIdentificationType")
                tableColumnNameArrayList.Add("teamScoringType")
                tableColumnNameArrayList.Add("teamScoringDecimalPlaces")
                tableColumnNameArrayList.Add("teamIdentificationItem")
                tableColumnNameArrayList.Add("teamsLeaderBoard")
                ' Ten team name columns and, further down, ten chart and ten team color columns;
                ' the settings loader writes each of them by name, so removing one makes the whole
                ' load fail.
                tableColumnNameArrayList.Add("teamName1")
                tableColumnNameArrayList.Add("teamName2")
                tableColumnNameArrayList.Add("teamName3")
                tableColumnNameArrayList.Add("teamName4")
                tableColumnNameArrayList.Add("teamName5")
                tableColumnNameArrayList.Add("teamName6")
                tableColumnNameArrayList.Add("teamName7")
                tableColumnNameArrayList.Add("teamName8")
                tableColumnNameArrayList.Add("teamName9")
                tableColumnNameArrayList.Add("teamName10")
                tableColumnNameArrayList.Add("showControlBar")
                tableColumnNameArrayList.Add("defaultCorrectPointValue")
                tableColumnNameArrayList.Add("defaultIncorrectPointValue")
                tableColumnNameArrayList.Add("chartColor1")
                tableColumnNameArrayList.Add("chartColor2")
                tableColumnNameArrayList.Add("chartColor3")
                tableColumnNameArrayList.Add("chartColor4")
                tableColumnNameArrayList.Add("chartColor5")
                tableColumnNameArrayList.Add("chartColor6")
                tableColumnNameArrayList.Add("chartColor7")
                tableColumnNameArrayList.Add("chartColor8")
                tableColumnNameArrayList.Add("chartColor9")
                tableColumnNameArrayList.Add("chartColor10")
                tableColumnNameArrayList.Add("teamColor1")
                tableColumnNameArrayList.Add("teamColor2")
                tableColumnNameArrayList.Add("teamColor3")
                tableColumnNameArrayList.Add("teamColor4")
                tableColumnNameArrayList.Add("teamColor5")
                tableColumnNameArrayList.Add("teamColor6")
                tableColumnNameArrayList.Add("teamColor7")
                tableColumnNameArrayList.Add("teamColor8")
                tableColumnNameArrayList.Add("teamColor9")
                tableColumnNameArrayList.Add("teamColor10")
                tableColumnNameArrayList.Add("displayAnswerImagesDuringVote")
                tableColumnNameArrayList.Add("displayAnswerImagesWithResponses")
                tableColumnNameArrayList.Add("displayAnswerTextDuringVote")
                tableColumnNameArrayList.Add("displayAnswerTextWithResponses")
                tableColumnNameArrayList.Add("questionSlideID")
                tableColumnNameArrayList.Add("controlBarState")
                tableColumnNameArrayList.Add("isGridColorKnownColor")
                tableColumnNameArrayList.Add("gridColorName")
                tableColumnNameArrayList.Add("AutoRec")
                tableColumnNameArrayList.Add("AutoRecTimeIntrvl")
                tableColumnNameArrayList.Add("chartVotesView")
                tableColumnNameArrayList.Add("chartLabelsColor")
                tableColumnNameArrayList.Add("isChartLabelColorKnownColor")
                tableColumnNameArrayList.Add("chartLabelColorName")
                tableColumnNameArrayList.Add("chartXAxisLabelType")
                tableColumnNameArrayList.Add("controlBarPosition")
                tableColumnNameArrayList.Add("teamscoreordertype")
                ' One untyped DataColumn per listed name, so every setting is stored as text and
                ' readers convert it themselves.
                For i = 0 To tableColumnNameArrayList.Count - 1
                    settingsDatatableColumnName = New DataColumn
                    settingsDatatableColumnName.ColumnName = CStr(tableColumnNameArrayList(i))
                    PresentationSettingsDataTable.Columns.Add(settingsDatatableColumnName)

                Next i
                GlobalDataSet.Tables.Add(PresentationSettingsDataTable)
            End If

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreatePresentationSettingsTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        Finally
            Log.WriteMessage(" CreateDataTable.CreatePresentationSettingsTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub
#End Region

#Region "SlideSettings"
    Private Sub CreateSlideSettingsTable()

        Dim tableName As String = String.Empty
        Dim i As Integer
        Dim tableArrayList As ArrayList
        Dim settingsDatatableColumnName As DataColumn
        Try
            Log.WriteMessage(" CreateDataTable.CreateSlideSettingsTable - Start: ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            tableName = _presentationIDString & "_" & "SlideSettingsDataTable"
            If GlobalDataSet.Tables(tableName) Is Nothing Then
                tableArrayList = New ArrayList
                SlideSettingsDataTable = New DataTable
                SlideSettingsDataTable.TableName = tableName

                ' Rows are name-value pairs per slide: slideID, SettingName and SettingValue, all
                ' text.
                tableArrayList.Add("slideID")
                tableArrayList.Add("SettingName")
                tableArrayList.Add("SettingValue")
                For i = 0 To tableArrayList.Count - 1
                    settingsDatatableColumnName = New DataColumn
                    settingsDatatableColumnName.ColumnName = CStr(tableArrayList(i))
                    SlideSettingsDataTable.Columns.Add(settingsDatatableColumnName)

                Next i
                GlobalDataSet.Tables.Add(SlideSettingsDataTable)
            End If
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateSlideSettingsTable - Exception: " + ex.Message + "      Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Log.WriteMessage(" CreateDataTable.CreateSlideSettingsTable - End: ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
#End Region

#Region "TeamNames"
    Private Sub CreateTeamNamesTable()
        Dim tableName As String
        Dim counter As Integer

        Try
            Log.WriteMessage(" CreateDataTable.CreateTeamNamesTable - Start: ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            tableName = _presentationIDString & "_TeamNamesTable"
            If GlobalDataSet.Tables(tableName) Is Nothing Then
                TeamNamesDataTable = New DataTable
                TeamNamesDataTable.TableName = tableName


                ' Adds twenty columns, interleaved per team as Team1, NewTeam1, Team2, NewTeam2
                ' through Team10, NewTeam10.
                For counter = 1 To 10
                    Dim TeamNumberColumn As New System.Data.DataColumn
                    Dim TeamNumberColumnEditable As New System.Data.DataColumn

                    TeamNumberColumn.ColumnName = String.Format("Team{0}", counter)
                    TeamNumberColumnEditable.ColumnName = String.Format("NewTeam{0}", counter)
                    TeamNamesDataTable.Columns.Add(TeamNumberColumn)
                    TeamNamesDataTable.Columns.Add(TeamNumberColumnEditable)

                Next
                GlobalDataSet.Tables.Add(TeamNamesDataTable)
            End If
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateTeamNamesTable - Exception: " + ex.Message + "      Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" CreateDataTable.CreateTeamNamesTable - End: ", LogType.Enhanced.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


#End Region

#Region "Populate Settings"
    ''' <summary>
    ''' Populate presentation  settings data.
    ''' </summary>
    Private Sub PopulateSettingsData()
        Dim appDataSettingsPathXMLString As String = String.Empty
        Dim installLocationSettingsPathXMLString As String = String.Empty
        Try

            Log.WriteMessage(" CreateDataTable.PopulateSettingsData - Start: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            ' Get the settings file stored in the settings folder if it exists otherwise the one in the install location
            appDataSettingsPathXMLString = Path.Combine(SettingsFilesPathString, "Settings2.mer")
            installLocationSettingsPathXMLString = Path.Combine(CommonVariableDeclaration.InstallLocation, "Settings2.mer")
            ' Default colors are set first so the color arrays are filled even when no settings
            ' file is found; a file that is found overwrites them through the overload that reads
            ' it.
            InitializeChartandTeamColors()
            If File.Exists(appDataSettingsPathXMLString) Then
                PopulatePresentationSettings(appDataSettingsPathXMLString, _presentationIDString)
            ElseIf File.Exists(installLocationSettingsPathXMLString) Then
                PopulatePresentationSettings(installLocationSettingsPathXMLString, _presentationIDString)
            End If

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.PopulatePresentationSettings - Exception: " + ex.Message + "      Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" CreateDataTable.PopulateSettingsData - End: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Initialize ChartandTeamColors"
    ''' <summary>
    ''' Initialize team and chart colors
    ''' </summary>
    Public Sub InitializeChartandTeamColors()
        Try

            Log.WriteMessage(" CreateDataTable.InitializeChartandTeamColors - Start: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            'Set team colors
            TeamColorObject(0) = Color.FromArgb(187, 224, 227)
            TeamColorObject(1) = Color.FromArgb(51, 51, 153)
            TeamColorObject(2) = Color.FromArgb(0, 153, 153)
            TeamColorObject(3) = Color.FromArgb(153, 204, 0)
            TeamColorObject(4) = Color.FromArgb(128, 128, 128)
            TeamColorObject(5) = Color.FromArgb(0, 0, 0)
            TeamColorObject(6) = Color.FromArgb(0, 102, 204)
            TeamColorObject(7) = Color.FromArgb(204, 204, 255)
            TeamColorObject(8) = Color.FromArgb(255, 0, 0)
            TeamColorObject(9) = Color.FromArgb(255, 255, 0)


            ChartColorObject(0) = Color.FromArgb(185, 222, 228)
            ChartColorObject(1) = Color.FromArgb(51, 50, 152)
            ChartColorObject(2) = Color.FromArgb(1, 153, 154)
            ChartColorObject(3) = Color.FromArgb(153, 202, 0)
            ChartColorObject(4) = Color.FromArgb(128, 128, 128)
            ' Slots 5 to 9 repeat the colors of slots 0 to 4, so a chart with more than five bars
            ' cycles through the same five colors.
            ChartColorObject(5) = Color.FromArgb(185, 222, 228)
            ChartColorObject(6) = Color.FromArgb(51, 50, 152)
            ChartColorObject(7) = Color.FromArgb(1, 153, 154)
            ChartColorObject(8) = Color.FromArgb(153, 202, 0)
            ChartColorObject(9) = Color.FromArgb(128, 128, 128)

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.InitializeChartandTeamColors - Exception: " + ex.Message + "      Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" CreateDataTable.InitializeChartandTeamColors - End: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

#End Region

#Region "Slide Master Table"
    Public Sub CreateSlideMasterTable()
        Dim tagSlideIDColumn As New System.Data.DataColumn
        Dim slideIDColumn As New System.Data.DataColumn
        Dim tabledName As String = String.Empty
        Try
            Log.WriteMessage(" CreateDataTable.CreateSlideMasterTable - Start: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            tabledName = _presentationIDString & "_SlideMasterDataTable"
            ' Created only when missing; each row links a tagSlideID to a slideID, both stored as
            ' text.
            If GlobalDataSet.Tables(tabledName) Is Nothing Then
                SlideMasterDataTable = New DataTable
                SlideMasterDataTable.TableName = tabledName

                tagSlideIDColumn.ColumnName = "tagSlideID"
                slideIDColumn.ColumnName = "slideID"

                SlideMasterDataTable.Columns.Add(tagSlideIDColumn)
                SlideMasterDataTable.Columns.Add(slideIDColumn)

                GlobalDataSet.Tables.Add(SlideMasterDataTable)
            End If
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateSlideMasterTable - Exception: " + ex.Message + "      Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" CreateDataTable.CreateSlideMasterTable - End: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' This function populates the general settings of a presentation
    ''' from the settings file into the presentation settings datatable.
    ''' </summary>
    Public Sub PopulatePresentationSettings(ByVal XMLPathString As String, ByVal PresentationID As String)
        Dim doc = New XmlDocument
        Dim presentationSettingsDataTableName As String = String.Empty
        Dim datarow As DataRow
        Dim decryptedsting As String = String.Empty

        Try
            Log.WriteMessage(" CreateDataTable.PopulatePresentationSettings - Start: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            ' Also replaces the stored presentation ID, so later parameterless creators on this
            ' instance work on this presentation.
            _presentationIDString = PresentationID
            presentationSettingsDataTableName = _presentationIDString & "_PresentationSettingsDataTable"

            ' Fills the row only when the settings table exists and is still empty; a second call
            ' is ignored, so reloading settings requires clearing the row first.
            If GlobalDataSet.Tables(presentationSettingsDataTableName) IsNot Nothing AndAlso GlobalDataSet.Tables(presentationSettingsDataTableName).Rows.Count < 1 Then
                _publicFunctionsObject = New PublicFunctions()
                datarow = GlobalDataSet.Tables(presentationSettingsDataTableName).NewRow()
                ' The file holds encrypted text; EncryptDecryptString turns it back into XML
                ' before parsing, and content that does not come back as valid XML makes LoadXml
                ' throw, leaving the table empty.
                decryptedsting = _publicFunctionsObject.EncryptDecryptString(File.ReadAllText(XMLPathString), "ENCRYPTION_KEY_PLACEHOLDER")
                doc.LoadXml(decryptedsting)

                ' Nodes read without a Nothing check are required: a missing one makes .InnerText
                ' throw a NullReferenceException, which aborts the whole load before the row is
                ' added.
                datarow("answerBulletFormat") = doc.SelectSingleNode("/Settings/AnswerBulletFormat").InnerText
                datarow("answerNowAutoInsert") = doc.SelectSingleNode("/Settings/AnswerNowAutoInsert").InnerText
                datarow("answerNowStyle") = doc.SelectSingleNode("/Settings/AnswerNowStyle").InnerText
                datarow("answerNowText") = doc.SelectSingleNode("/Settings/AnswerNowText").InnerText

                datarow("chartColors") = doc.SelectSingleNode("/Settings/ChartColor").InnerText
                ' With the essential license, chart type, countdown auto-insert and grid
                ' auto-insert always take the built-in defaults, whatever the file says.
                If CommonVariableDeclaration.appVersion <> VersionType.EssentialLicense Then
                    datarow("chartType") = doc.SelectSingleNode("/Settings/ChartType").InnerText
                Else
                    datarow("chartType") = CHARTTYPE_DEFAULTVALUE
                End If
                ' ChartModel and SimulatedVoteCount are optional nodes with defaults; the
                ' SimulatedVoteCount read here is overwritten by the reset further down.
                If doc.SelectSingleNode("/Settings/ChartModel") IsNot Nothing Then
                    datarow("ChartModel") = doc.SelectSingleNode("/Settings/ChartModel").InnerText
                Else
                    datarow("ChartModel") = CHARTMODEL_DEFAULTVALUE
                End If

                If doc.SelectSingleNode("/Settings/SimulatedVoteCount") IsNot Nothing Then

                    datarow("SimulatedVoteCount") = doc.SelectSingleNode("/Settings/SimulatedVoteCount").InnerText
                Else
                    datarow("SimulatedVoteCount") = SIMULATEDVOTES_DEFAULTVALUE
                End If

                datarow("chartVotesView") = doc.SelectSingleNode("/Settings/VotesView").InnerText


                ' Label color text passes through GetColorRGBString before storage, the same
                ' conversion the grid colors get.
                datarow("chartLabelsColor") = Common_Functions.GetColorRGBString(doc.SelectSingleNode("/Settings/ChartLabelsColor").InnerText)

                If doc.SelectSingleNode("/Settings/ChartLabelsColor/isChartLabelColorKnownColor") IsNot Nothing Then
                    datarow("isChartLabelColorKnownColor") = doc.SelectSingleNode("/Settings/ChartLabelsColor").Attributes("isChartLabelColorKnownColor").Value
                End If
                If doc.SelectSingleNode("/Settings/ChartLabelsColor/chartLabelColorName") IsNot Nothing Then
                    datarow("chartLabelColorName") = doc.SelectSingleNode("/Settings/ChartLabelsColor").Attributes("chartLabelColorName").Value
                End If
                datarow("chartXAxisLabelType") = doc.SelectSingleNode("/Settings/XAxisLabel").InnerText

                datarow("correctAnswerIndicator") = doc.SelectSingleNode("/Settings/CorrectAnswerIndicator").InnerText
                'if version is not essential, set the countdownautoinsert from xml file else it is set to the default.
                If CommonVariableDeclaration.appVersion <> VersionType.EssentialLicense Then
                    datarow("countdownAutoInsert") = doc.SelectSingleNode("/Settings/CountdownAutoInsert").InnerText
                Else
                    datarow("countdownAutoInsert") = COUNTDOWNAUTOINSERT_DEFAULTVALUES
                End If
                datarow("countDownSeconds") = doc.SelectSingleNode("/Settings/CountdownSeconds").InnerText
                datarow("countDownSound") = doc.SelectSingleNode("/Settings/CountdownSound").InnerText
                datarow("countDownStyle") = doc.SelectSingleNode("/Settings/CountdownStyle").InnerText

                datarow("defaultCorrectPointValue") = doc.SelectSingleNode("/Settings/DefaultCorrectPointValue").InnerText

                datarow("defaultIncorrectPointValue") = doc.SelectSingleNode("/Settings/DefaultIncorrectPointValue").InnerText


                If CommonVariableDeclaration.appVersion <> VersionType.EssentialLicense Then
                    datarow("gridAutoInsert") = doc.SelectSingleNode("/Settings/GridAutoInsert").InnerText
                Else
                    datarow("gridAutoInsert") = GRIDAUTOINSERT_DEFAULTVALUE
                End If
                datarow("gridFillColor") = Common_Functions.GetColorRGBString(doc.SelectSingleNode("/Settings/GridFillColor").InnerText)
                'load default value for grid color if color is not present.
                Dim showControlBarValue As String
                If doc.SelectSingleNode("/Settings/GridColor") IsNot Nothing Then
                    Dim colorInRgb As String = doc.SelectSingleNode("/Settings/GridColor").InnerText
                    datarow("gridColor") = Common_Functions.GetColorRGBString(colorInRgb)
                Else
                    ' The default grid color is written as 'R,G,B' from the constant's components,
                    ' so a color of 0, 128, 255 gives '0,128,255'.
                    datarow("gridColor") = String.Format("{0},{1},{2}", GRIDCOLOR_DEFAULTVALUE.R, GRIDCOLOR_DEFAULTVALUE.G, GRIDCOLOR_DEFAULTVALUE.B)
                End If

                If doc.SelectSingleNode("/Settings/GridAlternateColor") IsNot Nothing Then
                    Dim colorInRgb As String = doc.SelectSingleNode("/Settings/GridAlternateColor").InnerText
                    datarow("GridAlternateColor") = Common_Functions.GetColorRGBString(colorInRgb)
                Else
                    datarow("GridAlternateColor") = String.Format("{0},{1},{2}", GRIDALTERNATECOLOR_DEFAULTVALUE.R, GRIDALTERNATECOLOR_DEFAULTVALUE.G, GRIDALTERNATECOLOR_DEFAULTVALUE.B)
                End If

                ' isGridColorKnownColor falls back to 'No' when the node is absent.
                If doc.SelectSingleNode("/Settings/GridFillColor/isKnownColor") IsNot Nothing Then
                    datarow("isGridColorKnownColor") = doc.SelectSingleNode("/Settings/GridFillColor").Attributes("isKnownColor").Value
                Else
                    datarow("isGridColorKnownColor") = "No"
                End If

                ' gridColorName holds the fill color converted to RGB text, the same value as
                ' gridFillColor whenever the node exists.
                If doc.SelectSingleNode("/Settings/GridFillColor") IsNot Nothing Then
                    datarow("gridColorName") = Common_Functions.GetColorRGBString(doc.SelectSingleNode("/Settings/GridFillColor").InnerText)
                Else

                    datarow("gridColorName") = String.Format("{0},{1},{2}", GRIDCOLOR_DEFAULTVALUE.R, GRIDCOLOR_DEFAULTVALUE.G, GRIDCOLOR_DEFAULTVALUE.B)
                End If
                datarow("gridFillStyle") = doc.SelectSingleNode("/Settings/GridFillStyle").InnerText
                datarow("gridOpacity") = doc.SelectSingleNode("/Settings/GridOpacity").InnerText
                datarow("gridTextStyle") = doc.SelectSingleNode("/Settings/GridTextStyle").InnerText

                ' The input source always starts as 'Response Devices'; no value is read from the
                ' file for it, and userpreferredinputSource is left empty.
                datarow("inputSource") = "Response Devices"

                'Reset the Simulated Vote Count
                datarow("SimulatedVoteCount") = SIMULATEDVOTES_DEFAULTVALUE

                datarow("multipleResponseDivisor") = doc.SelectSingleNode("/Settings/MultipleResponseDivisor").InnerText
                ' Leaderboard sizes and percentage decimal places are converted to Short, so
                ' non-numeric text throws and aborts the load; the untyped column then stores the
                ' number as text.
                datarow("participantsLeaderBoard") = CType(doc.SelectSingleNode("/Settings/ParticipantLeaderBoard").InnerText, Short)
                datarow("percentageDecimalPlaces") = CType(doc.SelectSingleNode("/Settings/PercentageDecimalPlaces").InnerText, Short)

                datarow("responseCounterAutoInsert") = doc.SelectSingleNode("/Settings/ResponseCounterAutoInsert").InnerText
                If doc.SelectSingleNode("/Settings/ResponseCounterStyle") IsNot Nothing Then
                    datarow("responseCounterStyle") = doc.SelectSingleNode("/Settings/ResponseCounterStyle").InnerText
                Else
                    datarow("responseCounterStyle") = "Circle"
                End If

                If doc.SelectSingleNode("/Settings/ResponseCounterTextColor") IsNot Nothing Then

                    ' A white counter text color given exactly as '255,255,255' is replaced by
                    ' black '0,0,0'; white written any other way, for example with spaces, is
                    ' kept.
                    If doc.SelectSingleNode("/Settings/ResponseCounterTextColor").InnerText.Equals("255,255,255") Then
                        Log.WriteMessage(" Voter counter Text color changed to black ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        datarow("responseCounterTextColor") = "0,0,0"
                    Else
                        datarow("responseCounterTextColor") = doc.SelectSingleNode("/Settings/ResponseCounterTextColor").InnerText
                    End If

                Else
                    datarow("responseCounterTextColor") = RESP_COUNTER_DEFAULT_TEXT_COLOR
                End If

                If doc.SelectSingleNode("/Settings/ResponseCounterFillColor") IsNot Nothing Then
                    datarow("responseCounterFillColor") = doc.SelectSingleNode("/Settings/ResponseCounterFillColor").InnerText
                Else
                    datarow("responseCounterFillColor") = RESP_COUNTER_DEFAULT_FILL_COLOR
                End If

                If doc.SelectSingleNode("/Settings/ResponseCounterBorderColor") IsNot Nothing Then
                    datarow("responseCounterBorderColor") = doc.SelectSingleNode("/Settings/ResponseCounterBorderColor").InnerText
                Else
                    datarow("responseCounterBorderColor") = RESP_COUNTER_DEFAULT_BORDER_COLOR
                End If

                datarow("responseCounterDisplayValue") = doc.SelectSingleNode("/Settings/ResponseCounterDisplayValue").InnerText


                showControlBarValue = doc.SelectSingleNode("/Settings/ShowControlBar").InnerText
                ' A stored value that begins with 'slides with', in any case, is replaced by the
                ' default setting text with its built-in product name swapped for
                ' APPLICATION_NAME.
                If showControlBarValue.ToLower.StartsWith("slides with") Then

                    showControlBarValue = SHOWCONTROLBAR_DEFAULTVALUE.Replace("EZ-VOTE", APPLICATION_NAME)

                End If
                datarow("showControlBar") = showControlBarValue

                datarow("controlBarState") = doc.SelectSingleNode("/Settings/ControlBarState").InnerText
                datarow("showResults") = doc.SelectSingleNode("/Settings/ShowResults").InnerText

                datarow("teamColors") = doc.SelectSingleNode("/Settings/TeamColor").InnerText

                'add team display with color, text, or image 

                datarow("insertObjectUsingColor") = doc.SelectSingleNode("/Settings/InsertObjectUsingColor").InnerText
                datarow("teamIdentificationType") = doc.SelectSingleNode("/Settings/TeamIdentificationType").InnerText

                datarow("teamScoringType") = doc.SelectSingleNode("/Settings/TeamScoringType").InnerText
                datarow("teamScoringDecimalPlaces") = doc.SelectSingleNode("/Settings/TeamScoringDecimalPlaces").InnerText

                ' Team names always start empty here; no team name nodes are read from the file.
                datarow("teamName1") = ""
                datarow("teamName2") = ""
                datarow("teamName3") = ""
                datarow("teamName4") = ""
                datarow("teamName5") = ""
                datarow("teamName6") = ""
                datarow("teamName7") = ""
                datarow("teamName8") = ""
                datarow("teamName9") = ""
                datarow("teamName10") = ""


                datarow("teamsLeaderBoard") = CType(doc.SelectSingleNode("/Settings/TeamsLeaderBoard").InnerText, Short)


                ' Each team color is stored as 'R,G,B' built from GetRed, GetGreen and GetBlue
                ' applied to the same node text, so components 51, 51 and 153 give '51,51,153'.
                datarow("teamColor1") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText)
                datarow("teamColor1") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText)
                datarow("teamColor2") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors2").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors2").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors2").InnerText)
                datarow("teamColor3") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors3").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors3").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors3").InnerText)
                datarow("teamColor4") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors4").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors4").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors4").InnerText)
                datarow("teamColor5") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors5").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors5").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors5").InnerText)
                datarow("teamColor6") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors6").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors6").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors6").InnerText)
                datarow("teamColor7") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors7").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors7").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors7").InnerText)
                datarow("teamColor8") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors8").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors8").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors8").InnerText)
                datarow("teamColor9") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors9").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors9").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors9").InnerText)
                datarow("teamColor10") = GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors10").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors10").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors10").InnerText)

                'chart colors
                datarow("chartColor1") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText)
                ' Chart colors follow the same 'R,G,B' format from the ChartColorsN nodes, and all
                ' ten nodes are required.
                datarow("chartColor2") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText)
                datarow("chartColor3") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText)
                datarow("chartColor4") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText)
                datarow("chartColor5") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText)
                datarow("chartColor6") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText)
                datarow("chartColor7") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText)
                datarow("chartColor8") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText)
                datarow("chartColor9") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText)
                datarow("chartColor10") = GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText) & "," & GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText) & "," & GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText)


                datarow("displayAnswerImagesDuringVote") = doc.SelectSingleNode("/Settings/DisplayAnswerImagesDuringVote").InnerText
                datarow("displayAnswerImagesWithResponses") = doc.SelectSingleNode("/Settings/DisplayAnswerImagesWithResponses").InnerText

                datarow("displayAnswerTextDuringVote") = doc.SelectSingleNode("/Settings/DisplayAnswerTextDuringVote").InnerText
                datarow("displayAnswerTextWithResponses") = doc.SelectSingleNode("/Settings/DisplayAnswerTextWithResponses").InnerText

                ' questionSlideID is written only when the identification type is 'question
                ' slide', ignoring case; otherwise it stays DBNull, which the question-slide team
                ' lookup cannot convert with CStr.
                If doc.SelectSingleNode("/Settings/TeamIdentificationType").InnerText.ToLower() = "question slide" Then
                    datarow("questionslideID") = doc.SelectSingleNode("/Settings/SlideID").InnerText
                End If

                ' A missing position falls back to 'Top Left' and a missing sort order to
                ' TEAMSCORE_SORTING_ORDER, so older files without these nodes still load.
                If doc.SelectSingleNode("/Settings/ControlBarPosition") Is Nothing Then
                    datarow("controlBarPosition") = "Top Left"
                Else
                    datarow("controlBarPosition") = doc.SelectSingleNode("/Settings/ControlBarPosition").InnerText
                End If

                If doc.SelectSingleNode("/Settings/TeamScoreOrderType") Is Nothing Then
                    datarow("teamscoreordertype") = TEAMSCORE_SORTING_ORDER
                Else
                    datarow("teamscoreordertype") = doc.SelectSingleNode("/Settings/TeamScoreOrderType").InnerText
                End If
                ' The overload re-reads and decrypts the same file to fill the color arrays; it
                ' handles its own errors, so a failure there does not stop the row being added.
                InitializeChartandTeamColors(XMLPathString)

                ' The row is added last, so any failure above leaves the table empty and a later
                ' call can try again.
                GlobalDataSet.Tables(presentationSettingsDataTableName).Rows.Add(datarow)


            End If
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.PopulatePresentationSettings - Exception: " + ex.Message + "      Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(_publicFunctionsObject)
            Log.WriteMessage(" CreateDataTable.StoreTeamsAccordingtoQSlideInScoreDatatable - End: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' This function initializes the team and chart colors
    ''' from the settings file.
    ''' </summary>
    Public Sub InitializeChartandTeamColors(ByVal XMLPathString As String)
        Dim doc = New XmlDocument
        Dim decryptedsting As String = String.Empty
        Try
            Log.WriteMessage(" CreateDataTable.InitializeChartandTeamColors - Start: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
            _publicFunctionsObject = New PublicFunctions()
            ' A missing file leaves all three color arrays with their current values.
            If File.Exists(XMLPathString) Then
                decryptedsting = _publicFunctionsObject.EncryptDecryptString(File.ReadAllText(XMLPathString), "ENCRYPTION_KEY_PLACEHOLDER")

                doc.LoadXml(decryptedsting)
                _publicFunctionsObject = New PublicFunctions()

                'Set Team Colors
                TeamColorObject(0) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText))
                TeamColorObject(1) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors2").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors2").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors2").InnerText))
                TeamColorObject(2) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors3").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors3").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors3").InnerText))
                TeamColorObject(3) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors4").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors4").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors4").InnerText))
                TeamColorObject(4) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors5").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors5").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors5").InnerText))
                TeamColorObject(5) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors6").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors6").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors6").InnerText))
                TeamColorObject(6) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors7").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors7").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors7").InnerText))
                TeamColorObject(7) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors8").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors8").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors8").InnerText))
                TeamColorObject(8) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors9").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors9").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors9").InnerText))
                TeamColorObject(9) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/TeamColors/TeamColors10").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/TeamColors/TeamColors10").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/TeamColors/TeamColors10").InnerText))

                ' Chart colors come from the ChartColorsN nodes into slots 0 to 9, replacing the
                ' built-in defaults.
                ChartColorObject(0) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText))
                ChartColorObject(1) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText))
                ChartColorObject(2) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText))
                ChartColorObject(3) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText))
                ChartColorObject(4) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText))
                ChartColorObject(5) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText))
                ChartColorObject(6) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText))
                ChartColorObject(7) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText))
                ChartColorObject(8) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText))
                ChartColorObject(9) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText))

                ' SlideChartColorObject receives the same ten chart colors as a separate array, so
                ' after each load it starts equal to ChartColorObject.
                SlideChartColorObject(0) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText))
                SlideChartColorObject(1) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText))
                SlideChartColorObject(2) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText))
                SlideChartColorObject(3) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText))
                SlideChartColorObject(4) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText))
                SlideChartColorObject(5) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText))
                SlideChartColorObject(6) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText))
                SlideChartColorObject(7) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText))
                SlideChartColorObject(8) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText))
                SlideChartColorObject(9) = Color.FromArgb(Common_Functions.GetRed(doc.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText), Common_Functions.GetGreen(doc.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText), Common_Functions.GetBlue(doc.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText))

            End If
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.PopulatePresentationSettings - Exception: " + ex.Message + "      Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(_publicFunctionsObject)
            Log.WriteMessage(" CreateDataTable.StoreTeamsAccordingtoQSlideInScoreDatatable - End: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

#Region "StoreTeamsAccordingtoQSlideInScoreDatatable"
    ''' <summary>This function used to store teams according to question slides in score datatable
    ''' Input parameter -  PresentationID As String ,KeypadSerialNumber As String ,ResponseInteger As Integer
    ''' </summary>
    Private Sub StoreTeamsAccordingtoQSlideInScoreDatatable(ByVal PresentationID As String, ByVal KeypadSerialNumber As String, ByVal ResponseInteger As Integer)
        Dim responseSlideItem As ResponseSlide
        Dim slideIDCount As Integer
        Dim slidesCount As Integer
        Dim questionsSlideID As String = String.Empty
        Dim teamIdentificationItem As String = String.Empty


        Try
            Log.WriteMessage(" CreateDataTable.StoreTeamsAccordingtoQSlideInScoreDatatable - Start: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            Dim presentationSettingsTableName As String = PresentationID + "_PresentationSettingsDataTable"
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            ' teamIdentificationItem is read from the first settings row; DBNull leaves it empty.
            If Not TypeOf (GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("teamIdentificationItem")) Is DBNull Then
                teamIdentificationItem = CStr(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("teamIdentificationItem"))
            End If
            If teamIdentificationItem <> "" Then
                ' The text before the first dot is taken as a slide number, so '3.Pick your team'
                ' gives 3. Text without a dot makes Remove(-1) throw, and an empty setting leaves
                ' the number at 0.
                slideIDCount = teamIdentificationItem.IndexOf(".")
                slidesCount = CInt(teamIdentificationItem.Remove(slideIDCount))
            End If
            Dim selectedSlide As PowerPoint.Slide = _powerpointApplicationObject.ActivePresentation.Slides.Item(slidesCount)
            ' CStr throws on DBNull, so this path needs questionSlideID to be set, which the
            ' loader does only for question-slide identification.
            questionsSlideID = CStr(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("questionSlideID"))

            teamIdentificationItem = ""
            ' When the show is on the team question slide itself, the keypad's response there is
            ' tagged with the text of the answer it chose: key 2 selects answer ID '1', and that
            ' answer's text becomes the team.
            If _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Slide.Tags("SlideID").Equals(questionsSlideID) Then
                responseSlideItem = (From _response In GetResponseListBySlideID(questionsSlideID, PresentationID) Where _response.keyPadSerialNumber = KeypadSerialNumber).FirstOrDefault()
                Dim answerObject = GetAnswer(questionsSlideID, (ResponseInteger - 1).ToString(), PresentationID)
                If responseSlideItem IsNot Nothing And answerObject IsNot Nothing Then

                    ' Team is set on the list object itself, so the response list reflects it at
                    ' once.
                    responseSlideItem.Team = answerObject.answerText
                End If
            ElseIf _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Slide.SlideID > questionsSlideID Then
                Dim responseSlideOne = (From _response In GetResponseListBySlideID(_powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Slide.Tags("SlideID"), PresentationID) Where _response.keyPadSerialNumber = KeypadSerialNumber Select _response).FirstOrDefault()
                Dim responseSlideTwo = (From _response In GetResponseListBySlideID(questionsSlideID, PresentationID) Where _response.keyPadSerialNumber = KeypadSerialNumber Select _response).FirstOrDefault()

                If responseSlideOne IsNot Nothing And responseSlideTwo IsNot Nothing Then

                    responseSlideOne.Team = responseSlideTwo.Team
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage("CreateDataTable.StoreTeamsAccordingtoQSlideInScoreDatatable - Exception Mesasge: " & ex.Message() & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        Finally

            Log.WriteMessage(" CreateDataTable.StoreTeamsAccordingtoQSlideInScoreDatatable - End: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try

    End Sub

#End Region

#Region "StoreTeamsAccordingtoPListInScoreDatatable"
    ''' <summary>This function used to store teams based on participant list in score datatable  
    ''' Input parameter -  PresentationID As String ,KeypadSerialNumber As String ,ResponseInteger As Integer
    ''' </summary>
    Private Sub StoreTeamsAccordingtoPListInScoreDatatable(ByVal PresentationID As String, ByVal KeypadSerialNumber As String, ByVal ResponseInteger As Integer)
        Dim presentationSettingsDatatableName As String
        Dim dataRowFilter As String
        Dim teamIdentificationItem As String = String.Empty
        Dim customFieldInfoDataTableName As String
        Dim customFiledInfoDatarows() As DataRow = Nothing
        Try
            Log.WriteMessage("CreateDataTable.StoreTeamsAccordingtoPListInScoreDatatable - Start ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            presentationSettingsDatatableName = PresentationID + "_PresentationSettingsDataTable"
            customFieldInfoDataTableName = PresentationID + "_CustomFieldInfoDataTable"
            ' teamIdentificationItem names the custom field whose values are the team names.
            If Not TypeOf (GlobalDataSet.Tables(presentationSettingsDatatableName).Rows(0)("teamIdentificationItem")) Is DBNull Then
                teamIdentificationItem = CStr(GlobalDataSet.Tables(presentationSettingsDatatableName).Rows(0)("teamIdentificationItem"))
            End If
            ' Selects custom field rows by that field name, with the name embedded between quotes
            ' in the filter.
            dataRowFilter = (String.Format("FieldName='{0}'", teamIdentificationItem))

            If GlobalDataSet.Tables(customFieldInfoDataTableName) IsNot Nothing Then
                If GlobalDataSet.Tables(customFieldInfoDataTableName).Rows.Count <> 0 Then
                    If GlobalDataSet.Tables(customFieldInfoDataTableName).Select(dataRowFilter).Length > 0 Then
                        customFiledInfoDatarows = GlobalDataSet.Tables(customFieldInfoDataTableName).Select(dataRowFilter)
                    End If
                End If
            End If
            Dim teamNameDatarows As DataRow
            If customFiledInfoDatarows IsNot Nothing Then
                Dim i As Integer = 0
                ' Each non-empty FieldValue becomes the next team, so values 'Red', '' and 'Blue'
                ' fill slots 0 and 1 with 'Red' and 'Blue'. The caller reset the array to one
                ' element, so the first team overwrites slot 0 and later ones grow it with ReDim
                ' Preserve.
                For count As Integer = 0 To customFiledInfoDatarows.Length - 1
                    teamNameDatarows = customFiledInfoDatarows(count)
                    If Not String.IsNullOrEmpty(CStr(teamNameDatarows("FieldValue"))) Then
                        ReDim Preserve _teamScoringStructureObject(i)
                        ' Array elements of a structure are assigned in place, so setting TeamName
                        ' here changes the stored element itself.
                        _teamScoringStructureObject(i).TeamName = CStr(teamNameDatarows("FieldValue"))
                        i = i + 1
                    End If
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage("CreateDataTable.StoreTeamsAccordingtoPListInScoreDatatable - Exception Mesasge: " & ex.Message() & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" CreateDataTable.StoreTeamsAccordingtoPListInScoreDatatable - End: ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "SaveData"
    ''' <summary>This function used to save a manually entered response in the response list
    ''' Input parameter -  SlideID As String ,ResponseAnswer As Integer ,PresentationID As String ,RowIndex As Integer ,IsOverwrite As Boolean
    ''' </summary>
    Public Sub SaveData(ByVal SlideID As String, ByVal ResponseAnswer As Integer, ByVal PresentationID As String, ByVal RowIndex As Integer, ByVal IsOverwrite As Boolean)
        Dim slidePollingCount As String = String.Empty
        Dim responseSlides As IEnumerable(Of ResponseSlide) = Nothing
        Dim answerObject As Answer = Nothing
        Dim teamMemberTable As String = String.Empty
        Dim validAnswerCount As Integer = 0
        Dim slideName As String = String.Empty
        Dim closeEndedDescriptorTableName As String
        Dim validAnswers As String
        Dim closeEndedDescriptorTable As DataTable

        Try

            Log.WriteMessage("CreateDataTable.SaveData - Start ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            GetPowerPointApplicationObject()
            closeEndedDescriptorTableName = (PresentationID & "_CloseEndedDescriptorsDataTable")
            ' ValidAnswers is read up front; rating slides use it as the number of valid answers.
            validAnswers = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ValidAnswers")
            closeEndedDescriptorTable = CommonVariableDeclaration.GlobalDataSet.Tables(closeEndedDescriptorTableName)

            ' An election slide without a close-ended descriptor table clears the first 51 entries
            ' of AnswersIntegerArray and saves nothing.
            If ElectionSlideManager.IsElectionSlide(CommonVariableDeclaration.PowerPointCurrentSlideObject) And closeEndedDescriptorTable Is Nothing Then

                Array.Clear(AnswersIntegerArray, 0, 51)
                Exit Sub
            End If
            teamMemberTable = PresentationID & "_TeamMembersDataTable"

            If lstResponseSlide IsNot Nothing Then
                Dim collectionCount As Integer = lstResponseSlide.Count
            End If

            Dim responseSlideCollectionCount As Integer = GetResponseListBySlideID(SlideID, PresentationID).Count
            slideName = (CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName"))
            ' IsOverwrite False adds a new manual response, or for rating slides fills the current
            ' respondent's entry; True edits the slide's existing response at position RowIndex.
            If IsOverwrite = False Then
                If slideName.Equals("RatingSlide") Then
                    Dim indexPos As String
                    Integer.TryParse(validAnswers, validAnswerCount)
                    indexPos = "FFFE"
                    ' For rating slides RowIndex is replaced by the shared countUptoRatingValue,
                    ' which moves to the next respondent each time the response count is a
                    ' multiple of the CountOption tag; with CountOption 3 it advances at counts 0,
                    ' 3, 6 and so on. A CountOption of 0 makes Mod throw.
                    RowIndex = countUptoRatingValue

                    If ((CommonVariableDeclaration.NumberOfResponsesInteger Mod CInt(CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("CountOption"))) = 0) Then
                        countUptoRatingValue = countUptoRatingValue + 1
                        RowIndex = countUptoRatingValue
                    End If

                    ' The respondent's serial is the fixed prefix plus RowIndex - 1 padded to two
                    ' digits: RowIndex 5 gives 'FFFE04' and RowIndex 12 gives 'FFFE11'.
                    If (RowIndex > 10) Then
                        indexPos = String.Format("FFFE{0}", (RowIndex - 1))
                    Else
                        indexPos = String.Format("FFFE0{0}", (RowIndex - 1))
                    End If


                    If (lstResponseSlide IsNot Nothing And lstResponseSlide.Count > 0) Then
                        ' Looks for the entry already created for this respondent on this slide,
                        ' so further ratings from the same respondent update it instead of adding
                        ' another.
                        responseSlides = (From response In lstResponseSlide Where response.keyPadSerialNumber = indexPos And response.slideID = SlideID And response.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) Select response)
                        If (responseSlides.Count < 1) Then
                            responseSlides = Nothing
                        End If
                    End If

                    If (responseSlides IsNot Nothing) Then

                        ' With several matches the last one is kept.
                        For i As Integer = 0 To responseSlides.Count - 1
                            _scoreDataObj = responseSlides.ElementAtOrDefault(i)
                        Next
                    Else
                        ' The new entry joins the list before it is filled; the assignments
                        ' further down reach it through the shared reference.
                        _scoreDataObj = New ResponseSlide()
                        lstResponseSlide.Add(_scoreDataObj)
                    End If

                Else
                    ' Outside rating slides every non-overwrite call adds a fresh entry, except on
                    ' texting slides, where no new entry is created.
                    If Not CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName").Equals("TextingSlide", StringComparison.InvariantCultureIgnoreCase) Then
                        _scoreDataObj = Nothing
                        _scoreDataObj = New ResponseSlide()
                        lstResponseSlide.Add(_scoreDataObj)


                    End If

                End If

            Else
                If (lstResponseSlide IsNot Nothing And lstResponseSlide.Count > 0) Then
                    responseSlides = GetResponseListBySlideID(SlideID, PresentationID)
                    If (responseSlides.Count < 1) Then
                        responseSlides = Nothing
                    End If
                End If
                If responseSlides IsNot Nothing Then
                    ' RowIndex is 1-based here, so 1 selects the slide's first response. An index
                    ' past the end gives Nothing and nothing is changed.
                    _scoreDataObj = responseSlides.ElementAtOrDefault(RowIndex - 1)
                End If
            End If

            If _scoreDataObj IsNot Nothing Then

                _scoreDataObj.responseAnswer = CStr(ResponseAnswer)
                ' keypadID records the row index, not a device ID.
                _scoreDataObj.keypadID = CStr(RowIndex)

                If CommonVariableDeclaration.GlobalDataSet.Tables(teamMemberTable) IsNot Nothing Then
                    ' The serial comes from the team member row at RowIndex - 1 when it holds one;
                    ' otherwise a generated serial from AssumeKaypadCounter is used and the
                    ' counter advances, so each blank row gets a different serial.
                    If CommonVariableDeclaration.GlobalDataSet.Tables(teamMemberTable).Rows(RowIndex - 1).Item("KeypadSerialNumber") = "" OrElse TypeOf CommonVariableDeclaration.GlobalDataSet.Tables(teamMemberTable).Rows(RowIndex - 1).Item("KeypadSerialNumber") Is System.DBNull Then
                        _scoreDataObj.keyPadSerialNumber = String.Format("FFFE0{0}", AssumeKaypadCounter)
                        AssumeKaypadCounter = AssumeKaypadCounter + 1
                    Else
                        _scoreDataObj.keyPadSerialNumber = CStr(CommonVariableDeclaration.GlobalDataSet.Tables(teamMemberTable).Rows(RowIndex - 1).Item("KeypadSerialNumber"))
                    End If
                Else
                    ' Without a team members table the serial is the prefix, a literal 0 and
                    ' RowIndex - 1: RowIndex 3 gives 'FFFE02', RowIndex 12 gives 'FFFE011'.
                    _scoreDataObj.keyPadSerialNumber = String.Format("FFFE0{0}", RowIndex - 1)
                End If

                ' Score and team are cleared and the time set to '0' before the score is looked up
                ' again from the new answer.
                _scoreDataObj.score = ""
                _scoreDataObj.Team = ""
                _scoreDataObj.responseTime = "0"
                _scoreDataObj.slideID = SlideID
                _scoreDataObj.PresentationID = PresentationID
                ' The answer is found through the current slide's SlideID tag, not the SlideID
                ' argument, so the slide on screen must be the one being edited.
                answerObject = Common_Functions.GetAnswer(CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID"), (ResponseAnswer - 1).ToString(), PresentationID)
                If (answerObject IsNot Nothing) Then
                    _scoreDataObj.score = answerObject.pointValue.ToString()
                End If

                'calculate numberofvotes for focus slide before inserting in score table.
                If slideName.Equals("FocusSlide") Then

                    slidePollingCount = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("PollingCount")
                    ' Focus slides convert the manual answer into focus options using the slide's
                    ' PollingCount.
                    _scoreDataObj.selectedOption = CreateFocusList(CStr(ResponseAnswer), CInt(slidePollingCount), _scoreDataObj.selectedOption)

                ElseIf slideName.Equals("RankingSlide") Then
                    'voters response count for ranking slide
                    Dim countOption As String = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("CountOption")
                    If (CommonVariableDeclaration.PollingType = "MultiMode") Then
                        Dim reorderingType = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ReOrderingOption").Equals("Rank Worst To Best", StringComparison.InvariantCultureIgnoreCase)
                        _scoreDataObj.selectedOption = CreateRankingOptionList(ResponseAnswer.ToString(), Convert.ToInt32(countOption), reorderingType, True)

                    Else
                        ' The ranking helper's flag is the inverse of IsOverwrite, so new entries
                        ' pass True and edits pass False.
                        Dim isOverwriteVote As Boolean = Not IsOverwrite
                        _scoreDataObj.selectedOption = CreateRankingOptionListForSingleMode(CStr(ResponseAnswer), Convert.ToInt32(countOption), isOverwriteVote, _scoreDataObj.selectedOption)
                    End If

                ElseIf slideName.Equals("RatingSlide") AndAlso Integer.TryParse(validAnswers, validAnswerCount) Then
                    CreateRatingOptionListSingleMode(CStr(ResponseAnswer), validAnswerCount, False, _scoreDataObj.selectedOption)
                End If

            End If
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.SaveData - Exception: " + ex.Message + "      Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(responseSlides)
            ReleaseObject(_scoreDataObj)
            ReleaseObject(answerObject)
            Log.WriteMessage("CreateDataTable.SaveData - End", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#Region "Save Data From Response Manager Election Slide"
    ''' <summary>
    ''' Records an election response. It returns True when the response is refused (out of range, a
    ''' repeat on a first-count slide, a keypad in no group), or when the keypad already had a row
    ''' or is an invalid voter, and False when a new keypad's vote was accepted. The score row is
    ''' written by AddResponseToScoreTable, and a list entry is added after it.
    ''' </summary>
    Public Function SaveDataFromResponseManagerElectionSlide(ByVal KeypadID As Long, ByVal ResponseInteger As Integer, ByVal TimeStamp As Long, ByVal PresentationID As String, ByVal KeyPadSerialNumber As String) As Boolean
        Log.WriteMessage("SaveDataFromResponseManagerNew - Start", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Dim updateRequired As Boolean = True

        Try
            Log.WriteMessage("CreateDataTable.SaveDataFromResponseManagerElectionSlide - Start ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

            'validating response
            Dim totalChoicesInteger As Integer
            Dim validVoterCount As Integer = 0
            Dim teamMemberTableName As String = String.Empty
            Dim scoreTableName As String = String.Empty
            Dim filterExpression As String = String.Empty
            Dim teamName As String = String.Empty
            Dim currentPollingDescriptorTableName As String = String.Empty
            Dim descriptorName As String = String.Empty
            Dim scoreTableRowCount As Integer
            Dim isFirstCount As Boolean = False
            Dim tempScore As Answer
            Dim score As Answer
            Dim currentAnswer As Answer
            Dim slideDescriptorsDatarows() As DataRow = Nothing
            Dim isPartialVoter As Boolean = False
            Dim slideDescriptorDataTable As DataTable = Nothing
            Dim electionSlideManagerObject As ElectionSlideManager

            teamMemberTableName = PresentationID & "_" & "TeamMembersDataTable"
            scoreTableName = PresentationID & "_" & "ScoreDataTable"
            currentPollingDescriptorTableName = PresentationID & "_" & "SlideDescriptorDataTable"

            Try
                ' Tables returns Nothing for a missing name, so a presentation without a slide
                ' descriptor table continues with Nothing here.
                slideDescriptorDataTable = GlobalDataSet.Tables(currentPollingDescriptorTableName)
            Catch ex As Exception
                ' ignored since a new slide id may not exist yet
            End Try

            'check for total number of choices
            totalChoicesInteger = ElectionSlideManager.GetTotalChoicesCount(CommonVariableDeclaration.PowerPointCurrentSlideObject)
            ' Keys above the number of choices are refused: with 4 choices, key 5 returns True at
            ' once. Zero or negative keys are not checked here.
            If ResponseInteger > totalChoicesInteger Then
                Return updateRequired
            End If

            ' From here the flag means accepted until a later check sets it back to True.
            updateRequired = False

            ' whether first count or not 
            isFirstCount = ElectionSlideManager.IsFirstVoteCount(CommonVariableDeclaration.PowerPointCurrentSlideObject)

            ' Counts this keypad's existing score rows on the slide, using the SlideID tag of the
            ' current slide object.
            filterExpression = "KeypadSerialNumber='" & KeyPadSerialNumber & "' and SlideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID") & "'"
            validVoterCount = GlobalDataSet.Tables(scoreTableName).Select(filterExpression).Length

            If isFirstCount Then
                If validVoterCount <= 0 Then
                    ' [ First count allows one vote per participant ]
                Else
                    ' [ Element already exists which means same first count vote is coming from same participant ]
                    updateRequired = True
                    Return updateRequired
                End If
            Else
                ' [ Multiple count ]
                ' [ Allow each vote to exist multiple times when in multiple count ]
                If validVoterCount > 0 Then
                    ' A keypad that already voted on a multiple-count slide has its earlier list
                    ' entries replaced further down.
                    isPartialVoter = True
                End If

            End If

            filterExpression = "SlideID='" & CurrentPollingSlideId & "'"
            ' Row count for the current polling slide, passed on only for the diagnostic message
            ' built in AddResponseToScoreTable.
            scoreTableRowCount = GlobalDataSet.Tables(scoreTableName).Select(filterExpression).Length

            ' Calculate group 
            descriptorName = CStr(slideDescriptorDataTable.Select("SlideID='" & CommonVariableDeclaration.CurrentPollingSlideId & "'")(0)("DescriptorName"))

            Dim GroupName As String = String.Empty
            electionSlideManagerObject = New ElectionSlideManager()
            GroupName = electionSlideManagerObject.GetParticipantGroupName(KeyPadSerialNumber, descriptorName)
            ' A keypad that belongs to no group for that descriptor is refused and nothing is
            ' written.
            If GroupName = "" Then
                updateRequired = True
                Return updateRequired
            End If

            Try

                ' Writes the keypad's score row; False means the row was written, True that the
                ' keypad is not in the team members table or the write failed.
                updateRequired = AddResponseToScoreTable(KeypadID, ResponseInteger, TimeStamp, PresentationID, KeyPadSerialNumber, scoreTableRowCount, teamMemberTableName, scoreTableName)

                If updateRequired = False Then
                    Dim features As PublicFunctions

                    features = New PublicFunctions

                    ' Even after writing, the flag goes back to True if the keypad had a row for
                    ' this slide before the call or IsInvalidVoter reports it for the current
                    ' slide.
                    If validVoterCount > 0 OrElse features.IsInvalidVoter(KeyPadSerialNumber, CStr(CurrentPollingSlideId)) Then
                        updateRequired = True
                    End If
                End If

                ' A list entry is built whatever the flag, as long as nothing above threw.
                _scoreDataObj = New ResponseSlide()
                _scoreDataObj.keyPadSerialNumber = KeyPadSerialNumber
                _scoreDataObj.keypadID = CStr(KeypadID)
                _scoreDataObj.slideID = CStr(CurrentPollingSlideId)
                _scoreDataObj.responseAnswer = CStr(ResponseInteger)
                _scoreDataObj.responseTime = CStr(TimeStamp)
                _scoreDataObj.PresentationID = PresentationID
                If slideDescriptorsDatarows IsNot Nothing And teamName IsNot Nothing And teamName <> "" Then
                    _scoreDataObj.Team = slideDescriptorsDatarows(0)(teamName).ToString()
                End If
                tempScore = GetAnswer(CStr(CurrentPollingSlideId), (ResponseInteger - 1).ToString(), PresentationID)
                score = GetAnswer(CStr(CommonVariableDeclaration.CurrentPollingSlideId), (ResponseInteger - 1).ToString(), PresentationID)

                If tempScore IsNot Nothing Then
                    currentAnswer = tempScore
                    If currentAnswer IsNot Nothing Then
                        score = currentAnswer
                        ' A point value of 0 is stored as an empty score rather than '0'.
                        If score.pointValue <> 0 Then
                            _scoreDataObj.score = score.pointValue.ToString()
                        Else
                            _scoreDataObj.score = String.Empty
                        End If


                    End If
                End If

                If isPartialVoter Then
                    ' Removes every earlier entry of this keypad on the current polling slide,
                    ' case-insensitively, so only the new vote remains; the presentation ID is not
                    ' compared here.
                    lstResponseSlide.RemoveAll(Function(n) n.keyPadSerialNumber.Equals(KeyPadSerialNumber, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                   n.slideID.Equals(CommonVariableDeclaration.CurrentPollingSlideId.ToString,
                                                                    StringComparison.InvariantCultureIgnoreCase))
                    lstResponseSlide.Add(_scoreDataObj)
                Else

                    lstResponseSlide.Add(_scoreDataObj)

                End If
            Catch ex As Exception
                Log.WriteMessage(" In SaveDataFromResponseManagerElectionSlide - Exception Mesasge: " & ex.Message() & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            End Try

        Catch ex As Exception
            Log.WriteMessage(" In SaveDataFromResponseManagerElectionSlide - Exception Mesasge: " & ex.Message() & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage("CreateDataTable.SaveDataFromResponseManagerElectionSlide - End", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Return updateRequired
    End Function
#End Region

#Region "Add Response To ScoreTable"
    ''' <summary>
    ''' Writes an election response into the score table for keypads listed in the team members
    ''' table. Returns False once the row has been added, and True when the keypad is not listed or
    ''' an exception occurs.
    ''' </summary>
    Public Function AddResponseToScoreTable(ByVal KeypadID As Long, ByVal ResponseInteger As Integer, ByVal TimeStamp As Long, ByVal PresentationID As String, ByVal KeyPadSerialNumber As String, ByVal scoreTableRowCount As Integer, ByVal teamMembersTableName As String, ByVal scoreTableName As String) As Boolean

        Dim filterExpression As String = String.Empty
        Dim messageString As New StringBuilder
        Dim validVoterPresent As Boolean = False
        Dim scoreDataRow As DataRow = Nothing
        Dim updateRequired As Boolean = True
        Dim scoreTable As DataTable = Nothing
        Try
            Log.WriteMessage("CreateDataTable.AddResponseToScoreTable - Start ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

            filterExpression = "KeypadSerialNumber='" & KeyPadSerialNumber & "'"

            messageString.Append("     ->IF PART Executed  :  as ScoreRowCountInteger = " & scoreTableRowCount)
            messageString.Append(Environment.NewLine)


            ' Membership is checked by serial only; with no team members table no keypad is
            ' admitted, unlike the other save paths, which admit everyone in that case.
            If CommonVariableDeclaration.GlobalDataSet.Tables(teamMembersTableName) IsNot Nothing Then

                If CommonVariableDeclaration.GlobalDataSet.Tables(teamMembersTableName).Select(filterExpression).Length > 0 Then
                    validVoterPresent = True
                    CommonVariableDeclaration.GlobalDataSet.Tables(teamMembersTableName).Select(filterExpression)

                End If
            End If

            scoreTable = CommonVariableDeclaration.GlobalDataSet.Tables(scoreTableName)

            If validVoterPresent Then

                ' The slide ID comes from the current slide's SlideID tag rather than from a
                ' parameter.
                filterExpression = String.Format("KeyPadSerialNumber='{0}' and slideID='{1}'", KeyPadSerialNumber, CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID"))
                ' Sorted by responseTime descending as text, so with times '9' and '10' the row
                ' with '9' comes first.
                Dim rowColl As DataRow() = scoreTable.Select(filterExpression, "responseTime DESC")

                ' The first sorted row is used when one exists; otherwise a new row is created.
                If rowColl.Length > 0 Then
                    scoreDataRow = rowColl(0)
                Else
                    scoreDataRow = scoreTable.NewRow()
                End If


                scoreDataRow("KeyPadSerialNumber") = KeyPadSerialNumber
                scoreDataRow("keypadID") = KeypadID
                scoreDataRow("slideID") = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID")
                scoreDataRow("responseTime") = TimeStamp
                ' The numeric key is assigned; the untyped column keeps its string form.
                scoreDataRow("responseAnswer") = ResponseInteger


                filterExpression = "slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID") & "' and answerID='" & (ResponseInteger - 1).ToString() & "'"

                messageString.Append(Environment.NewLine)
                messageString.Append("     -> FilterExpression  :" & filterExpression)
                messageString.Append(Environment.NewLine)
                messageString.Append("Before datarow added  ->    ScoreTableName.rows.count= " & CStr(scoreTable.Rows.Count))

                messageString.Append(Environment.NewLine)
                scoreTable.Rows.Add(scoreDataRow)
                ' Commits the change so later Select calls and removals see a plain, unchanged
                ' row.
                scoreTable.AcceptChanges()
                updateRequired = False
                messageString.Append("     ->    scoreDataRow datarow with (response time and responses information) added in ScoreTable Successfully.")

                messageString.Append(Environment.NewLine)

                messageString.Append("After datarow added  ->    ScoreTableName.rows.count= " & CStr(scoreTable.Rows.Count))
                messageString.Append(Environment.NewLine)

            End If

        Catch ex As Exception
            Log.WriteMessage(" In AddResponseToScoreTable - Exception Mesasge: " & ex.Message() & "Details:" & ex.StackTrace.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(scoreTable)
            Log.WriteMessage("CreateDataTable.AddResponseToScoreTable - End ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try


        Return updateRequired

    End Function
#End Region

#Region "Create Invlaid voters datatable"
    ''' <summary>
    ''' Returns the invalid voters table of the active presentation, creating it on first use.
    ''' </summary>
    Public Function GetInvalidVotersDataTable() As DataTable
        Dim presentationId As String = String.Empty
        Dim keyPadNumberColumn As New System.Data.DataColumn
        Dim slideIdColumn As New System.Data.DataColumn
        Dim name As String = String.Empty
        Try
            Log.WriteMessage("CreateDataTable.GetInvalidVotersDataTable - Start ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

            _powerpointApplicationObject = GetPowerPointApplicationObject()
            ' The name comes from the PresentationID custom document property of the active
            ' presentation, not from a parameter.
            name = CStr(_powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value) & "_InvalidVotersDataTable"
            ' An existing table is returned as it is, keeping its rows.
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(name)) = False Then

                Return CommonVariableDeclaration.GlobalDataSet.Tables(name)
            End If
            ' A new table gets SlideID and KeypadSerialNumber columns, both text.
            slideIdColumn.ColumnName = "SlideID"
            keyPadNumberColumn.ColumnName = "KeypadSerialNumber"
            invalidVotersDataTable = New DataTable
            invalidVotersDataTable.TableName = name
            invalidVotersDataTable.Columns.Add(slideIdColumn)
            invalidVotersDataTable.Columns.Add(keyPadNumberColumn)
            CommonVariableDeclaration.GlobalDataSet.Tables.Add(invalidVotersDataTable)
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.GetInvalidVotersDataTable - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(invalidVotersDataTable)
            Log.WriteMessage("CreateDataTable.GetInvalidVotersDataTable - End ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        ' Looks the table up by name again, so the caller gets Nothing if creation failed.
        Return CommonVariableDeclaration.GlobalDataSet.Tables(name)
    End Function
#End Region

    ''' <summary>
    '''  Creates the datatable holding the group name and weight per slide.
    ''' </summary>
    ''' <param name="presentationID"></param>
    ''' <returns></returns>
    Public Function CreateGroupWeightDataTable(ByVal presentationID As String) As Object
        Dim slideIDColumn As New System.Data.DataColumn
        Dim groupNameColumn As New System.Data.DataColumn
        Dim voteCountColumn As New System.Data.DataColumn
        Dim groupWeightColumn As New System.Data.DataColumn
        Try
            Log.WriteMessage("CreateDataTable.CreateGroupWeightDataTable - Start ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

            ' The function has no Return statement, so callers receive Nothing and reach the table
            ' through the dataset or groupWeightDataTable.
            groupWeightDataTable = New DataTable
            groupWeightDataTable.TableName = presentationID & "_GroupWeightDataTable"
            ' Any existing group weight table is dropped first, so earlier weights are lost on
            ' each call.
            If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(groupWeightDataTable.TableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Remove(groupWeightDataTable.TableName)
            End If
            slideIDColumn.ColumnName = "SlideID"
            groupNameColumn.ColumnName = "GroupName"
            voteCountColumn.ColumnName = "VoteCount"
            groupWeightColumn.ColumnName = "GroupWeight"
            ' VoteCount is Int32 and GroupWeight Decimal, so values that cannot convert are
            ' rejected when set on a row; SlideID and GroupName stay text.
            voteCountColumn.DataType = GetType(System.Int32)
            groupWeightColumn.DataType = GetType(System.Decimal)
            groupWeightDataTable.Columns.Add(slideIDColumn)
            groupWeightDataTable.Columns.Add(groupNameColumn)
            groupWeightDataTable.Columns.Add(voteCountColumn)
            groupWeightDataTable.Columns.Add(groupWeightColumn)
            CommonVariableDeclaration.GlobalDataSet.Tables.Add(groupWeightDataTable)
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.CreateGroupWeightDataTable - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(groupWeightDataTable)
            Log.WriteMessage("CreateDataTable.CreateGroupWeightDataTable - End ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

    End Function

#Region "Clear Datatables Records"
    Public Sub ClearDataTablesRecordsByPresentationId(ByRef presentationId As String)
        Try
            Log.WriteMessage("CreateDataTable.ClearDataTablesRecordsByPresentationId - Start ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

            ' Removes the whole tables, not just their rows, for sixteen suffixes that must match
            ' the names the creators use; the public fields keep pointing at the removed tables.
            RemoveDataTableRowsByPresentationId(presentationId, "QuestionDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "AnswerDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "ParticipantInfoDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "CustomFieldInfoDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "ScoreDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "TeamMembersDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "TeamScoreDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "SlideMasterDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "SlideDescriptorDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "PresentationSettingsDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "SlideSettingsDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "TeamNamesTable")
            RemoveDataTableRowsByPresentationId(presentationId, "CloseEndedDescriptorsDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "DescriptorsDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "InvalidVotersDataTable")
            RemoveDataTableRowsByPresentationId(presentationId, "GroupWeightDataTable")
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.ClearDataTablesRecordsByPresentationId - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage("CreateDataTable.ClearDataTablesRecordsByPresentationId - End ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#Region "Remove data table collection data"
    ''' <summary>
    ''' DataTableCollection.Remove throws ArgumentException when no table has the name; catching it
    ''' per table lets the remaining removals go ahead and logs each missing one as an error.
    ''' </summary>
    Private Sub RemoveDataTableRowsByPresentationId(ByRef presentationId As String, ByRef dataTableName As String)
        Try
            CommonVariableDeclaration.GlobalDataSet.Tables.Remove(presentationId + "_" + dataTableName)
        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.RemoveDataTableRowsByPresentationId - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#Region "Clear Datatables Records Slide id"
    ''' <summary>
    ''' Deletes the rows of one table whose SlideID equals slideId, leaving the table in place; a
    ''' missing table does nothing.
    ''' </summary>
    Public Sub ClearDataTablesRecordsBySlideId(ByRef presentationId As String, ByRef slideId As String, ByRef dataTableName As String)
        Try
            Log.WriteMessage("CreateDataTable.ClearDataTablesRecordsBySlideId - Start ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

            Dim dtbl As DataTable = CommonVariableDeclaration.GlobalDataSet.Tables(presentationId + "_" + dataTableName)
            If dtbl IsNot Nothing Then
                ' Select returns a separate array, so removing rows while looping over it does not
                ' disturb the iteration.
                Dim rows() As DataRow = dtbl.Select("SlideID='" & slideId & "'")
                For Each r As DataRow In rows
                    dtbl.Rows.Remove(r)
                Next
            End If

        Catch ex As Exception
            Log.WriteMessage(" CreateDataTable.ClearDataTablesRecordsBySlideId - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage("CreateDataTable.ClearDataTablesRecordsBySlideId - End ", LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#End Region

#Region "Private Struct"
    ''' <summary>
    ''' Per-team record; within this class only TeamName is written, by the participant-list lookup.
    ''' </summary>
    Private Structure TeamScoringStructure
        Public TeamName As String
        Public Score As Double
        Public NumberOfRespondedParticipantsPerTeam As Integer
        Public NumberOfParticipantsPerTeam As Integer
        Public NewTeamName As String
    End Structure
#End Region

End Class
