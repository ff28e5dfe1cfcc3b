' Builds, resets and fills the "DataFilteringChart" horizontal bar chart on a polling slide
' through PowerPoint and Excel interop. DrawChart prepares the chart shape (hidden, sized,
' aligned, coloured) and writes default values into the embedded worksheet only while the slide is
' unpolled; ResetChartData writes those defaults every time. DrawGraph and UpdateChart tally the
' audience responses and write counts or percentages into column B and into the text-box data
' labels. The slide tags "SlideID", "IsPolled" and "FilteredByAnswerID" link the methods: the
' update methods tag the slide IsPolled = "Yes", and that makes a later DrawChart keep the
' existing data. Each method hides the chart shape while it changes it, logs errors instead of
' rethrowing them, and releases its COM objects in Finally.
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Excel = Microsoft.Office.Interop.Excel

Public Partial Class DataFilteringHorizontalChart
    Inherits HorizontalChart

#Region "Methods"

#Region "Create Chart"

    ''' <summary>
    ''' This function add "DataFilteringChart" Chart component to the Polling slide on the basis of PollingScreenSettings table in Settings database 
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="optionsCountInteger"></param>
    ''' <param name="answerTextString"></param>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal optionsCountInteger As Integer, ByVal answerTextString As String(), ByVal showGraph As Boolean)
        ' The outer Try exists so that an exception escaping the inner Finally (for example from a
        ' release call) is still logged as Exception2, and so that the End log line is always
        ' written.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim chartShapeObject As PowerPoint.Shape = Nothing
            Dim chart As PowerPoint.Chart = Nothing
            Dim xlBook As Excel.Workbook = Nothing
            Dim xlSheet As Excel.Worksheet = Nothing
            ' Ten label slots (indices 0 to 9) that SetChartDefaultDataValues fills and
            ' AddTextBoxDataLabels reads, so a slide with more than ten options cannot get a label
            ' for each option.
            Dim defaultValueArray(9) As String
            ''Traverse through the chart components to find the chart shape on the Polling results slide

            Dim chartShapeNameString As String = String.Empty

            Try
                'if no Data filtering settings in database insert
                ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))

                chartShapeNameString = ChartHelper.GetChartShapeNameFromSlide(powerpointSlideObject)

                ' The shared DefaultAnswerBulletFormat setting is replaced in place: "Numeric"
                ' becomes 3 and "Alpha" becomes 1, compared case-insensitively. Any other value is
                ' left unchanged, so later calls find the numeric form and skip both branches.
                If CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                    CommonVariableDeclaration.DefaultAnswerBulletFormat = 3
                ElseIf CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                    CommonVariableDeclaration.DefaultAnswerBulletFormat = 1
                End If

                ''Traverse through the chart components to find the chart shape
                chartShapeObject = powerpointSlideObject.Shapes(chartShapeNameString)
                ' Looking the shape up by the name ChartHelper returns means a missing shape
                ' throws here, and the inner Catch logs it before any sizing or data work starts.
                chart = chartShapeObject.Chart

                ''Set the visibility of shape to false to avoid flickering effect
                chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

                'Update chart/plotarea dimensions
                UpdateChartDimensions(powerpointSlideObject, chart)

                ' Sizing runs before alignment, and the plot area is resized last, so the plot
                ' area is fitted to the chart shape's final size and position.
                SetChartShapeDefaultProperties(chartShapeObject)

                'align chart with text
                AlignChartShapeWithTextShape(powerpointSlideObject)

                'update plot area dimensions
                UpdateChartPlotAreaDimensions(powerpointSlideObject, chart)
                Dim isPolled As Boolean = False

                ' The helper's answer is combined with the slide's own "IsPolled" tag below, and
                ' default data is written only when both say the slide has no results.
                isPolled = ChartHelper.IsDataFilteringSlidePolled(powerpointSlideObject)

                ' When a slide is being converted, the embedded worksheet is opened and every
                ' cell's contents are cleared, so values from the earlier chart cannot appear in
                ' the new one.
                If CommonVariableDeclaration.isConvertingSlide Then
                    ChartHelper.SetWorkSheetObject(chart, xlBook, xlSheet, False)
                    'Added to clear previous backup data
                    xlSheet.Cells.ClearContents()
                End If


                ' Defaults are written only when the tag reads "No" and the helper also reports no
                ' poll. A slide tagged "Yes" by DrawGraph or UpdateChart keeps its results when it
                ' is redrawn.
                If powerpointSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) AndAlso isPolled = False Then
                    ChartHelper.SetWorkSheetObject(chart, xlBook, xlSheet, False)
                    ' The worksheet must be opened first because SetChartDefaultDataValues writes
                    ' both into xlSheet and into defaultValueArray, and the next calls consume
                    ' that array.
                    SetChartDefaultDataValues(xlSheet, defaultValueArray, optionsCountInteger)
                    SetChartAutoScaling(chart, CommonVariableDeclaration.PowerPointCurrentSlideObject)
                    ' Old label text boxes are deleted before new ones are added, so repeated
                    ' draws do not stack duplicate labels.
                    ChartHelper.DeleteTextBoxDataLabels(powerpointSlideObject)
                    ChartHelper.AddTextBoxDataLabels(powerpointSlideObject, defaultValueArray, optionsCountInteger, False)
                    ' The range covers column B from row 1 to one row per option. For example, 4
                    ' options give "=Sheet1!$B$1:$B$5": row 1 plus rows 2 to 5.
                    chart.SetSourceData(String.Format("=Sheet1!$B$1:$B${0}", optionsCountInteger + 1), Type.Missing)
                    chart.Refresh()
                End If
                'Update Color 
                ChartHelper.ChangeChartColors(powerpointSlideObject.Tags("SlideID"), chart, chart.ChartType)
                PowerPointWrapper.GetPowerPointApplicationObject()

                'added this line to avoid shape selection getting lost during drawchart process
                chartShapeObject.Name = "DataFilteringChart"
                'showing chart showtype after drawing for flickering issue
                chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                ' Labels are shown only after the chart is visible again, and the final Refresh
                ' redraws the chart with its new data and colours.
                ChartHelper.ShowTextBoxDataLabels(powerpointSlideObject)
                chart.Refresh()
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.DrawChart - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Finally
                ' The shape and chart are always released, even when drawing failed part-way. The
                ' workbook is closed only if SetWorkSheetObject opened one, and a failure to close
                ' is logged separately so the remaining releases still run.
                Common_Functions.ReleaseObject(chartShapeObject)
                Common_Functions.ReleaseObject(chart)

                If xlBook IsNot Nothing Then
                    Try
                        xlBook.Close()
                    Catch exc As Exception
                        CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.DrawChart - Finally - Exception1: " & exc.Message & "         Details: " & exc.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                    End Try
                End If

                Common_Functions.ReleaseObject(xlSheet)
                Common_Functions.ReleaseObject(xlBook)
                Common_Functions.ReleaseObject(defaultValueArray)
            End Try
        Catch ex2 As Exception
            ' Reached only when the inner Finally itself throws, because the inner Catch already
            ' handles errors from the drawing steps.
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.DrawChart - Exception2: " & ex2.Message & "         Details: " & ex2.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

#End Region

#Region "Reset Chart"

    ''' <summary>
    ''' This function Reset "DataFilteringChart" Chart data to default
    ''' </summary>
    ''' <param name="slideObject"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ResetChartData(ByRef slideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString As String())
        ' Unlike DrawChart, this path writes the defaults whatever the "IsPolled" tag says. It
        ' does not resize or recolour the chart and does not change the tag.
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim chart As PowerPoint.Chart = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlSheet As Excel.Worksheet = Nothing
        Dim defaultValueArray(9) As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            'set visibility of shape to false to avoid flickering while resetting chart
            chartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(slideObject)
            chart = chartShapeObject.Chart
            ' The shape is hidden before the data is rewritten and shown again only after the
            ' first Refresh, so the partly updated chart is not seen.
            chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            ' Opens the chart's embedded workbook into xlBook/xlSheet. This must come first
            ' because the next line writes defaults into xlSheet.
            ChartHelper.SetWorkSheetObject(chart, xlBook, xlSheet, False)

            SetChartDefaultDataValues(xlSheet, defaultValueArray, optionCountInteger)
            ' Existing label text boxes are removed before new ones are built from
            ' defaultValueArray, so the option count can shrink without leaving stale labels.
            ChartHelper.DeleteTextBoxDataLabels(slideObject)
            ChartHelper.AddTextBoxDataLabels(slideObject, defaultValueArray, optionCountInteger, False)
            ' Same column-B range as DrawChart; 3 options give "=Sheet1!$B$1:$B$4".
            chart.SetSourceData(String.Format("=Sheet1!$B$1:$B${0}", optionCountInteger + 1), Type.Missing)
            chart.Refresh()
            chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            chart.Refresh()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.ResetChartData - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(chartShapeObject)
            Common_Functions.ReleaseObject(chart)

            If xlBook IsNot Nothing Then
                Try
                    xlBook.Close()
                Catch exc As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.ResetChartData - Finally - Exception1: " & exc.Message & "         Details: " & exc.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                End Try
            End If

            Common_Functions.ReleaseObject(xlSheet)
            Common_Functions.ReleaseObject(xlBook)
            Common_Functions.ReleaseObject(defaultValueArray)
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


#End Region

#Region "Update Chart"
    ''' <summary>
    '''   Updates chart
    ''' </summary>
    ''' <param name="powerpointSlideObject">The presentation slide for which to update the chart</param>
    ''' <param name="answersOptionsTextArray">The array containing several answers/option text</param>
    ''' <param name="responseArray">The array containing the response of the audience </param>
    ''' <param name="isPolled">Boolean value. True if the slide is polled </param>
    Public Overrides Sub DrawGraph(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef AnswersOptionsTextArray() As String, ByRef ResponseArray() As Integer, ByVal isPolled As Boolean)
        ' Tallies ResponseArray per answer ID and writes each answer's count or percentage to the
        ' worksheet and the labels. Only a chart of type xlCylinderBarClustered is filled; any
        ' other type skips straight to the redraw and tagging steps.
        Dim percentage As Double = 0
        Dim answerID As Integer = 0
        Dim answer As Integer = 0
        ' Eleven counters (indices 0 to 10) indexed directly by answer ID. A response value above
        ' 10 throws, and the outer Catch then ends the update.
        Dim response_No_Array(10) As Integer
        Dim xlChart As PowerPoint.Chart = Nothing
        Dim voteCount As Integer = 0
        Dim presentationSettingsDataTableName As String = String.Empty
        Dim viewAsString As String = String.Empty
        ' ResponseArray.Length counts element 0, which the tally loop skips, so the number of
        ' votes is voteCount - 1. An array of length 1 therefore means zero votes.
        voteCount = ResponseArray.Length

        Dim presentationSettingsDataTable As DataTable = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlSheet As Excel.Worksheet = Nothing
        Dim defaultValueArray(9) As String
        Dim answerShapeObject As PowerPoint.Shape = Nothing
        Dim chartShapeObject As PowerPoint.Shape = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.DrawGraph - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' The settings table name is the presentation's "PresentationID" custom property plus
            ' a fixed suffix, so it is looked up per presentation in the shared GlobalDataSet.
            presentationSettingsDataTableName = CStr(powerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value) & "_PresentationSettingsDataTable"
            Common_Functions.FetchDataTableFromGlobalDataSet(presentationSettingsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsDataTableName))

            If Not presentationSettingsDataTable Is Nothing Then
                Dim decimalPlaces As Integer = CInt(presentationSettingsDataTable.Rows(0)("PercentageDecimalPlaces"))
            End If

            'hiding the datafilteringchart before showing the results so macro will read the file correctly
            If Not powerpointSlideObject.Shapes("DataFilteringChart") Is Nothing Then
                ' The chart is hidden before its data changes and shown again near the end of the
                ' method.
                powerpointSlideObject.Shapes("DataFilteringChart").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            End If
            chartShapeObject = powerpointSlideObject.Shapes("DataFilteringChart")
            xlChart = chartShapeObject.Chart

            ' Tally example: ResponseArray = {x, 2, 1, 2} leaves response_No_Array(1) = 1 and
            ' response_No_Array(2) = 2, with voteCount - 1 = 3 votes.
            For answer = 1 To voteCount - 1
                response_No_Array(ResponseArray(answer)) += 1
            Next

            'if no Data filtering settings in database insert
            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))
            ' "0" stands for the Number view and "%" for every other view. The string is compared
            ' only as a switch below.
            If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                viewAsString = "0"
            Else
                viewAsString = "%"
            End If

            ' "Q&A_answers" is the text shape that shows the option text next to the bars.
            answerShapeObject = powerpointSlideObject.Shapes("Q&A_answers")
            'checking for the chart type ..
            If xlChart.ChartType = Microsoft.Office.Core.XlChartType.xlCylinderBarClustered Then
                ' Tracks the highest whole-number percentage among the answers. A non-zero value
                ' triggers the plot-area width change after the loop.
                Dim counter As Integer = 0
                ' A single point in series 1 means the chart is filtered to one answer, whose ID
                ' comes from the slide's "FilteredByAnswerID" tag.
                If xlChart.SeriesCollection(1).Points.Count = 1 Then
                    Dim filteredAnswerID As Integer = powerpointSlideObject.Tags("FilteredByAnswerID")
                    ' Answer IDs start at 1 and the text array starts at 0. A tag of 3 shows
                    ' AnswersOptionsTextArray(2).
                    answerShapeObject.TextFrame.TextRange.Text = AnswersOptionsTextArray(filteredAnswerID - 1)
                    ' Zero votes give 0 rather than a division by zero. Otherwise, with 5 votes of
                    ' which 2 are for the filtered ID, the Number view writes 2 and the percent
                    ' view writes 40.
                    If (voteCount - 1) = 0 Then
                        percentage = 0
                    ElseIf viewAsString = "0" Then
                        percentage = response_No_Array(filteredAnswerID)
                    Else
                        percentage = response_No_Array(filteredAnswerID) / (voteCount - 1) * 100
                    End If
                    If viewAsString = "0" Then
                        xlSheet.Cells(2, 2) = percentage
                        defaultValueArray(1) = CStr(percentage)
                    Else
                        ' In the percent view both the cell and the label get the raw percentage
                        ' with "%" appended, with no rounding applied here.
                        xlSheet.Cells(2, 2) = CStr(percentage) & "%"
                        defaultValueArray(1) = CStr(percentage) & "%"
                    End If
                    ' The filtered chart reads A1:B3, a header row plus data rows, while the value
                    ' is written to cell B2.
                    xlChart.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", 3), Type.Missing)
                    ' The plot area is set to 90% of the answer shape's width; a 400-point-wide
                    ' answer shape gives 360.
                    xlChart.PlotArea.Width = answerShapeObject.Width - (0.1 * answerShapeObject.Width)
                Else
                    ' The answer shape is cleared and hidden while its text is rebuilt, one option
                    ' per paragraph joined with vbCr.
                    answerShapeObject.TextFrame.TextRange.Text = ""
                    answerShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    For answer = 0 To AnswersOptionsTextArray.Length - 1
                        answerShapeObject.TextFrame.TextRange.Text = answerShapeObject.TextFrame.TextRange.Text & AnswersOptionsTextArray(answer) & vbCr
                    Next
                    ' TrimEnd removes the trailing vbCr added after the last option, so no empty
                    ' paragraph is left at the end.
                    answerShapeObject.TextFrame.TextRange.Text = answerShapeObject.TextFrame.TextRange.Text.TrimEnd
                    ChartHelper.MultilineAlignment(answerShapeObject)
                    Common_Functions.HideShowSlideResults(chartShapeObject)
                    ' Rows are filled bottom-up. With 4 options, ID 1 goes to row 5, ID 2 to row
                    ' 4, ID 3 to row 3 and ID 4 to row 2.
                    Dim rowIndex As Integer = AnswersOptionsTextArray.Length + 1

                    percentage = 1
                    answerID = 1
                    For row_counter As Integer = 2 To AnswersOptionsTextArray.Length + 1
                        If (voteCount - 1) = 0 Then
                            percentage = 0
                        ElseIf viewAsString = "0" Then
                            percentage = response_No_Array(answerID)
                        Else
                            percentage = response_No_Array(answerID) / (voteCount - 1) * 100
                        End If
                        If viewAsString = "0" Then
                            xlSheet.Cells(rowIndex, 2) = percentage
                            ' The label index follows the row, rowIndex - 1. With 4 options, ID 1
                            ' goes to slot 4 and ID 4 to slot 1, leaving slot 0 unused.
                            defaultValueArray(rowIndex - 1) = CStr(percentage)
                        Else
                            xlSheet.Cells(rowIndex, 2) = CStr(percentage) & "%"
                            defaultValueArray(rowIndex - 1) = CStr(percentage) & "%"
                        End If
                        ' The ratio is computed as a Double and stored in an Integer, so it is
                        ' rounded. With zero votes the ratio is 0/0 (NaN), the comparison is
                        ' False, and counter stays 0.
                        If (counter < (response_No_Array(answerID) / (voteCount - 1)) * 100) Then
                            counter = (response_No_Array(answerID) / (voteCount - 1)) * 100
                        End If
                        rowIndex -= 1
                        answerID += 1
                    Next
                    ChartHelper.UpdateTextBoxLabels(powerpointSlideObject, defaultValueArray)
                    ' The range spans columns A and B from the header row to the last option row;
                    ' 4 options give "=Sheet1!$A$1:$B$5".
                    xlChart.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", AnswersOptionsTextArray.Length + 1), Type.Missing)

                    ' The plot-area width is changed only when at least one answer has a non-zero
                    ' percentage.
                    If counter <> 0 Then
                        xlChart.PlotArea.Width = answerShapeObject.Width - (0.1 * answerShapeObject.Width)
                    End If
                    xlChart.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", AnswersOptionsTextArray.Length + 1), Type.Missing)
                End If

            End If

            ' A 1x1 text box is added off the slide at (-10, -10), hidden and deleted at once, so
            ' the slide's set of shapes ends unchanged.
            Dim temp As PowerPoint.Shape = powerpointSlideObject.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, -10, -10, 1, 1)
            temp.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            temp.Delete()

            powerpointSlideObject.Shapes("DataFilteringChart").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            'refresh part
            Try
                ' The chart is nudged down one point and back, a net move of zero. A failure here
                ' is caught locally so the IsPolled tag below is still set.
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(1)
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(-1)
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" DatafilteringChart.DrawGraph - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            End Try

            If isPolled Then
                ' Tags.Add sets or replaces the tag. Once the slide reads "Yes", DrawChart no
                ' longer overwrites its data with defaults.
                powerpointSlideObject.Tags.Add("IsPolled", "Yes")
            End If
            powerpointSlideObject.Shapes("DataFilteringChart").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
        Catch ex1 As Exception
            CommonVariableDeclaration.Log.WriteMessage(" DatafilteringChart.DrawGraph - Exception1: " & ex1.Message & "         Details: " & ex1.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' The workbook is closed only if one was opened, and a close failure is logged without
            ' stopping the releases that follow.
            If xlBook IsNot Nothing Then
                Try
                    xlBook.Close()
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" DatafilteringChart.DrawGraph - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                End Try
            End If

            Common_Functions.ReleaseObject(xlSheet)
            Common_Functions.ReleaseObject(xlBook)
            Common_Functions.ReleaseObject(xlChart)

            Common_Functions.ReleaseObject(chartShapeObject)
            Common_Functions.ReleaseObject(answerShapeObject)
            Common_Functions.ReleaseObject(defaultValueArray)
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.DrawGraph - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Works like DrawGraph but opens the embedded worksheet itself, has no chart-type check,
    ''' formats percentage labels through ChartHelper, and uses the ShowResults setting to decide
    ''' whether labels and chart are visible.
    ''' </summary>
    Public Overrides Sub UpdateChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef answersOptionsTextArray() As String, ByRef responseArray() As Integer, ByVal isPolled As Boolean)
        Dim percentage As Double = 0
        Dim answerID As Integer = 0
        Dim answer As Integer = 0
        Dim response_No_Array(10) As Integer
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim xlChart As PowerPoint.Chart = Nothing
        Dim voteCount As Integer = 0
        Dim presentationSettingsDataTableName As String = String.Empty
        voteCount = responseArray.Length
        Dim presentationSettingsDataTable As DataTable = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlSheet As Excel.Worksheet = Nothing
        Dim defaultValueArray(9) As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.UpdateChart - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            presentationSettingsDataTableName = CStr(powerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value) & "_PresentationSettingsDataTable"
            Common_Functions.FetchDataTableFromGlobalDataSet(presentationSettingsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsDataTableName))
            If Not presentationSettingsDataTable Is Nothing Then
                Dim decimalPlaces As Integer = CInt(presentationSettingsDataTable.Rows(0)("PercentageDecimalPlaces"))
            End If

            chartShapeObject = powerpointSlideObject.Shapes("DataFilteringChart")
            xlChart = chartShapeObject.Chart

            'setting the chart shape visibility to false
            chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            ' The worksheet must be open before the cell writes below. Both ranges written later
            ' start at Sheet1!$A$1.
            ChartHelper.SetWorkSheetObject(xlChart, xlBook, xlSheet, False)


            ' Same tally as DrawGraph: element 0 is skipped and each response value is used as an
            ' answer ID from 0 to 10.
            For answer = 1 To voteCount - 1
                response_No_Array(responseArray(answer)) += 1
            Next


            'if no Data filtering settings in database insert
            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))

            Dim answerShapeObject As PowerPoint.Shape
            answerShapeObject = powerpointSlideObject.Shapes("Q&A_answers")
            'checking for the chart type ...
            Dim counter As Integer = 0

            ' A single point means the chart is filtered to the answer in "FilteredByAnswerID";
            ' only that answer's value is written to B2.
            If xlChart.SeriesCollection(1).Points.Count = 1 Then
                Dim filteredAnswerID As Integer = powerpointSlideObject.Tags("FilteredByAnswerID")

                answerShapeObject.TextFrame.TextRange.Text = answersOptionsTextArray(filteredAnswerID - 1)

                If (voteCount - 1) = 0 Then
                    percentage = 0
                ElseIf CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    percentage = response_No_Array(filteredAnswerID)
                Else
                    percentage = response_No_Array(filteredAnswerID) / (voteCount - 1) * 100
                End If

                If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    xlSheet.Cells(2, 2) = percentage
                    defaultValueArray(1) = CStr(percentage)
                Else
                    xlSheet.Cells(2, 2) = CStr(percentage) & "%"

                    ' The cell gets the raw percentage with "%", while the label text comes from
                    ' ChartHelper's decimal-place formatting, so the two may differ in precision.
                    defaultValueArray(1) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentage)
                End If

                xlChart.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", 3), Type.Missing)
                xlChart.PlotArea.Width = answerShapeObject.Width - (0.1 * answerShapeObject.Width)
            Else

                answerShapeObject.TextFrame.TextRange.Text = ""
                answerShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                For answer = 0 To answersOptionsTextArray.Length - 1
                    answerShapeObject.TextFrame.TextRange.Text = answerShapeObject.TextFrame.TextRange.Text & answersOptionsTextArray(answer) & vbCr
                Next
                answerShapeObject.TextFrame.TextRange.Text = answerShapeObject.TextFrame.TextRange.Text.TrimEnd

                ChartHelper.MultilineAlignment(answerShapeObject)
                ' The answer text is made visible again once alignment is done.
                answerShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue

                ' Cells are written bottom-up as in DrawGraph: with 3 options, ID 1 goes to row 4
                ' and ID 3 to row 2.
                Dim rowIndex As Integer = answersOptionsTextArray.Length + 1

                percentage = 1
                answerID = 1

                For row_counter As Integer = 2 To answersOptionsTextArray.Length + 1
                    If (voteCount - 1) = 0 Then
                        percentage = 0
                    ElseIf CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                        percentage = response_No_Array(answerID)
                    Else
                        percentage = response_No_Array(answerID) / (voteCount - 1) * 100
                    End If

                    If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                        xlSheet.Cells(rowIndex, 2) = percentage
                        ' Labels are indexed by row_counter - 2, so they stay in answer order (ID
                        ' 1 in slot 0) while the cells run in reverse.
                        defaultValueArray(row_counter - 2) = CStr(percentage)
                    Else
                        xlSheet.Cells(rowIndex, 2) = CStr(percentage) & "%"
                        defaultValueArray(row_counter - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentage)
                    End If
                    If (counter < (response_No_Array(answerID) / (voteCount - 1)) * 100) Then
                        counter = (response_No_Array(answerID) / (voteCount - 1)) * 100
                    End If
                    rowIndex -= 1
                    answerID += 1
                Next


                Dim powerpointApplication As PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject()
                Dim slideSettingstableName As String = String.Empty
                Dim settingValue As String = String.Empty
                presentationSettingsDataTableName = CStr(powerpointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value) & "_PresentationSettingsDataTable"
                ' Slide-level settings live in a second per-presentation table with the same
                ' PresentationID prefix.
                slideSettingstableName = CStr(powerpointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value) & "_SlideSettingsDataTable"

                ' A "ShowResults" row for the current slide in the slide settings table takes
                ' priority. Without one, the presentation-wide ShowResults value from row 0 is
                ' used. The lookup keys on the shared current-slide object, not on the slide
                ' parameter.
                If CommonVariableDeclaration.GlobalDataSet.Tables(slideSettingstableName).Select("slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID").ToString & "' and SettingName='ShowResults'").Length > 0 Then
                    settingValue = CommonVariableDeclaration.GlobalDataSet.Tables(slideSettingstableName).Select("slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID").ToString & "' and SettingName='ShowResults'")(0)("SettingValue").ToString
                Else
                    settingValue = CStr(CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsDataTableName).Rows(0)("ShowResults"))
                End If
                ' An empty setting matches neither branch, so the labels are not updated and the
                ' chart stays hidden from the start of the method.
                If Not String.IsNullOrEmpty(settingValue) Then
                    If settingValue.Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                        CommonVariableDeclaration.showDataLabels = False
                        ChartHelper.UpdateTextBoxLabels(powerpointSlideObject, defaultValueArray)
                        chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        ' When results are not to be shown, the labels are still written, but with
                        ' showDataLabels set to False. The chart is hidden, and focus is handed
                        ' back to the running slide show window.
                        powerpointApplication.ActivePresentation.SlideShowWindow.Activate()

                    Else
                        CommonVariableDeclaration.showDataLabels = True
                        ChartHelper.UpdateTextBoxLabels(powerpointSlideObject, defaultValueArray)
                        chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    End If

                End If

                ' The same A-to-B range is applied twice, with no statement between the two calls.
                xlChart.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", answersOptionsTextArray.Length + 1), Type.Missing)

                xlChart.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", answersOptionsTextArray.Length + 1), Type.Missing)

            End If

            ' A throwaway text box is added off the slide and deleted at once, so the slide's set
            ' of shapes ends unchanged.
            Dim temp As PowerPoint.Shape = powerpointSlideObject.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, -10, -10, 1, 1)
            temp.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            temp.Delete()
            'refresh part for Data filtering chart
            Try
                ' A net-zero vertical nudge of the chart. Failures are logged here so the IsPolled
                ' tagging still runs.
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(1)
                powerpointSlideObject.Shapes("DataFilteringChart").IncrementTop(-1)
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.UpdateChart - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            End Try
            If isPolled Then
                ' Marks the slide as polled so that a later DrawChart keeps these results instead
                ' of writing defaults.
                powerpointSlideObject.Tags.Add("IsPolled", "Yes")
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.UpdateChart - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' The workbook opened by SetWorkSheetObject is closed before the COM references are
            ' released; a close failure is only logged.
            If xlBook IsNot Nothing Then
                Try
                    xlBook.Close()
                Catch exc As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.UpdateChart - Finally - Exception1: " & exc.Message & "         Details: " & exc.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                End Try
            End If
            Common_Functions.ReleaseObject(xlChart)
            Common_Functions.ReleaseObject(chartShapeObject)
            Common_Functions.ReleaseObject(xlSheet)
            Common_Functions.ReleaseObject(xlBook)
            Common_Functions.ReleaseObject(defaultValueArray)
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringHorizontalChart.UpdateChart - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

#End Region


#End Region

End Class
