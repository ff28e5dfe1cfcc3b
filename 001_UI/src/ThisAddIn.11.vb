' Copies and rebinds PowerPoint slide data when a slide is duplicated, pasted in, or brought from
' another presentation. CopySlideSettings reads the slide's "SlideMasterID" tag
' ("presentationID:slideID") and rewrites it for the active presentation. GetQAData copies the
' source slide's answers, question, settings rows and team score under the new slide ID.
' CopySlideSettings then resets responses, chart labels and per-type slide state.
' UpdateAllSlidesMasterID and UpdateSlideMasterID re-stamp every tagged slide with a new
' presentation ID. All of them read and change the shared GlobalDataSet tables and
' CommonVariableDeclaration lists.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Drawing.Imaging

Imports ppt = Microsoft.Office.Interop.PowerPoint
Imports pptOpen = Microsoft.Office.Interop.PowerPoint
Imports pptSaveAs = Microsoft.Office.Core
Imports DraneTo
Imports CollapsiblePanelBar
Imports System.Data.SqlClient
Imports Win32 = Microsoft.Win32

Partial Public Class ThisAddIn
    ''' <summary>
    ''' Runs on a slide that has just appeared in the active presentation. It rewrites its identity
    ''' tags, copies its data, then clears and rebuilds its polling state. Every failure goes to the
    ''' outer Catch, which logs it and skips the steps still left; the Finally block always logs the
    ''' end.
    ''' </summary>
    Private Sub CopySlideSettings(ByRef SlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        ' This method copies the slide content and sets the QA data for a new slide
        Dim TeamScoringSlideTypeString As String = String.Empty
        Dim PresentationIDString As String = String.Empty
        Dim AnswerTableNameString As String = String.Empty
        Dim TagSlideIDString As String = String.Empty
        Dim PresentationIDStringTwo As String = String.Empty
        Dim NewSlideDescriptorRow As DataRow
        Dim NewSlideIDTags As String = String.Empty
        Dim CopiedSlideIDString As String = String.Empty
        Dim ResponseCounter As UI.ResponseCounter = Nothing
        Dim ResponseGrid As UI.ResponseGrid = Nothing
        Dim slideSettings As String = String.Empty
        Dim RespOrder As String = String.Empty

        Dim DestinationSlideDescriptorDataTable As DataTable = Nothing

        Dim tempSlideMasterIDArray As String()
        ' Holds up to ten decimal-place strings, one per answer option (indexes 0 to 9). A slide
        ' with more options raises an exception in the fill loop, which the outer Catch logs, so
        ' the later reset steps don't run.
        Dim _decimalPlaceArray(9) As String

        Dim leadingParticiants As New LeadingParticipantSlide

        Dim Chart As UI.EzvoteChart.Chart = Nothing
        Dim currentSlideName As String = String.Empty

        Try
            ' This is the name of the application's current slide, not of SlideObject. Only the
            ' team-scoring branch further down uses it.
            currentSlideName = PowerPointCurrentSlideObject.Tags("SlideName")
            Log.WriteMessage(" Connect.CopySlideSettings - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' For a tag "P1:256", element 0 is the source presentation ID "P1" and element 1 is
            ' the source slide ID "256". An untagged slide yields an empty string, which splits to
            ' one empty element, so both IDs stay empty.
            tempSlideMasterIDArray = SlideObject.Tags("SlideMasterID").ToString.Split(":")

            If tempSlideMasterIDArray.Length > 0 Then
                PresentationIDString = tempSlideMasterIDArray(0).ToString
            End If

            ' The active presentation's own ID is the destination for every copy. If the document
            ' property is missing, the exception ends the method through the outer Catch.
            PresentationIDStringTwo = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString
            AnswerTableNameString = PresentationIDStringTwo & "_SlideMasterDataTable"

            ' The table name is the destination ID plus a suffix, for example
            ' "P1_SlideMasterDataTable".
            FetchDataTableFromGlobalDataSet(DestinationSlideDescriptorDataTable, GlobalDataSet.Tables(AnswerTableNameString))

            If tempSlideMasterIDArray.Length > 1 Then
                TagSlideIDString = tempSlideMasterIDArray(1).ToString
            End If

            ' Filter for the slide-master table, e.g. "tagSlideID='256'". It decides below whether
            ' the source slide is already registered.
            TeamScoringSlideTypeString = "tagSlideID='" & TagSlideIDString & "'"


            ' Change slide scenario
            If Not (String.IsNullOrEmpty(SlideObject.Tags("SlideMasterID"))) Then

                ' Equal IDs mean the slide came from this same presentation (a copy or duplicate).
                ' Different IDs mean it came from another presentation, whose tables GetQAData
                ' reads by PresentationIDString.
                If PresentationIDStringTwo = PresentationIDString Then

                    ' copy slide scenario
                    CopiedSlideIDString = SlideObject.SlideID.ToString()
                    ' Called with the new slide's ID before any data is copied under that ID.
                    ClearSlideData(CType(SlideObject.SlideID, String), PresentationIDStringTwo)

                    Log.WriteMessage(" Connect.CopySlideSettings - Copy Slide Scenario. ", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

                    ' Both branches re-tag the slide and add a master row in the same way. Only
                    ' the second calls AcceptChanges, which marks its added row as unchanged.
                    If DestinationSlideDescriptorDataTable.Select(TeamScoringSlideTypeString).Length > 0 Then

                        Log.WriteMessage(" Connect.CopySlideSettings - Coping data of copied/duplicate slide. ", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

                        ' Copies the data of source slide "256" so that it belongs to the new
                        ' slide ID in the destination presentation.
                        GetQAData(PresentationIDString, PresentationIDStringTwo, TagSlideIDString, CopiedSlideIDString)
                        NewSlideIDTags = PresentationIDStringTwo & ":" & CopiedSlideIDString

                        ' Create a new SlideMaster object
                        SlideObject.Tags.Add("SlideMasterID", NewSlideIDTags)
                        SlideObject.Tags.Add("SlideID", CopiedSlideIDString)

                        NewSlideDescriptorRow = DestinationSlideDescriptorDataTable.NewRow()
                        NewSlideDescriptorRow("TagSlideID") = CopiedSlideIDString
                        NewSlideDescriptorRow("slideID") = CopiedSlideIDString
                        DestinationSlideDescriptorDataTable.Rows.Add(NewSlideDescriptorRow)


                        Dim objCQA As New ClearResponses
                        ' The device string is set on the helper before it clears the response
                        ' grid and countdown clock on the re-tagged slide.
                        objCQA.InputDeviceStringLocal = objCQA.GetInputDeviceString

                        objCQA.ClearResponseGrid(SlideObject)
                        objCQA.ClearCountDownClock(SlideObject)

                    Else


                        ' New Slide scenario
                        GetQAData(PresentationIDString, PresentationIDStringTwo, TagSlideIDString, CopiedSlideIDString)
                        NewSlideIDTags = PresentationIDStringTwo & ":" & CopiedSlideIDString

                        ' Create a new SlideMaster object
                        SlideObject.Tags.Add("SlideMasterID", NewSlideIDTags)
                        SlideObject.Tags.Add("SlideID", CopiedSlideIDString)

                        NewSlideDescriptorRow = DestinationSlideDescriptorDataTable.NewRow()
                        NewSlideDescriptorRow("tagSlideID") = CopiedSlideIDString
                        NewSlideDescriptorRow("slideID") = CopiedSlideIDString
                        DestinationSlideDescriptorDataTable.Rows.Add(NewSlideDescriptorRow)
                        DestinationSlideDescriptorDataTable.AcceptChanges()

                        Dim objCQA As New ClearResponses
                        objCQA.InputDeviceStringLocal = objCQA.GetInputDeviceString

                        objCQA.ClearResponseGrid(SlideObject)
                        objCQA.ClearCountDownClock(SlideObject)

                    End If
                Else
                    ' create/duplicate slide scenario
                    Log.WriteMessage(" Connect.CopySlideSettings - New Slide Scenario. ", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    ' The slide ID is captured here as well, because this branch skips the
                    ' assignment made in the same-presentation branch. With a tag "P2:256" in
                    ' presentation "P1", the slide becomes "P1:300" while its data is read from
                    ' P2's tables.
                    CopiedSlideIDString = SlideObject.SlideID.ToString()
                    GetQAData(PresentationIDString, PresentationIDStringTwo, TagSlideIDString, CopiedSlideIDString)
                    NewSlideIDTags = PresentationIDStringTwo & ":" & CopiedSlideIDString

                    ' Create a new SlideMaster object
                    SlideObject.Tags.Add("SlideMasterID", NewSlideIDTags)
                    SlideObject.Tags.Add("SlideID", CopiedSlideIDString)

                    NewSlideDescriptorRow = DestinationSlideDescriptorDataTable.NewRow()
                    NewSlideDescriptorRow("TagSlideID") = CopiedSlideIDString
                    NewSlideDescriptorRow("slideID") = CopiedSlideIDString
                    DestinationSlideDescriptorDataTable.Rows.Add(NewSlideDescriptorRow)

                    Dim objCQA As New ClearResponses
                    objCQA.InputDeviceStringLocal = objCQA.GetInputDeviceString

                    objCQA.ClearResponseGrid(SlideObject)
                    objCQA.ClearCountDownClock(SlideObject)
                End If
            End If

            'Clear the Response Type, Respondant Type and Response Count
            Dim obClearResponse As New ClearResponses

            ' Runs for every slide, tagged or not, after any data copy. The copied answers and
            ' question therefore stay, while the slide's polling state starts fresh.
            obClearResponse.ResetSlidesQA(SlideObject)

            ' The label spread is based on 100 split evenly across the options. For example, 4
            ' options give an AnswerDivider of 25.
            Dim MaxOptionCount As Double = 100
            Dim SlideOptionCount As Integer = 0
            Dim AnswerDivider As Double = 0
            Dim ChartType As String = String.Empty


            ' Handel chart aspect of slides

            SlideOptionCount = GetOptionCountInteger(SlideObject)

            ' Election and MultiVote slides skip the label setup. ChartType then stays empty, so
            ' they fall through to the slide-name checks further down.
            If Not (ElectionSlideManager.IsElectionSlide(SlideObject)) AndAlso Not GetSlideName(SlideObject).Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) Then
                Try
                    AnswerDivider = MaxOptionCount / SlideOptionCount
                Catch ex As Exception
                    Log.WriteMessage(" Connect.CopySlideSettings - Coping data of copied/duplicate slide - Exception1", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try

                ' When no default votes view has been loaded, the chart settings are looked up for
                ' the new slide ID before the loop reads DefaultVotesView.
                If CommonVariableDeclaration.DefaultVotesView Is Nothing Then
                    ChartHelper.CheckForChartSetting(CopiedSlideIDString)
                End If
                For count As Integer = 0 To SlideOptionCount - 1
                    ' In the count views ("Number", "Count" or "0"), each option gets "10".
                    ' Otherwise each option gets the value derived from AnswerDivider.
                    If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) OrElse CommonVariableDeclaration.DefaultVotesView.Equals("Count") OrElse CommonVariableDeclaration.DefaultVotesView = "0" Then
                        _decimalPlaceArray(count) = "10"
                    Else
                        _decimalPlaceArray(count) = GetDataLabelsDecimalPlacedValue(AnswerDivider, Nothing, Nothing)
                    End If
                Next

                ChartType = GetChartType(SlideObject)

                ' The factory picks a chart handler by type name. With no handler, the slide keeps
                ' its existing labels.
                Chart = ChartFactory.GetChartObject(ChartType)
                If Not Chart Is Nothing Then
                    Chart.SetTextBoxDataLabels(SlideObject, _decimalPlaceArray, SlideOptionCount)
                End If
            End If

            ' Only tagged slides are marked as not yet polled, so an untagged slide keeps whatever
            ' IsPolled value it had.
            If Not String.IsNullOrEmpty(SlideObject.Tags("SlideMasterID")) Then
                SlideObject.Tags.Add("IsPolled", "No")
            End If

            Dim answerTexts() As String = GetAnswerTextArray(SlideObject, SlideOptionCount, 0)

            ' Bar charts are rebuilt from the slide's answer texts. Any other type goes through
            ' the team-scoring check or the generic chart reset.
            If ChartType.Equals("Hbars") Then
                CType(ChartFactory.GetChartObject(ChartType), HbarsChart).ResetChartData(SlideObject, SlideOptionCount, answerTexts)
            ElseIf ChartType.Equals("Vbars") Then
                CType(ChartFactory.GetChartObject(ChartType), VbarsChart).ResetChartData(SlideObject, SlideOptionCount, answerTexts)
            ElseIf currentSlideName.Equals("TeamScoring_Slide", StringComparison.CurrentCultureIgnoreCase) Then
                ' A fresh team-scoring object recalculates scores for this slide while a wait
                ' message shows. Both objects are released afterwards.
                CommonVariableDeclaration.TeamScoringClassObject = New TeamScoringSlide
                Dim objProgress As New Progress
                objProgress.ShowWaitMessage()
                CommonVariableDeclaration.TeamScoringClassObject.CalculateTeamScore(SlideObject.SlideID)
                objProgress.EndWaitMessage()
                ReleaseObject(CommonVariableDeclaration.TeamScoringClassObject)
                ReleaseObject(objProgress)
            Else
                ChartHelper.ResetChart(SlideObject)
            End If


            If SlideObject.Tags("SlideName") = "LeadingParticipants_Slide" Then
                leadingParticiants.ResetLeadingParticipantTable(SlideObject)
            End If

            ' Add the slide details entry in slide descriptor database table
            If ElectionSlideManager.IsElectionSlide(SlideObject) Then
                ' Election slides also need a descriptor row, named e.g.
                ' "P1_SlideDescriptorDataTable". It is cloned from the source slide's row: column
                ' 0 takes the new slide ID and the remaining columns are copied by position.
                Dim AnswerTableNameString1 As String = CType(Me.PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value, String) & "_SlideDescriptorDataTable"
                Dim SlideDescriptorDatatable As DataTable = GlobalDataSet.Tables(AnswerTableNameString1)
                If Not SlideDescriptorDatatable Is Nothing Then
                    Dim NewSlideDescriptorDtRow As DataRow = SlideDescriptorDatatable.NewRow()
                    ' The lookup uses the source slide ID parsed from the old tag, not the new
                    ' one.
                    Dim slideDescriptorRow() As DataRow = SlideDescriptorDatatable.Select("SlideID='" & TagSlideIDString & "'")
                    If slideDescriptorRow.Length > 0 Then
                        NewSlideDescriptorDtRow.Item(0) = CopiedSlideIDString
                        For count As Integer = 1 To NewSlideDescriptorDtRow.ItemArray.Length - 1
                            NewSlideDescriptorDtRow.Item(count) = slideDescriptorRow(0).Item(count)
                        Next
                        SlideDescriptorDatatable.AcceptChanges()
                    End If
                    ' The row is added even when no source row matched. In that case only its
                    ' default values are present.
                    SlideDescriptorDatatable.Rows.Add(NewSlideDescriptorDtRow)
                    SlideDescriptorDatatable.AcceptChanges()
                End If
                SlideObject.Tags.Add("SlideID", CopiedSlideIDString)
                ' Setting an empty value resets the weighted-graph toggle for the copy.
                SlideObject.Tags.Add("ToggleToWeightedGraph", String.Empty)
            End If

            ' Set response counter value to initial value
            Try
                ' Looking up a shape name that isn't on the slide throws. The Catch logs it and
                ' the method carries on with the texting-slide step.
                If SlideObject.Shapes("ResponseCounter") Is Nothing = False Then
                    SlideObject.Shapes("ResponseCounter").TextFrame.TextRange.Text = "0"
                End If
            Catch ex As Exception
                Log.WriteMessage(" Connect.CopySlideSettings - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

            ' collecting new textingSlide data in to dictionary
            If GetSlideName(SlideObject).Equals("TextingSlide") Then
                Dim tSlide As New TextingSlide
                Dim tempBool As Boolean = False
                Try
                    ' A tag value that Convert.ToBoolean can't parse throws. The Catch logs it and
                    ' the flag stays False.
                    tempBool = Convert.ToBoolean(SlideObject.Tags("TimeStamps"))
                Catch ex As Exception
                    Log.WriteMessage(" Connect.CopySlideSettings - Exception3: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
                tSlide.TimeStamps = tempBool
                Try
                    tSlide.ResponseOrder = SlideObject.Tags("ResponseOrder")
                Catch ex As Exception
                    Log.WriteMessage(" Connect.CopySlideSettings - Exception4: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    ' somewhere some how oldTextingslideobject doesn't contains the responseOrder , set it to default 
                    tSlide.ResponseOrder = "Alpha"
                End Try
                ' This reads the SlideID tag, which was rewritten above for any tagged slide.
                tSlide.slideID = SlideObject.Tags("SlideID")
                ' The key joins the parsed source presentation ID and the slide ID, e.g. "P1" and
                ' "300" give "P1300". An existing entry is kept, not replaced.
                If (Not (CommonVariableDeclaration.dictTextingSlideObjs.ContainsKey(PresentationIDString & tSlide.slideID))) Then
                    CommonVariableDeclaration.dictTextingSlideObjs.Add(PresentationIDString & tSlide.slideID, tSlide)
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.CopySlideSettings - Exception6: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Only the chart object is ever assigned here. The two other variables are still
            ' Nothing when they are released.
            ReleaseObject(ResponseCounter)
            ReleaseObject(ResponseGrid)
            ReleaseObject(Chart)
            Log.WriteMessage(" Connect.CopySlideSettings - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Stamps the given presentation ID onto every slide in turn. A failure on one slide is logged
    ''' inside UpdateSlideMasterID and doesn't stop the loop; the outer Catch only sees errors from
    ''' the enumeration itself.
    ''' </summary>
    Private Sub UpdateAllSlidesMasterID(ByRef pres As Microsoft.Office.Interop.PowerPoint.Presentation, ByVal presID As String)

        Try
            Log.WriteMessage(" Connect.UpdateAllSlidesMasterID - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            For Each pptSlideObject As Microsoft.Office.Interop.PowerPoint.Slide In pres.Slides
                UpdateSlideMasterID(pptSlideObject, presID)
            Next
        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateAllSlidesMasterID - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Connect.UpdateAllSlidesMasterID - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Rebuilds the master tag from the new presentation ID and the slide's stored SlideID tag, not
    ''' its PowerPoint SlideID. For example, "P1:256" with a SlideID tag of "300" becomes "P2:300".
    ''' Slides without the tag are left untouched.
    ''' </summary>
    Private Sub UpdateSlideMasterID(ByRef SlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByRef PresID As String)

        Try
            Log.WriteMessage(" Connect.UpdateSlideMasterID - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If Not (String.IsNullOrEmpty(SlideObject.Tags("SlideMasterID").ToString())) Then
                SlideObject.Tags.Add("SlideMasterID", PresID & ":" & SlideObject.Tags("SlideID").ToString())
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateSlideMasterID - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.UpdateSlideMasterID - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This function fetches the answer data for a given slide and adds it to the answer table
    ''' </summary>
    Private Sub GetQAData(ByVal SourcePresentationIDString As String, ByVal DestinationPresentationIDString As String, ByVal TagSlideIDString As String, ByVal NewSlideIDString As String)
        ' Tables are paired by presentation: the source side is read with the old presentation ID
        ' and the destination side with the active one, e.g. "P2_SlideSettingsDataTable" and
        ' "P1_SlideSettingsDataTable".
        Try
            Log.WriteMessage(" Connect.GetQAData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim AnswerTable As DataTable = Nothing
            FetchDataTableFromGlobalDataSet(AnswerTable, GlobalDataSet.Tables(SourcePresentationIDString & "_AnswerDataTable"))
            Dim DestinationAnswerDataTable As DataTable = Nothing
            FetchDataTableFromGlobalDataSet(DestinationAnswerDataTable, GlobalDataSet.Tables(DestinationPresentationIDString & "_AnswerDataTable"))

            Dim QuestionDataTable As DataTable = Nothing
            FetchDataTableFromGlobalDataSet(QuestionDataTable, GlobalDataSet.Tables(SourcePresentationIDString & "_QuestionDataTable"))
            Dim DestinationQuestionDataTable As DataTable = Nothing
            FetchDataTableFromGlobalDataSet(DestinationQuestionDataTable, GlobalDataSet.Tables(DestinationPresentationIDString & "_QuestionDataTable"))

            Dim TeamScoreDataTable As DataTable = Nothing
            FetchDataTableFromGlobalDataSet(TeamScoreDataTable, GlobalDataSet.Tables(SourcePresentationIDString & "_TeamScoreDataTable"))
            Dim DestinationTeamScoreDataTable As DataTable = Nothing
            FetchDataTableFromGlobalDataSet(DestinationTeamScoreDataTable, GlobalDataSet.Tables(DestinationPresentationIDString & "_TeamScoreDataTable"))

            Dim SlideSettingsDataTable As DataTable = Nothing
            FetchDataTableFromGlobalDataSet(SlideSettingsDataTable, GlobalDataSet.Tables(SourcePresentationIDString & "_SlideSettingsDataTable"))
            Dim DestinationSlideSettingsDataTable As DataTable = Nothing
            FetchDataTableFromGlobalDataSet(DestinationSlideSettingsDataTable, GlobalDataSet.Tables(DestinationPresentationIDString & "_SlideSettingsDataTable"))
            Dim AnswerSlideTypeString As String = String.Empty
            Dim QuestionSlideTypeString As String = String.Empty
            Dim TeamScoringSlideTypeString As String = String.Empty
            Dim SlideSettingsSlideTypeString As String = String.Empty
            Dim objRow As DataRow
            Dim objRow1 As DataRow
            Dim counter As Integer = 0
            Dim objQuestionDB As Question

            Dim tsObject As TeamScores

            ' Filling Answer table
            AnswerSlideTypeString = "SlideID='" & TagSlideIDString & "'"
            QuestionSlideTypeString = "SlideID='" & TagSlideIDString & "'"
            TeamScoringSlideTypeString = "SlideID='" & TagSlideIDString & "'"
            SlideSettingsSlideTypeString = "SlideID='" & TagSlideIDString & "'"

            ' Copy answer data in to new slides
            For Each answerObject As Answer In GetAnswerList(TagSlideIDString, SourcePresentationIDString)
                ' This function has been modified to get the list of answers irrespecitive of the slide type 

                Dim newAnswerObject As New Answer

                newAnswerObject.answerID = answerObject.answerID
                newAnswerObject.answerText = answerObject.answerText
                newAnswerObject.isCorrect = answerObject.isCorrect
                newAnswerObject.pointValue = answerObject.pointValue
                newAnswerObject.slideType = answerObject.slideType
                newAnswerObject.slideID = NewSlideIDString
                newAnswerObject.PresentationID = DestinationPresentationIDString

                CommonVariableDeclaration.lstAnswers.Add(newAnswerObject)

            Next


            ' If the live question list has no question for the source slide, the removed-question
            ' list is searched next.
            objQuestionDB = GetQuestion(TagSlideIDString, SourcePresentationIDString)
            If objQuestionDB Is Nothing Then
                'check the removed question list
                If Not CommonVariableDeclaration.removedQuestionList Is Nothing AndAlso CommonVariableDeclaration.removedQuestionList.Count > 0 Then
                    ' Null entries are removed first, because the lambda below reads p.SlideID and
                    ' would fail on Nothing.
                    If CommonVariableDeclaration.removedQuestionList.Any(Function(a) a Is Nothing) Then

                        CommonVariableDeclaration.removedQuestionList.RemoveAll(Function(a) a Is Nothing)
                    End If
                    objQuestionDB = CommonVariableDeclaration.removedQuestionList.Where(Function(p) p.SlideID = TagSlideIDString).FirstOrDefault

                End If
            End If
            If Not objQuestionDB Is Nothing Then


                ' The clone keeps the scoring values, text and type, and takes the new slide and
                ' destination IDs.
                Dim newQuestObj As New Question
                newQuestObj.correctValue = objQuestionDB.correctValue
                newQuestObj.incorrectValue = objQuestionDB.incorrectValue
                newQuestObj.teamScoringFlag = objQuestionDB.teamScoringFlag
                newQuestObj.questionText = objQuestionDB.questionText
                newQuestObj.slideType = objQuestionDB.slideType
                newQuestObj.slideID = NewSlideIDString
                newQuestObj.PresentationID = DestinationPresentationIDString


                CommonVariableDeclaration.lstQuestions.Add(newQuestObj)

            End If

            ' Copy slide settings


            If SlideSettingsDataTable.Select(SlideSettingsSlideTypeString).Length > 0 Then
                ' Each matching row is copied column by column by position, which needs the
                ' destination table to share the source column layout. Only slideID is then
                ' replaced with the new ID.
                For Each objRow In SlideSettingsDataTable.Select(SlideSettingsSlideTypeString)
                    objRow1 = DestinationSlideSettingsDataTable.NewRow()
                    counter = 0
                    For counter = 0 To objRow.ItemArray.Length - 1
                        objRow1(counter) = objRow.Item(counter)
                    Next
                    objRow1("slideID") = NewSlideIDString
                    DestinationSlideSettingsDataTable.Rows.Add(objRow1)
                Next
            End If

            ' A single team score is cloned, if the source slide has one, with its new slide and
            ' presentation IDs.
            tsObject = GetTeamScore(TagSlideIDString, SourcePresentationIDString)
            If tsObject Is Nothing = False Then
                Dim newTSObject As New TeamScores
                newTSObject.TeamName = tsObject.TeamName
                newTSObject.Score = tsObject.Score
                newTSObject.SlideID = NewSlideIDString
                newTSObject.PresentationID = DestinationPresentationIDString
                CommonVariableDeclaration.lstTeamScores.Add(newTSObject)

            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.GetQAData - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        ' The end message is logged whether or not an exception was caught above.
        Log.WriteMessage(" Connect.GetQAData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Class
