' Draws, refreshes and removes vote-result charts embedded in PowerPoint slides. Each chart's data
' lives in its embedded Excel worksheet: the code writes response values and labels there, then
' points the chart at that range. The empty Overridable hooks (data filling, sizing, source
' ranges) get their behaviour from overrides. UpdateChart and DrawGraph fix the order of the
' steps: locate the chart shape, open its worksheet, write values, set the source range, refresh
' and resize. Slide state comes from slide Tags such as IsPolled, ChartType, SlideName and
' SlideID, and from shared fields such as DefaultVotesView, ResponseForGraphIntegerArray and
' ShowSlide. Methods that open a worksheet close its workbook and release COM references in
' Finally blocks, and the main work of each method sits in Try blocks that log exceptions instead
' of rethrowing.
Imports System.Reflection
Imports System.Threading

Namespace EzvoteChart
''' <summary>
''' The empty Overridable members are the points that UpdateChart and DrawGraph call in a fixed
''' sequence, so a subclass changes chart behaviour by overriding them without touching that calling
''' order.
''' </summary>
Public Class Chart

    ''' <summary>
    ''' Draw Chart on Slide
    ''' </summary>
    ''' <param name="slideObject"></param>
    ''' <param name="optionCountInteger"></param>
    ''' <param name="answerTextString"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DrawChart(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)

    End Sub
    ''' <summary>
    ''' Has no body in this class; converting between bars and a graph happens only in an override.
    ''' </summary>
    Public Overridable Sub ConvertChart(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)

    End Sub
    ''' <summary>
    ''' Delete chart from slide if current slide has chart
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <remarks></remarks>
    Public Overridable Sub RemoveChart(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        ' Declaration of powerpointChartShapeObject of type Microsoft.Office.Interop.PowerPoint.Shape
        Dim powerpointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing

        ' If GetChartShapeObjectFromSlide yields no shape, the first Delete throws and the catch
        ' only logs it, so the slide is left as it was and the end log line is still written.
        Try
            'Write information Log
            Log.WriteMessage(" Chart.RemoveChart- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Get Chart shape object from current slide
            powerpointChartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(powerpointSlideObject)
            ' Data slicing slides carry extra shapes besides the chart and get a fuller cleanup;
            ' every other slide only loses the chart shape.
            If powerpointSlideObject.Tags.Item("SlideName") = "DataSlicingSlide" Then

                powerpointChartShapeObject.Delete()
                ' Only non-horizontal data slicing charts lose the "Q&A_answers" text box, so
                ' horizontal ones keep it; this tag test is an exact, case-sensitive comparison,
                ' unlike the case-insensitive one in UpdateChart.
                If powerpointSlideObject.Tags.Item("ChartType") <> "Horizontal" Then
                    'delete answer text box of cylinder bar
                    powerpointSlideObject.Shapes.Item("Q&A_answers").Delete()
                End If
                ' Runs after the chart is deleted so the data-label text boxes placed beside the
                ' bars do not remain on the slide without a chart.
                ChartHelper.DeleteTextBoxDataLabels(powerpointSlideObject)
            Else
                'Delete chart from current slide
                powerpointChartShapeObject.Delete()
            End If
        Catch ex As Exception
            'Method fails to delete chart, log error in log file
            Log.WriteMessage("Chart.RemoveChart - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        'Write end information Log
        Log.WriteMessage(" Chart.RemoveChart- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Set initial settings of Chart like Position, Width , Height
    ''' </summary>
    ''' <param name="powerpointChartShapeObject"></param>
    ''' <remarks></remarks>
    Public Overridable Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

    End Sub

    ''' <summary>
    ''' Draw chart datalabels on sheet
    ''' </summary>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="slideName"></param>
    ''' <param name="optionsCount"></param>
    ''' <param name="datalabelValuesArr"></param>
    ''' <remarks></remarks>
    Public Overridable Sub SetChartDefaultDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, Optional ByVal slideName As String = "", Optional ByVal optionsCount As Integer = 0, Optional ByRef datalabelValuesArr() As String = Nothing, Optional ByRef answerTextString As String() = Nothing)

    End Sub

    ''' <summary>
    ''' UpdateChart calls this on unpolled bar charts; the array is ByRef so an override can fill it
    ''' with the values that UpdateChart later passes to AddTextBoxDataLabels.
    ''' </summary>
    Protected Overridable Sub SetChartDefaultDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef datalabelValuesArr() As String, ByVal optionCountInteger As Integer)

    End Sub

    ''' <summary>
    ''' Shares its name with the other overloads, and only parameter order (worksheet, count,
    ''' answers) tells it apart from the next one, so reordering arguments at a call site can select
    ''' a different overload.
    ''' </summary>
    Protected Overridable Sub SetChartDefaultDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal optionCountInteger As Integer, ByRef answerTextString() As String)

    End Sub

    Protected Overridable Sub SetChartDefaultDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal slideName As String, ByRef answerTextString() As String, ByVal optionCountInteger As Integer)

    End Sub

    Public Overridable Sub SetChartDefaultDataValues(ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef datalabelValuesArr1() As String, ByRef datalabelValuesArr2() As String, ByVal optionCountInteger As Integer)

    End Sub
    ''' <summary>
    ''' Update Chart size according to shape size
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="powerpointChartObject"></param>
    ''' <remarks></remarks>
    Public Overridable Sub UpdateChartDimensions(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart)

    End Sub
    Public Overridable Sub SetChartGeneralProperties(ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart, Optional ByRef ppSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing)

    End Sub
    Public Overridable Sub SetChartGeneralProperties(ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ByRef powerpointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape, ByRef powerpointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

    End Sub
    ''' <summary>
    ''' UpdateChart calls this after UpdateChartDimensions for horizontal charts; DrawGraph calls it
    ''' only when SetChartDataValues returns a nonzero value.
    ''' </summary>
    Public Overridable Sub UpdateChartPlotAreaDimensions(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart)

    End Sub
    Public Overridable Sub ResetChartData(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)

    End Sub
    ''' <summary>
    ''' Fixes the value-axis maximum. In percentage view the worksheet holds fractions
    ''' (GetDataValuesFromWorksheet multiplies them by 100), so the maximum is 1. In number view it
    ''' is a vote count from GetChartAxesMaximumScale.
    ''' </summary>
    Public Sub SetChartAutoScaling(ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ppslide As Microsoft.Office.Interop.PowerPoint.Slide)
        ' A failure reading the axes leaves the axis unchanged; the error is only logged.
        Try
            'Write information Log
            Log.WriteMessage(" Chart.SetChartAutoScaling- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Set chart MaximumScaleIsAuto to false
            With powerpointChartObject.Axes(Microsoft.Office.Interop.PowerPoint.XlAxisType.xlValue)
                ' With auto scaling off, the maximum set below stays in place as values change
                ' instead of being recalculated.
                .MaximumScaleIsAuto = False
                ' Set chart MaximumScale
                If DefaultVotesView <> "Number" Then
                    .MaximumScale = 1
                Else
                    ' Example: a polled slide with 12 responses gives 12, and an unpolled slide
                    ' with 4 options gives 40. If that lookup fails it returns 0, and 0 is written
                    ' as the maximum.
                    .MaximumScale = GetChartAxesMaximumScale(ppslide)
                End If
            End With
        Catch ex As Exception
            'Method fails to set AutoScaling property of Chart, log error in log file
            Log.WriteMessage(" Chart.SetChartAutoScaling - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        'Write end information Log
        Log.WriteMessage(" Chart.SetChartAutoScaling- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Rebuilds an existing "Q&amp;A_Charts" chart from the slide's answers text box and tags. Bar
    ''' charts and other chart types follow separate paths. Only unpolled slides get their worksheet
    ''' data rewritten; polled slides keep their data and are only realigned, recoloured and
    ''' refreshed. A caller may pass an open worksheet; otherwise one is opened from the chart and
    ''' closed in Finally.
    ''' </summary>
    Public Overridable Sub UpdateChart(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, Optional ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing)
        Dim powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide
        Dim optionCountInteger As Integer
        ' Ten elements, indexes 0 to 9; GetAnswerTextArray later replaces this array with its own
        ' result.
        Dim answerTextArray As String() = New String(9) {}
        Dim powerpointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape
        Dim chartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim datalabelValueInteger As Integer
        Dim pointChart As Microsoft.Office.Interop.Graph.Point = Nothing
        Dim currentChartType As String = String.Empty
        Dim PresentationID As String = String.Empty
        Dim PresentationDataTableName As String = String.Empty
        Dim SlideDataTableName As String = String.Empty
        Dim slidesarr As String

        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        ' Records whether the caller owns the worksheet. If so, SetWorkSheetObject is skipped, the
        ' caller's sheet is written directly, and Finally does not release it.
        Dim isGWorkSheetExists As Boolean = False
        Dim slideDataValuesArray As String() = New String(9) {}
        Try
            'Write information Log
            Log.WriteMessage(" Chart.UpdateChart- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If gWorkSheet IsNot Nothing Then
                isGWorkSheetExists = True
            End If
            ' The application comes from PowerPointWrapper, and its active presentation must carry
            ' a PresentationID custom property, otherwise the outer catch ends the update.
            Dim ppApp As Microsoft.Office.Interop.PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject()

            PresentationID = CStr(ppApp.ActivePresentation.CustomDocumentProperties("PresentationID").value)

            ' Assigns a field declared outside this method, so the settings table name persists
            ' after the call even if later steps fail.
            tempCurPresentationSettingsTableName = ppApp.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            PresentationDataTableName = PresentationID & "_SlideSettingsDataTable"
            SlideDataTableName = String.Format("{0}_SlideSettingsDataTable", ppApp.ActivePresentation.CustomDocumentProperties("PresentationID").value)

            'Select current slide object
            Try
                'Select current slide object
                ppSlideObject.Application.Activate()
                ' The chart must be named exactly "Q&A_Charts". If it is absent, Exit Sub leaves
                ' at once: the outer Finally still releases objects, but the end log line after
                ' the Try is not written.
                powerpointChartShapeObject = ppSlideObject.Shapes.Item("Q&A_Charts")
                chartObject = powerpointChartShapeObject.Chart
            Catch ex As Exception
                Log.WriteMessage(" Chart.UpdateChart - Exception on selecting chart: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Exit Sub
            End Try


            If Not chartObject Is Nothing Then

                ' Serializes callers that lock on this same object reference; the lock does not
                ' cover the slide or the worksheet.
                SyncLock (chartObject)
                    'Get current slide's option count
                    optionCountInteger = GetOptionCountInteger(ppSlideObject)

                    'Get optionCountInteger number of answers from current slide
                    answerTextArray = ChartHelper. _
                                            GetAnswerTextArray(ppSlideObject, optionCountInteger, 0)
                    'set paragraph count for current slide
                    datalabelValueInteger = _
                                            ppSlideObject.Shapes.Item("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count

                    'Apply custom settings on slide if any
                    ChartHelper.CheckForChartSetting(ppSlideObject.Tags.Item("SlideID"))


                    ' Bar charts, meaning the HORIZONTAL_CHART constant or a clustered cylinder
                    ' bar, use text-box labels and fixed alignment. Every other chart type uses
                    ' answer text in the worksheet and the chart's own data labels.
                    If chartObject.ChartType = Constants.HORIZONTAL_CHART OrElse _
                        chartObject.ChartType = Microsoft.Office.Core.XlChartType.xlCylinderBarClustered Then

                        'validates whether chart is bar chart
                        ChartHelper.HorizontalBarAlignment(ppSlideObject, chartObject, datalabelValueInteger)

                        ' Only unpolled slides get default data written; a polled slide's
                        ' worksheet keeps its existing values.
                        If ppSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) = True Then

                            'Write excel values in sheet
                            If Not isGWorkSheetExists Then
                                ' Opens the chart's embedded workbook and fills xlWorkBook and
                                ' gWorkSheet by reference; Finally closes this workbook
                                ' afterwards.
                                ChartHelper.SetWorkSheetObject(chartObject, xlWorkBook, gWorkSheet, False)
                            End If


                            ' The override fills slideDataValuesArray by reference, and those
                            ' values feed the label text boxes below, so this call must stay ahead
                            ' of AddTextBoxDataLabels. The source range then uses column B only:
                            ' with 4 options it is =Sheet1!$B$1:$B$5, one header row plus one row
                            ' per option.
                            SetChartDefaultDataValues(gWorkSheet, slideDataValuesArray, optionCountInteger)

                            'setting source of chart with Excel value
                            chartObject.SetSourceData(String.Format("=Sheet1!$B$1:$B${0}", optionCountInteger + 1), Missing.Value)
                            ' Refreshes after the source changes so the chart reads the newly
                            ' written cells.
                            chartObject.Refresh()
                        End If

                        ' This tag check ignores case, while RemoveChart compares the same tag
                        ' exactly.
                        If ppSlideObject.Tags.Item("ChartType").Equals("Horizontal", StringComparison.CurrentCultureIgnoreCase) = True Then

                            ' The shape is moved to its fixed position first, then the shape and
                            ' plot area are sized from that position.
                            AlignChartShapeWithTextShape(ppSlideObject)

                            'update size and position of chart
                            UpdateChartDimensions(ppSlideObject, chartObject)

                            'update plot area dimensions
                            UpdateChartPlotAreaDimensions(ppSlideObject, chartObject)

                            ' Old label boxes are deleted before new ones are added, so repeated
                            ' updates do not stack duplicate labels. The values come from
                            ' slideDataValuesArray, which is filled under the same unpolled
                            ' condition above.
                            If ppSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) = True Then
                                'draw chart for slide if all keypads responded
                                'and if not all keypads reponded draw chart with partial data

                                ChartHelper.DeleteTextBoxDataLabels(ppSlideObject)
                                ChartHelper.AddTextBoxDataLabels(ppSlideObject, slideDataValuesArray, optionCountInteger, False)

                            End If

                            'set colors of chart
                            ChartHelper.ChangeChartColors(ppSlideObject.Tags.Item("SlideID"), chartObject, chartObject.ChartType)

                            'delete blank values in the answer text boxes
                            DeleteBlankAnswerOptions(ppSlideObject.Shapes.Item(ChartHelper.GetAnswerTextShapeName(ppSlideObject)))
                        End If
                    Else
                        ' For non-bar charts the text-box labels are removed on every call, polled
                        ' or not, and the chart's own data labels are formatted instead.
                        ChartHelper.DeleteTextBoxDataLabels(ppSlideObject)

                        If ppSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) = True Then

                            If Not isGWorkSheetExists Then
                                ChartHelper.SetWorkSheetObject(chartObject, xlWorkBook, gWorkSheet, False)
                            End If

                            ' The answer text goes into the worksheet here, which is why the
                            ' source range below starts at column A.
                            ChartHelper.SetChartDefaultDataValuesWithAnswerText(gWorkSheet, ppSlideObject.Tags.Item("SlideName"), answerTextArray, optionCountInteger)

                            ' Columns A and B: with 3 options the range is =Sheet1!$A$1:$B$4, with
                            ' categories from A and values from B.
                            chartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionCountInteger + 1), Missing.Value)
                            UpdateChartDimensions(ppSlideObject, chartObject)
                            ' Formats the labels of the first optionCountInteger points according
                            ' to DefaultVotesView.
                            ChartHelper.SetDataLabelDecimalPlace(chartObject, optionCountInteger, DefaultVotesView, 1, Nothing)

                        End If

                        ' Runs for polled and unpolled slides alike; passing Nothing makes it fall
                        ' back to DefaultPercentageDecimalPlaces.
                        AdjustDatalabelFontSize(chartObject, Nothing)

                        chartObject.Refresh()
                    End If
                    ' Both paths end by making the chart visible, so a chart hidden earlier, for
                    ' example by DrawGraph's delayed-results branch, reappears after an update.
                    powerpointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                End SyncLock
            End If

        Catch ex As Exception
            Log.WriteMessage(" Chart.UpdateChart - Exception2: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Cleanup has its own Try so a failing Close or release is logged instead of escaping
            ' from the Finally.
            Try

                'Release excel Object
                If Not xlWorkBook Is Nothing Then
                    ' Non-Nothing only when this method opened the workbook itself, so the
                    ' workbook behind a caller-supplied worksheet stays open.
                    xlWorkBook.Close()
                End If

                If isGWorkSheetExists = False Then
                    ' A caller-supplied worksheet is left for the caller to release.
                    ReleaseObject(gWorkSheet)
                End If

                ReleaseObject(xlWorkBook)
                ReleaseObject(powerpointChartShapeObject)
                ReleaseObject(pointChart)
                ReleaseObject(chartObject)

                ReleaseObject(slideDataValuesArray)

            Catch ex As Exception
                Log.WriteMessage(" Chart.UpdateChart - Finally - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
        End Try
        'Write end information Log
        Log.WriteMessage(" Chart.UpdateChart- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    Public Overridable Sub UpdateChart(ByVal slideId As Integer, Optional ByVal numberFormat As String = Nothing)

    End Sub
    Public Overridable Sub UpdateChartDataValues(ByVal ComparingResponsesSlideID As Integer, Optional ByVal numberFormat As String = Nothing)

    End Sub

    Public Overridable Sub UpdateChart(ByRef SlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByRef AnswersOptionsTextArray() As String, ByRef ResponseArray() As Integer, ByVal isPolled As Boolean)

    End Sub
    Public Overridable Sub UpdateChartAxisLabel(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
    End Sub
    ''' <summary>
    ''' DrawGraph calls this public overload and treats a nonzero result as a request to recompute
    ''' the plot area. With no body, the base returns the Integer default 0.
    ''' </summary>
    Public Overridable Function SetChartDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionsCount As Integer, ByRef answerTextString() As String) As Integer

    End Function

    Protected Overridable Function SetChartDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef datalabelValuesArr() As String, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionCountInteger As Integer) As Integer

    End Function

    Protected Overridable Function SetChartDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef ResponseForGraphIntegerArray() As Integer, ByVal optionCountInteger As Integer, ByRef answerTextString() As String) As Integer

    End Function

    ''' <summary>
    ''' This attribute lets the Catch blocks below also receive corrupted-state exceptions, such as
    ''' access violations, which the runtime would otherwise not hand to managed handlers.
    ''' </summary>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()> _
    Public Overridable Function DrawGraph(ByVal SlideID As Integer, Optional ByRef slide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing) As Boolean
        Dim tempAnsNumber As Integer
        Dim shapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim isTotalChartsPointReturnValue As Integer = 0
        Dim OptionsCount As Integer
        Dim chartObject As Microsoft.Office.Interop.PowerPoint.Chart
        Dim slideObject As Microsoft.Office.Interop.PowerPoint.Slide
        Dim answerTextString() As String = New String(9) {}
        Dim dataValuesString() As String = New String(9) {}
        Dim responseForGraphArray() As Integer
        Dim optionCountInteger As Integer
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim DeviceType As String
        Dim SlideDataTableName As String = "'"
        Dim PresentationDataTableName As String = "'"
        Dim obj As Microsoft.Office.Interop.Excel.Workbook

        ''Get public functions object
        Dim publicFunctionObject As PublicFunctions = Nothing
        Dim ChartShapeName As String = String.Empty

        ' Set before any work starts, so the flag reads True while drawing; only the third catch
        ' sets it back to False.
        IsDrawGraphcalledBoolean = True
        Dim slidesarr As String
        Dim powerPointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

        Try
            'Write information Log
            Log.WriteMessage(" Chart.DrawGraph- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Stops the keyboard-hook timer only when not in presenter view, polling is closed,
            ' and the timer exists and is enabled, so it cannot fire again during or after this
            ' draw.
            If Not isPresenterView AndAlso PollingOpenBoolean = False AndAlso Not KeyboardHookTimertoDrawGraphResults Is Nothing AndAlso KeyboardHookTimertoDrawGraphResults.Enabled = True Then
                KeyboardHookTimertoDrawGraphResults.Stop()
                KeyboardHookTimertoDrawGraphResults.Enabled = False
            End If


            powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' An explicitly passed slide wins. Otherwise the slide is found by SlideID in the
            ' active presentation, and an unknown ID throws into the first catch, which returns
            ' False.
            If slide Is Nothing Then
                slideObject = powerPointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            Else
                slideObject = slide
            End If
            ' The chart shape name is looked up rather than fixed, unlike UpdateChart's
            ' "Q&A_Charts". It is kept in a variable because shapeObject is reused by a later
            ' loop.
            ChartShapeName = ChartHelper.GetChartShapeNameFromSlide(slideObject)
            shapeObject = slideObject.Shapes.Item(ChartShapeName)

            chartObject = shapeObject.Chart
            ' Opens the chart's embedded workbook; the Finally of the second Try below closes it.
            ChartHelper.SetWorkSheetObject(chartObject, xlWorkBook, gWorkSheet, False)

            ' During conversion only the answer text in column A survives. Answers are read from
            ' row 2 down to the first empty cell, the whole sheet is cleared, then they are
            ' written back. Example: A2="Yes", A3="No", A4 empty gives AnswerText(0)="Yes" and
            ' AnswerText(1)="No"; after ClearContents those two cells are restored and every other
            ' cell stays empty.
            If isConvertingSlide Then

                ' AnswerText(10) has eleven elements, indexes 0 to 10; the first empty element
                ' also stops the write-back loop.
                Dim AnswerText(10) As String
                Dim counter As Integer = 2

                While Not String.IsNullOrEmpty(gWorkSheet.Cells(counter, 1).value)
                    AnswerText(counter - 2) = gWorkSheet.Cells(counter, 1).value
                    counter = counter + 1

                End While

                gWorkSheet.Cells.ClearContents()
                counter = 0
                While Not String.IsNullOrEmpty(AnswerText(counter))
                    gWorkSheet.Cells(counter + 2, 1) = AnswerText(counter)
                    counter = counter + 1
                End While
            End If

        Catch ex As Exception
            Log.WriteMessage(" Chart.DrawGraph - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Return False
        End Try

        ' Table names are built from the PresentationID property. The lines from here to the next
        ' Try run outside any catch, so a failure here propagates to the caller.
        SlideDataTableName = CStr(powerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable")
        PresentationDataTableName = CStr(powerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable")

        Dim consolidatedWhereCondation As String = String.Format("slideID='{0}'", slideObject.Tags.Item("SlideID"))
        ' DeviceType depends on the slide's SlideID tag and is passed to
        ' FindNumberOFResponsesFromKeypads below.
        publicFunctionObject = Common_Functions.GetPublicFunctionObject()
        'Get DeviceType from questions slide
        DeviceType = publicFunctionObject.CheckForMultipleResponseDevices(slideObject.Tags.Item("SlideID"))

        Try
            ' Cleared first so counts from a previously drawn slide do not linger in elements the
            ' copy below does not overwrite.
            Array.Clear(ResponseForGraphIntegerArray, 0, ResponseForGraphIntegerArray.Length)
            ' The total goes to the shared ResponseCountInteger. Per-option counts are then copied
            ' from ArrayOfResponsesFromKeyPads, and both arrays need at least 11 elements or
            ' Array.Copy throws into the third catch.
            ResponseCountInteger = publicFunctionObject.FindNumberOFResponsesFromKeypads(slideObject.Tags.Item("SlideID"), DeviceType)

            'copy ArrayOfResponsesFromKeyPads to ResponseForGraphIntegerArray
            Array.Copy(ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, 11)

            ChartHelper.CheckForChartSetting(slideObject.Tags.Item("SlideID"))
            ' For Each reuses shapeObject as its loop variable, so after the loop it no longer
            ' refers to the chart shape; later code reaches the chart through ChartShapeName
            ' instead.
            For Each shapeObject In slideObject.Shapes
                If shapeObject.Name.Equals("Q&A_answers") Then
                    ' The option count is set only when a "Q&A_answers" shape exists; without one
                    ' it stays 0 and the data steps below run for zero options.
                    optionCountInteger = GetOptionCountInteger(slideObject)
                    For i As Integer = 0 To (optionCountInteger - 1)
                        ' Paragraph i+1 of the answers box becomes answer i with its carriage
                        ' return removed; answerTextString holds ten entries, indexes 0 to 9.
                        answerTextString(i) = _
                            ((shapeObject.TextFrame.TextRange.Paragraphs(CInt(i + 1), CInt(-1)).Text).Replace(vbCr, ""))
                        answerTextString(i) = TrimText(answerTextString(i))
                    Next
                End If
            Next

            ' Bar charts get a fixed minimum scale and written data, a plot-area update only when
            ' SetChartDataValues reports nonzero, then a source range and a resize. Other chart
            ' types also get label text, label colours and number formats.
            If (chartObject.ChartType = Microsoft.Office.Core.XlChartType.xlBarClustered OrElse chartObject.ChartType = Microsoft.Office.Core.XlChartType.xlCylinderBarClustered) Then

                SetMinimumScale(chartObject)
                ' At slide-show end the data is written on a separate thread that is not joined.
                ' Its return value is discarded, so isTotalChartsPointReturnValue stays 0 and
                ' UpdateChartPlotAreaDimensions is skipped on that path.
                If (isSlideShowEnd) Then
                    ' Reset first so only one draw per slide-show end takes the threaded path.
                    isSlideShowEnd = False
                    Dim SetChartDataValuesThread As New Thread(Sub() SetChartDataValues(gWorkSheet, dataValuesString, _
                                                                                        ResponseForGraphIntegerArray, optionCountInteger, answerTextString))
                    SetChartDataValuesThread.Start()
                Else
                    isTotalChartsPointReturnValue = SetChartDataValues(gWorkSheet, dataValuesString, _
                                                                       ResponseForGraphIntegerArray, optionCountInteger, answerTextString)
                End If
                If isTotalChartsPointReturnValue <> 0 Then

                    UpdateChartPlotAreaDimensions(slideObject, chartObject)
                End If

                ' Refresh, set the source, refresh again: the second Refresh picks up the range
                ' that SetChartSourceData selects.
                chartObject.Refresh()
                IsDrawGraphcalledBoolean = True
                SetChartSourceData(chartObject, optionCountInteger)
                chartObject.Refresh()
                UpdateChartDimensions(slideObject, chartObject)

            Else
                SetChartDataValues(gWorkSheet, dataValuesString, ResponseForGraphIntegerArray, _
                                                                   optionCountInteger, answerTextString)
                ' Column A gets the category labels after the values are written. The slide name
                ' passed is the shared CurrentPollingSlideName, not this slide's own SlideName
                ' tag.
                SetChartLablelsText(gWorkSheet, CurrentPollingSlideName, answerTextString, optionCountInteger)

                SetChartSourceData(chartObject, optionCountInteger)

                UpdateChartDimensions(slideObject, chartObject)

                ' Points are numbered from 1, so the loop covers points 1 to optionCountInteger of
                ' series 1, giving each label DefaultChartLabelsColor on a transparent background.
                For optionsCounter As Integer = 1 To optionCountInteger

                    chartObject.SeriesCollection(1).Points(optionsCounter).DataLabel.Font.Color = _
                        TranslateColor(DefaultChartLabelsColor)

                    chartObject.SeriesCollection(1).Points(optionsCounter).DataLabel.Font.Background =
                                              Microsoft.Office.Interop.Excel.XlBackground.xlBackgroundTransparent

                Next
                ChartHelper.SetDataLabelDecimalPlace(chartObject, optionCountInteger, DefaultVotesView, 1, Nothing)

                ' Axis styling has its own Try so a chart without a primary category axis still
                ' finishes drawing.
                Try
                    With chartObject.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary)
                        .TickLabels.Font.Color = TranslateColor(DefaultChartLabelsColor)
                        .TickLabels.Font.Background = Microsoft.Office.Interop.Excel.XlBackground.xlBackgroundTransparent
                    End With
                Catch ex As Exception
                    Log.WriteMessage(" Chart.DrawGraph - Exception2: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try

                IsDrawGraphcalledBoolean = True

                chartObject.Refresh()
            End If

            Dim show_Results As String = String.Empty
            ' A per-slide ShowResults row in the slide settings table overrides the
            ' presentation-wide value in row 0 of the presentation settings table. Example: a
            ' slide row with SettingValue "No" wins even if the presentation value is "Yes".
            If GlobalDataSet.Tables(SlideDataTableName).Select("slideID='" + slideObject.Tags.Item("SlideID").ToString() + "' and SettingName='ShowResults'").Length > 0 Then
                show_Results = GlobalDataSet.Tables(SlideDataTableName).Select("slideID='" + slideObject.Tags.Item("SlideID").ToString() + "' and SettingName='ShowResults'")(0)("SettingValue").ToString()
            Else
                show_Results = CStr(GlobalDataSet.Tables(PresentationDataTableName).Rows.Item(0).Item("ShowResults"))
            End If

            ' An empty ShowResults leaves labels and visibility untouched. Any value other than
            ' "No", in any case, shows results, either delayed (chart hidden, labels off) or at
            ' once (chart shown, labels on).
            If Not String.IsNullOrEmpty(show_Results) Then
                If Not show_Results.Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                    If ShowResponseGraphforDelayOption Then
                        showDataLabels = False

                        ChartHelper.UpdateTextBoxLabels(slideObject, dataValuesString)
                        slideObject.Shapes.Item(ChartShapeName).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        ' The slide show window is reactivated only when officeVersion matches the
                        ' single value tested here.
                        If CStr(officeVersion).Equals("15.0") Then
                            powerPointApplicationObject.ActivePresentation.SlideShowWindow.Activate()
                        End If
                    Else

                        showDataLabels = True
                        ChartHelper.UpdateTextBoxLabels(slideObject, dataValuesString)
                        slideObject.Shapes.Item(ChartShapeName).Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                        ' Here reactivation also requires the shared PowerPointCurrentSlideObject,
                        ' not slideObject, to be unpolled.
                        If CStr(officeVersion).Equals("15.0") AndAlso PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                            powerPointApplicationObject.ActivePresentation.SlideShowWindow.Activate()
                        End If
                    End If

                Else
                    ' With results hidden, labels are enabled only when no
                    ' ResponseManagerFormObject exists; the chart's visibility is left as it was.
                    If ResponseManagerFormObject Is Nothing Then
                        showDataLabels = True
                    Else
                        showDataLabels = False
                    End If

                    ChartHelper.UpdateTextBoxLabels(slideObject, dataValuesString)
                    If CStr(officeVersion).Equals("15.0") Then
                        powerPointApplicationObject.ActivePresentation.SlideShowWindow.Activate()
                    End If
                End If
            End If

            ' Adds a 1x1 shape at (-500, -500), outside the visible slide area, and deletes it at
            ' once, so the slide is changed and then left without the extra shape.
            slideObject.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()

            ' ShowSlide holds a pending navigation request. Each branch clears it before
            ' navigating so the request runs once. Comparisons ignore case, and any other
            ' non-empty value is parsed as a slide index.
            If ShowSlide.Equals("Previous", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Previous()
                InGoToPrevSlide = False

            ElseIf ShowSlide.Equals("Next", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()
                InGoToNextSlide = False

            ElseIf ShowSlide.Equals("Last Viewed", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                ' Jumps back to the index of LastSlideViewed; msoTrue as the second argument
                ' resets the slide's build steps.
                powerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(powerPointApplicationObject.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex, Microsoft.Office.Core.MsoTriState.msoTrue)
                InGoToLastViewedSlide = False

            ElseIf ShowSlide.Equals("First", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(1, Microsoft.Office.Core.MsoTriState.msoTrue)

            ElseIf ShowSlide.Equals("Last", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(powerPointApplicationObject.ActivePresentation.Slides.Count, Microsoft.Office.Core.MsoTriState.msoTrue)

            ElseIf Not String.IsNullOrEmpty(ShowSlide) Then
                Dim slidenum As String = ShowSlide
                ShowSlide = ""
                powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                ' Integer.Parse throws on non-numeric text. ShowSlide is already cleared, so the
                ' request is dropped and the catch returns False.
                powerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(Integer.Parse(slidenum), Microsoft.Office.Core.MsoTriState.msoTrue)
                InGoToSlide = False
            ElseIf _IsEscapePressed Then
                powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                powerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Exit()
            End If


        Catch ex As Exception
            Log.WriteMessage(" Chart.DrawGraph - Exception3: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Only this failure path reports the draw as not done; the Finally below still runs
            ' before the return.
            IsDrawGraphcalledBoolean = False
            Return False
        Finally
            Try
                If Not xlWorkBook Is Nothing Then
                    xlWorkBook.Close()
                End If
            Catch ex As Exception
                Log.WriteMessage(" Chart.DrawGraph - Finally-Exception: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

            ' isChartDrawing is cleared on success and on failure alike, so it never stays True
            ' after this block ends.
            isChartDrawing = False
            ReleaseObject(gWorkSheet)
            ReleaseObject(xlWorkBook)
            ReleaseObject(chartObject)
            ReleaseObject(chartsManagerObject)

            ReleaseObject(slideObject)
            ReleaseObject(shapeObject)

            ReleaseObject(dataValuesString)

            'Write end information Log
            Log.WriteMessage(" Chart.DrawGraph- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' Reached only when the second Try finishes without an exception.
        Return True
    End Function

    ''' <summary>
    ''' Places the chart shape at the fixed values Top 102, Left 300 and Width 400 in points,
    ''' whatever the text shape's position; height is left unchanged. If no chart shape is found,
    ''' the first assignment throws and is logged.
    ''' </summary>
    Public Overridable Sub AlignChartShapeWithTextShape(ByRef slideObj As Microsoft.Office.Interop.PowerPoint.Slide)
        ' Declare shapeObject of type Microsoft.Office.Interop.PowerPoint.Shape 
        Dim shObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing

        Try


            'Write information Log
            log.DoLogging(" Chart.AlignChartShapeWithTextShape- Start: ")
            'Get Chart shape Object from current slide
            shObject = ChartHelper.GetChartShapeObjectFromSlide(slideObj)
            'Modify Chart shape top,left and width
            shObject.Top = 102
            shObject.Left = 300
            shObject.Width = 400

        Catch ex As Exception
            Log.WriteMessage(" Chart.AlignChartShapeWithTextShape - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(shObject)
            'Write end information Log
            log.DoLogging(" Chart.AlignChartShapeWithTextShape- End: ")
        End Try
    End Sub

    ''' <summary>
    ''' Draw graph if slide is polled 
    ''' </summary>
    ''' <param name="slideObject"></param>
    ''' <param name="graphType"></param>
    ''' <remarks></remarks>
    Public Sub DrawGraphIfPolled(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal graphType As String)
        ' Nothing happens unless IsPolled is exactly "Yes"; this test is case-sensitive, unlike
        ' the other checks. A graphType containing "bars" in any case goes to
        ' ChartHelper.DrawBars; anything else goes to DrawGraph by SlideID, and its Boolean result
        ' is ignored. A Nothing graphType throws on ToLower and is only logged.
        Try
            'Write information Log
            Log.WriteMessage(" Chart.DrawGraphIfPolled- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Check if current slide is polled
            If slideObject.Tags.Item("IsPolled") = "Yes" Then
                'Check whether grap type  equals bars or not
                If graphType.ToLower.Contains("bars") = True Then
                    'draw bar graph for current slide
                    ChartHelper.DrawBars(slideObject.SlideID)
                Else
                    'draw chart for current slide
                    DrawGraph(slideObject.SlideID)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Chart.DrawGraphIfPolled - Exception1: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        'Write end information Log
        Log.WriteMessage(" Chart.DrawGraphIfPolled- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Custom Font Size for the datalabel
    ''' </summary>
    ''' <param name="ppChartObject"></param>
    ''' <param name="tempPercentageDecimalPlace"></param>
    ''' <remarks></remarks>
    Public Overridable Sub AdjustDatalabelFontSize(ByRef ppChartObject As Microsoft.Office.Interop.PowerPoint.Chart, Optional ByVal tempPercentageDecimalPlace As String = Nothing)
        ' Series with more than five points get 12-point labels unless the decimal-place setting
        ' is "0"; all others get 18. Example: 6 points with "1" gives 12, 6 points with "0" gives
        ' 18, and 5 points gives 18 either way.
        Try

            'Write information Log
            Log.WriteMessage(" Chart.AdjustDatalabelFontSize- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' In Visual Basic, comparing a String to Nothing with = is also True for "", so both
            ' missing and empty arguments fall back to DefaultPercentageDecimalPlaces.
            If tempPercentageDecimalPlace = Nothing Then
                tempPercentageDecimalPlace = DefaultPercentageDecimalPlaces
            End If

            For i As Object = 1 To ppChartObject.SeriesCollection().Count
                ' And evaluates both sides, so Points.Count is read for every series even when the
                ' setting is "0".
                If tempPercentageDecimalPlace <> "0" And ppChartObject.SeriesCollection(i).Points.Count > 5 Then
                    'Set Data Value as FontSize Small 
                    ppChartObject.SeriesCollection(i).Datalabels.Font.Size = 12
                Else
                    'Set Data Value as FontSize Default
                    ppChartObject.SeriesCollection(i).Datalabels.Font.Size = 18
                End If
            Next


        Catch ex As Exception
            Log.WriteMessage(" Chart.AdjustDatalabelFontSize - Exception1: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Chart.AdjustDatalabelFontSize- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Reads column B, rows 2 to optionCount+1, into the result in reverse order, scaling fractions
    ''' to percentages unless DefaultVotesView is "Number". Example: 3 options with B2=0.5, B3=0.3
    ''' and B4=0.2 in percent view give 20, 30 and 50 at indexes 0, 1 and 2. A chart type other than
    ''' the two tested names returns ten Nothing entries.
    ''' </summary>
    Public Overridable Function GetDataValuesFromWorksheet(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal optionCountInteger As Integer, ByVal currentChartType As String) As String()
        Dim dataValuesString() As String = New String(9) {}
        Dim responseValues As Double = 0
        Dim counter As Integer = optionCountInteger - 1

        Try
            'Write information Log
            Log.WriteMessage(" Chart.GetDataValuesFromWorksheet- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If currentChartType.Equals("Horizontal Stack", StringComparison.CurrentCultureIgnoreCase) = True Then

                For row As Integer = 2 To optionCountInteger + 1

                    ' An empty cell reads as 0; text that is not a number throws, and the catch
                    ' returns the entries filled so far.
                    responseValues = gWorkSheet.Cells(row, 2).value

                    If DefaultVotesView <> "Number" Then
                        responseValues = responseValues * 100
                    End If
                    ' The Double becomes its String form on assignment, so 0.25 in percent view is
                    ' stored as "25". With more than ten options the first index is 10 or higher,
                    ' outside the ten-slot array, so the catch returns the array empty.
                    dataValuesString(counter) = responseValues
                    counter -= 1
                Next
            ElseIf currentChartType.Equals("Horizontal", StringComparison.CurrentCultureIgnoreCase) = True Then

                For row As Integer = 2 To optionCountInteger + 1
                    responseValues = gWorkSheet.Cells(row, 2).value
                    If DefaultVotesView <> "Number" Then
                        responseValues = responseValues * 100

                    End If
                    dataValuesString(counter) = responseValues
                    counter -= 1
                Next
            End If

        Catch ex As Exception
            Log.WriteMessage("ChartHelper.GetDataFromWorksheet - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        'Write end information Log
        Log.WriteMessage(" Chart.GetDataValuesFromWorksheet- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return dataValuesString
    End Function
    ''' <summary>
    ''' Returns the ChartType tag exactly as stored, or an empty string if reading it throws.
    ''' </summary>
    Public Function GetChartType(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide) As String
        Dim chartType As String = String.Empty
        Try
            'Write information Log
            Log.WriteMessage(" Chart.GetChartType- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Get chart type(vertical or horizontal) from current chart shape
            chartType = ppSlideObj.Tags.Item("ChartType")
        Catch ex As Exception
            Log.WriteMessage(" Chart.GetChartType - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            chartType = String.Empty
        End Try
        'Write end information Log
        Log.WriteMessage(" Chart.GetChartType- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return chartType
    End Function
    Public Overridable Sub SetChartSourceData(ByRef ppChartObj As Microsoft.Office.Interop.PowerPoint.Chart, ByVal optionsCount As Integer)

    End Sub
    Public Overridable Sub SetTextBoxDataLabels(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide, ByRef datalabelValuesArr() As String, ByVal optionsCount As Integer)
    End Sub
    ''' <summary>
    ''' check whether slide has chart or not
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Public Overridable Function IsConversionRequired(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide) As Boolean
        ' True unless the SlideName tag is RankingSlide, RatingSlide, DataSlicingSlide or
        ' ComparingResponsesSlide, or it is a FocusSlide that is polled; an unpolled FocusSlide
        ' still returns True. Names are compared exactly, and any exception yields False.
        Dim slideName As String = String.Empty
        Dim isChartRequired As Boolean = False
        Try
            'Write information Log
            Log.WriteMessage(" Chart.IsConversionRequired- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Get slidename from current slide
            slideName = ppSlideObj.Tags.Item("SlideName").ToString()
            'chart is not need for rating and ranking slides
            'slidename is not equlas to  Focus Slide and is polled
            ' slidename not equals to DataSlicingSlide
            If Not slideName.Equals("RankingSlide") AndAlso Not slideName.Equals("RatingSlide") AndAlso Not (slideName.Equals("FocusSlide") AndAlso Common_Functions.IsSlidePolled(ppSlideObj)) AndAlso Not slideName.Equals("DataSlicingSlide") AndAlso Not slideName.Equals("ComparingResponsesSlide") Then
                isChartRequired = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" Chart.IsConversionRequired - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        'Write end information Log
        Log.WriteMessage(" Chart.IsConversionRequired- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return isChartRequired
    End Function

    ''' <summary>
    ''' chart datalabels color
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    ''' <remarks></remarks>
    Public Overridable Sub UpdateDataLabelsColor(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide)
    End Sub

    ''' <summary>
    ''' Fills column A, rows 2 to optionCount+1, with either formatted full answer text or short
    ''' bullet labels. Short labels are used only on "Q&amp;A_QSlide" slides when the axis label
    ''' type is not "Full Text". They are "1" to "n" when DefaultAnswerBulletFormat is "Numeric",
    ''' otherwise letters starting at character code 65, so 3 options give "A", "B", "C".
    ''' </summary>
    Public Overridable Sub SetChartLablelsText(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal slideName As String, ByRef answerTextString() As String, ByVal optionCountInteger As Integer)
        Try

            'Write information Log
            Log.WriteMessage(" Chart.SetChartLablelsText- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If DefaultXAxisLabelTypeString.Equals("Full Text", StringComparison.CurrentCultureIgnoreCase) OrElse slideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) = False Then
                ' filling first column of gworksheet with the answer text
                For row As Integer = 2 To optionCountInteger + 1
                    ' answerTextString(row - 2) maps row 2 to answer 0, so the array needs at
                    ' least optionCount entries.
                    gWorkSheet.Cells(row, 1) = Common_Functions.GetFormattedAnswerTextString(answerTextString(row - 2))
                Next

            Else
                If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                    ' code starts to add numbers to yaxis in chart
                    For rowId As Integer = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(rowId, 1) = (rowId - 1).ToString
                    Next
                Else
                    Dim asciiCode As Integer = 65
                    Dim row As Integer
                    For row = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(row, 1) = Chr(asciiCode).ToString()
                        asciiCode = asciiCode + 1
                    Next
                End If

            End If

        Catch ex As Exception
            Log.WriteMessage(" Chart.SetChartLablelsText - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        'Write end information Log
        Log.WriteMessage(" Chart.SetChartLablelsText- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    Public Overridable Sub SetChartDataLabelFontSize(ByRef chartObj As Microsoft.Office.Interop.PowerPoint.Chart)
    End Sub
    ''' <summary>
    ''' Chart Maximum Scale
    ''' </summary>
    ''' <param name="ppSlide"></param>
    ''' <remarks></remarks>
    Public Shared Function GetChartAxesMaximumScale(ByRef ppSlide As Microsoft.Office.Interop.PowerPoint.Slide) As Integer
        ' Polled election slides use the sum of weighted responses when ToggleToWeightedGraph is
        ' empty or "True". Other polled slides use the slide's response count, and unpolled slides
        ' use ten per option. A tag that Convert.ToBoolean cannot read throws, and the method
        ' returns 0.
        Dim ChartAxesMaximumScale As Integer

        Try
            Log.WriteMessage(" Chart.GetAxesMaximumScale - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Check if slide is polled
            If SlideObject.IsPolledSlide(ppSlide) Then
                'Check the Slide is electionslide.
                If ElectionSlideManager.IsElectionSlide(ppSlide) Then
                    'Get value for maximumscale for electionslide
                    If String.IsNullOrEmpty(ppSlide.Tags("ToggleToWeightedGraph")) = True OrElse Convert.ToBoolean(ppSlide.Tags("ToggleToWeightedGraph")) = True Then
                        ' Example: weighted counts of 3, 5 and 2 sum to 10, which becomes the axis
                        ' maximum.
                        ChartAxesMaximumScale = weightedArrayOfResponsesFromKeyPads.Sum()
                        Return ChartAxesMaximumScale
                    End If

                End If
                'Get the total response count for the slide
                ChartAxesMaximumScale = GetResponseCountBySlideID(ppSlide.SlideID)
            Else
                'Get maximumscaleof keypad
                ChartAxesMaximumScale = (GetOptionCountInteger(ppSlide)) * 10
            End If
        Catch ex As Exception
            Log.WriteMessage("Chart.GetAxesMaximumScale - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Return (0)
        Finally
            Log.WriteMessage(" Chart.GetAxesMaximumScale - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' Return the Value of ChartAxesMaximumScale
        Return ChartAxesMaximumScale
    End Function

    ''' <summary>
    ''' Set Chart Axes Maxscale value
    ''' </summary>
    ''' <param name="ppSlide"></param>
    ''' <remarks></remarks>
    Public Sub SetChartAxesMaxScaleValue(ByRef ppSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        ' Only slides with a "Q&A_Charts" shape are touched: the axis maximum is reapplied, the
        ' chart is refreshed so the new scale shows, and the shape is made visible.
        Dim shapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim chartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Try
            Log.WriteMessage(" Chart.SetChartAxesMaxScaleValue - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If ChartHelper.HasShape(ppSlide, "Q&A_Charts") Then
                shapeObject = ChartHelper.GetShapeObject(ppSlide, "Q&A_Charts")
                chartObject = shapeObject.Chart
                SetChartAutoScaling(chartObject, ppSlide)
                chartObject.Refresh()
                shapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoCTrue
            End If

        Catch ex As Exception
            Log.WriteMessage("Chart.SetChartAxesMaxScaleValue - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" Chart.SetChartAxesMaxScaleValue - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Runs even when no chart shape was found; both variables start as Nothing for that
            ' case.
            ReleaseObject(chartObject)
            ReleaseObject(shapeObject)
        End Try
    End Sub
End Class
End Namespace
