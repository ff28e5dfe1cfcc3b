' Builds a three-sheet Excel workbook of weighted voting results from the election slides of the
' active PowerPoint presentation. CreateReport visits every slide tagged as an election slide and
' looks up its question, answers and keypad responses. For each group of the slide's chosen
' descriptor, it counts the members who voted and turns the group weight into a per-vote value:
' the weight divided by the number of voters, capped when the slide sets a cap. Sheet 1 ("Group
' Breakdown") gets one block per group, with raw and adjusted votes per answer. Sheet 2 ("Answer
' Breakdown") gets one row per group with raw and adjusted columns plus summed totals, and sheet 3
' ("Math") gets one row per group showing how the value was derived. The helpers write through the
' shared ExcelSheet reference, switch sheets themselves, and advance ByRef row counters owned by
' CreateReport; exceptions are caught inside the methods rather than rethrown.
Imports Microsoft.Office.Interop

Public Class WeightedReportSummary
    Inherits ReportClass

    Private _exportPath As String
    Private _exportInCSVFormat As Boolean

    Public Property ExportPath() As String
        Get
            Return _exportPath
        End Get
        Set(ByVal value As String)
            _exportPath = value
        End Set
    End Property

    Public Property ExportInCSVFormat() As Boolean
        Get
            Return _exportInCSVFormat
        End Get
        Set(ByVal value As Boolean)
            _exportInCSVFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Only the inherited title field is set; ExportPath and ExportInCSVFormat keep their defaults
    ''' (Nothing and False) until a caller assigns them.
    ''' </summary>
    Public Sub New()
        Me._reportTitle = "Weighted Report Summary"
    End Sub

    ''' <summary>
    ''' Create the weighted report summary in Excel
    ''' </summary>
    ''' <param name="PresentationID"></param>
    ''' <param name="PresentationNameString"></param>
    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)
        ' lastResultRowNumber - track the current row on the math sheet.
        ' lastTotalRowNumber - track the first row of the group rows for the answer breakdown total
        ' answerBreakDownRowNumber - track whether the first group row of a question has been written
        ' electionSlideFound - track if there are election slides or not
        ' weightYDictionary - Dictionary object to hold groups values and group weight.
        ' pickedDescriptor - value on descriptor picked
        Dim lastResultRowNumber As Integer = 1
        Dim lastTotalRowNumber As Integer = 0
        Dim answerBreakDownRowNumber As Integer = 0
        ' Counts election slides as the slide loop meets them, so it numbers the questions on
        ' sheets 1 and 2 and drives the page-break spacing; slides without the tag do not advance
        ' it.
        Dim currentSlideIndex As Integer = 0
        ' Next free row on the Answer Breakdown sheet, starting at 1; WriteSheetTwoHeader and
        ' WriteSheetTwoContent advance it through ByRef, and the slide loop adds two after each
        ' question's totals.
        Dim answerBreakDownColumnRowNumber As Integer = 1
        Dim currentReportSlideIndex As String
        Dim currentExportToExcelSheetName As String
        Dim electionSlideFound As Boolean = False
        Dim weightYDictionary As New Dictionary(Of String, Integer)
        Dim electionSlideManager As New ElectionSlideManager
        Dim pickedDescriptor As String
        ' Reset for each group and used as a zero-based answer position: objGroupTotal + 1 is the
        ' response code matched for the current answer and the number printed before its text.
        Dim objGroupTotal As Integer
        Dim TeamMembersDataTable As DataTable = Nothing
        Try
            Log.WriteMessage(" WeightedReportSummary.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Get the Power point application object
            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            _presentationNameString = PresentationNameString

            ' Exit Sub and Return inside this Try still run the Finally block, which is why screen
            ' updating there is guarded by a Nothing check on ExcelSheet.
            If Not CheckResponseCount() Then
                Exit Sub
            End If

            ' A slide counts as an election slide when its ElectionSlide tag is non-empty; one
            ' such slide is enough to continue, so the scan stops at the first match.
            For lindex As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                If PowerPointApplicationObject.ActivePresentation.Slides(lindex).Tags("ElectionSlide") <> "" Then
                    electionSlideFound = True
                    Exit For
                End If
            Next

            If Not electionSlideFound Then
                MessageBox.Show("Please Insert Election Slide", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The member table is stored in GlobalDataSet under the presentation ID plus a fixed
            ' suffix, e.g. ID P7 gives P7_TeamMembersDataTable; this variable is reused below to
            ' hold each slide's SlideID tag.
            currentReportSlideIndex = PresentationID & "_TeamMembersDataTable"

            Dim MemberTable As DataTable = GlobalDataSet.Tables(currentReportSlideIndex)

            ' TeamMembersDataTable starts as Nothing and is handed here together with the stored
            ' table; the group queries inside the slide loop read from it.
            Common_Functions.FetchDataTableFromGlobalDataSet(TeamMembersDataTable, MemberTable)

            'Show report generation type dialog and set properties
            If (Not ShowReportFormats()) Then
                Return
            End If

            ShowWaitMessage()
            currentExportToExcelSheetName = "Group Breakdown"
            ' Sheet 1 is created and named before CreateExcelSheets runs; sheets 2 and 3 are first
            ' switched to and renamed inside the slide loop.
            CreateExcelSheet(currentExportToExcelSheetName)
            'Disable screen updating
            ExcelSheet.Application.ScreenUpdating = False
            ' Row counter for sheet 1; group blocks start at row 7 and each block moves the
            ' counter past its own rows.
            Dim rowNumber As Integer = 7
            'Create Other sheets

            CreateExcelSheets()
            ' Every slide is visited, but only those with an ElectionSlide tag do work; a tagged
            ' slide whose SlideID tag is empty, whose question is not found or whose descriptor is
            ' empty still counts toward currentSlideIndex.
            For Each objSlide As Object In PowerPointApplicationObject.ActivePresentation.Slides

                If objSlide.Tags("ElectionSlide").ToString <> "" Then
                    currentSlideIndex += 1
                    currentReportSlideIndex = objSlide.Tags("SlideID")
                    If Not String.IsNullOrEmpty(currentReportSlideIndex) Then

                        Dim _Question As Question = Common_Functions.GetQuestion(currentReportSlideIndex, PresentationID)

                        If _Question IsNot Nothing Then

                            ' get the selected descriptor
                            pickedDescriptor = electionSlideManager.GetSelectedDescriptor(objSlide)

                            If Not (String.IsNullOrEmpty(pickedDescriptor)) Then

                                ' Maps each value of the descriptor (a group) to its integer
                                ' weight; the group loop below walks this dictionary, so only
                                ' groups listed here appear in the report.
                                weightYDictionary = electionSlideManager.GetSelectedDescriptorValuesWeightDictionary(pickedDescriptor)

                                ' For each qualifying slide, the math sheet (3) gets its header
                                ' row for this question first, then the answer breakdown sheet (2)
                                ' gets its title and column headers; sheets 3 and 2 are renamed on
                                ' every such slide with the same names.
                                SwitchExcelSheet(3)
                                currentExportToExcelSheetName = "Math"
                                RenameExcelSheet(currentExportToExcelSheetName)

                                WriteSheetThreeHeader(lastResultRowNumber, pickedDescriptor)
                                SwitchExcelSheet(2)
                                currentExportToExcelSheetName = "Answer Breakdown"
                                RenameExcelSheet(currentExportToExcelSheetName)


                                ' The header list holds the descriptor column title followed by
                                ' each non-empty answer text; WriteSheetTwoHeader gives the first
                                ' entry one column and each answer two columns (raw and adjusted).
                                Dim answerHeaderList As New List(Of String)
                                'header column
                                answerHeaderList.Add(String.Format("{0}  (Weight)", pickedDescriptor))
                                'group values
                                Dim answerList As List(Of Answer) = Common_Functions.GetAnswerList(_Question.slideID, PresentationID)

                                For Each _answer As Answer In answerList
                                    If Not String.IsNullOrEmpty(_answer.answerText) Then
                                        answerHeaderList.Add(_answer.answerText)
                                    Else
                                        Continue For
                                    End If
                                Next
                                ' WriteSheetTwoHeader leaves sheet 2 active and moves
                                ' answerBreakDownColumnRowNumber to the first group row; the next
                                ' line returns to sheet 1.
                                WriteSheetTwoHeader(currentSlideIndex, _Question.questionText, answerHeaderList, answerBreakDownColumnRowNumber)

                                SwitchExcelSheet(1)

                                ' A missing or empty CapRuleValue tag leaves the cap at 0, which
                                ' GetAdjustedVoteValueCapped treats as no cap; a non-numeric tag
                                ' makes Convert.ToInt32 throw, and the outer Catch ends the
                                ' report.
                                Dim _capRuleValue As Integer = 0
                                If Not String.IsNullOrEmpty(objSlide.Tags("CapRuleValue")) Then
                                    _capRuleValue = Convert.ToInt32(objSlide.Tags("CapRuleValue"))
                                End If

                                ' Holds one formatted adjusted value per answer for the current
                                ' group, in answer order; it is passed to WriteSheetTwoContent and
                                ' cleared after each group.
                                Dim dictionaryRowData As New List(Of String)
                                Dim colourrow As Boolean = False

                                Dim objdictionaryLastRowData As Dictionary(Of String, DataRow) = Nothing
                                Dim objRegisteredVoted As Integer = 0

                                ' All responses for the slide's question, fetched once and then
                                ' filtered per group and per answer below.
                                Dim RespnseAnswerList As List(Of ResponseSlide) = Common_Functions.GetSlideResponses(_Question.slideID, PresentationID)
                                For Each groupItem As KeyValuePair(Of String, Integer) In weightYDictionary
                                    ' query in each iteration and store the query in
                                    Dim currentGroup As String = groupItem.Key
                                    Dim currentGroupWeightString As String = groupItem.Value.ToString()
                                    colourrow = False
                                    'show all the records for the group details and store in a report slide data table
                                    objdictionaryLastRowData = (From row In TeamMembersDataTable
                                                                Where row.Field(Of [String])(pickedDescriptor).Equals(groupItem.Key)
                                                                Select row).ToDictionary(Function(p) p(1).ToString())

                                    ' Counts responses from group members; this becomes the Voted
                                    ' figure on the math sheet and the divisor of the group
                                    ' weight.
                                    objRegisteredVoted = 0

                                    For Each _response As ResponseSlide In RespnseAnswerList
                                        If (objdictionaryLastRowData.ContainsKey(_response.keyPadSerialNumber)) Then
                                            objRegisteredVoted += 1
                                        End If
                                    Next
                                    ' Per-vote value for this group: the weight divided by the
                                    ' members who voted, capped when a cap is set. E.g. weight 10
                                    ' and 4 voters give 2.5; with a cap of 2 it becomes 2; with no
                                    ' voters it is 0.
                                    Dim calculatedValue As Double = GetAdjustedVoteValueCapped(groupItem.Value, objRegisteredVoted, _capRuleValue)
                                    ' Math sheet rows are shaded when their row number is even;
                                    ' for the first question the header sits on row 1, so group
                                    ' rows 2, 4 and so on are shaded.
                                    If (lastResultRowNumber Mod 2 = 0) Then
                                        colourrow = True
                                    End If
                                    ' Writes the group's math row on sheet 3 and advances
                                    ' lastResultRowNumber by one through ByRef; it returns with
                                    ' sheet 1 active, and the block below writes there.
                                    WriteGroupAdjustedVoteValue(groupItem.Key, groupItem.Value, objdictionaryLastRowData.Count, objRegisteredVoted, lastResultRowNumber, _capRuleValue, colourrow)

                                    Dim objCell As String = ""
                                    Dim objText As String = ""
                                    'Add question text
                                    Try
                                        ' Breaks go above a question's title row when it is not
                                        ' the first question: in landscape before questions 3, 5,
                                        ' 7 and so on ((index - 1) mod 2 = 0), and in portrait
                                        ' before questions 4, 7, 10 and so on ((index - 1) mod 3 =
                                        ' 0). The check runs for each group block of the question.
                                        If ExcelSheet.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape Then
                                            If (currentSlideIndex <> 1) Then
                                                If (currentSlideIndex - 1) Mod 2 = 0 Then
                                                    ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & rowNumber))
                                                End If
                                            End If
                                        Else
                                            If (currentSlideIndex <> 1) Then
                                                If (currentSlideIndex - 1) Mod 3 = 0 Then
                                                    ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & rowNumber))
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' If reading the orientation throws, the message is shown
                                        ' to the user and the landscape spacing is tried first,
                                        ' then the portrait spacing; e.g. questions 3, 4 and 5 all
                                        ' get a break.
                                        MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, APPLICATION_NAME)
                                        If (currentSlideIndex <> 1) Then
                                            If (currentSlideIndex - 1) Mod 2 = 0 Then
                                                ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & rowNumber))

                                            ElseIf (currentSlideIndex - 1) Mod 3 = 0 Then
                                                ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & rowNumber))
                                            End If
                                        End If
                                    End Try
                                    ' Title text: for question 3 "Budget", group North and weight
                                    ' 10, the cell reads "3 )Budget - North (Weight: 10)", since
                                    ' objCell ends with " )" and is joined without a space.
                                    objText = String.Format("{0} - {1} (Weight: {2})", _Question.questionText, groupItem.Key, groupItem.Value)
                                    objCell = String.Format("{0} )", currentSlideIndex)
                                    Dim objHorizontalRange As Excel.Range = ExcelSheet.Range(String.Format("A{0}:D{1}", rowNumber, rowNumber))
                                    With objHorizontalRange
                                        .Merge()
                                        .Font.Bold = True
                                        .Value = String.Concat(objCell, objText)
                                        .HorizontalAlignment = Excel.Constants.xlLeft
                                    End With
                                    ' Two header rows follow the title: "Results" over B:C and the
                                    ' question text in D merged down both rows, then "Total Votes"
                                    ' in B and "Adjusted Results" in C. The widths set here apply
                                    ' to all of columns B and C.
                                    rowNumber += 1
                                    With ExcelSheet
                                        .Range("B" & rowNumber & ":C" & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                        .Range("B" & rowNumber & ":C" & rowNumber).Merge()
                                        .Range("B" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                        .Range("B" & rowNumber).Font.Bold = True
                                        .Range("B" & rowNumber).Value = "Results"
                                        .Range("D" & rowNumber & ":D" & rowNumber + 1).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                        .Range("D" & rowNumber & ":D" & rowNumber + 1).Merge()
                                        .Range("D" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                        .Range("D" & rowNumber).Font.Bold = True
                                        .Range("D" & rowNumber).Value = _Question.questionText
                                        rowNumber += 1
                                        .Range("B" & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                        .Range("B" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                        .Range("B" & rowNumber).Font.Bold = True
                                        .Range("B" & rowNumber).Value = "Total Votes"
                                        .Range("B" & rowNumber).ColumnWidth = 10
                                        .Range("C" & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                        .Range("C" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                        .Range("C" & rowNumber).Font.Bold = True
                                        .Range("C" & rowNumber).Value = "Adjusted Results"
                                        .Range("C" & rowNumber).ColumnWidth = 15
                                    End With

                                    ' Total responses to the slide from all keypads; when it is 0,
                                    ' every raw count is written as 0 and nothing is added to the
                                    ' Totals figure.
                                    Dim adjustedResultIntegerCell As Integer = RespnseAnswerList.Count
                                    objGroupTotal = 0
                                    rowNumber += 1
                                    ' highestvaluecell holds the largest adjusted value so far and
                                    ' highestVotes its row; highestValueExist marks a tie at that
                                    ' maximum, in which case no answer is highlighted.
                                    Dim highestValueExist As Boolean = False
                                    Dim highestValue As Integer = 0
                                    Dim totalVotes As Double = 0
                                    Dim highestVotes As Integer = 0
                                    Dim highestvaluecell As Double = 0

                                    'query in each block and store the query in

                                    For Each _Answer As Answer In answerList
                                        If String.IsNullOrEmpty(_Answer.answerText) Then
                                            Exit For
                                        End If

                                        ' Responses store the chosen answer as its 1-based
                                        ' position in text form, so the first answer matches "1",
                                        ' the second "2", and so on.
                                        Dim data As List(Of ResponseSlide) = (From _response As ResponseSlide In RespnseAnswerList
                                                                              Where (_response.responseAnswer.Equals((objGroupTotal + 1).ToString, StringComparison.OrdinalIgnoreCase))
                                                                              Select _response).ToList()

                                        ' Store data for the specified group.
                                        Dim groupData As New List(Of ResponseSlide)
                                        ' Keeps only responses whose keypad serial belongs to a
                                        ' member of the current group.
                                        For Each record As ResponseSlide In data
                                            If (objdictionaryLastRowData.ContainsKey(record.keyPadSerialNumber)) Then
                                                groupData.Add(record)
                                            End If
                                        Next

                                        'Write To Excel Sheet 1

                                        If (IsNothing(TeamMembersDataTable)) Then
                                            Me.ExcelSheet.Range("B" & rowNumber).Value = "0"
                                        End If

                                        If adjustedResultIntegerCell = 0 Then
                                            Me.ExcelSheet.Range("B" & rowNumber).Value = "0"
                                        Else
                                            Me.ExcelSheet.Range("B" & rowNumber).Value = groupData.Count.ToString()
                                            ' highestValue, despite its name, adds up the group's
                                            ' raw vote counts across answers and is written as the
                                            ' Totals figure in column B.
                                            highestValue += groupData.Count()
                                        End If
                                        Me.ExcelSheet.Range("B" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                        Me.ExcelSheet.Range("B" & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                        If Me.ExcelSheet.Range("B" & rowNumber).Value.Equals("NaN".ToString()) Then
                                            Me.ExcelSheet.Range("B" & rowNumber).Value = "0"
                                        End If

                                        If Not IsNumeric(groupData.Count()) Then
                                            Me.ExcelSheet.Range("C" & rowNumber).NumberFormat = "@"
                                        End If

                                        ' The adjusted value for an answer is the group's per-vote
                                        ' value times its raw count, kept as text with four
                                        ' decimals, e.g. 2.5 times 3 gives "7.5000"; it is
                                        ' converted back to Double for the running total and the
                                        ' comparisons below.
                                        Dim cellValue As String = (calculatedValue * groupData.Count()).ToString("F4")
                                        totalVotes += cellValue
                                        ' A strictly higher value takes over the highlight and
                                        ' clears any tie; an equal value marks a tie. E.g. 2, 2, 5
                                        ' ends with 5 highlighted, while 5, 3, 5 or all zeros end
                                        ' in a tie with nothing highlighted, since
                                        ' highestvaluecell starts at 0.
                                        If highestvaluecell < cellValue Then
                                            highestvaluecell = cellValue
                                            highestVotes = rowNumber
                                            highestValueExist = False
                                        ElseIf highestvaluecell = cellValue Then
                                            highestValueExist = True
                                        End If
                                        dictionaryRowData.Add(cellValue)
                                        Me.ExcelSheet.Range("C" & rowNumber).Value = cellValue
                                        Me.ExcelSheet.Range("C" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                        Me.ExcelSheet.Range("C" & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                        If Not IsNumeric(_Answer) Then
                                            Me.ExcelSheet.Range("D" & rowNumber).NumberFormat = "@"
                                        End If

                                        ' Column D shows the answer's position and text, e.g. "2)
                                        ' Yes"; the whole of column D is set to width 45 with
                                        ' wrapping.
                                        Me.ExcelSheet.Range("D" & rowNumber).Value = String.Concat(CStr(objGroupTotal + 1), ") ", _Answer.answerText.ToString())
                                        Me.ExcelSheet.Range("D" & rowNumber).HorizontalAlignment = Excel.Constants.xlLeft
                                        Me.ExcelSheet.Range("D" & rowNumber).ColumnWidth = 45
                                        Me.ExcelSheet.Range("D" & rowNumber).EntireColumn.WrapText = True
                                        Me.ExcelSheet.Range("D" & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)

                                        ' objGroupTotal advances with each answer, so it stays
                                        ' aligned with the response code matched on the next pass.
                                        objGroupTotal += 1
                                        rowNumber += 1
                                    Next
                                    ' Totals row: column B holds the summed raw votes and column C
                                    ' the summed adjusted values; the single highest answer gets a
                                    ' green fill in its column D cell.
                                    Me.ExcelSheet.Range("A" & rowNumber).Value = "Totals"
                                    Me.ExcelSheet.Range("A" & rowNumber).Font.Bold = True
                                    Me.ExcelSheet.Range("A" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                    Me.ExcelSheet.Range("B" & rowNumber).Value = highestValue.ToString()
                                    Me.ExcelSheet.Range("B" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                    Me.ExcelSheet.Range("B" & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                    Me.ExcelSheet.Range("B" & rowNumber).Font.Bold = True
                                    Me.ExcelSheet.Range("C" & rowNumber).Value = totalVotes.ToString()
                                    Me.ExcelSheet.Range("C" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                    Me.ExcelSheet.Range("C" & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                    Me.ExcelSheet.Range("C" & rowNumber).Font.Bold = True
                                    If highestValueExist = False Then
                                        Me.ExcelSheet.Range("D" & highestVotes).Interior.Color = RGB(146, 208, 80)
                                    End If
                                    ' Leaves two blank rows before the next group's title row.
                                    rowNumber = rowNumber + 3

                                    ' Sheet 2 shading follows the parity of the sheet 2 row, and
                                    ' WriteSheetTwoContent picks one of two blue fills from it.
                                    Dim sheetTwoColourRow As Boolean = False
                                    If answerBreakDownColumnRowNumber Mod 2 = 0 Then
                                        sheetTwoColourRow = True
                                    End If
                                    ' answerBreakDownRowNumber is 0 only for the first group of a
                                    ' question, so lastTotalRowNumber records that question's
                                    ' first group row on sheet 2; the totals pass later sums from
                                    ' there.
                                    If answerBreakDownRowNumber = 0 Then
                                        lastTotalRowNumber = answerBreakDownColumnRowNumber
                                        answerBreakDownRowNumber = answerBreakDownRowNumber + 1
                                    End If
                                    ' Writes this group's row on sheet 2 and advances
                                    ' answerBreakDownColumnRowNumber by one.
                                    WriteSheetTwoContent(answerBreakDownColumnRowNumber, currentGroup, currentGroupWeightString, dictionaryRowData, PresentationID, currentReportSlideIndex, pickedDescriptor, sheetTwoColourRow, answerList)
                                    dictionaryRowData.Clear()
                                Next
                                ' After the last group, the cap value goes on the math sheet below
                                ' the question's group rows; this also moves lastResultRowNumber
                                ' so the next question's header starts after a blank row.
                                WriteCapRuleValueOnSheetThree(_capRuleValue, lastResultRowNumber)
                            End If
                        End If
                    End If

                    ' Once a question has written group rows, totals go in the row just below
                    ' them. E.g. groups on rows 4 to 6 put totals on row 7, and adding two makes
                    ' row 9 the next title row, leaving row 8 blank.
                    If lastTotalRowNumber <> 0 Then
                        WriteSheetTwoAnswerBreakDownTotal(lastTotalRowNumber)
                        answerBreakDownColumnRowNumber = answerBreakDownColumnRowNumber + 2
                        answerBreakDownRowNumber = 0
                    End If
                End If
            Next

            ' The cell just past the last sheet 1 block is set to an empty value before the
            ' workbook is shown.
            ExcelSheet.Range("A" & rowNumber).Value = ""
            ShowReport()
        Catch ex As Exception
            ' Any exception from the steps above is logged and swallowed, and ShowReport is
            ' skipped.
            Log.WriteMessage(" WeightedReportSummary.CreateReport - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            'Finally, enable screen updating
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage()
            Common_Functions.ReleaseObject(ExcelSheet)
            Log.WriteMessage(" WeightedReportSummary.CreateReport -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' return the adjusted vote value, limited by the cap rule value
    ''' </summary>
    ''' <param name="groupWeight"></param>
    ''' <param name="registeredVotes"></param>
    ''' <param name="capRuleValue"></param>
    ''' <returns>double</returns>
    Private Function GetAdjustedVoteValueCapped(ByVal groupWeight As Integer, ByVal registeredVotes As Integer, ByVal capRuleValue As Integer) As Double
        ' Integer / Integer in Visual Basic yields a Double, so a zero voter count gives Infinity
        ' or NaN here instead of an exception, and the registeredVotes > 0 test then returns 0.0.
        ' With a positive cap the result is the smaller of the ratio and the cap: 10 / 4 = 2.5
        ' capped at 2 returns 2.0, while a cap of 0 or less returns 2.5.
        Try
            Dim getAdjustedValue As Double = groupWeight / registeredVotes
            If registeredVotes > 0 Then
                If capRuleValue > 0 Then
                    If getAdjustedValue > capRuleValue Then
                        Return capRuleValue
                    Else
                        Return getAdjustedValue
                    End If
                Else
                    Return getAdjustedValue
                End If
            Else
                Return 0.0
            End If
        Catch ex As Exception
            ' After logging, the function reaches its end without a Return, so it yields the
            ' Double default of 0.
            Log.WriteMessage(" WeightedReportSummary.GetAdjustedVoteValueCapped - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Function

    ''' <summary>
    ''' return the value which have been calculated.
    ''' </summary>
    ''' <param name="groupWeight"></param>
    ''' <param name="registeredVotes"></param>
    ''' <returns>double</returns>
    Private Function GetAdjustedVoteValueUnCapped(ByVal groupWeight As Integer, ByVal registeredVotes As Integer) As Double
        ' Same ratio as the capped version, without the cap; the math sheet shows both side by
        ' side. E.g. weight 10 with 4 voters gives 2.5, and 0 voters give 0.0.
        Try
            Log.WriteMessage(" WeightedReportSummary.GetAdjustedVoteValueUnCapped -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim getAdjustedValue As Double = groupWeight / registeredVotes

            If registeredVotes > 0 Then
                Log.WriteMessage(" WeightedReportSummary.GetAdjustedVoteValueUnCapped -  Return 1 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return getAdjustedValue
            Else
                Log.WriteMessage(" WeightedReportSummary.GetAdjustedVoteValueUnCapped -  Return 2 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return 0.0
            End If
        Catch ex As Exception
            Log.WriteMessage(" WeightedReportSummary.GetAdjustedVoteValueUnCapped - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" WeightedReportSummary.GetAdjustedVoteValueUnCapped -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Reached only after the Catch, so a failure returns 0.0.
        Return 0.0
    End Function

    ''' <summary>
    ''' Each record on the math sheet stores the group name, registered members, registered votes, weight and adjusted results
    ''' </summary>
    ''' <param name="groupName"></param>
    ''' <param name="groupWeight"></param>
    ''' <param name="registeredMembers"></param>
    ''' <param name="registeredVotes"></param>
    ''' <param name="rowNumber"></param>
    ''' <param name="capRuleValue"></param>
    ''' <param name="rowColour"></param>
    Private Sub WriteGroupAdjustedVoteValue(ByVal groupName As String, ByVal groupWeight As Integer, ByVal registeredMembers As Integer, ByVal registeredVotes As Integer, ByRef rowNumber As Integer, ByVal capRuleValue As Integer, ByVal rowColour As Boolean)
        Try

            ' Writes one row on the math sheet, e.g. North, 12, 4, 10, 2.0000, 2.5000 for 12
            ' members, 4 voters, weight 10 and a cap of 2.
            SwitchExcelSheet(3)

            ' Keys are the column letters, so each value lands in its own column whatever order
            ' the dictionary is walked in; the integer arguments are stored as their text.
            Dim groupAdjustedVote As New Dictionary(Of String, String)

            groupAdjustedVote.Add("A", groupName)
            groupAdjustedVote.Add("B", registeredMembers)
            groupAdjustedVote.Add("C", registeredVotes)
            groupAdjustedVote.Add("D", groupWeight)
            ' Both values come from the same inputs CreateReport used for its per-vote value, so
            ' column E shows, rounded to four decimals, the value multiplied into sheet 1's
            ' adjusted results.
            Dim cappedAdjusterVote As Double = GetAdjustedVoteValueCapped(groupWeight, registeredVotes, capRuleValue)
            Dim unCappedAdjusterVote As Double = GetAdjustedVoteValueUnCapped(groupWeight, registeredVotes)
            groupAdjustedVote.Add("E", cappedAdjusterVote.ToString("F4"))
            groupAdjustedVote.Add("F", unCappedAdjusterVote.ToString("F4"))

            With ExcelSheet
                For Each _answer As KeyValuePair(Of String, String) In groupAdjustedVote

                    .Range(_answer.Key & rowNumber).Value = _answer.Value
                    .Range(_answer.Key & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                    .Range(_answer.Key & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                    ' Change color for alternate rows.
                    If (rowColour) Then
                        .Range(_answer.Key & rowNumber).Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.LightGray)
                    End If
                Next
            End With

            ' Advances the caller's math-sheet row and returns to sheet 1, which CreateReport
            ' writes to next.
            rowNumber += 1
            SwitchExcelSheet(1)
        Catch ex As Exception

            Log.WriteMessage(" WeightedReportSummary.WriteGroupAdjustedVoteValue - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' write a cap rule value on the sheet 3 
    ''' </summary>
    ''' <param name="capRuleValue"></param>
    ''' <param name="rowNumber"></param>
    Private Sub WriteCapRuleValueOnSheetThree(ByVal capRuleValue As Integer, ByRef rowNumber As Integer)
        Try
            ' Advancing once before writing leaves a blank row after the last group row, and
            ' advancing twice after it leaves another blank row before the next header. E.g.
            ' groups ending on row 4 (counter 5) put the cap on row 6 and the next header on row
            ' 8.
            SwitchExcelSheet(3)
            rowNumber += 1
            With ExcelSheet
                .Range("A" & rowNumber).Value = "Cap Rule"
                .Range("A" & rowNumber).HorizontalAlignment = Excel.Constants.xlLeft
                .Range("B" & rowNumber).Value = capRuleValue.ToString()
                .Range("B" & rowNumber).HorizontalAlignment = Excel.Constants.xlRight
            End With
            SwitchExcelSheet(1)
            rowNumber += 2
        Catch ex As Exception

            Log.WriteMessage(" WeightedReportSummary.WriteCapRuleValueOnSheetThree - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the question title and the answer header row on the answer breakdown sheet
    ''' </summary>
    ''' <param name="slideNumber"></param>
    ''' <param name="slideQuestion"></param>
    ''' <param name="headerData"></param>
    ''' <param name="rowNumber"></param>
    Private Sub WriteSheetTwoHeader(ByVal slideNumber As Integer, ByVal slideQuestion As String, ByVal headerData As List(Of String), ByRef rowNumber As Integer)
        Try
            Dim iColumnName As Integer
            Dim sColumnName As String

            Log.WriteMessage(" WeightedReportSummary.WriteSheetTwoHeader -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The title "<number>) <question>" goes in A:B merged on the current row, the column
            ' headers go two rows below it, and the counter ends on the row after the headers.
            ' E.g. starting at row 1 gives the title on 1, headers on 3 and groups from 4.
            SwitchExcelSheet(2)
            ' Columns are tracked as character codes, 65 being "A"; codes up to ASCII_Z become a
            ' single letter through Chr, and later codes go through ReturnColumnName.
            iColumnName = 65
            With ExcelSheet
                .Range("A" & rowNumber & ":" & "B" & rowNumber).Font.Bold = True
                .Range("A" & rowNumber & ":" & "B" & rowNumber).Merge()
                .Range("A" & rowNumber).Value = slideNumber.ToString() + ") " + slideQuestion
                .Range("A" & rowNumber).HorizontalAlignment = Excel.Constants.xlLeft
                .Range("A" & rowNumber).WrapText = True
            End With
            rowNumber += 2

            ' The first entry (the descriptor title) fills column A, and each later entry fills
            ' two columns, raw votes then adjusted votes: three answers give A, B/C, D/E, F/G.
            ' WriteSheetTwoContent writes values from column B in the same raw-then-adjusted
            ' pairs.
            For Each answer As String In headerData
                ' First column name is added
                If (iColumnName.Equals(&H41)) Then
                    If (iColumnName <= ASCII_Z) Then
                        sColumnName = Chr(iColumnName).ToString
                    Else
                        sColumnName = ReturnColumnName(iColumnName)
                    End If

                    'column A is added for the answer column
                    With ExcelSheet
                        'Answer Header Column
                        .Range(sColumnName & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                        .Range(sColumnName & rowNumber).Font.Bold = True
                        .Range(sColumnName & rowNumber).Value = answer
                        .Range(sColumnName & rowNumber).ColumnWidth = 15
                        .Range(sColumnName & rowNumber).WrapText = True
                        .Range(sColumnName & rowNumber).Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
                        .Range(sColumnName & rowNumber).Interior.Color = RGB(79, 129, 189)
                        .Range(sColumnName & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                        .Range(sColumnName & rowNumber).Borders.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
                        iColumnName += 1
                    End With
                ElseIf (iColumnName > &H41) Then
                    ' entry one (answer header)
                    If (iColumnName <= ASCII_Z) Then
                        sColumnName = Chr(iColumnName).ToString
                    Else
                        sColumnName = ReturnColumnName(iColumnName)
                    End If
                    With ExcelSheet
                        'Answer Header Column
                        .Range(sColumnName & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                        .Range(sColumnName & rowNumber).Font.Bold = True
                        .Range(sColumnName & rowNumber).Value = answer & "                              " + "(raw votes)"
                        .Range(sColumnName & rowNumber).ColumnWidth = 15
                        .Range(sColumnName & rowNumber).WrapText = True
                        .Range(sColumnName & rowNumber).Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
                        .Range(sColumnName & rowNumber).Interior.Color = RGB(79, 129, 189)
                        .Range(sColumnName & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                        .Range(sColumnName & rowNumber).Borders.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
                        iColumnName += 1
                    End With

                    ' entry two(answer header for the adjusted votes)
                    If (iColumnName <= ASCII_Z) Then
                        sColumnName = Chr(iColumnName).ToString
                    Else
                        sColumnName = ReturnColumnName(iColumnName)
                    End If

                    With ExcelSheet
                        'Answer Header Column
                        .Range(sColumnName & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                        .Range(sColumnName & rowNumber).Font.Bold = True
                        .Range(sColumnName & rowNumber).Value = answer & "                      " + "(adjusted votes)"
                        .Range(sColumnName & rowNumber).ColumnWidth = 15
                        .Range(sColumnName & rowNumber).WrapText = True
                        .Range(sColumnName & rowNumber).Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
                        .Range(sColumnName & rowNumber).Interior.Color = RGB(79, 129, 189)
                        .Range(sColumnName & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                        .Range(sColumnName & rowNumber).Borders.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
                        iColumnName += 1
                    End With

                End If
            Next

            ' Sheet 2 is left active here; CreateReport switches back to sheet 1 itself.
            rowNumber += 1

        Catch ex As Exception

            Log.WriteMessage(" WeightedReportSummary.WriteSheetTwoHeader - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" WeightedReportSummary.WriteSheetTwoHeader -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


    ''' <summary>
    ''' Writes one group row with the raw and adjusted votes on the answer breakdown sheet
    ''' </summary>
    ''' <param name="rowNumber"></param>
    ''' <param name="groupName"></param>
    ''' <param name="groupValue"></param>
    ''' <param name="listOfAnswerAdjustedResults"></param>
    ''' <param name="PresentationID"></param>
    ''' <param name="slideID"></param>
    ''' <param name="selectedDescriptor"></param>
    ''' <param name="rowColor"></param>
    ''' <param name="sideAnswersList"></param>
    Private Sub WriteSheetTwoContent(ByRef rowNumber As Integer, ByVal groupName As String, ByVal groupValue As String, ByVal listOfAnswerAdjustedResults As List(Of String), ByVal PresentationID As String, ByVal slideID As String, ByVal selectedDescriptor As String, ByVal rowColor As Boolean, ByVal sideAnswersList As List(Of Answer))
        Try
            Dim iColumnName As Integer
            Dim sColumnName As String
            Dim answerIndex As Integer
            Dim rawVoteNumber As Integer

            ' Writes one row for a group, with "<group>  (<weight>)" in column A followed by a raw
            ' count and an adjusted value per answer in adjacent columns from B. E.g. two answers
            ' fill B (raw 1), C (adjusted 1), D (raw 2), E (adjusted 2).
            SwitchExcelSheet(2)
            Dim sheet = ExcelSheet
            answerIndex = 0
            'add a group name in the first column
            Dim groupNameAndValue As String = String.Concat(groupName, "  (", groupValue, ")")
            ExcelSheet.Range("A" & rowNumber).Value = groupNameAndValue

            ExcelSheet.Range("A" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
            ' rowColor picks between two blue fills, and the same fill is applied to every cell of
            ' the row.
            If rowColor Then
                ExcelSheet.Range("A" & rowNumber).Interior.Color = RGB(184, 204, 228)
            Else
                ExcelSheet.Range("A" & rowNumber).Interior.Color = RGB(220, 230, 241)
            End If
            'add the votes from the second column

            iColumnName = 66
            rawVoteNumber = 0
            For Each answer As String In listOfAnswerAdjustedResults

                If (iColumnName <= ASCII_Z) Then
                    sColumnName = Chr(iColumnName).ToString
                Else
                    sColumnName = ReturnColumnName(iColumnName)
                End If

                ' Raw counts come from getRawVotes for each answer, with answerIndex as the
                ' zero-based answer position, so the response list and member table are read again
                ' for every cell.
                rawVoteNumber = getRawVotes(slideID, selectedDescriptor, PresentationID, groupName, answerIndex, sideAnswersList)

                answerIndex += 1
                With sheet
                    .Range(sColumnName & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                    .Range(sColumnName & rowNumber).Value = rawVoteNumber
                    If rowColor Then
                        .Range(sColumnName & rowNumber).Interior.Color = RGB(184, 204, 228)
                    Else
                        .Range(sColumnName & rowNumber).Interior.Color = RGB(220, 230, 241)
                    End If
                    .Range(sColumnName & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                    .Range(sColumnName & rowNumber).Borders.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
                    iColumnName += 1

                    If (iColumnName <= ASCII_Z) Then
                        sColumnName = Chr(iColumnName).ToString
                    Else
                        sColumnName = ReturnColumnName(iColumnName)
                    End If

                    .Range(sColumnName & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                    .Range(sColumnName & rowNumber).Value = answer
                    If rowColor Then
                        .Range(sColumnName & rowNumber).Interior.Color = RGB(184, 204, 228)
                    Else
                        .Range(sColumnName & rowNumber).Interior.Color = RGB(220, 230, 241)
                    End If
                    .Range(sColumnName & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                    .Range(sColumnName & rowNumber).Borders.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
                    iColumnName += 1
                End With
            Next
            sheet = Nothing
            ' Advances the caller's sheet 2 row by one and returns to sheet 1.
            rowNumber += 1
            SwitchExcelSheet(1)
        Catch ex As Exception
            Log.WriteMessage(" WeightedReportSummary.WriteSheetTwoContent - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Counts the responses to the slide's question whose answer code is AnswerCountInteger + 1 and
    ''' whose keypad belongs to a member with the given group value in the selectedDescriptor
    ''' column; membership here is read from the KeypadSerialNumber column by name.
    ''' </summary>
    Private Function getRawVotes(ByVal slideID As String, ByVal selectedDescriptor As String, ByVal PresentationID As String, ByVal groupName As String, ByVal AnswerCountInteger As Integer, ByVal sideAnswersList As List(Of Answer)) As Integer

        Dim currentSlideIndex As String
        Dim rawVotesInteger As Integer = 0
        Dim TeamMembersDataTable As DataTable = Nothing
        Dim KeyPadSerialNumberList As New List(Of String)

        Try
            Log.WriteMessage(" WeightedReportSummary.getRawVotes -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Looks the question up again from slideID, re-fetches its responses and overwrites
            ' ResponseCountInteger with their count; if the question is not found, the member
            ' access throws, the Catch logs it and 0 is returned.
            Dim RespnseAnswerList As List(Of ResponseSlide) = Common_Functions.GetSlideResponses(Common_Functions.GetQuestion(slideID, PresentationID).slideID, PresentationID)
            currentSlideIndex = PresentationID & "_TeamMembersDataTable"
            ResponseCountInteger = RespnseAnswerList.Count()


            'Get the table in which Keypad info stored
            Dim MemberTable As DataTable = GlobalDataSet.Tables(currentSlideIndex)

            Common_Functions.FetchDataTableFromGlobalDataSet(TeamMembersDataTable, MemberTable)

            ' Collects the keypad serials of members whose descriptor value, compared as text,
            ' matches the group.
            For Each dataRecord As Object In TeamMembersDataTable.Rows
                If dataRecord(selectedDescriptor).ToString.Equals(groupName.ToString()) Then
                    KeyPadSerialNumberList.Add(dataRecord("KeypadSerialNumber").ToString)
                Else
                    Continue For
                End If
            Next

            ' The filter below depends only on AnswerCountInteger, not on the loop's answer, so
            ' each pass computes the same count and the last one is returned. The loop ends at the
            ' first answer with empty text, and if that is the first answer the result stays 0.
            For Each answer As Answer In sideAnswersList
                If String.IsNullOrEmpty(answer.answerText) Then
                    Exit For
                End If

                Dim data As List(Of ResponseSlide) = (From _response As ResponseSlide In RespnseAnswerList
                                                    Where (_response.responseAnswer.Equals((AnswerCountInteger + 1).ToString,
                                                    StringComparison.OrdinalIgnoreCase))
                                                    Select _response).ToList()

                Dim groupData As New List(Of ResponseSlide)
                For Each record As ResponseSlide In data
                    If (KeyPadSerialNumberList.Contains(record.keyPadSerialNumber)) Then
                        groupData.Add(record)
                    End If
                Next

                If Not IsNothing(TeamMembersDataTable) Then
                    ' With no responses to the slide at all, the count stays 0.
                    If (ResponseCountInteger = 0) Then


                    Else
                        rawVotesInteger = CType(groupData.Count.ToString(), Integer)
                    End If
                End If
            Next
        Catch ex As Exception

            Log.WriteMessage(" WeightedReportSummary.getRawVotes - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try

        Log.WriteMessage(" WeightedReportSummary.getRawVotes -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return rawVotesInteger

    End Function

    ''' <summary>
    ''' header of the math sheet, which holds the registered members, votes, weight and adjusted results of each group.
    ''' </summary>
    ''' <param name="rowNumber"></param>
    ''' <param name="descriptorValue"></param>
    Private Sub WriteSheetThreeHeader(ByRef rowNumber As Integer, ByVal descriptorValue As String)
        Try
            Log.WriteMessage(" WeightedReportSummary.WriteSheetThreeHeader -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Writes the math sheet header on the current row: descriptor name, Registered, Voted,
            ' Weight and the capped and uncapped adjusted columns in A to F, white on black, 30
            ' high and 15 wide, with only E and F wrapping. The counter then moves to the first
            ' group row.
            SwitchExcelSheet(3)
            Dim groupAnswer As New Dictionary(Of String, String)
            'column A is added for the descriptor column
            groupAnswer.Add("A", descriptorValue)
            groupAnswer.Add("B", "Registered")
            groupAnswer.Add("C", "Voted")
            groupAnswer.Add("D", "Weight")
            groupAnswer.Add("E", "Adjusted Votes (Capped)")
            groupAnswer.Add("F", "Adjusted Votes (Uncapped)")

            With ExcelSheet
                For Each _answer As KeyValuePair(Of String, String) In groupAnswer
                    .Range(_answer.Key & rowNumber).VerticalAlignment = Excel.Constants.xlCenter
                    .Range(_answer.Key & rowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                    .Range(_answer.Key & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                    .Range(_answer.Key & rowNumber).Font.Bold = True
                    .Range(_answer.Key & rowNumber).Value = _answer.Value
                    .Range(_answer.Key & rowNumber).ColumnWidth = 15
                    .Range(_answer.Key & rowNumber).RowHeight = 30
                    .Range(_answer.Key & rowNumber).Font.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.White)
                    .Range(_answer.Key & rowNumber).Interior.Color = System.Drawing.ColorTranslator.ToOle(Drawing.Color.Black)
                    If _answer.Key.Equals("E") OrElse _answer.Key.Equals("F") Then
                        .Range(_answer.Key & rowNumber).WrapText = True
                    End If
                Next
            End With

            SwitchExcelSheet(1)
            rowNumber += 1
        Catch ex As Exception

            Log.WriteMessage(" WeightedReportSummary.WriteSheetThreeHeader - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" WeightedReportSummary.WriteSheetThreeHeader -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Those total of group breakdown are calculated 
    ''' </summary>
    ''' <param name="rowNumber"></param>
    Private Sub WriteSheetTwoAnswerBreakDownTotal(ByRef rowNumber As Integer)
        Try
            Dim needSuperSumTotal As Boolean = False

            Dim initialRowNumber As Integer
            Dim iColumnName As Integer
            Dim sColumnName As String

            ' Starting at the question's first group row, each column from A rightwards that has a
            ' value there gets a total: the inner loop walks down to the first empty cell and
            ' writes =SUM from the first group row to the row above it. E.g. groups on rows 4 to 6
            ' put =SUM(B4:B6) in B7.
            SwitchExcelSheet(2)

            needSuperSumTotal = True
            initialRowNumber = rowNumber
            iColumnName = 65

            With ExcelSheet
                Do

                    If (iColumnName <= ASCII_Z) Then
                        sColumnName = Chr(iColumnName).ToString
                    Else
                        sColumnName = ReturnColumnName(iColumnName)
                    End If


                    ' The scan across columns stops at the first column whose cell on the first
                    ' group row is empty.
                    If String.IsNullOrEmpty(.Range(sColumnName & rowNumber).Value) Then
                        Exit Do
                    End If

                    Do
                        If String.IsNullOrEmpty(.Range(sColumnName & rowNumber).Value) Then
                            Exit Do
                        Else
                            rowNumber += 1
                        End If
                    Loop

                    ' needSuperSumTotal is always True here, so "Total" is written into column A
                    ' on every column pass; the pass for column A itself overwrites it with its
                    ' own SUM, and the next pass writes "Total" back.
                    If needSuperSumTotal Then
                        .Range("A" & rowNumber).Value = "Total"
                        .Range("A" & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                        .Range("A" & rowNumber).Font.Bold = True
                    End If

                    .Range(sColumnName & rowNumber).Value = "=SUM(" & sColumnName & initialRowNumber & ":" & sColumnName & CStr(rowNumber - 1) & ")"
                    .Range(sColumnName & rowNumber).Font.Bold = True
                    .Range(sColumnName & rowNumber).HorizontalAlignment = Excel.Constants.xlCenter

                    iColumnName += 1

                    ' rowNumber is reset to the first group row for the next column, so the
                    ' caller's variable ends where it started.
                    rowNumber = initialRowNumber

                Loop
            End With

            SwitchExcelSheet(1)
        Catch ex As Exception

            Log.WriteMessage(" WeightedReportSummary.WriteSheetTwoAnswerBreakDownTotal - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Continues the single-letter scheme past the last letter code: &amp;H5B maps to AA and each
    ''' following code to the next column, up to &amp;H7E for BJ, so the column number is the code
    ''' minus 64, as with "A" being 65. Any other code returns an empty string.
    ''' </summary>
    Private Function ReturnColumnName(ByVal ascii As Integer) As String
        Dim sColumnName As String = String.Empty
        Try

            Log.WriteMessage(" WeightedReportSummary.ReturnColumnName -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If ascii = &H5B Then
                sColumnName = "AA"
            ElseIf ascii = &H5C Then
                sColumnName = "AB"
            ElseIf ascii = &H5D Then
                sColumnName = "AC"
            ElseIf ascii = &H5E Then
                sColumnName = "AD"
            ElseIf ascii = &H5F Then
                sColumnName = "AE"
            ElseIf ascii = &H60 Then
                sColumnName = "AF"
            ElseIf ascii = &H61 Then
                sColumnName = "AG"
            ElseIf ascii = &H62 Then
                sColumnName = "AH"
            ElseIf ascii = &H63 Then
                sColumnName = "AI"
            ElseIf ascii = &H64 Then
                sColumnName = "AJ"
            ElseIf ascii = &H65 Then
                sColumnName = "AK"
            ElseIf ascii = &H66 Then
                sColumnName = "AL"
            ElseIf ascii = &H67 Then
                sColumnName = "AM"
            ElseIf ascii = &H68 Then
                sColumnName = "AN"
            ElseIf ascii = &H69 Then
                sColumnName = "AO"
            ElseIf ascii = &H6A Then
                sColumnName = "AP"
            ElseIf ascii = &H6B Then
                sColumnName = "AQ"
            ElseIf ascii = &H6C Then
                sColumnName = "AR"
            ElseIf ascii = &H6D Then
                sColumnName = "AS"
            ElseIf ascii = &H6E Then
                sColumnName = "AT"
            ElseIf ascii = &H6F Then
                sColumnName = "AU"
            ElseIf ascii = &H70 Then
                sColumnName = "AV"
            ElseIf ascii = &H71 Then
                sColumnName = "AW"
            ElseIf ascii = &H72 Then
                sColumnName = "AX"
            ElseIf ascii = &H73 Then
                sColumnName = "AY"
            ElseIf ascii = &H74 Then
                sColumnName = "AZ"
            ElseIf ascii = &H75 Then
                sColumnName = "BA"
            ElseIf ascii = &H76 Then
                sColumnName = "BB"
            ElseIf ascii = &H77 Then
                sColumnName = "BC"
            ElseIf ascii = &H78 Then
                sColumnName = "BD"
            ElseIf ascii = &H79 Then
                sColumnName = "BE"
            ElseIf ascii = &H7A Then
                sColumnName = "BF"
            ElseIf ascii = &H7B Then
                sColumnName = "BG"
            ElseIf ascii = &H7C Then
                sColumnName = "BH"
            ElseIf ascii = &H7D Then
                sColumnName = "BI"
            ElseIf ascii = &H7E Then
                sColumnName = "BJ"
            End If

        Catch ex As Exception
            Log.WriteMessage(" WeightedReportSummary.ReturnColumnName - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" WeightedReportSummary.ReturnColumnName -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return sColumnName
    End Function
End Class
