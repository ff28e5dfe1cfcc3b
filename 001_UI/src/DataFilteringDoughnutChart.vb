' Fills and resets a doughnut chart that shows vote results on a PowerPoint slide. It writes
' answer texts and counts or percentages into the chart's embedded Excel worksheet, then points
' the chart's data range at those cells. UpdateChart tallies the response array and chooses a
' layout: a single data point for one filtered answer, or one row per answer option. It then
' formats and nudges the shape. ResetChartData writes default values through ChartHelper and shows
' the chart again. Both methods hide the chart while writing, then close the chart workbook and
' release the COM references they hold in their Finally blocks.
Imports Microsoft.Office.Interop
Imports log4net

''' <summary>
''' UpdateChart works only on a slide shape named "DataFilteringChart"; ResetChartData locates its
''' chart through ChartHelper instead.
''' </summary>
Public Class DataFilteringDoughnutChart
    Inherits DoughnutChart

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Element 0 of responseArray is skipped, and every other element is an option number used
    ''' directly as an index into a count array sized 0 to 10. A value outside that range raises an
    ''' exception that the Catch logs, and the chart is left hidden.
    ''' </summary>
    Public Overrides Sub UpdateChart(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, _
                                     ByRef answersOptionsTextArray() As String, _
                                     ByRef responseArray() As Integer, _
                                     ByVal isPolled As Boolean)

        'VARIABLE DECLARATION
        Dim votes As Double = 0
        Dim iLoop As Integer = 0
        Dim chartIndex As Integer = 0
        Dim optionCount As Integer = 0
        ' Indexed by option number, so option 1 is counted in slot 1, and slot 0 only collects
        ' responses whose value is 0.
        Dim tempCounts(10) As Integer
        Dim currentPowerPointChartShape As PowerPoint.Shape = Nothing
        Dim currentPowerPointChart As PowerPoint.Chart = Nothing
        Dim numberOfVotes As Integer = 0
        Dim currentPresentationID As String = String.Empty
        Dim percentageDecimalPlaces As Integer = 0
        Dim chartWorkBook As Excel.Workbook
        Dim chartWorkSheet As Excel.Worksheet
        Dim filterDataTable As DataTable = Nothing
        Dim chartAnswerTextShape As PowerPoint.Shape
        Dim tempSlideProperitesArray(9) As String

        Try
            Log.WriteMessage(" DataFilteringDoughnutChart.UpdateChart - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' The loop below does not count element 0, so numberOfVotes - 1 is the number of
            ' tallied responses and serves as the percentage divisor.
            numberOfVotes = responseArray.Length
            ' The settings table is keyed by the presentation's PresentationID custom property
            ' plus a fixed suffix, so each presentation has its own table in GlobalDataSet.
            currentPresentationID = powerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            'RETRIEVE PRESENTATION SETTINGS FROM GLOBAL DATA SET COLLECTION
            Common_Functions.FetchDataTableFromGlobalDataSet(filterDataTable, GlobalDataSet.Tables(currentPresentationID))
            'RETRIEVE PERCENTAGE DECIMAL PLACE VALUE TO SAVE SCRIPTING LATER
            If Not (filterDataTable Is Nothing) Then
                ' Only the first row is read, so the table must hold at least one row or this
                ' throws into the outer Catch.
                percentageDecimalPlaces = CInt(filterDataTable.Rows(0)("PercentageDecimalPlaces"))
            End If

            'GET THE POWERPOINT CHART SHAPE OBJECT
            currentPowerPointChartShape = powerpointSlideObject.Shapes("DataFilteringChart")
            'SET THE POWERPOINT CHART OBJECT
            currentPowerPointChart = powerpointSlideObject.Shapes("DataFilteringChart").Chart
            ' The chart is hidden while the worksheet is rewritten; its final visibility is left
            ' to HideShowSlideResults at the end.
            currentPowerPointChartShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            'WAIT FOR THE POWERPOINT CHART SHAPE OBJECT TO REFRESH
            System.Threading.Thread.Sleep(400)

            'SETUP THE CHART'S WORKSHEET FOR COPY PASTE DATA RETREIVAL
            ChartHelper.SetWorkSheetObject(currentPowerPointChart, chartWorkBook, chartWorkSheet, False)

            'INCREMENT THE RESPONSE COUNTS BASED ON THE REPORT DATA
            For iLoop = 1 To numberOfVotes - 1
                ' Example: responses {x, 2, 3, 2} give tempCounts(2) = 2 and tempCounts(3) = 1,
                ' and the first element x is never counted.
                tempCounts(responseArray(iLoop)) = tempCounts(responseArray(iLoop)) + 1
            Next

            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))

            'MAKE SURE THAT THE CHART ONLY HOLDS ONE DATA POINT AS INTENDED
            If ((currentPowerPointChart.SeriesCollection(1).Points.Count) = 1) Then
                ' The tag holds a 1-based option number: it indexes tempCounts directly but needs
                ' minus one for the zero-based answer text array.
                Dim selectedOptionIndex As Integer = CInt(powerpointSlideObject.Tags("FilteredByAnswerID"))

                'SET THE WORKSHEET VALUES ACCORDINGLY
                chartWorkSheet.Cells(1, 2) = Common_Functions.GetFormattedAnswerTextString(answersOptionsTextArray(selectedOptionIndex - 1))

                ' With a single element nothing was tallied; raising the count to 2 makes the
                ' divisor 1, so the percentage comes out as 0 instead of dividing by zero.
                If numberOfVotes = 1 Then
                    numberOfVotes = 2
                End If

                If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    votes = tempCounts(selectedOptionIndex)
                    chartWorkSheet.Cells(2, 2) = votes
                Else
                    ' Example: 4 tallied responses (array length 5), 3 of them for the chosen
                    ' option, give 3 / 4 * 100 = 75, written as the text "75%". The value is not
                    ' rounded, so 1 of 3 yields a long decimal.
                    votes = (tempCounts(selectedOptionIndex) / (numberOfVotes - 1)) * 100
                    chartWorkSheet.Cells(2, 2) = CStr(votes) & "%"
                End If

                ' Two rows are used: row 1 holds the answer text in column B as the header and row
                ' 2 holds the value.
                currentPowerPointChart.SetSourceData("=Sheet1!$A$1:$B$" & CStr(2))
            Else
                'This case is when more than one answertext are there in the report but user has filtered by one of the answertext
                If currentPowerPointChart IsNot Nothing Then
                    ' The whole sheet is cleared so that rows left by an earlier update with a
                    ' longer option list cannot reappear.
                    chartWorkSheet.Cells.ClearContents()
                End If

                'Insert the options text in the chart worksheet
                For chartIndex = 2 To answersOptionsTextArray.Length + 1
                    ' Answer texts go into column A starting at row 2, leaving row 1 as the header
                    ' row.
                    chartWorkSheet.Cells(chartIndex, 1) = answersOptionsTextArray(chartIndex - 2)
                Next
                ' The counter starts at 1 so that sheet row 2 receives tempCounts(1), row 3
                ' receives tempCounts(2), and so on.
                optionCount = 1

                If numberOfVotes = 1 Then numberOfVotes = 2

                For chartIndex = 2 To answersOptionsTextArray.Length + 1
                    If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                        'CONVERT AS NUMBERS INSTEAD OF PERCENTAGES
                        votes = tempCounts(optionCount)
                        chartWorkSheet.Cells(chartIndex, 2) = votes
                    Else
                        'CONVERT AS PERCENTAGES INSTEAD OF NUMBERS
                        votes = (tempCounts(optionCount) / (numberOfVotes - 1)) * 100
                        chartWorkSheet.Cells(chartIndex, 2) = CStr(votes) & "%"
                    End If
                    optionCount = optionCount + 1
                Next

                ' Example: three options fill rows 2 to 4, so the range becomes A1:B4.
                currentPowerPointChart.SetSourceData("=Sheet1!$A$1:$B$" & CStr(answersOptionsTextArray.Length + 1))
            End If

            Try
                ' Failures here are swallowed, so a chart without a primary category axis, or with
                ' a rejected colour, still gets the remaining steps.
                With currentPowerPointChart.Axes(Graph.XlAxisType.xlCategory, PowerPoint.XlAxisGroup.xlPrimary)
                    .TickLabels.Font.Color = Common_Functions.TranslateColor(DefaultChartLabelsColor)
                    .TickLabels.Font.Background = Excel.XlBackground.xlBackgroundTransparent
                End With
            Catch ex As Exception
            End Try

            ' A 1-by-1 text box is added just off the slide's top-left corner, hidden and deleted
            ' at once, so no shape is left behind.
            chartAnswerTextShape = powerpointSlideObject.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, -10, -10, 1, 1)
            chartAnswerTextShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            chartAnswerTextShape.Delete()

            'try increment the chart image top and bottom to refresh the powerpoint chart shape object
            Try
                ' Moves the shape down one point and back, so its final position is unchanged.
                ' Errors, such as the shape being missing, are ignored.
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(1)
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(-1)
            Catch ex As Exception
            End Try

            'SETUP POWERPOINT SHAPE TO DISPLAY CORRECTLY

            If isPolled Then
                ' The tag is only ever added here, never cleared, so a slide once marked as polled
                ' keeps the mark on later updates where isPolled is False.
                powerpointSlideObject.Tags.Add("IsPolled", "Yes")
            End If
            Common_Functions.HideShowSlideResults(currentPowerPointChartShape)
        Catch ex As Exception
            Log.WriteMessage(" DataFilteringDoughnutChart.UpdateChart - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' The workbook is closed before its references are released. A failure to close is
            ' logged but does not stop the releases that follow.
            If chartWorkBook IsNot Nothing Then
                Try
                    chartWorkBook.Close()
                Catch ex As Exception
                    Log.WriteMessage(" DataFilteringDoughnutChart.UpdateChart - Finally - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                End Try
            End If
            ' These releases run whether or not the Try block succeeded.
            Common_Functions.ReleaseObject(currentPowerPointChart)
            Common_Functions.ReleaseObject(currentPowerPointChartShape)
            Common_Functions.ReleaseObject(chartWorkSheet)
            Common_Functions.ReleaseObject(chartWorkBook)
            Common_Functions.ReleaseObject(tempSlideProperitesArray)
            Log.WriteMessage(" DataFilteringDoughnutChart.UpdateChart - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Restores default data for optionCountInteger options and makes the chart visible again; the
    ''' answer text shape stays hidden.
    ''' </summary>
    Public Overrides Sub ResetChartData(ByRef slideObject As PowerPoint.Slide, _
                                        ByVal optionCountInteger As Integer, _
                                        ByVal answerTextString() As String)
        'VARIABLE DECLARATION
        Dim powerPointChartShapeObject As PowerPoint.Shape = Nothing
        Dim currentAnswerTextShape As PowerPoint.Shape = Nothing
        Dim powerPointChartObject As PowerPoint.Chart = Nothing
        Dim chartWorkBook As Excel.Workbook = Nothing
        Dim chartWorkSheet As Excel.Worksheet = Nothing

        Try
            Log.WriteMessage(" DataFilteringDoughnutChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'GET REFERENCE TO CHART OBJECT
            powerPointChartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(slideObject)
            ' If the helper finds no chart shape and returns Nothing, this line throws and the
            ' outer Catch logs it.
            powerPointChartObject = powerPointChartShapeObject.Chart

            'HIDE CHART ON SLIDE
            powerPointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            'FIND THE ANSWER SHAPE BY NAME
            currentAnswerTextShape = slideObject.Shapes(ChartHelper.GetAnswerTextShapeName(slideObject))

            'HIDE THE ANSWER TEXT
            currentAnswerTextShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            ChartHelper.SetWorkSheetObject(powerPointChartObject, chartWorkBook, chartWorkSheet, False)

            'SET THE DEFAULT DATA FOR WORK SHEET
            ChartHelper.SetChartDefaultDataValuesWithAnswerText(chartWorkSheet, _
                                                     slideObject.Tags("SlideName"), answerTextString, _
                                                     optionCountInteger)

            'FINALLY SET THE DEFAULT DATA RANGE
            System.Threading.Thread.Sleep(500)

            ' Row 1 is the header, so the options occupy rows 2 to optionCountInteger + 1; with 4
            ' options the range is A1:B5.
            powerPointChartObject.SetSourceData("=Sheet1!$A$1:$B$" & CStr(optionCountInteger + 1))

            'SETUP WORKBOOK FOR DEFAULT LOADING FROM USER'S MADE PREFERENCES
            ChartHelper.SetDataLabelDecimalPlace(powerPointChartObject, optionCountInteger, DefaultVotesView, 1, Nothing)

            'SETUP POWERPOINT SHAPE TO DISPLAY CORRECTLY
            powerPointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue

            'REFRESH WITH DEFAULT SETTINGS
            powerPointChartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Here the chart is released before the workbook is closed, the opposite order to
            ' UpdateChart. Closing is still attempted, and a failure is logged.
            Common_Functions.ReleaseObject(powerPointChartObject)
            If chartWorkBook IsNot Nothing Then
                Try
                    chartWorkBook.Close()
                Catch ex As Exception
                    Log.WriteMessage(" DoughnutChart.ResetChartData - Finally - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                End Try
            End If

            Common_Functions.ReleaseObject(chartWorkSheet)
            Common_Functions.ReleaseObject(chartWorkBook)
            Common_Functions.ReleaseObject(powerPointChartShapeObject)
            Common_Functions.ReleaseObject(currentAnswerTextShape)
            Log.WriteMessage(" DataFilteringDoughnutChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

End Class
