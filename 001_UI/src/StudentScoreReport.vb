' Builds an Excel sheet that shows, for each participant in the presentation's team-member table,
' a header row with keypad serial, name and summed score, followed by every question slide of the
' active PowerPoint presentation with its answers marked. CreateReport reads participants from the
' global dataset and responses through GetResponseList and the shared lstResponseSlide list. It
' finds questions and answers through GetQuestion and GetAnswerList, keyed by each slide's
' "SlideID" tag. Column C holds the marks: "C" for a correct answer, "X" for the participant's
' choice, and "CX" when they are the same; column D holds the bullet label and answer text.
' RowCount is one cursor down the whole sheet and is not reset between participants, so each block
' lands below the previous one, and the Finally block undoes the wait message and screen-updating
' change even on the early Exit Sub returns.
Imports UI.PowerPointWrapper
Imports UI.Common_Functions
Imports UI.PublicFunctions
Imports UI.ReportIndividualSlideData
Imports UI.ReportOverallSummary

Public Class StudentScoreReport

    Inherits ReportClass

    Public Sub New()
        ' The title goes into the inherited field when the object is built, so it is set before
        ' CreateReport runs.
        _reportTitle = "Student Score"
    End Sub

#Region "CreateReport"

    ''' <summary>
    ''' Creates a Student Score report
    ''' </summary>
    ''' <param name="PresentationID"></param>
    ''' <param name="PresentationNameString"></param>
    ''' <remarks>Creation Date-5th November  2009, Modif:</remarks>
    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)

        Dim DataTableName As String
        ' Number printed before each question; it goes up for each question written and is reset
        ' to 1 after each participant, so numbering restarts at "1) " for everyone.
        Dim IndividualStudentRowCount As Integer = 1
        Dim reportFormat As New ReportsFormat
        ' Sheet row cursor, set to 7 before the first participant and only ever increased.
        Dim RowCount As Integer
        ' Index into aryAnswer: first the fill position while answers are loaded, then the row
        ' being written, so AnswerTextCount + 1 is the 1-based answer number that is compared with
        ' a response.
        Dim AnswerTextCount As Integer
        Dim oStudent As DataRow
        Dim studentwiseDataTable As DataTable = Nothing
        Dim TalronoDataTable As DataTable
        Dim questionText As String
        Dim slideIndex As Integer
        Dim slideID As String
        Dim _question As Question
        ' Mirrors slideIndex: reset to 1 per participant and increased once per slide pass, so
        ' Slides(slideCount) is the slide being processed.
        Dim slideCount As Integer


        Try
            ' The Start entry here and the End entry in Finally bracket every call.
            Log.WriteMessage(" StudentScoreReport.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' ActivePresentation on this object supplies the slide order, which sets the question
            ' order in the sheet.
            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject

            _presentationNameString = PresentationNameString
            ' The table name comes from the presentation ID, e.g. ID "P1" looks up
            ' "P1_TeamMembersDataTable".
            DataTableName = PresentationID & "_TeamMembersDataTable"

            '' Fetch the data from global dataset
            TalronoDataTable = GlobalDataSet.Tables(DataTableName)
            ' If studentwiseDataTable is still Nothing after this call, the later check treats it
            ' as no participant list being selected.
            Common_Functions.FetchDataTableFromGlobalDataSet(studentwiseDataTable, TalronoDataTable)

            '' Provides or checks whether response count from database is matched with the PPT
            If CheckResponseCount() Then

                Dim points As Integer

                '' Check whether data is available for export else show message prompt
                If IsNothing(studentwiseDataTable) Then

                    ' Exit Sub still runs the Finally block, so EndWaitMessage and ReleaseObject
                    ' run although this call showed no wait message and created no sheet.
                    MessageBox.Show(My.Resources.SelectParticipantListMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub

                End If


                '' Shows the Report format which is optimal
                If ShowReportFormats() = False Then Exit Sub

                ShowWaitMessage()

                ' Must run before any ExcelSheet access below.
                CreateExcelSheet()

                ' Screen updating is off for the bulk cell writes and is turned back on in
                ' Finally, whether the loop completes or throws.
                ExcelSheet.Application.ScreenUpdating = False

                ' Rows 1 to 6 stay above the first participant; the first header goes on row 7.
                RowCount = 7

                ' Supplies the per-slide answerBulletFormat setting read for each answer.
                publicFunctionObject = GetPublicFunctionObject()

                '' Generates excel report for each student
                For Each oStudent In studentwiseDataTable.Rows()

                    ' Restarts the slide pointer for this participant so it stays in step with
                    ' slideIndex, which also starts at 1.
                    slideCount = 1

                    Try
                        '' Drive the correct column name for student from datatable
                        Dim StudentNameColumnTitle As String = String.Empty
                        ' Select Case True takes the first Case that holds: both name columns give
                        ' "101 - First Last", First Name alone gives "101 - First", otherwise just
                        ' the serial "101".
                        Select Case True
                            Case oStudent.Table.Columns.Contains("First Name") And oStudent.Table.Columns.Contains("Last Name")
                                StudentNameColumnTitle = String.Concat(oStudent("keypadserialnumber").ToString, " - ", String.Format("{0} {1}", oStudent("First Name").ToString, oStudent("Last Name").ToString))
                            Case oStudent.Table.Columns.Contains("First Name")
                                StudentNameColumnTitle = String.Concat(oStudent("keypadserialnumber").ToString, " - ", oStudent("First Name").ToString)
                            Case Else
                                StudentNameColumnTitle = oStudent("keypadserialnumber").ToString
                        End Select


                        '' Shows the names of student on excel sheet
                        ExcelSheet.Cells(RowCount, 1) = StudentNameColumnTitle

                        '' Makes bold text for student name
                        ExcelSheet.Range("A" & RowCount).Font.Bold = True

                        ' The merged C to E cell on the header row holds the score text written
                        ' below.
                        ExcelSheet.Range("C" & RowCount, "E" & RowCount).Merge()

                    Catch ex As Exception

                        ' If building or formatting the header fails, column A of the row is
                        ' cleared and the participant is still processed.
                        ExcelSheet.Cells(RowCount, 1) = ""

                    End Try

                    '' Fetches the responses of student from answerslide object list
                    Dim oResponseList As List(Of ResponseSlide) = GetResponseList(oStudent("keypadserialnumber").ToString, PresentationID)
                    ' Sums the score strings of all this student's responses, giving 0 for an
                    ' empty list. A response without a score (texting, sign-in) counts 0.
                    points = oResponseList.Select(Function(n As ResponseSlide) CInt(Val(n.score))).Sum


                    '' Shows the total number of points received by a student
                    ExcelSheet.Range("C" & RowCount).Value = "Your Score= " & points.ToString
                    ' Example: responses scored "2", "3" and "" produce "Your Score= 5" in the
                    ' merged header cell.
                    ExcelSheet.Range("C" & RowCount).Font.Bold = True
                    ExcelSheet.Range("C" & RowCount).EntireColumn.AutoFit()
                    ' Cleared after use; the next participant's total is computed again from their
                    ' own response list.
                    points = 0

                    '' Increaments the excel sheet row number
                    RowCount += 2

                    ' Walks every slide, not only question slides, so slideCount stays in step; a
                    ' slide with no SlideID tag or no matching question writes no rows.
                    For slideIndex = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                        slideID = PowerPointApplicationObject.ActivePresentation.Slides(slideIndex).Tags("SlideID").ToString
                        If (slideID <> "") Then
                            _question = GetQuestion(slideID, PresentationID)
                            If Not _question Is Nothing Then


                                '' Creates an array to store answers for a question
                                Dim aryAnswer(10, 3) As String
                                ' Separate counters for the two bullet styles; 65 is the character
                                ' code of "A", so Chr(charAns) gives A, B, C and so on.
                                Dim numAns As Integer = 1
                                Dim charAns As Integer = 65

                                ' Set again for each question so labels restart at 1 or A.
                                numAns = 1
                                charAns = 65

                                questionText = _question.questionText
                                ' Example: the third question written for a participant gets the
                                ' prefix "3) ".
                                Dim numberId As String = String.Concat(IndividualStudentRowCount.ToString, ") ")
                                ' The question spans merged columns B to D on its own row; its
                                ' answers go on the rows after it.
                                With ExcelSheet.Range("B" & RowCount & ":D" & RowCount)
                                    .Merge()
                                    .Value = numberId & questionText
                                    .EntireColumn.AutoFit()
                                End With

                                RowCount += 1

                                IndividualStudentRowCount += 1

                                AnswerTextCount = 0

                                '' Fetches and assigns the Details of Answers objects to answer array
                                Dim oAnswerList As List(Of Answer) = GetAnswerList(_question.slideID, PresentationID)

                                '' Loop through each answer from answer datatable
                                For Each oAnswer As Answer In oAnswerList

                                    ' Each answer fills one row of aryAnswer (rows 0 to 10):
                                    ' column 0 text, 1 the isCorrect value later compared with
                                    ' "yes" and "none", 2 point value, 3 bullet label. Rows that
                                    ' are not filled stay Nothing.
                                    aryAnswer(AnswerTextCount, 0) = oAnswer.answerText
                                    aryAnswer(AnswerTextCount, 1) = oAnswer.isCorrect
                                    aryAnswer(AnswerTextCount, 2) = oAnswer.pointValue


                                    ' Read per answer from the slide's settings; any value other
                                    ' than "Numeric" gives letter labels.
                                    Dim bulletFormat As String = publicFunctionObject.GetSettingValue(_question.slideID, "answerBulletFormat")
                                    If bulletFormat = "Numeric" Then

                                        aryAnswer(AnswerTextCount, 3) = numAns.ToString & ". "
                                        numAns += 1

                                    Else

                                        aryAnswer(AnswerTextCount, 3) = Chr(charAns) & ". "
                                        charAns += 1

                                    End If

                                    AnswerTextCount += 1


                                Next

                                ' Rewinds to the first row so the write loop reads the answers
                                ' just loaded.
                                AnswerTextCount = 0

                                Dim lstScore As List(Of ResponseSlide)
                                Dim lstDefaultScore As List(Of ResponseSlide)
                                '' Loop through answer arraylist till it reaches null value
                                Do While aryAnswer(AnswerTextCount, 0) <> Nothing

                                    ' The loop stops at the first row whose text is Nothing or
                                    ' empty, because VB string comparison treats Nothing as "". An
                                    ' answer whose isCorrect value is "none" goes to the Else
                                    ' branch, which marks only the participant's own choice.
                                    If aryAnswer(AnswerTextCount, 1).ToLower <> "none" Then

                                        ' And binds tighter than Or, so lstScore holds all of this
                                        ' participant's responses on any slide plus every response
                                        ' to this slide in this presentation. lstDefaultScore
                                        ' holds only the responses to this slide.
                                        lstScore = (From _score In lstResponseSlide Where _score.keyPadSerialNumber.ToLower = oStudent("keypadserialnumber").ToString.ToLower Or _score.slideID = PowerPointApplicationObject.ActivePresentation.Slides(slideCount).Tags("SlideID").ToLower And _score.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) Select _score).ToList()
                                        lstDefaultScore = (From _score In lstResponseSlide Where _score.slideID = PowerPointApplicationObject.ActivePresentation.Slides(slideCount).Tags("SlideID") And _score.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) Select _score).ToList()
                                        For Each _score As ResponseSlide In lstScore

                                            ' Each branch that writes a mark ends with Exit For,
                                            ' so the first entry that matches decides the mark.
                                            ' The participant's responses to other slides fall
                                            ' through to the next entry.
                                            If _score.keyPadSerialNumber.ToLower.Equals(oStudent("keypadserialnumber").ToString.ToLower) Then

                                                ' When nobody answered the slide, only the correct
                                                ' answer is marked "C" and the other answers stay
                                                ' blank.
                                                If lstDefaultScore IsNot Nothing AndAlso lstDefaultScore.Count = 0 Then

                                                    If aryAnswer(AnswerTextCount, 1).ToLower <> "yes" Then Exit For

                                                    ExcelSheet.Range("C" & RowCount).Value = "C"
                                                    ExcelSheet.Range("C" & RowCount).EntireColumn.AutoFit()
                                                    Exit For

                                                End If

                                                If _score.slideID.ToLower.Equals(PowerPointApplicationObject.ActivePresentation.Slides(slideCount).Tags("SlideID").ToLower) And _score.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) Then

                                                    ' responseAnswer is the 1-based answer position,
                                                    ' e.g. "2" selects the second row whether its label
                                                    ' is B or 2. The chosen answer gets "CX" if correct
                                                    ' or "X" if not; an unchosen correct answer gets
                                                    ' "C".
                                                    If _score.responseAnswer.ToLower = (AnswerTextCount + 1).ToString.ToLower Then

                                                        If aryAnswer(AnswerTextCount, 1).ToLower = "yes" Then
                                                            ExcelSheet.Range("C" & RowCount).Value = "CX"
                                                            ExcelSheet.Range("C" & RowCount).EntireColumn.AutoFit()
                                                            Exit For
                                                        Else
                                                            ExcelSheet.Range("C" & RowCount).Value = "X"
                                                            ExcelSheet.Range("C" & RowCount).EntireColumn.AutoFit()
                                                            Exit For
                                                        End If

                                                    ElseIf (aryAnswer(AnswerTextCount, 1).ToLower = "yes") Then
                                                        ExcelSheet.Range("C" & RowCount).Value = "C"
                                                        ExcelSheet.Range("C" & RowCount).EntireColumn.AutoFit()
                                                        Exit For
                                                    Else
                                                        Exit For
                                                    End If

                                                End If

                                            Else

                                                '' Show result of each answer from lstresults object
                                                If _score.slideID.ToLower.Equals(PowerPointApplicationObject.ActivePresentation.Slides(slideCount).Tags("SlideID")) AndAlso _score.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) Then

                                                    ' Entries from other participants never write "X" or
                                                    ' "CX"; at most they mark the correct answer with
                                                    ' "C".
                                                    If lstDefaultScore IsNot Nothing AndAlso lstDefaultScore.Count = 0 Then

                                                        If aryAnswer(AnswerTextCount, 1).ToLower <> "yes" Then Exit For

                                                        ExcelSheet.Range("C" & RowCount).Value = "C"
                                                        ExcelSheet.Range("C" & RowCount).EntireColumn.AutoFit()
                                                        Exit For

                                                    ElseIf _score.keyPadSerialNumber.ToLower.Equals(oStudent("keypadserialnumber").ToString.ToLower) AndAlso aryAnswer(AnswerTextCount, 1).ToLower = "yes" Then

                                                        ExcelSheet.Range("C" & RowCount).Value = "C"
                                                        ExcelSheet.Range("C" & RowCount).EntireColumn.AutoFit()
                                                        Exit For

                                                    End If

                                                End If
                                            End If

                                        Next

                                        ' Column C is centred for the marks. Column D is fixed at
                                        ' width 45 with wrapping and receives label plus text,
                                        ' e.g. "B. " followed by the answer.
                                        With ExcelSheet

                                            .Range("C" & RowCount).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                                            .Range("D" & RowCount).ColumnWidth = 45
                                            .Range("D" & RowCount).EntireColumn.WrapText = True
                                            .Range("D" & RowCount).Value = aryAnswer(AnswerTextCount, 3).ToString & aryAnswer(AnswerTextCount, 0).ToString

                                        End With


                                        'write answer text

                                    Else
                                        ' Ungraded answer: only this participant's responses are
                                        ' scanned, and "X" is written on the row whose position
                                        ' they chose. If the slide has no responses at all,
                                        ' nothing is marked.
                                        Dim lstStudentScore As List(Of ResponseSlide) = (From _score In lstResponseSlide Where _score.keyPadSerialNumber.ToLower = oStudent("keypadserialnumber").ToString.ToLower Select _score).ToList()
                                        Dim lstSlideScore As List(Of ResponseSlide) = (From _score In lstResponseSlide Where _score.slideID = PowerPointApplicationObject.ActivePresentation.Slides(slideCount).Tags("SlideID") And _score.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) Select _score).ToList()
                                        For Each _score As ResponseSlide In lstStudentScore

                                            If lstSlideScore IsNot Nothing AndAlso lstSlideScore.Count = 0 Then Exit For

                                            If _score.slideID.Equals(PowerPointApplicationObject.ActivePresentation.Slides(slideCount).Tags("SlideID").ToLower) AndAlso _score.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) Then

                                                If _score.responseAnswer.ToLower = (AnswerTextCount + 1).ToString.ToLower Then

                                                    ExcelSheet.Range("C" & RowCount).Value = "X"
                                                    ExcelSheet.Range("C" & RowCount).EntireColumn.AutoFit()

                                                End If
                                            End If

                                        Next

                                        With ExcelSheet
                                            .Range("C" & RowCount).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                                            .Range("D" & RowCount).ColumnWidth = 45
                                            .Range("D" & RowCount).EntireColumn.WrapText = True
                                            .Range("D" & RowCount).Value = aryAnswer(AnswerTextCount, 3).ToString & aryAnswer(AnswerTextCount, 0).ToString
                                        End With

                                    End If

                                    ' Each answer takes one row, so the array index and the sheet
                                    ' row move on together.
                                    ExcelSheet.Range("D" & RowCount).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                                    AnswerTextCount += 1
                                    RowCount += 1


                                Loop

                            End If

                        End If
                        ' Keeps slideCount equal to the next slideIndex.
                        slideCount += 1

                        ' Adds one blank row after any slide, question or not, that has responses
                        ' in this presentation, except the last slide. Example: a question on row
                        ' 9 with four answers on rows 10 to 13 leaves row 14 blank, and the next
                        ' question starts on row 15.
                        If PowerPointApplicationObject.ActivePresentation.Slides.Count > slideIndex Then

                            Dim studentResponse As List(Of ResponseSlide) = (From _score In lstResponseSlide Where _score.slideID.ToLower = PowerPointApplicationObject.ActivePresentation.Slides(slideIndex).Tags("SlideID") And _score.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase)).ToList()

                            If studentResponse IsNot Nothing AndAlso studentResponse.Count > 0 Then
                                RowCount += 1
                            End If

                        End If
                    Next

                    ' Question numbering restarts for the next participant, while RowCount carries
                    ' on so the next block starts right below.
                    IndividualStudentRowCount = 1
                Next

                ' Reached only when every participant has been written; an exception skips it.
                ShowReport()

            End If

        Catch ex As Exception
            ' Exceptions are logged with message and stack trace and not rethrown, so the caller
            ' sees CreateReport return normally.
            Log.WriteMessage(" StudentScoreReport.CreateReport - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ' ExcelSheet can be Nothing when the method left before CreateExcelSheet ran, so
            ' screen updating is restored only when a sheet is present.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage()
            ' Released after screen updating has been restored through it, since that step still
            ' needs the reference.
            ReleaseObject(ExcelSheet)

            Log.WriteMessage(" StudentScoreReport.CreateReport -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try

    End Sub

#End Region

End Class
