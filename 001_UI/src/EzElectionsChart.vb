' Draws and refreshes horizontal bar charts for election-style question slides in PowerPoint, each
' chart backed by an embedded Excel worksheet. Answers 1–15 go to the "Q&A_Charts" shape beside
' "Q&A_answers". Any further answers go to a second pair, "Q&A_Charts_New" and "Q&A_answers_New".
' DrawChart and UpdateChart write placeholder values for slides not yet polled. DrawGraph copies
' real counts from the shared CommonVariableDeclaration arrays into the worksheet cells, binds the
' source range, and shows the values as separate "TB_Datalabel" text boxes rather than chart
' labels. Chart shapes must be aligned to their text shapes before sizing, cells must be written
' before the source range is bound, and old label boxes are deleted before new ones are added.
Imports UI.EzvoteChart
Imports DraneTo
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

''' <summary>
''' The Overrides members are the hooks the base Chart class defines. The rest are helpers for
''' text-box data labels and shape geometry. Shared state is read from and written to
''' CommonVariableDeclaration rather than held in instance fields.
''' </summary>
Public Class EzElectionsChart
    Inherits Chart

    ''' <summary>
    ''' Filled from PowerPointWrapper at the start of DrawChart.
    ''' </summary>
    Private _powerpointApplicationObject As PowerPoint.Application = Nothing

    ''' <summary>
    ''' No setup is needed here, because every member takes its slide, chart and worksheet as
    ''' arguments or from CommonVariableDeclaration.
    ''' </summary>
    Public Sub New()


    End Sub

    ''' <summary>
    ''' First-time drawing of the chart on a slide. It copies the hidden template chart onto the
    ''' slide, reloads the slide's chart settings, hides the shape while it is sized to the answer
    ''' text, and fills default values and labels for unpolled slides. It then recolours and reveals
    ''' the chart. The Finally block closes the embedded workbook and releases every COM reference,
    ''' whether or not drawing succeeded.
    ''' </summary>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)

        Dim powerpointChartShapeObject As PowerPoint.Shape = Nothing
        Dim powerpointChartObject As PowerPoint.Chart = Nothing
        ' There are 30 label slots (indices 0–29), one per possible answer across both chart
        ' shapes.
        Dim datalabelValuesString(29) As String
        Dim gWorkSheet As Excel.Workbook = Nothing
        Dim gWorkSheet2 As Excel.Worksheet = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            ' Must run before the "Q&A_Charts" lookup below. If the shape is missing, that lookup
            ' throws, the handler logs it, and nothing is drawn.
            Call CopyPasteHiddenChartToSlide(powerpointSlideObject)
            CheckForChartSetting(powerpointSlideObject.Tags.Item("SlideID"), True)

            ' The bullet-format setting holds a word on input and is replaced with a numeric code.
            ' "Numeric" (any case) becomes 3 and "Alpha" (exact case) becomes 1. Any other value
            ' is left as it is.
            If CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.DefaultAnswerBulletFormat = 3
            ElseIf CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCulture) Then
                CommonVariableDeclaration.DefaultAnswerBulletFormat = 1
            End If

            ' The chart is located by shape name, so the template copy must keep the name
            ' "Q&A_Charts".
            powerpointChartShapeObject = powerpointSlideObject.Shapes("Q&A_Charts")
            powerpointChartObject = powerpointChartShapeObject.Chart

            ' The shape stays hidden during resizing and data writing. If any step throws before
            ' the reveal at the end of the Try, it remains hidden, because the Catch does not
            ' restore visibility.
            powerpointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse


            ' Alignment copies the answer text shape's size and position first, so the dimension
            ' and plot-area calls below work from the final shape size.
            Call AlignChartShapeWithTextShape(powerpointSlideObject)
            Call UpdateChartDimensions(powerpointSlideObject, powerpointChartObject)

            Call UpdateChartPlotAreaDimensions(powerpointSlideObject, powerpointChartObject)
            Call SetChartShapeDefaultProperties(powerpointChartShapeObject)

            Dim isDataFilteringEnabled As Boolean = False
            ' When data filtering is on for this slide, the default data and label steps are
            ' skipped even on an unpolled slide.
            isDataFilteringEnabled = IsDataFilteringSlidePolled(powerpointSlideObject)
            ' Only slides tagged IsPolled = "No" get placeholder data. Polled slides keep their
            ' existing worksheet values and only get the colour pass below.
            If (powerpointSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase)) Then
                If Not isDataFilteringEnabled Then
                    ' Fills gWorkSheet (the workbook) and gWorkSheet2 (its sheet) by reference.
                    ' The workbook is closed in Finally.
                    SetWorkSheetObject(powerpointChartObject, gWorkSheet, gWorkSheet2, False)
                    Call SetChartDefaultDataValues(gWorkSheet2, "", optionCountInteger, datalabelValuesString, answerTextString)
                    ' Blocks the calling thread for 500 ms between writing the cells and binding
                    ' the source range.
                    Threading.Thread.Sleep(500)
                    ' Binds B1:B(n+1). For example, 4 options give "=Sheet1!$B$1:$B$5", covering
                    ' the rows the default values were written to.
                    Call SetChartSourceData(powerpointChartObject, optionCountInteger)


                    'Set chart properties
                    powerpointChartObject.Refresh()

                    ' Values appear as text boxes placed beside the bars. Any earlier boxes are
                    ' deleted first, so repeated draws do not stack them.
                    Call SetTextBoxDataLabels(powerpointSlideObject, datalabelValuesString, optionCountInteger)
                End If

            End If
            ' Colours are applied on every path, polled or not, using the slide's ID tag to look
            ' up its settings.
            ChangeChartColors(powerpointSlideObject.Tags.Item("SlideID"), powerpointChartObject, powerpointChartObject.ChartType)

            ' A final refresh after recolouring, just before the shape is made visible again.
            powerpointChartObject.Refresh()
            powerpointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoCTrue

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(powerpointChartObject)
            Common_Functions.ReleaseObject(powerpointChartShapeObject)

            ' Closing is wrapped in its own Try, so a failing Close is logged and the sheet and
            ' workbook references below are still released.
            If Not gWorkSheet Is Nothing Then
                Try
                    gWorkSheet.Close()

                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DrawChart - Finaally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
            End If
            Common_Functions.ReleaseObject(gWorkSheet2)
            Common_Functions.ReleaseObject(gWorkSheet)
            Common_Functions.ReleaseObject(datalabelValuesString)

            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' For this chart type, removal only strips bars, and only when converting from bars to a
    ''' graph. Otherwise the method just logs start and end.
    ''' </summary>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If isConversionFromBarsToGraph Then
                RemoveBars(powerpointSlideObject)
            End If


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.RemoveChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Writes one placeholder value per option into column B and the matching label text into
    ''' datalabelValuesArr. Option 0 goes to the bottom row (n+1) and the last option to row 2. A
    ''' bar chart plots its first category at the bottom, so this order lists the first answer at
    ''' the top. Row 1 stays empty after ClearContents.
    ''' </summary>
    Protected Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByVal optionCountInteger As Integer)

        Dim optionPercentageInteger As Integer = 0
        Dim labelRowCounter As Integer = 0
        Try

            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartDefaultDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Each option gets an equal share, rounded by CInt. For example, 4 options give 25 and
            ' 3 options give 100/3 = 33.33, which becomes 33. With 0 options the Double division
            ' gives Infinity, CInt throws an overflow, and the handler only logs it.
            optionPercentageInteger = CInt(100 / optionCountInteger)
            ' Starts at the last data row. For example, with 4 options rows 5, 4, 3 and 2 are
            ' written in that order.
            labelRowCounter = optionCountInteger + 1
            ' Clears the whole sheet, so rows left over from a draw with more options do not stay
            ' inside a later source range.
            gWorkSheet.Cells.ClearContents()

            ' In "Number" view every option shows the same count of 10. Otherwise it shows the
            ' equal percentage, with the label text formatted by GetDataLabelsDecimalPlacedValue.
            For index As Integer = 0 To (optionCountInteger - 1)
                If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    gWorkSheet.Cells(labelRowCounter, 2) = "10"
                    labelRowCounter = labelRowCounter - 1
                    datalabelValuesArr(index) = "10"
                Else
                    gWorkSheet.Cells(labelRowCounter, 2) = optionPercentageInteger & "%"
                    labelRowCounter = labelRowCounter - 1
                    datalabelValuesArr(index) = GetDataLabelsDecimalPlacedValue(optionPercentageInteger, Nothing, Nothing)
                End If
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartDefaultDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartDefaultDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Same bottom-up fill as SetChartDefaultDataValues, but for options 15 onward, which are shown
    ''' on the second chart. Label slots keep their absolute index, so they land at positions 15 and
    ''' up in datalabelValuesArr.
    ''' </summary>
    Private Sub SetRightChartDefaultDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByVal optionCountInteger As Integer)

        Dim optionPercentageInteger As Integer = 0
        Dim labelRowCounter As Integer = 0
        Try

            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetRightChartDefaultDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The percentage still divides by the total option count across both charts. For
            ' example, 20 options give 5 for each bar on both charts.
            optionPercentageInteger = CInt(100 / optionCountInteger)
            ' For example, with 20 options the first row is 20 - 14 = 6. Options 15–19 then go to
            ' rows 6, 5, 4, 3 and 2, which is the range UpdateChart binds (B1:B6). With 15 or
            ' fewer options the loop does not run and the sheet is only cleared.
            labelRowCounter = optionCountInteger - 14
            gWorkSheet.Cells.ClearContents()

            For index As Integer = 15 To (optionCountInteger - 1)
                If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    gWorkSheet.Cells(labelRowCounter, 2) = "10"
                    labelRowCounter = labelRowCounter - 1
                    datalabelValuesArr(index) = "10"
                Else
                    gWorkSheet.Cells(labelRowCounter, 2) = optionPercentageInteger & "%"
                    labelRowCounter = labelRowCounter - 1
                    datalabelValuesArr(index) = GetDataLabelsDecimalPlacedValue(optionPercentageInteger, Nothing, Nothing)
                End If
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetRightChartDefaultDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetRightChartDefaultDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Switches the chart to the horizontal layout and picks the bar style, then applies the shared
    ''' look and refreshes. Draw2DChart decides between a flat clustered bar and a 3-D cylinder bar.
    ''' </summary>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)

        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChartDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' SetHorizontalChart is called before the chart type is set.
            SetHorizontalChart(powerpointSlideObject)
            If (Draw2DChart()) Then
                powerpointChartObject.ChartType = Microsoft.Office.Core.XlChartType.xlBarClustered
            Else
                With powerpointChartObject
                    ' 3-D settings: 15° rotation with zero elevation and perspective,
                    ' non-right-angle axes and no floor, so the cylinders lie flat and are seen
                    ' side-on.
                    .ChartType = Microsoft.Office.Core.XlChartType.xlCylinderBarClustered
                    .Rotation = 15
                    .Elevation = 0
                    .RightAngleAxes = False
                    .Perspective = 0
                    .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
                End With
            End If

            ' The slide is passed on so auto-scaling uses this slide rather than the global
            ' current slide.
            SetChartGeneralProperties(powerpointChartObject, powerpointSlideObject)
            powerpointChartObject.Refresh()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChartDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Strips the chart down to bare bars: no legend, title, axes or gridlines. Each category gets
    ''' its own colour, bar borders are removed, depth is 50 and the gap between bars is 40. It then
    ''' auto-scales against the given slide, or against
    ''' CommonVariableDeclaration.PowerPointCurrentSlideObject when none is passed.
    ''' </summary>
    Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As PowerPoint.Chart, Optional ByRef ppSlide As PowerPoint.Slide = Nothing)

        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartGeneralProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            With powerpointChartObject
                .HasLegend = False
                ' VaryByCategories gives each bar in the single series its own colour, which is
                ' what ChangeChartColors recolours later.
                .ChartGroups(1).VaryByCategories = True

                .SeriesCollection(1).Border.Linestyle = Microsoft.Office.Interop.Graph.XlLineStyle.xlLineStyleNone
                ' Chart data labels are applied here even though values are also shown in separate
                ' "TB_Datalabel" text boxes.
                .ApplyDataLabels()
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartTitleNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryAxisNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueAxisNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryGridLinesNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueGridLinesNone)
                .DepthPercent = 50
                .ChartGroups(1).GapWidth = 40
                .Refresh()

            End With

            ' SetChartGeneralProperties is Optional on the slide, so callers without a slide fall
            ' back to the shared current-slide object.
            If ppSlide Is Nothing Then
                Call SetChartAutoScaling(powerpointChartObject, PowerPointCurrentSlideObject)
            Else
                Call SetChartAutoScaling(powerpointChartObject, ppSlide)
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartGeneralProperties - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Makes the plot area fill the chart area, except for a 10-point strip on the left. For
    ''' example, a 400-point-wide chart area gives a 390-point plot area starting at 10.
    ''' </summary>
    Public Overrides Sub UpdateChartPlotAreaDimensions(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)

        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChartPlotAreaDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Adjust for Horizontal Chart
            powerpointChartObject.PlotArea.Height = (powerpointChartObject.ChartArea.Height)
            ' Top is 0 so the bars run the full height, level with the answer paragraphs beside
            ' them.
            powerpointChartObject.PlotArea.Top = 0

            ' Width is reduced before Left is moved, so the plot area does not extend past the
            ' chart area's right edge.
            powerpointChartObject.PlotArea.Width = (powerpointChartObject.ChartArea.Width - 10)
            powerpointChartObject.PlotArea.Left = 10
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChartPlotAreaDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChartPlotAreaDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Sending the chart to the back keeps the answer text and label text boxes drawn on top of the
    ''' bars.
    ''' </summary>
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As PowerPoint.Shape)

        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            powerpointChartShapeObject.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartShapeDefaultProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Intentionally empty: this chart shows values in text boxes, so there are no chart data-label
    ''' fonts to adjust.
    ''' </summary>
    Public Overrides Sub AdjustDatalabelFontSize(ByRef ppChartObject As PowerPoint.Chart, Optional ByVal tempPercentageDecimalPlace As String = Nothing)

    End Sub

    ''' <summary>
    ''' Ignores the option count and answer texts passed in. It rebuilds the chart from the slide
    ''' itself through UpdateChart.
    ''' </summary>
    Public Overrides Sub ResetChartData(ByRef slideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            UpdateChart(slideObject)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Copies width, height, top and left from each answer text shape to its chart shape. The
    ''' second pair is handled only when "Q&amp;A_answers_New" exists. If that shape exists but
    ''' "Q&amp;A_Charts_New" does not, the first pair is already aligned and the exception is only
    ''' logged.
    ''' </summary>
    Public Overrides Sub AlignChartShapeWithTextShape(ByRef slideObj As PowerPoint.Slide)

        Dim chartShapeObj As PowerPoint.Shape = Nothing
        Dim textShapeObj As PowerPoint.Shape = Nothing
        Dim chartShapeObj_New As PowerPoint.Shape = Nothing
        Dim textShapeObj_New As PowerPoint.Shape = Nothing

        Try

            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.AlignChartShapeWithTextShape - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Both shapes are required. A missing one throws into the handler before any geometry
            ' is changed.
            textShapeObj = slideObj.Shapes("Q&A_answers")
            chartShapeObj = slideObj.Shapes("Q&A_Charts")

            ' Match dimensions of hidden chart shape to the original text shape of the slide
            chartShapeObj.Width = textShapeObj.Width
            chartShapeObj.Height = textShapeObj.Height
            chartShapeObj.Top = textShapeObj.Top
            chartShapeObj.Left = textShapeObj.Left

            ' HasShape guards only the text shape, and the chart shape of the pair is looked up by
            ' name.
            If HasShape(slideObj, "Q&A_answers_New") Then
                textShapeObj_New = slideObj.Shapes("Q&A_answers_New")
                chartShapeObj_New = slideObj.Shapes("Q&A_Charts_New")

                ' Match dimensions of hidden chart shape to the original text shape of the slide
                chartShapeObj_New.Width = textShapeObj_New.Width
                chartShapeObj_New.Height = textShapeObj_New.Height
                chartShapeObj_New.Top = textShapeObj_New.Top
                chartShapeObj_New.Left = textShapeObj_New.Left
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.AlignChartShapeWithTextShape - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally

            Common_Functions.ReleaseObject(textShapeObj)
            Common_Functions.ReleaseObject(chartShapeObj)
            Common_Functions.ReleaseObject(textShapeObj_New)
            Common_Functions.ReleaseObject(chartShapeObj_New)
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.AlignChartShapeWithTextShape - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Writes real results into column B bottom-up, fills datalabelValuesArr(0..n-1) with the label
    ''' text, and returns the largest percentage, which DrawGraph uses to decide whether to resize
    ''' the plot area. The view mode comes from the status label on the response manager form. The
    ''' view is absolute when that label reads "Absolute votes" or "Absolute votes - weighted", and
    ''' percentage otherwise.
    ''' </summary>
    Protected Overrides Function SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionCountInteger As Integer) As Integer

        Dim currentIndex As Integer = 0
        Dim labelRowCounter As Integer
        Dim responsePercentageFloat As Double = 1
        Dim datalabelValuesString As String = String.Empty
        Dim maxPercent As Integer = 0

        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Row n+1 receives the first option, matching the bottom-up order of
            ' SetChartDefaultDataValues.
            labelRowCounter = optionCountInteger + 1

            For x As Integer = 2 To optionCountInteger + 1

                ' A zero total gives 0% for every option instead of dividing by zero.
                If CommonVariableDeclaration.ResponseCountInteger = 0 Then
                    responsePercentageFloat = 0
                Else
                    ' For example, responses [3, 1] with a total of 4 give 75 and 25. Row 3 gets
                    ' "75%", row 2 gets "25%", and the method returns 75.
                    responsePercentageFloat = ResponseForGraphIntegerArray(currentIndex) / CommonVariableDeclaration.ResponseCountInteger * 100
                End If

                ' Write the response percentage and answer text to the temporary work sheet
                If CommonVariableDeclaration.ResponseManagerFormObject IsNot Nothing Then
                    ' When the response manager form is not open, no cells or labels are written,
                    ' but the maximum is still computed from the counts.
                    If CommonVariableDeclaration.ResponseManagerFormObject.lblSlideStatusShow.Text.Equals("Absolute votes", StringComparison.CurrentCultureIgnoreCase) OrElse CommonVariableDeclaration.ResponseManagerFormObject.lblSlideStatusShow.Text.Equals("Absolute votes - weighted", StringComparison.CurrentCultureIgnoreCase) Then
                        ' Absolute mode changes the shared view setting to "Number". Later calls,
                        ' including SetChartDefaultDataValues, then also use counts.
                        CommonVariableDeclaration.DefaultVotesView = "Number"
                        ' In absolute mode the cell holds the raw count, not a percentage.
                        responsePercentageFloat = ResponseForGraphIntegerArray(currentIndex)
                        gWorkSheet.Cells(labelRowCounter, 2) = responsePercentageFloat
                        datalabelValuesString = GetDataLabelsDecimalPlacedValue(responsePercentageFloat, Nothing, Nothing)
                        datalabelValuesArr(x - 2) = datalabelValuesString
                    Else
                        ' Percentage mode writes the value with a "%" suffix into the cell.
                        gWorkSheet.Cells(labelRowCounter, 2) = responsePercentageFloat & "%"
                        datalabelValuesString = GetDataLabelsDecimalPlacedValue(responsePercentageFloat, Nothing, Nothing)
                        ' A "%" is appended only when the formatted label does not already contain
                        ' one, so the label never ends up with two.
                        datalabelValuesArr(x - 2) = IIf(datalabelValuesString.Contains("%"), datalabelValuesString, (datalabelValuesString & "%"))
                    End If
                End If

                ' In percentage view the maximum tracks the percentage itself, rounded when stored
                ' in the Integer.
                If Not CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    If maxPercent < responsePercentageFloat Then
                        maxPercent = responsePercentageFloat
                    End If
                ElseIf (CommonVariableDeclaration.ResponseCountInteger > 0 AndAlso maxPercent < CInt(ResponseForGraphIntegerArray(currentIndex) / CommonVariableDeclaration.ResponseCountInteger * 100)) Then
                    maxPercent = CInt(ResponseForGraphIntegerArray(currentIndex) / CommonVariableDeclaration.ResponseCountInteger * 100)
                End If
                labelRowCounter = labelRowCounter - 1
                currentIndex = currentIndex + 1
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("EzElectionsChart.SetChartDataValues - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        ' Returns 0 when all counts are zero or an exception stopped the loop early.
        Return maxPercent
    End Function

    ''' <summary>
    ''' The five-argument overload ignores the answer texts and delegates to the four-argument
    ''' version.
    ''' </summary>
    Public Overloads Overrides Function SetChartDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionsCount As Integer, ByRef answerTextString() As String) As Integer
        Return SetChartDataValues(gWorkSheet, datalabelValuesArr, ResponseForGraphIntegerArray, optionsCount)
    End Function

    ''' <summary>
    ''' Binds the chart to column B from row 1 down to the last data row.
    ''' </summary>
    Public Overrides Sub SetChartSourceData(ByRef ppChartObj As Microsoft.Office.Interop.PowerPoint.Chart, optionsCount As Integer)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartSourceData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' For example, 15 options give "=Sheet1!$B$1:$B$16", so row 1 plus the 15 rows written
            ' bottom-up.
            ppChartObj.SetSourceData((String.Format("=Sheet1!$B$1:$B${0}", optionsCount + 1)))
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("EzElectionsChart.SetChartSourceData - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetChartSourceData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Replaces all "TB_Datalabel" boxes on the slide with new ones built from the given values.
    ''' </summary>
    Public Overrides Sub SetTextBoxDataLabels(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide, ByRef datalabelValuesArr() As String, ByVal optionsCount As Integer)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Delete must run before Add, because every label box has the same name and later
            ' passes match boxes by that name.
            DeleteTextBoxDataLabels(ppSlideObj)
            AddTextBoxDataLabels(ppSlideObj, datalabelValuesArr, optionsCount)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("EzElectionsChart.SetDataLabels - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.SetTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' The slide name and answer texts are not used. An omitted option count is 0, which makes the
    ''' equal-share division in the three-argument version throw, and that exception is logged
    ''' there.
    ''' </summary>
    Public Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, Optional slideName As String = "", Optional optionsCount As Integer = Nothing, Optional ByRef datalabelValuesArr() As String = Nothing, Optional ByRef answerTextString() As String = Nothing)
        SetChartDefaultDataValues(gWorkSheet, datalabelValuesArr, optionsCount)
    End Sub

    ''' <summary>
    ''' Reloads the "chartlabelscolor" setting for the slide into the shared default, then repaints
    ''' the text of every "TB_Datalabel" box with it.
    ''' </summary>
    Public Overrides Sub UpdateDataLabelsColor(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateDataLabelsColor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            GetPublicFunctionObject.SetSettingsDefaultVariablesValue(ppSlideObj, "chartlabelscolor")
            Dim shapesCount As Integer = ppSlideObj.Shapes.Count
            ' The shape count is read once, which is enough because this loop only recolours and
            ' never adds or deletes shapes.
            For index As Integer = 1 To shapesCount
                If ppSlideObj.Shapes(index).Name = "TB_Datalabel" Then
                    ppSlideObj.Shapes(index).TextFrame.TextRange.Font.Color.RGB = TranslateColor(DefaultChartLabelsColor)

                End If
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateTextBoxDataLabelsColor - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateDataLabelsColor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Rebuilds both charts after the answer list changes. It adds or removes the second answer and
    ''' chart shapes to match the paragraph count, re-reads the totals, and for unpolled slides
    ''' writes defaults to each worksheet and rebinds the ranges. It then realigns and resizes,
    ''' rebuilds the text labels, recolours, and removes blank answer options. A worksheet passed by
    ''' the caller is reused and stays the caller's to release.
    ''' </summary>
    Public Overrides Sub UpdateChart(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, Optional ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing)

        'Worksheet and Chart objects
        Dim datalabelValuesArr(29) As String
        ' Paragraph count of "Q&A_answers" before the shape-manager calls. It decides how the
        ' manager adds or removes shapes.
        Dim totalAnswerTextShapeParagraphs As Integer
        Dim chartSeriesPointObject As Graph.Point = Nothing

        Dim totalAnswerCount As Integer
        Dim serieCountInteger As Integer
        Dim chartOldValueString As String = String.Empty

        Dim textWorksheet As Excel.Workbook = Nothing
        Dim worksheet As Excel.Worksheet = Nothing
        ' Helper that adds or removes the answer and chart shapes and fills the shared answer-text
        ' array.
        Dim chartsManager As New ElectionSlideManager
        Dim charts As Microsoft.Office.Interop.Excel.Workbook = Nothing

        ' True when the caller passed a worksheet. The Finally block then leaves that worksheet
        ' for the caller to release.
        Dim isWorkSheetCreated As Boolean = False

        'Variables used with workshhet object
        Dim answerTextString(0 To 29) As String

        Dim ChartObjTemp As PowerPoint.Chart = Nothing
        Dim ChartObjTemp1 As PowerPoint.Chart = Nothing

        Dim chartShapeObjectTemp As PowerPoint.Shape


        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If gWorkSheet IsNot Nothing Then
                isWorkSheetCreated = True
            End If
            Dim activePresentationId As String = PowerPointWrapper.GetActivePresentationID()
            CommonVariableDeclaration.tempCurPresentationSettingsTableName = activePresentationId & "_PresentationSettingsDataTable"
            Dim customSlideSettingsDT As String = String.Concat(activePresentationId, "_SlideSettingsDataTable")
            Dim slideSettingsDT = String.Format("{0}_SlideSettingsDataTable", activePresentationId)

            ' A missing "Q&A_Charts" ends the method early after logging. The Finally block still
            ' runs, closes nothing and releases only Nothing references.
            Try
                ' Retrieve the chart shape
                chartShapeObjectTemp = ppSlideObject.Shapes("Q&A_Charts")
                ' The chart's COM wrapper is also the lock object below, so concurrent updates of
                ' the same chart wrapper run one at a time.
                ChartObjTemp = chartShapeObjectTemp.Chart

            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChart - Exception on selecting chart: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChart - Exit 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End Try
            If (ChartObjTemp IsNot Nothing) Then

                ' The lock covers the whole rebuild, from shape changes through recolouring.
                SyncLock ChartObjTemp

                    'Retrieve the answer textshape Total
                    totalAnswerTextShapeParagraphs = ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1).Count

                    ' Shape changes happen first, so the counts read after them reflect the answer
                    ' shapes as they now stand.
                    chartsManager.AddRemoveAnswerTextShapes(ppSlideObject, totalAnswerTextShapeParagraphs)
                    chartsManager.AddRemoveChartShapes(ppSlideObject, totalAnswerTextShapeParagraphs)

                    ' The manager fills the shared answerOptionsText array from the paragraphs.
                    chartsManager.SetAnswerOptionsTextArray(totalAnswerTextShapeParagraphs, ppSlideObject)
                    ' Total across both answer shapes, as summed by GetTotalChoicesCount.
                    totalAnswerCount = GetTotalChoicesCount(ppSlideObject)
                    Dim answerOptionsTextArr As String() = answerOptionsText

                    'no. of paragraphs in "Q&A_answers" textshape.
                    serieCountInteger = ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1).Count

                    'Function to Handle 1 to 15 answer for Horizontal chart
                    Call CheckForChartSetting(ppSlideObject.Tags.Item("SlideID"))
                    ' Passes the re-read paragraph count of the first answer shape, which sizes
                    ' the first chart.
                    Call HorizontalBarAlignment(ppSlideObject, ChartObjTemp, serieCountInteger)

                    ' Only unpolled slides get placeholder values. Polled slides skip straight to
                    ' realignment and recolouring.
                    If ppSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                        ' A worksheet is opened only when the caller did not supply one. The
                        ' workbook is closed in Finally.
                        If (Not isWorkSheetCreated) Then
                            SetWorkSheetObject(ChartObjTemp, textWorksheet, gWorkSheet, False)
                        End If

                        ' The answerTextString buffer is used here as the label-value array.
                        ' Defaults for every option land in slots 0..total-1.
                        Call SetChartDefaultDataValues(gWorkSheet, answerTextString, totalAnswerCount)
                        ' The first chart's range covers only the paragraphs in "Q&A_answers".
                        ChartObjTemp.SetSourceData((String.Format("=Sheet1!$B$1:$B${0}", serieCountInteger + 1)))

                        ChartObjTemp.Refresh()
                        ' Retrieve the chart shape
                        Try
                            ' The second chart is optional. If it is missing, the handler below
                            ' logs the error, ChartObjTemp1 stays Nothing, and its sizing steps
                            ' are skipped.
                            Dim chartShapeObjectAlign As PowerPoint.Shape = ppSlideObject.Shapes("Q&A_Charts_New")
                            chartShapeObjectAlign.Chart.Select()
                            ChartObjTemp1 = chartShapeObjectAlign.Chart

                            ' The second chart gets its own embedded workbook. It is closed in
                            ' Finally through the charts variable.
                            SetWorkSheetObject(ChartObjTemp1, charts, worksheet, False)

                            ' Overwrites slots 15 and up of the label buffer with the same default
                            ' values the first pass wrote there.
                            SetRightChartDefaultDataValues(worksheet, answerTextString, totalAnswerCount)
                            ' For example, 20 answers with 15 in the first shape give 20 - 15 + 1
                            ' = 6, so "$B$1:$B$6", matching rows 2–6 filled by
                            ' SetRightChartDefaultDataValues.
                            ChartObjTemp1.SetSourceData((String.Format("=Sheet1!$B$1:$B${0}", totalAnswerCount - serieCountInteger + 1)))
                            ChartObjTemp1.Refresh()
                        Catch ex As Exception
                            CommonVariableDeclaration.Log.WriteMessage(" Chart.UpdateChart - Exception on selecting chart: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

                        End Try
                    End If



                    ' Realignment runs after the data steps, because the shape manager above may
                    ' have changed the answer shapes.
                    Call AlignChartShapeWithTextShape(ppSlideObject)
                    Call UpdateChartDimensions(ppSlideObject, ChartObjTemp)
                    Call UpdateChartPlotAreaDimensions(ppSlideObject, ChartObjTemp)
                    ' The second chart is sized only when it was found inside the unpolled branch.
                    ' On polled slides ChartObjTemp1 is never set, so it is not resized.
                    If (ChartObjTemp1 IsNot Nothing) Then
                        Call UpdateChartPlotAreaDimensions(ppSlideObject, ChartObjTemp1)
                        Call UpdateChartDimensions(ppSlideObject, ChartObjTemp1)
                    End If


                    ' Set data labels for the Chart
                    If ppSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                        ' Label boxes are rebuilt only for unpolled slides, from the same buffer
                        ' that received the default values.
                        Call SetTextBoxDataLabels(ppSlideObject, answerTextString, totalAnswerCount)
                    End If

                    ' Only the first chart is recoloured here.
                    ChangeChartColors(ppSlideObject.Tags.Item("SlideID"), ChartObjTemp, ChartObjTemp.ChartType)

                    ' Runs last, on the answer shape whose name ChartHelper reports for the slide.
                    Call DeleteBlankAnswerOptions(ppSlideObject.Shapes(ChartHelper.GetAnswerTextShapeName(ppSlideObject)))


                End SyncLock
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChart - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' Workbooks are closed before the references are released. A failing Close is logged,
            ' and the releases after this inner Try still run.
            Try
                If Not textWorksheet Is Nothing Then
                    textWorksheet.Close()
                End If
                If Not charts Is Nothing Then
                    charts.Close()
                End If
                ' A caller-supplied worksheet is not released here. It stays owned by the caller.
                If isWorkSheetCreated = False Then
                    Common_Functions.ReleaseObject(gWorkSheet)
                End If
                If isWorkSheetCreated = False Then
                    Common_Functions.ReleaseObject(worksheet)
                End If
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChart - Finally - Exception3: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
            ' Releasing after closing leaves no live reference to a closed workbook.
            Common_Functions.ReleaseObject(textWorksheet)
            Common_Functions.ReleaseObject(charts)
            Common_Functions.ReleaseObject(chartShapeObjectTemp)
            Common_Functions.ReleaseObject(chartSeriesPointObject)
            Common_Functions.ReleaseObject(ChartObjTemp)

            Common_Functions.ReleaseObject(answerTextString)

            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Shows polling results on the slide. It resolves the slide, opens both chart worksheets, and
    ''' copies the right response array into ResponseForGraphIntegerArray. That array may be the
    ''' converted, multi-vote, weighted, block-vote or plain keypad array. It writes answers 1–15 to
    ''' the first chart and 16 and up to the second, sets label visibility from the ShowResults
    ''' setting, and then carries out any pending slide navigation. Returns True only when every
    ''' step succeeds, and False when any exception reaches one of the two outer handlers.
    ''' </summary>
    Public Overloads Overrides Function DrawGraph(ByVal SlideID As Integer, Optional ByRef slide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing) As Boolean
        ' Set on entry and again after the first chart is bound. The main handler clears it on
        ' failure.
        CommonVariableDeclaration.IsDrawGraphcalledBoolean = True
        'Variables Used with Chart Object
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim chartShapeObject_New As PowerPoint.Shape = Nothing
        Dim chartObject As PowerPoint.Chart                             ' The Chart on the current slide
        Dim chartObject_New As PowerPoint.Chart                         ' The Chart on the current slide
        Dim slideObject As PowerPoint.Slide
        Dim settingsTableName As String

        Dim totalAnswerCount As Integer

        'Variables used with workshhet object
        Dim answerTextString(0 To 29) As String                         ' Stores the actual answer texts in the Answer Placeholder
        Dim gWorkSheet As Excel.Worksheet = Nothing
        Dim newWorksheet As Excel.Worksheet = Nothing

        Dim charts As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim charts1 As Microsoft.Office.Interop.Excel.Workbook = Nothing

        Dim datalabelValuesString(0 To 29) As String
        Dim SelectedDescriptor As String = String.Empty
        Dim TeamMembersDataTable As String = String.Empty
        Dim TeamMembersDT As DataTable = Nothing
        Dim presentationTableName As String
        Dim pf As PublicFunctions = Nothing
        Dim chartName As String = String.Empty

        Dim pptApplication As PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject
        Dim flag As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DrawGraph - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Clear data
            Array.Clear(CommonVariableDeclaration.AnswerTextStringEZElection, 0, 29)

            'Retrieve the chart shape
            If (slide Is Nothing) Then
                ' Without a slide argument, the slide is found by ID in the active presentation.
                slideObject = pptApplication.ActivePresentation.Slides.FindBySlideID(SlideID)
            Else
                slideObject = slide
            End If

            ' Read before the data steps. Its visibility is used in the ShowResults "No" branch.
            chartName = GetChartShapeNameFromSlide(slideObject)

            ' The first chart is required. If it is missing, DrawGraph returns False before any
            ' shared response arrays are touched.
            chartShapeObject = slideObject.Shapes("Q&A_Charts")
            chartObject = chartShapeObject.Chart

            ' Opens the first chart's embedded workbook, which is closed in Finally through
            ' charts.
            Call SetWorkSheetObject(chartObject, charts, gWorkSheet, False)


            ' Retrieve the chart shape
            Try

                ' The second chart is optional. The empty handler leaves chartObject_New as
                ' Nothing, which skips the second chart's data below.
                chartShapeObject_New = slideObject.Shapes("Q&A_Charts_New")
                chartObject_New = chartShapeObject_New.Chart

                Call SetWorkSheetObject(chartObject_New, charts1, newWorksheet, False)

            Catch ex As Exception

            End Try
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateChart - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DrawGraph - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Return False
        End Try
        'Get all the information required from the SlideSettings datatable

        settingsTableName = pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
        ' Both table names are built from the presentation's "PresentationID" custom property and
        ' are used for the ShowResults lookup.
        presentationTableName = pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

        Dim searchString As String
        searchString = String.Format("slideID='{0}'", slideObject.Tags("SlideID"))


        ' The device ID returned here scopes the keypad response count for this slide.
        pf = Common_Functions.GetPublicFunctionObject()
        Dim deviceID As String = pf.CheckForMultipleResponseDevices(slideObject.Tags("SlideID"))
        Try
            ' If the function is called from slide conversion, then response count and array of responses from keypads would be calculated in the 
            ' SlideConversionNew method. It is done so because the method UpdateSlidesInSlideDataTable will store the responses from slide conversion form 
            ' in the local DB'
            'HAS SLIDE CONVERSION
            If CommonVariableDeclaration.isConvertingSlide Then 'when extracting from converted pptx (by doing this.. we always regenerate the chart automtically)
                'clear the graph array
                Array.Clear(CommonVariableDeclaration.ResponseForGraphIntegerArray, 0, CommonVariableDeclaration.ResponseForGraphIntegerArray.Length)
                ' During slide conversion the keypad array is copied unchanged and the total is
                ' its sum. No weighting or block-vote logic applies.
                Array.Copy(CommonVariableDeclaration.ArrayOfResponsesFromKeyPads, CommonVariableDeclaration.ResponseForGraphIntegerArray, CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Length)
                ' The total is the plain sum of the copied array, which is what percentages are
                ' divided by.
                CommonVariableDeclaration.ResponseCountInteger = CommonVariableDeclaration.ResponseForGraphIntegerArray.Sum()
            Else  ' If the function is called from Draw graph, then response count and array responses from keypad should be calculated here
                ' Ensure Graph array is cleared of any previous responses when re-drawing the graph
                Array.Clear(CommonVariableDeclaration.ResponseForGraphIntegerArray, 0, CommonVariableDeclaration.ResponseForGraphIntegerArray.Length)
                'Calculate the number of responses from keypads
                CommonVariableDeclaration.ResponseCountInteger = pf.FindNumberOFResponsesFromKeypads(slideObject.Tags("SlideID"), deviceID)

                ' Multi-vote slides always use the unweighted keypad array, whatever the weighting
                ' tag says.
                If Common_Functions.GetSlideName(slideObject).Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    Array.Copy(CommonVariableDeclaration.ArrayOfResponsesFromKeyPads, CommonVariableDeclaration.ResponseForGraphIntegerArray, CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Length)

                Else
                    ' Weighting applies only to non-block votes. It is on when the
                    ' "ToggleToWeightedGraph" tag is empty or parses as True.
                    Dim useWeightedGraph As Boolean = False
                    ' The "BlockVote" tag must hold a value CBool accepts. Otherwise the exception
                    ' reaches the main handler and DrawGraph returns False.
                    Dim isBlockedVote = CBool(slideObject.Tags("BlockVote"))
                    If (Not isBlockedVote) Then
                        ' For example, with BlockVote "False" and an empty toggle tag, the
                        ' weighted array is used.
                        useWeightedGraph = (String.IsNullOrEmpty(slideObject.Tags("ToggleToWeightedGraph")) OrElse Convert.ToBoolean(slideObject.Tags("ToggleToWeightedGraph")))
                    End If
                    If (useWeightedGraph) Then
                        ' The graph array is resized to the weighted array's length before the
                        ' copy, so Array.Copy fits exactly.
                        ReDim CommonVariableDeclaration.ResponseForGraphIntegerArray(0 To CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads.Length - 1)
                        Array.Copy(CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads, CommonVariableDeclaration.ResponseForGraphIntegerArray, CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads.Length)

                    Else
                        ' Resized to the keypad array's length. The block-vote path below replaces
                        ' this array entirely.
                        ReDim CommonVariableDeclaration.ResponseForGraphIntegerArray(0 To CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Length - 1)

                        'BlockVoteResult
                        If isBlockedVote Then
                            ' The chart slide is looked up by SlideID even when a slide object was
                            ' passed in.
                            Dim chartslide As PowerPoint.Slide = Nothing
                            chartslide = pptApplication.ActivePresentation.Slides.FindBySlideID(SlideID)
                            Dim ezElectionSlideManager = New ElectionSlideManager()
                            SelectedDescriptor = ezElectionSlideManager.GetSelectedDescriptor(chartslide)
                            TeamMembersDataTable = pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
                            Common_Functions.FetchDataTableFromGlobalDataSet(TeamMembersDT, GlobalDataSet.Tables(TeamMembersDataTable))
                            publicFunctionObject = GetPublicFunctionObject()

                            ' The block-vote result replaces the graph array as a whole, so its
                            ' length is whatever BlockVoteResult returns.
                            CommonVariableDeclaration.ResponseForGraphIntegerArray = pf.BlockVoteResult(dictGroupMajorityOpt, SelectedDescriptor, TeamMembersDT)
                            ' A fixed 31-slot copy (indices 0–30) is stored in the shared
                            ' dictionary. The source array must not be longer than 31.
                            Dim tempResponseForGraphIntegerArray As Integer() = New Integer(0 To 30) {}
                            ' The dictionary key is the presentation ID and the shared current
                            ' slide's ID joined by "_", not the SlideID argument.
                            Dim chartFromResult As String = pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_" & CommonVariableDeclaration.PowerPointCurrentSlideObject.SlideID
                            Array.Copy(CommonVariableDeclaration.ResponseForGraphIntegerArray, tempResponseForGraphIntegerArray, CommonVariableDeclaration.ResponseForGraphIntegerArray.Length)
                            ' Results are cached only when the slide has stored responses.
                            If (GetSlideResponses(SlideID, PowerPointWrapper.GetActivePresentationID()).Count > 0) Then
                                CommonVariableDeclaration.slideResponsesDict.Add(chartFromResult, tempResponseForGraphIntegerArray)

                            End If
                        Else
                            ' Plain votes copy the unweighted keypad array.
                            Array.Copy(CommonVariableDeclaration.ArrayOfResponsesFromKeyPads, CommonVariableDeclaration.ResponseForGraphIntegerArray, CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Length)
                        End If

                    End If
                End If
                ' The total is recomputed from the chosen array, replacing the count from
                ' FindNumberOFResponsesFromKeypads. Percentages are therefore shares of this sum,
                ' weighted or not.
                CommonVariableDeclaration.ResponseCountInteger = CommonVariableDeclaration.ResponseForGraphIntegerArray.Sum()

            End If


            ' Chart settings for the slide are reloaded before labels and visibility are decided.
            CheckForChartSetting(slideObject.Tags.Item("SlideID"), True)
            ' Stops the timer that triggers result drawing, so it does not fire while this drawing
            ' is in progress.
            If Not CommonVariableDeclaration.KeyboardHookTimertoDrawGraphResults Is Nothing AndAlso CommonVariableDeclaration.KeyboardHookTimertoDrawGraphResults.Enabled Then
                CommonVariableDeclaration.KeyboardHookTimertoDrawGraphResults.Stop()
                CommonVariableDeclaration.KeyboardHookTimertoDrawGraphResults.Enabled = False
            End If

            ' The loop reuses chartShapeObject as its loop variable. After the loop it points to
            ' the last shape on the slide, and that shape is what Finally releases.
            For Each chartShapeObject In slideObject.Shapes
                ' The "Q&A_answers_New" branch uses totalAnswerCount, which is set only in this
                ' branch. It relies on "Q&A_answers" coming earlier in the shape order, otherwise
                ' the second loop runs zero times.
                If chartShapeObject.Name.Equals("Q&A_answers") Then
                    totalAnswerCount = GetTotalChoicesCount(slideObject)
                    ' Paragraphs are 1-based, so slot index reads paragraph index + 1.
                    For index As Integer = 0 To totalAnswerCount - 1

                        'Get Answer Text Strings
                        answerTextString(index) = chartShapeObject.TextFrame.TextRange.Paragraphs(index + 1).Text.Replace(vbCr, "")
                        ' Texts are stored both locally and in the shared
                        ' AnswerTextStringEZElection array.
                        answerTextString(index) = TrimText(answerTextString(index))
                        CommonVariableDeclaration.AnswerTextStringEZElection(index) = answerTextString(index)


                    Next
                ElseIf chartShapeObject.Name.Equals("Q&A_answers_New") Then
                    ' Paragraph 1 of the second answer shape goes to slot 15, so answer 16 sits at
                    ' index 15. For example, 18 answers fill slots 15, 16 and 17.
                    For index As Integer = 0 To totalAnswerCount - 16
                        answerTextString(index + 15) = chartShapeObject.TextFrame.TextRange.Paragraphs(index + 1).Text.Replace(vbCr, "")
                        answerTextString(index + 15) = TrimText(answerTextString(index + 15))
                        CommonVariableDeclaration.AnswerTextStringEZElection(index + 15) = answerTextString(index + 15)


                    Next
                End If
            Next

            'Set minimum and maximum scale for Column Chart of slides.
            SetMinimumScale(chartObject)

            ' Grows or trims the graph array to 31 slots. Counts are 1-based by option, so option
            ' 1 sits at index 1 and index 0 is not charted.
            ReDim Preserve CommonVariableDeclaration.ResponseForGraphIntegerArray(0 To 30)
            Dim responsesArray(0 To 14) As Integer
            ' Copies options 1–15 (indices 1–15) into slots 0–14. For example, [0, 5, 3, 2, ...]
            ' becomes [5, 3, 2, ...].
            Array.Copy(CommonVariableDeclaration.ResponseForGraphIntegerArray, 1, responsesArray, 0, 15)

            ' The first chart is capped at 15 options. Its labels fill datalabelValuesString slots
            ' 0–14, and the return value is the highest percentage.
            Dim percent As Integer = SetChartDataValues(gWorkSheet, datalabelValuesString, responsesArray, IIf(totalAnswerCount > 15, 15, totalAnswerCount), answerTextString)

            Call AlignChartShapeWithTextShape(slideObject)
            ' When every option has 0%, the plot area is left at its current size.
            If (percent <> 0) Then
                Call UpdateChartPlotAreaDimensions(slideObject, chartObject)
            End If
            chartObject.Refresh()
            CommonVariableDeclaration.IsDrawGraphcalledBoolean = True

            ' Binding happens after the cells are written, with the same 15-option cap.
            Call SetChartSourceData(chartObject, IIf(totalAnswerCount > 15, 15, totalAnswerCount))
            chartObject.Refresh()


            If chartObject_New IsNot Nothing Then
                Array.Clear(responsesArray, 0, responsesArray.Length)
                ' Options 16 and up start at index 16. For example, 18 answers copy indices 16–18
                ' into slots 0–2.
                Array.Copy(CommonVariableDeclaration.ResponseForGraphIntegerArray, 16, responsesArray, 0, totalAnswerCount - 15)
                ' A 15-slot buffer for the second chart's labels, merged into slots 15–29 below.
                Dim AnswerData(14) As String
                SetChartDataValues(newWorksheet, AnswerData, responsesArray, totalAnswerCount - 15, answerTextString)

                ' Copies all 15 slots, so unused ones overwrite slots after the last answer with
                ' empty entries.
                Array.Copy(AnswerData, 0, datalabelValuesString, 15, AnswerData.Length)

                chartObject_New.Refresh()
                SetChartSourceData(chartObject_New, totalAnswerCount - 15)
                chartObject_New.Refresh()
            End If

            ' Only the first chart gets the dimension pass here.
            Call UpdateChartDimensions(slideObject, chartObject)

            Dim newSlideStatus As String = String.Empty


            ' A per-slide "ShowResults" row takes precedence over the presentation-wide value.
            If CommonVariableDeclaration.GlobalDataSet.Tables(settingsTableName).Select("slideID='" & slideObject.Tags("SlideID").ToString() & "' and SettingName='ShowResults'").Length > 0 Then
                newSlideStatus = CommonVariableDeclaration.GlobalDataSet.Tables(settingsTableName).Select("slideID='" & slideObject.Tags("SlideID").ToString() & "' and SettingName='ShowResults'")(0)("SettingValue").ToString()
            Else
                ' Falls back to the first row of the presentation settings table.
                newSlideStatus = CommonVariableDeclaration.GlobalDataSet.Tables(presentationTableName).Rows(0)("ShowResults")
            End If


            ' An empty status skips all label and visibility changes below.
            If Not String.IsNullOrEmpty(newSlideStatus) Then
                ' Any status other than "No" shows results, either delayed (both hidden) or
                ' immediately (both shown).
                If Not newSlideStatus.Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                    ' With the delay option on, label text is updated but both labels and charts
                    ' stay hidden.
                    If (CommonVariableDeclaration.ShowResponseGraphforDelayOption) Then
                        ' Set before UpdateTextBoxLabels, which reads it to decide label
                        ' visibility.
                        CommonVariableDeclaration.showDataLabels = False
                        Call UpdateTextBoxLabels(slideObject, datalabelValuesString)
                        If HasShape(slideObject, "Q&A_Charts") Then
                            slideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoFalse
                        End If
                        If HasShape(slideObject, "Q&A_Charts_New") Then
                            slideObject.Shapes("Q&A_Charts_New").Visible = MsoTriState.msoFalse
                        End If
                        pptApplication.ActivePresentation.SlideShowWindow.Activate()

                    Else
                        ' Labels and both charts become visible, and the slide show window is
                        ' activated before the charts are shown.
                        CommonVariableDeclaration.showDataLabels = True
                        Call UpdateTextBoxLabels(slideObject, datalabelValuesString)
                        pptApplication.ActivePresentation.SlideShowWindow.Activate()
                        If HasShape(slideObject, "Q&A_Charts") Then
                            slideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoTrue
                        End If
                        If HasShape(slideObject, "Q&A_Charts_New") Then
                            slideObject.Shapes("Q&A_Charts_New").Visible = MsoTriState.msoTrue
                        End If
                    End If
                Else

                    ' With ShowResults "No", labels follow whatever visibility the chart shape
                    ' already has.
                    If CBool(slideObject.Shapes(chartName).Visible) Then
                        CommonVariableDeclaration.showDataLabels = True
                    Else
                        CommonVariableDeclaration.showDataLabels = False
                    End If
                    ' Called in both cases, so label text is always refreshed even when the labels
                    ' are hidden.
                    Call UpdateTextBoxLabels(slideObject, datalabelValuesString)

                    pptApplication.ActivePresentation.SlideShowWindow.Activate()
                End If
            End If
            ' Runs for the first chart only, using the full answer count.
            HideZeroValueDataLabels(chartObject, totalAnswerCount)
            ' Adds a 1-by-1 shape off the slide at (-500, -500) and deletes it at once, so the
            ' slide's content ends as it was.
            slideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()

            ' A navigation request queued in ShowSlide is cleared before it is carried out, so
            ' each request fires only once.
            If CommonVariableDeclaration.ShowSlide.Equals("Previous", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                pptApplication = PowerPointWrapper.GetPowerPointApplicationObject
                pptApplication.ActivePresentation.SlideShowWindow.View.Previous()
                CommonVariableDeclaration.InGoToPrevSlide = False
            ElseIf CommonVariableDeclaration.ShowSlide.Equals("Next", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                pptApplication = PowerPointWrapper.GetPowerPointApplicationObject
                pptApplication.ActivePresentation.SlideShowWindow.View.Next()
                CommonVariableDeclaration.InGoToNextSlide = False
            ElseIf CommonVariableDeclaration.ShowSlide.Equals("Last Viewed", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                pptApplication = PowerPointWrapper.GetPowerPointApplicationObject
                pptApplication.ActivePresentation.SlideShowWindow.View.GotoSlide(pptApplication.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex, MsoTriState.msoTrue)
                CommonVariableDeclaration.InGoToLastViewedSlide = False
            ElseIf CommonVariableDeclaration.ShowSlide.Equals("First", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                pptApplication = PowerPointWrapper.GetPowerPointApplicationObject
                pptApplication.ActivePresentation.SlideShowWindow.View.GotoSlide(1, MsoTriState.msoTrue)
            ElseIf CommonVariableDeclaration.ShowSlide.Equals("Last", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                pptApplication = PowerPointWrapper.GetPowerPointApplicationObject
                pptApplication.ActivePresentation.SlideShowWindow.View.GotoSlide(pptApplication.ActivePresentation.Slides.Count, MsoTriState.msoTrue)
            ElseIf Not String.IsNullOrEmpty(CommonVariableDeclaration.ShowSlide) Then
                ' Any other non-empty value is taken as a slide index. A non-numeric value makes
                ' Integer.Parse throw, and DrawGraph returns False.
                Dim sld As String = CommonVariableDeclaration.ShowSlide
                CommonVariableDeclaration.ShowSlide = ""
                pptApplication = PowerPointWrapper.GetPowerPointApplicationObject
                pptApplication.ActivePresentation.SlideShowWindow.View.GotoSlide(Integer.Parse(sld), MsoTriState.msoTrue)
                CommonVariableDeclaration.InGoToSlide = False
            ElseIf CommonVariableDeclaration._IsEscapePressed Then
                pptApplication = PowerPointWrapper.GetPowerPointApplicationObject
                pptApplication.ActivePresentation.SlideShowWindow.View.Exit()
            End If
            ' Success is recorded only after navigation. Any earlier exception returns False from
            ' the handler, and Finally still runs.
            flag = True
        Catch ex As Exception
            ' Clearing the flag on failure marks the results as not drawn.
            CommonVariableDeclaration.IsDrawGraphcalledBoolean = False
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DrawGraph -  Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Return False
        Finally
            ' Both workbooks are closed first. A close failure is logged and does not stop the
            ' releases below.
            Try
                If Not charts Is Nothing Then
                    charts.Close()
                End If
                If Not charts1 Is Nothing Then
                    charts1.Close()
                End If

            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DrawGraph - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
            ' isChartDrawing is reset on every exit that reaches Finally.
            CommonVariableDeclaration.isChartDrawing = False
            Common_Functions.ReleaseObject(gWorkSheet)
            Common_Functions.ReleaseObject(charts)
            Common_Functions.ReleaseObject(chartObject)
            Common_Functions.ReleaseObject(chartsManagerObject)

            Common_Functions.ReleaseObject(charts1)
            Common_Functions.ReleaseObject(newWorksheet)
            Common_Functions.ReleaseObject(chartObject_New)
            Common_Functions.ReleaseObject(slideObject)
            Common_Functions.ReleaseObject(chartShapeObject)
            Common_Functions.ReleaseObject(chartShapeObject_New)
            Common_Functions.ReleaseObject(datalabelValuesString)
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DrawGraph - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try
        Return flag
    End Function

    ''' <summary>
    ''' Creates one "TB_Datalabel" text box per option to the left of the chart, stacked at equal
    ''' row heights from the chart's top. From option 16 on, it switches to the second chart's
    ''' position. Box height, font size and horizontal offset come from the chart height, the answer
    ''' font and the decimal-places setting. IsHidden creates the boxes invisible.
    ''' </summary>
    Sub AddTextBoxDataLabels(ByRef ppSlideObject As PowerPoint.Slide, ByRef datalabelValuesArr() As String, ByVal optionCountInteger As Integer, Optional ByVal IsHidden As Boolean = False)

        Dim textBoxHeight As Integer = 0
        ' Starts 2 points below the chart top. The restart at the second chart begins at 0.
        Dim textBoxTotalHeight As Integer = 2
        Dim textBoxFontSize As Double = 0
        Dim textBoxTotalWidth As Integer = 0
        Dim marginFromMaxValue As Integer = 0
        ' Counts the boxes placed.
        Dim chartIndexPosition As Integer = 1

        Dim chartShapeLeft As Double = 0
        Dim chartShapeTop As Double = 0
        Dim chartShapeHeight As Double = 0
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.AddTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'gets the height of Q&A_chart Shape assuming Q&a_chart shape is same as Q&A_answer shape
            PopulateChartShapeHeightNPosition(ppSlideObject, chartShapeHeight, chartShapeLeft, chartShapeTop, "Q&A_Charts")

            'Text box height should be height of answer box divided by number of answers
            textBoxHeight = CInt(CalculateDataLabelVerticalGap(chartShapeHeight, IIf(optionCountInteger > 15, 15, optionCountInteger)) * 0.9995)


            'adjust the data label's font size and get the new size
            textBoxFontSize = GetAdjustedDataLabelsTextBoxFontSize(ppSlideObject)

            'for multiline
            textBoxTotalWidth = CInt(2.65 * textBoxFontSize)
            ' When decimals are shown, the margin widens to 30 and the offset equals the chart's
            ' left edge, so boxes start at the slide's left edge.
            If Not CommonVariableDeclaration.DefaultPercentageDecimalPlaces = "0" Then
                marginFromMaxValue = 30
                ' The paragraph checks below can still replace the margin: 40 for fewer than 5
                ' answers and 35 for fewer than 10. The box width is 70 + margin + 5, so 115 for
                ' fewer than 5 answers.
                textBoxTotalWidth = CInt(chartShapeLeft)
            End If

            ' These branches keep the width and change only the margin.
            If ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1).Count < 5 Then
                textBoxTotalWidth = textBoxTotalWidth
                marginFromMaxValue = 40
            ElseIf ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1).Count < 10 Then
                textBoxTotalWidth = textBoxTotalWidth
                marginFromMaxValue = 35
            End If

            ' A zero row height places no boxes. If the option count is 0, the division gives
            ' Infinity and CInt throws into the silent outer handler, so nothing is placed either.
            If textBoxHeight > 0 Then
                Try
                    ' For example, a 300-point chart with 10 options gives 300 / 10 × 0.9995 =
                    ' 29.985, which rounds to 30. The boxes then start at tops +2, +32, +62, and
                    ' so on.
                    For index As Integer = 0 To optionCountInteger - 1
                        ' Index 15 switches to the second chart's geometry and restarts stacking
                        ' at its top. If "Q&A_Charts_New" is missing,
                        ' PopulateChartShapeHeightNPosition logs and leaves the values unchanged,
                        ' so stacking restarts at the first chart's top.
                        If index = 15 Then
                            PopulateChartShapeHeightNPosition(ppSlideObject, chartShapeHeight, chartShapeLeft, chartShapeTop, "Q&A_Charts_New")
                            textBoxTotalHeight = 0
                        End If
                        Dim currentTextBoxObject As PowerPoint.Shape

                        ' For example, with an 18-point font the offset is CInt(2.65 × 18) = 48,
                        ' so the box's left edge is 48 points left of the chart. Its initial
                        ' height of 100 is then changed by the auto-size setting below.
                        currentTextBoxObject = ppSlideObject.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, chartShapeLeft - textBoxTotalWidth, chartShapeTop + textBoxTotalHeight, 70 + marginFromMaxValue + 5, 100)
                        If (IsHidden) Then
                            currentTextBoxObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        End If
                        currentTextBoxObject.TextFrame.VerticalAnchor = MsoVerticalAnchor.msoAnchorTop
                        ' Box k shows datalabelValuesArr(k). The array must hold at least
                        ' optionCountInteger entries, or the inner handler stops placement at the
                        ' first missing slot.
                        currentTextBoxObject.TextFrame.TextRange.Text = datalabelValuesArr(index)
                        ' Every box gets the same name. UpdateTextBoxLabels, HideTextBoxlabels,
                        ' UpdateDataLabelsColor and DeleteTextBoxDataLabels all find the boxes by
                        ' this name.
                        currentTextBoxObject.Name = "TB_Datalabel"
                        currentTextBoxObject.TextFrame.TextRange.Font.Size = textBoxFontSize
                        currentTextBoxObject.TextFrame.MarginRight = 0
                        currentTextBoxObject.TextFrame2.MarginTop = 0
                        currentTextBoxObject.TextFrame2.MarginBottom = 0
                        currentTextBoxObject.TextFrame2.MarginLeft = 0

                        ' Text shrinks to fit the shape after the zero margins are applied.
                        currentTextBoxObject.TextFrame2.AutoSize = MsoAutoSize.msoAutoSizeTextToFitShape
                        currentTextBoxObject.TextFrame.TextRange.Font.Color.RGB = TranslateColor(CommonVariableDeclaration.DefaultChartLabelsColor)
                        ' The next box goes one row lower.
                        textBoxTotalHeight = textBoxTotalHeight + textBoxHeight
                        chartIndexPosition = chartIndexPosition + 1

                        ' Only the local reference is cleared. The box itself stays on the slide.
                        currentTextBoxObject = Nothing
                    Next
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.AddTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
            End If

        Catch ex As Exception
            ' An error here should not cause the function to fail. 
            ' Error is being thrown because the text box labels are overlapping answer labels.
            ' Text box labels need to be moved to avoid overlapping text.
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.AddTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Hides every label box, then walks the slide's shapes in index order and gives the k-th
    ''' "TB_Datalabel" found the value datalabelValuesArr(k). A box becomes visible only when the
    ''' delay option is off, its text is not empty, and showDataLabels is True. Names are read from
    ''' ppSlideObject while text and visibility are set through the shared current-slide object at
    ''' the same index, so both must be the same slide.
    ''' </summary>
    Public Sub UpdateTextBoxLabels(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByRef datalabelValuesArr() As String)
        Dim shapesCount As Integer = 0
        Dim index As Integer = 1
        Dim dataLabelIndex As Integer = 0
        Try
            ' method to Hide the Labels
            Call HideTextBoxlabels(ppSlideObject, datalabelValuesArr)

            ' Hiding runs before this log line, so every box starts hidden even if the loop below
            ' fails partway.
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateTextBoxLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The count is read once, which holds because the loop only edits existing shapes.
            shapesCount = ppSlideObject.Shapes.Count
            While index <= shapesCount
                If ppSlideObject.Shapes(index).Name.Equals("TB_Datalabel") Then
                    ' Values are matched by order of appearance in the shape collection, not by
                    ' position on the slide.
                    CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes(index).TextFrame.TextRange.Text = datalabelValuesArr(dataLabelIndex)
                    dataLabelIndex = dataLabelIndex + 1
                    ' Boxes with an empty value stay hidden even when showDataLabels is True.
                    If (Not CommonVariableDeclaration.ShowResponseGraphforDelayOption) AndAlso Not String.IsNullOrEmpty(CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes(index).TextFrame.TextRange.Text) Then
                        If (CommonVariableDeclaration.showDataLabels) Then
                            CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes(index).Visible = MsoTriState.msoTrue
                        Else
                            CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes(index).Visible = MsoTriState.msoFalse
                        End If
                    Else
                        CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes(index).Visible = MsoTriState.msoFalse
                    End If
                End If
                index = index + 1
            End While

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateTextBoxLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.UpdateTextBoxLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Row height for one label. For example, 450 / 15 = 30. The division is in Double, so a count
    ''' of 0 returns Infinity rather than throwing.
    ''' </summary>
    Function CalculateDataLabelVerticalGap(ByVal chartShapeHeight As Double, ByVal optionCountInteger As Integer) As Double
        CalculateDataLabelVerticalGap = 0.0
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.CalculateDataLabelVerticalGap - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            CalculateDataLabelVerticalGap = chartShapeHeight / optionCountInteger

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.CalculateDataLabelVerticalGap - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.CalculateDataLabelVerticalGap - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return CalculateDataLabelVerticalGap

    End Function

    ''' <summary>
    ''' Copies height, left and top of the named shape into the ByRef arguments. If the shape is
    ''' missing, the arguments keep the values they came in with.
    ''' </summary>
    Public Sub PopulateChartShapeHeightNPosition(ByRef powerPointCurrentSlideObject As PowerPoint.Slide, ByRef chartShapeHeight As Double, ByRef chartShapeLeft As Double, ByRef chartShapeTop As Double, ByVal chartShapeName As String)
        Dim chartShape As PowerPoint.Shape = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.PopulateChartShapeHeightNPosition - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            chartShape = powerPointCurrentSlideObject.Shapes(chartShapeName)

            ' Width is not read, because only vertical stacking and the left edge matter to the
            ' label layout.
            chartShapeHeight = chartShape.Height
            chartShapeLeft = chartShape.Left
            chartShapeTop = chartShape.Top
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.PopulateChartShapeHeightNPosition - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(chartShape)
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.PopulateChartShapeHeightNPosition - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every "TB_Datalabel" shape on the slide. Each box's text colour is read into a local
    ''' 31-slot array before deletion.
    ''' </summary>
    Public Sub DeleteTextBoxDataLabels(ByRef powerPointCurrentSlideObject As PowerPoint.Slide)
        Dim loopRunningVariable1 As Integer
        Dim loopRunningVariable2 As Integer
        Dim shapeColor(0 To 30) As Integer

        loopRunningVariable1 = 1      ' For loop 1
        loopRunningVariable2 = 1      ' For loop 2
        Try

            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DeleteTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The shape count is re-read each pass because deletions shrink the collection.
            While loopRunningVariable1 <= powerPointCurrentSlideObject.Shapes.Count
                If powerPointCurrentSlideObject.Shapes(loopRunningVariable1).Name = "TB_Datalabel" Then
                    shapeColor(loopRunningVariable2) = powerPointCurrentSlideObject.Shapes(loopRunningVariable1).TextFrame.TextRange.Font.Color.RGB
                    ' After a delete the next shape shifts into this index, so the index steps
                    ' back one and the shifted shape is not skipped.
                    powerPointCurrentSlideObject.Shapes(loopRunningVariable1).Delete()
                    loopRunningVariable1 = loopRunningVariable1 - 1
                    loopRunningVariable2 = loopRunningVariable2 + 1
                End If
                loopRunningVariable1 = loopRunningVariable1 + 1
            End While
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DeleteTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.DeleteTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Counts all paragraphs of "Q&amp;A_answers" plus those of "Q&amp;A_answers_New", where
    ''' Paragraphs(-1) covers every paragraph in the range. A missing second shape adds 0 through
    ''' the silent inner handler. A missing first shape returns 0 after logging.
    ''' </summary>
    Public Function GetTotalChoicesCount(ByRef ppSlideObj As PowerPoint.Slide) As Integer
        Dim answerCount As Integer = 0
        Try


            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.GetTotalChoicesCount - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            answerCount = ppSlideObj.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1).Count
            Try
                ' For example, 15 paragraphs in the first shape and 5 in the second give 20.
                answerCount = answerCount + ppSlideObj.Shapes("Q&A_answers_New").TextFrame.TextRange.Paragraphs(-1).Count
            Catch
            End Try


            Return answerCount
        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.GetTotalChoicesCount - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.GetTotalChoicesCount - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return answerCount
    End Function

    ''' <summary>
    ''' The font size is the answer text's size minus 10 (fewer than 5 answers), 7.5 (fewer than 10)
    ''' or 5 (10 or more). The result is rounded to Integer. For example, 24 points with 8 answers
    ''' gives 16.5, which rounds to 16. On failure the function returns 0.
    ''' </summary>
    Public Function GetAdjustedDataLabelsTextBoxFontSize(ByRef ppSlideObject As PowerPoint.Slide) As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.GetAdjustedDataLabelsTextBoxFontSize - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1).Count < 5 Then
                ' The return sits inside Try, so the End log line below only runs after an
                ' exception.
                Return ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size - 10
            ElseIf ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1).Count < 10 Then
                Return ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size - 7.5
            Else
                Return ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size - 5
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.GetAnswerTextFontSize - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.GetAdjustedDataLabelsTextBoxFontSize - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Function

    ''' <summary>
    ''' Hides every "TB_Datalabel" box. Names are read from ppSlideObject and visibility is set
    ''' through the shared current-slide object at the same index.
    ''' </summary>
    Private Sub HideTextBoxlabels(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByRef datalabelValuesArr() As String)

        Dim shapesCount As Integer = 0
        Dim index As Integer = 1
        Try

            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.HideTextBoxlabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            shapesCount = ppSlideObject.Shapes.Count
            While index <= shapesCount
                ' The name test is exact and case-sensitive, matching the name given in
                ' AddTextBoxDataLabels.
                If ppSlideObject.Shapes(index).Name.Equals("TB_Datalabel") Then
                    CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes(index).Visible = MsoTriState.msoFalse
                End If
                index = index + 1
            End While

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.HideTextBoxlabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EzElectionsChart.HideTextBoxlabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


End Class
