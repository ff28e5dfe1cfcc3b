' Builds and refreshes the embedded vertical bar chart on a data-filtering poll slide. It writes
' answer labels and vote tallies into the chart's Excel worksheet, then points the chart's source
' range at the rows written. ResetChartData fills the sheet with default values. UpdateChart
' counts the responses and writes either raw counts or percentages, depending on DefaultVotesView.
' Both methods hide the chart shape while the sheet is edited, log and swallow exceptions, and in
' Finally close the chart workbook and release the COM objects.
Imports System.Reflection
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint
Public Class DataFilteringVerticalChart
    Inherits VerticalChart

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Resets the chart to default data for optionCountInteger options. If an exception occurs
    ''' after the chart is hidden, it is only logged, so the chart shape stays invisible. The answer
    ''' text shape is hidden here and is not shown again by this method.
    ''' </summary>
    Public Overloads Overrides Sub ResetChartData(ByRef slideObject As Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Dim chartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim answerTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim chartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim wbExcel As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim wsExcel As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'Get the chart object.
            chartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(slideObject)
            ' The chart is located through ChartHelper, not by a fixed shape name as in
            ' UpdateChart.
            chartObject = chartShapeObject.Chart

            'Hide the chart.
            chartShapeObject.Visible = False

            'Get the answer text shapes.
            answerTextShapeObject = slideObject.Shapes(ChartHelper.GetAnswerTextShapeName(slideObject))

            'Hide the answer text shape.
            answerTextShapeObject.Visible = False

            'Get the workbook and work sheet objects from slideobject.
            ChartHelper.SetWorkSheetObject(chartObject, wbExcel, wsExcel, False)

            'Set the default values for data filtering chart in work sheet.
            ChartHelper.SetChartDefaultDataValuesWithAnswerText(wsExcel, slideObject.Tags("SlideName").ToString(), answerTextString, optionCountInteger)
            System.Threading.Thread.Sleep(500)

            'Refresh the chart.
            chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionCountInteger + 1))
            ' The source range covers header row 1 plus one row per option, so 4 options give
            ' A1:B5.
            chartObject.Refresh()

            'Show the chart.
            chartShapeObject.Visible = True
        Catch ex As Exception
            ' Errors are logged and not rethrown, so callers cannot tell whether the reset
            ' succeeded.
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            'Clean up.
            Common_Functions.ReleaseObject(chartObject)
            Common_Functions.ReleaseObject(chartShapeObject)
            Common_Functions.ReleaseObject(answerTextShapeObject)

            ' The workbook is closed in its own Try so that a failed Close still lets the releases
            ' below run.
            If (Not wbExcel Is Nothing) Then
                Try
                    DirectCast(wbExcel, Microsoft.Office.Interop.Excel._Workbook).Close(Missing.Value, Missing.Value, Missing.Value)
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.ResetChartData - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
            End If

            Common_Functions.ReleaseObject(wsExcel)
            Common_Functions.ReleaseObject(wbExcel)
            Common_Functions.ReleaseObject(answerTextShapeObject)

            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Tallies the votes in responseArray and writes them to the chart. Element 0 of responseArray
    ''' is skipped. Every later element must be an answer number from 0 to 10 because it is used as
    ''' an index into answerOptionCounterInteger; a larger value throws, and the exception is caught
    ''' and logged below.
    ''' </summary>
    Public Overloads Overrides Sub UpdateChart(ByRef powerpointSlideObject As Slide, ByRef answersOptionsTextArray As String(), ByRef responseArray As Integer(), ByVal isPolled As Boolean)
        Dim calculatedPercentageDouble As Double = 0
        Dim answerCounterInteger As Integer = 0
        Dim answerCount As Integer = 0
        Dim chartAnswerIndexInteger As Integer = 0
        Dim answerOptionCounterInteger(10) As Integer
        Dim chartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim chartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim standardAnswerArrayCount As Integer = 0
        Dim tempVar As String = String.Empty
        ' The length includes the skipped element 0, so standardAnswerArrayCount - 1 is the number
        ' of responses actually counted and is the divisor for percentages.
        standardAnswerArrayCount = responseArray.Length
        Dim dataTableQuestionResponse As System.Data.DataTable = Nothing
        Dim wbExcel As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim wsExcel As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim arrayNumberLabelArray(9) As String
        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.UpdateChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'Get the PresentationSettingsDataTable name according to the current presentation.
            tempVar = powerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            'Get the PresentationSettingsDataTable from the global data set.
            Common_Functions.FetchDataTableFromGlobalDataSet(dataTableQuestionResponse, CommonVariableDeclaration.GlobalDataSet.Tables(tempVar))

            Dim decimalPlacesInteger As Integer = 0

            'Get the decimal places from PresentationSettingsDataTable.
            If (Not dataTableQuestionResponse Is Nothing) Then decimalPlacesInteger = CInt(dataTableQuestionResponse.Rows(0).Item("PercentageDecimalPlaces"))

            'Get the chart shape object and chart object from slideobject.
            chartShapeObject = powerpointSlideObject.Shapes("DataFilteringChart")
            ' Requires a shape named exactly "DataFilteringChart"; if it is missing, the exception
            ' jumps to the outer Catch and nothing below runs.
            chartObject = powerpointSlideObject.Shapes("DataFilteringChart").Chart

            'Hide the chart.
            chartShapeObject.Visible = False
            System.Threading.Thread.Sleep(400)

            'Get the workbook and worksheet objects from the ppt slideobject.
            ChartHelper.SetWorkSheetObject(chartObject, wbExcel, wsExcel, False)

            'Calculate the number of select options for each answer options on the chart.
            For chartAnswerIndexInteger = 1 To (standardAnswerArrayCount - 1)
                ' For example, responseArray = {0, 2, 1, 2} gives count(1) = 1 and count(2) = 2,
                ' with every other count left at 0.
                answerOptionCounterInteger(responseArray(chartAnswerIndexInteger)) = answerOptionCounterInteger(responseArray(chartAnswerIndexInteger)) + 1
            Next

            'Check for chart setting.
            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))

            'Check if the number of answerOptions is equal to 1. If equal set the label which contains title else set the number labels.
            'powerpointSlideObject.Tags("FilteredByAnswerID")  gives the number of the answer option clicked.
            If (chartObject.SeriesCollection(1).Points.Count = 1) Then
                ' The FilteredByAnswerID tag is 1-based: answer text is read at answerCount - 1,
                ' while the count array is read at answerCount.
                answerCount = CInt(powerpointSlideObject.Tags("FilteredByAnswerID"))
                wsExcel.Cells(1, 2) = Common_Functions.GetFormattedAnswerTextString(answersOptionsTextArray(answerCount - 1))

                ' With no responses the divisor would be 0; raising the length to 2 makes the
                ' divisor 1, so every percentage comes out as 0 instead of NaN.
                If (standardAnswerArrayCount = 1) Then standardAnswerArrayCount = 2

                '  'Calculate the percentage in order to disaply in the chart.
                If (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    ' In "Number" view the raw count goes into B2, and the answer text above it
                    ' (B1) acts as the series header.
                    calculatedPercentageDouble = answerOptionCounterInteger(answerCount)
                    wsExcel.Cells(2, 2) = calculatedPercentageDouble
                Else
                    ' Using the earlier example, option 2 gives 2 / (4 - 1) * 100 = 66.666...; the
                    ' percent sign is appended as text and no rounding is applied here.
                    calculatedPercentageDouble = CDbl(answerOptionCounterInteger(answerCount) / (standardAnswerArrayCount - 1) * 100)
                    wsExcel.Cells(2, 2) = (calculatedPercentageDouble) & "%"
                End If
                'Refresh the chart.
                chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", 2))
                chartObject.Refresh()
            Else
                'Set the answer texts on the chart.
                If (Not chartObject Is Nothing) Then
                    ' Clearing the cells also empties header row 1, which this branch does not
                    ' rewrite.
                    wsExcel.Cells.ClearContents()
                End If
                ' Answer i (0-based) goes in column A at row i + 2, so three answers fill A2:A4.
                For counter As Integer = 2 To answersOptionsTextArray.Length + 1
                    wsExcel.Cells(counter, 1) = Common_Functions.GetFormattedAnswerTextString(answersOptionsTextArray(counter - 2))
                Next

                'Calculate the percentage in order to display in the chart.
                answerCounterInteger = 1

                If (standardAnswerArrayCount = 1) Then standardAnswerArrayCount = 2
                ' Row counter is paired with count index counter - 1. Row 2 therefore shows answer
                ' number 1, and any votes counted at index 0 never appear.
                For counter As Integer = 2 To answersOptionsTextArray.length + 1
                    If (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                        calculatedPercentageDouble = answerOptionCounterInteger(answerCounterInteger)
                        wsExcel.Cells(counter, 2) = calculatedPercentageDouble
                    Else
                        calculatedPercentageDouble = CDbl(answerOptionCounterInteger(answerCounterInteger) / (standardAnswerArrayCount - 1) * 100)
                        wsExcel.Cells(counter, 2) = (calculatedPercentageDouble) & "%"
                    End If
                    answerCounterInteger = answerCounterInteger + 1
                Next

                'Refresh the chart.
                chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", answersOptionsTextArray.Length + 1))
                ' For three answers the range becomes A1:B4.
                chartObject.Refresh()
            End If

            ''Set the datalabel decimal place on the chart according to default setting.
            ChartHelper.SetDataLabelDecimalPlace(chartObject, answersOptionsTextArray.Length, CommonVariableDeclaration.DefaultVotesView, 1, Nothing)

            ' Scaling is applied with the global current-slide object rather than
            ' powerpointSlideObject.
            SetChartAutoScaling(chartObject, CommonVariableDeclaration.PowerPointCurrentSlideObject)

            'Set the x axis text color.
            Try
                ' Axis formatting has its own Try, so a failure here is logged and the remaining
                ' steps still run.
                With chartObject.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary)
                    .TickLabels.Font.Color = Common_Functions.TranslateColor(CommonVariableDeclaration.DefaultChartLabelsColor)
                    .TickLabels.Font.Background = Microsoft.Office.Interop.Excel.XlBackground.xlBackgroundTransparent
                End With
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.UpdateChart - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try

            'Refresh the chart.
            Dim toolbarShape As Microsoft.Office.Interop.PowerPoint.Shape = powerpointSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, -10, -10, 1, 1)
            toolbarShape.Visible = MsoTriState.msoFalse
            toolbarShape.Delete()

            'Refresh the chart.
            Try
                ' Moving the shape down one point and back up leaves its final position unchanged.
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(1)
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(-1)
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.UpdateChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try

            ' The tag is only ever added here; when isPolled is False, an existing IsPolled tag is
            ' left as it is.
            If (isPolled = True) Then
                powerpointSlideObject.Tags.Add("IsPolled", "Yes")
            End If
            'Hide or show the chart according to VotesResultsToAudience mapping.
            Common_Functions.HideShowSlideResults(chartShapeObject)
            chartObject.Refresh()

        Catch ex As Exception
            ' An exception in any earlier step skips the remaining steps, including
            ' HideShowSlideResults, so the chart can stay hidden.
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.UpdateChart - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' Closing the workbook before releasing it mirrors ResetChartData; a failed Close is
            ' logged separately so cleanup continues.
            If (Not wbExcel Is Nothing) Then
                Try
                    DirectCast(wbExcel, Microsoft.Office.Interop.Excel._Workbook).Close(Missing.Value, Missing.Value, Missing.Value)
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.UpdateChart - Finally - Exception3: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
            End If

            'Clean up.
            Common_Functions.ReleaseObject(chartObject)
            Common_Functions.ReleaseObject(chartShapeObject)
            Common_Functions.ReleaseObject(wsExcel)
            Common_Functions.ReleaseObject(wbExcel)
            Common_Functions.ReleaseObject(arrayNumberLabelArray)

            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringVerticalChart.UpdateChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

End Class
