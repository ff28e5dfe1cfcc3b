' Toggles what a running slide show displays for the current slide's results: response order on
' texting slides, and percentages versus absolute counts on chart slides. Texting slides are
' handled first and return early. Every other slide goes through a path that reads slide tags,
' picks a NumberFormat of "%" or "0", rewrites column B of the chart's embedded worksheet from
' ResponseForGraphIntegerArray and ResponseCountInteger, points the chart at that range and
' rescales its value axis. Election slides branch off earlier: block-vote slides rotate through
' three tag-driven views before joining the shared chart path, while other election slides toggle
' between plain and weighted data and exit on their own. lblSlideStatusShow both shows the current
' view and, on several branches, is the state that decides the next one. The Finally block
' releases chart, slide, shape and workbook references and closes the workbook on every exit,
' including the jump taken when the show has ended.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Partial Public Class ResponseManager
    Inherits Form

    ''' <summary>
    ''' Each click moves the view one step. The next state is read from the current label text, the
    ''' slide tags or the chart's existing data labels, so repeated clicks cycle through views
    ''' instead of setting a fixed one.
    ''' </summary>
    Private Sub PercentCountToggleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PercentCountToggleToolStripMenuItem.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Texting slides only switch the order of responses, between alphabetical and
            ' chronological. They never reach the chart logic unless this block throws.
            If Common_Functions.GetSlideName(PowerPointCurrentSlideObject).Equals("TextingSlide") Then
                Dim tSlide As TextingSlide = GetTextingSlideObjectBySlideID(PowerPointCurrentSlideObject.Tags("SlideID"))
                ' The label text is the only record of the current order here. Whatever it reads
                ' now is replaced by the other value.
                If lblSlideStatusShow.Text.Equals("Alphabetical Order") Then
                    lblSlideStatusShow.Text = "Chronological Order"
                Else
                    lblSlideStatusShow.Text = "Alphabetical Order"
                End If
                SetShapeSizesControlBar()
                lblSlideStatusShow.Visible = True
                tSlide.ToggleResponseOrder()
                ' Visibility is captured before ShowAnswers and written back afterwards. Changing
                ' the order therefore leaves the answers shown or hidden as they were, and
                ' TextingBox2 is made to follow the same state.
                Dim wasVisible As Boolean = PowerPointCurrentSlideObject.Shapes("Q&A_answers").Visible
                tSlide.ShowAnswers()
                If wasVisible Then
                    PowerPointCurrentSlideObject.Shapes("Q&A_answers").Visible = MsoTriState.msoTrue
                    If PowerPointCurrentSlideObject.Shapes("TextingBox2") IsNot Nothing Then
                        PowerPointCurrentSlideObject.Shapes("TextingBox2").Visible = MsoTriState.msoTrue
                    End If
                Else
                    PowerPointCurrentSlideObject.Shapes("Q&A_answers").Visible = MsoTriState.msoFalse
                    If PowerPointCurrentSlideObject.Shapes("TextingBox2") IsNot Nothing Then
                        PowerPointCurrentSlideObject.Shapes("TextingBox2").Visible = MsoTriState.msoFalse
                    End If
                End If
                ' Nothing from the chart path has been acquired yet, so leaving here needs no
                ' cleanup.
                Exit Sub
            End If
        Catch ex As Exception
            ' If the texting block throws, the error is logged and execution carries on into the
            ' chart logic below instead of returning.
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.HideOrShowControlBarToolStripMenuItem_Click - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Dim currentSlide As PowerPoint.Slide = Nothing
        Dim chartObject As PowerPoint.Chart = Nothing
        Dim powerPointShape As PowerPoint.Shape = Nothing
        Dim chartsShape As PowerPoint.Shape = Nothing
        Dim PowerPointApplication As PowerPoint.Application = Nothing
        Dim currentWorkBook As Excel.Workbook = Nothing
        Dim currentWorkSheet As Excel.Worksheet = Nothing
        Dim chartShapeName As String = String.Empty
        Dim answerTextShapeName As String = String.Empty
        Dim answersCollection As New List(Of Answer)
        Try
            Dim wereSlidesUpdated As Boolean = False
            ' Ten labels, indexes 0 to 9, serve an ordinary slide. Multi-vote slides get thirty,
            ' indexes 0 to 29, because their answer count can include a second answer shape.
            Dim arrayLabel(9) As String
            Dim response As Double
            Dim ezLChart As New EzElectionsChart
            Dim isMultiVote As Boolean = Common_Functions.IsMultiVoteSlide(PowerPointCurrentSlideObject)
            If isMultiVote Then
                ReDim arrayLabel(29)
            End If
            ' Percent is the starting assumption on each click. Later branches switch it to "0"
            ' (counts) when the chart is already showing percentages.
            NumberFormat = "%"
            PowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            ' When the show has ended, the jump goes straight to end_of_process, so only the
            ' Finally cleanup runs.
            If PowerPointApplication.ActivePresentation.SlideShowWindow.View.State = PowerPoint.PpSlideShowState.ppSlideShowDone Then
                GoTo end_of_process
            End If
            currentSlide = PowerPointApplication.ActivePresentation.SlideShowWindow.View.Slide
            Dim eSManager As New ElectionSlideManager
            ' The variable holds whether the slide is an election slide. Later it stops the
            ' automatic percent/count flip and skips the BarText rewrite for such slides.
            wereSlidesUpdated = eSManager.IsElectionSlide(currentSlide)

            If wereSlidesUpdated = True Then

                ' Block-vote slides cycle through three views stored as slide tags:
                ' BlockVotePercentage, then RawPercentage, then RawNumberVotes, then back to
                ' BlockVotePercentage. This branch only prepares the data and the format, and the
                ' shared chart path below draws it.
                If currentSlide.Tags("BlockVote") = True Then

                    Dim votingStatus As String = currentSlide.Tags("BlockVotePercentage")
                    Dim rawPercentage As String = currentSlide.Tags("rawPercentage")
                    Dim rawNumberVotes As String = currentSlide.Tags("RawNumberVotes")
                    ' The order of these checks carries the cycle. The third branch never deletes
                    ' RawNumberVotes, so after it runs both BlockVotePercentage and RawNumberVotes
                    ' are set, and checking BlockVotePercentage first is what selects the next
                    ' step correctly.
                    If votingStatus.Equals("True") Then
                        ' The graph array must be at least as long as the keypad array. Otherwise
                        ' Array.Copy throws, the outer Catch logs it, and the tags stay unchanged,
                        ' so the view does not advance.
                        Array.Copy(ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, ArrayOfResponsesFromKeyPads.Length)
                        ResponseCountInteger = ResponseForGraphIntegerArray.Sum()
                        currentSlide.Tags.Delete("BlockVotePercentage")
                        currentSlide.Tags.Add("RawPercentage", "True")
                        lblSlideStatusShow.Text = "Percentage of Votes"
                    ElseIf rawPercentage.Equals("True") Then
                        Array.Copy(ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, ArrayOfResponsesFromKeyPads.Length)
                        currentSlide.Tags.Delete("RawPercentage")
                        currentSlide.Tags.Add("RawNumberVotes", "True")
                        NumberFormat = "0"
                        lblSlideStatusShow.Text = "Absolute Votes"
                    ElseIf rawNumberVotes.Equals("True") Then
                        'Retrieve the responses from a dictionary which will hold the block
                        'vote responses in case one titles off the slide to revote
                        Dim slideResponses(30) As Integer
                        ' The key joins the presentation's PresentationID property and the slide
                        ' ID with an underscore, so ID "P" and slide 257 give "P_257". A missing
                        ' key makes Item throw, and the outer Catch logs it.
                        Dim slideIDKey As String = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_" & PowerPointCurrentSlideObject.SlideID
                        slideResponses = slideResponsesDict.Item(slideIDKey)
                        Array.Copy(slideResponses, ResponseForGraphIntegerArray, slideResponses.Length)
                        ResponseCountInteger = ResponseForGraphIntegerArray.Sum()
                        ' Tags.Add is used to set BlockVotePercentage back to "True". That makes
                        ' the first branch win on the next click.
                        currentSlide.Tags.Add("BlockVotePercentage", "True")
                        lblSlideStatusShow.Text = "Block Votes"
                        NumberFormat = "%"
                    End If

                Else

                    ' Non-block election slides toggle between plain and weighted results, and
                    ' between percentage and absolute values, driven entirely by the label text.
                    NumberFormat = "%"
                    answerTextShapeName = ChartHelper.GetAnswerTextShapeName(currentSlide)
                    chartShapeName = ChartHelper.GetChartShapeNameFromSlide(currentSlide)
                    If ChartHelper.HasShape(PowerPointCurrentSlideObject, chartShapeName) Then
                        chartsShape = currentSlide.Shapes(chartShapeName)
                        chartObject = chartsShape.Chart
                        powerPointShape = currentSlide.Shapes(answerTextShapeName)
                        ' Unweighted view: the keypad array is resized to the graph array's exact
                        ' length and overwritten from it. Weighted view: the graph array is
                        ' rebuilt from the weighted keypad results.
                        If lblSlideStatusShow.Text.Contains("weighted") = False Then
                            ReDim ArrayOfResponsesFromKeyPads(ResponseForGraphIntegerArray.Length - 1)
                            Array.Copy(ResponseForGraphIntegerArray, ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray.Length)
                        Else
                            ReDim ResponseForGraphIntegerArray(weightedArrayOfResponsesFromKeyPads.Length - 1)
                            Array.Copy(weightedArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, weightedArrayOfResponsesFromKeyPads.Length)
                        End If
                        ResponseCountInteger = ResponseForGraphIntegerArray.Sum()
                        ' Paragraphs(-1, -1) returns all paragraphs, so each line of the answer
                        ' text counts as one answer.
                        Dim numberOfAnswers As Integer = powerPointShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
                        ' This fills currentWorkBook and currentWorkSheet. Both are closed and
                        ' released in the Finally block even though this branch exits early.
                        ChartHelper.SetWorkSheetObject(chartObject, currentWorkBook, currentWorkSheet, False)
                        Dim arrLoop As Integer = 1
                        ChartHelper.CheckForChartSetting(currentSlide.Tags("SlideID"))
                        ' Only clustered bar charts are rewritten here. Any other chart type on an
                        ' election slide reaches the Exit Sub below with nothing changed.
                        If chartObject.ChartType = XlChartType.xlBarClustered OrElse chartObject.ChartType = XlChartType.xlCylinderBarClustered Then
                            ' Rows are filled bottom-up while answers are read in order. With 3
                            ' answers, answers 1, 2 and 3 go to rows 4, 3 and 2, and
                            ' arrayLabel(0..2) keep answer order.
                            Dim endValue As Integer = numberOfAnswers + 1
                            Dim response1 As Double = 1
                            arrLoop = 1
                            With currentWorkSheet
                                Try
                                    For noOfAns As Integer = 2 To numberOfAnswers + 1
                                        ' The label is read before it is flipped below. An
                                        ' "Absolute" label therefore means the data now written is
                                        ' percentages, the view being switched to.
                                        If lblSlideStatusShow.Text.Contains("Absolute") Then
                                            If ResponseCountInteger <> 0 Then
                                                ' The percentage is count divided by total times
                                                ' 100. For example, 3 of 12 responses give 25. A
                                                ' zero total writes 0 instead of dividing by zero.
                                                response1 = CDbl(ResponseForGraphIntegerArray(arrLoop)) / ResponseCountInteger * 100
                                            Else
                                                response1 = 0
                                            End If
                                            .Cells(endValue, 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(response1, "Percentage", Nothing)
                                            arrayLabel(noOfAns - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(response1, "Percentage", Nothing)
                                        Else
                                            Try
                                                response1 = CDbl(ResponseForGraphIntegerArray(arrLoop))
                                                .Cells(endValue, 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(response1, "Number", Nothing)
                                                arrayLabel(noOfAns - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(response1, "Number", Nothing)
                                            Catch ex As Exception
                                                CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Exception2: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                                            End Try
                                        End If
                                        endValue -= 1
                                        arrLoop += 1
                                    Next
                                Catch ex As Exception
                                    CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Exception2: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                                End Try
                            End With
                            ' The weighted and unweighted label pairs each flip between percentage
                            ' and absolute. The chosen view is stored in the slide tags
                            ' ToggleToWeightedGraph and LastWeightedToggledValue.
                            If lblSlideStatusShow.Text.Equals("Percentage - weighted") Then
                                PowerPointCurrentSlideObject.Tags.Add("ToggleToWeightedGraph", "True")
                                lblSlideStatusShow.Text = "Absolute votes - weighted"
                                PowerPointCurrentSlideObject.Tags.Add("LastWeightedToggledValue", "Absolute votes - weighted")
                            ElseIf lblSlideStatusShow.Text.Equals("Absolute votes - weighted") Then
                                lblSlideStatusShow.Text = "Percentage - weighted"
                                PowerPointCurrentSlideObject.Tags.Add("ToggleToWeightedGraph", "True")
                                PowerPointCurrentSlideObject.Tags.Add("LastWeightedToggledValue", "Percentage - weighted")
                            ElseIf lblSlideStatusShow.Text.Equals("Percentage") Then
                                lblSlideStatusShow.Text = "Absolute votes"
                                PowerPointCurrentSlideObject.Tags.Add("ToggleToWeightedGraph", "False")
                                PowerPointCurrentSlideObject.Tags.Add("LastWeightedToggledValue", "Absolute votes")
                            Else
                                lblSlideStatusShow.Text = "Percentage"
                                PowerPointCurrentSlideObject.Tags.Add("ToggleToWeightedGraph", "False")
                                PowerPointCurrentSlideObject.Tags.Add("LastWeightedToggledValue", "Percentage")
                            End If
                            Try
                                ' Percentage views fix the value axis maximum at 1. Absolute views
                                ' take a maximum computed from the slide's data, and a failure
                                ' here is only logged.
                                With chartObject.Axes(PowerPoint.XlAxisType.xlValue, PowerPoint.XlAxisGroup.xlPrimary)
                                    .MaximumScaleIsAuto = False
                                    'Fix for Solution Set Issue 94: Absolute votes graph shows a Max value lower than the count of votes due to rounding issues
                                    If lblSlideStatusShow.Text.Contains("Absolute") Then
                                        .MaximumScale = EzvoteChart.Chart.GetChartAxesMaximumScale(PowerPointCurrentSlideObject)
                                    Else
                                        .MaximumScale = 1
                                    End If
                                End With
                            Catch ex As Exception
                                CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Exception1: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                            End Try
                            ' Row 1 plus one row per answer, so 4 answers give
                            ' "=Sheet1!$A$1:$B$5".
                            chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", numberOfAnswers + 1))
                            chartObject.Refresh()
                            ' showDataLabels copies the chart shape's visibility, so data labels
                            ' follow whether the chart itself is showing.
                            If chartsShape.Visible Then
                                showDataLabels = True
                            Else
                                showDataLabels = False
                            End If
                            ezLChart.UpdateTextBoxLabels(currentSlide, arrayLabel)
                        End If
                    End If
                    ' Every non-block election slide ends here, whether or not a chart was found
                    ' or redrawn.
                    Exit Sub
                End If
            End If
            ' Ordinary slides, and block-vote slides carrying the format chosen above, are drawn
            ' from here on.
            answerTextShapeName = ChartHelper.GetAnswerTextShapeName(currentSlide)
            chartShapeName = ChartHelper.GetChartShapeNameFromSlide(currentSlide)
            If ChartHelper.HasShape(PowerPointCurrentSlideObject, chartShapeName) Then
                chartsShape = currentSlide.Shapes(chartShapeName)
                ' Comparing-responses charts hand the data update to the chart object from
                ' ChartFactory. Only the format choice, the axis and the label are handled here.
                If chartShapeName.Equals("ComparingResponsesChart", StringComparison.CurrentCultureIgnoreCase) Then
                    chartObject = chartsShape.Chart
                    If chartObject.ChartType = XlChartType.xlBarClustered OrElse chartObject.ChartType = XlChartType.xlCylinderBarClustered Then
                        ' The flip works the same on both branches. A bar chart currently in
                        ' "Percentage", or any other chart whose first data label is not "0",
                        ' switches to counts. Otherwise NumberFormat stays "%".
                        If ChartHelper.getCurrentVotesViewStatus(currentSlide) = "Percentage" Then
                            NumberFormat = "0"
                        End If
                    Else
                        If chartObject.SeriesCollection(1).Points(1).DataLabel.NumberFormat <> "0" Then
                            NumberFormat = "0"
                        End If
                    End If
                    ChartFactory.GetChartObject(PowerPointCurrentSlideObject.Tags("ChartType")).UpdateChartDataValues(PowerPointCurrentSlideObject.SlideID, NumberFormat)
                    Try
                        With chartObject.Axes(PowerPoint.XlAxisType.xlValue, PowerPoint.XlAxisGroup.xlPrimary)
                            .MaximumScaleIsAuto = False
                            If NumberFormat <> "0" Then
                                .MaximumScale = 1
                            Else
                                .MaximumScale = EzvoteChart.Chart.GetChartAxesMaximumScale(PowerPointCurrentSlideObject)
                            End If
                        End With
                    Catch ex As Exception
                        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Exception1: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    End Try
                    If NumberFormat <> "0" Then
                        lblSlideStatusShow.Text = "Percentage of Votes"
                    Else
                        lblSlideStatusShow.Text = "Absolute Votes"
                        ' On the horizontal comparing chart, the count view turns all data labels
                        ' off.
                        If currentSlide.Tags("ChartType").Equals("ComparingResponseHorizontal", StringComparison.CurrentCultureIgnoreCase) Then
                            chartObject.ApplyDataLabels(PowerPoint.XlDataLabelsType.xlDataLabelsShowNone)
                        End If
                        chartObject.Refresh()
                        ' The count view releases these objects before exiting. The Finally block
                        ' then releases them again as it does on every exit.
                        ReleaseObject(chartObject)
                        ReleaseObject(currentSlide)
                        ReleaseObject(powerPointShape)
                        ReleaseObject(chartsShape)
                    End If
                    Exit Sub
                Else
                    powerPointShape = currentSlide.Shapes(answerTextShapeName)
                    Dim numberOfAnswers As Integer = powerPointShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
                    ' Multi-vote slides can carry a second answer list. Its answers are added to
                    ' the count only when the secondary chart shape is also present.
                    If currentSlide.Tags("SlideName") = "MultiVoteSlide" Then
                        Try
                            'Check if secondary Q&A shape is present on slide
                            If ChartHelper.HasShape(currentSlide, "Q&A_Charts_New") AndAlso currentSlide.Shapes("Q&A_answers_New") IsNot Nothing Then
                                Dim newNumbeOfAnswers As Integer = currentSlide.Shapes("Q&A_answers_New").TextFrame.TextRange.Paragraphs(-1, -1).Count
                                numberOfAnswers += newNumbeOfAnswers
                            End If
                        Catch ex As Exception
                            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.Toggle - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                        End Try
                    End If
                    chartObject = chartsShape.Chart
                    ChartHelper.SetWorkSheetObject(chartObject, currentWorkBook, currentWorkSheet, False)
                    ' Response values are read from index 1 upward in every loop below.
                    Dim arrLoop As Integer = 1
                    ChartHelper.CheckForChartSetting(currentSlide.Tags("SlideID"))
                    ' Election slides keep the NumberFormat chosen earlier, so the block-vote
                    ' rotation is not overridden by the chart's current state.
                    If Not wereSlidesUpdated Then
                        If chartObject.ChartType = XlChartType.xlBarClustered OrElse chartObject.ChartType = XlChartType.xlCylinderBarClustered Then
                            If ChartHelper.getCurrentVotesViewStatus(currentSlide) = "Percentage" Then
                                NumberFormat = "0"
                            End If
                        Else
                            If chartObject.SeriesCollection(1).Points(1).DataLabel.NumberFormat <> "0" Then
                                NumberFormat = "0"
                            End If
                        End If
                    End If
                    ' This uses the same bottom-up row layout as the election branch, but the mode
                    ' comes from NumberFormat instead of the label text.
                    If chartObject.ChartType = XlChartType.xlBarClustered OrElse chartObject.ChartType = XlChartType.xlCylinderBarClustered Then
                        Dim endValue As Integer = numberOfAnswers + 1
                        Dim response1 As Double = 1
                        arrLoop = 1
                        Dim checkBlockVote As String = currentSlide.Tags("BlockVote")
                        With currentWorkSheet
                            Try
                                For noOfAns As Integer = 2 To numberOfAnswers + 1
                                    If NumberFormat <> "0" Then
                                        If ResponseCountInteger <> 0 Then
                                            response1 = CDbl(ResponseForGraphIntegerArray(arrLoop)) / ResponseCountInteger * 100
                                        Else
                                            response1 = 0
                                        End If
                                        .Cells(endValue, 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(response1, "Percentage", Nothing)
                                        arrayLabel(noOfAns - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(response1, "Percentage", Nothing)
                                    Else
                                        Try
                                            response1 = CDbl(ResponseForGraphIntegerArray(arrLoop))
                                            .Cells(endValue, 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(response1, "Number", Nothing)
                                            arrayLabel(noOfAns - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(response1, "Number", Nothing)
                                        Catch ex As Exception
                                            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Exception2: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                                        End Try
                                    End If
                                    endValue -= 1
                                    arrLoop += 1
                                Next
                            Catch ex As Exception
                                CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Exception2: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                            End Try
                        End With
                        ' On block-vote slides the label set during the rotation ("Block Votes"
                        ' and so on) is kept.
                        If checkBlockVote.Equals("True", StringComparison.CurrentCultureIgnoreCase) = False Then
                            If NumberFormat <> "0" Then
                                lblSlideStatusShow.Text = "Percentage of Votes"
                            Else
                                lblSlideStatusShow.Text = "Absolute Votes"
                            End If
                        End If
                        chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", numberOfAnswers + 1))
                        chartObject.Refresh()
                        ' The flag is only ever set to True here. A hidden chart leaves it at its
                        ' previous value.
                        If chartsShape.Visible Then
                            showDataLabels = True
                        End If
                        ' Multi-vote slides use the 30-entry label set and the EzElectionsChart
                        ' label updater.
                        If isMultiVote Then
                            ezLChart.UpdateTextBoxLabels(currentSlide, arrayLabel)
                        Else
                            ChartHelper.UpdateTextBoxLabels(currentSlide, arrayLabel)
                        End If
                    Else
                        With currentWorkSheet
                            ' Old formats are cleared before rewriting, and every value is written
                            ' as text: percentages with a "%" suffix, counts as plain numbers.
                            .Cells.ClearFormats()
                            ' Vertical stacks fill rows top-down from the last answer. With 3
                            ' answers, rows 2, 3 and 4 get answers 3, 2 and 1. Other types put
                            ' answer 1 in row 2.
                            If ChartHelper.GetChartType(PowerPointCurrentSlideObject).Equals("Vertical Stack") Then
                                arrLoop = numberOfAnswers
                                For i As Integer = 2 To numberOfAnswers + 1
                                    If NumberFormat <> "0" Then
                                        If ResponseCountInteger <> 0 Then
                                            response = CDbl(ResponseForGraphIntegerArray(arrLoop)) / ResponseCountInteger * 100
                                        Else
                                            response = 0
                                        End If
                                        ' For example, 3 of 12 responses are written as "25%".
                                        .Cells(i, 2) = String.Concat(response.ToString, "%")
                                    Else
                                        response = CDbl(ResponseForGraphIntegerArray(arrLoop))
                                        .Cells(i, 2) = response.ToString
                                    End If
                                    arrLoop -= 1
                                Next
                            Else
                                For noOfAns As Integer = 2 To numberOfAnswers + 1
                                    If NumberFormat <> "0" Then
                                        If ResponseCountInteger <> 0 Then
                                            response = CDbl(ResponseForGraphIntegerArray(arrLoop)) / ResponseCountInteger * 100
                                        Else
                                            response = 0
                                        End If
                                        .Cells(noOfAns, 2) = String.Concat(response.ToString, "%")
                                    Else
                                        response = CDbl(ResponseForGraphIntegerArray(arrLoop))
                                        .Cells(noOfAns, 2) = response.ToString
                                    End If
                                    arrLoop += 1
                                Next
                            End If
                        End With
                        If currentSlide.Tags("BlockVote").Equals("True", StringComparison.CurrentCultureIgnoreCase) = False Then
                            If NumberFormat <> "0" Then
                                lblSlideStatusShow.Text = "Percentage of Votes"
                            Else
                                lblSlideStatusShow.Text = "Absolute Votes"
                            End If
                        End If
                        'Check the chart type of the existing chart
                        If ChartHelper.GetChartType(currentSlide).Contains("Stack") Then
                            If numberOfAnswers = 1 Then
                                chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", numberOfAnswers + 1), PowerPoint.XlRowCol.xlColumns)
                            Else
                                chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", numberOfAnswers + 1), PowerPoint.XlRowCol.xlRows)
                            End If
                        Else
                            chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", numberOfAnswers + 1))
                        End If
                        ' Data-label decimals are reapplied after the range changes so the labels
                        ' match NumberFormat.
                        ChartHelper.SetDataLabelDecimalPlace(chartObject, numberOfAnswers, NumberFormat, 1, Nothing)
                        chartObject.Refresh()
                    End If
                    ' When the chart shape is hidden, the text-box data labels are hidden too.
                    If Not chartsShape.Visible Then
                        ChartHelper.HideTextBoxDataLabels(PowerPointCurrentSlideObject)
                    End If
                    Try
                        ' Percentage views fix the axis at 1. Count views use the computed maximum
                        ' so the axis is not lower than the vote count.
                        With chartObject.Axes(PowerPoint.XlAxisType.xlValue, PowerPoint.XlAxisGroup.xlPrimary)
                            .MaximumScaleIsAuto = False
                            'Fix for Solution Set Issue 94: Absolute votes graph shows a Max value lower than the count of votes due to rounding issues
                            If NumberFormat <> "0" Then
                                .MaximumScale = 1
                            Else
                                .MaximumScale = EzvoteChart.Chart.GetChartAxesMaximumScale(PowerPointCurrentSlideObject)
                            End If
                        End With
                    Catch ex As Exception
                        CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Exception1: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    End Try
                    chartObject.Refresh()
                    ' A 1-point shape is added far outside the visible slide area and deleted at
                    ' once. It leaves nothing on the slide, and its only effect is the change to
                    ' the slide's shape collection during the running show.
                    Dim dummyShape As PowerPoint.Shape = currentSlide.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500.0F, -500.0F, 1.0F, 1.0F)
                    dummyShape.Delete()
                    ReleaseObject(dummyShape)
                End If
            End If
            ' Slides with free text shapes named BarText0, BarText1 and so on get their labels
            ' switched between count and percentage.
            If PowerPointCurrentSlideObject.Shapes.Count > 0 Then
                Dim countFor As Integer
                Dim textCounter As Integer = 1
                ' The loop runs from 0 up to and including the shape count, so suffixes in that
                ' range are probed whether or not such shapes exist.
                For countFor = 0 To PowerPointCurrentSlideObject.Shapes.Count
                    If ChartHelper.HasShape(PowerPointCurrentSlideObject, "BarText" & countFor) Then
                        If wereSlidesUpdated = False Then
                            ' The inner loop exits on its first pass in every branch. It works as
                            ' a single check on the BarText shape, not as a scan.
                            For Each item As PowerPoint.Shape In PowerPointCurrentSlideObject.Shapes
                                If PowerPointCurrentSlideObject.Shapes("BarText" & countFor).TextFrame.TextRange.Text.Contains("%") Then
                                    PowerPointCurrentSlideObject.Shapes("BarText" & countFor).TextFrame.TextRange.Text = ResponseForGraphIntegerArray(textCounter)
                                    lblSlideStatusShow.Text = "Absolute Votes"
                                    Exit For
                                ElseIf ResponseCountInteger <> 0 Then
                                    ' Convert.ToInt32 rounds half to even, so 1 of 8 responses
                                    ' (12.5) shows as "12%".
                                    PowerPointCurrentSlideObject.Shapes("BarText" & countFor).TextFrame.TextRange.Text = Convert.ToInt32(ResponseForGraphIntegerArray(textCounter) / ResponseCountInteger * 100)
                                    PowerPointCurrentSlideObject.Shapes("BarText" & countFor).TextFrame.TextRange.Text &= "%"
                                    lblSlideStatusShow.Text = "Percentage of Votes"
                                    Exit For
                                Else
                                    Exit For
                                End If
                            Next
                            ' textCounter moves only when a BarText shape is found. The k-th found
                            ' shape therefore takes response k, starting at index 1.
                            textCounter += 1
                        End If
                    End If
                Next
            End If
            lblSlideStatusShow.Visible = True
            SetShapeSizesControlBar()
' Reached directly when the show has ended. The Finally block still runs.
end_of_process:
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Exception2: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Every exit path, normal or early, releases the COM references here.
            ReleaseObject(chartObject)
            ReleaseObject(currentSlide)
            ReleaseObject(powerPointShape)
            ReleaseObject(chartsShape)
            ' Close failures are logged so that the worksheet and workbook references below are
            ' still released.
            If currentWorkBook IsNot Nothing Then
                Try
                    currentWorkBook.Close()
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - Exception3: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                End Try
            End If
            ReleaseObject(currentWorkSheet)
            ReleaseObject(currentWorkBook)
            CommonVariableDeclaration.Log.WriteMessage(" ResponseManager.PercentCountToggleToolStripMenuItem_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

End Class
