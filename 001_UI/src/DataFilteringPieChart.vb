' Fills a PowerPoint pie chart named DataFilteringChart from poll responses, and resets it to
' default values. UpdateChart counts the responses for each answer number and writes labels and
' either counts or percentages into the chart's embedded Excel sheet. It then points the chart's
' source range at the filled rows, styles the axis labels, nudges the shape and hands it to the
' show/hide helper. ResetChartData hides the chart and the answer text, writes default values
' through ChartHelper and shows the chart again. Both open the sheet through
' ChartHelper.SetWorkSheetObject, and in Finally they close the workbook if it opened and release
' the COM objects, even after a logged error.
Imports Microsoft.Office.Interop.PowerPoint
Imports Office = Microsoft.Office.Core

Public Class DataFilteringPieChart
    Inherits PieChart

    ''' <summary>
    ''' Updates the DataFilteringChart
    ''' </summary>
    Public Overrides Sub UpdateChart(ByRef powerpointSlideObject As Slide, ByRef answersOptionsTextArray As String(), ByRef responseArray As Integer(), ByVal isPolled As Boolean)
        Dim selectedAnswerIndex As Integer
        Dim counter As Integer
        Dim kCount As Integer
        Dim i As Integer
        ' Holds the count for each answer number, indexed by that number, so answer numbers 0
        ' through 10 fit.
        Dim answersArray(10) As Integer
        Dim chartShapeObject As Shape = Nothing
        Dim chartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim responseArrayLength As Integer
        Dim tempTextBox As Shape
        Dim answer As Double

        Dim excelWorkbook As Microsoft.Office.Interop.Excel.Workbook
        Dim excelWorksheet As Microsoft.Office.Interop.Excel.Worksheet

        Dim percentageDecimalPlaces As Integer
        Dim presentationSettingsDataTableObject As DataTable = Nothing
        Dim colorCodeArray(9) As String
        Dim presentationSettingsTableName As String = String.Empty

        responseArrayLength = responseArray.Length

        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.UpdateChart - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' The settings table in the global data set is keyed by the presentation's
            ' PresentationID custom property followed by a fixed suffix.
            presentationSettingsTableName = powerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value() & "_PresentationSettingsDataTable"
            Common_Functions.FetchDataTableFromGlobalDataSet(presentationSettingsDataTableObject, CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsTableName))
            If presentationSettingsDataTableObject IsNot Nothing Then
                percentageDecimalPlaces = CInt(presentationSettingsDataTableObject.Rows(0)("PercentageDecimalPlaces"))
            End If

            ' The chart stays hidden while its data is rewritten.
            chartShapeObject = powerpointSlideObject.Shapes("DataFilteringChart")
            chartObject = powerpointSlideObject.Shapes("DataFilteringChart").Chart
            chartShapeObject.Visible = Office.MsoTriState.msoFalse

            Threading.Thread.Sleep(400)
            ' The short wait comes before the embedded workbook is opened and returned through the
            ' ByRef workbook and worksheet arguments.
            ChartHelper.SetWorkSheetObject(chartObject, excelWorkbook, excelWorksheet, False)

            ' Element 0 of the response array is skipped, so the number of responses is
            ' responseArrayLength - 1. Each remaining element is an answer number whose count goes
            ' up by one.
            For i = 1 To responseArrayLength - 1
                answersArray(responseArray(i)) = answersArray(responseArray(i)) + 1
            Next

            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))
            'For Data Filtering Chart, Data point equals1 Then there is only one answer accpeted per slide
            If chartObject.SeriesCollection(1).Points.Count = 1 Then
                ' With a single data point, only the answer named by the slide's
                ' FilteredByAnswerID tag is charted. Its text is at that ID minus 1 in the options
                ' array, while its count sits at the ID itself.
                selectedAnswerIndex = CInt(powerpointSlideObject.Tags("FilteredByAnswerID"))
                excelWorksheet.Cells(1, 2) = Common_Functions.GetFormattedAnswerTextString(answersOptionsTextArray(selectedAnswerIndex - 1))

                ' An array with only element 0 means no responses. Raising the length to 2 makes
                ' the divisor 1 instead of 0, so the percentage comes out as 0.
                If responseArrayLength = 1 Then
                    responseArrayLength = 2
                End If

                If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    answer = answersArray(selectedAnswerIndex)
                    excelWorksheet.Cells(2, 2) = answer
                Else
                    ' Percentage of all responses. For example, a response array of length 5 holds
                    ' 4 responses, and if 3 of them chose this answer, 3 / 4 * 100 = 75 is written
                    ' as "75%".
                    answer = (answersArray(selectedAnswerIndex) / (responseArrayLength - 1)) * 100
                    excelWorksheet.Cells(2, 2) = answer & "%"
                End If

                ' The range A1:B2 covers the answer-text label and its single value.
                chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", 1 + 1))
            Else
                If chartObject IsNot Nothing Then
                    ' Clearing first removes leftover rows when there are fewer options than in an
                    ' earlier fill.
                    excelWorksheet.Cells.ClearContents()
                End If
                ' Option texts go in column A from row 2, so option k (0-based) lands on row k +
                ' 2.
                For counter = 2 To answersOptionsTextArray.Length + 1
                    excelWorksheet.Cells(counter, 1) = answersOptionsTextArray(counter - 2)
                Next

                ' kCount runs one behind the sheet row, so row 2 gets the count for answer number
                ' 1, row 3 for answer 2, and so on.
                kCount = 1

                If responseArrayLength = 1 Then
                    responseArrayLength = 2
                End If

                For i = 2 To answersOptionsTextArray.Length + 1
                    If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                        answer = answersArray(kCount)
                        excelWorksheet.Cells(i, 2) = answer
                    Else
                        answer = (answersArray(kCount) / (responseArrayLength - 1)) * 100
                        excelWorksheet.Cells(i, 2) = answer & "%"
                    End If

                    kCount = kCount + 1
                Next

                ' For example, 3 options give the range A1:B4, which is the header row plus one
                ' row per option.
                chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", answersOptionsTextArray.Length + 1))
            End If

            ' Styling the category axis is in its own Try, so a failure here is only logged and
            ' the rest of the update still runs.
            Try

                With chartObject.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory, XlAxisGroup.xlPrimary)
                    .TickLabels.Font.Color = Common_Functions.TranslateColor(CommonVariableDeclaration.DefaultChartLabelsColor)
                    .TickLabels.Font.Background = Microsoft.Office.Interop.Excel.XlBackground.xlBackgroundTransparent
                End With
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.UpdateChart - Exception: " & ex.Message & "         " & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            End Try

            ' A tiny, hidden, off-slide text box is added and deleted at once, which leaves the
            ' slide's shapes as they were.
            tempTextBox = powerpointSlideObject.Shapes.AddTextbox(Office.MsoTextOrientation.msoTextOrientationHorizontal, -10, -10, 1, 1)
            tempTextBox.Visible = Office.MsoTriState.msoFalse
            tempTextBox.Delete()

            Try
                ' Moving the chart down one point and back leaves its position unchanged. A
                ' failure here is logged and does not stop the update.
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(1)
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(-1)
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.UpdateChart - Exception1: " & ex.Message & "         " & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            End Try

            ' The IsPolled tag is only ever set to Yes here, never cleared.
            If isPolled Then
                powerpointSlideObject.Tags.Add("IsPolled", "Yes")
            End If

            PowerPointWrapper.GetPowerPointApplicationObject()
            ' The chart was hidden at the start of this method and is not made visible again here.
            ' Any change to its visibility is left to HideShowSlideResults.
            Common_Functions.HideShowSlideResults(chartShapeObject)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.UpdateChart - Exception2: " & ex.Message & "         " & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' The workbook is closed only if SetWorkSheetObject got as far as assigning it. The
            ' worksheet and workbook references are still released afterwards.
            If excelWorkbook IsNot Nothing Then
                Try
                    excelWorkbook.Close()
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.UpdateChart - Finally Exception3: " & ex.Message & "         " & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                End Try
            End If
            Common_Functions.ReleaseObject(chartObject)
            Common_Functions.ReleaseObject(chartShapeObject)
            Common_Functions.ReleaseObject(excelWorksheet)
            Common_Functions.ReleaseObject(excelWorkbook)
            Common_Functions.ReleaseObject(colorCodeArray)
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.UpdateChart - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Updates and resets values for the DataFilteringChart
    ''' </summary>
    ''' <param name="slideObject">PowerPoint Slide Object</param>
    ''' <param name="optionCountInteger">Number of options for the question</param>
    ''' <param name="answerTextString">Text string of answers to the question</param>
    Public Overrides Sub ResetChartData(ByRef slideObject As Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Dim chartShapeObject As Shape = Nothing
        Dim chartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim excelWorkbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim excelWorksheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim answerText As Shape = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' The chart shape is found by ChartHelper rather than by the fixed name
            ' DataFilteringChart used in UpdateChart.
            chartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(slideObject)
            chartObject = chartShapeObject.Chart
            chartShapeObject.Visible = Office.MsoTriState.msoFalse

            ' The answer-text shape is hidden here and is not shown again by this method.
            answerText = slideObject.Shapes(ChartHelper.GetAnswerTextShapeName(slideObject))
            answerText.Visible = Office.MsoTriState.msoFalse

            ChartHelper.SetWorkSheetObject(chartObject, excelWorkbook, excelWorksheet, False)
            ' The default values are built from the slide's SlideName tag, the answer texts and
            ' the option count, and written into the open worksheet.
            ChartHelper.SetChartDefaultDataValuesWithAnswerText(excelWorksheet, slideObject.Tags("SlideName"), answerTextString, optionCountInteger)

            Threading.Thread.Sleep(500)

            ' The source range covers a header row plus one row per option. For example, 4 options
            ' give A1:B5.
            chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionCountInteger + 1))
            ' Data label decimals follow the global votes view, with a fixed argument of 1 and
            ' Nothing for the last argument.
            ChartHelper.SetDataLabelDecimalPlace(chartObject, optionCountInteger, CommonVariableDeclaration.DefaultVotesView, 1, Nothing)

            ' The chart is shown again only after its data and labels are set, so it is never
            ' visible half-filled.
            chartShapeObject.Visible = Office.MsoTriState.msoTrue

            chartObject.Refresh()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.ResetChartData - Exception1: " & ex.Message & "         " & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally

            ' Here the chart is released before the workbook is closed, the reverse of the order
            ' used in UpdateChart.
            Common_Functions.ReleaseObject(chartObject)
            If excelWorkbook IsNot Nothing Then
                Try
                    excelWorkbook.Close()
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.ResetChartData - Finally - Exception2: " & ex.Message & "         " & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                End Try
            End If
            Common_Functions.ReleaseObject(excelWorksheet)
            Common_Functions.ReleaseObject(excelWorkbook)
            Common_Functions.ReleaseObject(chartShapeObject)
            Common_Functions.ReleaseObject(answerText)
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringPieChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

End Class
