Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Graph
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Runtime.ExceptionServices
Partial Module ChartHelper
#Region "Pie/Participants /Diverging Chart"

    ''' <summary>
    ''' This function does not appear to have any use, and relates to handling data_labels presented as 2D textboxes.
    ''' </summary>
    ''' <param name="powerPointCurrentSlideObject">Slide active when method called</param>
    ''' <remarks>Default color of dLbl font is also retained, as it is not color independant</remarks>
    Public Sub DeleteTextBoxDataLabels(ByRef powerPointCurrentSlideObject As Slide)
        'Windows Xp does not display correctly for text , only black font is displayed
        ReDim tempTextBoxDataLabelsColorsArr(0 To 10)
        Dim shapeNameCounts As Integer = 1
        'For label default color retaining
        Dim labelNameCounts As Integer = 1
        Try
            Log.WriteMessage(" ChartHelper.DeleteTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Shapes.Count is read again on every pass because each deletion shrinks the
            ' collection. An empty slide leaves the loop untouched.
            While shapeNameCounts <= powerPointCurrentSlideObject.Shapes.Count
                If powerPointCurrentSlideObject.Shapes(shapeNameCounts).Name = "TB_Datalabel" Then
                    'Retain font color
                    tempTextBoxDataLabelsColorsArr(labelNameCounts) = powerPointCurrentSlideObject.Shapes(shapeNameCounts).TextFrame.TextRange.Font.Color.RGB
                    powerPointCurrentSlideObject.Shapes(shapeNameCounts).Delete()
                    ' Deleting a shape moves every later shape down one index, so the counter
                    ' steps back to re-read the same index; without this the shape after each
                    ' deleted label would be skipped.
                    shapeNameCounts -= 1
                    labelNameCounts += 1
                End If
                shapeNameCounts += 1
            End While
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.DeleteTextBoxDataLabels - Exception1: " & ex.Message & _
                            "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' Exceptions are caught and logged above, so this end entry is always written and the
        ' caller never sees the failure.
        Log.WriteMessage(" ChartHelper.DeleteTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This method currently has no implementation and leaves the textbox data labels unchanged.
    ''' </summary>
    ''' <param name="powerPointCurrentSlideObject">Slide on which dlabels need color updation</param>
    Public Sub UpdateTextBoxDataLabelsColor(ByRef powerPointCurrentSlideObject As Slide)
        'Windows Xp does not display correctly for text , only black font is displayed
    End Sub

    ''' <summary>
    ''' This function updates the color of Chart and textbox Data_labels when called.
    ''' </summary>
    ''' <param name="PowerPointCurrentSlideObject">Slide on which data_labels are updated</param>
    ''' <remarks>Requires careful testing due to major impact on slides with dynamic based applications charts</remarks>
    Public Sub UpdateDataLabelColors(ByRef PowerPointCurrentSlideObject As Slide)
        Try
            Log.WriteMessage(" ChartHelper.UpdateDataLabelColors - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Piemailprerequisites
            SetHorizontalChart(PowerPointCurrentSlideObject)

            'Setting data labels
            If Draw2DChart() = True Then 'No need to generate Txt with dlabels again and again
                ' When Draw2DChart is True the labels are PowerPoint textboxes, so the embedded
                ' chart is not touched.
                UpdateTextBoxDataLabelsColor(PowerPointCurrentSlideObject)
            Else
                UpdateChartDataLabelColors(PowerPointCurrentSlideObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.UpdateDataLabelColors - Exception1: " & ex.Message & _
                             "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.UpdateDataLabelColors - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This function updates Color of Data Labels in chart on applications slide. It must call the GetChartShapeNameFromSlide.
    ''' </summary>
    ''' <param name="PowerPointCurrentSlideObject">application slide</param>
    ''' <remarks>Requires careful testing due to major impact on slides with dynamic based applications charts</remarks>
    Private Sub UpdateChartDataLabelColors(ByRef PowerPointCurrentSlideObject As Slide)
        Dim chartShapeName As String = String.Empty
        Try
            Log.WriteMessage(" ChartHelper.UpdateChartDataLabelColors - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            chartShapeName = ChartHelper.GetChartShapeNameFromSlide(PowerPointCurrentSlideObject)
            ' Only the font colour of the primary category axis tick labels is set. If the
            ' returned name matches no shape on the slide, the call throws and the Catch logs it.
            PowerPointCurrentSlideObject.Shapes(chartShapeName).Chart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary).TickLabels.Font.Color = Common_Functions.TranslateColor(DefaultChartLabelsColor)
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.UpdateChartDataLabelColors - Exception1: " & ex.Message & _
                            "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.UpdateChartDataLabelColors - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' This function is not called in pie+e-mail app pre requirements. However, the A+F charts on all other slides such as VIN and summary slide use it to hide dynamic based charts data_labels.
    ''' </summary>
    ''' <param name="powerPointCurrentSlideObject">Current Slide</param>
    ''' <remarks>Function carries name 4 Polar charts - removing names appearing on 2D charts in UI</remarks>
    <HandleProcessCorruptedStateExceptions()> _
    Public Sub HideTextBoxDataLabels(ByRef powerPointCurrentSlideObject As Slide)
        Dim shapeNameCounts As Integer = 1
        Try
            Log.WriteMessage(" ChartHelper.HideTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'windows XP does not display text with color, only BLACK font text box is visible
            While shapeNameCounts <= powerPointCurrentSlideObject.Shapes.Count
                ' Every shape named exactly TB_Datalabel is matched, since a slide can hold
                ' several. Nothing is deleted here, so the counter always moves forward.
                If powerPointCurrentSlideObject.Shapes(shapeNameCounts).Name = "TB_Datalabel" Then
                    powerPointCurrentSlideObject.Shapes(shapeNameCounts).Visible = MsoTriState.msoFalse
                End If
                shapeNameCounts += 1
            End While
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.HideTextBoxDataLabels - Exception1: " & ex.Message & _
                        "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.HideTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This method shows  data labels for both 2Dimensional charts (PPT TextBoxes) and 3Dimensional charts (Microsoft Chart Objects)
    ''' </summary>
    ''' <param name="powerPointCurrentSlideObject">current slide being updated</param>
    <HandleProcessCorruptedStateExceptions()> _
    Public Sub ShowTextBoxDataLabels(ByRef powerPointCurrentSlideObject As Slide)
        Dim shapeNameCounts As Integer = 1
        Try
            Log.WriteMessage(" ChartHelper.ShowTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            While shapeNameCounts <= powerPointCurrentSlideObject.Shapes.Count
                ' The labels only change visibility and no shape is removed, so indices stay
                ' stable through the loop.
                If powerPointCurrentSlideObject.Shapes(shapeNameCounts).Name = "TB_Datalabel" Then
                    powerPointCurrentSlideObject.Shapes(shapeNameCounts).Visible = MsoTriState.msoTrue
                End If
                shapeNameCounts += 1
            End While
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.ShowTextBoxDataLabels - Exception1: " & ex.Message & _
                        "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.ShowTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This function contains code to display categories ticklabels, ticks, and display 
    ''' </summary>
    ''' <param name="powerpointChartObject">Chart object refering to the chart object on PPT slides</param>
    <HandleProcessCorruptedStateExceptions()> _
    Public Sub SetDataSlicingChartGeneralProperties(ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart)

        Try
            Log.WriteMessage(" ChartHelper.SetDataSlicingChartGeneralProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Outside major ticks with labels next to the axis keep the category names readable;
            ' minor ticks are turned off.
            With powerpointChartObject.Axes(Microsoft.Office.Interop.PowerPoint.XlAxisType.xlCategory, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary)
                .MajorTickMark = Microsoft.Office.Interop.Graph.XlTickMark.xlTickMarkOutside
                .MinorTickMark = Microsoft.Office.Interop.Graph.XlTickMark.xlTickMarkNone
                .TickLabelPosition = Microsoft.Office.Interop.Graph.XlTickLabelPosition.xlTickLabelPositionNextToAxis
            End With
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.SetDataSlicingChartGeneralProperties - Exception1: " & ex.Message & _
                        "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetDataSlicingChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "FAQ slide"
    Public Sub AlignChartShapeWithTextShapeComparingResponseSlide(ppSlideObject As Slide)
        Dim AnswerTextShapeName As String = "ComparingResponsesAnswerText"
        Try
            Log.DoLogging("ChartHelper.AlignChartShapeWithTextShapeComparingResponseSlide - Start:")
            '#740 if there is no answer text then the chart will be aligned with the Question shape
            DefaultChartTypeString = Common_Functions.GetPublicFunctionObject().GetSettingValue(ppSlideObject, "ChartType")
            ' Moves the chart only when it is not already 10 points above the answer text and the
            ' slide's ChartType setting is Horizontal, ignoring case. The check uses the answer
            ' text's position before it may be moved to 100 below.
            If ppSlideObject.Shapes("ComparingResponsesChart").Top <> ppSlideObject.Shapes(AnswerTextShapeName).Top - 10 AndAlso DefaultChartTypeString.Equals("Horizontal", StringComparison.CurrentCultureIgnoreCase) Then
                If comparisonSlideAnswerCount <= 8 Then
                    ppSlideObject.Shapes("ComparingResponsesChart").Top = ppSlideObject.Shapes(AnswerTextShapeName).Top - 10
                Else
                    ' With more than 8 answers the answer text is pinned at Top 100 and the chart
                    ' sits 5 points above it, at 95. With 8 or fewer, an answer text at Top 150
                    ' puts the chart at 140.
                    ppSlideObject.Shapes(AnswerTextShapeName).Top = 100
                    ppSlideObject.Shapes("ComparingResponsesChart").Top = ppSlideObject.Shapes(AnswerTextShapeName).Top - 5
                End If
                ' Applies to both branches. For example, an answer text at Left 200 puts the chart
                ' at Left 148.
                ppSlideObject.Shapes("ComparingResponsesChart").Left = ppSlideObject.Shapes(AnswerTextShapeName).Left - 52
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.AlignChartShapeWithTextShapeComparingResponseSlide - Exception1: " & ex.Message & _
                            "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ChartHelper.AlignChartShapeWithTextShapeComparingResponseSlide - End: ")
        End Try
    End Sub
#End Region

End Module
