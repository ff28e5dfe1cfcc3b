' Builds an Excel report that compares the responses to two questions of one presentation, chosen
' in a ComparingResponsesReport dialog. CreateReport checks that there are enough responses and
' shows the dialog and a format choice. It then either hands the work to PerceptionChangeReport
' or, for each of the two questions in turn, writes a table of percent, count and answer text
' followed by a Totals row. The percentages, counts and answer texts gathered on that pass feed a
' clustered bar chart, whose data is copied to a second worksheet, and an optional table of
' percentage differences between the two questions. ExcelSheet, ExcelSheet1 and ExcelApplication
' come from the base ReportClass, and CreateExcelSheet must run before any cell is written.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core
Imports UI.ReportClass
Imports System.Reflection
Imports System.Windows.Forms

Partial Public Class CompareResponsesReport
    Inherits ReportClass


    ''' <summary>
    ''' Runs the whole report flow. Every early Exit Sub sits inside the Try, so a cancelled dialog
    ''' or a thrown exception still passes through the Finally block, which restores screen
    ''' updating, ends the wait message and releases the sheet.
    ''' </summary>
    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)

        Dim xlRow As Integer
        Dim itr As Integer
        ' ob is the options dialog. After ShowDialog, its _firstQuestionString and
        ' _secondQuestionString and its BreakDown, IgnoreSingleVoters and PerceptionChange flags
        ' drive every later branch.
        Dim ob As New ComparingResponsesReport()
        ' responseCount starts as a label but is overwritten for each question by the
        ' multipleResponseDivisor setting; only its comparison with "# of Keypads" matters.
        Dim responseCount As String = "# of Responses"
        Dim tempStartRow As Integer
        Dim tempEndRow As Integer
        Dim secondSelectedQuestionId As String
        Dim _rowsCounter As Integer
        Dim chartLeft As Integer
        Dim chartTop As Integer
        Dim ExcelChartWidth As Integer
        Dim ExcelChartHeight As Integer
        Dim ChartRange As Excel.Range
        Dim xyChart As Excel.Chart
        ' RangeData and chartDataRow each have two slots, indexed by ChartDataSetColumn (0 for the
        ' first question, 1 for the second). They record the first and last answer row of each
        ' question's table for the chart copy.
        Dim RangeData() As Integer = New Integer(1) {}
        Dim chartDataRow() As Integer = New Integer(1) {}
        Dim itrEnd As Integer
        Dim ChartDataSetColumn As Integer
        ' Stays Nothing unless FetchDataTableFromGlobalDataSet fills it; the keypad-based percent
        ' branch tests it to choose its divisor.
        Dim _teamMembersDataTable As Data.DataTable = Nothing

        Try
            Log.WriteMessage(" CompareResponsesReport.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            _presentationNameString = PresentationNameString

            ' Team member tables are looked up in GlobalDataSet by the presentation ID plus a
            ' fixed suffix, e.g. ID "P1" looks up "P1_TeamMembersDataTable".
            Dim teamDataTableName As String = PresentationID + "_TeamMembersDataTable"
            Dim dataTable As Data.DataTable = GlobalDataSet.Tables(teamDataTableName)

            Call FetchDataTableFromGlobalDataSet(_teamMembersDataTable, dataTable)
            'following block checks for there should be atleast two respnses for the first question to show the report
            If CheckResponseCount() = False Then
                Exit Sub
            End If

            DialogResultObject = ob.ShowDialog()
            If (DialogResultObject = System.Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            End If
            ' An empty second question leaves nothing to compare, so the report stops here just as
            ' it does on Cancel.
            If String.IsNullOrEmpty(ob._secondQuestionString) Then
                Exit Sub
            End If
            'on click of view button on report option page this function will be executed
            If ShowReportFormats() = False Then
                'no template is selected When user click on view button
                Exit Sub
            End If

            ' CreateExcelSheet runs only after every dialog has passed, so the exits above happen
            ' before any sheet exists.
            ShowWaitMessage()
            CreateExcelSheet()

            ' Screen updating is switched off for the many cell writes below; the Finally block
            ' turns it back on whatever happens.
            ExcelSheet.Application.ScreenUpdating = False
            ' Tables start at row 7. For a question with four answers: row 7 holds the title, rows
            ' 8-9 the headers, rows 10-13 the answers and row 14 Totals, and the next question
            ' begins at row 16.
            xlRow = 7
            Dim questionIdsList As New List(Of String)
            questionIdsList.Add(ob._firstQuestionString)
            questionIdsList.Add(ob._secondQuestionString)
            Dim ansIdsPercentage As New List(Of List(Of Integer))
            Dim question2Percentages As New List(Of Integer)
            Dim firstQuestionAnswerLabelsDictinoary As New Dictionary(Of String, Integer)
            Dim SecondQuestionAnswerLabelsDictinoary As New Dictionary(Of String, Integer)
            Dim counts As New List(Of String)
            Dim strans As New List(Of String)
            ' With BreakDown set, PerceptionChangeReport produces the whole body, and none of the
            ' tables, the chart or the perception table below is built here.
            If ob.BreakDown = True Then
                Call PerceptionChangeReport(questionIdsList, PresentationID, xlRow, _teamMembersDataTable, ob)
            Else
                Dim rowCount As Integer = 0
                'fetching Each Question
                For Each _question As String In questionIdsList
                    rowCount = rowCount + 1
                    Dim slideIDString As String = GetSlideIDByQuestionText(_question)
                    Dim otherText As String = String.Empty
                    secondSelectedQuestionId = _question
                    Dim questionTitle As String = ""
                    Dim actualQuestionTitle As String = ""
                    Dim QuestionBO As Question = GetQuestion(slideIDString, PresentationID)
                    ' The part before the first period becomes the number label, e.g. "3.How
                    ' satisfied?" gives "3.) ". It is joined to the question text loaded from the
                    ' slide.
                    actualQuestionTitle = _question.Split(".")(0) + ".) "
                    questionTitle = QuestionBO.questionText
                    Dim rngQuestion As Range = ExcelSheet.Range("A" & xlRow & ":D" & xlRow)
                    rngQuestion.Merge()
                    rngQuestion.Font.Bold = True
                    rngQuestion.Value = actualQuestionTitle & questionTitle
                    rngQuestion.EntireColumn.AutoFit()
                    xlRow = xlRow + 1
                    ' Header rows: B:C is merged as "Responses" and D is merged down two rows as
                    ' "Answer Options", then "(Percent)" and "(Count)" go beneath in B and C.
                    ExcelSheet.Range("B" & xlRow & ":C" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("B" & xlRow & ":C" & xlRow).Merge()
                    ExcelSheet.Range("B" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                    ExcelSheet.Range("B" & xlRow).Font.Bold = True
                    ExcelSheet.Range("B" & xlRow).Value = "Responses"
                    ExcelSheet.Range("B" & xlRow).EntireColumn.AutoFit()
                    ExcelSheet.Range("D" & xlRow & ":D" & xlRow + 1).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("D" & xlRow & ":D" & xlRow + 1).Merge()
                    ExcelSheet.Range("D" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                    ExcelSheet.Range("D" & xlRow).Font.Bold = True
                    ExcelSheet.Range("D" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("D" & xlRow).Value = "Answer Options"
                    ExcelSheet.Range("D" & xlRow).EntireColumn.AutoFit()
                    xlRow = xlRow + 1
                    ExcelSheet.Range("B" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("B" & xlRow).Font.Bold = True
                    ExcelSheet.Range("B" & xlRow).Value = "(Percent)"
                    ExcelSheet.Range("B" & xlRow).EntireColumn.AutoFit()
                    ExcelSheet.Range("C" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("C" & xlRow).Font.Bold = True
                    ExcelSheet.Range("C" & xlRow).Value = "(Count)"
                    ExcelSheet.Range("C" & xlRow).EntireColumn.AutoFit()
                    xlRow = xlRow + 1
                    'fetching function object according to question 
                    publicFunctionObject = GetPublicFunctionObject()
                    ' Per-slide settings decide the percent divisor mode and the number of decimal
                    ' places. otherText is the number format later applied to the Totals percent
                    ' cell.
                    responseCount = publicFunctionObject.GetSettingValue(slideIDString, "multipleResponseDivisor")
                    Dim percentageDecimalPlaces As Integer = publicFunctionObject.GetSettingValue(slideIDString, "PercentageDecimalPlaces")
                    otherText = publicFunctionObject.GetDecimalPlacesString(percentageDecimalPlaces.ToString())
                    'this variable keeps track for number of ansoers in the question
                    Dim _currentAnswer As Integer
                    _currentAnswer = 0
                    ' Both the border range and the chart source start at this question's first
                    ' answer row.
                    tempStartRow = xlRow
                    RangeData(ChartDataSetColumn) = xlRow
                    'this is to populate answerslist of first coulmn of the document
                    Dim _answerList As List(Of Answer) = GetAnswerList(QuestionBO.slideID, PresentationID)
                    Dim _responseList As List(Of ResponseSlide) = GetSlideResponses(QuestionBO.slideID, PresentationID)
                    ' By default, percentages are taken over every response to this slide.
                    Dim responseDivisor As Integer = _responseList.Count
                    ' This removes from this question's responses every keypad that also
                    ' appears in the other question's responses. rowCount > 1
                    ' means the second question is being processed, so it is compared with the
                    ' first; otherwise it is compared with the second.
                    If ob.IgnoreSingleVoters = True Then
                        Dim _firstQuestionResponseList As List(Of ResponseSlide) = GetSlideResponses(GetSlideIDByQuestionText(ob._firstQuestionString), PresentationID)
                        Dim _secondQuestionResponseList As List(Of ResponseSlide) = GetSlideResponses(GetSlideIDByQuestionText(ob._secondQuestionString), PresentationID)
                        If (rowCount > 1) Then
                            Dim _sameResponses = _responseList.RemoveAll(Function(_responseSlide As ResponseSlide) _firstQuestionResponseList.Exists(Function(_response As ResponseSlide) _response.keyPadSerialNumber.Equals(_responseSlide.keyPadSerialNumber)))
                        Else
                            Dim _sameResponses = _responseList.RemoveAll(Function(_responseSlide As ResponseSlide) _secondQuestionResponseList.Exists(Function(_response As ResponseSlide) _response.keyPadSerialNumber.Equals(_responseSlide.keyPadSerialNumber)))
                        End If
                        ' After filtering, the divisor is the remaining response count, floored at
                        ' 1 so that an emptied list gives 0% rather than a division by zero.
                        responseDivisor = _responseList.Count
                        If responseDivisor = 0 Then
                            responseDivisor = 1
                        End If
                    End If

                    Dim _questionPercentages As New List(Of Integer)
                    ' Writes one row per answer, in the order GetAnswerList returns them; that
                    ' same order pairs the two questions' rows in the perception table.
                    For Each answer As Answer In _answerList
                        ' Responses store the chosen answer as a 1-based number while answerID is
                        ' 0-based. A responseAnswer of "3" gives Val 3, minus 1, "2", which
                        ' matches answerID "2".
                        Dim answerResponses As List(Of ResponseSlide) = (From _response As ResponseSlide In _responseList
                                                           Where (Val(_response.responseAnswer) - 1).ToString() = answer.answerID
                                                           Select _response).ToList()
                        ' When the slide setting is "# of Keypads" and a team members table is
                        ' present, the percent is taken over the team member count instead of the
                        ' responses, e.g. 3 of 12 members shows 25%.
                        If responseCount.Equals("# of Keypads") Then
                            If IsNothing(_teamMembersDataTable) Then
                                ExcelSheet.Range("B" & xlRow).Value = FormatPercent((answerResponses.Count / 5), percentageDecimalPlaces, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                            Else
                                ExcelSheet.Range("B" & xlRow).Value = FormatPercent((CDbl(answerResponses.Count) / CDbl(_teamMembersDataTable.Rows.Count)), percentageDecimalPlaces, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                            End If
                        Else
                            ' Otherwise the percent uses responseDivisor, e.g. 3 of 8 responses
                            ' gives 0.375, shown as 37.5% with one decimal place.
                            ExcelSheet.Range("B" & xlRow).Value = FormatPercent((CDbl(answerResponses.Count) / responseDivisor), percentageDecimalPlaces, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                        End If
                        ' Apart from the displayed text, a whole-number percent over
                        ' responseDivisor is kept for the perception table, e.g. 1 of 3 responses
                        ' gives 33.33, which becomes 33.
                        Dim percent As Integer = Convert.ToInt16((answerResponses.Count / responseDivisor) * 100)
                        _questionPercentages.Add(percent)

                        ExcelSheet.Range("B" & xlRow).EntireColumn.AutoFit()
                        ExcelSheet.Range("B" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                        ' When the written percent text reads "NaN%", the cell is reset to 0%.
                        If ExcelSheet.Range("B" & xlRow).Value.Equals("NaN%".ToString()) Then
                            ExcelSheet.Range("B" & xlRow).Value = "0%"
                            ExcelSheet.Range("B" & xlRow).EntireColumn.AutoFit()
                        End If
                        If IsNumeric(answerResponses.Count) = False Then
                            ExcelSheet.Range("C" & xlRow).NumberFormat = "@"
                        End If
                        ExcelSheet.Range("C" & xlRow).Value = answerResponses.Count.ToString()
                        ExcelSheet.Range("C" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                        ExcelSheet.Range("C" & xlRow).EntireColumn.AutoFit()
                        ' counts and strans gather every answer row's count and text across both
                        ' questions, first question first, so the second question's entries start
                        ' at an index equal to the first question's answer count.
                        counts.Add(answerResponses.Count.ToString())
                        If IsNumeric(answer.answerText) = False Then
                            ExcelSheet.Range("D" & xlRow).NumberFormat = "@"
                        End If
                        ExcelSheet.Range("D" & xlRow).ColumnWidth = 45
                        ExcelSheet.Range("D" & xlRow).EntireColumn.WrapText = True
                        ExcelSheet.Range("D" & xlRow).Value = answer.answerText
                        ExcelSheet.Range("D" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                        strans.Add(answer.answerText)
                        _currentAnswer = _currentAnswer + 1
                        xlRow = xlRow + 1
                    Next
                    ' ansIdsPercentage receives one list per question: index 0 for the first
                    ' question and index 1 for the second.
                    ansIdsPercentage.Add(_questionPercentages)
                    ' The last answer row closes both the chart source span and the border range.
                    chartDataRow(ChartDataSetColumn) = xlRow - 1
                    tempEndRow = xlRow - 1
                    ExcelSheet.Range("B" & tempStartRow & ":D" & tempEndRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("A" & xlRow).Font.Bold = True
                    ExcelSheet.Range("A" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                    ExcelSheet.Range("A" & xlRow).Value = "Totals"
                    ExcelSheet.Range("A" & xlRow).EntireColumn.AutoFit()
                    ExcelSheet.Range("B" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                    Dim _totalPercentage As Double
                    ' The Totals percent adds up the B cells as Excel stored them and is then
                    ' shown in the otherText number format. _totalPercentage is zeroed afterwards
                    ' because a Dim inside a loop keeps its value between iterations.
                    For countVal As Integer = tempStartRow To tempEndRow
                        _totalPercentage = _totalPercentage + ExcelSheet.Range("B" & countVal).Value
                    Next

                    publicFunctionObject = GetPublicFunctionObject()
                    ExcelSheet.Range("B" & xlRow).NumberFormat = otherText
                    ExcelSheet.Range("B" & xlRow).Value = _totalPercentage
                    ExcelSheet.Range("B" & xlRow).EntireColumn.AutoFit()
                    _totalPercentage = 0
                    ExcelSheet.Range("C" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                    ' The Totals count is the number of responses kept for this question after any
                    ' keypad filtering, which need not equal the sum of the answer counts.
                    ExcelSheet.Range("C" & xlRow).Value = _responseList.Count.ToString()
                    ExcelSheet.Range("C" & xlRow).EntireColumn.AutoFit()
                    ExcelSheet.Range("B" & tempStartRow & ":D" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("C" & tempStartRow & ":C" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ' Leaves one blank row before the next block, and ChartDataSetColumn then
                    ' moves the chart slots on to the second question.
                    xlRow = xlRow + 2
                    ChartDataSetColumn = ChartDataSetColumn + 1
                Next

                '******************************NewChart******************************
                ChartRange = ExcelSheet.Range("F" & 8, "K" & 18)
                chartTop = ChartRange.Top
                chartLeft = ChartRange.Left
                ExcelChartHeight = ChartRange.Height
                ExcelChartWidth = ChartRange.Width
                ChartRange = Nothing

                With CType(ExcelSheet.ChartObjects(Missing.Value), Excel.ChartObjects).Add(chartLeft, chartTop, ExcelChartWidth, ExcelChartHeight)
                    xyChart = .Chart
                    .RoundedCorners = True
                End With
                itr = 23

                ' Chart data goes on a second worksheet. One is added after the first sheet when
                ' missing, and the report sheet is selected again so that it stays active.
                If (ExcelApplication.Worksheets.Count < 2) Then
                    ExcelApplication.Worksheets.Add(Missing.Value, ExcelApplication.Worksheets(1), Missing.Value, Missing.Value)
                    ExcelSheet.Select(Missing.Value)
                End If
                ExcelSheet1 = CType(ExcelApplication.Worksheets(2), Excel.Worksheet)
                ' Copies the first question's percents into column O from row 23 down, one row per
                ' answer, formatted as whole percents.
                For itrEnd = RangeData(0) To chartDataRow(0)
                    ExcelSheet1.Range("O" & itr).NumberFormat = "0%"
                    ExcelSheet1.Range("O" & itr).Value = ExcelSheet.Range("B" & itrEnd).Value
                    itr = itr + 1
                Next

                itr = 23
                ' The second question's percents go into column P alongside. A cell that cannot be
                ' copied is written as 0, so the series keeps its length.
                For itrEnd = RangeData(1) To chartDataRow(1)
                    ExcelSheet1.Range("P" & itr).NumberFormat = "0%"
                    Try
                        ExcelSheet1.Range("P" & itr).Value = ExcelSheet.Range("B" & itrEnd).Value
                    Catch ex As Exception
                        ExcelSheet1.Range("P" & itr).Value = 0
                    End Try
                    itr = itr + 1
                Next

                ' The source range runs from row 23 to row 23 plus the larger answer span. For
                ' example, spans of rows 10-13 (diff 3) and 19-23 (diff 4) give O23:P27, so both
                ' series fit.
                Dim diff = chartDataRow(0) - RangeData(0)
                Dim diff1 = chartDataRow(1) - RangeData(1)
                Dim yr As Integer
                If diff >= diff1 Then
                    yr = 23 + diff
                Else
                    yr = 23 + diff1
                End If

                ChartRange = ExcelSheet1.Range("O" & 23, "P" & yr)
                With xyChart
                    .ChartType = Excel.XlChartType.xlBarClustered
                    ' xlColumns makes columns O and P into two series, one bar colour per
                    ' question, with the legend on the right.
                    .SetSourceData(ChartRange, Microsoft.Office.Interop.Excel.XlRowCol.xlColumns)
                    .HasLegend = True
                    .Legend.Position = Microsoft.Office.Interop.Excel.XlLegendPosition.xlLegendPositionRight
                End With
                ' The perception table lists, for each answer position, the second question's
                ' percent minus the first question's percent.
                If ob.PerceptionChange = True Then
                    ExcelSheet.Range("A" & xlRow & ":D" & xlRow).Merge()
                    ExcelSheet.Range("A" & xlRow & ":D" & xlRow).Value = "Perspective Change"
                    ExcelSheet.Range("A" & xlRow & ":D" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                    ExcelSheet.Range("A" & xlRow & ":D" & xlRow).EntireColumn.AutoFit()
                    xlRow = xlRow + 1
                    ' _count is the first question's answer count. It bounds the difference rows
                    ' and is the offset of the second question's entries in counts and strans.
                    Dim _count As Integer = Convert.ToInt32(ansIdsPercentage(0).Count)
                    Dim rngQuestion1 As Range
                    Dim secondSplitChar As String
                    Dim firstSplitString As String
                    Dim questionText As String = GetSlideIDByQuestionText(ob._firstQuestionString)
                    firstSplitString = ""
                    Dim _question As Question = GetQuestion(questionText, PresentationID)
                    ob._firstQuestionString.Split(".")
                    firstSplitString = _question.questionText
                    ' Titles are cut to 31 characters plus "...", e.g. a 40-character text shows
                    ' its first 31 characters followed by the ellipsis.
                    If firstSplitString.Length > 31 Then
                        firstSplitString = firstSplitString.Substring(0, 31)
                        firstSplitString = firstSplitString + "..."
                    End If
                    rngQuestion1 = ExcelSheet.Range("A" & xlRow & ":D" & xlRow)
                    rngQuestion1.Merge()
                    rngQuestion1.Font.Bold = True
                    rngQuestion1.Value = firstSplitString
                    rngQuestion1.EntireColumn.AutoFit()
                    xlRow = xlRow + 1
                    ' The second title is the text after the first period of the dialog's question
                    ' string. If it equals the first question's text, the "Vs" and second-title
                    ' rows are left out.
                    secondSplitChar = ob._secondQuestionString.Split(".")(1)
                    If _question.questionText <> secondSplitChar Then
                        If secondSplitChar.Length > 31 Then
                            secondSplitChar = secondSplitChar.Substring(0, 31)
                            secondSplitChar = secondSplitChar + "..."
                        End If
                        rngQuestion1 = ExcelSheet.Range("A" & xlRow & ":D" & xlRow)
                        rngQuestion1.Merge()
                        rngQuestion1.Font.Bold = True
                        rngQuestion1.Value = "Vs"
                        rngQuestion1.EntireColumn.AutoFit()
                        xlRow = xlRow + 1
                        rngQuestion1 = ExcelSheet.Range("A" & xlRow & ":D" & xlRow)
                        rngQuestion1.Merge()
                        rngQuestion1.Font.Bold = True
                        rngQuestion1.Value = secondSplitChar
                        rngQuestion1.EntireColumn.AutoFit()
                        xlRow = xlRow + 1
                    End If
                    ExcelSheet.Range("B" & xlRow & ":C" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("B" & xlRow & ":C" & xlRow).Merge()
                    ExcelSheet.Range("B" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                    ExcelSheet.Range("B" & xlRow).Font.Bold = True
                    ExcelSheet.Range("B" & xlRow).Value = "Responses"
                    ExcelSheet.Range("B" & xlRow).EntireColumn.AutoFit()
                    ExcelSheet.Range("D" & xlRow & ":D" & xlRow + 1).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("D" & xlRow & ":D" & xlRow + 1).Merge()
                    ExcelSheet.Range("D" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                    ExcelSheet.Range("D" & xlRow).Font.Bold = True
                    ExcelSheet.Range("D" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("D" & xlRow).Value = "Answer Options"
                    ExcelSheet.Range("D" & xlRow).EntireColumn.AutoFit()
                    xlRow = xlRow + 1
                    ExcelSheet.Range("B" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("B" & xlRow).Font.Bold = True
                    ExcelSheet.Range("B" & xlRow).Value = "(Percent)"
                    ExcelSheet.Range("B" & xlRow).EntireColumn.AutoFit()
                    ExcelSheet.Range("C" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("C" & xlRow).Font.Bold = True
                    ExcelSheet.Range("C" & xlRow).Value = "(Count)"
                    ExcelSheet.Range("C" & xlRow).EntireColumn.AutoFit()
                    xlRow = xlRow + 1
                    tempStartRow = xlRow
                    Dim ysum As Integer
                    ysum = 0
                    For countVal As Integer = 0 To _count - 1
                        ' Each row shows the whole-number difference, e.g. 40 for the second
                        ' question and 25 for the first shows "15%". The count and answer text
                        ' come from the second question's entries at _count + countVal.
                        Dim res As Integer = ansIdsPercentage(1)(countVal) - ansIdsPercentage(0)(countVal)
                        ExcelSheet.Range("B" & xlRow).Value = res & "%"
                        ExcelSheet.Range("B" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                        ExcelSheet.Range("B" & xlRow).EntireColumn.AutoFit()
                        ExcelSheet.Range("C" & xlRow).Value = counts(_count + countVal)
                        ExcelSheet.Range("C" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                        ExcelSheet.Range("C" & xlRow).EntireColumn.AutoFit()
                        ExcelSheet.Range("D" & xlRow).Value = strans(_count + countVal)
                        ExcelSheet.Range("D" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                        ExcelSheet.Range("D" & xlRow).EntireColumn.AutoFit()
                        xlRow = xlRow + 1
                    Next
                    With ExcelSheet
                        .Range("A" & xlRow).Font.Bold = True
                        .Range("A" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                        .Range("A" & xlRow).Value = "Totals"
                        .Range("A" & xlRow).EntireColumn.AutoFit()
                        ' In the Totals row, B holds a live SUM formula over the difference rows,
                        ' while C is added up here from the last _count count cells.
                        .Range("B" & xlRow).Value = "=Sum(B" & tempStartRow & ":B" & xlRow - 1 & ")"
                        .Range("B" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                        .Range("B" & xlRow).EntireColumn.AutoFit()
                        Dim tempValue As Double
                        For i As Integer = xlRow - _count To xlRow - 1
                            tempValue = tempValue + ExcelSheet.Range("C" & i).Value
                        Next
                        .Range("C" & xlRow).Value = tempValue
                        .Range("C" & xlRow).HorizontalAlignment = Excel.Constants.xlCenter
                        .Range("C" & xlRow).EntireColumn.AutoFit()
                    End With

                    ' Borders frame the difference rows and then the Totals row separately, with
                    ' column C boxed in each.
                    ExcelSheet.Range("B" & tempStartRow & ":D" & xlRow - 1).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("C" & tempStartRow & ":C" & xlRow - 1).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("B" & xlRow & ":D" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    ExcelSheet.Range("C" & xlRow & ":C" & xlRow).BorderAround(, XlBorderWeight.xlThin)
                    xlRow = xlRow + 2
                End If
            End If

            ' Reached only when no exception occurred; an error skips the report, and the Catch
            ' logs only its stack trace.
            ShowReport()

        Catch ex As Exception
            Log.WriteMessage(ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            ' The Nothing check covers exits and failures that happen before CreateExcelSheet,
            ' when no sheet exists yet.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage()

            Call ReleaseObject(ExcelSheet)
            Log.WriteMessage(" CompareResponsesReport.CreateReport -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub
End Class
