' Builds the data filtering report, an Excel cross-tabulation showing how the responses to each
' question slide split up by a chosen filter. CreateReport first loads the presentation's team
' tables and percentage setting. It then asks through DataFilteringSourceSelector whether to
' filter by a participant-list column (teams) or by the answers given to one filtering question.
' For teams, each participant's responses are stamped with that column's value and team scores are
' rebuilt; for a question, respondents are matched across the two slides by keypad serial number.
' Each question slide gets a heading row, a row of answer headings, then one row per team or
' filter answer with a percentage and count per answer plus a total, before ShowReport displays
' the sheet.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class DataFilteringReport
    Inherits ReportClass
    Public Sub New()
        MyBase.New()
        ' Title for this report type, set in the constructor so it is in place before CreateReport
        ' runs.
        _reportTitle = "Data Filtering"
    End Sub
    ''' <summary>
    ''' Builds the whole report for one presentation. Every early Return (no responses, cancelled
    ''' dialog, no participant list) still passes through the Finally block, and exceptions are only
    ''' logged, so the caller gets no signal that no report was produced.
    ''' </summary>
    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringReport.CreateReport -  Start ",
                                                TalronoEnum.LogType.Information.ToString(),
                                                TalronoEnum.Target.Text.ToString(),
                                                CommonVariableDeclaration.eventLogging)


            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            _presentationNameString = PresentationNameString
            ' Numbers the question headings from 1 in slide order, counting only slides that
            ' resolve to a question.
            Dim QuestionNumberInteger As Integer = 1
            Dim RowNumber As Integer = 1
            Dim NumberOfMemberIntegerTotal As Integer
            Dim DecimalPlacesString As String = String.Empty
            Dim SimpleExcelColumnString As String = "A"
            Dim ExcelColumnString As String
            Dim ExcelPercentagRowString As String
            Dim ReportsFormatObject As New ReportsFormat
            Dim DataFilteringDropDown As New DataFilteringSourceSelector
            Dim TeamsDataTable As DataTable = Nothing
            Dim TeamsScoreDataTable As DataTable = Nothing
            ' Both tables are looked up in the global data set under keys built from the
            ' presentation ID, e.g. ID P1 gives "P1_TeamMembersDataTable"; the team branch treats
            ' a Nothing participant table as no participant list.
            Dim TeamsDataTableKey As String = PresentationID & "_TeamMembersDataTable"
            Dim TeamsScoreDataTableKey As String = PresentationID & "_TeamScoreDataTable"

            Common_Functions.FetchDataTableFromGlobalDataSet(TeamsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(TeamsDataTableKey))
            Common_Functions.FetchDataTableFromGlobalDataSet(TeamsScoreDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(TeamsScoreDataTableKey))
            CommonVariableDeclaration.publicFunctionObject = Common_Functions.GetPublicFunctionObject()
            ' Read once and used twice: as the digit count passed to FormatPercent and, through
            ' GetDecimalPlacesString, as the Excel number format put on percentage cells.
            Dim PercentageDecimalPlaces As Integer = CType(CommonVariableDeclaration.publicFunctionObject.GetPresentationSettingValue("PercentageDecimalPlaces"), Integer)
            DecimalPlacesString = CommonVariableDeclaration.publicFunctionObject.GetDecimalPlacesString(CStr(PercentageDecimalPlaces))

            ' Any False or Cancel from these checks stops the report before the wait message or
            ' the Excel sheet exists.
            If Not Me.CheckResponseCount() Then Return
            ' The last slide of the active presentation is the one handed to the team scoring step
            ' below.
            Dim QuestionSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = PowerPointApplicationObject.ActivePresentation.Slides(PowerPointApplicationObject.ActivePresentation.Slides.Count)
            ' The dialog instance stays readable after it closes, and supplies the filter mode,
            ' the chosen column and the filtering slide ID used below.
            DialogResultObject = DataFilteringDropDown.ShowDialog()
            If DialogResultObject = Windows.Forms.DialogResult.Cancel Then Return
            If Not Me.ShowReportFormats() Then Return
            'If Cancel is pressed then no need to process further

            If (DataFilteringDropDown.TeamsRadioButton.Checked) Then
                ' Team filtering needs the participant list; without it the user is told to select
                ' one and the report stops.
                If (IsNothing(TeamsDataTable)) Then
                    MessageBox.Show(My.Resources.SelectParticipantListMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
                'Take a temporary copy of team score data table
                'Will use this temporary data table later to find number of score for each question and answer combo
                TempTeamScoreDataTable = TeamsScoreDataTable.Copy()
                ' The chosen dropdown item names a column of the participant table; with no
                ' selection SelectedItem is Nothing, and the resulting exception is caught and
                ' logged below.
                Dim FilterQuestionString As String = DataFilteringDropDown.QuestionDropDown.SelectedItem.ToString()
                ' Each response of each participant, found by keypad serial number, gets its Team
                ' set to that participant's value in the chosen column, so responses can later be
                ' grouped by that value.
                For Each DataRowObject As DataRow In TeamsDataTable.Rows
                    Dim ResponseList As List(Of ResponseSlide) = Common_Functions.GetResponseList(DataRowObject("KeypadSerialNumber"), PresentationID)
                    For Each ResponseSlideObject As ResponseSlide In ResponseList
                        ResponseSlideObject.Team = DataRowObject(FilterQuestionString)
                    Next
                Next

                ' Called only after every response carries its new Team value.
                TeamScoringAccordingToParticipantList(QuestionSlideObject, FilterQuestionString)
            End If

            ShowWaitMessage()
            ' The wait message and sheet are created only after all dialogs have been accepted.
            CreateExcelSheet()

            'Stop Excel Screen updating
            ExcelSheet.Application.ScreenUpdating = False

            ' Report content begins at row 7; every heading, data and spacer row written below
            ' advances this counter.
            Dim ReportRowCount As Integer = 7
            With ExcelSheet
                .Range("A1").ColumnWidth = 45
                .Range("A1").EntireColumn.WrapText = True
                Dim FilteringQuestionSlideIDString As String = DataFilteringDropDown.FilteringQuestionSlideIDString
                ' Answers and responses of the filtering question stay fixed across the slide loop
                ' and drive the rows of the non-team branch.
                Dim AnswerList As List(Of Answer) = Common_Functions.GetAnswerList(FilteringQuestionSlideIDString, PresentationID)
                Dim ResponseList1 As List(Of ResponseSlide) = Common_Functions.GetResponseListBySlideID(FilteringQuestionSlideIDString, PresentationID)


                ' Slides without a SlideID tag, or whose ID resolves to no question, produce no
                ' output and do not advance the question number.
                For SlideCounter As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                    Dim CurrentSlideID As String = PowerPointApplicationObject.ActivePresentation.Slides(SlideCounter).Tags("SlideID").ToString()
                    If (CurrentSlideID = String.Empty) Then Continue For
                    Dim QuestionSlide As Question = Common_Functions.GetQuestion(CurrentSlideID, PresentationID)
                    If (QuestionSlide IsNot Nothing) Then
                        Dim ArrTextRange(0) As String
                        Dim ArrFontRange(0) As String
                        Dim QuestionString As String = QuestionSlide.questionText
                        Dim Numbering As String = QuestionNumberInteger.ToString() & ") "

                        ' Heading row: number and question text merged across A to D, e.g. "3) "
                        ' followed by the question.
                        With .Range("A" + ReportRowCount.ToString() + ":D" + ReportRowCount.ToString)
                            .Merge()
                            .Font.Bold = True
                            .Value = Numbering & QuestionString
                        End With
                        ReportRowCount = ReportRowCount + 1
                        QuestionNumberInteger = QuestionNumberInteger + 1
                        ' Each answer heading spans two merged columns, the first for its
                        ' percentage and the second for its count, starting at B:C.
                        ExcelColumnString = "B"
                        ExcelPercentagRowString = "C"
                        Dim AnswerListTemp As List(Of Answer) = Common_Functions.GetAnswerList(QuestionSlide.slideID, PresentationID)

                        For Each AnswerTemp As Answer In AnswerListTemp
                            With .Range(ExcelColumnString & ReportRowCount)
                                .HorizontalAlignment = Excel.Constants.xlCenter
                                .ColumnWidth = 15
                                .EntireColumn.WrapText = True
                                .Value = AnswerTemp.answerText
                            End With
                            ' Incorrect answers are shown in red and correct ones in green; any
                            ' other isCorrect value keeps the default colour.
                            If CStr(AnswerTemp.isCorrect).Equals("no", StringComparison.OrdinalIgnoreCase) Then
                                .Range(ExcelColumnString & ReportRowCount, ExcelPercentagRowString & ReportRowCount).Font.Color = RGB(255, 0, 0)
                            Else
                                If CStr(AnswerTemp.isCorrect).Equals("yes", StringComparison.OrdinalIgnoreCase) Then
                                    .Range(ExcelColumnString & ReportRowCount, ExcelPercentagRowString & ReportRowCount).Font.Color = RGB(0, 255, 0)
                                End If
                            End If
                            .Range(ExcelColumnString & ReportRowCount, ExcelPercentagRowString & ReportRowCount).Merge()
                            ' Moves to the next pair by taking the letter after the pair's second
                            ' column: B:C, then D:E, then F:G. With three answers the loop ends at
                            ' H, where "Total" is written.
                            Dim tempLetter As Integer = Asc(ExcelPercentagRowString)
                            tempLetter = tempLetter + 1
                            ExcelColumnString = Chr(tempLetter)
                            ExcelPercentagRowString = Chr(tempLetter + 1)
                        Next
                        If (Asc(SimpleExcelColumnString) < Asc(ExcelPercentagRowString)) Then
                            SimpleExcelColumnString = ExcelPercentagRowString
                        End If
                        .Range(ExcelColumnString & ReportRowCount).Value = "Total"
                        .Range(ExcelColumnString & ReportRowCount).HorizontalAlignment = Excel.Constants.xlCenter
                        .Range(ExcelColumnString & ReportRowCount).EntireColumn.AutoFit()
                        ReportRowCount = ReportRowCount + 1
                        ' Data rows restart at column A, which holds the row label (team name or
                        ' filter answer).
                        ExcelColumnString = "A"
                        ' Responses to the current slide, used by both branches as the source of
                        ' the per-answer counts.
                        Dim SlideResponseList As List(Of ResponseSlide) = Common_Functions.GetSlideResponses(QuestionSlide.slideID, PresentationID)

                        If (DataFilteringDropDown.TeamsRadioButton.Checked) Then
                            ' Score rows for this slide in the copied team table give one data row
                            ' per team.
                            Dim teamScore() As DataRow = TempTeamScoreDataTable.Select(String.Format("slideID='{0}'", QuestionSlide.slideID))

                            Dim i As Integer = 0
                            If (teamScore IsNot Nothing) Then
                                For Each TeamScoreRow As DataRow In teamScore
                                    Dim score As DataRow = TeamScoreRow
                                    If (score("slideID").ToString().Equals(CurrentSlideID, StringComparison.OrdinalIgnoreCase)) Then
                                        ExcelSheet.Cells(ReportRowCount, 1) = score("teamName")
                                        .Range("A" + ReportRowCount.ToString()).HorizontalAlignment = Excel.Constants.xlCenter

                                        For Each ans_answer As Answer In AnswerListTemp           'we take answers from answer list.
                                            ' Counts this slide's responses from this team that
                                            ' chose this answer. responseAnswer holds the answer
                                            ' ID plus one as text, so answer ID 0 matches "1".
                                            NumberOfResponsesInteger = (From _score As ResponseSlide In SlideResponseList
                                                                           Where _score.Team.Equals(score("teamName").ToString(), StringComparison.OrdinalIgnoreCase) And
                                                                         _score.responseAnswer.Equals((CType(ans_answer.answerID, Double) + 1).ToString, StringComparison.OrdinalIgnoreCase)
                                                                           Select _score).ToList().Count()

                                            Dim tempLetter As Integer = Asc(ExcelColumnString)
                                            tempLetter = tempLetter + 1
                                            ' Each answer uses two cells: the first (kept in
                                            ' ArrTextRange) later gets the percentage, and the one
                                            ' a letter to its right (kept in ArrFontRange) gets
                                            ' the count. Starting from A this gives a percentage
                                            ' in B and a count in C.
                                            ExcelColumnString = GetNextCellString(ExcelColumnString)
                                            ReDim Preserve ArrTextRange(i)
                                            ReDim Preserve ArrFontRange(i)
                                            Dim tempLetter2 As Integer = Asc(ExcelColumnString)
                                            tempLetter2 = tempLetter2 + 1
                                            ArrFontRange(i) = Chr(tempLetter2) & CStr(ReportRowCount)
                                            ArrTextRange(i) = ExcelColumnString & ReportRowCount
                                            i = i + 1
                                            tempLetter = tempLetter + 1
                                            ExcelColumnString = GetNextCellString(ExcelColumnString)
                                            .Range(ExcelColumnString & ReportRowCount).Value = NumberOfResponsesInteger.ToString()
                                            ' The running total over this row's answers is the
                                            ' denominator for every percentage in the row.
                                            NumberOfMemberIntegerTotal = NumberOfMemberIntegerTotal + NumberOfResponsesInteger
                                            NumberOfResponsesInteger = 0
                                        Next
                                        ' Percentages are filled in a second pass because the row
                                        ' total is known only after every count is written; each
                                        ' count is read back from its cell. E.g. counts 3 and 1
                                        ' give a total of 4, so 75% and 25%; a zero total writes
                                        ' 0% everywhere instead of dividing.
                                        For j As Integer = 0 To i - 1
                                            .Range(ArrTextRange(j)).NumberFormat = DecimalPlacesString
                                            If NumberOfMemberIntegerTotal = 0 Then
                                                .Range(ArrTextRange(j)).Value = FormatPercent(0, PercentageDecimalPlaces)
                                            Else
                                                .Range(ArrTextRange(j)).Value = FormatPercent(.Range(ArrFontRange(j)).Value / NumberOfMemberIntegerTotal, PercentageDecimalPlaces)
                                            End If
                                            .Range(ArrTextRange(j)).HorizontalAlignment = Excel.Constants.xlCenter
                                        Next

                                        Dim tempLetter401 As Integer = Asc(ExcelColumnString)
                                        tempLetter401 = tempLetter401 + 1
                                        ' The total goes one column past the last count cell,
                                        ' under the "Total" heading.
                                        ExcelColumnString = GetNextCellString(ExcelColumnString)

                                        .Range(ExcelColumnString & ReportRowCount).Value = NumberOfMemberIntegerTotal.ToString()
                                        .Range(ExcelColumnString & ReportRowCount).HorizontalAlignment = Excel.Constants.xlCenter
                                        ' Total and column are reset so each team row is computed
                                        ' on its own.
                                        NumberOfMemberIntegerTotal = 0
                                        ExcelColumnString = "A"
                                        ReportRowCount = ReportRowCount + 1
                                    End If
                                    ' Reset for every score row, including rows skipped by the
                                    ' slide ID check, so the arrays are refilled from index 0 for
                                    ' the next team.
                                    i = 0

                                Next
                            End If
                            RowNumber = RowNumber + 1
                            ' Leaves a blank row between this question's block and the next
                            ' heading.
                            ReportRowCount = ReportRowCount + 1


                        Else
                            ' One row per answer of the filtering question, cross-tabulated
                            ' against the current question's answers.
                            For Each ans_answer As Answer In AnswerList        'we take answers from answer list.
                                ExcelSheet.Cells(ReportRowCount, 1) = ans_answer.answerText
                                .Range("A" + ReportRowCount.ToString()).HorizontalAlignment = Excel.Constants.xlCenter
                                .Range("A" + ReportRowCount.ToString()).ColumnWidth = 45
                                .Range("A" + ReportRowCount.ToString()).EntireColumn.WrapText = True
                                Dim i As Integer = 0
                                For Each QuestionAnswer As Answer In AnswerListTemp
                                    Dim FilterScoreList As List(Of ResponseSlide) = (From FilterScore As ResponseSlide In ResponseList1
                                                                                        Where FilterScore.responseAnswer.Equals((CType(ans_answer.answerID, Double) + 1).ToString, StringComparison.OrdinalIgnoreCase)
                                                                                        Select FilterScore).ToList()
                                    Dim SlideScoreList As List(Of ResponseSlide) = (From ss As ResponseSlide In SlideResponseList
                                                                                       Where ss.responseAnswer.Equals((CType(QuestionAnswer.answerID, Double) + 1).ToString, StringComparison.OrdinalIgnoreCase)
                                                                                       Select ss).ToList()
                                    ' Counts pairs from the two lists with the same keypad serial
                                    ' number. With one response per keypad per slide, this is the
                                    ' number of participants who gave both answers; a keypad with
                                    ' two matching responses on either slide counts once per pair.
                                    NumberOfResponsesInteger = (From _filterScore In FilterScoreList, _slideScore In SlideScoreList
                                                                    Where _filterScore.keyPadSerialNumber.Equals(_slideScore.keyPadSerialNumber, StringComparison.OrdinalIgnoreCase)
                                                                    Select _slideScore).ToList().Count()

                                    Dim tempLetter As Integer = Asc(ExcelColumnString)
                                    tempLetter = tempLetter + 1
                                    ExcelColumnString = GetNextCellString(ExcelColumnString)
                                    ReDim Preserve ArrTextRange(i)
                                    ReDim Preserve ArrFontRange(i)
                                    ' Same layout as the team branch: percentage cell here, count
                                    ' cell one letter to the right.
                                    ArrFontRange(i) = Chr(Asc(ExcelColumnString) + 1) & CStr(ReportRowCount)
                                    ArrTextRange(i) = ExcelColumnString & ReportRowCount
                                    tempLetter = tempLetter + 1
                                    ExcelColumnString = GetNextCellString(ExcelColumnString)
                                    .Range(ExcelColumnString & ReportRowCount).Value = NumberOfResponsesInteger.ToString()
                                    .Range(ExcelColumnString & ReportRowCount).HorizontalAlignment = Excel.Constants.xlCenter
                                    NumberOfMemberIntegerTotal = NumberOfMemberIntegerTotal + NumberOfResponsesInteger
                                    NumberOfResponsesInteger = 0
                                    i = i + 1
                                Next
                                ' Row percentages are shares of this filter group's responses to
                                ' the current question, e.g. counts 2 and 6 give 25% and 75% of 8.
                                For j As Integer = 0 To i - 1
                                    .Range(ArrTextRange(j)).NumberFormat = DecimalPlacesString
                                    If NumberOfMemberIntegerTotal = 0 Then
                                        .Range(ArrTextRange(j)).Value = FormatPercent(0, PercentageDecimalPlaces)
                                    Else
                                        .Range(ArrTextRange(j)).Value = FormatPercent(.Range(ArrFontRange(j)).Value / NumberOfMemberIntegerTotal, PercentageDecimalPlaces)
                                    End If
                                    .Range(ArrTextRange(j)).HorizontalAlignment = Excel.Constants.xlCenter
                                Next
                                ' The total lands after the last count cell, under the "Total"
                                ' heading.
                                ExcelColumnString = GetNextCellString(ExcelColumnString)
                                .Range(ExcelColumnString & ReportRowCount).Value = NumberOfMemberIntegerTotal.ToString()
                                .Range(ExcelColumnString & ReportRowCount).HorizontalAlignment = Excel.Constants.xlCenter
                                ExcelColumnString = "A"
                                ReportRowCount = ReportRowCount + 1
                                NumberOfMemberIntegerTotal = 0
                            Next
                            RowNumber = RowNumber + 1
                            ReportRowCount = ReportRowCount + 1
                        End If
                    End If
                Next
            End With
            ' Reached only when every slide has been written; after an exception the report is not
            ' shown.
            Me.ShowReport()
        Catch ex As Exception
            ' The error is logged and swallowed, so the caller sees a normal return.
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringReport.CreateReport" & " - Exception: " & ex.Message() & "   -    Details: " & ex.StackTrace,
                                                  TalronoEnum.LogType.Errors.ToString(),
                                                  TalronoEnum.Target.Text.ToString(),
                                                  CommonVariableDeclaration.eventLogging)
        Finally
            ' Screen updating is restored only if the sheet exists, since early returns reach this
            ' block before CreateExcelSheet.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            ' Runs on every exit, including early returns that happen before ShowWaitMessage was
            ' called.
            Me.EndWaitMessage()
            ' Releases the COM reference to the sheet after screen updating has been restored
            ' through it.
            Common_Functions.ReleaseObject(ExcelSheet)
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringReport.CreateReport -  End ",
                                        TalronoEnum.LogType.Information.ToString(),
                                        TalronoEnum.Target.Text.ToString(),
                                        CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
End Class
