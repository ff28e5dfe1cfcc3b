' Rebuilds the polling charts and response counters on the slides of a PowerPoint presentation.
' ConvertPresentation walks every slide, and ConvertSlide dispatches on the slide's "SlideName"
' tag. Each converter reads what it needs from the old Microsoft Graph OLE chart, deletes it, and
' asks ChartFactory for a chart object that draws the replacement. The steps share class fields:
' GetChartData adds to optionCount and fills the shared ArrayOfResponsesFromKeyPads, and the
' converters then pass that count to the answer-text lookup and the drawing calls, so the count
' has to be reset before each read. Each method catches and logs its own exceptions, so a failure
' on one shape or slide is logged and work goes on with the next.
Imports PowerPointWrapper
Imports Microsoft.Office.Core
Imports TalronoEnum
Imports TalronoClass

Public Class PresentationConverter

    ''' <summary>
    ''' Add-in instance captured in the constructor; the Q&amp;A and data slicing converters call
    ''' its chartRebuild after drawing each new chart.
    ''' </summary>
    Private thisAddin As ThisAddIn

    ''' <summary>
    ''' Number of answer options found so far. GetChartData adds one per non-empty data cell, so
    ''' ConvertQASlide sets it to 0 before reading a chart. On election slides the second read adds
    ''' to the first count instead of replacing it.
    ''' </summary>
    Private optionCount As Integer = 0
    ''' <summary>
    ''' Chart object last returned by ChartFactory for a Q&amp;A or data slicing slide; the
    ''' comparison converter uses a local variable instead.
    ''' </summary>
    Private ezvoteChartObject As EzvoteChart.Chart = Nothing
    ''' <summary>
    ''' Key handed to ChartFactory.GetChartObject and also stored on the slide as its "ChartType"
    ''' tag, for example "Pie" or "DataFilteringVertical".
    ''' </summary>
    Private GraphType As String = Nothing
    ''' <summary>
    ''' Old Graph OLE chart currently being read; each converter loop sets it back to Nothing before
    ''' looking at the next shape.
    ''' </summary>
    Private GraphChartObject As Microsoft.Office.Interop.Graph.Chart = Nothing
    Private chartType As String = Nothing

#Region "Function to convert a presentation"

    ''' <summary>
    ''' Initialise the presentation converter object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Try

            Log.WriteMessage(" PresentationConverter.Constructor -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Keep the add-in reference so that later conversions can call chartRebuild; if this
            ' fails, the error is only logged and thisAddin stays Nothing.
            thisAddin = Globals.ThisAddIn
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.Constructor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.Constructor -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Convert the presantation
    ''' </summary>
    ''' <param name="pres">Presentation</param>
    ''' <remarks></remarks>
    Public Sub ConvertPresentation(ByRef pres As Microsoft.Office.Interop.PowerPoint.Presentation)
        Try
            Log.WriteMessage(" PresentationConverter.ConvertPresentation -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' Slides are converted one at a time in collection order. ConvertSlide logs its own
            ' errors, so one failing slide does not stop the remaining ones, and the End message
            ' is logged even after an exception.
            For Each slide As Microsoft.Office.Interop.PowerPoint.Slide In pres.Slides
                ConvertSlide(slide)
            Next
        Catch ex As Exception

            Log.WriteMessage(" PresentationConverter.ConvertPresentation - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.ConvertPresentation -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "EzVote 1.3 to EZvote 2.0 Convertion"

    ''' <summary>
    ''' Convert the slide
    ''' </summary>
    ''' <param name="slideObject">Slide object</param>
    ''' <remarks></remarks>
    Private Sub ConvertSlide(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" PresentationConverter.ConvertSlide -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Only these three tag values lead to a conversion; a slide whose SlideName tag holds
            ' any other value is left unchanged.
            If slideObject.Tags("SlideName").ToString = "Q&A_QSlide" Then     ' Check for Q&A Slide
                ConvertQASlide(slideObject)
            ElseIf slideObject.Tags("SlideName").ToString = "ComparingResponsesSlide" Then     ' Check for the Comparing Response Slide
                ConvertComperisoneSlide(slideObject)
            ElseIf slideObject.Tags("SlideName").ToString = "DataSlicingSlide" Then     ' Check for the Data Slicing Slide
                ConvertDataSlicingSlide(slideObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.ConvertSlide - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.ConvertSlide -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Convert the Q&A Slide
    ''' </summary>
    ''' <param name="slideObject">Slide Object</param>
    ''' <remarks></remarks>
    Private Sub ConvertQASlide(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" PresentationConverter.ConvertQASlide -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Election slides always get the "EzElections" chart and may carry a second chart with
            ' more options. Other slides keep the bar, column or pie form read from their old
            ' chart.
            If ElectionSlideManager.IsElectionSlide(slideObject) Then
                For Each shape As Microsoft.Office.Interop.PowerPoint.Shape In slideObject.Shapes
                    'Below flags will be reset if chart with hidden parameter is treated 
                    GraphChartObject = Nothing
                    chartType = Nothing

                    If shape.Name = "Q&A_Charts" Then       ' Check for the Chart Component
                        Try
                            GraphType = "EzElections"       ' We need to pass it to the Chart Factory for obtaining the Ezvote Chart Object
                            Dim ishidden As Boolean = False
                            GraphChartObject = shape.OLEFormat.Object
                            optionCount = 0
                            ' Clear the shared response array so that values from a previous slide
                            ' cannot remain in positions this chart does not fill.
                            Array.Clear(ArrayOfResponsesFromKeyPads, 0, ArrayOfResponsesFromKeyPads.Length)
                            'If a new chart with 30 values exists, than we should take the values from the new chart. 
                            'New charts are available for polls created in 20.12 or later, but for in placed polls,
                            'the old chart with value 24 exsists.
                            GetChartData(GraphChartObject.Application.DataSheet, ArrayOfResponsesFromKeyPads)
                            ' The old chart is removed only after its values are read; from here
                            ' on its data lives in ArrayOfResponsesFromKeyPads and optionCount.
                            shape.Delete()
                            ' The second chart is read with an offset of 15, so its column 2 lands
                            ' at array index 16. optionCount keeps growing from the first chart's
                            ' total: 15 values in the first chart (indices 1 to 15) plus 5 in the
                            ' second (indices 16 to 20) gives 20.
                            If ChartHelper.HasShape(slideObject, "Q&A_answers_New") Then
                                shape = slideObject.Shapes.Item("Q&A_Charts_New")
                                GraphChartObject = shape.OLEFormat.Object
                                GetChartData(GraphChartObject.Application.DataSheet, ArrayOfResponsesFromKeyPads, 15)
                                shape.Delete()
                                ' SNP-1710 fix start
                                Dim hiddenChartObject As Microsoft.Office.Interop.PowerPoint.Shape
                                Try
                                    ' A hidden chart shape from ChartHelper is copied and pasted
                                    ' onto the slide, and the pasted shape named
                                    ' "Q&A_HiddenCharts" is renamed to "Q&A_Charts_New", so the
                                    ' slide again holds a shape under that name. Failures here are
                                    ' logged and the conversion continues.
                                    hiddenChartObject = ChartHelper.CheckAndAddHiddenChartObject()
                                    hiddenChartObject.Copy()
                                    slideObject.Shapes.Paste()
                                    slideObject.Shapes.Item("Q&A_HiddenCharts").Name = "Q&A_Charts_New"
                                Catch ex As Exception
                                    Log.WriteMessage("ChartHelper.ConvertQASlide - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                                Finally
                                    ' The shape reference obtained from ChartHelper is released
                                    ' whether or not the paste succeeded.
                                    ReleaseObject(hiddenChartObject)
                                End Try
                                ' SNP-1710 fix end
                            End If
                            ' Answer texts are fetched for the combined optionCount, so this call
                            ' has to follow both data reads.
                            Dim answerText() As String = ChartHelper.GetAnswerTextArray(slideObject, optionCount, 0)
                            ezvoteChartObject = ChartFactory.GetChartObject(GraphType)
                            ' Election charts are always drawn visible, because ishidden stays
                            ' False, and DrawGraph is called right away.
                            ezvoteChartObject.DrawChart(slideObject, optionCount, answerText, ishidden)
                            ezvoteChartObject.DrawGraph(1, slideObject)
                            ' The "ChartType" tag records which factory key built the chart on
                            ' this slide.
                            slideObject.Tags.Add("ChartType", GraphType)
                            Try
                                PowerPointCurrentSlideObject = slideObject                  ' Set the Current Slide
                                ' The slide is made current and selected before its blank answer
                                ' options are removed and the add-in rebuilds the chart. Errors in
                                ' this step are logged on their own and leave the drawn chart in
                                ' place.
                                PowerPointCurrentSlideObject.Select()
                                DeleteBlankAnswerOptions(PowerPointCurrentSlideObject.Shapes("Q&A_answers"))
                                thisAddin.chartRebuild()
                            Catch ex As Exception
                                Log.WriteMessage(" PresentationConverter.ConvertQASlide - Exception 2: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                            End Try
                        Catch ex As Exception
                            Log.WriteMessage(" PresentationConverter.ConvertQASlide - Exception 3: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                        End Try
                    End If
                Next
            Else
                For Each shape As Microsoft.Office.Interop.PowerPoint.Shape In slideObject.Shapes
                    'Below flags will be reset if chart with hidden parameter is treated 
                    GraphChartObject = Nothing
                    chartType = Nothing
                    If shape.Name = "Q&A_Charts" Then       ' Check for the Chart Component
                        Try
                            Dim ishidden As Boolean = False
                            optionCount = 0
                            Array.Clear(ArrayOfResponsesFromKeyPads, 0, ArrayOfResponsesFromKeyPads.Length)
                            GraphChartObject = shape.OLEFormat.Object
                            GetChartData(GraphChartObject.Application.DataSheet, ArrayOfResponsesFromKeyPads)
                            ' The factory key comes from the old chart's type, so a clustered bar
                            ' chart gives "Horizontal". A type that GetChartType does not list
                            ' gives an empty key.
                            GraphType = GetChartType(GraphChartObject.ChartType)
                            ' Slides tagged IsPolled = "No" get a hidden chart, and DrawGraph is
                            ' not called for them.
                            If slideObject.Tags("IsPolled").Equals("No") Then
                                ishidden = True
                            End If
                            ' On this path the answer text is read while the old chart still
                            ' exists, and the shape is deleted just afterwards.
                            Dim answerText() As String = ChartHelper.GetAnswerTextArray(slideObject, optionCount, 0)
                            shape.Delete()
                            ezvoteChartObject = ChartFactory.GetChartObject(GraphType)
                            ezvoteChartObject.DrawChart(slideObject, optionCount, answerText, ishidden)

                            If ishidden = False Then
                                ezvoteChartObject.DrawGraph(1, slideObject)
                            End If
                            slideObject.Tags.Add("ChartType", GraphType)
                            Try
                                PowerPointCurrentSlideObject = slideObject                  ' Set the Current Slide
                                PowerPointCurrentSlideObject.Select()
                                DeleteBlankAnswerOptions(PowerPointCurrentSlideObject.Shapes("Q&A_answers"))
                                thisAddin.chartRebuild()
                            Catch ex As Exception
                                Log.WriteMessage(" PresentationConverter.ConvertQASlide - Exception 4: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                            End Try
                            If GraphType <> "Horizontal" Then
                                shape = PowerPointCurrentSlideObject.Shapes("Q&A_Charts")
                            End If
                        Catch ex As Exception
                            Log.WriteMessage(" PresentationConverter.ConvertQASlide - Exception 5: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                        End Try
                    End If
                Next
            End If
            ' Response counters are handled after the charts on both election and other Q&A
            ' slides. This call still runs when every chart shape failed, because those errors are
            ' caught inside the loops.
            ConvertObject(slideObject)                      ' Call Micro for converting remaining objects in the slide like Response Counter etc.
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.ConvertQASlide - Exception 6: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.ConvertQASlide -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub ConvertDataSlicingSlide(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" PresentationConverter.ConvertDataSlicingSlide -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            For Each shape As Microsoft.Office.Interop.PowerPoint.Shape In slideObject.Shapes
                'Below flags will be reset if chart with hidden parameter is treated 
                GraphChartObject = Nothing
                chartType = Nothing
                If shape.Name = "DataFilteringChart" Then       ' Check for the Chart Component
                    Try
                        GraphChartObject = shape.OLEFormat.Object
                        ' GetChartType's result gets a "DataFiltering" prefix, so a clustered
                        ' column chart becomes "DataFilteringVertical" and an unlisted type
                        ' becomes just "DataFiltering".
                        GraphType = GetChartType(GraphChartObject.ChartType)
                        GraphType = "DataFiltering" & GraphType
                        ' optionCount is not reset or recounted in this method, so the value
                        ' passed is whatever the field holds from earlier work on this converter
                        ' instance.
                        Dim answerText() As String = ChartHelper.GetAnswerTextArray(slideObject, optionCount, 0)
                        shape.Delete()
                        ' A hidden chart is pasted in place of the deleted one, the new chart is
                        ' always drawn hidden, and DataSlicingDialog then runs its data slicing
                        ' calculation for the slide with False as the second argument.
                        ChartHelper.CopyPasteHiddenChartToSlide(slideObject)
                        ezvoteChartObject = ChartFactory.GetChartObject(GraphType)
                        ezvoteChartObject.DrawChart(slideObject, optionCount, answerText, True)
                        slideObject.Tags.Add("ChartType", GraphType)
                        Dim ddlg As New DataSlicingDialog

                        ddlg.CalculateDataFilteing(slideObject, False)
                        Try
                            ' Unlike the Q&A path, the slide is made current but not selected
                            ' before the blank options are removed and the chart is rebuilt.
                            PowerPointCurrentSlideObject = slideObject                  ' Set the Current Slide
                            DeleteBlankAnswerOptions(PowerPointCurrentSlideObject.Shapes("Q&A_answers"))
                            thisAddin.chartRebuild()
                        Catch ex As Exception
                            Log.WriteMessage(" PresentationConverter.ConvertDataSlicingSlide - Exception 1: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                        End Try
                        shape = slideObject.Shapes("DataFilteringChart")
                    Catch ex As Exception
                        Log.WriteMessage(" PresentationConverter.ConvertDataSlicingSlide - Exception 2: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                    End Try
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.ConvertDataSlicingSlide - Exception 3: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.ConvertDataSlicingSlide -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Convert the Comperisone Slide
    ''' </summary>
    ''' <param name="slideObject">Slide Object</param>
    ''' <remarks></remarks>
    Private Sub ConvertComperisoneSlide(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" PresentationConverter.ConvertComperisoneSlide -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            For Each shape As Microsoft.Office.Interop.PowerPoint.Shape In slideObject.Shapes
                'Below flags will be reset if chart with hidden parameter is treated 
                GraphChartObject = Nothing
                chartType = Nothing
                If shape.Name = "ComparingResponsesChart" Then      ' Check for the Chart Component
                    Try
                        Dim ishidden As Boolean = False
                        Dim answerText(9) As String
                        ' The two question slides are found through slide IDs stored in this
                        ' slide's tags. A missing or non-numeric tag makes CInt throw, and the
                        ' catch below logs it; the old chart is still in place at that point
                        ' because the deletion comes later.
                        Dim comparingQuestionID As Integer = CInt(slideObject.Tags("ComparingQuestionSlideID").ToString())
                        Dim comparedByQuestionID As Integer = CInt(slideObject.Tags("ComparedByQuestionSlideID").ToString())
                        Dim app As Microsoft.Office.Interop.PowerPoint.Application = GetPowerPointApplicationObject()
                        ' Both lookups use the active presentation of the PowerPoint application,
                        ' not the presentation object passed to ConvertPresentation.
                        Dim ComparingQuestionObject As Microsoft.Office.Interop.PowerPoint.Slide = app.ActivePresentation.Slides.FindBySlideID(comparingQuestionID)
                        Dim ComparedByQuestionObject As Microsoft.Office.Interop.PowerPoint.Slide = app.ActivePresentation.Slides.FindBySlideID(comparedByQuestionID)
                        ' optionCount is set directly from the number of answer paragraphs on the
                        ' comparing question; Paragraphs(-1, -1) takes the whole text range.
                        optionCount = ComparingQuestionObject.Shapes.Item("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count
                        ' answerText is sized to the larger of the two paragraph counts. With 4
                        ' comparing answers and 3 compared-by answers it gets 4 slots; with 3 and
                        ' 5 it gets 5.
                        If (optionCount > ComparedByQuestionObject.Shapes.Item("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count) Then
                            ReDim answerText(optionCount - 1)
                        Else
                            ReDim answerText(ComparedByQuestionObject.Shapes.Item("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count - 1)
                        End If
                        ' Each slot takes the trimmed text of the matching paragraph of the
                        ' compared-by question. The labels therefore come from that slide, while
                        ' the option count comes from the comparing slide.
                        For i As Integer = 0 To answerText.Length - 1
                            answerText(i) = TrimText(ComparedByQuestionObject.Shapes.Item("Q&A_answers").TextFrame.TextRange.Paragraphs(i + 1, -1).Text)
                        Next
                        shape.Delete()
                        GraphType = "ComparingResponseHorizontal"      ' We need to pass it to the Chart Factory for obtaining the Ezvote Chart Object
                        ' Comparison slides always use the fixed "ComparingResponseHorizontal" key
                        ' and are filled through UpdateChart by slide ID rather than DrawGraph. No
                        ' blank-option removal or chartRebuild runs for them here.
                        Dim ChartObject As EzvoteChart.Chart = ChartFactory.GetChartObject(GraphType)
                        ChartObject.DrawChart(slideObject, optionCount, answerText, ishidden)
                        ChartObject.UpdateChart(slideObject.SlideID, Nothing)
                        slideObject.Tags.Add("ChartType", GraphType)
                        PowerPointCurrentSlideObject = slideObject                  ' Set the Current Slide
                        shape = slideObject.Shapes("ComparingResponsesChart")
                    Catch ex As Exception
                        Log.WriteMessage(" PresentationConverter.ConvertComperisoneSlide - Exception 1: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                    End Try
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.ConvertComperisoneSlide - Exception 2: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.ConvertComperisoneSlide -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Reads the data sheet for the scores
    ''' </summary>
    ''' <param name="dataSheet">data sheet</param>
    ''' <param name="dataArray">array where the responses have to be stored</param>
    ''' <remarks></remarks>
    Private Sub GetChartData(dataSheet As Microsoft.Office.Interop.Graph.DataSheet, ByRef dataArray() As Integer, Optional optionIndex As Integer = 0)

        Dim loopIndex As Integer = 30
        Try
            Log.WriteMessage(" PresentationConverter.GetChartData -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Values are read from row 2, starting at column 2 and stopping at the first empty
            ' cell or after column 32, so at most 31 values are taken from one chart.
            loopIndex = 2
            Do While (True)
                ' A cell holding 0 turns into the text "0", which is not empty, so it still counts
                ' as an option with the value 0.
                If String.IsNullOrEmpty(dataSheet.Cells(2, loopIndex).value) Then
                    Exit Do
                End If
                ' Values of 1 or more are stored as they are, and smaller values are treated as
                ' fractions and multiplied by 100, so 0.25 becomes 25 and 7 stays 7. The target
                ' index is column plus optionIndex minus 1: column 2 with an offset of 0 is index
                ' 1, and with an offset of 15 it is index 16.
                dataArray((loopIndex + optionIndex) - 1) = IIf(dataSheet.Cells(2, loopIndex).value >= 1, dataSheet.Cells(2, loopIndex).value, dataSheet.Cells(2, loopIndex).value * 100)
                ' optionCount is the class field and is only ever increased here, so callers reset
                ' it when they need a fresh count. If the array write above throws, for example
                ' past the array's end, the count stops at the options stored so far.
                optionCount = optionCount + 1
                loopIndex = loopIndex + 1
                If loopIndex > 32 Then
                    Exit Do
                End If
            Loop
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.GetChartData - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.GetChartData -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Converts the remaining objects in the slide 
    ''' </summary>
    ''' <param name="slideObject">Slide object</param>
    ''' <remarks></remarks>
    Private Sub ConvertObject(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" PresentationConverter.ConvertObject -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            For Each shape As Microsoft.Office.Interop.PowerPoint.Shape In slideObject.Shapes
                ' Each ResponseCounter shape is deleted, and a new counter is inserted from the
                ' settings read from the slide. The counter object is released after each insert.
                If shape.Name = "ResponseCounter" Then          ' Check for the Response Counter
                    shape.Delete()
                    ResponseCounterObject = GetResponseCounterObject()           ' Get the APPLICATION RESPONSECOUNTER for the specified slide
                    ResponseCounterObject.ReadResponseCounterSettings(slideObject)
                    ResponseCounterObject.InsertResponseCounter(slideObject, False, True)
                    ReleaseObject(ResponseCounterObject)
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.ConvertObject - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.ConvertObject -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Aligns the data labels with the chart
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AlignDataLabelsWithChart()
        Dim Count As Integer = 1
        Try
            Log.WriteMessage(" PresentationConverter.AlignDataLabelsWithChart -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Value is how far the chart's top sits below the answers' top; a chart at 150 and
            ' answers at 120 give 30. Every "TB_Datalabel" shape is moved down by that amount, or
            ' up if the value is negative.
            Dim Value As Single = PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Top - PowerPointCurrentSlideObject.Shapes("Q&A_answers").Top
            ' Shapes are walked by 1-based index, and the shape count is read again on each pass.
            Do While (Count <= PowerPointCurrentSlideObject.Shapes.Count)
                If (PowerPointCurrentSlideObject.Shapes(Count).Name = "TB_Datalabel") Then
                    PowerPointCurrentSlideObject.Shapes(Count).Top = PowerPointCurrentSlideObject.Shapes(Count).Top + Value
                End If
                Count = Count + 1
            Loop
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.AlignDataLabelsWithChart - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.AlignDataLabelsWithChart -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "Common function"

    ''' <summary>
    ''' Returns the chart type based on the id passed
    ''' </summary>
    ''' <param name="chartType">Chart type integer value</param>
    ''' <returns>Returns the chart type</returns>
    ''' <remarks></remarks>
    Private Function GetChartType(ByVal chartType As String) As String

        Dim graphType As String = String.Empty
        Try
            Log.WriteMessage(" PresentationConverter.GetChartType -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The numeric chart type arrives as a string, and VB converts it for each numeric
            ' comparison. xlBarClustered and -4111 map to "Horizontal", clustered column and
            ' cylinder types map to "Vertical", and pie and 3D pie map to "Pie"; any other value
            ' leaves the result empty.
            Select Case chartType
                Case -4111, Microsoft.Office.Interop.Graph.XlChartType.xlBarClustered
                    graphType = "Horizontal"
                    Exit Select
                Case Microsoft.Office.Interop.Graph.XlChartType.xlCylinderColClustered, Microsoft.Office.Interop.Graph.XlChartType.xlColumnClustered
                    graphType = "Vertical"
                    Exit Select
                Case Microsoft.Office.Interop.Graph.XlChartType.xl3DPie, Microsoft.Office.Interop.Graph.XlChartType.xlPie
                    graphType = "Pie"
                    Exit Select
            End Select
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.GetChartType - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.GetChartType -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

        ' An empty string also comes back when the comparison throws, for example on non-numeric
        ' text, because the exception is only logged and graphType keeps its initial value.
        Return graphType
    End Function

    ''' <summary>
    ''' Resets the global values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetGlobalDimensions()
        Try
            Log.WriteMessage(" PresentationConverter.ResetGlobalDimensions -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' All four shared dimension values become -1.0. If SetShapeDimensions runs after this
            ' without a call to SetGlobalDimensions, it writes -1.0 into the shape's size and
            ' position.
            shapeHeight = -1.0
            shapeLeft = -1.0
            shapeTop = -1.0
            shapeWidth = -1.0
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.ResetGlobalDimensions - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.ResetGlobalDimensions -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Sets the global dimensions based on the shape
    ''' </summary>
    ''' <param name="shapeObject">Shape object</param>
    ''' <remarks></remarks>
    Private Sub SetGlobalDimensions(ByRef shapeObject As Microsoft.Office.Interop.PowerPoint.Shape)
        Try
            Log.WriteMessage(" PresentationConverter.SetGlobalDimensions -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Captures a shape's size and position into the shared values so that
            ' SetShapeDimensions can later apply the same box to another shape.
            shapeHeight = shapeObject.Height
            shapeWidth = shapeObject.Width
            shapeTop = shapeObject.Top
            shapeLeft = shapeObject.Left
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.SetGlobalDimensions - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.SetGlobalDimensions -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Sets the shape's dimension 
    ''' </summary>
    ''' <param name="shapeObject">Shape object</param>
    ''' <remarks></remarks>
    Private Sub SetShapeDimensions(ByRef shapeObject As Microsoft.Office.Interop.PowerPoint.Shape)
        Try
            Log.WriteMessage(" PresentationConverter.SetShapeDimensions -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Height and width are applied before top and left, using the values stored by
            ' SetGlobalDimensions. An error part way through leaves the properties already set
            ' changed.
            shapeObject.Height = shapeHeight
            shapeObject.Width = shapeWidth
            shapeObject.Top = shapeTop
            shapeObject.Left = shapeLeft
        Catch ex As Exception
            Log.WriteMessage(" PresentationConverter.SetShapeDimensions - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" PresentationConverter.SetShapeDimensions -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#End Region

End Class
