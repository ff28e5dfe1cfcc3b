' Builds and maintains a vertical column chart on a PowerPoint slide, overriding the drawing steps
' of EzvoteChart.Chart. DrawChart and ResetChartData follow the same path. Each gets the chart
' shape, hides it and opens its embedded Excel worksheet through ChartHelper.SetWorkSheetObject.
' It then writes category labels in column A and values in column B from row 2, binds the series
' to that range with SetChartSourceData, and refreshes and shows the chart. ConvertChart first
' strips the previous chart style with RemoveChart and then hands the redraw to
' ChartsManager.DrawChartObject. Shape size, chart type, axes and plot area come from fixed values
' in SetChartShapeDefaultProperties, UpdateChartDimensions, SetChartGeneralProperties and
' UpdateChartPlotAreaDimensions, while shared settings such as DefaultVotesView decide whether
' cells hold counts or percentages.
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Excel = Microsoft.Office.Interop.Excel
Imports Graph = Microsoft.Office.Interop.Graph

Partial Public Class VerticalChart
    Inherits EzvoteChart.Chart

#Region "Class specific Variables"
    Dim _powerpointApplicationObject As PowerPoint.Application = Nothing
#End Region

#Region "Draw Charts"


    ''' <summary>
    ''' DrawChart
    '''    '- Draw the chart With specific options And answers set In the form
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="optionCountInteger"></param>
    ''' <param name="answerTextString"></param>
    ''' <param name="showGraph"></param>
    ''' <remarks></remarks>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)
        Dim powerpointChartShapeObject As PowerPoint.Shape = Nothing
        Dim answerTextBoxShape As PowerPoint.Shape = Nothing
        Dim chartObject As PowerPoint.Chart = Nothing
        Dim workBookObject As Excel.Workbook = Nothing
        Dim workSheetobject As Excel.Worksheet = Nothing
        Dim chartShapeName As String = String.Empty
        Dim answerTextShapeName As String = String.Empty
        Dim slideName As String = String.Empty

        Try
            Log.WriteMessage(" VerticalChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The hidden chart is pasted onto the slide before the name lookups below, which read
            ' shapes from this slide.
            ChartHelper.CopyPasteHiddenChartToSlide(powerpointSlideObject)
            ' The SlideName tag drives the DataSlicingSlide branches and the final shape name
            ' below.
            slideName = powerpointSlideObject.Tags("SlideName")
            chartShapeName = ChartHelper.GetChartShapeNameFromSlide(powerpointSlideObject)
            answerTextShapeName = ChartHelper.GetAnswerTextShapeName(powerpointSlideObject)
            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))
            powerpointChartShapeObject = powerpointSlideObject.Shapes(chartShapeName)
            chartObject = powerpointChartShapeObject.Chart
            ' The chart stays hidden while it is resized, refilled and recolored. It is shown
            ' again only at the end and only when showGraph is True, so a failure part way leaves
            ' it hidden.
            powerpointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            ' Order matters here: the shape gets its fixed size first, because
            ' UpdateChartPlotAreaDimensions reads the shape's Height and Width to size the plot
            ' area.
            Me.SetChartShapeDefaultProperties(powerpointChartShapeObject)
            Me.UpdateChartDimensions(powerpointSlideObject, chartObject)
            Me.UpdateChartPlotAreaDimensions(powerpointSlideObject, chartObject)
            ' Stays False except on a DataSlicingSlide, where it records whether that slide was
            ' already polled. A True value keeps the default values below from overwriting
            ' existing data.
            Dim isDataFilteringPolled As Boolean = False

            ' On a data slicing slide the answer text box is hidden, and on every other slide it
            ' is shown. HasShape guards each lookup, so a slide without that box does not throw.
            If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                isDataFilteringPolled = ChartHelper.IsDataFilteringSlidePolled(powerpointSlideObject)
                If ChartHelper.HasShape(powerpointSlideObject, answerTextShapeName) Then
                    answerTextBoxShape = powerpointSlideObject.Shapes(answerTextShapeName)
                    answerTextBoxShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                End If
            Else

                If ChartHelper.HasShape(powerpointSlideObject, answerTextShapeName) Then
                    answerTextBoxShape = powerpointSlideObject.Shapes(answerTextShapeName)
                    answerTextBoxShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                End If
            End If

            ' Opens the chart's embedded workbook and hands back the workbook and worksheet
            ' through the ByRef arguments. Both are closed and released in Finally.
            ChartHelper.SetWorkSheetObject(chartObject, workBookObject, workSheetobject, False)
            ' Column A labels are set on every path, polled or not, before any values are
            ' considered.
            SetChartLablelsText(workSheetobject, slideName, answerTextString, optionCountInteger)

            ' Default values are written only when the IsPolled tag is exactly "No" (a
            ' case-sensitive match) and the slide is not a polled data slicing slide. Polled
            ' slides keep the values already in the worksheet.
            If powerpointSlideObject.Tags("IsPolled").Equals("No") AndAlso Not isDataFilteringPolled Then
                Me.SetChartDefaultDataValues(workSheetobject, slideName.ToString(), optionCountInteger, Nothing, answerTextString)

                ' A 500 ms pause separates writing the cells from rebinding the chart range.
                ' ResetChartData keeps the same order and pause.
                System.Threading.Thread.Sleep(500)
                SetChartSourceData(chartObject, optionCountInteger)
            End If

            ' Runs for polled and unpolled slides alike, so decimal formatting and colors are
            ' applied even when the data came from earlier votes.
            ChartHelper.SetDataLabelDecimalPlace(chartObject, optionCountInteger, DefaultVotesView, 1, Nothing)
            ChartHelper.ChangeChartColors(powerpointSlideObject.Tags("SlideID"), chartObject, chartObject.ChartType)

            If showGraph Then powerpointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            ' The shape is renamed after drawing, so later lookups find it as DataFilteringChart
            ' or Q&A_Charts depending on the slide type.
            If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                powerpointChartShapeObject.Name = "DataFilteringChart"
            Else
                powerpointChartShapeObject.Name = "Q&A_Charts"
            End If
            chartObject.Refresh()

        Catch ex As Exception
            ' Errors are logged, not rethrown, so a caller cannot tell a failed draw from a
            ' successful one.
            Log.WriteMessage(" VerticalChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' References are released here whether drawing succeeded or not.
            Common_Functions.ReleaseObject(chartObject)
            Common_Functions.ReleaseObject(powerpointChartShapeObject)
            Common_Functions.ReleaseObject(answerTextBoxShape)

            ' Closing the workbook has its own Try, so a close failure is logged and the worksheet
            ' and workbook references below are still released.
            If workBookObject IsNot Nothing Then
                Try
                    workBookObject.Close()
                Catch exception2 As Exception
                    Log.WriteMessage(" VerticalChart.DrawChart - Finally - Exception2: " & exception2.Message & "         Details: " & exception2.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If

            Common_Functions.ReleaseObject(workSheetobject)
            Common_Functions.ReleaseObject(workBookObject)
            Log.WriteMessage(" VerticalChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' ResetChartData
    '''     - Draw the default values Of a question Or a remote
    '''     - Reset the Default settings values
    '''     - Used To clear the graph Or display non participants votes inside the slide
    ''' </summary>
    ''' <param name="ppSlideObject"></param>
    ''' <param name="optionCountInteger"></param>
    ''' <param name="answerTextString"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ResetChartData(ByRef ppSlideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Dim chartObject As PowerPoint.Chart = Nothing
        Dim workBookObject As Excel.Workbook = Nothing
        Dim workSheetobject As Excel.Worksheet = Nothing

        Try
            Log.WriteMessage(" VerticalChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Unlike DrawChart, nothing is pasted or resized here. The chart already on the slide
            ' is reused and only its data is rewritten.
            Dim powerPointChartShapeObject As PowerPoint.Shape = ChartHelper.GetChartShapeObjectFromSlide(ppSlideObject)
            chartObject = powerPointChartShapeObject.Chart
            ' Hidden during the rewrite. The Visible = True at the end of the Try is skipped if
            ' any step throws, so the chart then stays hidden.
            powerPointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            ChartHelper.SetWorkSheetObject(chartObject, workBookObject, workSheetobject, False)

            ' The SlideName tag picks between full answer texts and short bullet labels in column
            ' A, as decided in the protected SetChartDefaultDataValues.
            Me.SetChartDefaultDataValues(workSheetobject, ppSlideObject.Tags.Item("SlideName").ToString(), optionCountInteger, Nothing, answerTextString)

            System.Threading.Thread.Sleep(500)
            ' Rebinds the series to rows 1 through optionCountInteger + 1, so the chart shows
            ' exactly the rows just written.
            SetChartSourceData(chartObject, optionCountInteger)
            ChartHelper.SetDataLabelDecimalPlace(chartObject, optionCountInteger, DefaultVotesView, 1, Nothing)
            chartObject.Refresh()
            powerPointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Closes and releases the workbook opened by SetWorkSheetObject whether or not the
            ' reset succeeded.
            ChartHelper.CloseAndReleaseWorksheet(workBookObject, workSheetobject)
            Log.WriteMessage(" VerticalChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' ConvertChart
    '''    '- Convert a graph from another form( bars To graph) Or another graph form to A vertical form
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="isConversionFromBarsToGraph"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        ' Ten empty slots by default. It is replaced by GetAnswerTextArray only on the polled or
        ' data slicing path.
        Dim answerTextArray() As String = New String(9) {}
        Dim workBookObject As Excel.Workbook = Nothing
        Dim workSheetobject As Excel.Worksheet = Nothing
        Dim powerpointChartObject As PowerPoint.Chart = Nothing
        Dim optionsCount As Integer = 0
        Dim powerpointChartShapeObject As PowerPoint.Shape = Nothing
        ' Performs the final redraw after conversion and is released in Finally.
        Dim chartsManagerObject As New ChartsManager()
        Dim answerTextShapeName As String = String.Empty
        Dim slideName As String = String.Empty
        Try
            Log.WriteMessage(" VerticalChart.ConvertChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            slideName = powerpointSlideObject.Tags("SlideName")
            ' The old chart style is cleared first. Bars are removed when converting from bars,
            ' text box data labels are hidden, and on a data slicing slide the answer text box is
            ' hidden.
            Me.RemoveChart(powerpointSlideObject, isConversionFromBarsToGraph)
            ' Only a conversion from bars pastes in a new hidden chart. Otherwise the chart
            ' already on the slide is converted in place.
            If isConversionFromBarsToGraph Then ChartHelper.CopyPasteHiddenChartToSlideOnConversion(powerpointSlideObject)
            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))
            powerpointChartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(powerpointSlideObject)
            powerpointChartObject = powerpointChartShapeObject.Chart
            ' The option count is read from the slide itself rather than passed in, and it sizes
            ' every worksheet range and the redraw below.
            optionsCount = Common_Functions.GetOptionCountInteger(powerpointSlideObject)

            ' Three cases apply. Comparing-responses slides use their own helper, and polled or
            ' data slicing slides have answer text rewritten into the worksheet before the redraw.
            ' Any other slide goes straight to the redraw.
            If slideName.Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ChartHelper.VerticalComparingResponseSlideConversion(powerpointSlideObject)
            ElseIf powerpointSlideObject.Tags.Item("IsPolled").Equals("Yes", StringComparison.OrdinalIgnoreCase) OrElse slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then

                ChartHelper.SetWorkSheetObject(powerpointChartObject, workBookObject, workSheetobject, False)
                answerTextArray = ChartHelper.GetAnswerTextArray(powerpointSlideObject, optionsCount, 0)
                ChartHelper.SetAnswerTextToWorksheet(workSheetobject, optionsCount, answerTextArray)

                ' A data slicing chart coming from a horizontal layout gets its values reassigned
                ' in the worksheet. The ChartType tag is lower-cased, so the match on "horizontal"
                ' ignores case.
                If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso powerpointSlideObject.Tags("ChartType").ToLower().Contains("horizontal") Then
                    ChartHelper.ReAssignDataValuesToWorkSheet(workSheetobject, optionsCount)
                End If

                ' The workbook is closed before SetChartSourceData rebinds the chart to
                ' A1:B(optionsCount + 1) and the chart is refreshed.
                ChartHelper.CloseAndReleaseWorksheet(workBookObject, workSheetobject)
                SetChartSourceData(powerpointChartObject, optionsCount)
                powerpointChartObject.Refresh()
            End If

            ' The chart type string passed to DrawChartObject is DataFilteringVertical for a data
            ' slicing slide and Vertical otherwise.
            Dim chartType As String = String.Empty

            If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                chartType = "DataFilteringVertical"
            Else
                chartType = "Vertical"
                ' Only slides other than data slicing ones reset the answer text box to its
                ' vertical layout. Shapes is indexed directly by name here, so the box has to
                ' exist on the slide.
                answerTextShapeName = ChartHelper.GetAnswerTextShapeName(powerpointSlideObject)
                Dim answerTextBoxShape As PowerPoint.Shape = powerpointSlideObject.Shapes(answerTextShapeName)
                ChartHelper.SetVerticalTextShapeDefaultProperties(answerTextBoxShape)
            End If

            Try
                ' Reading SlideShowWindow throws when no slide show is running, and the inner
                ' Catch then redraws with the graph shown, as in the windowed case. IsFullScreen
                ' is an MsoTriState, so any nonzero value counts as full screen.
                Dim isFullScreen As Integer = powerpointSlideObject.Application.ActivePresentation.SlideShowWindow.IsFullScreen

                ' In full screen the chart is drawn with showGraph False and
                ' GraphChangedToVertical is set to True. In a window it is drawn visible and the
                ' flag is left as it was.
                If isFullScreen <> 0 Then
                    System.Threading.Thread.Sleep(100)
                    chartsManagerObject.DrawChartObject(powerpointSlideObject, chartType, optionsCount, False, Nothing)
                    GraphChangedToVertical = True
                Else
                    System.Threading.Thread.Sleep(100)
                    chartsManagerObject.DrawChartObject(powerpointSlideObject, chartType, optionsCount, True, Nothing)
                End If
            Catch ex As Exception
                System.Threading.Thread.Sleep(100)
                chartsManagerObject.DrawChartObject(powerpointSlideObject, chartType, optionsCount, True, Nothing)
            End Try
            ' After the redraw, answer images and text are restored, the chart is refreshed, and
            ' the correct answer indicator is put back on the converted chart.
            ChartHelper.DisplayAnswerImagesAndAnswerTextOnChartConversion(powerpointSlideObject)
            powerpointChartObject.Refresh()
            ChartHelper.SetCorrectAnswerIndicatorOnChartConversion(powerpointSlideObject)
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.ConvertChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Common_Functions.ReleaseObject(chartsManagerObject)
            Common_Functions.ReleaseObject(powerpointChartObject)
            Common_Functions.ReleaseObject(powerpointChartShapeObject)
            ' Runs on every path, including when an exception skipped the earlier close on the
            ' polled path.
            ChartHelper.CloseAndReleaseWorksheet(workBookObject, workSheetobject)
            Log.WriteMessage(" VerticalChart.ConvertChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' RemoveChart
    '''    '- Remove the chart And it's settings
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="isConversionFromBarsToGraph"></param>
    ''' <remarks></remarks>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As PowerPoint.Slide, isConversionFromBarsToGraph As Boolean)
        Try
            Log.WriteMessage(" VerticalChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Bars are removed only when converting from bars, but text box data labels are hidden
            ' in every case.
            If isConversionFromBarsToGraph Then ChartHelper.RemoveBars(powerpointSlideObject)
            ChartHelper.HideTextBoxDataLabels(powerpointSlideObject)
            Dim slideName As String = powerpointSlideObject.Tags("SlideName")

            ' Only a data slicing slide hides its answer text box here, and HasShape guards the
            ' lookup so a missing box is skipped.
            If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                Dim answerTextShapeName As String = ChartHelper.GetAnswerTextShapeName(powerpointSlideObject)

                If ChartHelper.HasShape(powerpointSlideObject, answerTextShapeName) Then
                    powerpointSlideObject.Shapes(answerTextShapeName).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.RemoveChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' Logged outside the Try, so the End entry is written whether or not removal failed.
        Log.WriteMessage(" VerticalChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' UpdateChartDimensions
    '''   Set the general perspective properties of a vertical bars chart
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="powerpointChartObject"></param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)
        Try
            Log.WriteMessage(" VerticalChart.UpdateChartDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ChartHelper.SetHorizontalChart(powerpointSlideObject)

            ' Draw2DChart chooses between flat clustered columns and 3D clustered cylinders, and
            ' both use layout 2.
            If ChartHelper.Draw2DChart() Then
                powerpointChartObject.ChartType = Microsoft.Office.Core.XlChartType.xlColumnClustered
                powerpointChartObject.ApplyLayout(2)
            Else
                With powerpointChartObject
                    .ChartType = Microsoft.Office.Core.XlChartType.xlCylinderColClustered
                    .ApplyLayout(2)
                    ' In the 3D case the floor is removed, and Rotation 0, Elevation 5 and
                    ' Perspective 0 show the cylinders almost head-on with a slight tilt from
                    ' above.
                    .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
                    .Rotation = 0
                    .Elevation = 5
                    .Perspective = 0
                End With
            End If
            ' The refresh comes before SetChartGeneralProperties, which formats series 1 and the
            ' axes of the chart type just set.
            powerpointChartObject.Refresh()
            SetChartGeneralProperties(powerpointChartObject, powerpointSlideObject)
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.UpdateChartDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.UpdateChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' SetChartGeneralProperties
    '''   Set the Default perspective properties
    ''' </summary>
    ''' <param name="powerpointChartObject"></param>
    ''' <param name="ppSlide"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As PowerPoint.Chart, Optional ByRef ppSlide As PowerPoint.Slide = Nothing)
        Try
            Log.WriteMessage(" VerticalChart.SetChartGeneralProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            With powerpointChartObject
                .HasLegend = False
                ' VaryByCategories gives each column its own color within the single series.
                .ChartGroups(1).VaryByCategories = True
                .GapDepth = 150
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartTitleNone)
                ' Series 1 is the only series formatted. It is the column B range bound by
                ' SetChartSourceData.
                .SeriesCollection(1).Border.Linestyle = Graph.XlLineStyle.xlLineStyleNone
                ' Data labels show each column's value, and AdjustDatalabelFontSize later sizes
                ' them.
                .ApplyDataLabels(Type:=PowerPoint.XlDataLabelsType.xlDataLabelsShowValue, LegendKey:=False, AutoText:=True, ShowSeriesName:=False, ShowCategoryName:=False, ShowValue:=True, ShowPercentage:=True, ShowBubbleSize:=False)
            End With

            With powerpointChartObject.Axes(PowerPoint.XlAxisType.xlCategory, PowerPoint.XlAxisGroup.xlPrimary)
                ' Category tick labels are rotated by 60 degrees and set to 16 pt on a transparent
                ' background.
                .TickLabels.Orientation = CType(60, Graph.XlTickLabelOrientation)
                .TickLabels.Font.Size = 16
                ' Label color comes from the DefaultChartLabelsColor setting.
                ' UpdateDataLabelsColor later reapplies that setting to these same category
                ' labels.
                .TickLabels.Font.Color = TranslateColor(DefaultChartLabelsColor)
                .TickLabels.Font.Background = Excel.XlBackground.xlBackgroundTransparent
            End With

            With powerpointChartObject.Axes(PowerPoint.XlAxisType.xlValue, PowerPoint.XlAxisGroup.xlPrimary)
                .HasMajorGridlines = False
                .HasMinorGridlines = False
            End With

            ' Auto scaling uses the given slide, or PowerPointCurrentSlideObject when the optional
            ' argument is omitted.
            If Not ppSlide Is Nothing Then
                SetChartAutoScaling(powerpointChartObject, ppSlide)
            Else
                SetChartAutoScaling(powerpointChartObject, PowerPointCurrentSlideObject)
            End If
            AdjustDatalabelFontSize(powerpointChartObject, Nothing)
            powerpointChartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.SetChartGeneralProperties - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" VerticalChart.SetChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' SetChartDefaultDataValues
    '''    '- Draw the default Values Of a question Or a remote ( case of reset)
    ''' </summary>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="slideName"></param>
    ''' <param name="answerTextString"></param>
    ''' <param name="optionCountInteger"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, slideName As String, ByRef answerTextString() As String, optionCountInteger As Integer)

        Dim percentageValue As Double = 0

        Try
            Log.WriteMessage(" VerticalChart.SetChartDefaultDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' All cells are cleared first, so rows left from an earlier, larger option count do
            ' not linger beyond the new source range.
            gWorkSheet.Cells.ClearContents()

            ' Column A gets full answer text when the X axis label setting is Full Text or the
            ' slide is not a Q&A_QSlide. Only a Q&A_QSlide with another label setting gets short
            ' bullets.
            If DefaultXAxisLabelTypeString.Equals("Full Text", StringComparison.CurrentCultureIgnoreCase) OrElse Not (slideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase)) Then

                For index As Integer = 2 To optionCountInteger + 1
                    ' Rows 2 to optionCountInteger + 1 map to answerTextString(0) through
                    ' answerTextString(optionCountInteger - 1), so the array needs at least
                    ' optionCountInteger entries.
                    gWorkSheet.Cells(index, 1) = Common_Functions.GetFormattedAnswerTextString(answerTextString(index - 2))
                Next
            Else

                ' Bullets are 1, 2, 3 and so on when the bullet format is Numeric. Otherwise they
                ' are letters counting up from Chr(65), so 3 options give A, B, C.
                If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then

                    For index As Integer = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(index, 1) = (index - 1).ToString()
                    Next
                Else
                    Dim start As Integer = 65

                    For index As Integer = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(index, 1) = Chr(start).ToString()
                        start += 1
                    Next
                End If
            End If

            ' 100 / optionCountInteger is Double division, so 4 options give 25, written as "25%"
            ' in every row. With zero options the loops write no rows, so the resulting Infinity
            ' is never stored.
            percentageValue = 100 / optionCountInteger

            ' In number view every option gets the text "10", so the default columns are of equal
            ' height in either view.
            If DefaultVotesView.Equals("number", StringComparison.CurrentCultureIgnoreCase) Then

                For index As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(index, 2) = "10"
                Next
            Else

                For index As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(index, 2) = percentageValue & "%"
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.SetChartDefaultValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" VerticalChart.SetChartDefaultDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' SetChartDefaultDataValues
    '''    '- Draw the default Values Of a question Or a remote ( case of reset)
    ''' </summary>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="slideName"></param>
    ''' <param name="datalabelValuesArr"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, Optional ByVal slideName As String = "", Optional ByVal optionsCount As Integer = 0, Optional ByRef datalabelValuesArr() As String = Nothing, Optional ByRef answerTextString() As String = Nothing)
        ' Forwards to the protected overload, passing the option count and answer texts in that
        ' overload's parameter order.
        SetChartDefaultDataValues(gWorkSheet, slideName, answerTextString, optionsCount)
    End Sub

    ''' <summary>
    '''    '- Update the ChartArea plot area to size matching exaclly the cube in the graph
    '''    '- Adjust the cube dept for more impressive effect,personalized for the specific case
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="powerpointChartObject"></param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateChartPlotAreaDimensions(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)
        Dim chartShapeName As String = String.Empty
        Try
            Log.WriteMessage(" VerticalChart.UpdateChartPlotAreaDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The chart shape is looked up by name on the slide so its current size can be read.
            chartShapeName = ChartHelper.GetChartShapeNameFromSlide(powerpointSlideObject)

            With powerpointChartObject
                ' Net result: Top is 20 + 9 = 29, Left is 0, Width equals the shape width, and
                ' Height is the shape height - 25 - 11. With the 318-point height from
                ' SetChartShapeDefaultProperties, that Height is 282.
                .PlotArea.Top = 20
                .PlotArea.Left = 0
                .PlotArea.Height = powerpointSlideObject.Shapes(chartShapeName).Height - 25
                .PlotArea.Width = powerpointSlideObject.Shapes(chartShapeName).Width
                .PlotArea.Height -= 11
                .PlotArea.Top += 9
            End With
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.UpdateChartPlotAreaDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" VerticalChart.UpdateChartPlotAreaDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    '''    '- Set the default properties value for the chart shape
    ''' </summary>
    ''' <param name="powerpointChartShapeObject"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As PowerPoint.Shape)
        Try
            Log.WriteMessage(" VerticalChart.SetChartShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            With powerpointChartShapeObject
                ' Fixed size of 430 x 318 points placed at left 290, top 102.
                ' UpdateChartPlotAreaDimensions derives the plot area from this size.
                .Width = 430
                .Height = 318
                .Left = 290
                .Top = 102
                ' Sent to back so other shapes on the slide, such as the answer text box, draw
                ' over the chart.
                .ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
            End With
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.SetChartShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetChartShapeDefaultProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' DrawGraph
    '''   - draw the vertical bar chart
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="AnswersOptionsTextArray"></param>
    ''' <param name="ResponseArray"></param>
    ''' <param name="isPolled"></param>
    ''' <remarks></remarks>
    Public Overridable Overloads Sub DrawGraph(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef AnswersOptionsTextArray() As String, ByRef ResponseArray() As Integer, ByVal isPolled As Boolean)
    End Sub

    ''' <summary>
    ''' SetChartDataValues
    '''    '- Set the chart data values And format
    ''' </summary>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="ResponseForGraphIntegerArray"></param>
    ''' <param name="optionCountInteger"></param>
    ''' <param name="answerTextString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef ResponseForGraphIntegerArray() As Integer, optionCountInteger As Integer, ByRef answerTextString() As String) As Integer
        ' A 1-based cursor into ResponseForGraphIntegerArray: worksheet row 2 reads element 1, row
        ' 3 reads element 2, and so on. Element 0 is never read, so the array needs
        ' optionCountInteger + 1 entries.
        Dim graphValue As Integer = 1

        Try
            Log.WriteMessage(" VerticalChart.SetChartDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim calculatedValue As Double

            For index As Integer = 2 To optionCountInteger + 1

                ' When ResponseCountInteger is zero every row gets 0, which also keeps the
                ' percentage branch from dividing by zero.
                If ResponseCountInteger = 0 Then
                    calculatedValue = 0.0
                Else

                    If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                        calculatedValue = ResponseForGraphIntegerArray(graphValue)
                    Else
                        ' Gives the percent of all responses. For example, element value 3 with
                        ' ResponseCountInteger 4 gives 75, written as "75 %" with a space. Number
                        ' view instead writes the raw count as a number, not text.
                        calculatedValue = (ResponseForGraphIntegerArray(graphValue) / ResponseCountInteger) * 100
                    End If
                End If

                If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    gWorkSheet.Cells(index, 2) = calculatedValue
                Else
                    gWorkSheet.Cells(index, 2) = calculatedValue & " %"
                End If

                graphValue += 1
            Next

        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.SetChartDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetChartDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Returns 0 on every path, including after a logged error.
        Return 0
    End Function

    ''' <summary>
    '''    '- Set the chart source data
    ''' </summary>
    ''' <param name="ppChartObj"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetChartSourceData(ByRef ppChartObj As PowerPoint.Chart, optionsCount As Integer)

        Try
            Log.WriteMessage(" VerticalChart.SetChartSourceData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Binds the chart to header row 1 plus one row per option, so 4 options give
            ' =Sheet1!$A$1:$B$5. This matches rows 2 to optionsCount + 1 written by the data
            ' methods.
            ppChartObj.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCount + 1))
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.SetChartSourceData - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetChartSourceData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' SetTextBoxDataLabels
    '''   - set the chart value as textbox data labels in the chart area
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    ''' <param name="datalabelValuesArr"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetTextBoxDataLabels(ByRef ppSlideObj As PowerPoint.Slide, ByRef datalabelValuesArr() As String, optionsCount As Integer)
        Try
            Log.WriteMessage(" VerticalChart.SetTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Only deletes any text box data labels on the slide and adds none. Values on this
            ' chart come from the data labels applied in SetChartGeneralProperties.
            ChartHelper.DeleteTextBoxDataLabels(ppSlideObj)
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.SetTextBoxDataLabels - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" VerticalChart.SetTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' SetChartDataValues
    '''    '- Set the chart data values And format
    ''' </summary>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="datalabelValuesArr"></param>
    ''' <param name="ResponseForGraphIntegerArray"></param>
    ''' <param name="optionsCount"></param>
    ''' <param name="answerTextString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionsCount As Integer, ByRef answerTextString() As String) As Integer
        ' Forwards to the protected overload and returns its result, which is 0.
        Return SetChartDataValues(gWorkSheet, ResponseForGraphIntegerArray, optionsCount, answerTextString)
    End Function


    ''' <summary>
    ''' UpdateDataLabelsColor
    ''' - Update Datalabel color of the chart
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateDataLabelsColor(ByRef ppSlideObj As PowerPoint.Slide)
        Dim powerPointChartObject As PowerPoint.Chart = Nothing
        Try
            Log.WriteMessage(" VerticalChart.SetTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The settings call for "chartlabelscolor" runs before DefaultChartLabelsColor is
            ' read. The color then goes to the category axis tick labels, the same labels colored
            ' in SetChartGeneralProperties.
            GetPublicFunctionObject().SetSettingsDefaultVariablesValue(ppSlideObj, "chartlabelscolor")
            powerPointChartObject = ChartHelper.GetChartShapeObjectFromSlide(ppSlideObj).Chart
            powerPointChartObject.Axes(Graph.XlAxisType.xlCategory, PowerPoint.XlAxisGroup.xlPrimary).TickLabels.Font.Color = TranslateColor(DefaultChartLabelsColor)
        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.UpdateDataLabelsColor - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(powerPointChartObject)
            Log.WriteMessage(" VerticalChart.SetTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

#End Region

End Class
