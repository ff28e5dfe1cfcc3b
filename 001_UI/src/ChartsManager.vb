' Draws, clears and converts poll charts on PowerPoint slides by asking ChartFactory for a chart
' object that matches a type string and handing the slide to it. The slide's tags hold the shared
' state: "ChartType" is written when a chart is drawn and read back when converting, and
' "SlideName" picks special handling for data slicing and comparing responses slides. Conversion
' first maps the requested type to a slide-specific name, then works out whether the change leaves
' a bars type, and only then lets the factory's chart convert the slide. Every method logs its
' start and end, and only drawing passes errors on to its caller.
Imports Microsoft.Office.Core
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Interop.Word
Imports MsWord = Microsoft.Office.Interop.Word
Imports CollapsiblePanelBar

Public Class ChartsManager

    ''' <summary>
    ''' Builds a chart of the given type on the slide and, unless it is a data slicing slide, also
    ''' draws any poll results already collected for it.
    ''' </summary>
    Public Sub DrawChartObject(ByRef slideObject As PowerPoint.Slide, graphType As String, Optional optionCountInteger As Integer = 0, Optional ShowGraph As Boolean = True, Optional answerTextString() As String = Nothing)
        Dim shapeObject As PowerPoint.Shape = Nothing
        Dim chartObject As EzvoteChart.Chart = Nothing
        Try

            Log.WriteMessage(" ChartsManager.DrawChartObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim chartString As String = String.Empty

            ' Answer texts are read from the slide only when the caller supplies none, using
            ' optionCountInteger as the number of options.
            If answerTextString Is Nothing Then answerTextString = ChartHelper.GetAnswerTextArray(slideObject, optionCountInteger, 0)

            chartObject = Nothing
            chartObject = ChartFactory.GetChartObject(graphType)
            ' The type is recorded on the slide before drawing, because ConvertGraphObject later
            ' reads this tag to learn the slide's current chart type.
            slideObject.Tags.Add("ChartType", graphType)
            ' Draw the new MS graph chart with the data
            chartObject.DrawChart(slideObject, optionCountInteger, answerTextString, ShowGraph)

            'if the slide has already polled draw the results on the slide
            If (slideObject.Tags("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase)) = False Then
                ' The slide name match ignores case, so "datasliceslide" spelled in any casing of
                ' "DataSlicingSlide" skips the poll results.
                chartObject.DrawGraphIfPolled(slideObject, graphType)
            End If

            Common_Functions.ReleaseObject(chartObject)
        Catch ex As Exception
            Log.WriteMessage(" ChartsManager.DrawChartObject - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Unlike the other methods here, a drawing failure is logged and then raised again to
            ' the caller.
            Throw ex
        Finally
            Common_Functions.ReleaseObject(shapeObject)
            Log.WriteMessage(" ChartsManager.DrawChartObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the chart's data through the chart object for graphType; answerTextString is passed
    ''' through as given, with no lookup from the slide. Errors are logged and swallowed.
    ''' </summary>
    Public Sub ClearChartData(ByRef slideObject As PowerPoint.Slide, graphType As String, Optional optionCountInteger As Integer = 0, Optional answerTextString() As String = Nothing)
        Try
            Log.WriteMessage(" ChartsManager.ConvertGraphObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim chartObject As UI.EzvoteChart.Chart = ChartFactory.GetChartObject(graphType)
            chartObject.ResetChartData(slideObject, optionCountInteger, answerTextString)
            Common_Functions.ReleaseObject(chartObject)
        Catch ex As Exception
            Log.WriteMessage(" ChartsManager.ClearChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartsManager.ConvertGraphObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Finds the slide by ID in the active presentation, marks it with the "AutoAlignment" and
    ''' "FirstEdit" tags, then converts it to the requested chart type. For example, a comparing
    ''' responses slide tagged "bars" asked for "Vbars" becomes "ComparingResponseVertical", and the
    ''' bars flag is True because the new name has no "bars" in it.
    ''' </summary>
    Public Sub ConvertGraphObject(slideID As Integer, convertToChartType As String)
        Dim slideObject As PowerPoint.Slide = Nothing
        Dim currentchartObject As UI.EzvoteChart.Chart = New UI.EzvoteChart.Chart
        Dim currentChartType As String = String.Empty
        Dim conversionFromBarsToGraphBoolean As Boolean = False
        Try
            Log.WriteMessage(" ChartsManager.ConvertGraphObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            slideObject = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.Slides.FindBySlideID(slideID)
            slideObject.Tags.Add("AutoAlignment", True)
            slideObject.Tags.Add("FirstEdit", "0")
            ' isConversionFromBarsToGraph also lowercases its inputs, so this comparison does not
            ' depend on case either way.
            currentChartType = slideObject.Tags("ChartType").ToLower()

            ' The mapping has to come before the flag, because the flag is computed from the
            ' mapped name rather than the requested one.
            convertToChartType = GetAppropriateConvertToChartType(slideObject, convertToChartType)
            'Added this line to decide whether the data labels to be shown or not
            ' If graph is converted from Bars to Graph then the data labels should not be shown by default.
            conversionFromBarsToGraphBoolean = isConversionFromBarsToGraph(currentChartType, convertToChartType)
            ChartFactory.GetChartObject(convertToChartType).ConvertChart(slideObject, conversionFromBarsToGraphBoolean)

        Catch ex As Exception
            ' Conversion errors are logged but not raised, so a caller cannot tell whether the
            ' conversion succeeded.
            Log.WriteMessage("ChartManager.ConvertGraphObject - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Common_Functions.ReleaseObject(slideObject)
            Common_Functions.ReleaseObject(DataSlicingObject)
            Log.WriteMessage(" ChartsManager.ConvertGraphObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Checks if graph is changed from Bar to some other Graph type.
    ''' </summary>
    ''' <param name="currentChartType">Current chart type of slide</param>
    ''' <param name="convertToChartType">Chart type of graph to which we need to change</param>
    ''' <returns>Boolean (True / false)</returns>
    Public Function isConversionFromBarsToGraph(currentChartType As String, convertToChartType As String) As Boolean
        ' Returns True only when the current type contains "bars" and the target does not,
        ' ignoring case. For example, "vbars" to "DataFilteringPie" gives True, while "hbars" to
        ' "vbars" and "pie" to "bars" both give False. A Nothing argument raises an exception
        ' inside the Try, which is logged, and the method returns False.
        Dim returnBoolean As Boolean = False
        Try
            Log.WriteMessage(" ChartsManager.isConversionFromBarsToGraph - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' If current chart is Bars and changed to Graph then make this true.
            If (currentChartType.ToLower().Contains("bars") AndAlso Not convertToChartType.ToLower().Contains("bars")) Then
                returnBoolean = True
            End If
        Catch ex As Exception
            Log.WriteMessage("ChartManager.isConversionFromBarsToGraph - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartsManager.isConversionFromBarsToGraph - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Return returnBoolean

    End Function
    ''' <summary>
    ''' As in new desing we have combined all the graph types 
    ''' from Bar's Graph list and Quntitative list, so we need to decide
    ''' with what to append converToChartType on the basis of slide.
    ''' </summary>
    ''' <param name="ppSlideObject"></param>
    ''' <param name="convertToChartType"></param>
    ''' <returns>new convertToChartType</returns>
    Private Function GetAppropriateConvertToChartType(ByRef ppSlideObject As PowerPoint.Slide, convertToChartType As String) As String
        ' Maps a requested chart type to the name the factory expects for this slide. On a
        ' comparing responses slide, a type containing "Vbars" (matched with case) becomes
        ' "Vertical", and anything other than Vertical or Pie becomes "Horizontal", so
        ' "HbarsStack" gives "ComparingResponseHorizontal". On a data slicing slide the type is
        ' kept and prefixed with "DataFiltering". Any other slide gets the type back unchanged.
        Try
            Log.WriteMessage(" ChartsManager.GetAppropriateConvertToChartType - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If (ppSlideObject.Tags("SlideName").Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                If convertToChartType.Contains("Vbars") Then
                    convertToChartType = "Vertical"
                End If

                ' Pie survives with its original casing, so "pie" yields "ComparingResponsepie".
                If (Not (convertToChartType.Equals("Vertical", StringComparison.CurrentCultureIgnoreCase)) AndAlso Not (convertToChartType.Equals("Pie", StringComparison.CurrentCultureIgnoreCase))) Then
                    convertToChartType = "Horizontal"
                End If
                Log.WriteMessage(" ChartsManager.GetAppropriateConvertToChartType - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return "ComparingResponse" & convertToChartType
            ElseIf (ppSlideObject.Tags("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                Log.WriteMessage(" ChartsManager.GetAppropriateConvertToChartType - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                ' No narrowing is applied here; every requested type is simply prefixed.
                Return "DataFiltering" & convertToChartType
            End If
        Catch ex As Exception
            Log.WriteMessage("ChartManager.GetAppropriateConvertToChartType - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartsManager.GetAppropriateConvertToChartType - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        ' This is reached for slides of other names, and also after an exception, in which case it
        ' returns whatever value the type held when the error occurred.
        Return convertToChartType
    End Function

End Class
