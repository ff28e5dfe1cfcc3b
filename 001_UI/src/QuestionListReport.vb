' Builds an Excel "Question List" report from the active PowerPoint presentation, listing each
' question with its answers under it. CreateReport walks the slides in order, reads each slide's
' "SlideID" tag, fetches the question and its answers through Common_Functions, and writes them
' into ExcelSheet. It calls ShowReportFormats, ShowWaitMessage, CreateExcelSheet and ShowReport in
' that order. Screen updating is switched off while rows are written and restored in Finally,
' which also ends the wait message and releases the sheet.
Imports Microsoft.Office.Interop.Excel
Imports DraneTo
Imports Microsoft.Office.Interop

Partial Public Class QuestionListReport
    Inherits ReportClass

    Public Sub New()
        _reportTitle = "Question List"
    End Sub

    Public Overrides Sub CreateReport(PresentationID As String, PresentationNameString As String)
        Try

            CommonVariableDeclaration.Log.WriteMessage(" QuestionListReport.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            _presentationNameString = PresentationNameString
            Dim questionNO As Integer = 1

            ' If ShowReportFormats returns False, the method returns before any sheet exists, but
            ' Finally still runs, so ExcelSheet can be Nothing there.
            If Not ShowReportFormats() Then Return

            ShowWaitMessage()
            CreateExcelSheet()

            ExcelSheet.Application.ScreenUpdating = False

            ' Question output starts at row 7, leaving rows 1 to 6 untouched by this loop.
            Dim currentrow = 7
            Dim aSlideID As String

            For slideCount As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                ' PowerPoint's Tags lookup yields an empty string for a missing tag, so untagged
                ' slides are skipped by the check below.
                aSlideID = PowerPointApplicationObject.ActivePresentation.Slides(slideCount).Tags()("SlideID").ToString
                If aSlideID <> "" Then
                    Dim aQuestion As Question = Common_Functions.GetQuestion(aSlideID, PresentationID)
                    If aQuestion IsNot Nothing Then
                        ' The number counts questions written, not slides. If slide 3 holds the
                        ' first question found, it is labelled "1) ".
                        Dim QN As String = questionNO.ToString() + ")" + " "
                        ' The question text fills one bold row merged across A to D. Its answers
                        ' follow one per row, then one blank row.
                        With ExcelSheet.Range("A" & currentrow & ":D" & currentrow)
                            .Merge()
                            .Font.Bold = True
                            .Value = QN & aQuestion.questionText
                            .EntireColumn.AutoFit()
                        End With

                        currentrow = currentrow + 1
                        questionNO = questionNO + 1

                        Dim lstAnswer As List(Of Answer) = Common_Functions.GetAnswerList(aQuestion.slideID, PresentationID)

                        For Each aAnswer As Answer In lstAnswer

                            With ExcelSheet
                                .Range("B" & currentrow).HorizontalAlignment = Excel.Constants.xlLeft
                                ' isCorrect is matched case-insensitively. For example, "Yes" with
                                ' pointValue "10" writes "Correct (10) - " in B. A "none" answer
                                ' worth "0", or any other value, goes to Else, where B stays empty
                                ' and only the answer text is written.
                                If aAnswer.isCorrect.ToLower() = "yes" Then
                                    .Range("B" & currentrow).Value = "Correct (" + aAnswer.pointValue + ")" + " - "
                                    .Range("B" & currentrow).EntireColumn.AutoFit()
                                    ' The "@" text format keeps Excel from turning answer text
                                    ' such as "1/2" or "007" into dates or numbers.
                                    .Range("C" & currentrow).NumberFormat = "@"
                                    .Range("C" & currentrow).Value = aAnswer.answerText
                                    .Range("C" & currentrow).ColumnWidth = 45
                                    .Range("C" & currentrow).EntireColumn.WrapText = True
                                ElseIf aAnswer.isCorrect.ToLower = "none" And aAnswer.pointValue <> "0" Then
                                    .Range("B" & currentrow).Value = "None (" + aAnswer.pointValue + ")" + " - "
                                    .Range("B" & currentrow).EntireColumn.AutoFit()
                                    .Range("C" & currentrow).NumberFormat = "@"
                                    .Range("C" & currentrow).Value = aAnswer.answerText
                                    .Range("C" & currentrow).ColumnWidth = 45
                                    .Range("C" & currentrow).EntireColumn.WrapText = True
                                ElseIf aAnswer.isCorrect.ToLower() = "no" Then
                                    .Range("B" & currentrow).Value = "Incorrect (" + aAnswer.pointValue + ")" + " - "
                                    .Range("B" & currentrow).EntireColumn.AutoFit()
                                    .Range("C" & currentrow).NumberFormat = "@"
                                    .Range("C" & currentrow).Value = aAnswer.answerText
                                    .Range("C" & currentrow).ColumnWidth = 45
                                    .Range("C" & currentrow).EntireColumn.WrapText = True
                                Else
                                    .Range("C" & currentrow).NumberFormat = "@"
                                    .Range("C" & currentrow).Value = aAnswer.answerText
                                    .Range("C" & currentrow).ColumnWidth = 45
                                    .Range("C" & currentrow).EntireColumn.WrapText = True

                                End If

                                .Range("B" & currentrow).HorizontalAlignment = Excel.Constants.xlLeft
                                .Range("B" & currentrow).EntireColumn.AutoFit()

                            End With
                            currentrow = currentrow + 1
                        Next
                        ' This extra increment leaves a blank row between one question's answers
                        ' and the next question.
                        currentrow = currentrow + 1
                    End If
                End If
            Next

            ShowReport()

        Catch ex As Exception
            ' The exception is only logged with its message and stack trace, not rethrown. The
            ' caller sees no failure, and ShowReport may not have run.
            CommonVariableDeclaration.Log.WriteMessage(" QuestionListReport.CreateReport" & " - Exception: " & ex.Message + "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' Screen updating is restored only when a sheet was created, since an early return
            ' leaves ExcelSheet as Nothing.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage()
            ' Releases the COM reference to the sheet after the report has been shown or the
            ' attempt has failed.
            Common_Functions.ReleaseObject(ExcelSheet)
            CommonVariableDeclaration.Log.WriteMessage(" QuestionListReport.CreateReport -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
End Class
