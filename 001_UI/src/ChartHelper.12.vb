' Updates and resets the chart on a polling slide in PowerPoint by writing values into the chart's
' embedded Excel worksheet and pointing the chart's source data at the written cells. Slide tags
' such as SlideName, IsPolled, ChartType and SlideID decide which shape is touched and which fill
' routine runs. The shape-lookup helpers map a slide name to a fixed shape name and are used by
' the data and reset methods. Those methods open the worksheet through SetWorkSheetObject, write
' cells, set the source range and refresh, then close the workbook and release the COM objects in
' Finally. Errors are logged rather than thrown, so callers see Nothing, a default name or an
' unchanged chart on failure.
#Region " Namespaces "
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports UI.EzvoteChart
Imports System.Data
Imports System.Drawing
Imports System.Reflection
Imports System.Security.Permissions
#End Region

Partial Module ChartHelper

    ''' <summary>
    ''' This function will set the new values for the chart object
    ''' </summary>
    ''' <param name="powerpointSlideObject">PowerPoint Slide Object</param>
    ''' <param name="optionsCountInteger">Contains Integer Value of Options</param>
    ''' <remarks></remarks>
    Sub SetNewChartObjectDataValues(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal optionsCountInteger As Integer)
        Dim chartExcelWorkSheetObject As Excel.Worksheet = Nothing
        Dim chartExcelWorkBookObject As Excel.Workbook = Nothing
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim powerpointChartObject As PowerPoint.Chart = Nothing
        ' An upper bound of 9 gives ten slots. valuesArray is handed to the fill routines as it
        ' is, and answerArray is replaced by GetAnswerTextArray in the vertical branches.
        Dim answerArray(9) As String
        Dim valuesArray(9) As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.SetNewChartObjectDataValues- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' If the slide name matches none of the names mapped there, the shape is Nothing, the
            ' next line throws, and the Catch below logs it without touching the chart.
            chartShapeObject = GetChartShapeObjectFromSlide(powerpointSlideObject)
            powerpointChartObject = chartShapeObject.Chart

            ' Every later write goes to chartExcelWorkSheetObject, so this call must leave the
            ' worksheet and workbook set. The Finally closes the workbook only when it is not
            ' Nothing.
            SetWorkSheetObject(powerpointChartObject, chartExcelWorkBookObject, chartExcelWorkSheetObject, False)
            ' Only the value "yes", compared ignoring case, selects live results. Any other value
            ' falls to the default-value branch.
            If (powerpointSlideObject.Tags.Item("IsPolled").ToString.Equals("yes", StringComparison.CurrentCultureIgnoreCase)) Then
                ' Zeroing first means that any slots past the eleven copied below are left at 0.
                ' Array.Copy needs at least 11 elements in both arrays or it throws.
                Array.Clear(ResponseForGraphIntegerArray, 0, ResponseForGraphIntegerArray.Length)
                Array.Copy(ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, 11)
                ' A horizontal chart reads only column B. With optionsCountInteger = 4 the range
                ' is =Sheet1!$B$1:$B$5, which is the header row plus four option rows.
                If (powerpointSlideObject.Tags.Item("ChartType").ToString.Equals("horizontal", StringComparison.CurrentCultureIgnoreCase)) Then
                    SetChartDataValues(chartExcelWorkSheetObject, valuesArray, optionsCountInteger)
                    powerpointChartObject.SetSourceData(String.Format("=Sheet1!$B$1:$B${0}", optionsCountInteger + 1), Missing.Value)
                Else
                    ' A vertical chart also uses column A for the answer text, so the range spans
                    ' A1:B(n+1). For example, with 4 options the range is A1:B5.
                    answerArray = GetAnswerTextArray(powerpointSlideObject, optionsCountInteger, 0)
                    SetVerticalChartDataValues(chartExcelWorkSheetObject, valuesArray, optionsCountInteger, answerArray)
                    powerpointChartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCountInteger + 1), Missing.Value)
                End If
            Else
                If (powerpointSlideObject.Tags.Item("ChartType").ToString.Equals("horizontal", StringComparison.CurrentCultureIgnoreCase)) Then
                    SetChartDefaultValues(chartExcelWorkSheetObject, valuesArray, optionsCountInteger)
                    powerpointChartObject.SetSourceData(String.Format("=Sheet1!$B$1:$B${0}", optionsCountInteger + 1), Missing.Value)
                Else
                    answerArray = GetAnswerTextArray(powerpointSlideObject, optionsCountInteger, 0)
                    ' The SlideName tag is passed through so the default routine can choose values
                    ' that suit the slide kind.
                    SetChartDefaultDataValuesWithAnswerText(chartExcelWorkSheetObject, powerpointSlideObject.Tags.Item("SlideName"), answerArray, optionsCountInteger)
                    powerpointChartObject.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCountInteger + 1), Missing.Value)
                End If
            End If
            ' Refresh redraws the chart from the range that was just set.
            powerpointChartObject.Refresh()
        Catch ex As Exception
            ' Errors from this method are logged under the label SetDatavaluesToChartObject, not
            ' under the method's own name.
            CommonVariableDeclaration.Log.WriteMessage("ChartHelper.SetDatavaluesToChartObject - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' The cleanup has its own Try so that a failed Close or release is logged instead of
            ' escaping the Finally. The workbook is closed before its worksheet and workbook
            ' references are released.
            Try
                ReleaseObject(chartShapeObject)
                ReleaseObject(powerpointChartObject)
                If chartExcelWorkBookObject IsNot Nothing Then
                    chartExcelWorkBookObject.Close()
                End If
                ReleaseObject(chartExcelWorkSheetObject)
                ReleaseObject(chartExcelWorkBookObject)
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage("ChartHelper.SetDatavaluesToChartObject - Finally - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
        End Try
        ' The End entry is written even after an error, because the Catch above swallows the
        ' exception.
        CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.SetNewChartObjectDataValues- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Function will return the Chart Shape Object
    ''' </summary>
    ''' <param name="powerpointSlideObject">Contains the slide object</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetChartShapeObjectFromSlide(ByRef powerpointSlideObject As PowerPoint.Slide) As PowerPoint.Shape
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Try
            CommonVariableDeclaration.Log.DoLogging(" ChartHelper.GetChartShapeObjectFromSlide - Start: ")
            ' Four names share Q&A_Charts. Of those, MultiVoteSlide is the only one compared
            ' case-sensitively; every other comparison ignores case.
            Dim slideNameString As String = powerpointSlideObject.Tags.Item("SlideName").ToString()
            If slideNameString.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) OrElse slideNameString.Equals("MultiVoteSlide") OrElse slideNameString.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ' Shapes(name) throws when no shape has that name. That exception is caught below,
                ' and Nothing is returned.
                chartShapeObject = powerpointSlideObject.Shapes("Q&A_Charts")
            ElseIf slideNameString.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                chartShapeObject = powerpointSlideObject.Shapes("DataFilteringChart")
            ElseIf slideNameString.Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                chartShapeObject = powerpointSlideObject.Shapes("ComparingResponsesChart")
            ElseIf slideNameString.Equals("TeamScoring_Slide", StringComparison.CurrentCultureIgnoreCase) Then
                chartShapeObject = powerpointSlideObject.Shapes("TeamScoreChart")
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("Chart.GetChartShapeObjectFromSlide - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.DoLogging(" ChartHelper.GetChartShapeObjectFromSlide - End: ")
        End Try
        Return chartShapeObject
    End Function

    ''' <summary>
    ''' Function will return the Chart Shape name
    ''' </summary>
    ''' <param name="powerpointSlideObject">Contains the slide object</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()> _
    Function GetChartShapeNameFromSlide(ByRef powerpointSlideObject As PowerPoint.Slide) As String
        Dim slideNameString As String
        Try
            CommonVariableDeclaration.Log.DoLogging(" ChartHelper.GetChartShapeNameFromSlide - Start: ")
            ' Only DataSlicingSlide and ComparingResponsesSlide get their own chart names. Every
            ' other name, including TeamScoring_Slide, which GetChartShapeObjectFromSlide maps to
            ' TeamScoreChart, yields Q&A_Charts.
            slideNameString = powerpointSlideObject.Tags.Item("SlideName").ToString()
            If (slideNameString.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                CommonVariableDeclaration.Log.DoLogging(" ChartHelper.GetChartShapeNameFromSlide - End 1: ")
                Return "DataFilteringChart"
            Else
                If (slideNameString.Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                    CommonVariableDeclaration.Log.DoLogging(" ChartHelper.GetChartShapeNameFromSlide - End 2: ")
                    Return "ComparingResponsesChart"
                Else
                    CommonVariableDeclaration.Log.DoLogging(" ChartHelper.GetChartShapeNameFromSlide - End 3: ")
                    Return "Q&A_Charts"
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("ChartHelper.GetChartShapeObjectFromSlide - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Return "Q&A_Charts"
        Finally
            ' The Finally runs after each Return, so End 4 is logged after End 1, 2 or 3 as well.
            CommonVariableDeclaration.Log.DoLogging(" ChartHelper.GetChartShapeNameFromSlide - End 4: ")
        End Try
    End Function

    ''' <summary>
    ''' This function will return the answer text shape name from the slide
    ''' </summary>
    ''' <param name="powerpointSlideObject">Current slide object</param>
    ''' <returns>status in string format</returns>
    ''' <remarks></remarks>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()> _
    Public Function GetAnswerTextShapeName(ByRef powerpointSlideObject As PowerPoint.Slide) As String
        Dim slideNameString As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.GetAnswerTextShapeName - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The result is always one of two names. ComparingResponsesSlide gives
            ' ComparingResponsesAnswerText, and every other name, a DataSlicingSlide or an
            ' exception gives Q&A_answers.
            slideNameString = powerpointSlideObject.Tags.Item("SlideName")
            If (slideNameString.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.GetAnswerTextShapeName - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Return "Q&A_answers"
            Else
                If (slideNameString.Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                    CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.GetAnswerTextShapeName - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    Return "ComparingResponsesAnswerText"
                Else
                    CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.GetAnswerTextShapeName - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    Return "Q&A_answers"
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("ChartHelper.GetAnswerTextShapeName - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.GetAnswerTextShapeName - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return "Q&A_answers"
    End Function

    ''' <summary>
    ''' This function will return answer text shape object from the slide
    ''' </summary>
    ''' <param name="ppSlideObj">Current slide object</param>
    ''' <returns>answerTextShapeObj</returns>
    ''' <remarks></remarks>
    Public Function GetAnswerTextShapeObj(ByRef ppSlideObj As PowerPoint.Slide) As PowerPoint.Shape
        Dim answerTextShapeObj As PowerPoint.Shape = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.GetAnswerTextShapeObj - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' If the named shape is absent, Shapes() throws and Nothing is returned, so callers
            ' must check for Nothing before using the shape.
            answerTextShapeObj = ppSlideObj.Shapes(GetAnswerTextShapeName(ppSlideObj))
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("ChartHelper.GetAnswerTextShapeObj - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            answerTextShapeObj = Nothing
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.GetAnswerTextShapeObj - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return answerTextShapeObj
    End Function
    ''' <summary>
    ''' This void method will align the answer text if the text is multiline
    ''' </summary>
    ''' <param name="AnswerTextShapeObject"></param>
    ''' <remarks></remarks>
    Public Sub MultilineAlignment(ByVal AnswerTextShapeObject As PowerPoint.Shape)
        Try

            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.MultilineAlignment - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            Dim i As Integer
            Dim j As Integer
            ' The scan starts at 1, so a shape whose paragraphs all fit on one line keeps
            ' MaximumLines at 1 and nothing is changed.
            Dim MaximumLines As Integer = 1
            With AnswerTextShapeObject.TextFrame.TextRange
                For i = 1 To .Paragraphs().Count
                    j = AnswerTextShapeObject.TextFrame.TextRange.Paragraphs(i).Lines.Count
                    If j > MaximumLines Then MaximumLines = j
                Next
                ' Spacing is adjusted only when the tallest paragraph has exactly two lines. A
                ' paragraph of three or more lines disables the adjustment entirely.
                If MaximumLines = 2 Then
                    For i = 1 To AnswerTextShapeObject.TextFrame.TextRange.Paragraphs().Count
                        j = AnswerTextShapeObject.TextFrame.TextRange.Paragraphs(i).Lines.Count
                        If j < 2 Then
                            ' With LineRuleAfter on, SpaceAfter is measured in lines rather than
                            ' points. For paragraphs of 1, 2 and 1 lines, paragraphs 1 and 3 each
                            ' get one line of space after, which evens out the rows. An empty
                            ' paragraph with 0 lines gets 2.
                            AnswerTextShapeObject.TextFrame.TextRange.Paragraphs(i).ParagraphFormat.LineRuleAfter = MsoTriState.msoTrue
                            AnswerTextShapeObject.TextFrame.TextRange.Paragraphs(i).ParagraphFormat.SpaceAfter = MaximumLines - j
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.MultilineAlignment  - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.MultilineAlignment - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Returns the slide's results display to its starting state. The slide name selects one
    ''' branch, and each kind of slide is cleared in its own way before the chart is refreshed and
    ''' shown.
    ''' </summary>
    Public Sub ResetChart(ByRef PowerpointSlideObject As PowerPoint.Slide)
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim percent As Double
        Dim rows As Integer
        ' chartsManager is only created and then released in the Finally. No branch below calls
        ' it.
        Dim chartsManager As New ChartsManager
        Dim answertextshapeobject As PowerPoint.Shape = Nothing
        Dim answerArray(10) As String
        Dim presentationTableNameString As String = String.Empty
        Dim select_qry As String = String.Empty
        Dim optionCount As Integer
        Dim SlideID As String = String.Empty
        Dim sPercentageDecimalPlaces As String = String.Empty
        Dim powerpointChartObject As PowerPoint.Chart = Nothing
        Dim slideSettingsDataTable As DataTable = Nothing
        Dim chartExcelWorkBookObject As Excel.Workbook = Nothing
        Dim chartExcelWorkSheetObject As Excel.Worksheet = Nothing
        Dim powerPointApp As PowerPoint.Application
        Dim objChart As EzvoteChart.Chart

        Try
            CommonVariableDeclaration.Log.WriteMessage("ChartHelper.ResetChart - Start", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Both table names are built from the PresentationID custom document property. SlideID
            ' holds the name of the presentation settings table, not a slide id.
            presentationTableNameString = powerPointApp.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            SlideID = powerPointApp.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            objChart = Nothing

            Common_Functions.FetchDataTableFromGlobalDataSet(slideSettingsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(presentationTableNameString))
            If PowerpointSlideObject.Tags.Item("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                chartShapeObject = PowerpointSlideObject.Shapes("DataFilteringChart")
                powerpointChartObject = chartShapeObject.Chart
                SetWorkSheetObject(powerpointChartObject, chartExcelWorkBookObject, chartExcelWorkSheetObject, False)
                ' The reset shows an even split. With 4 points, percent is 25 and B2 to B5 each
                ' get "25%". With 3 points, each cell gets CStr(33.333...) followed by "%". With
                ' zero points the loop never runs.
                rows = powerpointChartObject.SeriesCollection(1).Points.Count()
                percent = (100 / rows)
                For iRowCounter = 2 To rows + 1
                    chartExcelWorkSheetObject.Cells(iRowCounter, 2) = CStr(percent) & "%"
                Next
                ' The plot area is resized only when the chart type equals HORIZONTAL_CHART.
                If powerpointChartObject.ChartType = HORIZONTAL_CHART Then
                    objChart = ChartFactory.GetChartObject(PowerpointSlideObject.Tags.Item("ChartType"))
                    objChart.UpdateChartPlotAreaDimensions(PowerpointSlideObject, powerpointChartObject)
                    ReleaseObject(objChart)
                End If
                powerpointChartObject.SeriesCollection(1).datalabels.font.size = 18
            ElseIf PowerpointSlideObject.Tags.Item("SlideName").Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                chartShapeObject = PowerpointSlideObject.Shapes("ComparingResponsesChart")
                powerpointChartObject = chartShapeObject.Chart
                SetWorkSheetObject(powerpointChartObject, chartExcelWorkBookObject, chartExcelWorkSheetObject, False)
                ' Here columns B and C are both filled with the same even split, row by row, so
                ' both compared series start out equal.
                Dim noOfRows As Integer = powerpointChartObject.SeriesCollection(1).Points.Count()
                percent = (100 / noOfRows)
                For i = 2 To noOfRows + 1
                    chartExcelWorkSheetObject.Cells(i, 2) = CStr(percent) & "%"
                    chartExcelWorkSheetObject.Cells(i, 3) = CStr(percent) & "%"
                Next
                objChart = ChartFactory.GetChartObject(PowerpointSlideObject.Tags.Item("ChartType"))
                objChart.UpdateChartPlotAreaDimensions(PowerpointSlideObject, powerpointChartObject)
                ReleaseObject(objChart)
            ElseIf (Common_Functions.GetSlideName(PowerpointSlideObject)).Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                PowerpointSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text = String.Empty
                PowerpointSlideObject.Shapes("Q&A_answers").Visible = MsoTriState.msoFalse
                If PowerpointSlideObject.Shapes("TextingBox2") IsNot Nothing Then
                    PowerpointSlideObject.Shapes("TextingBox2").TextFrame.TextRange.Text = String.Empty
                    PowerpointSlideObject.Shapes("TextingBox2").Visible = MsoTriState.msoFalse
                End If
            ElseIf (Common_Functions.GetSlideName(PowerpointSlideObject).Equals("FastestResponder_Slide", StringComparison.CurrentCultureIgnoreCase)) Then
                Dim obj As New FastestResponderSlide
                ' Fastest-responder slides have no chart data here. Their results table is reset
                ' through FastestResponderSlide using the slide's id.
                obj.ResetFasterResponderTable(PowerpointSlideObject.SlideID, True)
            ElseIf (Common_Functions.GetSlideName(PowerpointSlideObject).Equals("TeamScoring_Slide", StringComparison.CurrentCultureIgnoreCase)) Then
                Dim teamRowCount As Integer = 0
                chartShapeObject = GetChartShapeObjectFromSlide(PowerpointSlideObject)
                powerpointChartObject = chartShapeObject.Chart
                SetWorkSheetObject(powerpointChartObject, chartExcelWorkBookObject, chartExcelWorkSheetObject, False)
                Try
                    ' TeamsLeaderBoard minus 1 sets the last row to zero. For example, a value of
                    ' 5 gives 4, so rows 2 to 4 get 0. If the read fails, the whole sheet is
                    ' cleared and the count stays 0, so the loop below does nothing.
                    teamRowCount = (CommonVariableDeclaration.GlobalDataSet.Tables(SlideID).Rows(0).Item("TeamsLeaderBoard") - 1)
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.ResetChart - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    chartExcelWorkSheetObject.Cells.ClearContents()
                End Try

                For i = 2 To teamRowCount
                    chartExcelWorkSheetObject.Cells(i, 2) = 0
                Next
                powerpointChartObject.Refresh()
            ElseIf Common_Functions.GetSlideName(PowerpointSlideObject).Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) OrElse ElectionSlideManager.IsElectionSlide(PowerpointSlideObject) Then
                Dim objClearResponses As New ClearResponses
                objClearResponses.ClearSlideScores(PowerpointSlideObject)
                objClearResponses.ResetSlideObjects(PowerpointSlideObject)
            Else
                ' A slide-level PercentageDecimalPlaces row in the slide settings table takes
                ' priority. Without one, the presentation-wide value from row 0 of the
                ' presentation settings table is used.
                select_qry = String.Format("slideID='{0}'", PowerpointSlideObject.Tags.Item("SlideID")) + " and SettingName='PercentageDecimalPlaces'"
                If (slideSettingsDataTable.Select(select_qry).Length > 0) Then
                    sPercentageDecimalPlaces = slideSettingsDataTable.Select(select_qry)(0).Item("SettingValue")
                Else
                    sPercentageDecimalPlaces = CommonVariableDeclaration.GlobalDataSet.Tables(SlideID).Rows(0).Item("PercentageDecimalPlaces")
                End If
                answertextshapeobject = PowerpointSlideObject.Shapes("Q&A_answers")
                optionCount = GetOptionCountInteger(PowerpointSlideObject)
                chartShapeObject = GetChartShapeObjectFromSlide(PowerpointSlideObject)
                chartShapeObject.Chart.Select()

                powerpointChartObject = chartShapeObject.Chart
                SetWorkSheetObject(powerpointChartObject, chartExcelWorkBookObject, chartExcelWorkSheetObject, False)
                answerArray = GetAnswerTextArray(PowerpointSlideObject, optionCount, 0)
                ' The whole sheet is wiped so that no cells from a larger earlier option count
                ' survive before the defaults are written.
                chartExcelWorkSheetObject.Cells.ClearContents()
                percent = (100 / optionCount)
                ' The chart setting for this slide id is checked before ChartFactory picks the
                ' chart object from the slide's chart type.
                CheckForChartSetting(PowerpointSlideObject.Tags.Item("SlideID"))
                objChart = ChartFactory.GetChartObject(GetChartType(PowerpointSlideObject))
                Dim valuesArray(10) As String
                ' valuesArray has eleven empty slots. The chart object fills the sheet with
                ' defaults for optionCount options, with answerArray supplying the labels.
                objChart.SetChartDefaultDataValues(chartExcelWorkSheetObject, Common_Functions.GetSlideName(PowerpointSlideObject), optionCount, valuesArray, answerArray)
                ' The order matters: data is written first, then the chart and plot area are
                ' sized, then the chart is aligned with the answer text shape, and only then is
                ' the source range set for optionCount rows.
                objChart.UpdateChartDimensions(PowerpointSlideObject, powerpointChartObject)
                objChart.UpdateChartPlotAreaDimensions(PowerpointSlideObject, powerpointChartObject)
                objChart.AlignChartShapeWithTextShape(PowerpointSlideObject)
                objChart.SetChartSourceData(powerpointChartObject, optionCount)
                powerpointChartObject.Refresh()
                ' Decimal places for the data labels are applied for every chart type except
                ' clustered 3-D bar and clustered cylinder bar.
                If powerpointChartObject.ChartType <> XlChartType.xl3DBarClustered AndAlso powerpointChartObject.ChartType <> XlChartType.xlCylinderBarClustered Then
                    SetDataLabelDecimalPlace(powerpointChartObject, optionCount, CommonVariableDeclaration.DefaultVotesView, 1, Nothing)
                End If

            End If

            ' Each branch ends here, so the chart is refreshed again and its shape is made visible
            ' whatever kind of slide was reset.
            powerpointChartObject.Refresh()
            chartShapeObject.Visible = MsoTriState.msoTrue
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.ResetChart - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Try
                ' As in the data method, the workbook is closed before the worksheet, workbook,
                ' chart, shape and helper references are released. Any failure in this cleanup is
                ' only logged.
                If chartExcelWorkBookObject IsNot Nothing Then
                    chartExcelWorkBookObject.Close()
                End If
                ReleaseObject(chartExcelWorkSheetObject)
                ReleaseObject(chartExcelWorkBookObject)
                ReleaseObject(powerpointChartObject)
                ReleaseObject(chartShapeObject)
                ReleaseObject(chartsManager)
                ReleaseObject(answertextshapeobject)
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.ResetChart - Finally -Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
        End Try
        CommonVariableDeclaration.Log.WriteMessage("ChartHelper.ResetChart - End", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

End Module
