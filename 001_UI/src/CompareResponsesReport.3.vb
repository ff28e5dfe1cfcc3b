' Builds a perception-change section on the report worksheet through Excel interop, comparing how
' the same keypads answered two questions. PerceptionChangeReport goes through the questions in
' list order and writes a table of answer options with percent and count for each. Meanwhile a
' local DataTable pairs each keypad's first-question answer with its answer to the later question.
' Afterwards the percentages are copied to columns O and P of the second worksheet, and a
' Perspective Change table shows the percentage-point difference per option. When BreakDown is
' set, a Voting Breakdown also counts the keypads that repeated or switched their answer. Every
' section advances the shared RowIndexInteger cursor, so each block starts below the previous one,
' and Option Strict Off lets cell values, Objects and number or string keys convert implicitly
' throughout.
Option Strict Off
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.Data.DataTableExtensions




Partial Public Class CompareResponsesReport
    Inherits ReportClass


    ''' <summary>
    ''' Writes every block on ExcelSheet starting at RowIndexInteger. The order of questionList
    ''' matters, because the first question seeds the keypad table that later questions fill in.
    ''' TeamMembersTable may be Nothing, in which case the keypad divisor falls back to a fixed
    ''' value. The two-slot row arrays below fit exactly two entries in questionList.
    ''' </summary>
    Private Sub PerceptionChangeReport(ByVal questionList As List(Of String), ByVal PresentationID As String, ByVal RowIndexInteger As Int32, ByVal TeamMembersTable As System.Data.DataTable, ByVal ComparingResponsesReportObject As ComparingResponsesReport)
        Try
            Log.WriteMessage(" CompareResponsesReport.PerceptionChangeReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, EventLogging)
            Dim FirstAnswerList As List(Of Answer)
            Dim rowcounter As Integer = 0
            ' Holds one row per keypad that answered the first question: its serial, the first
            ' answer in CompareSlideOption, and the later answer in CompareBySlideOption, which
            ' stays empty until a later question fills it. The columns are added without a type,
            ' so DataTable stores every value as a String.
            Dim dt_Votes As System.Data.DataTable = New System.Data.DataTable()
            ' totatRowsInt32 is the divisor for every Voting Breakdown percentage. It is assigned
            ' only inside the IgnoreSingleVoters branch, so it holds the filtered count of the
            ' last question processed there and keeps its initial 0 when that option is off.
            Dim totatRowsInt32 As Int32

            'adding values to data table.
            dt_Votes.Columns.Add("KeypadSerialNumber")
            dt_Votes.Columns.Add("CompareSlideOption")
            dt_Votes.Columns.Add("CompareBySlideOption")
            Dim Questioncounter As Integer = 0
            Dim QuestionIndex As Integer
            Dim publicFunctionObjectDecimalPlaces As Int32
            Dim DecimalPlacesString As String
            Dim LastGroupRowIndex As Integer
            ' These arrays hold the answer-row range of each question, indexed by QuestionIndex:
            ' PercentageRowList keeps the first answer row and QuestionRowsList the last. With two
            ' slots, a third question would index past them, and the outer Catch would end the
            ' report at that point.
            Dim PercentageRowList() As Integer = {0, 0}
            Dim QuestionRowsList() As Integer = {0, 0}
            Dim firstRowIndexOfGraph As Integer
            Dim totalResponses As Integer
            Dim PercentageSpendingTimeSum As Double
            ' AnswerPercentageList gets one list of whole-number percentages per question.
            ' FirstSlideAnswerList and SecondSlideAnswerList collect the answer texts and counts
            ' of all questions end to end. As a result, the second question's entries begin at an
            ' index equal to the first question's option count.
            Dim AnswerPercentageList As New List(Of List(Of Integer))
            Dim SecondSlideAnswerList As New List(Of String)
            Dim FirstSlideAnswerList As New List(Of String)
            ' Maps a response answer, used as an Integer key, to its option text. The Voting
            ' Breakdown reads its row labels from here, and missing option numbers are added
            ' before that.
            Dim PresentationAnswerTextList As New Dictionary(Of Integer, String)
            Dim tempColumnIndexString As String
            ' Each pass writes a red title row, two header rows, one row per answer option and a
            ' total row, then leaves one blank row before the next question.
            For Each _Question In questionList
                Questioncounter += 1
                ' The question is looked up by slide ID, so the red title shows the stored
                ' question text rather than the list entry itself.
                Dim slideID As String = GetSlideIDByQuestionText(_Question)
                Dim chartTitle As String = ""
                Dim _Question_Object As Question = Common_Functions.GetQuestion(slideID, PresentationID)
                chartTitle = _Question_Object.questionText
                With ExcelSheet.Range(String.Concat("A", RowIndexInteger))
                    .Font.Bold = True
                    .Font.Color = XlRgbColor.rgbRed
                    .value = chartTitle
                    .EntireColumn.AutoFit()
                End With
                RowIndexInteger = RowIndexInteger + 1
                ' These rows build the two-line header: "Responses" across B:C and "Answer
                ' Options" in A. Medium borders are drawn on the outer edges so that each caption
                ' sits in a boxed cell group.
                With ExcelSheet.Range(String.Concat("B", RowIndexInteger, ":C", RowIndexInteger)).Borders(XlBordersIndex.xlEdgeTop)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlMedium
                End With
                With ExcelSheet.Range(String.Concat("B", RowIndexInteger, ":C", RowIndexInteger)).Borders(XlBordersIndex.xlEdgeBottom)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlMedium
                End With
                With ExcelSheet.Range(String.Concat("B", RowIndexInteger, ":C", RowIndexInteger)).Borders(XlBordersIndex.xlEdgeRight)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlMedium
                End With
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Font.Bold = True
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value = "Responses"
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()


                With ExcelSheet.Range(String.Concat("A", RowIndexInteger)).Borders(XlBordersIndex.xlEdgeTop)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlMedium
                End With
                ' The right edge spans two rows so that column A's header box covers both the
                ' caption row and the unit row below it.
                With ExcelSheet.Range(String.Concat("A", RowIndexInteger, ":A", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeRight)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlMedium
                End With
                ExcelSheet.Range(String.Concat("A", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                ExcelSheet.Range(String.Concat("A", RowIndexInteger)).Font.Bold = True
                ExcelSheet.Range(String.Concat("A", RowIndexInteger)).Value = "Answer Options"
                ExcelSheet.Range(String.Concat("A", RowIndexInteger)).EntireColumn.AutoFit()
                RowIndexInteger = RowIndexInteger + 1
                ' This unit row labels column B as percent and column C as count; the answer rows
                ' start directly below it.
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Font.Bold = True
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value = "(Percent)"
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft

                ExcelSheet.Range(String.Concat("C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                ExcelSheet.Range(String.Concat("C", RowIndexInteger)).Font.Bold = True
                ExcelSheet.Range(String.Concat("C", RowIndexInteger)).Value = "(Count)"
                ExcelSheet.Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()
                ExcelSheet.Range(String.Concat("C", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                RowIndexInteger = RowIndexInteger + 1

                ' Settings are read per slide. multipleResponseDivisor picks the percent
                ' denominator used below. PercentageDecimalPlaces sets both the FormatPercent
                ' digits and the number format string applied to the total row.
                publicFunctionObject = Common_Functions.GetPublicFunctionObject()
                Dim multipleResponseDivisor As String = publicFunctionObject.GetSettingValue(slideID, "multipleResponseDivisor")
                publicFunctionObjectDecimalPlaces = CInt(publicFunctionObject.GetSettingValue(slideID, "PercentageDecimalPlaces"))
                DecimalPlacesString = publicFunctionObject.GetDecimalPlacesString(publicFunctionObjectDecimalPlaces)
                rowcounter = 0
                ' Marks the first answer row so the sum loop after the answers can add up exactly
                ' this question's percent cells.
                firstRowIndexOfGraph = RowIndexInteger
                PercentageRowList(QuestionIndex) = RowIndexInteger
                ' Options come from this question's slide and responses from the same slide, so
                ' each count below refers to one question only.
                FirstAnswerList = Common_Functions.GetAnswerList(_Question_Object.slideID, PresentationID)
                Dim slideResponses As List(Of ResponseSlide)

                slideResponses = Common_Functions.GetSlideResponses(_Question_Object.slideID, PresentationID)


                ' By default the denominator is every response to the slide; IgnoreSingleVoters
                ' narrows it below.
                totalResponses = slideResponses.Count
                ' This branch keeps only keypads that answered both compared questions. Later
                ' questions are trimmed to keypads found in the first question's responses, and
                ' the first question to keypads found in the second's. Example: if K1, K2 and K3
                ' answered the first question but only K2 and K3 the second, the first question is
                ' counted over K2 and K3.
                If ComparingResponsesReportObject.IgnoreSingleVoters Then
                    Dim firstQuestionSlideID As String = GetSlideIDByQuestionText(ComparingResponsesReportObject._firstQuestionString)
                    Dim firstQuestionSlideResponses As List(Of ResponseSlide)
                    firstQuestionSlideResponses = Common_Functions.GetSlideResponses(firstQuestionSlideID, PresentationID)

                    'fetching answers of second question select from dropdown list.
                    'if its 2nd question then compare it from 1st question only. if SSO is selected 1st option from drop down list.
                    Dim SecondQuestionSlideID As String = GetSlideIDByQuestionText(ComparingResponsesReportObject._secondQuestionString)
                    Dim secondQuestionSlideResponses As List(Of ResponseSlide)
                    secondQuestionSlideResponses = Common_Functions.GetSlideResponses(SecondQuestionSlideID, PresentationID)
                    If Questioncounter > 1 Then
                        slideResponses.RemoveAll(Function(x) Not firstQuestionSlideResponses.Any(Function(y) x.keyPadSerialNumber = y.keyPadSerialNumber))
                    Else
                        slideResponses.RemoveAll(Function(x) Not secondQuestionSlideResponses.Any(Function(y) x.keyPadSerialNumber = y.keyPadSerialNumber))
                    End If
                    totalResponses = slideResponses.Count
                    ' A zero count is raised to 1 so that the percent divisions below give 0%
                    ' rather than dividing by zero. The total row's count cell still shows the
                    ' real slideResponses.Count, which can be 0.
                    If totalResponses = 0 Then
                        totalResponses = 1
                    End If
                    totatRowsInt32 = totalResponses
                End If

                ' Collects this question's rounded percentages in option order. The Perspective
                ' Change table later pairs this list by position with the other question's list.
                Dim SpendingTimeList As List(Of Integer) = New List(Of Integer)
                For Each _Answer In FirstAnswerList
                    ' A response counts for an option only when responseAnswer equals the option's
                    ' answerText. Responses that match no option are included in totalResponses
                    ' but appear in no answer row.
                    Dim currentAnswerResponses = (From _response In slideResponses Where _response.responseAnswer = _Answer.answerText Select _response).ToList
                    Dim percentage2 As Integer

                    ' With "# of Keypads", the percent is taken over the team size: the row count
                    ' of TeamMembersTable, or a fixed 5 when no table is passed. Any other setting
                    ' divides by totalResponses. Example: 3 matching responses with 12 team rows
                    ' gives 3/12, written as 25% with zero decimal places.
                    If multipleResponseDivisor.Equals("# of Keypads") Then

                        If IsNothing(TeamMembersTable) Then
                            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value = FormatPercent((currentAnswerResponses.Count / 5), publicFunctionObjectDecimalPlaces)
                            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                        Else
                            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value = FormatPercent((currentAnswerResponses.Count / TeamMembersTable.Rows.Count), publicFunctionObjectDecimalPlaces)
                            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                        End If
                    Else
                        ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value = FormatPercent((currentAnswerResponses.Count / totalResponses), publicFunctionObjectDecimalPlaces)
                        ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium

                    End If
                    ' Keeps the share as a whole number for the Perspective Change table.
                    ' Convert.ToInt16 rounds halves to even, so 3 of 8 (37.5) becomes 38 and 1 of
                    ' 8 (12.5) becomes 12. This value always uses totalResponses, even when column
                    ' B used the keypad divisor.
                    If totalResponses > 0 Then
                        percentage2 = Convert.ToInt16((currentAnswerResponses.Count / totalResponses) * 100)
                    Else
                        percentage2 = 0
                    End If

                    SpendingTimeList.Add(percentage2)
                    'for the first question save the response in data table so that it 
                    'can be compared with the second and subsequent question. 
                    If Questioncounter = 1 Then
                        For Each _response In currentAnswerResponses
                            dt_Votes.Rows.Add(_response.keyPadSerialNumber, _response.responseAnswer, "")
                        Next
                    Else
                        ' Each responding keypad's row is found by serial, and its
                        ' CompareBySlideOption is overwritten with this answer. If no row exists
                        ' for that keypad, indexing the empty Select result throws, and the outer
                        ' Catch ends the report.
                        Dim index As Integer = 0
                        For Each _response In currentAnswerResponses
                            ' index moves through currentAnswerResponses in step with the loop, so
                            ' the value written is the same as _response.responseAnswer.
                            dt_Votes.Select(String.Concat("KeypadSerialNumber ='", _response.keyPadSerialNumber, "'"))(0).Item("CompareBySlideOption") = currentAnswerResponses(index).responseAnswer
                            index += 1
                        Next
                    End If

                    ' Keeps only the first text seen for each answer key; repeated keys are
                    ' skipped so that Dictionary.Add does not throw.
                    For Each _AnswerResponse In currentAnswerResponses
                        If Not PresentationAnswerTextList.ContainsKey(_AnswerResponse.responseAnswer) Then
                            PresentationAnswerTextList.Add(_AnswerResponse.responseAnswer, _Answer.answerText)
                        End If

                    Next
                    ExcelSheet.Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                    ExcelSheet.Range(String.Concat("B", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlRight
                    ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                    ' A 0/0 Double division yields NaN, which FormatPercent renders as "NaN%";
                    ' that text is replaced here with "0%". It appears when the chosen divisor is
                    ' zero and no responses match, for example with no responses and
                    ' IgnoreSingleVoters off.
                    If ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value.Equals("NaN%".ToString) Then
                        ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value = "0%"
                        ExcelSheet.Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                    End If
                    If Not IsNumeric(currentAnswerResponses.Count) Then
                        ExcelSheet.Range(String.Concat("C", RowIndexInteger)).NumberFormat = "@"
                    End If

                    ExcelSheet.Range(String.Concat("C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                    ExcelSheet.Range(String.Concat("C", RowIndexInteger)).Value = currentAnswerResponses.Count.ToString
                    ExcelSheet.Range(String.Concat("C", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                    ExcelSheet.Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()
                    ' Counts are appended for every question. The Perspective Change table reads
                    ' the second question's counts from past the first question's entries.
                    SecondSlideAnswerList.Add(currentAnswerResponses.Count.ToString)
                    tempColumnIndexString = "A"

                    ' Non-numeric option texts get the text format so that Excel keeps them
                    ' exactly as written, while numeric ones are left to Excel's own parsing.
                    ' Column A is fixed at width 45 with wrapping so that long option texts wrap
                    ' instead of widening the column.
                    If Not IsNumeric(_Answer.answerText) Then
                        ExcelSheet.Range(String.Concat(tempColumnIndexString, RowIndexInteger)).NumberFormat = "@"
                    End If
                    ExcelSheet.Range(String.Concat(tempColumnIndexString, RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                    ExcelSheet.Range(String.Concat(tempColumnIndexString, RowIndexInteger)).ColumnWidth = 45
                    ExcelSheet.Range(String.Concat(tempColumnIndexString, RowIndexInteger)).EntireColumn.WrapText = True
                    ExcelSheet.Range(String.Concat(tempColumnIndexString, RowIndexInteger)).Value = _Answer.answerText
                    ExcelSheet.Range(String.Concat(tempColumnIndexString, RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                    ExcelSheet.Range(String.Concat(tempColumnIndexString, RowIndexInteger)).Font.Bold = True
                    FirstSlideAnswerList.Add(_Answer.answerText)
                    rowcounter = rowcounter + 1
                    RowIndexInteger = RowIndexInteger + 1
                Next
                ' The last answer row is stored here. The total row written next sits one row
                ' below it, outside the range copied to the second worksheet.
                AnswerPercentageList.Add(SpendingTimeList)
                QuestionRowsList(QuestionIndex) = RowIndexInteger - 1
                LastGroupRowIndex = (RowIndexInteger - 1)

                ' Adds the B cells of this block into a Double. This relies on Excel having stored
                ' each percent text as a number; for example, four cells showing 25% add up to 1.
                For counter As Integer = firstRowIndexOfGraph To LastGroupRowIndex

                    PercentageSpendingTimeSum = PercentageSpendingTimeSum + ExcelSheet.Range(String.Concat("B", counter)).Value

                Next
                publicFunctionObject = Common_Functions.GetPublicFunctionObject()
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).NumberFormat = DecimalPlacesString
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value = PercentageSpendingTimeSum
                ExcelSheet.Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                ' Assigning Nothing resets the Double to 0, so the next question's sum starts from
                ' zero.
                PercentageSpendingTimeSum = Nothing
                ExcelSheet.Range(String.Concat("C", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                ' The count total uses the filtered slideResponses.Count, not totalResponses, so
                ' it shows 0 rather than the substituted 1.
                ExcelSheet.Range(String.Concat("C", RowIndexInteger)).Value = slideResponses.Count.ToString
                ExcelSheet.Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()
                ' Draws medium borders over the whole answer block, from the first answer row
                ' through the total row.
                ExcelSheet.Range(String.Concat("A", firstRowIndexOfGraph, ":C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                ExcelSheet.Range(String.Concat("C", firstRowIndexOfGraph, ":C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium

                ' Leaves one blank row between question blocks. QuestionIndex then selects the
                ' next slot of the two row arrays.
                RowIndexInteger = RowIndexInteger + 2
                QuestionIndex += 1
            Next
            ' countLimit is the first target row on the second worksheet. Both copy loops restart
            ' from it, so the two questions line up side by side in columns O and P.
            Dim countLimit As Integer = 23
            ' Adds a second worksheet after the first one when it is missing. Worksheets.Add
            ' activates the new sheet, so ExcelSheet is selected again to stay active.
            If ExcelApplication.Worksheets.Count < 2 Then
                ExcelApplication.Worksheets.Add(After:=ExcelApplication.Worksheets(1))
                ExcelSheet.Select()
            End If

            ExcelSheet1 = ExcelApplication.Worksheets(2)

            'insert question 1 Percentage into Perception change sheet
            For tempIndex As Integer = PercentageRowList(0) To QuestionRowsList(0)
                ' Copies each answer row of the first question in order, shown as whole percent
                ' through the "0%" format. The total row is not copied.
                ExcelSheet1.Range(String.Concat("O", countLimit)).NumberFormat = "0%"
                ExcelSheet1.Range(String.Concat("O", countLimit)).Value = ExcelSheet.Range(String.Concat("B", tempIndex)).Value

                countLimit = countLimit + 1
            Next

            countLimit = 23
            'insert question 2 Percentage into Perception change sheet
            For tempIndex As Integer = PercentageRowList(1) To QuestionRowsList(1)
                ExcelSheet1.Range(String.Concat("P", countLimit)).NumberFormat = "0%"
                ' If copying a cell for the second question fails, 0 is written to that cell
                ' instead of the failure aborting the whole method.
                Try
                    ExcelSheet1.Range(String.Concat("P", countLimit)).Value = ExcelSheet.Range(String.Concat("B", tempIndex)).Value
                Catch ex As Exception
                    ExcelSheet1.Range(String.Concat("P", countLimit)).Value = 0
                End Try

                countLimit = countLimit + 1
            Next


            ' Starts the Perspective Change block directly after the last question's blank row.
            ExcelSheet.Range(String.Concat("A", RowIndexInteger)).Font.Color = XlRgbColor.rgbRed
            ExcelSheet.Range(String.Concat("A", RowIndexInteger)).Value = "Perspective Change"
            ExcelSheet.Range(String.Concat("A", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
            ExcelSheet.Range(String.Concat("A", RowIndexInteger)).EntireColumn.AutoFit()
            ExcelSheet.Range(String.Concat("A", RowIndexInteger)).Font.Bold = True
            RowIndexInteger = RowIndexInteger + 1
            ' The number of rows in this table is the first question's option count. The second
            ' question's lists are read at the same positions, so they must hold at least that
            ' many entries.
            Dim tempTotalNumberOfAnswers As Integer = Convert.ToInt32(AnswerPercentageList(0).Count)
            ' The first question's slide ID is used later to read the decimal places for the
            ' Voting Breakdown.
            Dim questionID = GetSlideIDByQuestionText(ComparingResponsesReportObject._firstQuestionString)
            With ExcelSheet.Range(String.Concat("B", RowIndexInteger, ":C", RowIndexInteger)).Borders(XlBordersIndex.xlEdgeTop)
                .LineStyle = XlLineStyle.xlContinuous
                .Weight = XlBorderWeight.xlMedium
            End With
            With ExcelSheet.Range(String.Concat("B", RowIndexInteger, ":C", RowIndexInteger)).Borders(XlBordersIndex.xlEdgeBottom)
                .LineStyle = XlLineStyle.xlContinuous
                .Weight = XlBorderWeight.xlMedium
            End With
            With ExcelSheet.Range(String.Concat("B", RowIndexInteger, ":C", RowIndexInteger)).Borders(XlBordersIndex.xlEdgeRight)
                .LineStyle = XlLineStyle.xlContinuous
                .Weight = XlBorderWeight.xlMedium
            End With
            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Font.Bold = True
            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value = "Responses"
            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()

            With ExcelSheet.Range(String.Concat("A", RowIndexInteger)).Borders(XlBordersIndex.xlEdgeTop)
                .LineStyle = XlLineStyle.xlContinuous
                .Weight = XlBorderWeight.xlMedium
            End With
            With ExcelSheet.Range(String.Concat("A", RowIndexInteger, ":A", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeRight)
                .LineStyle = XlLineStyle.xlContinuous
                .Weight = XlBorderWeight.xlMedium
            End With
            ExcelSheet.Range(String.Concat("A", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
            ExcelSheet.Range(String.Concat("A", RowIndexInteger)).Font.Bold = True
            ExcelSheet.Range(String.Concat("A", RowIndexInteger)).Value = "Answer Options"
            ExcelSheet.Range(String.Concat("A", RowIndexInteger)).EntireColumn.AutoFit()
            RowIndexInteger = RowIndexInteger + 1
            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Font.Bold = True
            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).Value = "(Percent)"
            ExcelSheet.Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()

            ExcelSheet.Range(String.Concat("C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
            ExcelSheet.Range(String.Concat("C", RowIndexInteger)).Font.Bold = True
            ExcelSheet.Range(String.Concat("C", RowIndexInteger)).Value = "(Count)"
            ExcelSheet.Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()
            RowIndexInteger = RowIndexInteger + 1
            ' firstRowIndexOfGraph is reused here as the top of the SUM range in the TOTAL row
            ' below.
            firstRowIndexOfGraph = RowIndexInteger
            For counter As Integer = 0 To tempTotalNumberOfAnswers - 1
                ' Difference in whole percentage points per option position, second question minus
                ' first. Example: 25 on the first question and 40 on the second gives "15%", and a
                ' drop from 40 to 25 gives "-15%".
                Dim tempInt As Integer = AnswerPercentageList(1)(counter) - AnswerPercentageList(0)(counter)
                With ExcelSheet
                    .Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                    .Range(String.Concat("B", RowIndexInteger)).Value = String.Concat(tempInt, "%")
                    .Range(String.Concat("B", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlRight
                    .Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                    .Range(String.Concat("C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                    ' Adding tempTotalNumberOfAnswers skips the first question's entries, so
                    ' column C shows the second question's count and column A its option text.
                    ' Example: with 4 options per question, position 0 reads entry 4 of each list.
                    .Range(String.Concat("C", RowIndexInteger)).Value = SecondSlideAnswerList(tempTotalNumberOfAnswers + counter)
                    .Range(String.Concat("C", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                    .Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()


                    .Range(String.Concat("A", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                    .Range(String.Concat("A", RowIndexInteger)).Value = FirstSlideAnswerList(tempTotalNumberOfAnswers + counter)
                    .Range(String.Concat("A", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                    .Range(String.Concat("A", RowIndexInteger)).EntireColumn.AutoFit()
                    .Range(String.Concat("A", RowIndexInteger)).Font.Bold = True
                End With


                RowIndexInteger = RowIndexInteger + 1
            Next
            With ExcelSheet
                .Range(String.Concat("A", RowIndexInteger)).Font.Bold = True
                .Range(String.Concat("A", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                .Range(String.Concat("A", RowIndexInteger)).Value = "TOTAL"
                .Range(String.Concat("A", RowIndexInteger)).EntireColumn.AutoFit()
                ' TOTAL holds live SUM formulas over the rows just written, so Excel computes the
                ' totals from columns B and C instead of storing fixed values.
                .Range(String.Concat("B", RowIndexInteger)).Value = String.Concat("=Sum(B", firstRowIndexOfGraph, ":B", RowIndexInteger - 1, ")")
                .Range(String.Concat("B", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlRight
                .Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                .Range(String.Concat("C", RowIndexInteger)).Value = String.Concat("=Sum(C", firstRowIndexOfGraph, ":C", RowIndexInteger - 1, ")")
                .Range(String.Concat("C", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                .Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()
                .Range(String.Concat("A", RowIndexInteger, ":C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                .Range(String.Concat("A", RowIndexInteger, ":C", RowIndexInteger)).Interior.Color = RGB(217, 217, 217)
            End With


            ' Leaves one blank row before the optional breakdown.
            RowIndexInteger = RowIndexInteger + 2
            ' The Voting Breakdown relies on dt_Votes, which by now pairs each keypad's first
            ' answer with its later one.
            If ComparingResponsesReportObject.BreakDown Then
                ' Percentages in the breakdown use the first question's decimal-places setting.
                Dim percentageDecimalPlaces As Integer = CInt(publicFunctionObject.GetSettingValue(questionID, "PercentageDecimalPlaces"))

                ' tempDictionary counts keypads that chose the same option number on both
                ' questions. tempDictionary2 holds, for each target option, a flat list of count
                ' and source-label pairs for keypads that switched to it.
                Dim tempDictionary As New Dictionary(Of Integer, Integer)
                Dim tempDictionary2 As New Dictionary(Of Integer, List(Of String))
                Dim total As Integer = 0
                Dim tempCountInt As Integer = 0
                Dim stringList As List(Of String) = Nothing
                ' Options are treated as numbered 1 through n, where n is half the combined
                ' answer-text list, i.e. the per-question option count when both questions have
                ' equally many. Example: 8 collected texts give i = 1 to 4. An option nobody chose
                ' gets a zero count and the label FirstSlideAnswerList(i - 1), so every option
                ' gets a row.
                For i As Double = 1 To FirstSlideAnswerList.Count / 2
                    If PresentationAnswerTextList.ContainsKey(i) Then
                        ' Counts the keypad rows whose first and later answers are both i. For
                        ' example, a keypad answering 2 and then 2 adds one to the count for key
                        ' 2.
                        total = dt_Votes.Select(String.Concat("CompareSlideOption =", i, " AND CompareBySlideOption =", i)).Count
                        If Not tempDictionary.ContainsKey(i) Then
                            tempDictionary.Add(i, total)
                        End If
                    Else
                        If Not tempDictionary.ContainsKey(i) Then
                            tempDictionary.Add(i, 0)
                        End If
                        If Not PresentationAnswerTextList.ContainsKey(i) Then
                            PresentationAnswerTextList.Add(i, FirstSlideAnswerList(i - 1))
                        End If

                    End If
                Next
                ' For every option key, each other option number contributes the count of keypads
                ' that went from that number on the first question to this key on the later one,
                ' followed by its label when known. stringList is a List(Of String), so the counts
                ' are stored as text.
                For Each _keyString In PresentationAnswerTextList.Keys
                    stringList = New List(Of String)
                    For counter As Integer = 1 To PresentationAnswerTextList.Keys.Count

                        If _keyString <> counter Then
                            tempCountInt = dt_Votes.Select(String.Concat("CompareSlideOption =", counter, " AND CompareBySlideOption =", _keyString)).Count
                            stringList.Add(tempCountInt)
                            If PresentationAnswerTextList.ContainsKey(counter) Then
                                stringList.Add(PresentationAnswerTextList(counter))
                            End If
                        End If

                    Next
                    ' Options with no other option to compare against produce an empty list and
                    ' get no switch group.
                    If stringList.Count > 0 Then
                        If Not tempDictionary2.ContainsKey(_keyString) Then
                            tempDictionary2.Add(_keyString, stringList)
                        End If

                    End If
                Next
                ' Writes the red "Voting Breakdown" title, followed by a header row for Percentage
                ' and Count.
                With ExcelSheet
                    .Range(String.Concat("A", RowIndexInteger)).Font.Bold = True
                    .Range(String.Concat("A", RowIndexInteger)).Font.Color = XlRgbColor.rgbRed
                    .Range(String.Concat("A", RowIndexInteger)).Value = "Voting Breakdown"
                    .Range(String.Concat("A", RowIndexInteger)).EntireColumn.AutoFit()
                End With
                RowIndexInteger = RowIndexInteger + 1
                With ExcelSheet
                    .Range(String.Concat("A", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                    .Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                    .Range(String.Concat("B", RowIndexInteger)).Font.Bold = True
                    .Range(String.Concat("B", RowIndexInteger)).Value = "Percentage"
                    .Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()

                    .Range(String.Concat("C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                    .Range(String.Concat("C", RowIndexInteger)).Font.Bold = True
                    .Range(String.Concat("C", RowIndexInteger)).Value = "Count"
                    .Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()
                End With
                RowIndexInteger = RowIndexInteger + 1
                ' Adds up the same-answer counts for the "TOTAL (Voted Same 2x)" row.
                Dim personWhoDidntChange As Integer = 0
                For Each _keyValue In tempDictionary
                    With ExcelSheet
                        .Range(String.Concat("A", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                        .Range(String.Concat("A", RowIndexInteger)).Font.Bold = True
                        ' Each option gets a row labelled with its text plus " 2x". Its percent is
                        ' the count over totatRowsInt32, the filtered count set in the
                        ' IgnoreSingleVoters branch.
                        .Range(String.Concat("A", RowIndexInteger)).Value = String.Concat(PresentationAnswerTextList(_keyValue.Key), " 2x")
                        .Range(String.Concat("A", RowIndexInteger)).EntireColumn.AutoFit()
                        .Range(String.Concat("A", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlRight
                        .Range(String.Concat("C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                        .Range(String.Concat("C", RowIndexInteger)).Value = _keyValue.Value
                        .Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()
                        .Range(String.Concat("C", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                        personWhoDidntChange += _keyValue.Value

                        .Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                        .Range(String.Concat("B", RowIndexInteger)).Value = FormatPercent(_keyValue.Value / totatRowsInt32, percentageDecimalPlaces)
                        .Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                        .Range(String.Concat("B", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlRight
                    End With
                    RowIndexInteger += 1


                Next
                With ExcelSheet

                    ' The total spans two rows in A:C, with borders only on the outer edges, the
                    ' caption split across both lines and the pair shaded gray.
                    With .Range(String.Concat("A", RowIndexInteger, ":A", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeTop)
                        .LineStyle = XlLineStyle.xlContinuous
                        .Weight = XlBorderWeight.xlMedium
                    End With
                    With .Range(String.Concat("A", RowIndexInteger, ":A", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeBottom)
                        .LineStyle = XlLineStyle.xlContinuous
                        .Weight = XlBorderWeight.xlMedium
                    End With
                    .Range(String.Concat("A", RowIndexInteger, ":A", RowIndexInteger + 1)).Font.Bold = True
                    .Range(String.Concat("A", RowIndexInteger)).Value = "TOTAL "
                    .Range(String.Concat("A", RowIndexInteger + 1)).Value = "(Voted Same 2x)"
                    With .Range(String.Concat("B", RowIndexInteger, ":B", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeTop)
                        .LineStyle = XlLineStyle.xlContinuous
                        .Weight = XlBorderWeight.xlMedium

                    End With
                    With .Range(String.Concat("B", RowIndexInteger, ":B", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeBottom)
                        .LineStyle = XlLineStyle.xlContinuous
                        .Weight = XlBorderWeight.xlMedium
                    End With
                    With .Range(String.Concat("B", RowIndexInteger, ":B", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeLeft)
                        .LineStyle = XlLineStyle.xlContinuous
                        .Weight = XlBorderWeight.xlMedium

                    End With

                    .Range(String.Concat("B", RowIndexInteger)).Value = FormatPercent(personWhoDidntChange / totatRowsInt32, percentageDecimalPlaces)
                    .Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                    With .Range(String.Concat("C", RowIndexInteger, ":C", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeTop)
                        .LineStyle = XlLineStyle.xlContinuous
                        .Weight = XlBorderWeight.xlMedium
                    End With
                    With .Range(String.Concat("C", RowIndexInteger, ":C", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeBottom)
                        .LineStyle = XlLineStyle.xlContinuous
                        .Weight = XlBorderWeight.xlMedium
                    End With
                    With .Range(String.Concat("C", RowIndexInteger, ":C", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeLeft)
                        .LineStyle = XlLineStyle.xlContinuous
                        .Weight = XlBorderWeight.xlMedium
                    End With
                    With .Range(String.Concat("C", RowIndexInteger, ":C", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeRight)
                        .LineStyle = XlLineStyle.xlContinuous
                        .Weight = XlBorderWeight.xlMedium
                    End With
                    .Range(String.Concat("C", RowIndexInteger)).Value = personWhoDidntChange
                    .Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()
                    .Range(String.Concat("C", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft
                    .Range(String.Concat("A", RowIndexInteger, ":C", RowIndexInteger + 1)).Interior.Color = RGB(217, 217, 217)
                    ' Leaves one blank row before the changed-vote table.
                    RowIndexInteger = RowIndexInteger + 3

                    ' The changed-vote table is written only when more than one option has switch
                    ' entries.
                    If tempDictionary2.Count > 1 Then
                        .Range(String.Concat("A", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                        .Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                        .Range(String.Concat("B", RowIndexInteger)).Font.Bold = True
                        .Range(String.Concat("B", RowIndexInteger)).Value = "Percentage"
                        .Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()

                        .Range(String.Concat("C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                        .Range(String.Concat("C", RowIndexInteger)).Font.Bold = True
                        .Range(String.Concat("C", RowIndexInteger)).Value = "Count"
                        .Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()

                        ' Column D carries each group's combined share on the group's first row,
                        ' so it is bordered in the header as well.
                        .Range(String.Concat("D", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                        RowIndexInteger = RowIndexInteger + 1
                        Dim total1 As Integer = 0
                        Dim tempString As String = String.Empty
                        Dim tempCount As Integer = 0
                        Dim tempCounter As Integer = 0
                        Dim tempanswerString As String
                        ' Each option key forms one group. tempTotalRowIndex remembers the group's
                        ' first row so the column D summary and the band shading can cover all of
                        ' its rows afterwards.
                        For Each _dictinary In tempDictionary2
                            tempanswerString = PresentationAnswerTextList(_dictinary.Key)
                            total1 = 0
                            Dim tempTotalRowIndex As Integer = RowIndexInteger

                            ' Entries are read as pairs, count first and then source label;
                            ' incrementing counter inside the body, together with Next, advances
                            ' by two. Example: ("3", "Agree", "1", "Neutral") yields a row "Agree
                            ' to" the option text with 3 and a row "Neutral to" the option text
                            ' with 1.
                            For counter As Integer = 0 To _dictinary.Value.Count - 1
                                tempCount = _dictinary.Value(counter)
                                tempString = _dictinary.Value(counter + 1)
                                With ExcelSheet
                                    .Range(String.Concat("A", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                                    .Range(String.Concat("A", RowIndexInteger)).Font.Bold = True
                                    .Range(String.Concat("A", RowIndexInteger)).Value = String.Concat(tempString, " to ", tempanswerString)
                                    .Range(String.Concat("A", RowIndexInteger)).EntireColumn.AutoFit()
                                    .Range(String.Concat("A", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlRight
                                    .Range(String.Concat("C", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium
                                    .Range(String.Concat("C", RowIndexInteger)).Value = tempCount
                                    .Range(String.Concat("C", RowIndexInteger)).EntireColumn.AutoFit()
                                    .Range(String.Concat("C", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft

                                    total1 += tempCount


                                    .Range(String.Concat("B", RowIndexInteger)).Borders.Weight = XlBorderWeight.xlMedium

                                    .Range(String.Concat("B", RowIndexInteger)).Value = FormatPercent(tempCount / totatRowsInt32, percentageDecimalPlaces)
                                    .Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                                    counter += 1
                                    RowIndexInteger += 1
                                End With

                            Next

                            With ExcelSheet
                                With .Range(String.Concat("D", tempTotalRowIndex, ":D", RowIndexInteger - 1)).Borders(XlBordersIndex.xlEdgeTop)
                                    .LineStyle = XlLineStyle.xlContinuous
                                    .Weight = XlBorderWeight.xlMedium
                                End With
                                With .Range(String.Concat("D", tempTotalRowIndex, ":D", RowIndexInteger - 1)).Borders(XlBordersIndex.xlEdgeBottom)
                                    .LineStyle = XlLineStyle.xlContinuous
                                    .Weight = XlBorderWeight.xlMedium
                                End With
                                With .Range(String.Concat("D", tempTotalRowIndex, ":D", RowIndexInteger - 1)).Borders(XlBordersIndex.xlEdgeRight)
                                    .LineStyle = XlLineStyle.xlContinuous
                                    .Weight = XlBorderWeight.xlMedium
                                End With


                                ' Column D of the group's first row shows the group's combined
                                ' share. For example, 4 of 20 keypads switching to an option shows
                                ' 20% with zero decimals, followed by " to " and the option text.
                                .Range(String.Concat("D", tempTotalRowIndex)).Value = String.Concat(FormatPercent(total1 / totatRowsInt32, percentageDecimalPlaces), " to ", tempanswerString)
                                ' Odd option keys are shaded gray across A:D, which gives
                                ' alternating bands from one group to the next.
                                If _dictinary.Key Mod 2 = 1 Then
                                    ExcelSheet.Range(String.Concat("A", tempTotalRowIndex, ":D", RowIndexInteger - 1)).Interior.Color = RGB(217, 217, 217)
                                End If
                            End With
                            ' tempCounter adds up the switches across all groups for the
                            ' changed-vote total.
                            tempCounter += total1





                        Next

                        With ExcelSheet
                            ' Builds the "TOTAL (Voted Changed 2x)" pair of rows with the same
                            ' two-row borders as the same-vote total, plus column D.
                            With .Range(String.Concat("A", RowIndexInteger, ":A", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeTop)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            With .Range(String.Concat("A", RowIndexInteger, ":A", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeBottom)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            .Range(String.Concat("A", RowIndexInteger, ":A", RowIndexInteger + 1)).Font.Bold = True
                            .Range(String.Concat("A", RowIndexInteger)).Value = "TOTAL "
                            .Range(String.Concat("A", RowIndexInteger + 1)).Value = "(Voted Changed 2x)"
                            With .Range(String.Concat("B", RowIndexInteger, ":B", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeTop)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium

                            End With
                            With .Range(String.Concat("B", RowIndexInteger, ":B", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeBottom)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            With .Range(String.Concat("B", RowIndexInteger, ":B", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeLeft)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium

                            End With

                            .Range(String.Concat("B", RowIndexInteger)).Value = FormatPercent(tempCounter / totatRowsInt32, percentageDecimalPlaces)
                            .Range(String.Concat("B", RowIndexInteger)).EntireColumn.AutoFit()
                            With .Range(String.Concat("C", RowIndexInteger, ":C", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeTop)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            With .Range(String.Concat("C", RowIndexInteger, ":C", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeBottom)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            With .Range(String.Concat("C", RowIndexInteger, ":C", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeLeft)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            With .Range(String.Concat("C", RowIndexInteger, ":C", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeRight)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            .Range(String.Concat("C", RowIndexInteger)).Value = tempCounter
                            .Range(String.Concat("C", RowIndexInteger)).HorizontalAlignment = Excel.Constants.xlLeft


                            With .Range(String.Concat("D", RowIndexInteger, ":D", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeTop)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            With .Range(String.Concat("D", RowIndexInteger, ":D", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeBottom)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            With .Range(String.Concat("D", RowIndexInteger, ":D", RowIndexInteger + 1)).Borders(XlBordersIndex.xlEdgeRight)
                                .LineStyle = XlLineStyle.xlContinuous
                                .Weight = XlBorderWeight.xlMedium
                            End With
                            ' Column D repeats the overall changed share beside the count so it
                            ' lines up with the group summaries above.
                            .Range(String.Concat("D", RowIndexInteger)).Value = FormatPercent(tempCounter / totatRowsInt32, percentageDecimalPlaces)
                            .Range(String.Concat("D", RowIndexInteger)).EntireColumn.AutoFit()
                            ' The total is shaded only when the row above is not gray. When the
                            ' last group is a gray band, the total stays unshaded, so it never
                            ' merges with that band.
                            If Not .Range(String.Concat("A", RowIndexInteger - 1)).Interior.Color = RGB(217, 217, 217) Then
                                .Range(String.Concat("A", RowIndexInteger, ":D", RowIndexInteger + 1)).Interior.Color = RGB(217, 217, 217)
                            End If
                        End With

                    End If
                End With
            End If


        Catch ex As Exception
            ' Any exception in the body, including interop errors and the index errors noted
            ' above, is logged with its stack trace and swallowed. The caller gets no error, and
            ' the sheet keeps whatever was written before the failure.
            Log.WriteMessage(" CompareResponsesReport.PerceptionChangeReport - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, EventLogging)
        End Try

        ' Written after End Try, so the End message is logged on both the normal path and the
        ' exception path.
        Log.WriteMessage(" CompareResponsesReport.PerceptionChangeReport -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, EventLogging)

    End Sub

   
End Class
