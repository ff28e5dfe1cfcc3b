' Builds and refreshes a 100% stacked column chart of poll answers on a PowerPoint slide, drawn
' flat or as 3D cylinders. It writes answer texts and values into the chart's embedded Excel
' worksheet and then points the chart at that range. DrawChart, UpdateChart and ResetChartData
' write placeholder values through SetChartDefaultDataValues, while DrawGraph writes keypad
' response counts through SetChartDataValues and may then move the running slide show. After the
' data is written, SetChartSourceData and the layout methods run: UpdateChartDimensions,
' UpdateChartPlotAreaDimensions, AlignChartShapeWithTextShape and SetLegendsPosition. Answers go
' into the worksheet in reverse order, and each method logs its own exceptions instead of passing
' them on.
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Excel = Microsoft.Office.Interop.Excel
Imports graph = Microsoft.Office.Interop.Graph

Public Class VerticalStackChart
    Inherits EzvoteChart.Chart

    ''' <summary>
    ''' Holds the PowerPoint application fetched at the start of DrawChart and ResetChartData; both
    ''' methods overwrite it on every call.
    ''' </summary>
    Private _powerpointApplicationObject As PowerPoint.Application = Nothing

    ''' <summary>
    ''' Puts a chart on the slide and formats it. It first pastes a hidden chart copy onto the
    ''' slide, then writes placeholder data if the slide has not been polled, then runs the layout
    ''' and colour steps. The chart shape is made visible only at the end, so the user never sees a
    ''' half-formatted chart. The showGraph argument is not read here.
    ''' </summary>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)
        Dim powerpointShapeObject As PowerPoint.Shape = Nothing
        Dim powerpointChart As PowerPoint.Chart = Nothing
        Dim excelWorkBookObject As Excel.Workbook = Nothing
        Dim excelWorksheetObject As Excel.Worksheet = Nothing
        Try
            Log.WriteMessage(" VerticalChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' The pasted chart is what GetChartShapeObjectFromSlide finds below, so this paste
            ' must come before that lookup.
            ChartHelper.CopyPasteHiddenChartToSlide(powerpointSlideObject)
            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))

            ' Replaces the text settings "Numeric" and "Alpha" with the matching PowerPoint
            ' numbered-bullet style values. On a later call the setting no longer holds either
            ' word, so both comparisons fail and the value stays as it is.
            If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                DefaultAnswerBulletFormat = PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod
            ElseIf DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                DefaultAnswerBulletFormat = PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod
            End If

            powerpointShapeObject = ChartHelper.GetChartShapeObjectFromSlide(powerpointSlideObject)
            powerpointChart = powerpointShapeObject.Chart

            Dim isDataFilteringSlidePolled As Boolean = False
            isDataFilteringSlidePolled = ChartHelper.IsDataFilteringSlidePolled(powerpointSlideObject)


            ' Placeholder data is written only when the slide's IsPolled tag is "No" and the
            ' data-filtering check also reports no poll. A polled slide keeps the values already
            ' in its worksheet.
            If (powerpointSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) AndAlso Not isDataFilteringSlidePolled) Then
                ' SetWorkSheetObject fills the workbook and worksheet variables by reference. The
                ' Finally block closes and releases them, so they must stay Nothing when this
                ' branch is skipped.
                ChartHelper.SetWorkSheetObject(powerpointChart, excelWorkBookObject, excelWorksheetObject, False)
                SetChartDefaultDataValues(excelWorksheetObject, String.Empty, optionCountInteger, answerTextString:=answerTextString)
                ' Pauses the thread for 500 milliseconds between writing the worksheet cells and
                ' binding the chart to them.
                System.Threading.Thread.Sleep(500)
                SetChartSourceData(powerpointChart, optionCountInteger)
                powerpointChart.Refresh()
            End If

            AlignChartShapeWithTextShape(powerpointSlideObject)
            ' UpdateChartDimensions sets the chart type. The plot-area, legend and colour steps
            ' that follow run on the chart in its final type, and ChangeChartColors is passed that
            ' type.
            UpdateChartDimensions(powerpointSlideObject, powerpointChart)
            UpdateChartPlotAreaDimensions(powerpointSlideObject, powerpointChart)
            SetLegendsPosition(powerpointChart)
            SetChartShapeDefaultProperties(powerpointShapeObject)

            powerpointChart.Refresh()
            ChartHelper.ChangeChartColors(powerpointSlideObject.Tags("SlideID"), powerpointChart, powerpointChart.ChartType)
            ' Data-label number formatting depends on the option count and on DefaultVotesView,
            ' the same setting that chose between counts and percentages when the worksheet was
            ' written.
            ChartHelper.SetDataLabelDecimalPlace(powerpointChart, optionCountInteger, DefaultVotesView)

            powerpointShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoCTrue
            powerpointChart.Refresh()

        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' The Finally block releases the COM references in every case, even after an
            ' exception. The workbook is closed in its own Try, so a failed Close is logged and
            ' the worksheet and workbook are still released afterwards.
            ReleaseObject(powerpointChart)
            ReleaseObject(powerpointShapeObject)
            If (excelWorkBookObject IsNot Nothing) Then
                Try
                    excelWorkBookObject.Close(Type.Missing, Type.Missing, Type.Missing)
                Catch ex As Exception
                    Log.WriteMessage(" VerticalStackChart.DrawChart - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If
            ReleaseObject(excelWorksheetObject)
            ReleaseObject(excelWorkBookObject)
            Log.WriteMessage(" VerticalChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Re-applies data and layout to a chart that is already on the slide. It locates the chart
    ''' through the shape named "Q&amp;A_Charts". If that lookup or the selection throws, the method
    ''' logs the error and exits early, and the outer Finally still releases the objects. The
    ''' worksheet comes back through the optional gWorkSheet reference, and that reference is
    ''' released at the end.
    ''' </summary>
    Public Overrides Sub UpdateChart(ByRef ppSlideObject As PowerPoint.Slide, Optional ByRef gWorkSheet As Excel.Worksheet = Nothing)

        Dim optionCount As Integer
        Dim answerTextArray(9) As String
        Dim ppChartObject As PowerPoint.Chart = Nothing
        Dim graphPoint As graph.Point = Nothing
        Dim graphPresentationSettingTableName As String = String.Empty
        Dim graphSlideSettingTableName As String = String.Empty
        Dim dataLabelStr As String = String.Empty
        Dim graphExcelWorkBookObject As Excel.Workbook = Nothing
        Dim dataValueStr(9) As String
        Dim graphPowerpointShapeObject As PowerPoint.Shape

        Try
            Log.WriteMessage(" VerticalChart.UpdateChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim powerpointApplicationObject As PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject()
            ' The presentation's custom document property PresentationID is used to build the
            ' names of the presentation-level and slide-level settings tables. For example, an ID
            ' of P1 gives P1_PresentationSettingsDataTable.
            Dim slideNameStr As String = powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value
            tempCurPresentationSettingsTableName = powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            Dim tempCurSlideSettingsTableName = slideNameStr & "_SlideSettingsDataTable"
            Dim strFilter = String.Format("{0}_SlideSettingsDataTable", powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value)
            Try
                ' Activates the application and selects the chart before it is read. The
                ' ppChartObject reference is taken only after the selection succeeds.
                ppSlideObject.Application.Activate()
                graphPowerpointShapeObject = ppSlideObject.Shapes("Q&A_Charts")
                graphPowerpointShapeObject.Chart.Select()
                ppChartObject = graphPowerpointShapeObject.Chart
            Catch ex As Exception
                Log.WriteMessage(" VerticalStackChart.UpdateChart - Exception on selecting chart: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Log.WriteMessage(" VerticalChart.UpdateChart - Exit 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Exit Sub
            End Try

            If (ppChartObject IsNot Nothing) Then
                ' Holds a lock on the chart reference while the worksheet and layout are
                ' rewritten, so two threads using the same chart object run these steps one at a
                ' time.
                SyncLock ppChartObject
                    optionCount = GetOptionCountInteger(ppSlideObject)
                    ' Reads the answer texts for the current option count; these texts become the
                    ' worksheet's category labels below.
                    answerTextArray = ChartHelper.GetAnswerTextArray(ppSlideObject, optionCount)

                    Dim answerParaRangCntInt As Integer = ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs().Count
                    ChartHelper.CheckForChartSetting(ppSlideObject.Tags("SlideID"))
                    ' Unlike DrawChart, this method checks only the IsPolled tag. A slide whose
                    ' tag is "No" is reset to placeholder values, and any other slide keeps its
                    ' data and is only re-laid out.
                    If ppSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                        ChartHelper.SetWorkSheetObject(ppChartObject, graphExcelWorkBookObject, gWorkSheet, False)
                        SetChartDefaultDataValues(gWorkSheet, String.Empty, optionCount, answerTextString:=answerTextArray)
                        SetChartSourceData(ppChartObject, optionCount)
                        ppChartObject.Refresh()
                    End If
                    UpdateChartDimensions(ppSlideObject, ppChartObject)
                    UpdateChartPlotAreaDimensions(ppSlideObject, ppChartObject)
                    ' Here the shape is resized after the chart dimensions are set, while
                    ' DrawChart resizes it first. Both orders end with the same fixed shape size
                    ' and position.
                    AlignChartShapeWithTextShape(ppSlideObject)
                    SetLegendsPosition(ppChartObject)
                    ChartHelper.ChangeChartColors(ppSlideObject.Tags("SlideID"), ppChartObject, CType(ppChartObject.ChartType, Integer))
                    ChartHelper.SetDataLabelDecimalPlace(ppChartObject, optionCount, DefaultVotesView)
                    ppChartObject.Refresh()
                End SyncLock
            End If
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.UpdateChart - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            If (graphExcelWorkBookObject IsNot Nothing) Then
                Try
                    graphExcelWorkBookObject.Close()
                Catch ex As Exception
                    Log.WriteMessage(" VerticalStackChart.UpdateChart - Finally Exception3: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If
            ReleaseObject(gWorkSheet)
            ReleaseObject(graphExcelWorkBookObject)
            ReleaseObject(graphPowerpointShapeObject)
            ReleaseObject(graphPoint)
            ReleaseObject(ppChartObject)
            ReleaseObject(dataValueStr)
            Log.WriteMessage(" VerticalChart.UpdateChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Points the chart at the worksheet block from A1 down to column B of the last option row. Row
    ''' 1 is the header and each answer takes one row below it. For example, 4 options give
    ''' "=Sheet1!$A$1:$B$5".
    ''' </summary>
    Public Overrides Sub SetChartSourceData(ByRef ppChartObj As PowerPoint.Chart, ByVal optionsCount As Integer)
        Try
            Log.WriteMessage(" VerticalChart.SetChartSourceData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' By Excel's row/column rule, xlRows makes each worksheet row a series, so every
            ' answer becomes its own segment of the stacked column. A single option (range A1:B2)
            ' is plotted by columns instead.
            If optionsCount = 1 Then
                ppChartObj.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCount + 1), PowerPoint.XlRowCol.xlColumns)
            Else
                ppChartObj.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCount + 1), PowerPoint.XlRowCol.xlRows)
            End If
            ' Runs after the source range is set, so it acts on the data points that now exist.
            ChartHelper.HideZeroValueDataLabels(ppChartObj, optionsCount)
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.SetSourceData - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetChartSourceData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Switches a slide to this chart type. It exits when IsConversionRequired says no. Otherwise
    ''' it removes bars if requested, gets the chart, and marks the slide with the AutoAlignment and
    ''' FirstEdit tags. It then redraws through a ChartsManager object in a way that depends on the
    ''' slide name. Data-slicing slides also carry their existing values across the redraw.
    ''' </summary>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Dim dataLabelStr() As String = New String(9) {}
        Dim graphExcelWorkBook As Excel.Workbook = Nothing
        Dim graphExcelWorksheet As Excel.Worksheet = Nothing
        Dim dataLabelValuesHorizontal() As String = New String(9) {}
        Dim chart As New ChartsManager
        Dim charttemp As PowerPoint.Chart = Nothing
        Dim optionCount As Integer = 0
        Dim chartPowerpointShapeObject As PowerPoint.Shape = Nothing
        Dim textBoxPowerpointShapeObject As PowerPoint.Shape = Nothing
        Dim chartType As String = String.Empty
        Dim slideName As String = String.Empty

        Try
            Log.WriteMessage(" VerticalChart.ConvertChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If Not IsConversionRequired(powerpointSlideObject) Then Exit Sub
            slideName = powerpointSlideObject.Tags("SlideName")
            ' Removes the bar shapes first, when converting from bars.
            ' CopyPasteHiddenChartToSlideOnConversion then pastes the chart that the lookups below
            ' will find.
            RemoveChart(powerpointSlideObject, isConversionFromBarsToGraph)
            If isConversionFromBarsToGraph Then
                ChartHelper.CopyPasteHiddenChartToSlideOnConversion(powerpointSlideObject)
            End If

            textBoxPowerpointShapeObject = ChartHelper.GetAnswerTextShapeObj(powerpointSlideObject)
            chartPowerpointShapeObject = ChartHelper.GetChartShapeObjectFromSlide(powerpointSlideObject)
            charttemp = chartPowerpointShapeObject.Chart
            optionCount = GetOptionCountInteger(powerpointSlideObject)
            powerpointSlideObject.Tags.Add("AutoAlignment", True)


            powerpointSlideObject.Tags.Add("FirstEdit", "0")


            ChartHelper.HideTextBoxDataLabels(powerpointSlideObject)
            ' Sets IsPresentationLevelSettingApplied to True before the redraw below.
            IsPresentationLevelSettingApplied = True

            ' The chart type is read from the tag before the redraw. The value-reordering loop
            ' below depends on it, and the redraw may change the tag.
            chartType = powerpointSlideObject.Tags("ChartType")

            If slideName.Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ChartHelper.VerticalComparingResponseSlideConversion(powerpointSlideObject)
            End If


            ' Question and focus slides get their answer text box formatted for the option count
            ' and then a fresh "Vertical Stack" chart.
            If slideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse slideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ChartHelper.SetVerticalStackTextShapeDefaultProperties(textBoxPowerpointShapeObject, optionCount)
                chart.DrawChartObject(powerpointSlideObject, "Vertical Stack", optionCount, True)
            ElseIf powerpointSlideObject.Tags("SlideName") = "DataSlicingSlide" Then

                If powerpointSlideObject.Tags("IsPolled").Equals("Yes", StringComparison.OrdinalIgnoreCase) OrElse slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    ' Reads the current values out of the old chart's worksheet and closes it
                    ' right away. The values are held in memory while DrawChartObject replaces the
                    ' chart.
                    ChartHelper.SetWorkSheetObject(charttemp, graphExcelWorkBook, graphExcelWorksheet, False)
                    dataLabelValuesHorizontal = GetDataValuesFromWorksheet(graphExcelWorksheet, optionCount, chartType)
                    ChartHelper.CloseAndReleaseWorksheet(graphExcelWorkBook, graphExcelWorksheet)
                End If
                chartsManagerObject.DrawChartObject(powerpointSlideObject, "DataFilteringVertical", optionCount, True)
                Dim dataLabelValues(9) As String
                Dim j As Integer = 9
                Dim k As Integer = 0
                ' Copies the saved values into a fresh array. If the old chart type contains
                ' "Horizontal", values are copied index by index. Otherwise the loop walks from
                ' index 9 down to 0 and packs the non-Nothing values from the front. For example,
                ' [a, b, c, Nothing…] becomes [c, b, a, …], which undoes the reverse row order
                ' used by the vertical layout.
                If powerpointSlideObject.Tags("IsPolled").Equals("Yes", StringComparison.CurrentCulture) OrElse slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    For i As Integer = 0 To 9
                        If (dataLabelValues IsNot Nothing) Then
                            If chartType.Contains("Horizontal") Then
                                dataLabelValues(i) = ChartHelper.GetDataLabelsDecimalPlacedValue(dataLabelValuesHorizontal(i))
                            Else
                                ' The reverse walk uses j, and k advances only when a value is
                                ' present. Gaps are skipped, so k counts the values copied so far.
                                If (dataLabelValuesHorizontal(j) IsNot Nothing) Then
                                    dataLabelValues(k) = ChartHelper.GetDataLabelsDecimalPlacedValue(dataLabelValuesHorizontal(j))
                                    k = k + 1
                                End If
                                j = j - 1
                            End If
                        End If
                    Next
                End If
                ' The reordered values are used three times: to reset the text-box labels, to add
                ' them back, and to write them into the new chart's worksheet.
                SetTextBoxDataLabels(powerpointSlideObject, dataLabelValues, optionCount)
                ChartHelper.AddTextBoxDataLabels(powerpointSlideObject, dataLabelValues, optionCount)
                ' Opens the worksheet of the chart that was read before the redraw, which is
                ' separate from the worksheet closed above. The Finally block closes this one
                ' through CloseAndReleaseWorksheet.
                ChartHelper.SetWorkSheetObject(charttemp, graphExcelWorkBook, graphExcelWorksheet, False)
                ChartHelper.SetDataValuesToWorksheet(charttemp, graphExcelWorksheet, optionCount, dataLabelValues, False)
            End If
            ChartHelper.SetCorrectAnswerIndicatorOnChartConversion(powerpointSlideObject)
            ' Hides zero-value labels again once all conversion steps have finished.
            ChartHelper.HideZeroValueDataLabels(charttemp, optionCount)

        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.ConvertChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(chartsManagerObject)
            ReleaseObject(charttemp)
            ReleaseObject(chartPowerpointShapeObject)
            ReleaseObject(textBoxPowerpointShapeObject)
            ChartHelper.CloseAndReleaseWorksheet(graphExcelWorkBook, graphExcelWorksheet)
            Log.WriteMessage(" VerticalChart.ConvertChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Removes only the bar shapes, and only when converting from bars. Otherwise it just writes
    ''' its start and end log entries.
    ''' </summary>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Try
            Log.WriteMessage(" VerticalChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If isConversionFromBarsToGraph Then
                ChartHelper.RemoveBars(powerpointSlideObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.RemoveChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Writes placeholder rows starting at row 2, with the answer text in column A and a value in
    ''' column B. Answers go in reverse: with 4 options, row 2 holds answer index 3 and row 5 holds
    ''' index 0. In Number view every value is "10". Otherwise each value is 100 divided by the
    ''' option count, rounded to an Integer, plus "%". For example, 4 gives "25%" and 3 gives "33%".
    ''' </summary>
    Protected Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, ByVal optionCountInteger As Integer, ByRef answerTextString() As String)
        Dim chartDefaultDataValueInt As Integer = 0
        Dim tempOptionCount As Integer = optionCountInteger - 1
        Try
            Log.WriteMessage(" VerticalChart.SetChartDefaultDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' With an option count of 0, the division gives infinity and the conversion to Integer
            ' throws. The exception is logged before ClearContents runs, so the worksheet keeps
            ' its old contents.
            chartDefaultDataValueInt = (100 / optionCountInteger)

            ' Clears every cell first, so rows left over from a chart with more options do not
            ' stay inside the data range.
            gWorkSheet.Cells.ClearContents()
            If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                For i As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(i, 1) = answerTextString(tempOptionCount)
                    gWorkSheet.Cells(i, 2) = "10"

                    tempOptionCount = tempOptionCount - 1
                Next

            Else
                For i As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(i, 1) = answerTextString(tempOptionCount)
                    gWorkSheet.Cells(i, 2) = CInt(chartDefaultDataValueInt) & "%"

                    tempOptionCount = tempOptionCount - 1
                Next
            End If

        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.SetChartDefaultDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetChartDefaultDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Chooses the chart type and then applies the shared properties. When Draw2DChart is true the
    ''' chart is a flat 100% stacked column. Otherwise it is a 100% stacked cylinder column viewed
    ''' at 0° rotation and 15° elevation, with right-angle axes, a gap depth and width of 150, and
    ''' no floor.
    ''' </summary>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)
        Try
            Log.WriteMessage(" VerticalChart.UpdateChartDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' SetHorizontalChart runs before the Draw2DChart check, on the slide passed in.
            ChartHelper.SetHorizontalChart(powerpointSlideObject)
            If ChartHelper.Draw2DChart() Then
                powerpointChartObject.ChartType = Microsoft.Office.Core.XlChartType.xlColumnStacked100
            Else
                With powerpointChartObject
                    .ChartType = Microsoft.Office.Core.XlChartType.xlCylinderColStacked100
                    .Rotation = 0
                    .Elevation = 15
                    .RightAngleAxes = True
                    .DepthPercent = 100
                    .GapDepth = 150
                    .ChartGroups(1).GapWidth = 150
                    .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
                End With
            End If
            ' The general properties are applied after the type change.
            SetChartGeneralProperties(powerpointChartObject, powerpointSlideObject)
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.UpdateChartDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.UpdateChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Shows the legend on the right and gives each category its own colour. It turns on value
    ''' labels and removes the title, both axes and both sets of gridlines, so the stacked column
    ''' shows only segments, labels and legend.
    ''' </summary>
    Public Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As PowerPoint.Chart, Optional ByRef ppSlide As PowerPoint.Slide = Nothing)
        Try
            Log.WriteMessage(" VerticalChart.SetChartGeneralProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            With powerpointChartObject
                .HasLegend = True
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementLegendRight)
                .ChartGroups(1).VaryByCategories = True
                .ApplyDataLabels(DataLabelsType:=PowerPoint.XlDataLabelsType.xlDataLabelsShowValue, LegendKey:=False, AutoText:=True, ShowSeriesName:=False, ShowCategoryName:=False, ShowValue:=True, ShowPercentage:=True, ShowBubbleSize:=False)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartTitleNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryAxisNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueAxisNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryGridLinesNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueGridLinesNone)
            End With

            ' When no slide is given, auto-scaling uses the slide held in
            ' PowerPointCurrentSlideObject.
            If ppSlide Is Nothing Then
                SetChartAutoScaling(powerpointChartObject, PowerPointCurrentSlideObject)
            Else
                SetChartAutoScaling(powerpointChartObject, ppSlide)
            End If
            powerpointChartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.SetChartGeneralProperties - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Gives the plot area the full chart height and the left half of the chart width, starting at
    ''' the top-left corner. For example, a chart area 400 points wide gets a plot area 200 points
    ''' wide, and the right half is left for the legend.
    ''' </summary>
    Public Overrides Sub UpdateChartPlotAreaDimensions(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)
        Try
            Log.WriteMessage(" VerticalChart.UpdateChartPlotAreaDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Vertical Stack Bar Chart
            With powerpointChartObject
                .PlotArea.Top = 0
                .PlotArea.Height = .ChartArea.Height
                .PlotArea.Left = 0
                .PlotArea.Width = .ChartArea.Width / 2
            End With
            powerpointChartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.UpdateChartPlotAreaDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.UpdateChartPlotAreaDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Sends the chart shape to the back of the slide's z-order, so other shapes on the slide draw
    ''' on top of it.
    ''' </summary>
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As PowerPoint.Shape)
        Try
            Log.WriteMessage(" VerticalChart.SetChartShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            powerpointChartShapeObject.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.SetChartShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetChartShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Draws poll results. It finds the slide by ID unless a slide object is passed, then opens the
    ''' chart's worksheet. It copies the keypad response counts, writes them with the answer texts,
    ''' re-binds and re-types the chart, and sets visibility from the ShowResults setting. Last, it
    ''' carries out any pending slide-show navigation. It returns False if the first setup block or
    ''' anything after it throws, and True once all steps finish.
    ''' </summary>
    Public Overrides Function DrawGraph(ByVal SlideID As Integer, Optional ByRef slide As PowerPoint.Slide = Nothing) As Boolean

        Dim chartPowerpointShapeObject As PowerPoint.Shape = Nothing
        Dim multipleResponseDevices As String
        Dim dataLabelValues(9) As String
        Dim presentationNameStr As String
        Dim powerpointChartObject As PowerPoint.Chart
        Dim graphPowerpointSlideObject As PowerPoint.Slide
        Dim slideNameStr As String
        Dim If_ShowResultsislProperty As String
        Dim graphExcelWorkBookObject As Excel.Workbook = Nothing
        Dim graphExcelWorksheetObject As Excel.Worksheet = Nothing
        Dim dataValueStr() As String = New String(9) {}
        Dim publicFunctionsObject As PublicFunctions = Nothing

        ' Sets IsDrawGraphcalledBoolean to True on entry. Only the second exception handler sets
        ' it back to False.
        IsDrawGraphcalledBoolean = True
        Dim powerpointApplicationObject As PowerPoint.Application

        Try
            Log.WriteMessage(" VerticalChart.DrawGraph - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' FindBySlideID expects the slide's ID, not its position in the presentation.
            If slide Is Nothing Then
                graphPowerpointSlideObject = powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            Else
                graphPowerpointSlideObject = slide
            End If

            chartPowerpointShapeObject = ChartHelper.GetChartShapeObjectFromSlide(graphPowerpointSlideObject)
            powerpointChartObject = chartPowerpointShapeObject.Chart
            ChartHelper.SetWorkSheetObject(powerpointChartObject, graphExcelWorkBookObject, graphExcelWorksheetObject, False)
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.DrawGraph - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" VerticalChart.DrawGraph - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Return False
        End Try

        slideNameStr = powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
        presentationNameStr = powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
        Dim selectStringFirstStr = String.Format("slideID='{0}'", graphPowerpointSlideObject.Tags("SlideID"))

        publicFunctionsObject = GetPublicFunctionObject()
        multipleResponseDevices = publicFunctionsObject.CheckForMultipleResponseDevices(graphPowerpointSlideObject.Tags("SlideID"))
        Try

            ' Clears the response buffer and then refills it from ArrayOfResponsesFromKeyPads.
            ' Array.Copy moves indexes 0 to 10, and SetChartDataValues reads index n for option n.
            ' That supports up to 10 options at indexes 1 to 10.
            Array.Clear(ResponseForGraphIntegerArray, 0, ResponseForGraphIntegerArray.Length)
            ResponseCountInteger = publicFunctionsObject.FindNumberOFResponsesFromKeypads(graphPowerpointSlideObject.Tags("SlideID"), multipleResponseDevices)

            ' copying all responses in response array to be displayed on graph
            Array.Copy(ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, 11)
            ChartHelper.CheckForChartSetting(graphPowerpointSlideObject.Tags("SlideID"))
            ' Stops and disables the keyboard-hook timer if it is running. A timer that is already
            ' stopped or Nothing is left alone.
            If (Not KeyboardHookTimertoDrawGraphResults Is Nothing AndAlso KeyboardHookTimertoDrawGraphResults.Enabled) Then
                KeyboardHookTimertoDrawGraphResults.Stop()
                KeyboardHookTimertoDrawGraphResults.Enabled = False
            End If
            Dim optionsCount As Integer = GetOptionCountInteger(graphPowerpointSlideObject)
            ' Collects the answer texts from the "Q&A_answers" shape's paragraphs. Paragraphs are
            ' 1-based, hence count + 1, and the carriage return ChrW(13) at each paragraph end is
            ' removed before trimming.
            For Each tempPowerpointShapeObject As Object In graphPowerpointSlideObject.Shapes
                If tempPowerpointShapeObject.Name.Equals("Q&A_answers") Then
                    For count As Integer = 0 To optionsCount - 1
                        dataLabelValues(count) = tempPowerpointShapeObject.TextFrame.TextRange.Paragraphs(count + 1).Text.Replace(ChrW(13), "")
                        dataLabelValues(count) = TrimText(dataLabelValues(count))
                    Next
                End If
            Next
            SetMinimumScale(powerpointChartObject)
            Dim chartDataResult As Integer
            ' Writes the answers and counts into the worksheet. This happens before the plot-area,
            ' source-range and chart-type steps below, which read that data.
            chartDataResult = SetChartDataValues(graphExcelWorksheetObject, ResponseForGraphIntegerArray, optionsCount, dataLabelValues)
            AlignChartShapeWithTextShape(graphPowerpointSlideObject)


            If chartDataResult <> 0 Then
                UpdateChartPlotAreaDimensions(graphPowerpointSlideObject, powerpointChartObject)
            End If

            powerpointChartObject.Refresh()
            IsDrawGraphcalledBoolean = True
            ' Binds the range only after the new rows are in place. UpdateChartDimensions then
            ' re-applies the chart type and general properties to the new data.
            SetChartSourceData(powerpointChartObject, optionsCount)
            UpdateChartDimensions(graphPowerpointSlideObject, powerpointChartObject)
            powerpointChartObject.Refresh()
            If_ShowResultsislProperty = String.Empty

            ' A slide-level ShowResults row wins if there is one. Otherwise the value comes from
            ' the first row of the presentation settings table.
            If GlobalDataSet.Tables(slideNameStr).Select("slideID='" & graphPowerpointSlideObject.Tags("SlideID").ToString() & "' and SettingName='ShowResults'").Length > 0 Then
                If_ShowResultsislProperty = GlobalDataSet.Tables(slideNameStr).Select("slideID='" & graphPowerpointSlideObject.Tags("SlideID").ToString() & "' and SettingName='ShowResults'")(0)("SettingValue").ToString
            Else
                If_ShowResultsislProperty = GlobalDataSet.Tables(presentationNameStr).Rows(0)("ShowResults")
            End If

            ' The chart is shown only when ShowResults is non-empty and not "No", and only when
            ' ShowResponseGraphforDelayOption is off; with that option on, the chart is hidden.
            ' When ShowResults is empty or "No", the shape's visibility is left as it is.
            If Not String.IsNullOrEmpty(If_ShowResultsislProperty) AndAlso Not If_ShowResultsislProperty.Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                If (ShowResponseGraphforDelayOption = True) Then
                    chartPowerpointShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

                Else
                    chartPowerpointShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                End If
            End If
            ChartHelper.HideZeroValueDataLabels(powerpointChartObject, optionsCount)
            powerpointChartObject.Refresh()

            '' Add dummy shape off slide to avoid PowerPoint bug (Drawing issue)
            Dim dummyShape As PowerPoint.Shape = graphPowerpointSlideObject.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1)
            dummyShape.Delete()

            ' Acts on a navigation request saved in ShowSlide while the graph was being drawn.
            ' Each branch clears ShowSlide before moving, so the request is used only once. The
            ' named branches also reset their own in-progress flags.
            If ShowSlide.Equals("Previous", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Previous()
                InGoToPrevSlide = False
            ElseIf ShowSlide.Equals("Next", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()
                InGoToNextSlide = False
            ElseIf ShowSlide.Equals("Last Viewed", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex,
                                                                                 Microsoft.Office.Core.MsoTriState.msoTrue)
                InGoToLastViewedSlide = False
            ElseIf ShowSlide.Equals("First", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(1,
                                                                                 Microsoft.Office.Core.MsoTriState.msoTrue)
            ElseIf ShowSlide.Equals("Last", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(powerpointApplicationObject.ActivePresentation.Slides.Count,
                                                                                 Microsoft.Office.Core.MsoTriState.msoTrue)
            ElseIf Not String.IsNullOrEmpty(ShowSlide) Then
                ' Any other non-empty value is treated as a slide number. If it is not a number,
                ' Integer.Parse throws, and the catch below logs the error and returns False, with
                ' ShowSlide already cleared.
                Dim nextSlideNumberToShowStr As String = ShowSlide
                ShowSlide = ""
                powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(Integer.Parse(nextSlideNumberToShowStr),
                                                                            Microsoft.Office.Core.MsoTriState.msoTrue)
                InGoToSlide = False
            ElseIf _IsEscapePressed Then
                powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Exit()
            End If

            Return True

        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.DrawGraph - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            IsDrawGraphcalledBoolean = False
            Return False
        Finally
            ' The workbook is closed in its own Try, so a failed Close is logged and the remaining
            ' references are still released. This happens on every return path, including the
            ' success path.
            If (graphExcelWorkBookObject IsNot Nothing) Then
                Try
                    graphExcelWorkBookObject.Close()
                Catch ex As Exception
                    Log.WriteMessage(" VerticalStackChart.DrawGraph - Finally - Exception3: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If
            ReleaseObject(graphExcelWorksheetObject)
            ReleaseObject(graphExcelWorkBookObject)
            ReleaseObject(powerpointChartObject)
            ReleaseObject(chartsManagerObject)
            ReleaseObject(graphPowerpointSlideObject)
            ReleaseObject(chartPowerpointShapeObject)
            ReleaseObject(dataValueStr)

            Log.WriteMessage(" VerticalChart.DrawGraph - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Function


    Public Overrides Sub AdjustDatalabelFontSize(ByRef ppChartObject As PowerPoint.Chart, Optional ByVal tempPercentageDecimalPlace As String = Nothing)

    End Sub

    ''' <summary>
    ''' Resets the chart to placeholder values. The chart is hidden while the worksheet is rewritten
    ''' and re-bound, then shown again after a refresh. It uses the same placeholder logic as
    ''' DrawChart but always runs, whatever the polled state. The workbook is closed in Finally.
    ''' </summary>
    Public Overrides Sub ResetChartData(ByRef slideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Dim powerpointChartObject As PowerPoint.Chart = Nothing
        Dim tempArray(9) As String
        Dim excelWorkBookObject As Excel.Workbook = Nothing
        Dim excelWorksheetObbject As Excel.Worksheet = Nothing
        Try
            Log.WriteMessage(" VerticalChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim powerpointChartShapeObject As PowerPoint.Shape = ChartHelper.GetChartShapeObjectFromSlide(slideObject)
            powerpointChartObject = powerpointChartShapeObject.Chart
            powerpointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            ChartHelper.SetWorkSheetObject(powerpointChartObject, excelWorkBookObject, excelWorksheetObbject, False)
            SetChartDefaultDataValues(excelWorksheetObbject, String.Empty, optionCountInteger, answerTextString:=answerTextString)
            System.Threading.Thread.Sleep(500)
            SetChartSourceData(powerpointChartObject, optionCountInteger)
            ChartHelper.SetDataLabelDecimalPlace(powerpointChartObject, optionCountInteger, DefaultVotesView)
            powerpointChartObject.Refresh()
            powerpointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoCTrue
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ChartHelper.CloseAndReleaseWorksheet(excelWorkBookObject, excelWorksheetObbject)
            Log.WriteMessage(" VerticalChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    Public Overrides Sub AlignChartShapeWithTextShape(ByRef slideObj As PowerPoint.Slide)
        Dim chartPowerpointShapeObject As PowerPoint.Shape = Nothing
        Try
            Log.WriteMessage(" VerticalChart.AlignChartShapeWithTextShape - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            chartPowerpointShapeObject = ChartHelper.GetChartShapeObjectFromSlide(slideObj)
            ' Despite the method name, the chart is given a fixed size of 400 × 325 points at left
            ' 300 and top 130. No other shape on the slide is read.
            chartPowerpointShapeObject.Width = 400.0F
            chartPowerpointShapeObject.Height = 325.0F
            chartPowerpointShapeObject.Top = 130.0F
            chartPowerpointShapeObject.Left = 300.0F

        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.AlignChartShapeWithTextShape - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(chartPowerpointShapeObject)
            Log.WriteMessage(" VerticalChart.AlignChartShapeWithTextShape - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Writes one row per option starting at row 2, in reverse answer order, with the response for
    ''' option n taken from index n of the array. In Number view column B holds the raw count.
    ''' Otherwise it holds count / total × 100 followed by "%". For example, counts 5, 3, 2 of 10
    ''' for answers 0, 1, 2 give rows "20%", "30%", "50%" for answers 2, 1, 0.
    ''' </summary>
    Protected Overrides Function SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionCountInteger As Integer, ByRef answerTextString() As String) As Integer
        Dim chartDataValue As Integer
        Dim optionCount As Integer = optionCountInteger - 1
        Dim responseValue As Double = 1
        Dim maxValue As Integer = 0

        Try
            Log.WriteMessage(" VerticalChart.SetChartDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            gWorkSheet.Cells.ClearContents()

            If DefaultVotesView = "Number" Then
                For i As Integer = 2 To optionCountInteger + 1

                    ' making array to be used to display answers in chart column wise
                    responseValue = ResponseForGraphIntegerArray(optionCount + 1)
                    gWorkSheet.Cells(i, 1) = answerTextString(optionCount)
                    gWorkSheet.Cells(i, 2) = responseValue
                    If ResponseCountInteger > 0 AndAlso maxValue < CInt((CDbl(ResponseForGraphIntegerArray(optionCount + 1)) / CDbl(ResponseCountInteger)) * 100) Then
                        maxValue = CInt((CDbl(ResponseForGraphIntegerArray(optionCount + 1)) / CDbl(ResponseCountInteger)) * 100)
                    End If
                    optionCount = optionCount - 1
                Next

            Else
                For i As Integer = 2 To optionCountInteger + 1
                    ' Guards against a total of zero responses. Every option then shows "0%"
                    ' instead of a division result.
                    If ResponseCountInteger = 0 Then
                        responseValue = 0
                    Else
                        responseValue = (CDbl(ResponseForGraphIntegerArray(optionCount + 1)) / CDbl(ResponseCountInteger)) * 100
                    End If
                    gWorkSheet.Cells(i, 1) = answerTextString(optionCount)
                    gWorkSheet.Cells(i, 2) = responseValue & "%"
                    If maxValue < responseValue Then maxValue = CInt(responseValue)
                    optionCount = optionCount - 1
                Next
            End If

        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.SetChartDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetChartDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return chartDataValue
    End Function

    ''' <summary>
    ''' Places the legend's left edge at 150 points and sets its width to 1000. Any exception here
    ''' is swallowed without being logged.
    ''' </summary>
    Public Sub SetLegendsPosition(ByRef ppChartObj As PowerPoint.Chart)
        Log.WriteMessage(" VerticalChart.SetLegendsPosition - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Try
            If Not ppChartObj Is Nothing Then
                ppChartObj.Legend.Left = 150
                ppChartObj.Legend.Width = 1000
            End If
        Catch ex As Exception
        End Try
        Log.WriteMessage(" VerticalChart.SetLegendsPosition - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Only deletes the text-box data labels from the slide; the value array and option count are
    ''' not read. In this chart type the values appear as the chart's own data labels, applied in
    ''' SetChartGeneralProperties.
    ''' </summary>
    Public Overrides Sub SetTextBoxDataLabels(ByRef ppSlideObj As PowerPoint.Slide, ByRef datalabelValuesArr() As String, ByVal optionsCount As Integer)
        Try
            Log.WriteMessage(" VerticalChart.SetLegendsPosition - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ChartHelper.DeleteTextBoxDataLabels(ppSlideObj)
        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.SetDataLabels - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetLegendsPosition - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' The public overload forwards to the protected placeholder writer and drops slideName and
    ''' datalabelValuesArr. If optionsCount is omitted it is 0, which takes the division-by-zero
    ''' path that is logged there.
    ''' </summary>
    Public Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, Optional ByVal slideName As String = "", Optional ByVal optionsCount As Integer = Nothing, Optional ByRef datalabelValuesArr() As String = Nothing, Optional ByRef answerTextString() As String = Nothing)
        SetChartDefaultDataValues(gWorkSheet, optionsCount, answerTextString)
    End Sub

    ''' <summary>
    ''' Forwards to the protected writer, dropping datalabelValuesArr. The protected writer fills
    ''' the values from the response array alone.
    ''' </summary>
    Public Overrides Function SetChartDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionsCount As Integer, ByRef answerTextString() As String) As Integer
        Return SetChartDataValues(gWorkSheet, ResponseForGraphIntegerArray, optionsCount, answerTextString)
    End Function

    ''' <summary>
    ''' Decides whether ConvertChart should continue. Not applies only to the first comparison, so
    ''' any slide name other than "RankingSlide" returns True. For "RankingSlide" it returns False,
    ''' because none of the other case-sensitive comparisons can match it. If reading the tag
    ''' throws, the method logs the error and returns False.
    ''' </summary>
    Public Overrides Function IsConversionRequired(ByRef ppSlideObj As PowerPoint.Slide) As Boolean
        Dim slideName As String = String.Empty
        Dim retVal As Boolean = False
        Try
            Log.WriteMessage(" VerticalChart.IsConversionRequired - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            slideName = ppSlideObj.Tags("SlideName").ToString()
            If Not slideName.Equals("RankingSlide") OrElse slideName.Equals("RatingSlide") OrElse
                (slideName.Equals("FocusSlide") AndAlso IsSlidePolled(ppSlideObj)) OrElse
                (slideName.Equals("DataSlicingSlide")) OrElse (slideName.Equals("ComparingResponsesSlide")) Then
                retVal = True
            End If

        Catch ex As Exception
            Log.WriteMessage(" VerticalStackChart.IsConversionRequired - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.IsConversionRequired - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return retVal
    End Function

End Class
