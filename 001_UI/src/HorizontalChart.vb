Imports Excel = Microsoft.Office.Interop.Excel
Imports Graph = Microsoft.Office.Interop.Graph
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Partial Public Class HorizontalChart
    Inherits UI.EzvoteChart.Chart

#Region "Variable Declaration"
    Private _powerpointApplicationObject As PowerPoint.Application = Nothing
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Draws the left to right barchart.
    ''' </summary>
    ''' <param name="powerpointSlideObject">The slide to be worked on.</param>
    ''' <param name="optionCountInteger">The count of options in the current slide.</param>
    ''' <param name="answerTextString">The array holds the answer titles for the current slide.</param>
    ''' <param name="showGraph">When true show the graph.</param>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)

        Dim shapeObject As PowerPoint.Shape = Nothing
        Dim chartObject As PowerPoint.Chart = Nothing
        ' This runs before the Try block, so a failure reading the tag goes to the caller and
        ' is not logged here.
        Dim slideId As String = powerpointSlideObject.Tags("SlideID").ToString()
        ' Ten slots, indices 0 to 9, so the labels cover at most ten options.
        Dim datalabelsArray(9) As String
        Dim workbookObject As Excel.Workbook = Nothing
        Dim workSheetObject As Excel.Worksheet = Nothing

        Try
            'Get the PowerPoint Application object.
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            'Copy the hidden chart into slide.
            ChartHelper.CopyPasteHiddenChartToSlide(powerpointSlideObject)

            'Check application level setting if there is no custom edit.
            ChartHelper.CheckForChartSetting(slideId)

            ' The text setting is replaced by the numeric bullet style value, stored back as
            ' text. On later calls the value no longer reads "Numeric" or "Alpha", so it is
            ' converted only once.
            If CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.DefaultAnswerBulletFormat = CInt(PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod)
            ElseIf CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.DefaultAnswerBulletFormat = CInt(PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod)
            End If

            'Get the Chart shape object from current slide.
            shapeObject = powerpointSlideObject.Shapes("Q&A_Charts")
            chartObject = shapeObject.Chart

            'Hide the shape until all the settings are applied on it.
            shapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            AlignChartShapeWithTextShape(powerpointSlideObject)
            UpdateChartDimensions(powerpointSlideObject, chartObject)
            UpdateChartPlotAreaDimensions(powerpointSlideObject, chartObject)
            SetChartShapeDefaultProperties(shapeObject)

            'When the slide is not polled set chart with the default values.
            Dim isPolled As Boolean = False
            'CHeck the data fitering slide.
            isPolled = ChartHelper.IsDataFilteringSlidePolled(powerpointSlideObject)
            'When the slide is not polled set the default votes for the slide.
            If powerpointSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) AndAlso Not isPolled Then
                'Sets the worksheet object for the chart.
                ChartHelper.SetWorkSheetObject(chartObject, workbookObject, workSheetObject, False)
                ' This calls the public five-argument overload, which ignores the slide name
                ' and answer text. datalabelsArray has ten slots, so with more than ten
                ' options the fill stops with a logged exception after the eleventh row is
                ' written.
                Me.SetChartDefaultDataValues(workSheetObject, String.Empty, optionCountInteger, datalabelsArray, answerTextString)

                'Allow to set the source data after the worksheet data is updated.
                System.Threading.Thread.Sleep(500)
                SetChartSourceData(chartObject, optionCountInteger)
                chartObject.Refresh()
                SetTextBoxDataLabels(powerpointSlideObject, datalabelsArray, optionCountInteger)
            End If

            'Apply the chart color.
            'Changes the Chart Colors the way they respective setting.
            ChartHelper.ChangeChartColors(slideId, chartObject, chartObject.ChartType)

            'Shows all the settings like chart text formatting, style, outline etc.
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - chart refresh start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            chartObject.Refresh()
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - chart refresh End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' This is reached only when every earlier step succeeded. An exception leaves the
            ' chart shape hidden.
            shapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoCTrue
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - chart visible set true: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - chart object release: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The chart and shape references are released before the workbook is closed. Every
            ' release here runs even when the body threw.
            Common_Functions.ReleaseObject(chartObject)
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - shape object release: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Common_Functions.ReleaseObject(shapeObject)

            ' Errors from Close are swallowed, so the worksheet and workbook references below
            ' are still released.
            If Not workbookObject Is Nothing Then
                Try
                    CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - workbook close start : ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    workbookObject.Close()
                    CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - workbook close end: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Catch ex As Exception
                    'Do Nothing
                End Try
            End If
            Common_Functions.ReleaseObject(workSheetObject)
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - worksheet released : ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Common_Functions.ReleaseObject(workbookObject)
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - workbook released : ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Common_Functions.ReleaseObject(datalabelsArray)
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - datavalues array released: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Convert the chart from Bar to graph.
    ''' </summary>
    ''' <param name="powerpointSlideObject">The slide to be worked on.</param>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)

        Dim datalabelArr(9) As String
        Dim workbookObject As Excel.Workbook = Nothing
        Dim workheetObject As Excel.Worksheet = Nothing
        Dim objectarr(9) As String
        Dim chartsManagerObject As ChartsManager = New ChartsManager()
        Dim powerpointChartObject As PowerPoint.Chart = Nothing
        Dim optionCount As Integer = 0
        Dim shapeObject As PowerPoint.Shape = Nothing
        Dim chartType As String = String.Empty
        Dim slideName As String = String.Empty

        Try
            'Start work with current slide.
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.ConvertChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The slide name is read before the chart is removed and redrawn.
            slideName = powerpointSlideObject.Tags("SlideName")
            'Remove the current chart.
            RemoveChart(powerpointSlideObject, isConversionFromBarsToGraph)

            If isConversionFromBarsToGraph Then
                'Copy the hidden chart into slide.
                ChartHelper.CopyPasteHiddenChartToSlideOnConversion(powerpointSlideObject)
            End If

            'Get the chart shape and chart object from current slide.
            shapeObject = ChartHelper.GetChartShapeObjectFromSlide(powerpointSlideObject)
            powerpointChartObject = shapeObject.Chart
            optionCount = Common_Functions.GetOptionCountInteger(powerpointSlideObject)
            ' An existing tag with either name is replaced, and AutoAlignment is stored as the
            ' text of True.
            powerpointSlideObject.Tags.Add("AutoAlignment", True)
            powerpointSlideObject.Tags.Add("FirstEdit", "0")
            chartType = powerpointSlideObject.Tags("ChartType")
            ' This shared flag is set to true and is not reset in this method.
            CommonVariableDeclaration.IsPresentationLevelSettingApplied = True
            If slideName.Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                'Change the chart type according to respective setting.
                ChartHelper.HorizontalComparingResponseSlideConversion(powerpointSlideObject)
            End If

            If slideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse slideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ' Shapes("Q&A_answers") throws if the slide has no such shape. The catch then
                ' also skips setting the correct-answer indicator.
                Dim textShape As PowerPoint.Shape = powerpointSlideObject.Shapes("Q&A_answers")
                'Set the default properties for the text shape.
                ChartHelper.SetHorizontalTextShapeDefaultProperties(textShape, optionCount)
                chartsManagerObject.DrawChartObject(powerpointSlideObject, "Horizontal", optionCount, True, Nothing)
            ElseIf slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                'don't remove the first answer box in case of Data slicing slides.
                'When Slide is not polled then skip this step.
                'In case of unpolled slide, textbox was already deleted at the time of drawing chart.
                If powerpointSlideObject.Tags("IsPolled").Equals("Yes", StringComparison.OrdinalIgnoreCase) Then
                    'Get the data values from worksheet before converting the slide into horizontal chart. 
                    ChartHelper.SetWorkSheetObject(powerpointChartObject, workbookObject, workheetObject, False)
                    ' On an unpolled slide this step is skipped, and objectarr keeps ten
                    ' Nothing entries.
                    objectarr = GetDataValuesFromWorksheet(workheetObject, optionCount, chartType)
                    ChartHelper.CloseAndReleaseWorksheet(workbookObject, workheetObject)
                End If


                'Only need to draw chart here.
                CommonVariableDeclaration.chartsManagerObject.DrawChartObject(powerpointSlideObject, "DataFilteringHorizontal", optionCount, True, Nothing)
                If ChartHelper.HasShape(powerpointSlideObject, "Q&A_answers") Then
                    powerpointSlideObject.Shapes("Q&A_answers").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                End If

                Dim dataLabelValues(9) As String
                Dim ix As Integer = 9
                Dim jx As Integer = 0

                ' Inside this branch the slide name is always DataSlicingSlide, so the loop
                ' always runs.
                If powerpointSlideObject.Tags("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) OrElse slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    For i As Integer = 0 To 9
                        If dataLabelValues IsNot Nothing Then
                            If chartType.Contains("Horizontal") Then
                                ' When the previous chart was already horizontal, the values
                                ' keep their slot order.
                                dataLabelValues(i) = ChartHelper.GetDataLabelsDecimalPlacedValue(objectarr(i), Nothing, Nothing)
                            Else
                                ' When the previous chart was not horizontal, the values are
                                ' read from slot 9 downward, empty slots are skipped, and the
                                ' results are packed from slot 0. For example, a, b, c, d in
                                ' slots 0–3 become d, c, b, a. ix and jx are used only in this
                                ' path.
                                If Not objectarr(ix) Is Nothing Then
                                    dataLabelValues(jx) = ChartHelper.GetDataLabelsDecimalPlacedValue(objectarr(ix), Nothing, Nothing)
                                    jx += 1
                                End If
                                ix -= 1
                            End If
                        End If
                    Next
                End If
                SetTextBoxDataLabels(powerpointSlideObject, dataLabelValues, optionCount)
                ChartHelper.ShowTextBoxDataLabels(powerpointSlideObject)
                ' The worksheet is opened again after the redraw to write the label values
                ' back. The finally block closes it; the earlier workbook was closed right
                ' after the values were read.
                ChartHelper.SetWorkSheetObject(powerpointChartObject, workbookObject, workheetObject, False)
                ChartHelper.SetDataValuesToWorksheet(powerpointChartObject, workheetObject, optionCount, dataLabelValues, False)
            End If

            'Chart conversion started and needs to set correct answer property.
            ChartHelper.SetCorrectAnswerIndicatorOnChartConversion(powerpointSlideObject)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.ConvertChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(CommonVariableDeclaration.chartsManagerObject)
            Common_Functions.ReleaseObject(powerpointChartObject)
            Common_Functions.ReleaseObject(shapeObject)
            ChartHelper.CloseAndReleaseWorksheet(workbookObject, workheetObject)
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.ConvertChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the chart for the slide from each slide.
    ''' </summary>
    ''' <param name="powerpointSlideObject">The slide to be worked on.</param>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' When not converting from bars, nothing is removed and only the log lines run.
            If isConversionFromBarsToGraph Then
                ChartHelper.RemoveBars(powerpointSlideObject)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.RemoveChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Set chart dataValues to default values.
    ''' </summary>
    ''' <param name="gWorkSheet">The worksheet object</param>
    ''' <param name="datalabelValuesArr">datalabelValues Array</param>
    ''' <param name="optionCountInteger">The option count integer</param>
    Protected Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByVal optionCountInteger As Integer)

        Dim defaultView As Integer = 0
        Dim excelRowIndex As Integer = 0

        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartDefaultDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The quotient is a Double stored in an Integer, so it is rounded. For example, 3
            ' options give 33.33, stored as 33 and shown as "33%", so the three bars add up to
            ' 99. With zero options the quotient is infinite, the conversion throws before the
            ' sheet is cleared, and the catch only logs it.
            defaultView = 100 / optionCountInteger
            excelRowIndex = optionCountInteger + 1

            ' This empties the whole sheet, including the header row and rows left from a
            ' larger option count, before the new values are written.
            gWorkSheet.Cells.ClearContents()

            If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                ' Rows are filled from the bottom up. Option 0 goes to row optionCount+1 and
                ' the last option to row 2, and row 1 is left for the series header. A bar
                ' chart draws the first data row at the bottom, so this order shows option 0
                ' as the top bar. With 4 options, option 0 lands in row 5 and option 3 in row
                ' 2.
                For defaultValueIndex As Integer = 0 To optionCountInteger - 1
                    gWorkSheet.Cells(excelRowIndex, 2) = "10"
                    excelRowIndex -= 1
                    datalabelValuesArr(defaultValueIndex) = "10"
                Next
            Else
                For defaultValueIndex As Integer = 0 To optionCountInteger - 1
                    ' For example, 4 options write "25%" in each of rows 2 to 5.
                    gWorkSheet.Cells(excelRowIndex, 2) = defaultView & "%"
                    excelRowIndex -= 1
                    datalabelValuesArr(defaultValueIndex) = ChartHelper.GetDataLabelsDecimalPlacedValue(defaultView, Nothing, Nothing)
                Next
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartDefaultDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartDefaultDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Updates the chart dimensions on the given slide.
    ''' </summary>
    ''' <param name="powerpointSlideObject">The slide to be worked on.</param>
    ''' <param name="powerpointChartObject">The chart object to be worked on.</param>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.UpdateChartDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ChartHelper.SetHorizontalChart(powerpointSlideObject)
            ' The 2D setting gives plain clustered bars, and any other setting gives 3D
            ' cylinders.
            If ChartHelper.Draw2DChart() Then
                powerpointChartObject.ChartType = Microsoft.Office.Core.XlChartType.xlBarClustered
            Else
                ' Rotation 15 turns the view and Elevation 0 looks at the bars straight on.
                ' RightAngleAxes False lets the Perspective value apply, and 0 adds no depth
                ' distortion.
                With powerpointChartObject
                    .ChartType = Microsoft.Office.Core.XlChartType.xlCylinderBarClustered
                    .Rotation = 15
                    .Elevation = 0
                    .RightAngleAxes = False
                    .Perspective = 0
                    .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
                End With
            End If

            'Sets the general properties of chart.
            SetChartGeneralProperties(powerpointChartObject, powerpointSlideObject)

            powerpointChartObject.Refresh()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.UpdateChartDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.UpdateChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Sets general graph properties or chart formatting
    ''' </summary>
    Public Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As PowerPoint.Chart, Optional ByRef ppSlideObj As PowerPoint.Slide = Nothing)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartGeneralProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            With powerpointChartObject
                'Hide chart legend.
                .HasLegend = False
                'Vary the answer options by color.
                .ChartGroups(1).VaryByCategories = True
                'Remove chart outline.
                .SeriesCollection(1).Border.Linestyle = Graph.XlLineStyle.xlLineStyleNone
                'apply default label positions. This is more clear than implement any action for label positions.
                .ApplyDataLabels(PowerPoint.XlDataLabelsType.xlDataLabelsShowValue, False, True)
                'Removes all the chart element to get a standard chart.
                'Chart title.
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartTitleNone)
                'Axis
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryAxisNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueAxisNone)
                'GridLines
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryGridLinesNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueGridLinesNone)
                ' Depth is 50 percent of the chart width, and the gap between bars is 40
                ' percent of a bar's width.
                .DepthPercent = 50
                .ChartGroups(1).GapWidth = 40
                .Refresh()
            End With
            'To change shape size according to data values.
            If ppSlideObj Is Nothing Then
                SetChartAutoScaling(powerpointChartObject, CommonVariableDeclaration.PowerPointCurrentSlideObject)
            Else
                SetChartAutoScaling(powerpointChartObject, ppSlideObj)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartGeneralProperties - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Updates the chart plot area dimensions on the given slide.
    ''' </summary>
    ''' <param name="powerpointSlideObject">The slide to be worked on.</param>
    ''' <param name="powerpointChartObject">The chart plot area to be worked on.</param>
    Public Overrides Sub UpdateChartPlotAreaDimensions(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.UpdateChartPlotAreaDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            'Sets the top and height of plot area
            If CommonVariableDeclaration.officeVersion.Equals("16.0") Then powerpointChartObject.PlotArea.Height = powerpointChartObject.ChartArea.Height
            ' Top goes to 0 before the full chart-area height is applied, so the plot area
            ' fits inside the chart area.
            powerpointChartObject.PlotArea.Top = 0
            powerpointChartObject.PlotArea.Height = powerpointChartObject.ChartArea.Height
            ' This leaves a 10-point left margin with the right edge aligned to the chart
            ' area. For example, a chart area 400 wide gives a plot area 390 wide starting at
            ' 10.
            powerpointChartObject.PlotArea.Width = powerpointChartObject.ChartArea.Width - 10
            powerpointChartObject.PlotArea.Left = 10
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalCharts.UpdateChartPlotAreaDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.UpdateChartPlotAreaDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Sets the the chart shape object properties through vba and extended within the sub class.
    ''' </summary>
    ''' <param name="powerpointChartShapeObject">The chart shape object to be worked on.</param>
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As PowerPoint.Shape)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Sending the chart to the back lets the slide's text shapes, including the answer
            ' and data label text boxes, draw over the bars.
            powerpointChartShapeObject.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalCharts.SetChartShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartShapeDefaultProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Draw a chart in the current powerpoint slide
    ''' </summary>
    Public Overridable Overloads Sub DrawGraph(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef AnswersOptionsTextArray() As String, ByRef ResponseArray() As Integer, ByVal isPolled As Boolean)
    End Sub

    ''' <summary>
    ''' Reduces the Data Label font size.
    ''' </summary>
    ''' <param name="ppChartObject">The chart whose Data Labels need to beresized.</param>
    ''' <param name="tempPercentageDecimalPlace">The temp percentage.</param>
    Public Overrides Sub AdjustDatalabelFontSize(ByRef ppChartObject As PowerPoint.Chart, Optional ByVal tempPercentageDecimalPlace As String = Nothing)
    End Sub

    ''' <summary>
    ''' Reset the chart data to the default state
    ''' </summary>
    ''' <param name="slideObject">Slide objecdt</param>
    ''' <param name="optionCountInteger">Option Count Integer</param>
    ''' <param name="answerTextString">Answer Text array</param>
    Public Overrides Sub ResetChartData(ByRef slideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Dim chartObject As PowerPoint.Chart = Nothing
        Dim datalabelValuesArr(9) As String    'this array hold the defined values of datalabels.
        Dim gWorkbook As Excel.Workbook = Nothing 'for null referencing, to avoid warning message.;
        Dim gWorkSheet As Excel.Worksheet = Nothing	'for null referencing, to avoid warning message.;
        Dim shapeObject As PowerPoint.Shape = Nothing

        Try
            'Start working with current slide.
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'Get the PowerPoint Application object.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            'Check application level setting if there is no custom edit.
            ChartHelper.CheckForChartSetting(slideObject.SlideID)

            'Get the Chart shape object from current slide.
            shapeObject = ChartHelper.GetChartShapeObjectFromSlide(slideObject)
            ' The chart is hidden below and shown only after data, alignment and labels are
            ' all done.
            chartObject = shapeObject.Chart

            'Hide the shape until all the settings are applied on it.
            shapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            'Sets the workbook, worksheet and application object for the chart.
            ChartHelper.SetWorkSheetObject(chartObject, gWorkbook, gWorkSheet, False)

            'Sets the dataValues to default values.
            SetChartDefaultDataValues(gWorkSheet, String.Empty, optionCountInteger, datalabelValuesArr, answerTextString)

            'Allow to set the source data after the worksheet data is updated.
            System.Threading.Thread.Sleep(500)

            'Set the ChartSource data according to number of options.
            SetChartSourceData(chartObject, optionCountInteger)

            'Settings for all charts in ResetChartData sub Routine.
            chartObject.Refresh()

            AlignChartShapeWithTextShape(slideObject)

            'Add the datalabels. 
            SetTextBoxDataLabels(slideObject, datalabelValuesArr, optionCountInteger)

            'Refresh chart after editing.
            chartObject.Refresh()

            'Show the shape after resetting it to the default chart.
            shapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' The workbook is closed on every path. A failure before the shape is shown again
            ' leaves it hidden.
            ChartHelper.CloseAndReleaseWorksheet(gWorkbook, gWorkSheet)
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the bar chart with the text shape.
    ''' </summary>
    ''' <param name="slideObj">The slide for which the chart needs to be aligned.</param>
    Public Overrides Sub AlignChartShapeWithTextShape(ByRef slideObj As PowerPoint.Slide)
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim shapeObject As PowerPoint.Shape = Nothing
        Dim chartShapeName As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.AlignChartShapeWithTextShape - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            chartShapeName = ChartHelper.GetChartShapeNameFromSlide(slideObj)
            ' Shapes("Q&A_answers") throws if the slide has no such shape. The catch logs it
            ' and leaves the chart shape where it was.
            shapeObject = slideObj.Shapes("Q&A_answers")

            'Get the Chart shape object from current slide.
            chartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(slideObj)

            'Iteration condition occurs when the font size is greater according to office version then set the default height and width of the chart.
            If (CommonVariableDeclaration.shapeHeight = CommonVariableDeclaration.shapeLeft = CommonVariableDeclaration.shapeTop = CommonVariableDeclaration.shapeWidth) = True Then
                ' This branch gives the chart shape the answer text shape's size and position.
                ' The other branch uses the stored shared bounds instead.
                chartShapeObject.Width = shapeObject.Width
                chartShapeObject.Height = shapeObject.Height
                chartShapeObject.Top = shapeObject.Top
                chartShapeObject.Left = shapeObject.Left
            Else
                chartShapeObject.Width = CommonVariableDeclaration.shapeWidth
                chartShapeObject.Height = CommonVariableDeclaration.shapeHeight
                chartShapeObject.Top = CommonVariableDeclaration.shapeTop
                chartShapeObject.Left = CommonVariableDeclaration.shapeLeft
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.AlignChartShapeWithTextShape - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(shapeObject)
            Common_Functions.ReleaseObject(chartShapeObject)
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.AlignChartShapeWithTextShape - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
#End Region


#Region "Private Functions"
    ''' <summary>
    ''' Set the worksheet datavalues and returns the maximum votes.
    ''' </summary>
    ''' <param name="gWorkSheet">The worksheet object</param>
    ''' <param name="datalabelValuesArr">The array having the datalabels values</param>
    ''' <param name="ResponseForGraphIntegerArray">The array having the votes value</param>
    ''' <param name="optionCountInteger">The option count integer</param>
    ''' <returns>The votes value</returns>
    Protected Overrides Function SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionCountInteger As Integer) As Integer

        ' set chart data values'
        Dim j As Integer = 1
        dim rowIndex as Integer
        Dim i As Integer
        Dim percentageVal As Double = 1
        Dim tempMaxValue As Integer = 0

        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Rows are filled in reverse, the same way as the default values: the first
            ' response goes to the bottom row, which the bar chart draws as the top bar.
            rowIndex = optionCountInteger + 1
            ' The response array is read from index 1, because j starts at 1, so element 0 is
            ' ignored and the array needs at least optionCount+1 elements. The label array is
            ' filled from index 0.
            For i = 2 To optionCountInteger + 1

                ' With no responses yet, every cell and label is 0 and the return value stays
                ' 0, so nothing is divided by zero.
                If CommonVariableDeclaration.ResponseCountInteger = 0 Then
                    percentageVal = 0
                Else
                    If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                        percentageVal = ResponseForGraphIntegerArray(j)
                    Else
                        ' Percent of all responses. For example, 3 votes out of 8 give 37.5.
                        percentageVal = ResponseForGraphIntegerArray(j) / CommonVariableDeclaration.ResponseCountInteger * 100
                    End If
                End If

                If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    gWorkSheet.Cells(rowIndex, 2) = percentageVal
                    datalabelValuesArr(i - 2) = percentageVal
                Else
                    gWorkSheet.Cells(rowIndex, 2) = percentageVal & "%"
                    datalabelValuesArr(i - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentageVal, Nothing, Nothing)
                End If
                ' The return value is always the largest percentage rounded to a whole number,
                ' even in Number view where the cells hold raw counts. For example, 5 votes
                ' out of 12 give 41.67, returned as 42.
                If Not CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    If tempMaxValue < percentageVal Then tempMaxValue = percentageVal
                Else
                    If CommonVariableDeclaration.ResponseCountInteger > 0 Then
                        ' This runs only when there are responses, so in Number view with no
                        ' responses the result stays 0.
                        If tempMaxValue < CInt(ResponseForGraphIntegerArray(j) / CommonVariableDeclaration.ResponseCountInteger * 100) Then tempMaxValue = ResponseForGraphIntegerArray(j) / CommonVariableDeclaration.ResponseCountInteger * 100
                    End If
                End If

                rowIndex -= 1
                j = j + 1
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("HorizontalChart.SetChartDataValues - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return tempMaxValue
    End Function

    ''' <summary>
    ''' Sets the chart datavalues to the worksheet.
    ''' </summary>
    ''' <param name="gWorkSheet">The worksheet object</param>
    ''' <param name="datalabelValuesArr">array holds the datavalues of datalabels that display around chart</param>
    ''' <param name="ResponseForGraphIntegerArray">Integer array holds the Votes against each answeroption </param>
    ''' <param name="optionsCount">The integer holds the count of options</param>
    ''' <param name="answerTextString">answerTextString The Array that has the answer option title text</param>
    Public Overrides Function SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionsCount As Integer, ByRef answerTextString() As String) As Integer
        ' answerTextString is ignored, and only the four-argument version does the work.
        Return SetChartDataValues(gWorkSheet, datalabelValuesArr, ResponseForGraphIntegerArray, optionsCount)
    End Function
    Public Overrides Sub SetChartSourceData(ByRef ppChartObj As PowerPoint.Chart, ByVal optionsCount As Integer)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartSourceData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The range covers header row 1 plus one row per option, so 4 options give
            ' "=Sheet1!$B$1:$B$5". It must match the rows written by the data value methods.
            ppChartObj.SetSourceData(String.Format("=Sheet1!$B$1:$B${0}", optionsCount + 1))
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("HorizontalChart.SetChartSourceData - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetChartSourceData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    Public Overrides Sub SetTextBoxDataLabels(ByRef ppSlideObj As PowerPoint.Slide, ByRef datalabelValuesArr() As String, ByVal optionsCount As Integer)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Existing data label text boxes are deleted first, so calling this again does not
            ' stack duplicate labels.
            ChartHelper.DeleteTextBoxDataLabels(ppSlideObj)
            ChartHelper.AddTextBoxDataLabels(ppSlideObj, datalabelValuesArr, optionsCount, False)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("HorizontalChart.SetTextBoxDataLabels - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.SetTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Set chart dataValues to default values.
    ''' </summary>
    ''' <param name="gWorkSheet">The worksheet object</param>
    ''' <param name="slideName">The Slide Name</param>
    ''' <param name="optionsCount">The option count integer</param>
    ''' <param name="datalabelValuesArr">datalabelValues Array</param>
    ''' <param name="answerTextString">The Answer text string as arrya</param>
    Public Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, Optional ByVal slideName As String = "", Optional ByVal optionsCount As Integer = 0, Optional ByRef datalabelValuesArr() As String = Nothing, Optional ByRef answerTextString() As String = Nothing)
        ' Only the worksheet, option count and label array are passed on, so slideName and
        ' answerTextString are ignored. If no label array is given, the first write into it
        ' throws after one cell is written, and the exception is logged.
        SetChartDefaultDataValues(gWorkSheet:=gWorkSheet, datalabelValuesArr:=datalabelValuesArr, optionCountInteger:=optionsCount)
    End Sub

    Public Overrides Sub UpdateDataLabelsColor(ByRef ppSlideObj As PowerPoint.Slide)
        Dim vCount As Integer

        Try
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.UpdateDataLabelsColor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' This loads DefaultChartLabelsColor for this slide, so it must run before the
            ' loop reads it.
            Common_Functions.GetPublicFunctionObject().SetSettingsDefaultVariablesValue(ppSlideObj, "chartlabelscolor")

            ' Loop through comment shapes to get color of test box if already exists else get default color
            For vCount = 1 To ppSlideObj.Shapes.Count
                ' Every shape with this name, in any case, is recolored, so several data label
                ' boxes on one slide are all matched.
                If ppSlideObj.Shapes(vCount).Name.Equals("TB_Datalabel", StringComparison.CurrentCultureIgnoreCase) Then
                    ppSlideObj.Shapes(vCount).TextFrame.TextRange.Font.Color.RGB = Common_Functions.TranslateColor(CommonVariableDeclaration.DefaultChartLabelsColor)
                End If
            Next vCount
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.UpdateDataLabelsColor - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" HorizontalChart.UpdateDataLabelsColor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

#End Region
End Class
