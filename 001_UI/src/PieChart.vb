' Builds and maintains a pie version of a slide's chart in PowerPoint through Office interop,
' writing labels and values into the chart's embedded Excel worksheet and binding the chart to
' that range. DrawChart is the main path: it places a chart shape, sizes it, picks a 2D or 3D pie
' through UpdateChartDimensions (which calls SetChartGeneralProperties), fills the worksheet, then
' formats, names and shows the shape. ConvertChart switches an existing slide to the pie, first
' removing bars when asked, and then hands off to ChartsManager.DrawChartObject. The slide tags
' "SlideName", "IsPolled", "SlideID" and "ChartType" steer the branches, and most methods log
' their start and end and send any exception to the log instead of rethrowing. COM references
' taken from the chart are released in Finally blocks, with the workbook closed before its
' reference is released.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Public Class PieChart : Inherits EzvoteChart.Chart

    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application = Nothing

#Region "Methods"
#Region "DrawChart Method"
    ''' <summary>
    ''' Builds the pie in a fixed order: it pastes the hidden template chart, applies the slide's
    ''' settings, locates the chart and answer-text shapes, sizes and types the chart, writes
    ''' worksheet labels and, for unpolled slides, default values, and then formats, renames and
    ''' shows the shape. The shape is hidden right after it is found and is shown again only as the
    ''' last step, so if anything throws, the catch logs it and the shape is left invisible.
    ''' </summary>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As Slide, optionCountInteger As Integer, answerTextString() As String, showGraph As Boolean)
        Dim powerpointChartShapeObject As Shape = Nothing
        Dim powerpointDoughnutShape As Shape = Nothing
        Dim powerpointChartObject As Chart = Nothing
        Dim gWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Dim powerpointChartShapeName As String = String.Empty
        Dim DoughnutshapeName As String = String.Empty
        Dim slideName As String = String.Empty

        Try
            Log.WriteMessage(" PieChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The "SlideName" tag decides both the data-slicing branches below and the name the
            ' finished shape is given.
            slideName = powerpointSlideObject.Tags("SlideName")

            ' Pasting comes before the lookups below, which index Shapes by the returned name and
            ' would throw if no such shape were on the slide.
            CopyPasteHiddenChartToSlide(powerpointSlideObject)
            CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))

            powerpointChartShapeName = GetChartShapeNameFromSlide(powerpointSlideObject)
            DoughnutshapeName = ChartHelper.GetAnswerTextShapeName(powerpointSlideObject)

            powerpointChartShapeObject = powerpointSlideObject.Shapes(powerpointChartShapeName)
            powerpointChartObject = powerpointChartShapeObject.Chart

            ' Stays hidden while it is resized, retyped and refilled; it becomes visible again
            ' only just before the final Refresh.
            powerpointChartShapeObject.Visible = MsoTriState.msoFalse

            SetChartShapeDefaultProperties(powerpointChartShapeObject)
            UpdateChartDimensions(powerpointSlideObject, powerpointChartObject)

            ' Only data-slicing slides compute this flag; for every other slide it stays False, so
            ' the "IsPolled" tag alone decides whether defaults are written.
            Dim IsDataSlicingPolled As Boolean = False
            If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                IsDataSlicingPolled = ChartHelper.IsDataFilteringSlidePolled(powerpointSlideObject)

                ' On data-slicing slides the answer-text shape is hidden, and on all other slides
                ' it is shown; in both cases this happens only if a shape with that name exists.
                If ChartHelper.HasShape(powerpointSlideObject, DoughnutshapeName) Then
                    powerpointDoughnutShape = powerpointSlideObject.Shapes(DoughnutshapeName)
                    powerpointDoughnutShape.Visible = MsoTriState.msoFalse
                End If

            Else
                If ChartHelper.HasShape(powerpointSlideObject, DoughnutshapeName) Then
                    powerpointDoughnutShape = powerpointSlideObject.Shapes(DoughnutshapeName)
                    powerpointDoughnutShape.Visible = MsoTriState.msoTrue
                End If
            End If

            ' Fills gWorkBook and gWorkSheet ByRef with the chart's embedded workbook and sheet;
            ' the Finally block closes the workbook only when it is not Nothing.
            ChartHelper.SetWorkSheetObject(powerpointChartObject, gWorkBook, gWorkSheet, False)

            SetChartLablelsText(gWorkSheet, slideName, answerTextString, optionCountInteger)

            ' Defaults are written only when the slide is tagged IsPolled = "No" and, on
            ' data-slicing slides, the poll check above returned False; polled slides keep the
            ' values already in the sheet.
            If powerpointSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) AndAlso Not IsDataSlicingPolled Then
                ' The empty argument skips datalabelValuesArr; the public overload passes the
                ' slide name, count and answer texts on to the protected version.
                Call SetChartDefaultDataValues(gWorkSheet, powerpointSlideObject.Tags("SlideName"), optionCountInteger, , answerTextString)  'set the doughnut data from slideShow and default datavalues
                ' Pauses 500 ms between writing the cells and binding the chart to them;
                ' ResetChartData has the same pause at the same point.
                System.Threading.Thread.Sleep(500)

                SetChartSourceData(powerpointChartObject, optionCountInteger)
            End If

            ' Formatting runs whether or not defaults were written, so polled charts also get
            ' their decimal places and colours.
            SetDataLabelDecimalPlace(powerpointChartObject, optionCountInteger, DefaultVotesView, 1, Nothing)

            ' The current ChartType, either xlPie or xl3DPie as set in UpdateChartDimensions, is
            ' passed as an integer.
            ChangeChartColors(powerpointSlideObject.Tags("SlideID"), powerpointChartObject, CInt(powerpointChartObject.ChartType))

            If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                powerpointChartShapeObject.Name = "DataFilteringChart"
            Else
                powerpointChartShapeObject.Name = "Q&A_Charts"
            End If

            powerpointChartShapeObject.Visible = MsoTriState.msoTrue

            powerpointChartObject.Refresh()

        Catch ex As Exception
            Log.WriteMessage(" PieChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Finally
            ' Releasing in Finally lets go of the COM references even after an exception.
            Common_Functions.ReleaseObject(powerpointChartObject)
            If gWorkBook IsNot Nothing Then
                ' A failure to close the workbook is logged on its own, so the releases that
                ' follow still run.
                Try
                    gWorkBook.Close()
                Catch ex As Exception
                    Log.WriteMessage(" PieChart.DrawChart - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If

            Common_Functions.ReleaseObject(gWorkSheet)
            Common_Functions.ReleaseObject(gWorkBook)
            Common_Functions.ReleaseObject(powerpointChartShapeObject)
            Common_Functions.ReleaseObject(powerpointDoughnutShape)

            Log.WriteMessage(" PieChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#Region "ConvertChart Method"
    ''' <summary>
    ''' Turns the slide's existing chart into a pie. It clears the previous look, removing bars only
    ''' when converting from bars, rewrites the worksheet text for polled or data-slicing slides,
    ''' then redraws through ChartsManager.DrawChartObject and restores answer images, answer text
    ''' and the correct-answer indicator.
    ''' </summary>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As Slide, isConversionFromBarsToGraph As Boolean)
        Dim chartsManagerObject As ChartsManager = New ChartsManager
        ' Declared with ten entries (indexes 0 to 9), but replaced as a whole by the array from
        ' GetAnswerTextArray when the worksheet branch runs.
        Dim answerTextArray(9) As String
        Dim gWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim powerpointChartObject As Chart = Nothing
        Dim optionCount As Integer = 0
        Dim powerpointChartShapeObject As Shape = Nothing

        Dim slideName As String = String.Empty

        Try
            Log.WriteMessage(" PieChart.ConvertChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            slideName = powerpointSlideObject.Tags("SlideName")

            ' Runs before any chart is fetched, so on a bars conversion the bars are removed
            ' before a hidden chart is pasted in.
            Call RemoveChart(powerpointSlideObject, isConversionFromBarsToGraph)

            ' Only a conversion from bars pastes a chart in; otherwise the chart already on the
            ' slide is reused.
            If isConversionFromBarsToGraph Then
                ChartHelper.CopyPasteHiddenChartToSlideOnConversion(powerpointSlideObject)
            End If

            powerpointChartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(powerpointSlideObject)
            powerpointChartObject = powerpointChartShapeObject.Chart
            ' The option count is read from the slide rather than passed in, and it sizes the text
            ' array, the worksheet writes and the source range.
            optionCount = Common_Functions.GetOptionCountInteger(powerpointSlideObject)

            ' Here polled means "Yes" under an ordinal comparison, while DrawChart tests for "No"
            ' under a culture comparison; a tag with any other value skips this branch unless the
            ' slide is a data-slicing slide.
            If powerpointSlideObject.Tags("IsPolled").Equals("Yes", StringComparison.OrdinalIgnoreCase) OrElse _
                slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then

                ChartHelper.SetWorkSheetObject(powerpointChartObject, gWorkBook, gWorkSheet, False)

                answerTextArray = ChartHelper.GetAnswerTextArray(powerpointSlideObject, optionCount, 0)
                ChartHelper.SetAnswerTextToWorksheet(gWorkSheet, optionCount, answerTextArray)

                ' Horizontal data-slicing charts also have their data values reassigned in the
                ' sheet before the range is bound again.
                If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso powerpointSlideObject.Tags("ChartType").ToLower().Contains("horizontal") Then
                    ChartHelper.ReAssignDataValuesToWorkSheet(gWorkSheet, optionCount)
                End If

                ' The workbook is closed here, before SetChartSourceData binds the chart to the
                ' range.
                ChartHelper.CloseAndReleaseWorksheet(gWorkBook, gWorkSheet)

                SetChartSourceData(powerpointChartObject, optionCount)
                powerpointChartObject.Refresh()
            End If

            Dim pieChartType As String = String.Empty

            ' The type string passed to DrawChartObject is "DataFilteringPie" on data-slicing
            ' slides and "Pie" otherwise; only the ordinary pie resets the answer-text shape's
            ' defaults first.
            If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                pieChartType = "DataFilteringPie"
            Else
                pieChartType = "Pie"
                ' Indexing Shapes by this name throws if the answer-text shape is missing, which
                ' sends control to the catch and skips the redraw.
                Dim powerpointAnswerTextShapeObject As Shape = powerpointSlideObject.Shapes(GetAnswerTextShapeName(powerpointSlideObject))
                SetPieTextShapeDefaultProperties(powerpointAnswerTextShapeObject)
            End If

            System.Threading.Thread.Sleep(100)
            chartsManagerObject.DrawChartObject(powerpointSlideObject, pieChartType, optionCount, True, Nothing)

            ' These calls run after the redraw, so they act on the pie that DrawChartObject
            ' produced.
            ChartHelper.DisplayAnswerImagesAndAnswerTextOnChartConversion(powerpointSlideObject)
            powerpointChartObject.Refresh()
            ChartHelper.SetCorrectAnswerIndicatorOnChartConversion(powerpointSlideObject)

        Catch ex As Exception
            Log.WriteMessage(" PieChart.ConvertChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Finally
            Common_Functions.ReleaseObject(powerpointChartObject)
            Common_Functions.ReleaseObject(powerpointChartShapeObject)
            ChartHelper.CloseAndReleaseWorksheet(gWorkBook, gWorkSheet)
            Log.WriteMessage(" PieChart.ConvertChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#Region "RemoveChart Method"
    ''' <summary>
    ''' Clears what the previous chart left on the slide: bars only for a bars conversion, text-box
    ''' data labels every time, and the answer-text shape on data-slicing slides.
    ''' </summary>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As Slide, isConversionFromBarsToGraph As Boolean)
        Try
            Log.WriteMessage(" PieChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If isConversionFromBarsToGraph Then
                ChartHelper.RemoveBars(powerpointSlideObject)
            End If

            ChartHelper.HideTextBoxDataLabels(powerpointSlideObject)

            If powerpointSlideObject.Tags("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                Dim answerTextShapeName As String = GetAnswerTextShapeName(powerpointSlideObject)
                If ChartHelper.HasShape(powerpointSlideObject, answerTextShapeName) Then
                    Dim powerpointAnswerTextShapeObj As Shape = powerpointSlideObject.Shapes(answerTextShapeName)
                    powerpointAnswerTextShapeObj.Visible = MsoTriState.msoFalse
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" PieChart.RemoveChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' Logged outside the Try, so the end entry is written whether or not the body threw.
        Log.WriteMessage(" PieChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "ResetChartData Method"
    ''' <summary>
    ''' Rewrites the chart's worksheet with default labels and values and binds the chart to it
    ''' again, keeping the shape hidden while the data changes. If any step throws, the catch logs
    ''' it and the shape stays hidden, because it is shown again only as the final step.
    ''' </summary>
    Public Overrides Sub ResetChartData(ByRef ppSlideObject As Slide, optionCountInteger As Integer, answerTextString() As String)
        Dim powerpointDoughnutChartShapeObject As Shape = Nothing
        Dim powerpointDoughnutChartObject As Chart = Nothing
        Dim gWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            Log.WriteMessage(" PieChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            powerpointDoughnutChartShapeObject = GetChartShapeObjectFromSlide(ppSlideObject)

            ''  Set chart shape object
            powerpointDoughnutChartObject = powerpointDoughnutChartShapeObject.Chart
            powerpointDoughnutChartShapeObject.Visible = MsoTriState.msoFalse
            SetWorkSheetObject(powerpointDoughnutChartObject, gWorkBook, gWorkSheet, False)

            ' The sheet is cleared first, so any earlier poll results in it are lost;
            ' SetChartDefaultDataValues describes what is written.
            SetChartDefaultDataValues(gWorkSheet, ppSlideObject.Tags("SlideName"), optionCountInteger, , answerTextString)

            System.Threading.Thread.Sleep(500)

            SetChartSourceData(powerpointDoughnutChartObject, optionCountInteger)

            SetDataLabelDecimalPlace(powerpointDoughnutChartObject, optionCountInteger, DefaultVotesView, 1, Nothing)

            powerpointDoughnutChartObject.Refresh()
            powerpointDoughnutChartShapeObject.Visible = MsoTriState.msoTrue

        Catch ex As Exception
            Log.WriteMessage(" PieChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Finally
            Common_Functions.ReleaseObject(powerpointDoughnutChartObject)
            If gWorkBook IsNot Nothing Then
                Try
                    gWorkBook.Close()
                Catch ex As Exception
                    Log.WriteMessage(" PieChart.ResetChartData - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If

            Common_Functions.ReleaseObject(gWorkSheet)
            Common_Functions.ReleaseObject(gWorkBook)
            Common_Functions.ReleaseObject(powerpointDoughnutChartShapeObject)

            Log.WriteMessage(" PieChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#Region "UpdateChartDimensions Method"
    ''' <summary>
    ''' Sets the pie type and applies layout 6; ChartHelper.Draw2DChart chooses between a flat pie
    ''' and a 3D pie tilted with an Elevation of 30.
    ''' </summary>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As Slide, ByRef powerpointChartObject As Chart)
        Try
            Log.WriteMessage(" PieChart.UpdateChartDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ChartHelper.SetHorizontalChart(powerpointSlideObject)

            If ChartHelper.Draw2DChart() Then
                With powerpointChartObject
                    .ChartType = XlChartType.xlPie
                    .ApplyLayout(6)
                End With
            Else
                With powerpointChartObject
                    .ChartType = XlChartType.xl3DPie
                    .ApplyLayout(6)
                    .Elevation = 30
                End With
            End If
            ' Runs after ApplyLayout, so the legend and data-label settings it makes are the ones
            ' left on the chart.
            SetChartGeneralProperties(powerpointChartObject)

        Catch ex As Exception
            Log.WriteMessage(" PieChart.UpdateChartDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" PieChart.UpdateChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "SetChartGeneralProperties Method"
    ''' <summary>
    ''' Turns on the legend at 13 pt, removes the title, and adds value data labels centred in the
    ''' slices with best-fit placement, then adjusts their font size and refreshes.
    ''' </summary>
    Public Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As Chart, Optional ByRef ppSlide As Slide = Nothing)

        Try
            Log.WriteMessage(" PieChart.SetChartGeneralProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            With powerpointChartObject
                .HasLegend = True
                .Legend.Format.TextFrame2.TextRange.Font.Size = 13

                ''this option will fill the pie with different colours
                .ChartGroups(1).VaryByCategories = True

                .ApplyDataLabels(ShowValue:=True)

                .SetElement(MsoChartElementType.msoElementChartTitleNone)
                ' SeriesCollection(1) is the only series, because the source range covers just
                ' column A for categories and column B for values.
                .SeriesCollection(1).DataLabels.HorizontalAlignment = Graph.XlHAlign.xlHAlignCenter
                .SeriesCollection(1).DataLabels.VerticalAlignment = Graph.XlVAlign.xlVAlignCenter
                .SeriesCollection(1).DataLabels.Position = Graph.XlDataLabelPosition.xlLabelPositionBestFit
            End With
            ' Runs after the labels are created, since it changes their font size.
            AdjustDatalabelFontSize(powerpointChartObject)
            powerpointChartObject.Refresh()

        Catch ex As Exception
            Log.WriteMessage(" PieChart.SetChartGeneralProperties - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" PieChart.SetChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "SetChartShapeDefaultProperties Method"
    ''' <summary>
    ''' Fixes the chart as a 410 by 410 point square at left 290 and top 102, and sends it to the
    ''' back of the z-order so the slide's other shapes draw above it.
    ''' </summary>
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As Shape)
        Try
            Log.WriteMessage(" PieChart.SetChartShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            With powerpointChartShapeObject
                .Width = 410
                .Height = 410
                .Left = 290
                .Top = 102
                .ZOrder(MsoZOrderCmd.msoSendToBack)
            End With

        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetPieChartShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" PieChart.SetChartShapeDefaultProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region
#End Region

#Region "Functions"
#Region "SetChartDataValues Function"
    ''' <summary>
    ''' Writes poll results into column B, rows 2 to optionCountInteger + 1. In "Number" view each
    ''' cell gets the raw count; otherwise it gets count / ResponseCountInteger * 100 followed by "
    ''' %", so 3 of 12 responses gives "25 %" and 1 of 3 gives 33.333333333333336. When
    ''' ResponseCountInteger is 0, every cell gets 0 and nothing is divided. ResponseCountInteger
    ''' and DefaultVotesView are read from state outside this method.
    ''' </summary>
    Protected Overrides Function SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, optionCountInteger As Integer) As Integer
        ' i starts at 1 while j starts at 2, so row j always reads array index j - 1, and the
        ' array needs entries 1 to optionCountInteger.
        Dim i As Integer = 1
        Try
            Log.WriteMessage(" PieChart.SetChartDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim j As Integer
            Dim ResponsePercentageForGraph As Double
            For j = 2 To optionCountInteger + 1
                If ResponseCountInteger = 0 Then
                    ResponsePercentageForGraph = 0
                Else
                    If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                        ResponsePercentageForGraph = ResponseForGraphIntegerArray(i)
                    Else
                        ResponsePercentageForGraph = ((ResponseForGraphIntegerArray(i) / ResponseCountInteger) * 100)
                    End If
                End If

                If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    gWorkSheet.Cells(j, 2) = ResponsePercentageForGraph
                Else
                    gWorkSheet.Cells(j, 2) = ResponsePercentageForGraph & " %"
                End If

                i = i + 1
            Next j

        Catch ex As Exception
            Log.WriteMessage(" PieChart.SetChartDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" PieChart.SetChartDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return 0
    End Function
#End Region

#Region "SetChartSourceData Function"
    ''' <summary>
    ''' Binds the chart to Sheet1 from A1 to column B at row optionsCount + 1, since the data rows
    ''' start at row 2; 4 options give "=Sheet1!$A$1:$B$5". Zero-value labels are then hidden for
    ''' that many options.
    ''' </summary>
    Public Overrides Sub SetChartSourceData(ByRef ppChartObj As Chart, optionsCount As Integer)
        Try
            Log.WriteMessage(" PieChart.SetChartSourceData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ppChartObj.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCount + 1))
            ChartHelper.HideZeroValueDataLabels(ppChartObj, optionsCount)

        Catch ex As Exception
            Log.WriteMessage(" PieChart.SetChartSourceData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" PieChart.SetChartSourceData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "SetTextBoxDataLabels Function"
    ''' <summary>
    ''' For the pie this only deletes the slide's text-box data labels; the values appear through
    ''' the chart's own data labels, set in SetChartGeneralProperties.
    ''' </summary>
    Public Overrides Sub SetTextBoxDataLabels(ByRef ppSlideObj As Slide, ByRef datalabelValuesArr() As String, optionsCount As Integer)
        Try
            Log.WriteMessage(" PieChart.SetTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            DeleteTextBoxDataLabels(ppSlideObj)

        Catch ex As Exception
            Log.WriteMessage(" PieChart.SetTextBoxDataLabels - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" PieChart.SetTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "SetChartDefaultDataValues Function"
    ''' <summary>
    ''' Rebuilds the sheet from scratch: ClearContents empties every cell, column A gets one label
    ''' per option and column B an equal default value. Full answer text is used when the label
    ''' setting is "Full Text" or the slide is not "Q&amp;A_QSlide"; otherwise the labels are 1, 2,
    ''' 3 and so on for the "Numeric" bullet format, or letters starting at Chr(65).
    ''' </summary>
    Protected Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, slideName As String, ByRef answerTextString() As String, optionCountInteger As Integer)

        Dim totalCountDouble As Double = 0

        Try
            Log.WriteMessage(" PieChart.SetChartDefaultDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            gWorkSheet.Cells.ClearContents()

            ''Fill the graph values
            If DefaultXAxisLabelTypeString.Equals("Full Text", StringComparison.CurrentCultureIgnoreCase) OrElse Not slideName.Equals("Q&A_QSlide", System.StringComparison.CurrentCultureIgnoreCase) Then
                For j1 As Integer = 2 To optionCountInteger + 1
                    ' answerTextString is read from index 0, so row j1 holds answer j1 - 2 and the
                    ' array needs at least optionCountInteger entries.
                    gWorkSheet.Cells(j1, 1) = GetFormattedAnswerTextString(answerTextString(j1 - 2))
                Next j1

            Else
                If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then

                    For j As Integer = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(j, 1) = (j - 1).ToString()
                    Next

                Else
                    ' 65 is the character code of "A"; each row takes the next letter, so 3
                    ' options give A, B and C.
                    Dim intCount As Integer = 65
                    For j2 As Integer = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(j2, 1) = Chr(intCount).ToString()
                        intCount = intCount + 1
                    Next j2
                End If
            End If

            ' Every option gets the same share: 4 options give 25 and 3 give 33.333333333333336.
            ' With 0 options the Double division yields Infinity rather than an error, and the
            ' loops below write nothing.
            totalCountDouble = 100 / optionCountInteger

            ' In number view every option shows "10"; otherwise the equal share is written with
            ' "%", for example "25%". Both comparisons ignore case.
            If DefaultVotesView.Equals("number", StringComparison.CurrentCultureIgnoreCase) Then
                For j3 As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(j3, 2) = "10"
                Next j3
            Else
                For j4 As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(j4, 2) = totalCountDouble & "%"
                Next j4
            End If

        Catch ex As Exception
            Log.WriteMessage(" PieChart.SetChartDefaultDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" PieChart.SetChartDefaultDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Overload Functions"
    ''' <summary>
    ''' Public entry with optional arguments that reorders them into the protected version's order
    ''' of slide name, answer texts and count. With the default count of 0, the sheet is still
    ''' cleared but no rows are written.
    ''' </summary>
    Public Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, Optional ByVal slideName As String = "", Optional ByVal optionsCount As Integer = 0, Optional ByRef datalabelValuesArr() As String = Nothing, Optional ByRef answerTextString() As String = Nothing)
        SetChartDefaultDataValues(gWorkSheet, slideName, answerTextString, optionsCount)
    End Sub

    ''' <summary>
    ''' Public overload that leaves out answerTextString and forwards the rest to the protected
    ''' SetChartDataValues.
    ''' </summary>
    Public Overrides Function SetChartDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, optionsCount As Integer, ByRef answerTextString() As String) As Integer
        Return SetChartDataValues(gWorkSheet, datalabelValuesArr, ResponseForGraphIntegerArray, optionsCount)
    End Function

    ''' <summary>
    ''' First applies the "chartlabelscolor" setting for the slide, then colours the tick labels of
    ''' the primary category axis with DefaultChartLabelsColor. Only the chart reference is kept and
    ''' released; the shape returned by the lookup is not held.
    ''' </summary>
    Public Overrides Sub UpdateDataLabelsColor(ByRef ppSlideObj As Slide)
        Dim powerpointChartObject As Chart = Nothing

        Try
            Log.WriteMessage(" PieChart.UpdateDataLabelsColor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            GetPublicFunctionObject().SetSettingsDefaultVariablesValue(ppSlideObj, "chartlabelscolor")
            powerpointChartObject = GetChartShapeObjectFromSlide(ppSlideObj).Chart

            powerpointChartObject.Axes(Graph.XlAxisType.xlCategory, XlAxisGroup.xlPrimary).TickLabels.Font.Color = Common_Functions.TranslateColor(DefaultChartLabelsColor)

        Catch ex As Exception
            Log.WriteMessage(" PieChart.UpdateDataLabelsColor - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Common_Functions.ReleaseObject(powerpointChartObject)
            Log.WriteMessage(" PieChart.UpdateDataLabelsColor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

#End Region

End Class
