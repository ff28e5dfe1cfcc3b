Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Graph
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Threading
Imports PowerPointApp = Microsoft.Office.Interop.PowerPoint.Application


''' <summary>
''' Doughnut chart drawn from one series in columns A and B of the chart's data sheet, with rows 2
''' to option count + 1 holding one option each.
''' </summary>
Public Class DoughnutChart
    Inherits EzvoteChart.Chart

    Private _powerpointApplicationObject As PowerPointApp = Nothing

    ''' <summary>
    ''' This function is used to draw the chart
    ''' </summary>
    ''' <param name="powerpointSlideObject">Slide object wherein chart is to be drawn</param>
    ''' <param name="optionsCountInteger">Number of options</param>
    ''' <param name="answerTextString">Answer text</param>
    ''' <param name="showGraph">Boolean indicating whether to display chart</param>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As Slide, ByVal optionsCountInteger As Integer, ByVal answerTextString() As String, showGraph As Boolean)
        Dim powerpointChartShapeObject As PowerPoint.Shape = Nothing
        Dim powerpointTextboxShapeObject As PowerPoint.Shape = Nothing
        Dim powerpointChartObject As PowerPoint.Chart = Nothing
        Dim excelWorkbookObject As Excel.Workbook = Nothing
        Dim excelWorksheetObject As Excel.Worksheet = Nothing
        Dim chartShapeNameString As String = String.Empty
        Dim answerTextShapeNameString As String = String.Empty

        Try
            ' Write method start flag  in the log.
            Log.WriteMessage(" DoughnutChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Get the names of the chart shape and the answer text shape
            chartShapeNameString = ChartHelper.GetChartShapeNameFromSlide(powerpointSlideObject)
            answerTextShapeNameString = ChartHelper.GetAnswerTextShapeName(powerpointSlideObject)

            'copy the hidden chart from the slide and paste to the very end of the chart
            ChartHelper.CopyPasteHiddenChartToSlide(powerpointSlideObject)

            'This function is added to check if the chart appearance setting is changed from response view or no
            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))

            'Get chart object from the slide
            powerpointChartShapeObject = powerpointSlideObject.Shapes(chartShapeNameString)

            ' The shape is hidden just below and shown again only near the end of the Try. An
            ' exception in between is logged and leaves the chart hidden.
            powerpointChartObject = powerpointChartShapeObject.Chart
            ''Setting the chart invisible till the entire data is set on the chart.
            powerpointChartShapeObject.Visible = MsoTriState.msoFalse
            'Set chart default shape properties
            SetChartShapeDefaultProperties(powerpointChartShapeObject)

            'Set chart general properties
            SetChartGeneralProperties(powerpointChartObject)

            Dim isDataFilteringAnswerGridPolled As Boolean = False
            ' On a data slicing slide the answer text box is hidden and the polled state of the
            ' filtering grid is read. On other slides the box is shown when present.
            If (powerpointSlideObject.Tags("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                'Checking Filtering Grid has been polled or not
                isDataFilteringAnswerGridPolled = ChartHelper.IsDataFilteringSlidePolled(powerpointSlideObject)
                If ChartHelper.HasShape(powerpointSlideObject, answerTextShapeNameString) Then
                    'Get answer textbox shape object
                    powerpointTextboxShapeObject = powerpointSlideObject.Shapes(answerTextShapeNameString)
                    'Set textbox visible state to false
                    powerpointTextboxShapeObject.Visible = MsoTriState.msoFalse
                End If
            ElseIf ChartHelper.HasShape(powerpointSlideObject, answerTextShapeNameString) Then
                'Get answer textbox shape object
                powerpointTextboxShapeObject = powerpointSlideObject.Shapes(answerTextShapeNameString)
                'Set textbox visible state to true
                powerpointTextboxShapeObject.Visible = MsoTriState.msoTrue
            End If

            ' Placeholder data is written only while the IsPolled tag is "No" and, on a data
            ' slicing slide, the filtering grid has not been polled. Otherwise the values already
            ' in the sheet are kept.
            If (powerpointSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase)) AndAlso (isDataFilteringAnswerGridPolled = False) Then
                ChartHelper.SetWorkSheetObject(powerpointChartObject, excelWorkbookObject, excelWorksheetObject, False)

                SetChartDefaultDataValues(excelWorksheetObject, powerpointSlideObject.Tags("SlideName"), optionsCountInteger, Nothing, answerTextString)

                ''Delay on chart 
                System.Threading.Thread.Sleep(500)

                ' Source data is set only after the sheet is filled and the 500 ms pause above.
                SetChartSourceData(powerpointChartObject, optionsCountInteger)
            End If

            ' Set decimal place for datalabel value
            ChartHelper.SetDataLabelDecimalPlace(powerpointChartObject, optionsCountInteger, DefaultVotesView, 1, Nothing)
            'Set chart color as per the color setting or the template color
            ChartHelper.ChangeChartColors(powerpointSlideObject.Tags("SlideID"), powerpointChartObject, powerpointChartObject.ChartType)


            'Set chart shape visible state to true
            powerpointChartShapeObject.Visible = MsoTriState.msoTrue
            ' The shape name depends on the slide type and is set only after the chart is shown.
            If (powerpointSlideObject.Tags("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                powerpointChartShapeObject.Name = "DataFilteringChart"
            Else
                powerpointChartShapeObject.Name = "Q&A_Charts"
            End If
            ' Refresh the chart
            powerpointChartObject.Refresh()

        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        Finally
            ' The chart is released before the workbook is closed. Close has its own Try, so a
            ' failure there still lets the worksheet, workbook and shapes be released.
            ReleaseObject(powerpointChartObject)

            ' Close and release excel workbook object
            If excelWorkbookObject IsNot Nothing Then
                Try
                    excelWorkbookObject.Close()
                Catch ex As Exception
                    Log.WriteMessage(" DoughnutChart.DrawChart - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(),
                                     TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
            End If

            ReleaseObject(excelWorksheetObject)
            ReleaseObject(excelWorkbookObject)
            ReleaseObject(powerpointChartShapeObject)
            ReleaseObject(powerpointTextboxShapeObject)

            ' Write method end flag in the log.
            Log.WriteMessage(" DoughnutChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    '''  Resets the chart data
    ''' </summary>
    ''' <param name="ppSlideObject">Slide object</param>
    ''' <param name="optionCountInteger">Number of options</param>
    ''' <param name="answerTextString">Answer text </param>
    Public Overrides Sub ResetChartData(ByRef ppSlideObject As Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim chartObject As PowerPoint.Chart = Nothing
        Dim excelWorkbookObject As Excel.Workbook = Nothing
        Dim excelWorkSheetObject As Excel.Worksheet = Nothing

        Try
            Log.WriteMessage(" DoughnutChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'Get chart Object
            chartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(ppSlideObject)
            ' The chart is hidden during the rewrite. If any step throws, it stays hidden, because
            ' it is shown again only inside the Try.
            chartObject = chartShapeObject.Chart

            'This is to make the doughnut chart invisible
            chartShapeObject.Visible = MsoTriState.msoFalse

            'Set worksheet object
            ChartHelper.SetWorkSheetObject(chartObject, excelWorkbookObject, excelWorkSheetObject, False)

            ' Unlike DrawChart, this always overwrites the sheet with placeholder labels and
            ' values, whatever the IsPolled tag holds.
            SetChartDefaultDataValues(excelWorkSheetObject, ppSlideObject.Tags("SlideName"), optionCountInteger, Nothing, answerTextString)

            ''Delay on chart 
            System.Threading.Thread.Sleep(500)

            SetChartSourceData(chartObject, optionCountInteger)

            'This is to set the datalabel in decimal
            ChartHelper.SetDataLabelDecimalPlace(chartObject, optionCountInteger, DefaultVotesView, 1, Nothing)
            chartObject.Refresh()
            'This is to make the doughnut chart visible
            chartShapeObject.Visible = MsoTriState.msoTrue
        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(),
                             CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(chartObject)

            If excelWorkbookObject IsNot Nothing Then
                Try
                    excelWorkbookObject.Close()
                Catch ex As Exception
                    Log.WriteMessage(" DoughnutChart.ResetChartData - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace,
                                     TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(),
                                     CommonVariableDeclaration.eventLogging)
                End Try
            End If

            ReleaseObject(excelWorkSheetObject)
            ReleaseObject(excelWorkbookObject)
            ReleaseObject(chartShapeObject)

            Log.WriteMessage(" DoughnutChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This function is used to convert the chart
    ''' </summary>
    ''' <param name="powerpointSlideObject">slide object</param>
    ''' <param name="isConversionFromBarsToGraph">boolean value indicating if the conversion is from bars to graph or graph to bars</param>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Dim chartsManagerObject As New ChartsManager()
        Dim answerTextArray(9) As String
        Dim excelWorkbookObject As Excel.Workbook = Nothing
        Dim excelWorksheetObject As Excel.Worksheet = Nothing
        Dim powerpointChartObject As PowerPoint.Chart = Nothing
        Dim optionCountInteger As Integer = 0
        Dim powerpointChartShapeObject As PowerPoint.Shape = Nothing
        Dim slideNameString As String = String.Empty

        Try
            ' Write method start flag in the log.
            Log.WriteMessage(" DoughnutChart.ConvertChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            slideNameString = powerpointSlideObject.Tags("SlideName")

            'Remove the existing chart from the slide
            RemoveChart(powerpointSlideObject, isConversionFromBarsToGraph)

            If isConversionFromBarsToGraph Then
                ChartHelper.CopyPasteHiddenChartToSlideOnConversion(powerpointSlideObject)
            End If

            'Get chart object from the slide
            powerpointChartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(powerpointSlideObject)
            powerpointChartObject = powerpointChartShapeObject.Chart
            optionCountInteger = GetOptionCountInteger(powerpointSlideObject)

            ' Comparing-responses slides stop here, after the old chart is removed; the Finally
            ' still releases the chart objects.
            If slideNameString.Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                Return
            End If

            ' Answer texts are copied into the sheet for polled slides and for every data slicing
            ' slide. Unpolled slides of other kinds keep the sheet as it is.
            If powerpointSlideObject.Tags("IsPolled").Equals("Yes", StringComparison.OrdinalIgnoreCase) OrElse slideNameString.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ChartHelper.SetWorkSheetObject(powerpointChartObject, excelWorkbookObject, excelWorksheetObject, False)
                answerTextArray = ChartHelper.GetAnswerTextArray(powerpointSlideObject, optionCountInteger, 0)
                ChartHelper.SetAnswerTextToWorksheet(excelWorksheetObject, optionCountInteger, answerTextArray)
                ' The ChartType tag is lowercased, so any casing of "horizontal" matches.
                If slideNameString.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso powerpointSlideObject.Tags("ChartType").ToLower().Contains("horizontal") Then
                    ChartHelper.ReAssignDataValuesToWorkSheet(excelWorksheetObject, optionCountInteger)
                End If
                ' The worksheet is closed before SetChartSourceData and Refresh act on the chart.
                ChartHelper.CloseAndReleaseWorksheet(excelWorkbookObject, excelWorksheetObject)
                SetChartSourceData(powerpointChartObject, optionCountInteger)
                powerpointChartObject.Refresh()
            End If

            Dim chartTypeString As String = String.Empty
            If slideNameString.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                chartTypeString = "DataFilteringDoughnut"
            Else
                chartTypeString = "Doughnut"
                ' Slides other than data slicing ones must hold the answer text shape. A missing
                ' name throws from Shapes, the error is logged, and the rest of the conversion is
                ' skipped.
                Dim answerTextShapeObject As PowerPoint.Shape = powerpointSlideObject.Shapes(ChartHelper.GetAnswerTextShapeName(powerpointSlideObject))
                ChartHelper.SetPieTextShapeDefaultProperties(answerTextShapeObject)
            End If

            ' Redraws through ChartsManager with the type chosen above, once the sheet already
            ' holds the answer texts.
            chartsManagerObject.DrawChartObject(powerpointSlideObject, chartTypeString, optionCountInteger, True, Nothing)
            ChartHelper.DisplayAnswerImagesAndAnswerTextOnChartConversion(powerpointSlideObject)
            powerpointChartObject.Refresh()
            ChartHelper.SetCorrectAnswerIndicatorOnChartConversion(powerpointSlideObject)
        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.ConvertChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(powerpointChartObject)
            ReleaseObject(powerpointChartShapeObject)
            ChartHelper.CloseAndReleaseWorksheet(excelWorkbookObject, excelWorksheetObject)

            ' Write method end flag in the log.
            Log.WriteMessage(" DoughnutChart.ConvertChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' This function is used to remove the chart
    ''' </summary>
    ''' <param name="powerpointSlideObject">slide object</param>
    ''' <param name="isConversionFromBarsToGraph">boolean value indicating if the conversion is from bars to graph or graph to bars</param>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Dim powerpointTextboxShapeName As String
        Try
            Log.WriteMessage(" DoughnutChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Contains is case-sensitive here, so only a ChartType tag holding lowercase "bars"
            ' removes the bars.
            If powerpointSlideObject.Tags("ChartType").Contains("bars") Then
                'Remove the bars from the slide
                ChartHelper.RemoveBars(powerpointSlideObject)
            End If
            'Hide the textbox datalabels for the slide
            ChartHelper.HideTextBoxDataLabels(powerpointSlideObject)

            If (powerpointSlideObject.Tags("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                powerpointTextboxShapeName = ChartHelper.GetAnswerTextShapeName(powerpointSlideObject)
                If ChartHelper.HasShape(powerpointSlideObject, powerpointTextboxShapeName) Then
                    powerpointSlideObject.Shapes(powerpointTextboxShapeName).Visible = MsoTriState.msoFalse
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.RemoveChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        Log.WriteMessage(" DoughnutChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function is used to update the chart dimensions
    ''' </summary>
    ''' <param name="powerpointSlideObject">slide object</param>
    ''' <param name="powerpointChartObject">chart object</param>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As Slide, ByRef powerpointChartObject As PowerPoint.Chart)
        Try
            ' Write method start flag in the log.
            Log.WriteMessage(" DoughnutChart.UpdateChartDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Only the general properties are reapplied here. Size and position come from
            ' SetChartShapeDefaultProperties.
            SetChartGeneralProperties(powerpointChartObject)
        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.UpdateChartDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        ' Write method end flag in the log.
        Log.WriteMessage(" DoughnutChart.UpdateChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Function to set the chart general properties
    ''' </summary>
    ''' <param name="powerpointChartObject">Chart object</param>
    Public Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As PowerPoint.Chart, Optional ByRef ppSlide As Slide = Nothing)
        Try
            'Write start flag in the log file
            Log.WriteMessage(" DoughnutChart.SetChartGeneralProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' ApplyLayout runs first, so the legend, label and title calls after it decide the
            ' final elements, and the title is removed last.
            With powerpointChartObject
                ' Set chart type to Doughnut
                .ChartType = Microsoft.Office.Core.XlChartType.xlDoughnut

                ' Add chart title
                .ApplyLayout(6, Type.Missing)

                'Set auto scaling to true
                .AutoScaling = True

                ' Clear all formats of the chart area
                .ChartArea.ClearFormats()

                ' Show the legend
                .HasLegend = True

                'Setting the font size of legend
                .Legend.Format.TextFrame2.TextRange.Font.Size = 13

                ' Causes the specified datalabel type to appear on the chart and specifies whether the legend key should also appear
                .ApplyDataLabels(Microsoft.Office.Interop.PowerPoint.XlDataLabelsType.xlDataLabelsShowValue, False, True, False, False, False, True, False, False)

                ' Removes chart title
                .SetElement(MsoChartElementType.msoElementChartTitleNone)

                ''This is to set the datalabel position to center
                .SeriesCollection(1).DataLabels.HorizontalAlignment = Graph.XlHAlign.xlHAlignCenter
                ' The two-column source range yields a single series, so these are the only labels
                ' to centre. ApplyDataLabels above turns on the value only (legend key, leader
                ' lines, series and category names, percentage and bubble size off), so the chart
                ' computes no percentage and shows the sheet values as written.
                .SeriesCollection(1).DataLabels.VerticalAlignment = Graph.XlVAlign.xlVAlignCenter

            End With

            ' Runs after the labels are created above, so the font size applies to them.
            AdjustDatalabelFontSize(powerpointChartObject)

            ' Refresh the chart
            powerpointChartObject.Refresh()

        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.SetChartGeneralProperties - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try

        Log.WriteMessage(" DoughnutChart.SetChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function is used to set the chart shape default properties
    ''' </summary>
    ''' <param name="powerpointChartShapeObject">shape object</param>
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As PowerPoint.Shape)
        Try
            ' Write method start flag in the log
            Log.WriteMessage(" DoughnutChart.SetChartShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ''Setting the default chart position and size
            With powerpointChartShapeObject
                ' A fixed 410 by 410 point box keeps the doughnut round; with Left 290 and Top 90
                ' it spans 290 to 700 across and 90 to 500 down. It is then sent to the back so
                ' other shapes on the slide draw over it.
                .Width = 410
                .Height = 410
                .Left = 290
                .Top = 90
                'adding the code to send the chart to back
                .ZOrder(MsoZOrderCmd.msoSendToBack)
            End With

        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.SetChartShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        ' Write method end flag in the log
        Log.WriteMessage(" DoughnutChart.SetChartShapeDefaultProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Sets the chart data values in chart data worksheet
    ''' </summary>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="datalabelValuesArr"></param>
    ''' <param name="ResponseForGraphIntegerArray"></param>
    ''' <param name="optionCountInteger"></param>
    ''' <returns></returns>
    Protected Overrides Function SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, _
                                                    optionCountInteger As Integer) As Integer
        ' Starts at 1, so element 0 of ResponseForGraphIntegerArray is never read and element k
        ' goes to row k + 1. The array needs at least optionCountInteger + 1 elements; otherwise
        ' the loop stops at the first missing one, the error is logged and later rows keep their
        ' old values.
        Dim ResponseGraphIntegerArrayVariableInt As Integer = 1
        Dim optionCounter As Integer
        Dim answerResultNumber As Double

        Try
            ' Write method start flag  in the log.
            Log.WriteMessage(" DoughnutChart.SetChartDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'Loop to check through all the options in the slide
            For optionCounter = 2 To optionCountInteger + 1
                ' With no responses every row gets 0, so the percentage branch never divides 0 by
                ' 0.
                If ResponseCountInteger = 0 Then
                    answerResultNumber = 0
                ElseIf (DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    answerResultNumber = ResponseForGraphIntegerArray(ResponseGraphIntegerArrayVariableInt)
                Else
                    ' For example, 3 of 12 responses gives (3 / 12) * 100 = 25, written below as
                    ' "25 %". The value is not rounded, so 1 of 3 is written as "33.3333333333333
                    ' %" with the current culture's decimal separator.
                    answerResultNumber = (ResponseForGraphIntegerArray(ResponseGraphIntegerArrayVariableInt) / ResponseCountInteger) * 100
                End If

                'Check whether default votes view is number or percentage
                If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    'Set result for graph in cell of chart data worksheet
                    gWorkSheet.Cells(optionCounter, 2) = answerResultNumber
                Else
                    'Set result for graph in cell of chart data worksheet
                    gWorkSheet.Cells(optionCounter, 2) = answerResultNumber & " %"
                End If

                ' Increment the number of answer
                ResponseGraphIntegerArrayVariableInt += 1
            Next
        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.SetChartDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        ' Write method end flag in the log
        Log.WriteMessage(" DoughnutChart.SetChartDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        ' Always returns 0, even when the loop fails part way.
        Return 0
    End Function

    ''' <summary>
    ''' This function is used to set the source data for the chart
    ''' </summary>
    ''' <param name="ppChartObj">chart object</param>
    ''' <param name="optionsCount">option count integer</param>
    Public Overrides Sub SetChartSourceData(ByRef ppChartObj As PowerPoint.Chart, ByVal optionsCount As Integer)
        ' The source range covers row 1 plus one row per option, so 4 options give
        ' "=Sheet1!$A$1:$B$5". It must match rows 2 to optionsCount + 1, which the data methods
        ' fill.
        Try
            ' Write method start flag in the log
            Log.WriteMessage(" DoughnutChart.SetChartSourceData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'set source data to the chart
            ppChartObj.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCount + 1))
            ''This is to hide the 0%/0value datalabel
            ChartHelper.HideZeroValueDataLabels(ppChartObj, optionsCount)
        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.SetChartSourceData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        ' Write method end flag in the log
        Log.WriteMessage(" DoughnutChart.SetChartSourceData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This Function is used to set the textbox datalabels
    ''' </summary>
    ''' <param name="ppSlideObj">slide object</param>
    ''' <param name="datalabelValuesArr">datalabel value array</param>
    ''' <param name="optionsCount">optionscount integer</param>
    Public Overrides Sub SetTextBoxDataLabels(ByRef ppSlideObj As Slide, ByRef datalabelValuesArr() As String, ByVal optionsCount As Integer)
        ' Doughnut values appear as chart data labels, so this only deletes any textbox labels
        ' left on the slide.
        Try
            ' Write method start flag  in the log.
            Log.WriteMessage(" DoughnutChart.SetTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'Delete the textbox if exists on the slide
            ChartHelper.DeleteTextBoxDataLabels(ppSlideObj)
        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.SetTextBoxDataLabels - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        ' Write method end flag in the log.
        Log.WriteMessage(" DoughnutChart.SetTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Subroutine to set default chart data
    ''' </summary>
    ''' <param name="gWorkSheet">Excel worksheet object</param>
    ''' <param name="optionCountInteger">Option count</param>
    ''' <param name="answerTextString">Answer text string</param>
    Protected Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, ByVal slideName As String, ByRef answerTextString() As String, ByVal optionCountInteger As Integer)
        Dim percentOfOption As Double = 0    ''Double type variable to hold the percentage of vote for each option
        Dim optionCounter As Integer
        Dim answerCount As Integer
        Dim answerAlphabet As Integer
        Dim count As Integer
        Try
            ' Write method start flag  in the log.
            Log.WriteMessage(" DoughnutChart.SetChartDefaultDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Clears every cell, row 1 included, so labels and values from an earlier, larger
            ' option count cannot stay below the rows written now.
            gWorkSheet.Cells.ClearContents()
            ' Answer texts are used on every slide except a Q&A_QSlide whose label type is not
            ' "Full Text". Only that case gets numeric or letter labels.
            If (DefaultXAxisLabelTypeString.Equals("Full Text", StringComparison.CurrentCultureIgnoreCase)) OrElse (slideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) = False) Then
                For optionCounter = 2 To optionCountInteger + 1
                    ' Row 2 takes answerTextString(0), so the array needs at least
                    ' optionCountInteger entries. A shorter or Nothing array throws here, the
                    ' error is logged, and the value column is not written.
                    gWorkSheet.Cells(optionCounter, 1) = GetFormattedAnswerTextString(answerTextString(optionCounter - 2))
                Next
            Else
                If (DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase)) Then
                    For optionCounter = 2 To optionCountInteger + 1
                        ' Row 2 gets "1", row 3 gets "2", and so on.
                        gWorkSheet.Cells(optionCounter, 1) = (optionCounter - 1).ToString
                    Next
                Else
                    ' &H41 is the ASCII code of "A", so rows get A, B, C and so on. Beyond 26
                    ' options the codes continue past "Z" into punctuation characters.
                    answerAlphabet = &H41
                    For answerCount = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(answerCount, 1) = Chr(answerAlphabet).ToString
                        answerAlphabet = answerAlphabet + 1
                    Next
                End If
            End If

            'get the percentage of the options
            percentOfOption = 100 / optionCountInteger

            ' Placeholder values give every option an equal slice: "10" each in number view,
            ' otherwise 100 / count. For example, 4 options give "25%" and 3 give
            ' "33.3333333333333%". With zero options the loops do not run, so the Double division
            ' by zero, which yields Infinity, is never written.
            If DefaultVotesView.Equals("number", StringComparison.CurrentCultureIgnoreCase) Then
                For count = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(count, 2) = "10"
                Next
            Else
                For count = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(count, 2) = percentOfOption & "%"
                Next
            End If

        Catch ex As Exception
            Log.WriteMessage(" DoughnutChart.SetChartDefaultDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ' Write method end flag in the log
        Log.WriteMessage(" DoughnutChart.SetChartDefaultDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Set the chart default data value
    ''' </summary>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="slideName"></param>
    ''' <param name="optionsCount"></param>
    ''' <param name="datalabelValuesArr"></param>
    ''' <param name="answerTextString"></param>
    Public Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, Optional ByVal slideName As String = "", Optional ByVal optionsCount As Integer = 0, Optional ByRef datalabelValuesArr() As String = Nothing, Optional ByRef answerTextString() As String = Nothing)
        ' Forwards to the protected overload with the arguments reordered to slide name, answer
        ' texts, option count. datalabelValuesArr plays no part in filling the sheet.
        SetChartDefaultDataValues(gWorkSheet, slideName, answerTextString, optionsCount)
    End Sub

    ''' <summary>
    ''' Sets the chart data values in chart data worksheet
    ''' </summary>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="datalabelValuesArr"></param>
    ''' <param name="ResponseForGraphIntegerArray"></param>
    ''' <param name="optionsCount"></param>
    ''' <param name="answerTextString"></param>
    ''' <returns></returns>
    Public Overrides Function SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer,
                                                 ByVal optionsCount As Integer, ByRef answerTextString() As String) As Integer
        Return SetChartDataValues(gWorkSheet, datalabelValuesArr, ResponseForGraphIntegerArray, optionsCount)
    End Function

    ''' <summary>
    ''' This function is used to update the datalabel color which is changed and saved in design setting
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    Public Overrides Sub UpdateDataLabelsColor(ByRef ppSlideObj As Slide)
        Dim chartObj As PowerPoint.Chart = Nothing
        Try
            ' Write method start flag in the log.
            Log.WriteMessage(" DoughnutChart.UpdateDataLabelsColor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' load chart colors from presentation settings xml
            GetPublicFunctionObject.SetSettingsDefaultVariablesValue(ppSlideObj, "chartlabelscolor")

            ' The colour comes from DefaultChartLabelsColor after the settings call above, and it
            ' is applied to the category axis tick labels.
            chartObj = ChartHelper.GetChartShapeObjectFromSlide(ppSlideObj).Chart
            ''This is to change the datalabel color
            chartObj.Axes(Graph.XlAxisType.xlCategory, PowerPoint.XlAxisGroup.xlPrimary).TickLabels.Font.Color = TranslateColor(DefaultChartLabelsColor)

        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.UpdateDataLabelsColor - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(chartObj)

            'Write method end flag  in the log.
            Log.WriteMessage(" DoughnutChart.UpdateDataLabelsColor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

End Class
