Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Interop.Graph
Imports System.Runtime.InteropServices
Imports DraneTo

''' <summary>
''' Overrides the base chart's drawing, reset, conversion and update hooks for the
''' comparing-responses slide, whose chart shape is named ComparingResponsesChart and whose answer
''' text box is named ComparingResponsesAnswerText.
''' </summary>
Public Class ComparingResponseVerticalChart
    Inherits EzvoteChart.Chart

    ''' <summary>
    ''' Percentage base used by UpdateChartObject for both questions when the slide's
    ''' IgnoreSingleVoters tag is "True". UpdateChart sets it to the number of compared-by responses
    ''' left after keeping only keypads that answered both questions. If either response list is
    ''' empty it is not touched, so it keeps the value from an earlier call, or zero on a fresh
    ''' instance.
    ''' </summary>
    Dim responsesCount As Integer
    ''' <summary>
    ''' Refreshed from PowerPointWrapper at the start of UpdateChart and UpdateChartObject and used
    ''' to reach the active presentation; the other methods work on the slide they are given.
    ''' </summary>
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application = Nothing
    ''' <summary>
    ''' False until ConvertChart runs; from then on UpdateChartObject skips
    ''' Common_Functions.HideShowSlideResults. No member of this class sets it back to False, so the
    ''' effect lasts for the life of the instance.
    ''' </summary>
    Private isComparisonChartConverted As Boolean = False


#Region "Chart Functions"

    ''' <summary>
    ''' Creates the chart in a fixed order: paste the template, size and hide it, set chart type and
    ''' look, rebuild the answer text box, seed worksheet data only when the slide is not yet
    ''' polled, then format labels, refresh, show both shapes, recolor and tag the slide. The option
    ''' count used throughout is answerTextString.Length. Any exception stops the sequence at that
    ''' step, and the Catch only logs it.
    ''' </summary>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal optionsCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)
        Dim tempInteger As Integer
        Dim PowerPointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim PowerPointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim PowerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim excelWorkbookObject As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim excelWorkSheetObject As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        ' Ten slots, indexes 0 to 9; SetChartDefaultDataValues writes indexes 1 through the option
        ' count, so these arrays hold at most nine options.
        Dim comparingResponsesDataLabelValuesArray1(9) As String 'As the primary Excel Worksheet, first column is always equals to the number of options in that slide.
        Dim comparingResponsesDataLabelValuesArray2(9) As String 'As the primary Excel Worksheet, first column is always equals to the number of options in that slide.

        Try

            Log.WriteMessage(" ComparingResponseVerticalChart.DrawChart- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The name lookup two lines below needs a shape named ComparingResponsesChart on the
            ' slide once this copy has run; if it is missing, Shapes(...) raises and the rest of
            ' DrawChart is skipped.
            ChartHelper.CopyPasteHiddenChartToSlide(powerpointSlideObject)
            ChartHelper.CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))
            PowerPointChartShapeObject = powerpointSlideObject.Shapes("ComparingResponsesChart")
            ' Applies the fixed 550 by 300 point size at left 150, top 175 before the chart is
            ' hidden and reshaped.
            SetChartShapeDefaultProperties(PowerPointChartShapeObject)
            PowerpointChartObject = PowerPointChartShapeObject.Chart
            ' Hide the chart whiel populating values
            PowerPointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            ' Sets chart type and layout; SetChartGeneralProperties runs after it, so its element
            ' and axis settings are applied on top of the chosen layout.
            UpdateChartDimensions(powerpointSlideObject, PowerpointChartObject)

            ' The text shape passed here is still Nothing; this class's override reads only the
            ' chart and its axes.
            SetChartGeneralProperties(PowerpointChartObject, PowerPointChartShapeObject, PowerPointTextShapeObject)

            ' Removes the answer text box left by an earlier draw, so a redraw or ConvertChart
            ' does not add a second shape with the same name.
            If (ChartHelper.HasShape(powerpointSlideObject, "ComparingResponsesAnswerText")) Then
                powerpointSlideObject.Shapes("ComparingResponsesAnswerText").Delete()
            End If
            ' New answer text box at fixed coordinates, kept hidden like the chart until both are
            ' shown together at the end.
            PowerPointTextShapeObject = powerpointSlideObject.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, Left:=30, Top:=126, Width:=540, Height:=356.375)
            PowerPointTextShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            PowerPointTextShapeObject.Name = "ComparingResponsesAnswerText"

            If CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                PowerPointTextShapeObject.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod
            Else
                PowerPointTextShapeObject.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod
            End If
            ' This assignment comes after the format check, so the answer list always ends up with
            ' upper-case letter bullets (A., B., ...), the same letters UpdateChartObject writes
            ' as axis labels when the label type is neither Full Text nor Numeric.
            PowerPointTextShapeObject.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod

            'Setting the answer options for the comparing response slide on the shape.
            For tempInteger = 0 To answerTextString.Length - 1
                ' Each answer is followed by Chr(13), PowerPoint's paragraph break, so every
                ' answer becomes its own bulleted paragraph; with three answers the text ends in a
                ' break after the third, leaving an empty last paragraph before
                ' DeleteBlankAnswerOptions is called.
                PowerPointTextShapeObject.TextFrame.TextRange.Text = PowerPointTextShapeObject.TextFrame.TextRange.Text & answerTextString(tempInteger) & Chr(13)
            Next
            DeleteBlankAnswerOptions(PowerPointTextShapeObject)

            ' A slide whose IsPolled tag is anything other than "No" keeps its existing worksheet
            ' values, so drawing does not overwrite them; ConvertChart refreshes such slides
            ' through UpdateChart after drawing.
            If powerpointSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                'Setting the Worksheet Object which is needed to set the answer choices and the Text Box for the data labels.
                ChartHelper.SetWorkSheetObject(PowerpointChartObject, excelWorkbookObject, excelWorkSheetObject)

                'Setting the answer options in the chart's Excel worksheet.
                ChartHelper.SetAnswerTextToWorksheetForVerticalChart(excelWorkSheetObject, answerTextString.Length, answerTextString)

                'Setting the default data value "0" (zero) so that when the presentation is opened, and chart is not polled, there won't be any error in the chart.
                SetChartDefaultDataValues(PowerpointChartObject, excelWorkSheetObject, comparingResponsesDataLabelValuesArray1, comparingResponsesDataLabelValuesArray2, answerTextString.Length)

            End If

            ' Label decimal places follow the global DefaultVotesView, which UpdateChartObject
            ' switches to "Number" when it is asked for raw counts.
            ChartHelper.SetDataLabelDecimalPlace(PowerpointChartObject, answerTextString.Length, CommonVariableDeclaration.DefaultVotesView)
            ChartHelper.HideTextBoxDataLabels(powerpointSlideObject)
            ' Refresh comes before the shapes are made visible, so they appear only after the
            ' chart has been redrawn with its data.
            PowerpointChartObject.Refresh()
            'Next line sets the chart visibility to true
            PowerPointTextShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            ' Both shapes stay hidden if any earlier step raised, because only this success path
            ' makes them visible again.
            PowerPointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            ' Recoloring follows the type set in UpdateChartDimensions and receives that type
            ' converted to text, together with the slide's SlideID tag.
            ChartHelper.ChangeChartColors(powerpointSlideObject.Tags("SlideID"), PowerpointChartObject, (CType(PowerpointChartObject.ChartType, String)))
            ' Tags.Add replaces any earlier value under this name. RemoveChart looks for "bars" in
            ' this tag with a case-sensitive Contains, so a slide tagged ComparingResponseVertical
            ' does not trigger ChartHelper.RemoveBars.
            powerpointSlideObject.Tags.Add("ChartType", "ComparingResponseVertical")
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponseVerticalChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(PowerpointChartObject)
            ReleaseObject(PowerPointChartShapeObject)
            ReleaseObject(PowerPointTextShapeObject)
            ' Close sits in its own Try so that a failing Close still lets the remaining releases
            ' and the end log run.
            If excelWorkbookObject IsNot Nothing Then
                Try
                    excelWorkbookObject.Close()
                Catch ex As Exception
                    Log.WriteMessage(" ComparingResponseVerticalChart.DrawChart - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
            End If
            ReleaseObject(excelWorkSheetObject)
            ReleaseObject(excelWorkbookObject)
            ReleaseObject(comparingResponsesDataLabelValuesArray1)
            ReleaseObject(comparingResponsesDataLabelValuesArray2)
            Log.WriteMessage(" ComparingResponseVerticalChart.DrawChart- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites answer labels and equal default shares into the existing chart's worksheet without
    ''' recreating any shape. Unlike DrawChart it does not check IsPolled, so calling it on a polled
    ''' slide replaces its results with the default values. The chart is reached through
    ''' ChartHelper.GetChartShapeObjectFromSlide rather than by name, and the answer text box is
    ''' neither rebuilt nor shown.
    ''' </summary>
    Public Overrides Sub ResetChartData(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Dim PowerPointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim PowerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim excelWorkbookObject As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim excelWorkSheetObject As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim comparingResponsesDataLabelValuesArray1(9) As String  'As the primary Excel Worksheet, first column is always equals to the number of options in that slide.
        Dim comparingResponsesDataLabelValuesArray2(9) As String 'As the primary Excel Worksheet, first column is always equals to the number of options in that slide.
        Try
            Log.WriteMessage(" ComparingResponseVerticalChart.ResetChartData- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            PowerPointChartShapeObject = ChartHelper.GetChartShapeObjectFromSlide(slideObject)

            PowerpointChartObject = PowerPointChartShapeObject.Chart
            ' Hide the chart whiel populating values
            PowerPointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            'Setting the Worksheet Object which is needed to set the answer choices and the Text Box for the data labels.
            ChartHelper.SetWorkSheetObject(PowerpointChartObject, excelWorkbookObject, excelWorkSheetObject)

            'Setting the answer options in the chart's Excel worksheet.
            ChartHelper.SetAnswerTextToWorksheetForVerticalChart(excelWorkSheetObject, answerTextString.Length, answerTextString)

            'Setting the default data value "0" (zero) so that when the presentation is opened, and chart is not polled, there won't be any error in the chart.
            SetChartDefaultDataValues(PowerpointChartObject, excelWorkSheetObject, comparingResponsesDataLabelValuesArray1, comparingResponsesDataLabelValuesArray2, answerTextString.Length)

            ' Same closing sequence as DrawChart, minus the text box and recoloring: hide text-box
            ' labels, refresh, then show the chart shape, which stays hidden if an earlier step
            ' raised.
            ChartHelper.HideTextBoxDataLabels(slideObject)
            PowerpointChartObject.Refresh()
            PowerPointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            slideObject.Tags.Add("ChartType", "ComparingResponseVertical")
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponseHorizontalChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(PowerpointChartObject)
            ReleaseObject(PowerPointChartShapeObject)
            If excelWorkbookObject IsNot Nothing Then
                Try
                    excelWorkbookObject.Close()
                Catch ex As Exception
                    Log.WriteMessage(" ComparingResponseVerticalChart.ResetChartData - Finally -Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
            End If
            ReleaseObject(excelWorkSheetObject)
            ReleaseObject(excelWorkbookObject)
            ReleaseObject(comparingResponsesDataLabelValuesArray1)
            ReleaseObject(comparingResponsesDataLabelValuesArray2)
            Log.WriteMessage(" ComparingResponseVerticalChart.ResetChartData- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' Redraws the chart from the answers stored on the slide, in an order that matters. The flag
    ''' is set first, so the UpdateChartObject run triggered below skips HideShowSlideResults.
    ''' DrawChart then rebuilds the shapes and, for unpolled slides, the default data. Only after
    ''' that does UpdateChart rewrite polled results over the fresh chart.
    ''' </summary>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Dim comparingAnswerOptionsArray(9) As String 'As the primary Excel Worksheet, first column is always equals to the number of options in that slide.
        Dim AnswerOptionsTextArray() As String = Nothing
        Dim PowerPointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing

        Try

            Log.WriteMessage(" ComparingResponseVerticalChart.ConvertChart- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Set before anything else, so it takes effect even if the rest of the conversion
            ' fails.
            isComparisonChartConverted = True
            ' When a shape named ComparingResponsesChartRight exists it is hidden and the answer
            ' text box is shown; if the answer text box is missing at that point, the lookup
            ' raises and the redraw is skipped.
            PowerPointChartShapeObject = ChartHelper.GetShapeObject(powerpointSlideObject, "ComparingResponsesChartRight")
            If PowerPointChartShapeObject IsNot Nothing Then
                PowerPointChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                powerpointSlideObject.Shapes("ComparingResponsesAnswerText").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            End If

            ' Answers come from the slide itself, so their count is the option count DrawChart
            ' works with.
            AnswerOptionsTextArray = GetAnswersTextArray(powerpointSlideObject)

            ' DrawChart deletes and recreates ComparingResponsesAnswerText, so the visibility set
            ' above applies only to the old box; DrawChart shows the new one itself.
            DrawChart(powerpointSlideObject, AnswerOptionsTextArray.Length, AnswerOptionsTextArray, True)

            ' UpdateChart is called without numberFormat, so the rewritten values take the
            ' percentage path in UpdateChartObject.
            If powerpointSlideObject.Tags("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then

                'Update chart with the available values
                UpdateChart(powerpointSlideObject.SlideID)

            End If

        Catch ex As Exception
            Log.WriteMessage("ComparingResponseVerticalChart.ConvertChart - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(comparingAnswerOptionsArray)
            ReleaseObject(AnswerOptionsTextArray)
            Log.WriteMessage(" ComparingResponseVerticalChart.ConvertChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Removes only the overlays tied to this chart: bars when the ChartType tag mentions them, and
    ''' the text-box data labels in every case; the chart shape and the answer text box stay on the
    ''' slide.
    ''' </summary>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)

        Try
            Log.WriteMessage(" ComparingResponseVerticalChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' String.Contains is case-sensitive, so a tag holding "Bars" would not match.
            If powerpointSlideObject.Tags("ChartType").Contains("bars") Then
                ChartHelper.RemoveBars(powerpointSlideObject)
            End If
            ChartHelper.DeleteTextBoxDataLabels(powerpointSlideObject)

        Catch ex As Exception
            Log.WriteMessage("ComparingResponseVerticalChart.RemoveChart - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ' Outside the Try, so the end entry is logged even after an exception.
        Log.WriteMessage(" ComparingResponseVerticalChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Fills both value columns with equal shares so an unpolled chart has data to plot: with n
    ''' options each cell gets 100/n followed by "%", e.g. n = 4 gives "25%" in every cell of B2:C5.
    ''' The label arrays receive the same share at indexes 1 through n, formatted by
    ''' ChartHelper.GetDataLabelsDecimalPlacedValue. With n = 0, 100/0 is floating-point division
    ''' and yields infinity without raising, the loop does not run, and the source range shrinks to
    ''' A1:C1.
    ''' </summary>
    Public Overrides Sub SetChartDefaultDataValues(ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef datalabelValuesArray1() As String, ByRef datalabelValuesArray2() As String, ByVal optionsCountInteger As Integer)
        Dim percentValue As Double = 0.0
        Dim answerIndex As Integer = 0
        Try
            Log.WriteMessage(" ComparingResponseVerticalChart.SetChartDefaultDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            percentValue = 100 / optionsCountInteger
            ' Rows are walked from n+1 down to 2, the same bottom-up order UpdateChartObject uses;
            ' because every share is equal here, the order does not change the result.
            answerIndex = optionsCountInteger + 1

            ' Category order is set to not reversed here, while UpdateChartObject sets
            ' ReversePlotOrder to True, so the axis direction flips once real results are written.
            powerpointChartObject.Axes(Microsoft.Office.Interop.PowerPoint.XlAxisType.xlCategory, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary).ReversePlotOrder = False
            ' optionIndex - 1 maps the loop's 2..n+1 to label indexes 1..n.
            For optionIndex As Integer = 2 To optionsCountInteger + 1
                gWorkSheet.Cells(answerIndex, 2) = CType(percentValue, String) & "%"
                datalabelValuesArray1(optionIndex - 1) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentValue)
                gWorkSheet.Cells(answerIndex, 3) = CType(percentValue, String) & "%"
                datalabelValuesArray2(optionIndex - 1) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentValue)
                answerIndex = answerIndex - 1
            Next
            ' Worksheet source for n = 4 is =Sheet1!$A$1:$C$5, row 1 plus four option rows, with
            ' columns as series so B and C become the two compared series.
            powerpointChartObject.SetSourceData(String.Format("=Sheet1!$A$1:$C${0}", optionsCountInteger + 1), Microsoft.Office.Interop.PowerPoint.XlRowCol.xlColumns)
            powerpointChartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage("ComparingResponseHorizontalChart.SetChartDefaultValues - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseVerticalChart.SetChartDefaultDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Sets chart type and layout from ChartHelper.Draw2DChart: flat clustered columns when it
    ''' returns True, otherwise clustered cylinders with a fixed 3D view.
    ''' </summary>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart)
        Try
            Log.WriteMessage(" ComparingResponseVerticalChart.UpdateChartDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' there is no specific type for the Veritcal chart, but we will set the below only for the vertical chart not affecting the horizontal chart.
            ChartHelper.SetHorizontalChart(powerpointSlideObject)

            If (ChartHelper.Draw2DChart()) Then
                powerpointChartObject.ChartType = Microsoft.Office.Core.XlChartType.xlColumnClustered
                powerpointChartObject.ApplyLayout(2)
            Else
                Dim powerpointChartObjectLocal As Microsoft.Office.Interop.PowerPoint.Chart = powerpointChartObject
                ' 3D view: axes not forced to right angles, no rotation, 5 degrees of elevation
                ' and no perspective.
                powerpointChartObjectLocal.ChartType = Microsoft.Office.Core.XlChartType.xlCylinderColClustered
                powerpointChartObjectLocal.ApplyLayout(2)
                powerpointChartObjectLocal.RightAngleAxes = False
                powerpointChartObjectLocal.Rotation = 0
                powerpointChartObjectLocal.Elevation = 5
                powerpointChartObjectLocal.Perspective = 0
            End If

        Catch ex As Exception
            Log.WriteMessage(" comparingresponseVerticalChart.UpdateChartDimensions - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseVerticalChart.UpdateChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Fixes the value axis and strips chart decorations so only the columns and category labels
    ''' remain; the text shape parameter is not touched.
    ''' </summary>
    Public Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ByRef powerpointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape, ByRef powerpointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)
        Try
            Log.WriteMessage(" ComparingResponseVerticalChart.SetChartGeneralProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Setting the value axis to static value
            With powerpointChartObject.Axes(Microsoft.Office.Interop.PowerPoint.XlAxisType.xlValue, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary)
                ' The value axis maximum is pinned at 1 instead of following the data, so column
                ' heights are measured against the same top value on every redraw rather than
                ' rescaling to the largest value.
                .MaximumScaleIsAuto = False
                .MaximumScale = 1
            End With
            ' Setting chart and X Axis        
            With powerpointChartObject
                .SetElement(MsoChartElementType.msoElementChartTitleNone)
                .SetElement(MsoChartElementType.msoElementLegendNone)
                .ChartArea.ClearFormats()
                ' Gives each category's point its own color within the first chart group.
                .ChartGroups(1).VaryByCategories = True
                .SetElement(MsoChartElementType.msoElementPrimaryCategoryAxisTitleNone)
                .SetElement(MsoChartElementType.msoElementPrimaryValueAxisTitleNone)
                .SetElement(MsoChartElementType.msoElementPrimaryCategoryGridLinesNone)
                .SetElement(MsoChartElementType.msoElementPrimaryValueGridLinesNone)
                .SetElement(MsoChartElementType.msoElementChartFloorNone)

                .Refresh()

            End With


        Catch ex As Exception
            Log.WriteMessage(" ComparingResponseVerticalChart.SetChartGeneralProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseVerticalChart.SetChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Fixed size and position in points; DrawChart calls it right after the template is pasted,
    ''' while ResetChartData and UpdateChartObject keep whatever geometry the shape already has.
    ''' </summary>
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)
        Try
            Log.WriteMessage(" ComparingResponseVerticalChart.SetChartShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            With powerpointChartShapeObject
                .Width = 550
                .Height = 300
                .Left = 150
                .Top = 175
            End With
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponseVerticalChart.SetChartShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseVerticalChart.SetChartShapeDefaultProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Lays the chart out against the answer text box. It sets the text box's font size and top,
    ''' takes the chart height from chartHeight and copies the chart width from the text box. The
    ''' plot area starts at the chart's top, takes the full height and uses 90 percent of the
    ''' shape's width. chartHeight is an Object that is converted when assigned to the shape and
    ''' plot-area heights, so it must hold a number.
    ''' </summary>
    Public Sub FormatComparingResponseChart(ByRef powerPointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape, ByRef PowerPointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape, ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ByVal optionsCountInteger As Integer, ByVal fontSize As Single, ByVal chartHeight As Object, ByVal dataLabelFontSize As Integer, ByVal chartPlotAreaTop As Double, ByVal answerTextAreaTop As Single)
        Try
            Log.WriteMessage(" ComparingResponseVerticalChart.FormatComparingResponseChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            powerPointTextShapeObject.TextFrame.TextRange.Font.Size = fontSize
            powerPointTextShapeObject.Top = answerTextAreaTop
            PowerPointChartShapeObject.Height = chartHeight
            PowerPointChartShapeObject.Width = powerPointTextShapeObject.Width
            powerpointChartObject.PlotArea.Top = 0

            powerpointChartObject.PlotArea.Height = chartHeight
            ' 90 percent of the shape width, e.g. a 540 point wide shape gives 540 - 54 = 486
            ' points; UpdateChartObject uses the same formula.
            powerpointChartObject.PlotArea.Width = PowerPointChartShapeObject.Width - (0.1 * PowerPointChartShapeObject.Width)
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponseVerticalChart.FormatComparingResponseChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseVerticalChart.FormatComparingResponseChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Writes polled results into the chart worksheet and labels. Both count arrays are indexed by
    ''' answer number starting at 1, and slot 0 is never read. The comparing question's counts go to
    ''' column C and label array Q2, the compared-by question's to column B and Q1. Each value comes
    ''' from ChartHelper.GetPercentOrNumberDoubleValue given the count and the voter total, or is
    ''' the raw count when numberFormat is "0". Rows run bottom-up: with three answers, answer 1
    ''' lands in row 4, answer 2 in row 3 and answer 3 in row 2, and column A gets its labels in the
    ''' same order.
    ''' </summary>
    Private Sub UpdateChartObject(ByVal ComparingResponsesSlideID As Integer, ByRef AnswersOptionsTextArray() As String, _
                                    ByRef ResponsesForComparingQuestion() As Integer, ByRef ResponsesForComparedByQuestion() As Integer, _
                                    ByVal ComparingQuestionSlideIDString As String, ByVal ComparedByQuestionSlideIDString As String, Optional ByVal numberFormat As String = Nothing)

        Dim PowerPointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim PowerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim answersIndex As Integer
        Dim percentageResponseValue As Double
        Dim maxPercentValue As Integer
        Dim responseIndex As Integer
        Dim responseCount As Integer
        Dim optionIndex As Integer
        Dim ppSlideObjectLoc As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim PresentationID As String = String.Empty
        Dim excelWorkbookObject As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim excelWorkSheetObject As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        ' Eleven slots, indexes 0 to 10, filled at indexes 0 to n-1 in answer order rather than in
        ' the bottom-up worksheet order.
        Dim comparingResponsesDataLabelValuesArrayQ1(10) As String 'As the primary Excel Worksheet, first column is always equals to the number of options in that slide.
        Dim comparingResponsesDataLabelValuesArrayQ2(10) As String 'As the primary Excel Worksheet, first column is always equals to the number of options in that slide.
        Dim roundOffValue As Integer = 2
        Dim numberCurrentDataValue As String = String.Empty
        Dim publicFunctionObject As New PublicFunctions()
        Try
            Log.WriteMessage(" ComparingResponseVerticalChart.UpdateChartObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            'Find the slide.. works only in normal mode...not in thumbnail pane
            ppSlideObjectLoc = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(ComparingResponsesSlideID)
            ' The settings table name is the presentation's PresentationID custom property
            ' followed by "_PresentationSettingsDataTable"; when the global data set holds that
            ' table, the PercentageDecimalPlaces of its first row replaces the default of 2 in
            ' roundOffValue.
            PresentationID = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            ChartHelper.CheckForChartSetting(ppSlideObjectLoc.Tags("SlideID"))
            Dim ignoreSingleVoter As String = ppSlideObjectLoc.Tags("IgnoreSingleVoters")
            If CommonVariableDeclaration.GlobalDataSet.Tables(PresentationID) IsNot Nothing Then
                roundOffValue = CType(CommonVariableDeclaration.GlobalDataSet.Tables(PresentationID).Rows(0).Item("PercentageDecimalPlaces"), Integer)
            End If
            ' Unlike ResetChartData, this looks the chart shape up by its fixed name
            ' ComparingResponsesChart.
            PowerPointChartShapeObject = ppSlideObjectLoc.Shapes.Item("ComparingResponsesChart")
            PowerpointChartObject = PowerPointChartShapeObject.Chart

            ChartHelper.SetWorkSheetObject(PowerpointChartObject, excelWorkbookObject, excelWorkSheetObject)
            ' Clears every cell, including the row 1 headers; the loops below rewrite only columns
            ' A to C of rows 2 through n+1, so row 1 stays empty after an update.
            excelWorkSheetObject.Cells.ClearContents()

            answersIndex = 1
            percentageResponseValue = 0.0
            maxPercentValue = 0
            responseIndex = 1
            responseCount = 0
            numberCurrentDataValue = ""
            ' First data row for the bottom-up walk is n+1, e.g. 5 with four answers.
            responseIndex = AnswersOptionsTextArray.Length + 1
            publicFunctionObject = New PublicFunctions()

            '<CheckForMultipleResponseDevices :  Function which returns whether there are multiple voters >
            numberCurrentDataValue = publicFunctionObject.CheckForMultipleResponseDevices(ComparingQuestionSlideIDString)

            'Returns the number of responses from the keypads who have responded.
            If (ignoreSingleVoter.Equals("True", StringComparison.CurrentCultureIgnoreCase)) Then
                ' Device mode: both questions share the matched-keypad count UpdateChart left in
                ' responsesCount.
                responseCount = responsesCount
            Else
                ' Response mode: the base comes from the keypad responses for the comparing
                ' question, given the multiple-device result fetched just above.
                responseCount = publicFunctionObject.FindNumberOFResponsesFromKeypads(ComparingQuestionSlideIDString, numberCurrentDataValue)
            End If

            'Returns the number of responses from the keypads who have responded.
            If responseCount = 0 Then
                ' Raises the comparing question's base to at least 1, so a slide with no recorded
                ' responses is not divided by zero.
                responseCount = 1
            End If

            'Calculates the responses from the keypads who havee responded and keeps on jotting down these values
            For optionIndex = 2 To AnswersOptionsTextArray.Length + 1
                ' A numberFormat left as Nothing compares unequal to "0" under VB string rules, so
                ' only an explicit "0" selects raw counts.
                If Not numberFormat = "0" Then

                    percentageResponseValue = ChartHelper.GetPercentOrNumberDoubleValue(ResponsesForComparingQuestion(answersIndex), responseCount)

                    ' The same formatted value goes to the cell and to the label array, so the
                    ' text-box labels match the worksheet.
                    excelWorkSheetObject.Cells(responseIndex, 3) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentageResponseValue)
                    comparingResponsesDataLabelValuesArrayQ2(optionIndex - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentageResponseValue)

                Else
                    ' Raw-count path: cell formats are cleared on every pass so a count is not
                    ' displayed with a leftover percent format, and the count is written as text.
                    excelWorkSheetObject.Cells.ClearFormats()
                    percentageResponseValue = CType(ResponsesForComparingQuestion(answersIndex), Double)
                    excelWorkSheetObject.Cells(responseIndex, 3) = percentageResponseValue.ToString()
                    comparingResponsesDataLabelValuesArrayQ2(optionIndex - 2) = percentageResponseValue.ToString()
                End If
                answersIndex = answersIndex + 1
                responseIndex = responseIndex - 1

                ' CType rounds to the nearest integer with ties to even, so any value of 0.5 or
                ' less leaves maxPercentValue at 0; the value is used only to decide whether the
                ' plot width is reset.
                If (maxPercentValue < percentageResponseValue) Then
                    maxPercentValue = CType(percentageResponseValue, Integer)
                End If

            Next

            If Not numberFormat = "0" Then
                ChartHelper.SetDataLabelDecimalPlace(PowerpointChartObject, AnswersOptionsTextArray.Length, CommonVariableDeclaration.DefaultVotesView)
            Else
                ' Raw counts also switch the global DefaultVotesView to "Number", which later
                ' DrawChart calls then use for their label decimal places.
                CommonVariableDeclaration.DefaultVotesView = "Number"
                ChartHelper.SetDataLabelDecimalPlace(PowerpointChartObject, AnswersOptionsTextArray.Length, CommonVariableDeclaration.DefaultVotesView)
            End If

            ' Restarts the walk for the second question, with the same starting indexes and
            ' responseCount, while maxPercentValue carries over so it covers both questions.
            answersIndex = 1
            percentageResponseValue = 0.0
            responseIndex = 1
            responseCount = 0
            responseIndex = AnswersOptionsTextArray.Length + 1

            '<CheckForMultipleResponseDevices :  Function which returns whether there are multiple voters >
            numberCurrentDataValue = publicFunctionObject.CheckForMultipleResponseDevices(ComparedByQuestionSlideIDString)

            ' Same device-mode choice as above; in response mode the base now comes from the
            ' compared-by question.
            If (ignoreSingleVoter.Equals("True", StringComparison.CurrentCultureIgnoreCase)) Then
                responseCount = responsesCount
            Else
                responseCount = publicFunctionObject.FindNumberOFResponsesFromKeypads(ComparedByQuestionSlideIDString, numberCurrentDataValue)
            End If

            For optionIndex = 2 To AnswersOptionsTextArray.Length + 1
                If Not numberFormat = "0" Then

                    percentageResponseValue = ChartHelper.GetPercentOrNumberDoubleValue(ResponsesForComparedByQuestion(answersIndex), responseCount)
                    excelWorkSheetObject.Cells(responseIndex, 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentageResponseValue)
                    comparingResponsesDataLabelValuesArrayQ1(optionIndex - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentageResponseValue)

                Else
                    excelWorkSheetObject.Cells.ClearFormats()
                    percentageResponseValue = CType(ResponsesForComparedByQuestion(answersIndex), Double)
                    excelWorkSheetObject.Cells(responseIndex, 2) = percentageResponseValue.ToString()
                    comparingResponsesDataLabelValuesArrayQ1(optionIndex - 2) = percentageResponseValue.ToString()
                End If
                answersIndex = answersIndex + 1
                responseIndex = responseIndex - 1
                If (maxPercentValue < percentageResponseValue) Then
                    maxPercentValue = CType(percentageResponseValue, Integer)
                End If
            Next

            responseIndex = AnswersOptionsTextArray.Length + 1
            ' Category order is reversed here; SetChartDefaultDataValues sets it back to not
            ' reversed.
            PowerpointChartObject.Axes(Microsoft.Office.Interop.PowerPoint.XlAxisType.xlCategory, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary).ReversePlotOrder = True
            ' Column A labels follow DefaultXAxisLabelTypeString and DefaultAnswerBulletFormat:
            ' "Full Text" writes formatted answer text, "Numeric" writes 1, 2, 3 and so on, and
            ' anything else writes letters starting from A.
            If CommonVariableDeclaration.DefaultXAxisLabelTypeString.Equals("Full Text", StringComparison.CurrentCultureIgnoreCase) Then
                For answersIndex = 2 To AnswersOptionsTextArray.Length + 1
                    ' GetFormattedAnswerTextString formats each answer before it becomes the row's
                    ' category label; answer 1 still lands in row n+1.
                    excelWorkSheetObject.Cells(responseIndex, 1) = GetFormattedAnswerTextString(AnswersOptionsTextArray(answersIndex - 2))
                    responseIndex = responseIndex - 1
                Next

            Else
                'Else for numeric or alphabetic 
                If CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                    For answersIndex = 2 To AnswersOptionsTextArray.Length + 1
                        ' The leading apostrophe makes Excel store the number as text, so it
                        ' serves as a category label rather than a plotted value.
                        excelWorkSheetObject.Cells(responseIndex, 1) = "'" + (answersIndex - 1).ToString
                        responseIndex = responseIndex - 1
                    Next
                Else

                    ' Chr(65) is "A" and each row takes the next letter, so four answers give A in
                    ' row 5 down to D in row 2.
                    Dim answerOptionNumber As Integer = 65
                    For answersIndex = 2 To AnswersOptionsTextArray.Length + 1
                        excelWorkSheetObject.Cells(responseIndex, 1) = Chr(answerOptionNumber).ToString
                        answerOptionNumber = answerOptionNumber + 1
                        responseIndex = responseIndex - 1
                    Next
                End If
            End If

            ' adding this to update chart type to include Data Labels.
            PowerpointChartObject.SetSourceData(String.Format("=Sheet1!$A$1:$C${0}", AnswersOptionsTextArray.Length + 1), Microsoft.Office.Interop.PowerPoint.XlRowCol.xlColumns)
            showDataLabels = False
            ' Q1 carries the compared-by values and Q2 the comparing values, matching columns B
            ' and C.
            ChartHelper.UpdateTextBoxDataLabelsForComparisonSlide(ppSlideObjectLoc, comparingResponsesDataLabelValuesArrayQ1, comparingResponsesDataLabelValuesArrayQ2)
            ' The plot area width is reset to 90 percent of the shape only when at least one value
            ' rounded to 1 or more.
            If maxPercentValue <> 0 Then
                PowerpointChartObject.PlotArea.Width = PowerPointChartShapeObject.Width - (0.1 * PowerPointChartShapeObject.Width)
            End If

            ' Auto scaling is applied with the global current-slide object rather than the slide
            ' found by ID above.
            SetChartAutoScaling(PowerpointChartObject, CommonVariableDeclaration.PowerPointCurrentSlideObject)

            PowerpointChartObject.Refresh()

        Catch ex As Exception
            Log.WriteMessage("ComparingResponseVerticalChart.UpdateChart - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Try
                ' Runs in Finally, so the slide is tagged as polled even when the update stopped
                ' part-way; if the slide lookup failed, this line raises and the inner Catch logs
                ' it.
                ppSlideObjectLoc.Tags.Add("IsPolled", "Yes")
                ' Skipped once ConvertChart has run on this instance; see
                ' isComparisonChartConverted.
                If Not isComparisonChartConverted Then
                    Common_Functions.HideShowSlideResults(PowerPointChartShapeObject)
                End If

                ' A failing Close skips the shape step after it but not the releases below the
                ' inner Try.
                If excelWorkbookObject IsNot Nothing Then
                    excelWorkbookObject.Close()
                End If
                ppSlideObjectLoc.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()

            Catch ex As Exception
                Log.WriteMessage("ComparingResponseVerticalChart.UpdateChart - Finally - Exception2: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
            ReleaseObject(PowerPointChartShapeObject)
            ReleaseObject(PowerpointChartObject)
            ReleaseObject(publicFunctionObject)
            ReleaseObject(excelWorkSheetObject)
            ReleaseObject(excelWorkbookObject)
            ReleaseObject(ppSlideObjectLoc)
            Log.WriteMessage(" ComparingResponseVerticalChart.UpdateChartObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Gathers everything UpdateChartObject needs for one slide and then hands it over. It reads
    ''' the two question slide IDs from the slide's tags, builds the answer text array and tallies
    ''' answers per answer number for each question. The tally arrays have eleven slots, so answer
    ''' numbers 0 to 10 fit; a larger answer number raises IndexOutOfRangeException, and the Catch
    ''' ends the update without touching the chart.
    ''' </summary>
    Public Overrides Sub UpdateChart(ByVal slideId As Integer, Optional ByVal numberFormat As String = Nothing)
        Dim ComparingResponsesSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim ComparingQuestionSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim ComparedByQuestionSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim ComparingQuestionSlideIDString As String = String.Empty
        Dim ComparedByQuestionSlideIDString As String = String.Empty
        Dim responseSlide As New ResponseSlide
        Dim answerSlide As New Answer
        ' Scratch list of answer numbers, with slot 0 left unused, reused for both questions in
        ' turn.
        Dim responsesForComparingQuestion(0) As Integer
        ' Counts per answer number for the comparing question, passed to UpdateChartObject as
        ' ResponsesForComparingQuestion.
        Dim responsesForIgnoringSingleVoter(10) As Integer
        ' Counts per answer number for the compared-by question, passed as
        ' ResponsesForComparedByQuestion.
        Dim ignoreResponsesForComparedByQuestion(10) As Integer
        Dim answersIndex As Integer
        Dim AnswersOptionsTextArray(0) As String
        Dim keyPadSerialNumberComparedQ As String = String.Empty
        Dim keyPadSerialNumberComparingQ As String = String.Empty
        Dim resultStringInt32 As Integer = 0
        Dim comparingAnswerCount As Integer = 0
        Dim comparingOptionCount As Integer = 0
        Dim allRecords1 As IEnumerable(Of ResponseSlide) = Nothing

        Dim options1 As IEnumerable(Of Answer) = Nothing

        Dim options As List(Of Answer)
        Dim responses As List(Of ResponseSlide)

        Try

            Log.WriteMessage(" ComparingResponseVerticalChart.UpdateChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            'Find the slide.. works only in normal mode...not in thumbnail pane
            ComparingResponsesSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(slideId)

            ' The two questions are identified only by these tag values, which go as strings to
            ' the answer and response lookups.
            ComparingQuestionSlideIDString = ComparingResponsesSlide.Tags("ComparingQuestionSlideID")
            ComparedByQuestionSlideIDString = ComparingResponsesSlide.Tags("ComparedByQuestionSlideID")
            options = GetAnswerList(ComparingQuestionSlideIDString, PowerPointWrapper.GetActivePresentationID)
            If options IsNot Nothing And options.Count > 0 Then
                options1 = options

                comparingOptionCount = options1.Count


            End If

            options = Nothing
            ' options1 keeps the comparing list unless this second list is non-empty, in which
            ' case the compared-by answers replace it.
            options = GetAnswerList(ComparedByQuestionSlideIDString, PowerPointWrapper.GetActivePresentationID)
            If options IsNot Nothing And options.Count > 0 Then
                options1 = options

                resultStringInt32 = options1.Count

            End If

            ' The array size is the larger of the two counts, but the texts come from options1
            ' only: with four comparing answers and three compared-by answers, the array has four
            ' slots and the last one stays Nothing.
            If comparingOptionCount > resultStringInt32 Then
                ReDim Preserve AnswersOptionsTextArray(comparingOptionCount - 1)
            Else
                ReDim Preserve AnswersOptionsTextArray(resultStringInt32 - 1)
            End If

            ' If neither question yielded answers, options1 is still Nothing and reading its Count
            ' raises, ending in the Catch.
            comparingAnswerCount = options1.Count - 1
            For answersIndex = 0 To comparingAnswerCount

                answerSlide = options1(answersIndex)

                AnswersOptionsTextArray(answersIndex) = answerSlide.answerText
                ' Texts are trimmed with TrimText before they reach the worksheet labels.
                AnswersOptionsTextArray(answersIndex) = TrimText(AnswersOptionsTextArray(answersIndex))

            Next

            'If the Graph is displayed according to Responses(not ignoring single devices)
            If Not ComparingResponsesSlide.Tags("IgnoreSingleVoters").Equals("True", StringComparison.CurrentCultureIgnoreCase) Then

                'Getting list of responses who has voted for the comparing and compared by question.
                responses = GetResponseListBySlideID(ComparingQuestionSlideIDString, PowerPointWrapper.GetActivePresentationID)
                If responses IsNot Nothing And responses.Count > 0 Then
                    allRecords1 = responses

                End If
                If allRecords1 IsNot Nothing AndAlso allRecords1.Count > 0 Then
                    For responseForCQIndex As Integer = 0 To allRecords1.Count - 1

                        responseSlide = allRecords1(responseForCQIndex)
                        ' ReDim Preserve grows the list by one slot per response while keeping
                        ' slot 0 empty: responses answering 2, 1, 2 give {0, 2, 1, 2}.
                        ReDim Preserve responsesForComparingQuestion(responseForCQIndex + 1)
                        responsesForComparingQuestion(responseForCQIndex + 1) = CType(responseSlide.responseAnswer, Integer)

                    Next
                End If
                For responseArrayForComparingQuestion As Integer = 1 To responsesForComparingQuestion.Length - 1

                    ' Each answer number bumps its own count: {0, 2, 1, 2} gives 1 for answer 1
                    ' and 2 for answer 2.
                    responsesForIgnoringSingleVoter(responsesForComparingQuestion(responseArrayForComparingQuestion)) = responsesForIgnoringSingleVoter(responsesForComparingQuestion(responseArrayForComparingQuestion)) + 1
                Next
                'Clearing the arrays because they need to work now for the compared by question.
                Array.Clear(responsesForComparingQuestion, 0, responsesForComparingQuestion.Length)
                ' Array.Clear above zeroes the list but keeps its length; the next loop resizes it
                ' to the compared-by count plus one, and ReDim Preserve truncates it when that
                ' size is smaller.
                allRecords1 = Nothing

                responses = GetResponseListBySlideID(ComparedByQuestionSlideIDString, PowerPointWrapper.GetActivePresentationID)
                If responses IsNot Nothing AndAlso responses.Count > 0 Then
                    allRecords1 = responses

                End If
                If allRecords1 IsNot Nothing AndAlso allRecords1.Count > 0 Then
                    For responseForCByQIndex As Integer = 0 To allRecords1.Count - 1

                        responseSlide = allRecords1(responseForCByQIndex)
                        ' If the compared-by question has no responses, this loop does not run and
                        ' the cleared zeros remain; the count loop below then adds them all to
                        ' slot 0, which UpdateChartObject never reads.
                        ReDim Preserve responsesForComparingQuestion(responseForCByQIndex + 1)
                        responsesForComparingQuestion(responseForCByQIndex + 1) = CType(responseSlide.responseAnswer, Integer)

                    Next
                End If
                For responseArrayForComparedByQuestion As Integer = 1 To responsesForComparingQuestion.Length - 1
                    ignoreResponsesForComparedByQuestion(responsesForComparingQuestion(responseArrayForComparedByQuestion)) = ignoreResponsesForComparedByQuestion(responsesForComparingQuestion(responseArrayForComparedByQuestion)) + 1
                Next

            Else 'If the Graph is displayed according to Devices, (ignoring single devices)

                'Getting list of responses who has voted for the comparing and compared by question.
                Dim selectedComparingQuestionResponses As List(Of ResponseSlide) = GetResponseListBySlideID(ComparingQuestionSlideIDString, PowerPointWrapper.GetActivePresentationID)
                ' Device mode: only keypads present in both response lists count. When either list
                ' is empty nothing is tallied, and both count arrays stay zero.
                Dim selectedComparedByQuestionResponses As List(Of ResponseSlide) = GetResponseListBySlideID(ComparedByQuestionSlideIDString, PowerPointWrapper.GetActivePresentationID)
                'Removing the responses which aren't available from comparing question and comparing by question
                If selectedComparingQuestionResponses.Count > 0 AndAlso selectedComparedByQuestionResponses.Count > 0 Then
                    ' Keeps the comparing responses whose keypad serial also appears among the
                    ' compared-by responses, then filters the compared-by list against the already
                    ' filtered one: keypads K1, K2, K3 against K2, K3, K4 leave K2 and K3 in both.
                    ' A keypad with two entries on one question keeps both, since matching is by
                    ' serial alone.
                    selectedComparingQuestionResponses.RemoveAll(Function(x) Not selectedComparedByQuestionResponses.Any(Function(x2) x2.keyPadSerialNumber.Equals(x.keyPadSerialNumber)))
                    selectedComparedByQuestionResponses.RemoveAll(Function(x) Not selectedComparingQuestionResponses.Any(Function(x2) x2.keyPadSerialNumber.Equals(x.keyPadSerialNumber)))
                    ' The percentage base for device mode is the number of remaining compared-by
                    ' entries, 2 in the example above.
                    Me.responsesCount = selectedComparedByQuestionResponses.Count 'Setting the variable here which is used while calculating the percentages for the responses (actual responses based on the devices i.e. voters)
                    'Calculating the percentage with this variable..
                    Dim loopIndex As Integer = 0

                    For Each responseSlideSelectedComparingQuestion As ResponseSlide In selectedComparingQuestionResponses
                        ReDim Preserve responsesForComparingQuestion(loopIndex + 1)
                        responsesForComparingQuestion(loopIndex + 1) = CType(responseSlideSelectedComparingQuestion.responseAnswer, Integer)
                        loopIndex = loopIndex + 1
                        ' loopIndex is bumped before use, so the count update reads the slot just
                        ' written.
                        responsesForIgnoringSingleVoter(responsesForComparingQuestion(loopIndex)) = responsesForIgnoringSingleVoter(responsesForComparingQuestion(loopIndex)) + 1
                    Next

                    loopIndex = 0
                    For Each responseSlideSelectedComparedByQuestion As ResponseSlide In selectedComparedByQuestionResponses
                        ReDim Preserve responsesForComparingQuestion(loopIndex + 1)
                        responsesForComparingQuestion(loopIndex + 1) = CType(responseSlideSelectedComparedByQuestion.responseAnswer, Integer)
                        loopIndex = loopIndex + 1
                        ignoreResponsesForComparedByQuestion(responsesForComparingQuestion(loopIndex)) = ignoreResponsesForComparedByQuestion(responsesForComparingQuestion(loopIndex)) + 1
                    Next

                End If

            End If


            'Updating the chart creating the arrays
            UpdateChartObject(ComparingResponsesSlide.SlideID, AnswersOptionsTextArray, responsesForIgnoringSingleVoter, ignoreResponsesForComparedByQuestion, ComparingQuestionSlideIDString, ComparedByQuestionSlideIDString, numberFormat)

        Catch ex As Exception
            Log.WriteMessage("ComparingResponseVerticalChart.UpdateChart - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(ComparingResponsesSlide)
            ReleaseObject(ComparingQuestionSlide)
            ReleaseObject(ComparedByQuestionSlide)
            Log.WriteMessage(" ComparingResponseVerticalChart.UpdateChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites only the answer labels. It reads the answer texts and the option count from the
    ''' slide, writes them with ChartHelper.SetAnswerTextToWorksheetForVerticalChart and resets the
    ''' source range to A1:C(n+1); the data values in columns B and C are not rewritten.
    ''' </summary>
    Public Overrides Sub UpdateChartAxisLabel(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim PowerPointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim PowerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim excelWorkbookObject As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim excelWorkSheetObject As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim slideOptionTextArray(9) As String 'As the primary Excel Worksheet, first column is always equals to the number of options in that slide.
        Dim slideOptionsCount As Integer = 0

        Try

            Log.WriteMessage(" ComparingResponseVerticalChart.UpdateChartAxisLabel - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ChartHelper.CheckForChartSetting(ppSlideObject.Tags("SlideID"))
            PowerPointChartShapeObject = ppSlideObject.Shapes("ComparingResponsesChart")

            PowerpointChartObject = PowerPointChartShapeObject.Chart

            ChartHelper.SetWorkSheetObject(PowerpointChartObject, excelWorkbookObject, excelWorkSheetObject)

            slideOptionTextArray = GetAnswersTextArray(ppSlideObject)
            ' The count comes from GetOptionCountInteger rather than from the length of the array
            ' read on the line above, and it sets both the label rows and the source range.
            slideOptionsCount = GetOptionCountInteger(ppSlideObject)
            Dim optionsCountIntegerMax = slideOptionsCount + 1

            ChartHelper.SetAnswerTextToWorksheetForVerticalChart(excelWorkSheetObject, slideOptionsCount, slideOptionTextArray)
            ' Type.Missing leaves the row/column orientation argument unspecified, unlike the
            ' explicit xlColumns used elsewhere.
            PowerpointChartObject.SetSourceData(String.Format("=Sheet1!$A$1:$C${0}", slideOptionsCount + 1), Type.Missing)
            PowerpointChartObject.Refresh()

        Catch ex As Exception
            Log.WriteMessage("ComparingResponseVerticalChart.UpdateChartAxisLabel - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(PowerPointChartShapeObject)
            ReleaseObject(PowerpointChartObject)
            If excelWorkbookObject IsNot Nothing Then
                Try
                    excelWorkbookObject.Close()
                Catch ex As Exception
                    Log.WriteMessage("ComparingResponseVerticalChart.UpdateChartAxisLabel - Finally - Exception2: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
            End If
            ReleaseObject(excelWorkSheetObject)
            ReleaseObject(excelWorkbookObject)
            Log.WriteMessage(" ComparingResponseVerticalChart.UpdateChartAxisLabel - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the chartlabelscolor setting for this slide into the global defaults, then applies
    ''' DefaultChartLabelsColor through TranslateColor to the category axis tick labels only; the
    ''' value axis and data labels keep their colors.
    ''' </summary>
    Public Overrides Sub UpdateDataLabelsColor(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide)

        Dim PowerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Try
            Log.WriteMessage(" ComparingResponseVerticalChart.UpdateDataLabelsColor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            Common_Functions.GetPublicFunctionObject().SetSettingsDefaultVariablesValue(ppSlideObj, "chartlabelscolor")
            PowerpointChartObject = ChartHelper.GetChartShapeObjectFromSlide(ppSlideObj).Chart
            'Updating the datalabel color of Answer axis
            PowerpointChartObject.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary).TickLabels.Font.Color = TranslateColor(CommonVariableDeclaration.DefaultChartLabelsColor)

        Catch ex As Exception
            Log.WriteMessage(" VerticalChart.UpdateDataLabelsColor - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(PowerpointChartObject)
            Log.WriteMessage(" ComparingResponseVerticalChart.UpdateDataLabelsColor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Same as UpdateChart, with no logging or exception handling of its own.
    ''' </summary>
    Public Overrides Sub UpdateChartDataValues(ByVal ComparingResponsesSlideID As Integer, Optional ByVal numberFormat As String = Nothing)
        UpdateChart(ComparingResponsesSlideID, numberFormat)
    End Sub

#End Region

End Class
