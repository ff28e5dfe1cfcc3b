' Builds an Excel "Result By Question" report from the active PowerPoint presentation. For each
' slide whose SlideID tag maps to a question, it writes a block with a numbered title, a row of
' percentage and count per answer, a totals row and a comments box, and places a pie chart of the
' counts beside the block. CreateReport drives the flow: team member data, a response check and
' two dialogs, then page setup, then a walk over the slides in order. For ranking slides,
' CalcualteRankingResponses first expands multi-pick answers into extra entries in the same
' response list, and SetDataLabels adjusts label placement after each chart. The row cursor and
' the question number carry over from one slide to the next, so each block starts below the
' previous one.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Collections.Generic
Imports Microsoft.VisualBasic

Public Class QuestionReport
    Inherits ReportClass

    Dim ExcelSheet1 As Excel.Worksheet

    ''' <summary>
    ''' Initializes a new instance of the <see cref="QuestionReport"/> class.
    ''' </summary>
    Public Sub New()

        _reportTitle = "Result By Question"

    End Sub

    ''' <summary>
    ''' Creates the report.
    ''' </summary>
    ''' <param name="PresentationID">The presentation ID.</param>
    ''' <param name="PresentationNameString">The presentation name string.</param>
    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)
        Try

            ' The start and end messages bracket the whole run; the matching end message is
            ' written in the Finally block, so it is logged even after an early exit or an error.
            CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            Dim ExcelRowIndex As Integer
            Dim JIndex As Integer
            Dim ChartStartRowIndex As Integer
            Dim ExcelRowIndex2 As Integer
            Dim chartEndRowIndex As Integer
            Dim Questionposition As Integer = 1
            Dim SlideID As String
            Dim percentageDecimalPlaces As Integer
            Dim NumericFormat As String = String.Empty
            Dim TeamMemberTable As DataTable = Nothing
            Dim viewBy As String = "# of Responses"
            Dim ResponderTable As DataTable
            Dim ResponderTableName As String

            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            _presentationNameString = PresentationNameString

            ResponderTableName = PresentationID & "_TeamMembersDataTable"
            ResponderTable = GlobalDataSet.Tables(ResponderTableName)
            ' TeamMemberTable starts as Nothing and is passed with the responder table looked up
            ' by the "<PresentationID>_TeamMembersDataTable" name. Whether it is still Nothing
            ' afterwards decides which divisor the "# of Keypads" percentages use further down.
            FetchDataTableFromGlobalDataSet(TeamMemberTable, ResponderTable)

            'Check for Responses
            If Not CheckResponseCount() Then
                ' Exit Sub inside the outer Try still runs the Finally block, so screen updating,
                ' the wait message and the sheet release are handled on every early exit.
                Exit Sub
            End If

            'Shows the thumbnail popup
            '*************************************************************************
            Dim oThumbImage As New ThumbnailImage
            ' Cancelling the thumbnail dialog ends the report before any worksheet is created.
            DialogResultObject = oThumbImage.ShowDialog()

            If DialogResultObject = DialogResult.Cancel Then
                Exit Sub
            End If
            '*************************************************************************

            'Shows the formatting options in a popup and asks the user to set margins and orientaions
            '*************************************************************************
            If Not ShowReportFormats() Then
                ' A False result from the format dialog also stops here, before the wait message
                ' and the worksheet.
                Exit Sub
            End If
            '*************************************************************************

            ShowWaitMessage()

            'Shows the excel worksheet
            CreateExcelSheet()

            ' Page setup is best effort: the empty Catch lets the report continue without headers,
            ' footers or the logo if any of these calls fails.
            Try
                ' turn off screen update
                ExcelSheet.Application.ScreenUpdating = False

                ' set margins and text
                With ExcelSheet.PageSetup
                    .LeftMargin = ExcelApplication.InchesToPoints(0.75)
                    .RightMargin = ExcelApplication.InchesToPoints(0.75)
                    .TopMargin = ExcelApplication.InchesToPoints(1.25)
                    .BottomMargin = ExcelApplication.InchesToPoints(0.75)
                    .HeaderMargin = ExcelApplication.InchesToPoints(0.25)
                    .FooterMargin = ExcelApplication.InchesToPoints(0.3)
                    .CenterVertically = True
                    .CenterHorizontally = True
                    .LeftHeader = "Client: " & My.Resources.leftHeaderClient & ControlChars.Lf & "Event: " & My.Resources.leftHeaderEvent & ControlChars.Lf & "Location: " & My.Resources.leftHeaderLocation & ControlChars.Lf & "Date:"
                    .LeftFooter = My.Resources.leftFooterPhone & ControlChars.Lf & My.Resources.leftFooterEmail
                    .CenterFooter = My.Resources.centerFooter
                    ' "&P" and "&N" are Excel header and footer codes for the current page number
                    ' and the total page count.
                    .RightFooter = "Page &P of &N"
                End With

                ' add logo to header
                With ExcelSheet.PageSetup.RightHeaderPicture
                    ' The logo path comes from resources when that file exists; otherwise the
                    ' default image in the images folder is used. That default path is not checked
                    ' before it is assigned.
                    If System.IO.File.Exists(My.Resources.rightHeader) Then
                        .Filename = My.Resources.rightHeader
                    Else
                        'Set default image path to that of Appdata folders ImagesPath
                        Dim DefaultImagePath As String = System.IO.Path.Combine(ImagesPathString, "RightHeader.PNG")
                        .Filename = DefaultImagePath
                    End If
                    .Height = 120.0
                    .Width = 230.0
                End With

                ' "&G" tells Excel to draw the RightHeaderPicture set above in the right header
                ' section.
                ExcelSheet.PageSetup.RightHeader = "&G"
                ExcelSheet.PageSetup.Zoom = 100
            Catch ex As Exception

            End Try

            ' default to normal view
            ExcelApplication.ActiveWindow.View = Excel.XlWindowView.xlNormalView
            ExcelSheet.DisplayPageBreaks = True

            Try
                ' Any layout value other than "VERTICAL" gives landscape. Portrait is also
                ' squeezed to one page wide. The orientation chosen here later decides how many
                ' question blocks go on each page.
                If CommonVariableDeclaration.ExcelReportLayout = "VERTICAL" Then
                    ExcelSheet.PageSetup.Orientation = Excel.XlPageOrientation.xlPortrait
                    ExcelSheet.PageSetup.FitToPagesWide = 1
                Else
                    ExcelSheet.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape
                End If
            Catch ex As Exception

            End Try

            ' Question blocks start at row 7, leaving the rows above free.
            ExcelRowIndex = 7
            Dim groupIndex As Integer = PowerPointApplicationObject.ActivePresentation.Slides.Count

            ' Slides are visited in presentation order, so the question numbers in the report
            ' follow slide order.
            For SlideIndex = 1 To groupIndex

                SlideID = PowerPointApplicationObject.ActivePresentation.Slides(SlideIndex).Tags("SlideID").ToString
                ' Slides with an empty SlideID tag, and slides whose ID yields no question,
                ' produce no block and do not advance Questionposition. The numbering therefore
                ' counts only reported questions.
                If SlideID <> "" Then

                    Dim ResponseQuestion As Question
                    ResponseQuestion = Common_Functions.GetQuestion(SlideID, PresentationID)
                    If ResponseQuestion IsNot Nothing Then
                        Dim questionTextString As String = ""
                        Dim questionNumberString As String = ""

                        Try
                            ' A manual page break goes before every second question in landscape
                            ' and every third in portrait. For example, in landscape
                            ' Questionposition 3 gives (3-1) Mod 2 = 0, so question 3 starts page
                            ' two; in portrait the breaks come before questions 4, 7 and 10.
                            If ExcelSheet.PageSetup.Orientation = Microsoft.Office.Interop.Excel.XlPageOrientation.xlLandscape Then
                                If Questionposition <> 1 And ((Questionposition - 1) Mod 2) = 0 Then
                                    ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & ExcelRowIndex))

                                End If
                            Else
                                If Questionposition <> 1 And ((Questionposition - 1) Mod 3) = 0 Then
                                    ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & ExcelRowIndex))
                                End If
                            End If

                        Catch ex As Exception
                            MessageBox.Show(ex.Message & ControlChars.CrLf & ex.StackTrace, APPLICATION_NAME)
                            If Questionposition <> 1 And ((Questionposition - 1) Mod 2) = 0 Then
                                ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & ExcelRowIndex))

                            Else
                                If Questionposition <> 1 And ((Questionposition - 1) Mod 3) = 0 Then
                                    ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & ExcelRowIndex))
                                End If
                            End If
                        End Try

                        questionTextString = ResponseQuestion.questionText

                        questionNumberString = Questionposition.ToString & ") "

                        ' Block layout, traced for a question starting at row 7 with three
                        ' answers: title in A7:D7; "Responses" over B8:C8 and "Answer Options"
                        ' over D8:D9; "(Percent)" and "(Count)" in row 9; answers in rows 10 to
                        ' 12; totals in row 13; comments in D13:D15. The next title lands on row
                        ' 17.
                        With ExcelSheet.Range("A" & ExcelRowIndex & ":D" & ExcelRowIndex)
                            .Merge()
                            .Font.Bold = True
                            .Value = questionNumberString & questionTextString
                        End With
                        ExcelRowIndex = ExcelRowIndex + 1
                        ' ChartStartRowIndex marks the header row, so the chart's top edge lines
                        ' up with the "Responses" header rather than the title.
                        ChartStartRowIndex = ExcelRowIndex

                        With ExcelSheet
                            .Range("B" & ExcelRowIndex & ":C" & ExcelRowIndex).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)
                            .Range("B" & ExcelRowIndex & ":C" & ExcelRowIndex).Merge()
                            .Range("B" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlCenter
                            .Range("B" & ExcelRowIndex).Font.Bold = True
                            .Range("B" & ExcelRowIndex).Value = "Responses"

                            .Range("D" & ExcelRowIndex & ":D" & ExcelRowIndex + 1).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)
                            .Range("D" & ExcelRowIndex & ":D" & ExcelRowIndex + 1).Merge()
                            .Range("D" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlCenter
                            .Range("D" & ExcelRowIndex).Font.Bold = True
                            .Range("D" & ExcelRowIndex).Value = "Answer Options"
                        End With

                        ExcelRowIndex = ExcelRowIndex + 1

                        With ExcelSheet
                            .Range("B" & ExcelRowIndex).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)
                            .Range("B" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlCenter
                            .Range("B" & ExcelRowIndex).Font.Bold = True
                            .Range("B" & ExcelRowIndex).Value = "(Percent)"

                            .Range("C" & ExcelRowIndex).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)
                            .Range("C" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlCenter
                            .Range("C" & ExcelRowIndex).Font.Bold = True
                            .Range("C" & ExcelRowIndex).Value = "(Count)"
                        End With

                        ExcelRowIndex = ExcelRowIndex + 1

                        JIndex = 0
                        ' ExcelRowIndex2 keeps the first answer row. It bounds the data border,
                        ' the percentage sum and the chart source range.
                        ExcelRowIndex2 = ExcelRowIndex

                        'Retrieving slide settings
                        publicFunctionObject = GetPublicFunctionObject()
                        percentageDecimalPlaces = publicFunctionObject.GetSettingValue(ResponseQuestion.slideID, "PercentageDecimalPlaces")
                        NumericFormat = publicFunctionObject.GetDecimalPlacesString(percentageDecimalPlaces)
                        ' The divisor mode is read again for each slide, so the default "# of
                        ' Responses" only matters until the first slide's setting replaces it.
                        viewBy = publicFunctionObject.GetSettingValue(ResponseQuestion.slideID, "multipleResponseDivisor")

                        'Retrieving answerList
                        Dim answerList As List(Of Answer) = Common_Functions.GetAnswerList(ResponseQuestion.slideID, PresentationID)

                        'Retrieving Slide Responses
                        Dim SlideResponses As List(Of ResponseSlide) = Common_Functions.GetSlideResponses(ResponseQuestion.slideID, PresentationID)

                        Dim responsesCount As Integer
                        ' Ranking slides count one response per ranked pick, through
                        ' CalcualteRankingResponses, which also appends the split picks to
                        ' SlideResponses. Other slides count one per response entry.
                        If PowerPointApplicationObject.ActivePresentation.Slides(SlideIndex).Tags("SlideName").Equals("RankingSlide") Then
                            responsesCount = CalcualteRankingResponses(SlideResponses)
                        Else
                            responsesCount = SlideResponses.Count
                        End If

                        ' Inserting answer list and responses
                        For Each answer As Answer In answerList

                            ' Answers are matched by position, not by text. The answer at
                            ' zero-based position JIndex matches responses whose responseAnswer
                            ' equals JIndex + 1 as a string, case-insensitively. For example, the
                            ' third answer counts responses of "3". Responses with no answer never
                            ' match.
                            Dim result = SlideResponses.FindAll(Function(s) s.responseAnswer IsNot Nothing AndAlso s.responseAnswer.Equals((JIndex + 1).ToString, StringComparison.OrdinalIgnoreCase))

                            ' resultList is typed Object, so its Count is resolved late bound at
                            ' run time.
                            Dim resultList As Object = Nothing
                            If result IsNot Nothing Then
                                resultList = result.ToList
                                ' With "# of Keypads" the divisor is the team member row count, or
                                ' 5.0 when no team member table is present. For example, 2 matches
                                ' out of 8 members with 1 decimal place gives "25.0%". Any other
                                ' mode divides by responsesCount.
                                If viewBy.Equals("# of Keypads") Then
                                    If IsNothing(TeamMemberTable) Then
                                        ExcelSheet.Range("B" & ExcelRowIndex).Value =
                                            FormatPercent((CInt(resultList.Count) / 5.0), percentageDecimalPlaces)
                                    Else
                                        ExcelSheet.Range("B" & ExcelRowIndex).Value =
                                            FormatPercent((CInt(resultList.Count) / TeamMemberTable.Rows.Count), percentageDecimalPlaces)
                                    End If
                                Else
                                    ' A zero response count writes "0%" directly instead of
                                    ' dividing by zero.
                                    If responsesCount = 0 Then
                                        ExcelSheet.Range("B" & ExcelRowIndex).Value = "0%"
                                    Else
                                        ExcelSheet.Range("B" & ExcelRowIndex).Value =
                                            FormatPercent((CInt(resultList.Count) / responsesCount), percentageDecimalPlaces)
                                    End If
                                End If

                                ExcelSheet.Range("B" & ExcelRowIndex).NumberFormat = NumericFormat
                                ExcelSheet.Range("B" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlCenter


                                'Replace an undefined percentage with 0%
                                If ExcelSheet.Range("B" & ExcelRowIndex).Value.Equals("NaN%".ToString) Then
                                    ExcelSheet.Range("B" & ExcelRowIndex).Value = "0%"
                                End If

                                If Not IsNumeric(resultList.Count) Then
                                    ExcelSheet.Range("C" & ExcelRowIndex).NumberFormat = "@"
                                End If
                                ExcelSheet.Range("C" & ExcelRowIndex).Value = resultList.Count.ToString
                                ExcelSheet.Range("C" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlCenter


                                ' Text format is applied to answer cells whose text is not
                                ' numeric, so Excel keeps the label as written.
                                If Not IsNumeric(answer.answerText) Then
                                    ExcelSheet.Range("D" & ExcelRowIndex).NumberFormat = "@"
                                End If

                                ' The answer label repeats the position used for matching, for
                                ' example "2) Agree" for the second answer.
                                ExcelSheet.Range("D" & ExcelRowIndex).Value = (JIndex + 1).ToString & ") " & answer.answerText
                                ExcelSheet.Range("D" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlLeft

                                'TextWrap for Answers
                                ExcelSheet.Range("D" & ExcelRowIndex).ColumnWidth = 45
                                ' Column D is fixed at width 45 with wrapping, so long answer text
                                ' grows the row height instead of spilling into the chart columns.
                                ExcelSheet.Range("D" & ExcelRowIndex).EntireColumn.WrapText = True

                                ' JIndex advances for every answer, because FindAll returns a
                                ' list, possibly empty, rather than Nothing. The position
                                ' numbering therefore stays in step with answerList.
                                JIndex = JIndex + 1
                                ExcelRowIndex = ExcelRowIndex + 1
                            End If

                        Next


                        ' reset JIndex
                        JIndex = 0

                        ' end of range containing data
                        chartEndRowIndex = ExcelRowIndex - 1

                        ExcelSheet.Range("B" & ExcelRowIndex2 & ":D" & chartEndRowIndex).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)

                        With ExcelSheet
                            .Range("A" & ExcelRowIndex).Font.Bold = True
                            .Range("A" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlCenter
                            .Range("A" & ExcelRowIndex).Value = "Totals"
                            .Range("B" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlCenter
                        End With

                        Dim percNumbers As Double

                        ' The totals percentage sums the values Excel holds in column B for the
                        ' answer rows. percNumbers is reset to 0 after use so the next question
                        ' starts from zero.
                        For y As Integer = ExcelRowIndex2 To chartEndRowIndex
                            percNumbers = percNumbers + ExcelSheet.Range("B" & y).Value
                        Next

                        With ExcelSheet
                            .Range("B" & ExcelRowIndex).NumberFormat = NumericFormat
                            ' Math.Round rounds the sum to a whole number before formatting. For
                            ' example, three cells of 0.333 sum to 0.999, which rounds to 1 and
                            ' shows as "100%"; a sum of 0.4 rounds to 0 and shows as "0%".
                            .Range("B" & ExcelRowIndex).Value = FormatPercent(Math.Round(percNumbers), percentageDecimalPlaces)
                            percNumbers = 0
                            .Range("C" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlCenter
                            ' The totals count is responsesCount, which for ranking slides is the
                            ' number of ranked picks rather than the number of respondents.
                            .Range("C" & ExcelRowIndex).Value = responsesCount.ToString
                            responsesCount = 0
                            .Range("B" & ExcelRowIndex2 & ":D" & ExcelRowIndex).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)
                            .Range("C" & ExcelRowIndex2 & ":C" & ExcelRowIndex).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)

                            .Range("D" & ExcelRowIndex).Value = "Comments:"
                            .Range("D" & ExcelRowIndex).HorizontalAlignment = Excel.Constants.xlLeft
                            .Range("D" & ExcelRowIndex).VerticalAlignment = Excel.Constants.xlTop
                            .Range("D" & ExcelRowIndex).Font.Bold = True
                            'TextWrap for Comments
                            .Range("D" & ExcelRowIndex).ColumnWidth = 45
                            .Range("D" & ExcelRowIndex).EntireColumn.WrapText = True
                            ' The comments box spans the totals row and the two rows below it.
                            ' This is why the row cursor later jumps 4 rows to leave a blank row
                            ' before the next title.
                            .Range("D" & ExcelRowIndex & ":D" & ExcelRowIndex + 2).Merge()
                            .Range("D" & ExcelRowIndex).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)
                            .Range("D" & ExcelRowIndex + 1).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)
                            .Range("D" & ExcelRowIndex + 2).BorderAround(Weight:=Excel.XlBorderWeight.xlThin, ColorIndex:=Excel.XlColorIndex.xlColorIndexAutomatic)
                        End With

                        Dim ChartRange As Excel.Range

                        ChartRange = ExcelSheet.Range("F" & ChartStartRowIndex, "I" & ExcelRowIndex)

                        Dim ChartTopInteger As Integer = ChartRange.Top
                        Dim ChartLeftInteger As Integer = ChartRange.Left
                        Dim ChartHeightInteger As Integer
                        Dim ChartWidthInteger As Integer

                        ' For the four listed officeVersion values the chart takes exactly the
                        ' size and position of that range, in points converted to Integer. For any
                        ' other value the width is 40 points wider, and the height comes from the
                        ' Select Case below.
                        If CommonVariableDeclaration.officeVersion = "12.0" OrElse CommonVariableDeclaration.officeVersion = "14.0" OrElse CommonVariableDeclaration.officeVersion = "15.0" OrElse CommonVariableDeclaration.officeVersion = "16.0" Then
                            ChartTopInteger = ChartRange.Top
                            ChartLeftInteger = ChartRange.Left
                            ChartHeightInteger = ChartRange.Height
                            ChartWidthInteger = ChartRange.Width

                            CommonVariableDeclaration.Log.WriteMessage("CHART FOR OFC 2007 " & "QuestionTextString= " & questionTextString & "  : ChartTopInteger= " & ChartTopInteger & ", ChartLeftInteger=" & ChartLeftInteger & ", ChartHeightInteger=" & ChartHeightInteger & ", ChartWidthInteger=" & ChartWidthInteger, TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

                        Else

                            ChartWidthInteger = ChartRange.Width + 40
                            Select Case JIndex
                                Case 1
                                    ChartHeightInteger = ChartRange.Height + 40
                                Case 2
                                    ChartHeightInteger = ChartRange.Height + 40
                                Case 3
                                    ChartHeightInteger = ChartRange.Height + 30
                                Case 4
                                    ChartHeightInteger = ChartRange.Height + 28
                                Case 5
                                    ChartHeightInteger = ChartRange.Height + 26
                                Case 6
                                    ChartHeightInteger = ChartRange.Height + 24
                                Case 7
                                    ChartHeightInteger = ChartRange.Height + 22
                                Case 8
                                    ChartHeightInteger = ChartRange.Height + 20
                                Case 9
                                    ChartHeightInteger = ChartRange.Height + 18
                                Case 10
                                    ChartHeightInteger = ChartRange.Height + 16
                            End Select

                            CommonVariableDeclaration.Log.WriteMessage("CHART FOR OFC 2003 " & "QuestionTextString= " & questionTextString & "  : ChartTopInteger= " & ChartTopInteger & ", ChartLeftInteger=" & ChartLeftInteger & ", ChartHeightInteger=" & ChartHeightInteger & ", ChartWidthInteger=" & ChartWidthInteger, TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                        End If

                        ChartRange = Nothing

                        ' ChartObjects.Add takes left, top, width and height in that order, so the
                        ' chart is anchored at the range's top-left corner.
                        Dim ExcelChartObject As Excel.ChartObject = CType(ExcelSheet.ChartObjects, Excel.ChartObjects).Add(ChartLeftInteger, ChartTopInteger, ChartWidthInteger, ChartHeightInteger)
                        Dim Excelchart As Excel.Chart = ExcelChartObject.Chart

                        ExcelChartObject.RoundedCorners = True

                        With Excelchart
                            ' The pie is built from the count column only (C), one slice per
                            ' answer row. The "Totals" row is left out so it does not become a
                            ' slice.
                            ChartRange = ExcelSheet.Range("C" & ExcelRowIndex2, "C" & chartEndRowIndex)
                            .ChartType = Excel.XlChartType.xlPie
                            .SetSourceData(ChartRange, Excel.XlRowCol.xlColumns)
                            .HasLegend = True
                            .Legend.Position = Excel.XlLegendPosition.xlLegendPositionLeft
                        End With

                        With Excelchart
                            ' Labels show each slice's share of the pie, computed by Excel from
                            ' the counts. They can differ from column B when the divisor is the
                            ' keypad count.
                            .SeriesCollection(1).ApplyDataLabels(Type:=Excel.XlDataLabelsType.xlDataLabelsShowPercent)
                        End With

                        ' SetDataLabels must run after ApplyDataLabels, because it moves the
                        ' labels that call creates.
                        SetDataLabels(SlideID, PresentationID, SlideResponses, Excelchart)

                        ' Moves past the totals row, the two further comment rows and one blank
                        ' row, to the next title row.
                        ExcelRowIndex = ExcelRowIndex + 4
                        Questionposition = Questionposition + 1
                    End If

                End If
            Next

            ShowReport()

        Catch ex1 As Exception
            ' Errors anywhere in the build are only logged, and ShowReport is skipped. The Finally
            ' block below still runs.
            CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.CreateReport - Exception: " & ex1.Message & "    Details: " & ex1.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Exit Sub

        Finally

            ' Screen updating is switched back on only when the Excel output option is selected.
            If ReportFormatObject.ExcelRadioButton.Checked Then
                ExcelSheet.Application.ScreenUpdating = True
            End If

            'Closes the wait message
            EndWaitMessage()
            ' The sheet is released on every exit path, including the early exits taken before
            ' CreateExcelSheet ran.
            ReleaseObject(ExcelSheet)
            CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.CreateReport -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the data labels.
    ''' </summary>
    ''' <param name="slideID">The slide ID.</param>
    ''' <param name="presentationID">The presentation ID.</param>
    ''' <param name="slideResponseList">The slide response list.</param>
    ''' <param name="ExcelChart">The excel chart.</param>
    Public Sub SetDataLabels(ByRef slideID As String, ByRef presentationID As String, ByRef slideResponseList As List(Of ResponseSlide), ByRef ExcelChart As Excel.Chart)

        ' Counts the responses whose answer compares equal to 0. The count decides whether labels
        ' move outside the pie.
        Dim zeroCountInteger As Integer = 0

        Try

            CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.SetDataLabels - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            For rsIndex = 0 To slideResponseList.Count - 1

                ' The comparison of responseAnswer with the number 0 converts the answer to a
                ' number. An answer that cannot convert raises an error, which the Catch logs, and
                ' the labels stay where they are.
                If slideResponseList(rsIndex).responseAnswer = 0 Then
                    zeroCountInteger = zeroCountInteger + 1
                End If

            Next

            ' When every response, or all but one, is 0, the labels move to the outside end. For
            ' example, 4 zeros out of 5 responses gives 4 = 5 - 1, so the labels move. An empty
            ' list also qualifies, since 0 equals the count.
            If zeroCountInteger = slideResponseList.Count OrElse zeroCountInteger = slideResponseList.Count - 1 Then

                With ExcelChart.SeriesCollection(1).DataLabels
                    ' The position constant comes from the Graph interop enumeration and is
                    ' applied to the Excel chart's first series.
                    .Position = Graph.XlDataLabelPosition.xlLabelPositionOutsideEnd
                End With


            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.SetDataLabels - Exception:  " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.SetDataLabels - end: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Expands ranking answers in place and returns the number of ranked picks. Each response whose
    ''' answer holds comma-separated picks gets one clone per pick, with that single pick as its
    ''' answer, appended to the same list. For example, answers "1,3,2" and "2" give three clones, a
    ''' return value of 4 and a list that grows from 2 to 5 entries. CreateReport then matches the
    ''' clones by position while the original combined entries match no answer.
    ''' </summary>
    Private Function CalcualteRankingResponses(ByRef slideResponses As List(Of ResponseSlide)) As Integer
        Dim selectedRankIndexArray As String()
        Dim slideResponse As ResponseSlide
        Dim responsesCount As Integer
        Try

            CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.CalcualteRankingResponses - end: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' The loop bound is evaluated once on entry, so the clones appended below are not
            ' visited again.
            For index = 0 To slideResponses.Count - 1
                ' A response with no answer makes Split fail. The Catch then logs the error and
                ' the count reached so far is returned.
                selectedRankIndexArray = slideResponses(index).responseAnswer.Split(","c)
                If selectedRankIndexArray.Length > 1 Then
                    For positionIndex = 0 To selectedRankIndexArray.Length - 1
                        slideResponse = New ResponseSlide()
                        ' A clone is appended so the original response keeps its combined answer
                        ' while each pick becomes a separate entry.
                        slideResponse = slideResponses(index).Clone()
                        slideResponse.responseAnswer = selectedRankIndexArray(positionIndex)
                        slideResponses.Add(slideResponse)
                        responsesCount = responsesCount + 1
                    Next
                Else
                    ' A single pick, or an answer with no comma, counts as one response and adds
                    ' nothing to the list.
                    responsesCount = responsesCount + 1
                End If
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.CalcualteRankingResponses - Exception:  " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.CalcualteRankingResponses - end: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return responsesCount
    End Function


End Class
