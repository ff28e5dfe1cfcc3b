' Builds and maintains a 100%-stacked horizontal bar chart on a PowerPoint slide through Office
' interop, using helpers inherited from the shared chart base class. DrawChart places the chart
' and, for unpolled slides, fills placeholder data. UpdateChart reapplies the layout after edits.
' DrawGraph loads keypad response counts after polling and then carries out any pending slide-show
' navigation. ConvertChart and ResetChartData switch or reset an existing slide. In every path,
' answer texts and values are written into columns A and B of Sheet1 in the chart's embedded
' workbook, SetChartSourceData binds that range, and the layout methods then set the chart type,
' size and labels. Shared module state such as DefaultVotesView, ResponseCountInteger and
' ShowSlide steers the work, and acquired COM objects are released in Finally blocks.
Imports System.Threading
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Application = Microsoft.Office.Interop.PowerPoint.Application
Imports Chart = Microsoft.Office.Interop.PowerPoint.Chart
Imports Shape = Microsoft.Office.Interop.PowerPoint.Shape
Imports Workbook = Microsoft.Office.Interop.Excel.Workbook
Imports Worksheet = Microsoft.Office.Interop.Excel.Worksheet
Imports Point = Microsoft.Office.Interop.Graph.Point
''' <summary>
''' Horizontal 100%-stacked variant of the base chart; each override either fills the embedded
''' worksheet or formats the chart, and callers combine them in a fixed order.
''' </summary>
Public Class HorizontalStackChart
    Inherits EzvoteChart.Chart
    ''' <summary>
    ''' PowerPoint application object fetched at the start of DrawChart and ResetChartData.
    ''' </summary>
    Private _powerpointApplicationObject As Application = Nothing
    ''' <summary>
    ''' Places the chart on a freshly set-up slide. It pastes the hidden template chart, loads slide
    ''' settings, seeds placeholder data only when the slide has no responses, then applies
    ''' position, type, plot area, z-order, colours and labels, in that order. Errors are logged and
    ''' not rethrown, so a caller cannot tell from the call itself whether drawing succeeded.
    ''' </summary>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As Slide, optionCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)
        Dim powerpointShapeObject As Shape = Nothing
        Dim powerpointchartObject As Chart = Nothing
        Dim workBook As Workbook = Nothing
        Dim gWorkSheet As Worksheet = Nothing

        Try
            Log.WriteMessage(" HorizontalStackChart.DrawChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            _powerpointApplicationObject = GetPowerPointApplicationObject()
            ' Runs before the chart shape is looked up below, so the lookup finds the chart placed
            ' on the slide.
            CopyPasteHiddenChartToSlide(powerpointSlideObject)
            ' Loads the per-slide chart settings (such as DefaultVotesView, which is used further
            ' down) for the slide's SlideID tag.
            CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))
            ' Maps the textual setting names "Numeric" and "Alpha" to the PowerPoint
            ' numbered-bullet styles: arabic digits with a period, and uppercase letters with a
            ' period. Any other value is left unchanged.
            If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                DefaultAnswerBulletFormat = PpNumberedBulletStyle.ppBulletArabicPeriod
            ElseIf DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                DefaultAnswerBulletFormat = PpNumberedBulletStyle.ppBulletAlphaUCPeriod
            End If

            powerpointShapeObject = GetChartShapeObjectFromSlide(powerpointSlideObject)
            powerpointchartObject = powerpointShapeObject.Chart
            Dim isPolledSlideHavingResponses As Boolean = False
            ' True when a data-filtering slide already holds responses; in that case the
            ' placeholder data below must not overwrite them.
            isPolledSlideHavingResponses = IsDataFilteringSlidePolled(powerpointSlideObject)
            ' Placeholder values are written only when the IsPolled tag is "No" and no filtered
            ' responses exist. Polled slides keep the values already in their worksheet.
            If powerpointSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) AndAlso Not isPolledSlideHavingResponses Then

                ' Opens the chart's embedded workbook and returns it and its worksheet through the
                ' ByRef arguments. The Finally block closes and releases them.
                SetWorkSheetObject(powerpointchartObject, workBook, gWorkSheet, False)
                SetChartDefaultDataValues(gWorkSheet, "", optionCountInteger, , answerTextString)
                ' Pauses half a second between writing the worksheet and rebinding the chart's
                ' source range.
                Thread.Sleep(500)
                SetChartSourceData(powerpointchartObject, optionCountInteger)
                powerpointchartObject.Refresh()

            End If
            ' The layout calls run for polled and unpolled slides alike. The shape is sized first
            ' so that the plot-area sizes computed from the chart area use the final dimensions.
            AlignChartShapeWithTextShape(powerpointSlideObject)
            UpdateChartDimensions(powerpointSlideObject, powerpointchartObject)
            UpdateChartPlotAreaDimensions(powerpointSlideObject, powerpointchartObject)
            SetChartShapeDefaultProperties(powerpointShapeObject)
            powerpointchartObject.Refresh()
            ChangeChartColors(powerpointSlideObject.Tags("SlideID"), powerpointchartObject, powerpointchartObject.ChartType)
            ' Formats the data labels for the current votes view (number or percentage) with one
            ' decimal place.
            SetDataLabelDecimalPlace(powerpointchartObject, optionCountInteger, DefaultVotesView, 1, Nothing)
            ' The shape becomes visible only after all formatting, so the slide does not show a
            ' half-formatted chart. If an exception occurs earlier, this line is skipped.
            powerpointShapeObject.Visible = MsoTriState.msoCTrue
            SetChartDataLabelFontSize(powerpointchartObject)
            powerpointchartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' Cleanup runs whether drawing succeeded or not. The workbook is closed inside its own
            ' Try, so a failed Close is logged and the releases after it still happen.
            ReleaseObject(powerpointchartObject)
            ReleaseObject(powerpointShapeObject)
            If workBook IsNot Nothing Then
                Try
                    workBook.Close()
                Catch ex As Exception
                    Log.WriteMessage(" HorizontalStackChart.DrawChart - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try
            End If
            ReleaseObject(gWorkSheet)
            ReleaseObject(workBook)
            Log.WriteMessage(" HorizontalStackChart.DrawChart - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Reapplies data and layout to the chart named "Q&amp;A_Charts" on an existing slide,
    ''' typically after the slide has been edited. It is the same pipeline as DrawChart without
    ''' pasting a new chart. When gWorkSheet is passed in, it is overwritten by SetWorkSheetObject
    ''' on unpolled slides, and it is released in Finally either way.
    ''' </summary>
    Public Overrides Sub UpdateChart(ByRef ppSlideObject As Slide, Optional ByRef gWorkSheet As Worksheet = Nothing)
        Dim answerTextArray(9) As String
        Dim ansText As String
        Dim ppchartObject As Chart = Nothing
        Dim gPointsObj As Point = Nothing
        Dim objChartData As Object = String.Empty
        Dim liNumberForm As String = String.Empty
        Dim gPointsTextString As String = String.Empty
        Dim workBook As Workbook = Nothing
        Dim gPointTextArr(9) As String
        Dim optCount As Integer
        Dim autoShapeChart As Shape
        Dim autoShapeAnsText As Shape = Nothing
        Dim pattern As String = ""
        Try
            Log.WriteMessage(" HorizontalStackChart.UpdateChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            Dim pptPresentationApplicationObject As Application = GetPowerPointApplicationObject()

            Dim PresentationID As String
            ' The presentation's PresentationID custom document property keys the settings tables.
            ' The shared field tempCurPresentationSettingsTableName is set here for use elsewhere.
            PresentationID = pptPresentationApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value
            tempCurPresentationSettingsTableName = pptPresentationApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            Dim slideSettingsTableName As String = PresentationID & "_SlideSettingsDataTable"

            pattern = String.Format("{0}_SlideSettingsDataTable", pptPresentationApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value)

            Try
                ' Activates PowerPoint and selects the chart before working on it. If the
                ' "Q&A_Charts" shape is missing or cannot be selected, the method logs and exits.
                ' Exit Sub still passes through the outer Finally, so cleanup and the End log run.
                ppSlideObject.Application.Activate()
                autoShapeChart = ppSlideObject.Shapes("Q&A_Charts")
                autoShapeChart.Chart.Select()
                ppchartObject = autoShapeChart.Chart
            Catch ex As Exception
                Log.WriteMessage(" HorizontalStackChart.UpdateChart - Exception on selecting chart: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                Log.WriteMessage(" HorizontalStackChart.UpdateChart - Exit 1: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                Exit Sub
            End Try
            If Not ppchartObject Is Nothing Then
                ' Serialises updates that lock on the same chart object, so two updates of one
                ' chart do not interleave their worksheet writes and formatting.
                SyncLock ppchartObject
                    optCount = GetOptionCountInteger(ppSlideObject)
                    ' Answer texts are read from the slide for the current option count; they
                    ' become the category text in column A.
                    answerTextArray = GetAnswerTextArray(ppSlideObject, optCount, 0)

                    Dim ans As Integer = ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count

                    CheckForChartSetting(ppSlideObject.Tags("SlideID"))

                    ' Unlike DrawChart, only the IsPolled tag is checked here. A slide tagged "No"
                    ' is always reseeded with placeholder values.
                    If ppSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                        SetWorkSheetObject(ppchartObject, workBook, gWorkSheet, False)
                        SetChartDefaultDataValues(gWorkSheet, , optCount, , answerTextArray)
                        SetChartSourceData(ppchartObject, optCount)
                        ppchartObject.Refresh()
                    End If
                    UpdateChartDimensions(ppSlideObject, ppchartObject)
                    UpdateChartPlotAreaDimensions(ppSlideObject, ppchartObject)

                    AlignChartShapeWithTextShape(ppSlideObject)
                    ChangeChartColors(ppSlideObject.Tags("SlideID"), ppchartObject, ppchartObject.ChartType)
                    SetDataLabelDecimalPlace(ppchartObject, optCount, DefaultVotesView, 1, Nothing)
                    SetChartDataLabelFontSize(ppchartObject)
                    ppchartObject.Refresh()
                End SyncLock
            End If

        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.UpdateChart - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' The workbook is closed and released only if SetWorkSheetObject opened it. The chart
            ' shape and chart objects are released as well, even when the early exit above was
            ' taken.
            If workBook IsNot Nothing Then
                Try
                    workBook.Close()
                Catch ex As Exception
                    Log.WriteMessage(" HorizontalStackChart.UpdateChart - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try
            End If
            ReleaseObject(gWorkSheet)
            ReleaseObject(workBook)


            ReleaseObject(autoShapeChart)
            ReleaseObject(gPointsObj)
            ReleaseObject(ppchartObject)
            ReleaseObject(gPointTextArr)
            Log.WriteMessage(" HorizontalStackChart.UpdateChart - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the chart to Sheet1 from A1 down to column B of the last option row. Option rows start
    ''' at row 2, so the last row is optionsCount + 1; for example, 4 options bind
    ''' =Sheet1!$A$1:$B$5. With xlRows each worksheet row is read as its own series, which makes
    ''' every answer a separate segment of the stacked bar. A single option is read by columns
    ''' instead.
    ''' </summary>
    Public Overrides Sub SetChartSourceData(ByRef ppChartObj As Chart, optionsCount As Integer)
        Try
            Log.WriteMessage(" HorizontalStackChart.SetChartSourceData - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If optionsCount = 1 Then
                ppChartObj.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCount + 1), XlRowCol.xlColumns)
            Else
                ppChartObj.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCount + 1), XlRowCol.xlRows)
            End If
            ' Zero-value labels are hidden after every rebind, because rebinding regenerates the
            ' series and their labels.
            HideZeroValueDataLabels(ppChartObj, optionsCount)
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.SetSourceData - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.SetChartSourceData - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Rebuilds the slide's chart as a horizontal stack when the chart style is switched. The
    ''' branch depends on the SlideName tag: question and focus slides are redrawn from scratch,
    ''' while data-slicing slides keep their values across the redraw.
    ''' </summary>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As Slide, isConversionFromBarsToGraph As Boolean)
        Dim answerTextString(9) As String
        Dim workBook As Workbook = Nothing, gWorkSheet As Worksheet = Nothing, objChartData(9) As String
        Dim chartManager As New ChartsManager
        Dim powerpointchartObject As Chart = Nothing, optionCountInteger As Integer = 0
        Dim powerpointChartShapeObject As Shape = Nothing, powerpointTextShapeObject As Shape = Nothing
        Dim chartType As String = String.Empty, ownerSlideClassName As String = String.Empty
        Try
            Log.WriteMessage(" HorizontalStackChart.ConvertChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ownerSlideClassName = powerpointSlideObject.Tags("SlideName")

            ' Exit Sub inside the Try still runs the Finally block, which releases the shared
            ' chartsManagerObject.
            If Not IsConversionRequired(powerpointSlideObject) Then Exit Sub

            ' Removes the previous bar shapes only when the conversion goes from bars to a graph.
            RemoveChart(powerpointSlideObject, isConversionFromBarsToGraph)

            If isConversionFromBarsToGraph Then
                CopyPasteHiddenChartToSlideOnConversion(powerpointSlideObject)
            End If

            powerpointTextShapeObject = GetAnswerTextShapeObj(powerpointSlideObject)
            powerpointChartShapeObject = GetChartShapeObjectFromSlide(powerpointSlideObject)
            powerpointchartObject = powerpointChartShapeObject.Chart


            optionCountInteger = GetOptionCountInteger(powerpointSlideObject)
            ' Marks the slide for automatic alignment and resets the FirstEdit tag to "0" so later
            ' editing code treats the slide as freshly converted.
            powerpointSlideObject.Tags.Add("AutoAlignment", True)
            powerpointSlideObject.Tags.Add("FirstEdit", "0")
            HideTextBoxDataLabels(powerpointSlideObject)

            ' Shared flag read outside this file; it is set before the redraw calls below.
            IsPresentationLevelSettingApplied = True

            chartType = powerpointSlideObject.Tags("ChartType")
            If ownerSlideClassName.Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                HorizontalComparingResponseSlideConversion(powerpointSlideObject)

            End If
            ' Question and focus slides get their answer text box formatted for the stack layout
            ' first. The chart is then redrawn through a new ChartsManager with the "Horizontal
            ' Stack" type.
            If ownerSlideClassName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse ownerSlideClassName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                SetHorizontalStackTextShapeDefaultProperties(powerpointTextShapeObject, optionCountInteger)
                chartManager.DrawChartObject(powerpointSlideObject, "Horizontal Stack", optionCountInteger, True, Nothing)
            ElseIf ownerSlideClassName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then

                ' For data-slicing slides, the current worksheet values are captured before
                ' DrawChartObject redraws the chart, so they can be written back afterwards. The
                ' workbook is closed at once because the redraw replaces the chart.
                If powerpointSlideObject.Tags("IsPolled").Equals("Yes", StringComparison.OrdinalIgnoreCase) OrElse powerpointSlideObject.Tags("SlideName") = "DataSlicingSlide" Then
                    SetWorkSheetObject(powerpointchartObject, workBook, gWorkSheet, False)
                    objChartData = GetDataValuesFromWorksheet(gWorkSheet, optionCountInteger, chartType)
                    CloseAndReleaseWorksheet(workBook, gWorkSheet)
                End If

                ' This redraw uses the shared chartsManagerObject field rather than the local
                ' chartManager created above.
                chartsManagerObject.DrawChartObject(powerpointSlideObject, "DataFilteringHorizontal", optionCountInteger, True, Nothing)

                Dim dataLabelValues(9) As String

                ' rowCountSingle walks objChartData from index 9 down to 0, and rowCountTwice is
                ' the next free slot in dataLabelValues. Both are used only when the previous
                ' chart type is not horizontal.
                Dim rowCountSingle As Integer = 9
                Dim rowCountTwice As Integer = 0

                ' Formats up to 10 captured values. If the old chart was already horizontal, the
                ' values are copied in order. Otherwise they are read in reverse, and only
                ' non-null entries are kept, packed to the front. For example, with values in
                ' indices 0 to 3 and the rest Nothing, slots 0 to 3 receive the values from
                ' indices 3, 2, 1 and 0.
                If powerpointSlideObject.Tags("IsPolled") = "Yes" OrElse ownerSlideClassName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    For i As Integer = 0 To 9
                        If dataLabelValues IsNot Nothing Then
                            If chartType.Contains("Horizontal") Then
                                dataLabelValues(i) = GetDataLabelsDecimalPlacedValue(objChartData(i), Nothing, Nothing)
                            Else
                                If objChartData(rowCountSingle) IsNot Nothing Then
                                    dataLabelValues(rowCountTwice) = GetDataLabelsDecimalPlacedValue(objChartData(rowCountSingle), Nothing, Nothing)
                                    rowCountTwice = rowCountTwice + 1
                                End If
                                rowCountSingle = rowCountSingle - 1
                            End If
                        End If
                    Next
                End If

                ' In this class, SetTextBoxDataLabels only deletes the old text-box labels.
                ' AddTextBoxDataLabels then creates new ones from the formatted values.
                SetTextBoxDataLabels(powerpointSlideObject, dataLabelValues, optionCountInteger)
                AddTextBoxDataLabels(powerpointSlideObject, dataLabelValues, optionCountInteger, False)


                ' The workbook was closed after reading, so it is reopened here to write the
                ' preserved values into the redrawn chart's worksheet.
                SetWorkSheetObject(powerpointchartObject, workBook, gWorkSheet, False)
                SetDataValuesToWorksheet(powerpointchartObject, gWorkSheet, optionCountInteger, dataLabelValues, False)
            End If
            ' Restores the correct-answer marker on the converted chart.
            SetCorrectAnswerIndicatorOnChartConversion(powerpointSlideObject)

            ' Runs for every slide type that reaches this point, after any worksheet rewrite
            ' above.
            HideZeroValueDataLabels(powerpointchartObject, optionCountInteger)

        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.ConvertChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' CloseAndReleaseWorksheet is safe to reach with objects that were already closed in
            ' the data-slicing branch, because that helper is given the current ByRef variables.
            ReleaseObject(chartsManagerObject)
            ReleaseObject(powerpointchartObject)
            ReleaseObject(powerpointChartShapeObject)
            ReleaseObject(powerpointTextShapeObject)
            CloseAndReleaseWorksheet(workBook, gWorkSheet)
            Log.WriteMessage(" HorizontalStackChart.ConvertChart - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' For this chart type, removal only deletes bar shapes, and only when the conversion goes from
    ''' bars to a graph. Otherwise nothing on the slide changes.
    ''' </summary>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As Slide, isConversionFromBarsToGraph As Boolean)
        Try
            Log.WriteMessage(" HorizontalStackChart.RemoveChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If isConversionFromBarsToGraph Then RemoveBars(powerpointSlideObject)
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.RemoveChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.RemoveChart - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Fills placeholder rows, one per option, from row 2. Column A holds the answer text and
    ''' column B holds either "10" (number view) or an equal percentage share; row 1 stays empty
    ''' after the clear. answerTextString must have at least optionCountInteger entries.
    ''' </summary>
    Protected Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Worksheet, optionCountInteger As Integer, ByRef answerTextString() As String)
        Dim answerValue As Integer = 0
        Try
            Log.WriteMessage(" HorizontalStackChart.SetChartDefaultDataValues - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Division gives a Double that is rounded on assignment to Integer: 3 options give
            ' 33.33, stored as 33 ("33%"), and 6 options give 16.67, stored as 17. With zero
            ' options the conversion of infinity overflows, so the exception is logged and the
            ' worksheet is left untouched.
            answerValue = 100 / optionCountInteger
            gWorkSheet.Cells.ClearContents()
            ' The DefaultVotesView setting decides the format: "Number" writes a count, and any
            ' other value writes a percentage string.
            If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                For i As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(i, 1) = answerTextString(i - 2)
                    gWorkSheet.Cells(i, 2) = "10"
                Next
            Else
                For i As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(i, 1) = answerTextString(i - 2)
                    gWorkSheet.Cells(i, 2) = answerValue & "%"
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.SetChartDefaultDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.SetChartDefaultDataValues - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Sets the chart type from the 2D/3D choice and then applies the shared general properties,
    ''' which every caller relies on after this call.
    ''' </summary>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As Slide, ByRef powerpointChartObject As Chart)
        Try
            Log.WriteMessage(" HorizontalStackChart.UpdateChartDimensions - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Prepares the slide for the horizontal layout before the chart type is changed.
            SetHorizontalChart(powerpointSlideObject)
            ' 2D mode uses a flat 100%-stacked bar. Otherwise a 100%-stacked cylinder bar is used,
            ' with a fixed 20° rotation, 15° elevation, right-angle axes and equal depth and gap
            ' settings, and the floor removed.
            If (Draw2DChart()) Then
                powerpointChartObject.ChartType = Microsoft.Office.Core.XlChartType.xlBarStacked100
            Else
                With powerpointChartObject
                    .ChartType = Microsoft.Office.Core.XlChartType.xlCylinderBarStacked100
                    .Rotation = 20
                    .Elevation = 15
                    .RightAngleAxes = True
                    .DepthPercent = 100
                    .GapDepth = 150
                    .ChartGroups(1).GapWidth = 150
                    .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
                End With
            End If
            SetChartGeneralProperties(powerpointChartObject, powerpointSlideObject)
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.UpdateChartDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.UpdateChartDimensions - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Turns the chart into a single labelled stacked bar: legend at the bottom, data labels on,
    ''' and title, axes and gridlines removed. Colours vary per category.
    ''' </summary>
    Public Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As Chart, Optional ByRef ppSlide As Slide = Nothing)
        Try
            Log.WriteMessage(" HorizontalStackChart.SetChartGeneralProperties - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            With powerpointChartObject
                .HasLegend = True
                ' VaryByCategories gives each stacked segment its own colour; ChangeChartColors
                ' relies on this when it later recolours the segments.
                .ChartGroups(1).VaryByCategories = True
                .ApplyDataLabels()

                .SetElement(MsoChartElementType.msoElementChartTitleNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryAxisNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueAxisNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryGridLinesNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueGridLinesNone)

                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementLegendBottom)

            End With
            ' When no slide is given, autoscaling uses the shared current-slide object, so callers
            ' without a slide must make sure that field is set.
            If ppSlide Is Nothing Then
                SetChartAutoScaling(powerpointChartObject, PowerPointCurrentSlideObject)
            Else
                SetChartAutoScaling(powerpointChartObject, ppSlide)
            End If
            powerpointChartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.SetChartGeneralProperties - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.SetChartGeneralProperties - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Sizes the plot area relative to the chart area: half its height, 50 points from the top, 30
    ''' points narrower, and 10 points from the left. For a chart area of about 400 by 325 points,
    ''' this gives a plot area about 370 wide and 162.5 high. The remaining lower space holds the
    ''' legend set by SetChartGeneralProperties.
    ''' </summary>
    Public Overrides Sub UpdateChartPlotAreaDimensions(ByRef powerpointSlideObject As Slide, ByRef powerpointChartObject As Chart)
        Try
            Log.WriteMessage(" HorizontalStackChart.UpdateChartPlotAreaDimensions - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            powerpointChartObject.PlotArea.Height = powerpointChartObject.ChartArea.Height / 2
            powerpointChartObject.PlotArea.Top = 50
            powerpointChartObject.PlotArea.Width = powerpointChartObject.ChartArea.Width - 30
            powerpointChartObject.PlotArea.Left = 10
            powerpointChartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackCharts.UpdateChartPlotAreaDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.UpdateChartPlotAreaDimensions - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As Shape)
        Try
            Log.WriteMessage(" HorizontalStackChart.SetChartShapeDefaultProperties - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Sends the chart shape behind the other shapes, so answer text and labels drawn over
            ' it stay visible.
            powerpointChartShapeObject.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackCharts.SetChartShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.SetChartShapeDefaultProperties - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Fills the chart with live response results after polling, decides whether to show it, and
    ''' performs any slide-show navigation queued while it was drawing. It returns True only if
    ''' every step after setup completed. The slide is taken from the argument when given, or looked
    ''' up by SlideID in the active presentation.
    ''' </summary>
    Public Overrides Function DrawGraph(SlideID As Integer, Optional ByRef slide As Slide = Nothing) As Boolean
        Dim powerpointChartShapeObject As Shape = Nothing
        Dim answerTextString(9) As String
        Dim powerpointchartObject As Chart
        Dim ppSlideObject As Slide
        Dim workBook As Workbook = Nothing
        Dim gWorkSheet As Worksheet = Nothing
        Dim answerTextArray(9) As String

        ' The shared flag is raised before any work and is reset to False only in the exception
        ' handler below.
        CommonVariableDeclaration.IsDrawGraphcalledBoolean = True
        Dim returnval As Boolean = False
        Dim pptPresentationObject As Application
        Try
            Log.WriteMessage(" HorizontalStackChart.DrawGraph - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            pptPresentationObject = GetPowerPointApplicationObject()

            ' SlideID is used only when no slide object is passed.
            If slide Is Nothing Then
                ppSlideObject = pptPresentationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            Else
                ppSlideObject = slide
            End If
            powerpointChartShapeObject = GetChartShapeObjectFromSlide(ppSlideObject)
            powerpointchartObject = powerpointChartShapeObject.Chart

            SetWorkSheetObject(powerpointchartObject, workBook, gWorkSheet, False)

        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.DrawGraph - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Log.WriteMessage(" HorizontalStackChart.DrawGraph - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Return False
        End Try
        ' Settings table names are built from the PresentationID document property; they are read
        ' below to resolve the ShowResults setting.
        Dim slideSettingsTableName As String = pptPresentationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
        Dim PresentationSettingsTableName As String = pptPresentationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
        Dim slideFinder As String = String.Format("slideID='{0}'", ppSlideObject.Tags("SlideID"))
        Dim powerpointSlideHavingResponses As Boolean = False
        Dim publicObj As PublicFunctions = GetPublicFunctionObject()
        ' Chooses the keypad source for this slide; the response count below is taken for that
        ' source.
        Dim KeypadID As String = publicObj.CheckForMultipleResponseDevices(ppSlideObject.Tags("SlideID"))

        Try
            ' Clears the previous results, stores the total response count in the shared
            ' ResponseCountInteger, and copies the first 11 per-option counts. SetChartDataValues
            ' starts at index 1, so indices 1 to 10 correspond to options 1 to 10.
            Array.Clear(ResponseForGraphIntegerArray, 0, ResponseForGraphIntegerArray.Length)
            ResponseCountInteger = publicObj.FindNumberOFResponsesFromKeypads(ppSlideObject.Tags("SlideID"), KeypadID)
            Array.Copy(ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, 11)

            CheckForChartSetting(ppSlideObject.Tags("SlideID"))

            ' Stops the keyboard-hook draw timer if it is running. It is not restarted in this
            ' method.
            If Not KeyboardHookTimertoDrawGraphResults Is Nothing Then
                If KeyboardHookTimertoDrawGraphResults.Enabled Then
                    KeyboardHookTimertoDrawGraphResults.Stop()
                    KeyboardHookTimertoDrawGraphResults.Enabled = False

                End If
            End If

            Dim optionCountInteger As Integer = GetOptionCountInteger(ppSlideObject)

            ' Reads the answer texts from the "Q&A_answers" shape: paragraph i + 1 gives option i,
            ' with carriage returns stripped and trimmed.
            For Each pptAnswerTextShapeObject In ppSlideObject.Shapes
                If pptAnswerTextShapeObject.Name.Equals("Q&A_answers") Then
                    For i As Integer = 0 To optionCountInteger - 1
                        answerTextString(i) = pptAnswerTextShapeObject.TextFrame.TextRange.Paragraphs(i + 1).Text.Replace(vbCr, "")
                        answerTextString(i) = TrimText(answerTextString(i))
                    Next
                End If
            Next

            SetMinimumScale(powerpointchartObject)

            ' Writes one row per option into the worksheet before the source range is rebound
            ' further down.
            Dim startBarIndex As Integer = SetChartDataValues(gWorkSheet, ResponseForGraphIntegerArray, optionCountInteger, answerTextString)

            AlignChartShapeWithTextShape(ppSlideObject)


            ' The plot area is resized only when SetChartDataValues returns a non-zero value.
            If Not startBarIndex = 0 Then
                UpdateChartPlotAreaDimensions(ppSlideObject, powerpointchartObject)
            End If


            powerpointchartObject.Refresh()

            CommonVariableDeclaration.IsDrawGraphcalledBoolean = True

            SetChartSourceData(powerpointchartObject, optionCountInteger)
            powerpointchartObject.Refresh()

            Dim ShowResponse As String = String.Empty
            ' A slide-level ShowResults row in the slide settings table overrides the
            ' presentation-level value stored in row 0 of the presentation table.
            If GlobalDataSet.Tables(slideSettingsTableName).Select("slideID='" & ppSlideObject.Tags("SlideID").ToString & "' and SettingName='ShowResults'").Length > 0 Then
                ShowResponse = GlobalDataSet.Tables(slideSettingsTableName).Select("slideID='" & ppSlideObject.Tags("SlideID").ToString & "' and SettingName='ShowResults'")(0)("SettingValue").ToString
            Else
                ShowResponse = GlobalDataSet.Tables(PresentationSettingsTableName).Rows(0)("ShowResults")
            End If

            ' The chart is shown only if ShowResults is set and is not "No". With the delay option
            ' active, it stays hidden so it can be revealed later. In the other cases its
            ' visibility is left as it was.
            If Not String.IsNullOrEmpty(ShowResponse) AndAlso Not ShowResponse.Equals("No", StringComparison.CurrentCultureIgnoreCase) Then


                If ShowResponseGraphforDelayOption Then
                    powerpointChartShapeObject.Visible = MsoTriState.msoFalse
                Else
                    powerpointChartShapeObject.Visible = MsoTriState.msoTrue
                End If
            End If

            UpdateChartDimensions(ppSlideObject, powerpointchartObject)
            HideZeroValueDataLabels(powerpointchartObject, optionCountInteger)
            powerpointchartObject.Refresh()
            ' Adds a 1x1 shape off the slide at (-500, -500) and deletes it at once, touching the
            ' slide's shapes without leaving anything visible.
            ppSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()
            ' ShowSlide holds a navigation request made while polling. It is cleared before moving
            ' so the request runs only once, and the matching in-progress flag is reset. Values
            ' are "Previous", "Next", "Last Viewed", "First", "Last", or a slide number. A
            ' non-numeric value makes Integer.Parse throw, which leads to a False return.
            If ShowSlide.Equals("Previous", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                pptPresentationObject = GetPowerPointApplicationObject()
                pptPresentationObject.ActivePresentation.SlideShowWindow.View.Previous()
                InGoToPrevSlide = False
            ElseIf ShowSlide.Equals("Next", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                pptPresentationObject = GetPowerPointApplicationObject()
                pptPresentationObject.ActivePresentation.SlideShowWindow.View.Next()
                InGoToNextSlide = False
            ElseIf ShowSlide.Equals("Last Viewed", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                pptPresentationObject = GetPowerPointApplicationObject()
                pptPresentationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(pptPresentationObject.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex)
                InGoToLastViewedSlide = False
            ElseIf ShowSlide.Equals("First", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                pptPresentationObject = GetPowerPointApplicationObject()
                pptPresentationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(1)

            ElseIf ShowSlide.Equals("Last", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                pptPresentationObject = GetPowerPointApplicationObject()
                pptPresentationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(pptPresentationObject.ActivePresentation.Slides.Count)

            ElseIf Not String.IsNullOrEmpty(ShowSlide) Then
                Dim goToslideNo As String = ShowSlide
                ShowSlide = ""
                pptPresentationObject = GetPowerPointApplicationObject()
                pptPresentationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(Integer.Parse(goToslideNo))
                InGoToSlide = False
            ElseIf _IsEscapePressed Then
                pptPresentationObject = GetPowerPointApplicationObject()
                pptPresentationObject.ActivePresentation.SlideShowWindow.View.Exit()

            End If

            returnval = True

        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.DrawGraph -  Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            IsDrawGraphcalledBoolean = False
            returnval = False
        Finally
            ' The workbook is closed if it was opened, then all COM objects are released,
            ' including the shared chartsManagerObject.
            If workBook IsNot Nothing Then
                Try
                    workBook.Close()
                Catch ex As Exception
                    Log.WriteMessage(" HorizontalStackChart.DrawGraph - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try
            End If
            ReleaseObject(gWorkSheet)
            ReleaseObject(workBook)
            ReleaseObject(powerpointchartObject)
            ReleaseObject(chartsManagerObject)
            ReleaseObject(ppSlideObject)
            ReleaseObject(powerpointChartShapeObject)
            ReleaseObject(answerTextArray)

        End Try
        Log.WriteMessage(" HorizontalStackChart.DrawGraph - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return returnval
    End Function
    ''' <summary>
    ''' Restores placeholder data on an existing chart. The shape is hidden while the worksheet is
    ''' rewritten and rebound, then shown again once formatting is done. If a step fails, the shape
    ''' stays hidden.
    ''' </summary>
    Public Overrides Sub ResetChartData(ByRef slideObject As Slide, optionCountInteger As Integer, ByVal answerTextString() As String)

        Dim powerpointChartInteropObject As Chart = Nothing
        Dim datalabelValuesArray(9) As String
        Dim workBook As Workbook = Nothing, gWorkSheet As Worksheet = Nothing
        Try
            Log.WriteMessage(" HorizontalStackChart.ResetChartData - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            Dim powerpointChartShapeObject As Shape = GetChartShapeObjectFromSlide(slideObject)
            powerpointChartInteropObject = powerpointChartShapeObject.Chart
            powerpointChartShapeObject.Visible = MsoTriState.msoFalse

            SetWorkSheetObject(powerpointChartInteropObject, workBook, gWorkSheet, False)
            SetChartDefaultDataValues(gWorkSheet, , optionCountInteger, , answerTextString)
            ' Pauses half a second after writing the worksheet, before the source range is
            ' rebound, as in DrawChart.
            Thread.Sleep(500)
            SetChartSourceData(powerpointChartInteropObject, optionCountInteger)
            SetDataLabelDecimalPlace(powerpointChartInteropObject, optionCountInteger, DefaultVotesView, 1, Nothing)
            powerpointChartInteropObject.Refresh()
            powerpointChartShapeObject.Visible = MsoTriState.msoCTrue
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            CloseAndReleaseWorksheet(workBook, gWorkSheet)
            Log.WriteMessage(" HorizontalStackChart.ResetChartData - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Places the chart shape at a fixed size and position, 400 by 325 points with its top-left
    ''' corner at (300, 100), whatever the text shape's geometry is.
    ''' </summary>
    Public Overrides Sub AlignChartShapeWithTextShape(ByRef slideObj As Slide)
        Dim powerpointChartShapeObject As Shape = Nothing
        Try
            Log.WriteMessage(" HorizontalStackChart.AlignChartShapeWithTextShape - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            powerpointChartShapeObject = GetChartShapeObjectFromSlide(slideObj)
            With powerpointChartShapeObject
                .Width = 400
                .Height = 325
                .Top = 100
                .Left = 300
            End With
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.AlignChartShapeWithTextShape - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(powerpointChartShapeObject)
            Log.WriteMessage(" HorizontalStackChart.AlignChartShapeWithTextShape - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one row per option from row 2, with the answer text in column A and the result in
    ''' column B. In number view, column B is the raw count. Otherwise it is the count's share of
    ''' ResponseCountInteger as a percentage string, for example 5 of 20 responses gives "25%". With
    ''' no responses every percentage is 0.
    ''' </summary>
    Protected Overrides Function SetChartDataValues(ByRef gWorkSheet As Worksheet, ByRef ResponseForGraphIntegerArray() As Integer, optionCountInteger As Integer, ByRef answerTextString() As String) As Integer
        Dim startBarIndex As Integer
        Dim offsetvalue As Integer = 1
        Dim gValue As Double = 1
        Dim maxValue As Integer = 0
        Try
            Log.WriteMessage(" HorizontalStackChart.SetChartDataValues - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            gWorkSheet.Cells.ClearContents()
            If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                For i As Integer = 2 To optionCountInteger + 1
                    ' offsetvalue starts at 1, so row 2 takes the count at index 1; index 0 of the
                    ' response array is never read.
                    gValue = ResponseForGraphIntegerArray(offsetvalue)
                    gWorkSheet.Cells(i, 1) = answerTextString(i - 2)
                    gWorkSheet.Cells(i, 2) = gValue


                    If ResponseCountInteger > 0 Then
                        If maxValue < CType(ResponseForGraphIntegerArray(offsetvalue) / ResponseCountInteger * 100, Integer) Then
                            maxValue = CType(ResponseForGraphIntegerArray(offsetvalue) / ResponseCountInteger * 100, Integer)
                        End If
                    End If

                    offsetvalue = offsetvalue + 1
                Next
            Else
                For i As Integer = 2 To optionCountInteger + 1
                    ' Guards against dividing by zero when nobody has responded yet.
                    If ResponseCountInteger = 0 Then
                        gValue = 0
                    Else
                        gValue = ResponseForGraphIntegerArray(offsetvalue) / ResponseCountInteger * 100
                    End If
                    gWorkSheet.Cells(i, 1) = answerTextString(i - 2)
                    gWorkSheet.Cells(i, 2) = gValue & "%"


                    If maxValue < gValue Then
                        maxValue = CType(gValue, Integer)
                    End If


                    offsetvalue = offsetvalue + 1
                Next
            End If


        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.SetChartDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.SetChartDataValues - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Function
    ''' <summary>
    ''' For this chart type the data-label array and option count are not used; the method only
    ''' removes the existing text-box labels from the slide.
    ''' </summary>
    Public Overrides Sub SetTextBoxDataLabels(ByRef ppSlideObj As Slide, ByRef datalabelValuesArr() As String, optionsCount As Integer) ' text box data labels
        Try
            Log.WriteMessage(" HorizontalStackChart.SetTextBoxDataLabels - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            DeleteTextBoxDataLabels(ppSlideObj)
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.SetDataLabels - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.SetTextBoxDataLabels - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Forwards to the protected three-argument version using only the worksheet, option count and
    ''' answer texts; slideName and datalabelValuesArr are not used.
    ''' </summary>
    Public Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Worksheet, Optional slideName As String = "", Optional optionsCount As Integer = 0, Optional ByRef datalabelValuesArr() As String = Nothing, Optional ByRef answerTextString() As String = Nothing)
        SetChartDefaultDataValues(gWorkSheet, optionsCount, answerTextString)
    End Sub

    ''' <summary>
    ''' Forwards to the protected version and passes its return value through; datalabelValuesArr is
    ''' not used.
    ''' </summary>
    Public Overrides Function SetChartDataValues(ByRef gWorkSheet As Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, optionsCount As Integer, ByRef answerTextString() As String) As Integer
        Return SetChartDataValues(gWorkSheet, ResponseForGraphIntegerArray, optionsCount, answerTextString)
    End Function


    ''' <summary>
    ''' Reads the SlideName tag and tests it with ordinal, case-sensitive comparisons. If reading
    ''' the tag throws, the exception is logged and False is returned.
    ''' </summary>
    Public Overrides Function IsConversionRequired(ByRef ppSlideObj As Slide) As Boolean
        Dim slideName As String = String.Empty
        Dim isConvReq As Boolean = False
        Try
            Log.WriteMessage(" HorizontalStackChart.IsConversionRequired - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            slideName = ppSlideObj.Tags("SlideName").ToString
            If Not slideName.Equals("RankingSlide") OrElse slideName.Equals("RatingSlide") OrElse (slideName.Equals("FocusSlide") AndAlso IsSlidePolled(ppSlideObj)) OrElse slideName.Equals("DataSlicingSlide") OrElse slideName.Equals("ComparingResponsesSlide") Then
                isConvReq = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.IsConversionRequired - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.IsConversionRequired - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return isConvReq
    End Function

    ''' <summary>
    ''' Shrinks the data-label font only when there are more than 5 series: 6 to 8 series get 14 pt
    ''' and 9 or more get 9 pt. Each series is one segment of the single stacked bar, so only its
    ''' first point's label is changed. With 5 or fewer series the existing font size is kept.
    ''' </summary>
    Public Overrides Sub SetChartDataLabelFontSize(ByRef chartObj As Chart)
        Try
            Log.WriteMessage(" HorizontalStackChart.SetChartDataLabelFontSize - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If chartObj.SeriesCollection.Count > 5 Then
                Dim size As Integer = 14
                If chartObj.SeriesCollection.Count > 8 Then size = 9
                For i As Integer = 1 To chartObj.SeriesCollection.Count
                    chartObj.SeriesCollection(i).Points(1).Datalabel.Font.Size = size
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" HorizontalStackChart.SetChartDataLabelFontSize - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HorizontalStackChart.SetChartDataLabelFontSize - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
End Class
