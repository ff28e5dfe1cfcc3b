' Builds an Excel report of multi-vote results from the open PowerPoint presentation. CreateReport
' first checks that at least one slide has a non-empty MultiVoteSlide tag. For each such slide it
' looks up the question by the slide's SlideID tag and writes a numbered title, a "(choose N)"
' line from the VotesPerKeypad tag, and a header row of Keypad ID, one column per answer and
' Summary. Under the header, each distinct keypad gets a row with an X per response and its
' response count, followed by a row of CountIf formulas per answer. The sheet, the wait message
' and the final display come from ReportClass helpers, and the Finally block restores Excel and
' releases the sheet.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports TalronoEnum

Public Class MultiVoteReport
    Inherits ReportClass

    Private _exportPath As String
    Private _exportInCSVFormat As Boolean

    ''' <summary>
    ''' _reportTitle is inherited from ReportClass; setting it here puts the title in place before
    ''' CreateReport runs.
    ''' </summary>
    Sub New()
        'Setting the report title here in New event ....
        _reportTitle = "Multi-Vote Results"
    End Sub

    ''' <summary>
    ''' Property for fetching Export Path while merging reports
    ''' </summary>
    ''' <value>String value</value>
    ''' <remarks></remarks>
    Public Property ExportPath() As String
        Get
            Return _exportPath
        End Get
        Set(ByVal value As String)
            _exportPath = value
        End Set
    End Property

    ''' <summary>
    ''' Property for fetching Export Format while merging reports
    ''' </summary>
    ''' <value>Boolean value</value>
    ''' <remarks></remarks>
    Public Property ExportInCSVFormat() As Boolean
        Get
            Return _exportInCSVFormat
        End Get
        Set(ByVal value As Boolean)
            _exportInCSVFormat = value
        End Set
    End Property

    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)
        Try

            CommonVariableDeclaration.Log.WriteMessage(" MultiVoteReport.CreateReport -  Start ", LogType.Information.ToString, Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            _presentationNameString = PresentationNameString

            Dim flag As Boolean = False
            Dim slideCount As Integer = 0
            Dim tmpQuestionText As String = ""
            Dim tmpSlideNumberDisplay As String = ""
            Dim tmpOffSetSummaryColumn As String = String.Empty
            ' Set back to True for each multi-vote slide, so the first keypad row written for that
            ' slide records the first answer column letter in tmpCell and its row in tmpMergeCell;
            ' the CountIf formulas start from that cell.
            Dim multiVoteSlideDisplay As Boolean = False
            Dim tmpMergeCell As Integer
            Dim tmpCell As String = String.Empty
            Dim summaryColRange As String = String.Empty
            ' Fixed one-column step, used to move left from the first answer column to column A
            ' and right across the answer columns when writing formulas.
            Dim offset As Integer = 1


            ' The format choice comes before any slide is scanned; on False the method leaves
            ' early, and Finally still ends the wait message and releases the sheet, with the
            ' ExcelSheet guard covering the case where no sheet was created.
            If Not ShowReportFormats() Then Exit Sub 'Shifted here to display format form onLoad

            'finding whether any lecture multi-vote slide exists in the open presentation
            For iCnt As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                ' Only a non-empty MultiVoteSlide tag matters here, and the first match ends the
                ' search.
                If Not PowerPointApplicationObject.ActivePresentation.Slides.Item(iCnt).Tags("MultiVoteSlide") = "" Then
                    flag = True
                    Exit For
                End If
            Next

            ' With no tagged slide the user gets a message and no workbook is created.
            If flag = False Then
                MessageBox.Show("Please Insert Multi-Vote Slide", CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ShowWaitMessage()

            CreateExcelSheet("Multi-Vote")

            'Turning Off Screen Updating to speed up execution of Excel file
            ExcelSheet.Application.ScreenUpdating = False


            ' Question blocks start at row 7: title row, choose row, one blank row, header row,
            ' one row per distinct keypad, summary row, then one blank row before the next title.
            Dim excelRow As Integer = 7

            'Exec for each poll slide
            For slideNo As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                'check if this slide is MultiVoteslide
                If Not (PowerPointApplicationObject.ActivePresentation.Slides.Item(slideNo).Tags("MultiVoteSlide").ToString = "") Then
                    ' slideCount counts multi-vote slides, not slide positions, so tagged slides 2
                    ' and 5 are titled "1) " and "2) "; it grows even when the slide then has no
                    ' SlideID or question, so such slides are skipped without a block.
                    slideCount += 1
                    multiVoteSlideDisplay = True
                    'get the currently iterated Poll slide Object and add it into slide variable
                    Dim slide As Slide
                    slide = PowerPointApplicationObject.ActivePresentation.Slides(slideNo)

                    'fetching current slide ID from slide Tag
                    Dim slideId As String = PowerPointApplicationObject.ActivePresentation.Slides.Item(slideNo).Tags("SlideID").ToString
                    Dim questionObject As Question
                    If Not slideId = "" Then
                        'fetching the question object for slide ID 
                        questionObject = Common_Functions.GetQuestion(slideId, PresentationID)
                        If Not IsNothing(questionObject) Then

                            'fetching the question text defined for a question object
                            tmpQuestionText = questionObject.questionText
                            tmpSlideNumberDisplay = slideCount.ToString & ") "
                            ' The title is merged across A to D so long question text has room
                            ' without widening the answer columns.
                            With ExcelSheet.Range("A" & excelRow & ":" & "D" & excelRow)
                                .Merge()
                                .Font.Bold = True
                                .Value = tmpSlideNumberDisplay & tmpQuestionText
                                .HorizontalAlignment = Excel.Constants.xlLeft
                            End With

                            excelRow += 1
                            'Add Multi vote text to the sheet in the row
                            Dim tmpMultiVoteString As String = "(choose " & slide.Tags("VotesPerKeypad") & ")"

                            With ExcelSheet.Range("A" & excelRow)
                                .Font.Bold = True
                                .Value = tmpMultiVoteString
                                .HorizontalAlignment = Excel.Constants.xlLeft
                            End With

                            ' Leaves one blank row; startRow then holds the header row, and the
                            ' first keypad row is startRow + 1.
                            excelRow += 2

                            Dim startRow As Integer = excelRow

                            'fetching the poll question answers ...
                            Dim PollQuestionAnswerList As List(Of Answer) = GetAnswerList(questionObject.slideID, PresentationID)

                            ' The header row is written only when the question has answers.
                            If PollQuestionAnswerList.Count > 0 Then

                                Dim TmpcharToConvert As Integer = 65 '"A"
                                Dim tmpCharConvertedString As String = Nothing

                                ' Column letters come from character codes 65 ('A') to 90 ('Z');
                                ' past 90 the letter is not advanced, so the layout works in
                                ' single-letter columns only.
                                If TmpcharToConvert <= 90 Then
                                    tmpCharConvertedString = Chr(TmpcharToConvert).ToString()
                                End If

                                'inserting the heading for KeyPad ID column 
                                With ExcelSheet
                                    .Range(tmpCharConvertedString & excelRow).HorizontalAlignment = Excel.Constants.xlCenter
                                    .Range(tmpCharConvertedString & excelRow).Value = "Keypad ID"
                                    .Range(tmpCharConvertedString & excelRow).EntireColumn.AutoFit()
                                    .Range(tmpCharConvertedString & excelRow).Font.Bold = True

                                    'inserting the headings for the answer options in the Poll Question summary
                                    TmpcharToConvert += 1
                                    For Each answerOp As Answer In PollQuestionAnswerList

                                        If TmpcharToConvert <= 90 Then
                                            tmpCharConvertedString = Chr(TmpcharToConvert).ToString()
                                        End If
                                        .Range(tmpCharConvertedString & excelRow).HorizontalAlignment = Excel.Constants.xlCenter
                                        ' answerID is shown one higher, so an answer with ID 0 is
                                        ' headed "1) " plus its text; with three answers the
                                        ' headings fill B, C and D.
                                        .Range(tmpCharConvertedString & excelRow).Value = CType(answerOp.answerID, Double) + 1 & ") " & answerOp.answerText
                                        .Range(tmpCharConvertedString & excelRow).EntireColumn.ColumnWidth = 15
                                        .Range(tmpCharConvertedString & excelRow).Font.Bold = True
                                        TmpcharToConvert += 1
                                    Next
                                    'inserting the heading for Summary column
                                    If TmpcharToConvert <= 90 Then
                                        ' The column after the last answer holds each keypad's
                                        ' total; with answers in B to D that is E.
                                        tmpOffSetSummaryColumn = Chr(TmpcharToConvert).ToString()
                                    End If

                                    .Range(tmpOffSetSummaryColumn & excelRow).HorizontalAlignment = Excel.Constants.xlCenter
                                    .Range(tmpOffSetSummaryColumn & excelRow).Value = "Summary"
                                    .Range(tmpOffSetSummaryColumn & excelRow).EntireColumn.AutoFit()
                                    .Range(tmpOffSetSummaryColumn & excelRow).Font.Bold = True
                                End With

                            End If

                            excelRow += 1

                            Dim responseSlides As IEnumerable(Of ResponseSlide) = Nothing

                            Dim questionslide As New ResponseSlide

                            'getting the list of response objects available for this question in this session..
                            Dim responseSlideList As List(Of ResponseSlide) = GetResponseListBySlideID(slideId, PresentationID)

                            'merging the responses
                            Dim distinctKeyPadSerialNoList As New List(Of String)
                            ' Responses are handed over only when the list has items; otherwise
                            ' responseSlides stays Nothing, the keypad rows and formulas are
                            ' skipped, and only the block spacing is applied.
                            If responseSlideList IsNot Nothing AndAlso responseSlideList.Count > 0 Then
                                responseSlides = responseSlideList
                                responseSlideList = Nothing
                            End If

                            If responseSlides IsNot Nothing AndAlso responseSlides.Count > 0 Then
                                Dim offSetSumColumn As Integer

                                ' Every response is visited, but a keypad's row is written only
                                ' the first time its serial number appears;
                                ' distinctKeyPadSerialNoList holds the serials already written for
                                ' this slide.
                                For i As Integer = 0 To responseSlides.Count - 1

                                    questionslide = responseSlides.ElementAtOrDefault(i)
                                    Dim counter As Integer
                                    Dim tmpKeyPadSerialNumber As String = questionslide.keyPadSerialNumber
                                    Dim tmpCharToConvert As Integer = 65 ' "A"
                                    Dim tmpCharConvertedString As String = Nothing

                                    tmpCharConvertedString = Chr(tmpCharToConvert).ToString()
                                    Dim cntRow As Integer
                                    Dim isSerialNumberPresent As Boolean = False
                                    If distinctKeyPadSerialNoList IsNot Nothing And distinctKeyPadSerialNoList.Count > 0 Then
                                        For cntRow = 0 To distinctKeyPadSerialNoList.Count - 1
                                            If questionslide.keyPadSerialNumber.Equals(distinctKeyPadSerialNoList(cntRow).ToString()) Then
                                                isSerialNumberPresent = True
                                                Exit For
                                            Else
                                                isSerialNumberPresent = False
                                            End If
                                        Next
                                    End If
                                    If isSerialNumberPresent = False Then
                                        With ExcelSheet
                                            .Range(tmpCharConvertedString & excelRow).HorizontalAlignment = Excel.Constants.xlCenter
                                            ' The surrounding quote characters make the cell text,
                                            ' so Excel does not turn a numeric-looking serial into
                                            ' a number.
                                            .Range(tmpCharConvertedString & excelRow).Value = """" & questionslide.keyPadSerialNumber & """"
                                            .Range(tmpCharConvertedString & excelRow).EntireColumn.AutoFit()

                                            If multiVoteSlideDisplay Then
                                                ' For the first keypad row of a slide this records
                                                ' 'B', the first answer column, and the row it sits
                                                ' on.
                                                tmpCell = Chr(tmpCharToConvert + 1).ToString
                                                tmpMergeCell = excelRow
                                                multiVoteSlideDisplay = False
                                            End If
                                            distinctKeyPadSerialNoList.Add(questionslide.keyPadSerialNumber)

                                            'summation of responses 
                                            Dim count As Integer = 0
                                            ' Scans all responses again for this keypad: each one
                                            ' marks the column 'A' shifted by its responseAnswer,
                                            ' so answer 1 goes to B and answer 3 to D, and a
                                            ' second response to the same answer makes the cell
                                            ' "XX". count totals every response of the keypad,
                                            ' whatever the answer.
                                            For counter = 0 To responseSlides.Count - 1
                                                If tmpKeyPadSerialNumber.Equals(responseSlides.ElementAtOrDefault(counter).keyPadSerialNumber) Then
                                                    tmpCharConvertedString = Chr(CType(tmpCharToConvert + responseSlides.ElementAtOrDefault(counter).responseAnswer, Integer)).ToString

                                                    .Range(tmpCharConvertedString & excelRow).HorizontalAlignment = Excel.Constants.xlCenter
                                                    If String.IsNullOrEmpty(.Range(tmpCharConvertedString & excelRow).Value) Then
                                                        .Range(tmpCharConvertedString & excelRow).Value = "X"
                                                    Else
                                                        .Range(tmpCharConvertedString & excelRow).Value = .Range(tmpCharConvertedString & excelRow).Value & "X"

                                                    End If
                                                    .Range(tmpCharConvertedString & excelRow).ColumnWidth = 15

                                                    'Summation ...
                                                    count += 1
                                                End If
                                            Next

                                            .Range(tmpOffSetSummaryColumn & excelRow).HorizontalAlignment = Excel.Constants.xlCenter
                                            ' The keypad's response total goes into the Summary
                                            ' column found while writing the headers.
                                            .Range(tmpOffSetSummaryColumn & excelRow).Value = count
                                        End With
                                        excelRow += 1
                                    End If
                                Next
                                'Inserting formulas for summing vals for each 

                                offSetSumColumn = Asc(tmpCell)

                                ' Chr(Asc("B") - 1) gives 'A', so the Summary label sits in the
                                ' Keypad ID column on the row after the last keypad.
                                ExcelSheet.Range(Chr(offSetSumColumn - offset).ToString & excelRow).HorizontalAlignment = Excel.Constants.xlCenter
                                ExcelSheet.Range(Chr(offSetSumColumn - offset).ToString & excelRow).Value = "Summary"

                                For offsetCoulumn As Integer = 0 To PollQuestionAnswerList.Count - 1
                                    With ExcelSheet
                                        .Range(tmpCell & excelRow).HorizontalAlignment = Excel.Constants.xlCenter
                                        ' The range runs from the first keypad row to startRow
                                        ' plus the number of distinct keypads; with the header on
                                        ' row 10 and three keypads that is B11:B13. tmpCell then
                                        ' moves one letter right, so answers in B, C and D each
                                        ' get one formula.
                                        summaryColRange = tmpCell & tmpMergeCell & ":" & tmpCell & distinctKeyPadSerialNoList.Count + startRow
                                        ' CountIf counts the cells in that column whose value is
                                        ' exactly "X".
                                        .Range(tmpCell & excelRow).Value = "=CountIf(" & summaryColRange & ",""X"")"

                                        offSetSumColumn = Asc(tmpCell)
                                        tmpCell = Chr(offSetSumColumn + offset).ToString
                                    End With
                                Next
                            End If
                            ' Two rows down leaves a blank row before the next question's title.
                            excelRow += 2
                        End If
                    End If
                End If

            Next

            ' The report is shown once, after every multi-vote slide has been written.
            ShowReport()

        Catch ex As Exception
            ' Errors are only logged; ShowReport is then skipped and the user sees no report.
            CommonVariableDeclaration.Log.WriteMessage(" MultiVoteReport.CreateReport - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' Screen updating is turned back on even after a failure, because it was switched off
            ' on the shared Excel application.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage()
            ReleaseObject(ExcelSheet)
            CommonVariableDeclaration.Log.WriteMessage(" MultiVoteReport.CreateReport -  End ", LogType.Information.ToString, Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

End Class
