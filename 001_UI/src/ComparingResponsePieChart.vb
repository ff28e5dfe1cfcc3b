Imports UI.EzvoteChart
Imports Common_Functions
Imports ChartHelper
Imports System.Threading
Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Draws two pie charts side by side. "ComparingResponsesChart" on the left shows the comparing
''' question and "ComparingResponsesChartRight" shows the compared-by question. The slide tags
''' ComparingQuestionSlideID, ComparedByQuestionSlideID, IsPolled, IgnoreSingleVoters, SlideName and
''' SlideID decide which slides and data are used.
''' </summary>
Public Class ComparingResponsePieChart
    Inherits Chart

    ''' <summary>
    ''' DrawChart method inserts Comparing Graph on the slide and adds corresponding Buletted Answer Options
    ''' </summary>
    ''' <param name="powerpointSlideObject">Powerpoint Slide Object</param>
    ''' <param name="optionCountInteger">No of Options on Slide</param>
    ''' <param name="answerTextString">Array of List Answer Options</param>
    ''' <param name="showGraph">Determines whether to dislay Graph or not</param>
    ''' <remarks></remarks>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, _
                          ByVal optionCountInteger As Integer, _
                          ByVal answerTextString() As String, _
                          ByVal showGraph As Boolean)
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim chartShapeRightObject As PowerPoint.Shape = Nothing
        Dim textboxShapeObject As PowerPoint.Shape = Nothing
        Dim comparingSlideObject As PowerPoint.Slide = Nothing
        Dim excelWorkbook As Excel.Workbook = Nothing
        Dim gWorkSheet As Excel.Worksheet = Nothing
        Dim ChartShapeName As String = String.Empty
        Dim ComparingQuestionSlideId As String = String.Empty
        Dim ComparingChartHAnswerCount As Integer = 0
        Dim ActualAnswerCount As Integer = 0
        Dim getChartAnswer() As String = Nothing
        Dim defaultAnswers(9) As String
        Dim answers(9) As String

        Try

            Log.WriteMessage(" ComparingResponsePieChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Find Actual no of answers i.e Excluding blank entries 
            If answerTextString.Any(Function(x) String.IsNullOrWhiteSpace(x)) Then
                ' Only entries after the last filled one may be blank, because the ReDim keeps the
                ' first count entries. {"Yes","No","",""} gives 2 and leaves {"Yes","No"}. If
                ' every entry is blank, the count is 0 and ReDim to -1 leaves an empty array.
                ' Whitespace-only entries count as blank here.
                For Each ans As String In answerTextString
                    If Not String.IsNullOrWhiteSpace(ans) Then
                        ActualAnswerCount += 1
                    End If
                Next
                'Delete Empty entries at end by copying to new array
                ReDim Preserve answerTextString(ActualAnswerCount - 1)
            End If


            'Set default settings for bullet type
            'Force user preset numeric/alphabet list style to default powerpoint style
            If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                ' This overwrites DefaultAnswerBulletFormat itself, so later code sees the mapped
                ' value instead of "Numeric" or "Alpha".
                DefaultAnswerBulletFormat = CStr(3)
            ElseIf DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                DefaultAnswerBulletFormat = CStr(1)
            End If

            'Get slide object using slide ID from tags
            Dim powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application = GetPowerPointApplicationObject()
            ComparingQuestionSlideId = powerpointSlideObject.Tags.Item("ComparingQuestionSlideID")
            comparingSlideObject = powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(ComparingQuestionSlideId)


            'Get List of Answer Options for Comparing Question
            ComparingChartHAnswerCount = comparingSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count

            'Get List of Answer options from comparing slide 
            ReDim Preserve getChartAnswer(ComparingChartHAnswerCount - 1)
            ' There is one entry per paragraph of the "Q&A_answers" shape on the comparing slide.
            ' These label the left chart, while answerTextString labels the right chart.
            For cnt = 0 To getChartAnswer.Length - 1
                getChartAnswer(cnt) = comparingSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(cnt + 1, -1).Text
                getChartAnswer(cnt) = TrimText(getChartAnswer(cnt))
            Next

            'Check whether The chart settings exists in the table AllSlideTypeCharts
            CheckForChartSetting(powerpointSlideObject.Tags.Item("SlideID"))

            'Get Name of Chart Object to be inserted
            ChartShapeName = GetChartShapeNameFromSlide(PowerPointCurrentSlideObject)

            ' The right chart's name is the left chart's name plus "Right". Both shapes must
            ' already exist, or the lookup throws and the Catch ends the draw.
            chartShapeObject = powerpointSlideObject.Shapes.Item(ChartShapeName)
            chartShapeRightObject = powerpointSlideObject.Shapes.Item(ChartShapeName + "Right")
            'Hide Graph and Set Default Values

            chartShapeObject.Visible = MsoTriState.msoFalse
            ' Both charts stay hidden while their data is rebuilt and are shown again only at the
            ' end of the Try, so an exception leaves them hidden.
            chartShapeRightObject.Visible = MsoTriState.msoFalse
            SetChartShapeDefaultProperties(chartShapeObject)
            UpdateChartDimensions(powerpointSlideObject, chartShapeObject.Chart)

            'Select Worksheet with Chart Data

            SetWorkSheetObject(chartShapeObject.Chart, excelWorkbook, gWorkSheet, False)

            'Enter Valued on the worksheet Object
            SetChartLablelsText(gWorkSheet, powerpointSlideObject.Tags.Item("SlideName"), getChartAnswer, ComparingChartHAnswerCount)
            ' Placeholder values are written only while IsPolled is "No", so a polled slide keeps
            ' its collected data. A missing tag reads as "" and also skips this step.
            If powerpointSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                'Set Chart default values
                SetChartDefaultDataValues(gWorkSheet, powerpointSlideObject.Tags.Item("SlideName"), ComparingChartHAnswerCount, Nothing, getChartAnswer)
                'Put in dummy entry so that Chart is created with title and axis labels
                'and activexexe.exe is not invoked again and again
                'Remove chart title and legend
                Thread.Sleep(500)
                SetChartSourceData(chartShapeObject.Chart, ComparingChartHAnswerCount)
            End If
            'Set chart color to user selected color in setting if exists in CommonVariableDeclaration.PiechartColor.
            'or get data from AllSlideTypeCharts table.
            ChangeChartColors(powerpointSlideObject.Tags.Item("SlideID"), chartShapeObject.Chart, CStr(chartShapeObject.Chart.ChartType))

            'close excel workbook for memory release while updating
            If excelWorkbook IsNot Nothing Then
                ' SetWorkSheetObject reuses excelWorkbook and gWorkSheet for the right chart, so
                ' the left chart's workbook is closed and released first.
                excelWorkbook.Close()
            End If
            ReleaseObject(gWorkSheet)
            ReleaseObject(excelWorkbook)

            'Set Chart's Default properties
            SetChartShapeDefaultProperties(chartShapeRightObject)
            UpdateChartDimensions(powerpointSlideObject, chartShapeRightObject.Chart)

            'Select Worksheet with Chart Data

            SetWorkSheetObject(chartShapeRightObject.Chart, excelWorkbook, gWorkSheet, False)

            'Enter Valued on the worksheet Object
            SetChartLablelsText(gWorkSheet, powerpointSlideObject.Tags.Item("SlideName"), answerTextString, answerTextString.Length)
            If powerpointSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                'Set Chart default values
                SetChartDefaultDataValues(gWorkSheet, powerpointSlideObject.Tags.Item("SlideName"), answerTextString.Length, Nothing, answerTextString)
                'Put in dummy entry so that Chart is created with title and axis labels
                'and activexexe.exe is not invoked again and again
                'Remove chart title and legend
                Thread.Sleep(500)
                SetChartSourceData(chartShapeRightObject.Chart, answerTextString.Length)
            End If
            'Set chart color to user selected color in setting if exists in CommonVariableDeclaration.PiechartColor.
            'or get data from AllSlideTypeCharts table.
            ChangeChartColors(powerpointSlideObject.Tags.Item("SlideID"), chartShapeRightObject.Chart, CStr(chartShapeRightObject.Chart.ChartType))

            'Enter Answer options indo the slide
            textboxShapeObject = powerpointSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, 110, 126, 540, 356.375)


            ' ConvertChart finds this text box by this name and hides it, so the two names must
            ' stay the same.
            textboxShapeObject.Name = "ComparingResponsesAnswerText"
            textboxShapeObject.TextFrame.TextRange.ParagraphFormat.Bullet.Style = AnswerBulletFormat(DefaultAnswerBulletFormat)

            For index = 0 To answerTextString.Length - 1
                ' vbCr ends each answer as its own paragraph, so each answer gets its own bullet.
                textboxShapeObject.TextFrame.TextRange.Text = textboxShapeObject.TextFrame.TextRange.Text & answerTextString(index) & vbCr
            Next

            'Hide AnswerText ShapeObject
            powerpointSlideObject.Shapes("ComparingResponsesAnswerText").Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            chartShapeRightObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue

            chartShapeObject.Chart.Refresh()
            chartShapeRightObject.Chart.Refresh()

            ' Tags.Add replaces an existing ChartType tag rather than adding a second one.
            powerpointSlideObject.Tags.Add("ChartType", "ComparingResponsePie")

        Catch ex As Exception

            Log.WriteMessage("ComparingResponsePieChart.DrawChart - Exception1: " & ex.Message & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Finally
            ' The right chart's workbook is still open at this point on the success path, so it is
            ' closed here as well as after an exception.
            Try
                'so here we close workbook.
                If excelWorkbook IsNot Nothing Then
                    excelWorkbook.Close()
                End If

                ReleaseObject(gWorkSheet)
                ReleaseObject(excelWorkbook)
                ReleaseObject(chartShapeObject)
                ReleaseObject(chartShapeRightObject)

            Catch ex As Exception
                Log.WriteMessage("ComparingResponsePieChart.DrawChart - Finally -Exception1: " & ex.Message & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

        End Try
        ' The end entry is written even when the draw failed, because the Catch does not rethrow.
        Log.WriteMessage(" ComparingResponsePieChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' ConvertChart methid stacks two Graph objects side by side on the slide
    ''' </summary>
    ''' <param name="powerpointSlideObject">Powerpoint Slide Object</param>
    ''' <param name="isConversionFromBarsToGraph">Determines whether to convert existing chart form Bars to Graph or not </param>
    ''' <remarks></remarks>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim chartShapeRightObject As PowerPoint.Shape = Nothing
        Dim noCharts As Integer = 0
        Dim excelWorkbook As Excel.Workbook = Nothing
        Dim gWorkSheet As Excel.Worksheet = Nothing
        Dim actualResponseList As String() = Nothing
        Dim powerpointApplicationObject As PowerPoint.Application = Nothing
        Dim comparingSlideId As String = String.Empty
        Dim comparingSlideObject As PowerPoint.Slide = Nothing
        Dim ComparingChartHAnswerCount As Integer = 0
        Dim comparedByQuestionResults As String() = Nothing


        Try

            Log.WriteMessage(" ComparingResponsePieChart.ConvertChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The flag is set before anything else, so even a conversion that fails later makes
            ' UpdateChartObject show both charts directly.
            isComparisonChartConverted = True
            chartShapeObject = GetShapeObject(powerpointSlideObject, "ComparingResponsesChart")
            chartShapeRightObject = GetShapeObject(powerpointSlideObject, "ComparingResponsesChartRight")


            'Get slide object using slide ID from tags
            comparingSlideId = powerpointSlideObject.Tags.Item("ComparingQuestionSlideID")
            powerpointApplicationObject = GetPowerPointApplicationObject()
            comparingSlideObject = powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(comparingSlideId)

            'Get List of Answer Options for Comparing Question
            ComparingChartHAnswerCount = comparingSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count


            'Get List of Answer options from comparing slide 
            ReDim Preserve actualResponseList(ComparingChartHAnswerCount - 1)
            For cnt = 0 To actualResponseList.Length - 1
                actualResponseList(cnt) = comparingSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(cnt + 1, -1).Text
                actualResponseList(cnt) = TrimText(actualResponseList(cnt))
            Next

            If powerpointSlideObject.Tags.Item("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then

                ' A right chart already on the slide means this is a comparison chart; otherwise
                ' the right chart is made from the hidden chart.
                If chartShapeRightObject IsNot Nothing Then

                    'If PowerPoint slide has Comparison Chart.
                    'Hide AnswerOptions TextShapeObject
                    powerpointSlideObject.Shapes("ComparingResponsesAnswerText").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    SetChartShapeDefaultProperties(chartShapeObject)
                    UpdateChartDimensions(powerpointSlideObject, chartShapeObject.Chart)

                    ' This reloads response data into both charts, so PowerPointCurrentSlideObject
                    ' must be the slide being converted.
                    UpdateChart(PowerPointCurrentSlideObject.SlideID)
                    chartShapeRightObject.Visible = MsoTriState.msoTrue
                Else

                    'PowerPoint slide has simple chart. (comparing chart type is converted here.)

                    'Hide AnswerOptions TextShapeObject
                    powerpointSlideObject.Shapes("ComparingResponsesAnswerText").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    ' If CheckAndAddHiddenChartObject returns Nothing, the slide keeps its single
                    ' chart.
                    Dim hiddenChartObject As PowerPoint.Shape = CheckAndAddHiddenChartObject()


                    If hiddenChartObject IsNot Nothing Then

                        'copy hide chart object to PowerPoint slide( the copied chart takes same values as Hidden chart.)
                        hiddenChartObject.Copy()

                        'paste chart object to slide
                        PowerPointCurrentSlideObject.Shapes.Paste()

                        'Renaming Hidden chart to Left Chart
                        PowerPointCurrentSlideObject.Shapes("Q&A_HiddenCharts").Name = "ComparingResponsesChartRight"
                        chartShapeRightObject = GetShapeObject(powerpointSlideObject, "ComparingResponsesChartRight")
                        chartShapeRightObject.Visible = False
                        'Using Comparing chart style( compared by  chart should be same as comparing chart.)
                        SetChartShapeDefaultProperties(chartShapeObject)
                        UpdateChartDimensions(powerpointSlideObject, chartShapeObject.Chart)
                        'paste chart 
                        SetChartShapeDefaultProperties(chartShapeRightObject)
                        UpdateChartDimensions(powerpointSlideObject, chartShapeRightObject.Chart)


                        ' Now left chart has same format as the compared by chart type 
                        'so again we update chart with original compared by chart type.
                        'update back with original chart.

                        SetWorkSheetObject(chartShapeRightObject.Chart, excelWorkbook, gWorkSheet, False)

                        'make compared by chart entry in work sheet
                        comparedByQuestionResults = GetAnswersTextArray(powerpointSlideObject)
                        ' Here only Nothing and "" count as blank, and only entries after the last
                        ' filled one may be blank.
                        If comparedByQuestionResults.Any(Function(x) String.IsNullOrEmpty(x)) Then
                            'Count Actual answers
                            For Each ans As String In comparedByQuestionResults
                                If Not String.IsNullOrEmpty(ans) Then
                                    noCharts += 1
                                End If
                            Next
                            'Delete Empty entries at end by copying to new array
                            ReDim Preserve comparedByQuestionResults(noCharts - 1)
                        End If

                        'Populate worksheet with dmmy data and then pick count of answers
                        SetChartDefaultDataValues(gWorkSheet, powerpointSlideObject.Tags.Item("SlideName"), comparedByQuestionResults.Length, Nothing, comparedByQuestionResults)


                        'Once chart is inserted and updated ,we should destroy its corresponding workbook or worksheet
                        If excelWorkbook IsNot Nothing Then
                            excelWorkbook.Close()
                        End If

                        ReleaseObject(gWorkSheet)
                        ReleaseObject(excelWorkbook)

                        ' Now left chart has best fit format so again we update chart with original compared by chart type.
                        UpdateChart(powerpointSlideObject.SlideID)
                    End If
                End If
            Else

                If chartShapeRightObject IsNot Nothing Then

                    'PowerPoint Slide has comparison chart.
                    'Hide AnswerOptions TextShapeObject
                    powerpointSlideObject.Shapes("ComparingResponsesAnswerText").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    'Using Comparing chart style( compared by  chart should be same as comparing chart.)
                    SetChartShapeDefaultProperties(chartShapeObject)
                    UpdateChartDimensions(powerpointSlideObject, chartShapeObject.Chart)

                    'paste chart 
                    SetWorkSheetObject(chartShapeObject.Chart, excelWorkbook, gWorkSheet, False)

                    ' Inside the not-"Yes" branch, only "No" writes placeholders, so a missing
                    ' IsPolled tag leaves the chart data as it is.
                    If powerpointSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                        'Set Chart default values
                        SetChartDefaultDataValues(gWorkSheet, powerpointSlideObject.Tags.Item("SlideName"), ComparingChartHAnswerCount, Nothing, actualResponseList)
                        'Put in dummy entry so that Chart is created with title and axis labels
                        'and activexexe.exe is not invoked again and again
                        'Remove chart title and legend
                        Thread.Sleep(500)
                        SetChartSourceData(chartShapeObject.Chart, ComparingChartHAnswerCount)
                    End If

                    'Once chart is inserted and updated ,we should destroy its corresponding workbook or worksheet
                    If excelWorkbook IsNot Nothing Then
                        excelWorkbook.Close()
                    End If

                    ReleaseObject(gWorkSheet)
                    ReleaseObject(excelWorkbook)
                    chartShapeObject.Visible = True
                    chartShapeRightObject.Visible = True

                Else
                    'PowerPoint slide has simple chart                
                    Dim hiddenChartObject As PowerPoint.Shape = CheckAndAddHiddenChartObject()
                    If hiddenChartObject IsNot Nothing Then
                        'comapared by comparing answers options
                        Dim comparedByAnswerCount As Integer = 0
                        Dim comparedByAnswerOptions As String() = Nothing
                        Dim noSelectedSlideid As String = String.Empty
                        Dim powerpointSlideOBJ As PowerPoint.Slide = Nothing

                        'Copy compared by question Details in array
                        noSelectedSlideid = powerpointSlideObject.Tags.Item("ComparedByQuestionSlideID")
                        ' The right chart takes its labels from the compared-by question's own
                        ' slide, found through the ComparedByQuestionSlideID tag.
                        powerpointSlideOBJ = powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(noSelectedSlideid)

                        comparedByAnswerCount = powerpointSlideOBJ.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count
                        ReDim Preserve comparedByAnswerOptions(comparedByAnswerCount - 1)

                        'Copy contets of answers for compared by question
                        For copyIndex = 0 To comparedByAnswerOptions.Length - 1
                            comparedByAnswerOptions(copyIndex) = powerpointSlideOBJ.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(copyIndex + 1, -1).Text
                            comparedByAnswerOptions(copyIndex) = TrimText(comparedByAnswerOptions(copyIndex))
                        Next

                        hiddenChartObject.Copy()


                        'paste chart object to slide
                        PowerPointCurrentSlideObject.Shapes.Paste()

                        'Renaming Hidden chart to Left Chart
                        PowerPointCurrentSlideObject.Shapes("Q&A_HiddenCharts").Name = "ComparingResponsesChartRight"
                        chartShapeRightObject = GetShapeObject(powerpointSlideObject, "ComparingResponsesChartRight")

                        'hide compared by chart because they may be simple bar charts
                        chartShapeRightObject.Visible = False
                        chartShapeObject.Visible = False

                        'Using Comparing chart style( compared by  chart should be same as comparing chart.)
                        SetChartShapeDefaultProperties(chartShapeObject)
                        UpdateChartDimensions(powerpointSlideObject, chartShapeObject.Chart)

                        'paste chart 
                        SetWorkSheetObject(chartShapeObject.Chart, excelWorkbook, gWorkSheet, False)

                        ' This comparison is exact and case-sensitive, unlike the other IsPolled
                        ' checks.
                        If powerpointSlideObject.Tags.Item("IsPolled").Equals("No") Then
                            'Set Chart default values
                            SetChartDefaultDataValues(gWorkSheet, powerpointSlideObject.Tags.Item("SlideName"), ComparingChartHAnswerCount, Nothing, actualResponseList)
                            'Put in dummy entry so that Chart is created with title and axis labels
                            'and activexexe.exe is not invoked again and again
                            'Remove chart title and legend
                            Thread.Sleep(500)
                            SetChartSourceData(chartShapeObject.Chart, ComparingChartHAnswerCount)
                        End If

                        'Once chart is inserted and updated ,we should destroy its corresponding workbook or worksheet
                        If excelWorkbook IsNot Nothing Then
                            excelWorkbook.Close()
                        End If

                        ReleaseObject(gWorkSheet)
                        ReleaseObject(excelWorkbook)

                        SetChartShapeDefaultProperties(chartShapeRightObject)
                        UpdateChartDimensions(powerpointSlideObject, chartShapeRightObject.Chart)
                        'paste chart 
                        SetWorkSheetObject(chartShapeRightObject.Chart, excelWorkbook, gWorkSheet, False)

                        If powerpointSlideObject.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                            'Settings default values
                            SetChartDefaultDataValues(gWorkSheet, powerpointSlideObject.Tags.Item("SlideName"), comparedByAnswerCount, Nothing, comparedByAnswerOptions)
                            'Put in dummy entry so that Chart is created with title and axis labels
                            'and activexexe.exe is not invoked again and again
                            'Remove chart title and legend
                            Thread.Sleep(500)
                            SetChartSourceData(chartShapeRightObject.Chart, comparedByAnswerCount)

                        End If

                        powerpointSlideObject.Shapes("ComparingResponsesAnswerText").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        chartShapeRightObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                        chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue

                    End If
                End If
            End If

            'Hide other textboxes containing Datalabels on powerpointslide
            HideTextBoxDataLabels(powerpointSlideObject)

            powerpointSlideObject.Tags.Add("ChartType", "ComparingResponsePie")

        Catch ex As Exception
            Log.WriteMessage("ComparingResponseHorizontalChart.ConvertChart - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Try
                'so here we close workbook.
                If excelWorkbook IsNot Nothing Then
                    excelWorkbook.Close()
                End If

                ReleaseObject(gWorkSheet)
                ReleaseObject(excelWorkbook)
                ReleaseObject(chartShapeObject)
                ReleaseObject(chartShapeRightObject)

            Catch ex As Exception
                Log.WriteMessage("ComparingResponseHorizontalChart.ConvertChart - Finally - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

        End Try

        Log.WriteMessage(" ComparingResponsePieChart.ConvertChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' ResetChartData method resets both Comparing and Compared By Graph values to there default values. 
    ''' </summary>
    ''' <param name="ppSlideObject">PowerPoint Slide Object</param>
    ''' <param name="optionCountInteger"> No of Options </param>
    ''' <param name="answerTextString">Array of List Answer Options</param>
    ''' <remarks></remarks>
    Public Overrides Sub ResetChartData(ByRef ppSlideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim chartShapeRightObject As PowerPoint.Shape = Nothing
        Dim gChartObject As PowerPoint.Chart = Nothing
        Dim gLeftCharts(9) As String
        Dim gRightCharts(9) As String
        Dim gWorkBook As Excel.Workbook = Nothing
        Dim gWorkSheet As Excel.Worksheet = Nothing
        Dim ComparingSlideId As String = String.Empty
        Dim comparingSlideObj As PowerPoint.Slide = Nothing
        Dim comparingChartAnswerCnt As Integer = 0
        Dim comparingchartAnswerArray As String() = Nothing
        Dim actualAnswerCount As Integer = 0

        Try

            Log.WriteMessage(" ComparingResponsePieChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Find Actual no of answers i.e Excluding blank entries 
            If answerTextString.Any(Function(x) String.IsNullOrEmpty(x)) Then
                ' Here only Nothing and "" count as blank, so an entry of spaces is kept as an
                ' answer.
                For Each ans As String In answerTextString
                    If Not String.IsNullOrEmpty(ans) Then
                        actualAnswerCount += 1
                    End If
                Next
                'Delete Empty entries at end by copying to new array
                ReDim Preserve answerTextString(actualAnswerCount - 1)
            End If

            Dim powerpointApplicationObject As PowerPoint.Application = GetPowerPointApplicationObject()
            chartShapeObject = GetChartShapeObjectFromSlide(ppSlideObject)
            ComparingSlideId = ppSlideObject.Tags.Item("ComparingQuestionSlideID")
            comparingSlideObj = powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(ComparingSlideId)

            'Get count of answer options for comparing question
            comparingChartAnswerCnt = comparingSlideObj.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count

            'Get list of answer option for comparing question
            ReDim Preserve comparingchartAnswerArray(comparingChartAnswerCnt - 1)
            For cnt = 0 To comparingchartAnswerArray.Length - 1
                comparingchartAnswerArray(cnt) = comparingSlideObj.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(cnt + 1, -1).Text
                comparingchartAnswerArray(cnt) = TrimText(comparingchartAnswerArray(cnt))
            Next
            'Set chart's default properties
            gChartObject = chartShapeObject.Chart
            chartShapeRightObject = ChartHelper.GetShapeObject(ppSlideObject, "ComparingResponsesChartRight")
            chartShapeObject.Visible = MsoTriState.msoFalse
            chartShapeRightObject.Visible = MsoTriState.msoFalse
            SetWorkSheetObject(gChartObject, gWorkBook, gWorkSheet, False)
            gWorkSheet.Cells.ClearContents()

            ' The left chart resets to the comparing question's answers and the right chart to
            ' answerTextString.
            SetChartDefaultDataValues(gWorkSheet, ppSlideObject.Tags.Item("SlideName"), comparingChartAnswerCnt, Nothing, comparingchartAnswerArray)
            gChartObject.Refresh()
            'again
            If gWorkBook IsNot Nothing Then
                gWorkBook.Close()
            End If

            ReleaseObject(gWorkSheet)
            ReleaseObject(gWorkBook)

            'And set for second chart
            SetWorkSheetObject(chartShapeRightObject.Chart, gWorkBook, gWorkSheet, False)

            gWorkSheet.Cells.ClearContents()
            SetChartDefaultDataValues(gWorkSheet, ppSlideObject.Tags.Item("SlideName"), answerTextString.Length, Nothing, answerTextString)

            'Add code to update both charts dimension with left chart dimension 
            UpdateChartDimensions(PowerPointCurrentSlideObject, gChartObject)

            UpdateChartDimensions(PowerPointCurrentSlideObject, chartShapeRightObject.Chart)

            chartShapeRightObject.Chart.Refresh()
            gChartObject.Refresh()

            chartShapeObject.Visible = MsoTriState.msoTrue
            chartShapeRightObject.Visible = MsoTriState.msoTrue
            ppSlideObject.Tags.Add("ChartType", "ComparingResponsePie")


        Catch ex As Exception
            Log.WriteMessage(" ComparingResponseHorizontalChart.DrawHorizontalGraph - Exception1: " & ex.Message & Space(9) & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            ReleaseObject(gChartObject)
            ReleaseObject(chartShapeObject)

            Try
                If gWorkBook IsNot Nothing Then
                    gWorkBook.Close()
                End If

            Catch ex As Exception
                Log.WriteMessage(" ComparingResponseHorizontalChart.DrawHorizontalGraph - Finally -Exception1: " & ex.Message & Space(9) & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

            ReleaseObject(gWorkSheet)
            ReleaseObject(gWorkBook)
            ReleaseObject(gLeftCharts)
            ReleaseObject(gRightCharts)

            Log.WriteMessage(" ComparingResponsePieChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' UpdateChartDimensions method ensures that existing char in converted to a particular 2D or 3D 
    ''' </summary>
    ''' <param name="powerpointSlideObject">PowerPoint Slide Object</param>
    ''' <param name="powerpointChartObject">PowerPoint Chart object</param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)
        Try

            Log.WriteMessage(" ComparingResponsePieChart.UpdateChartDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If Draw2DChart() Then
                With powerpointChartObject
                    'Changing chart type gives exception the first time. Subsequesnt calls to this method work fine
                    .ChartType = XlChartType.xlPie
                    .ApplyLayout(6, System.Reflection.Missing.Value)
                End With

            Else
                With powerpointChartObject
                    'Changing chart type gives exception the first time. Subsequesnt calls to this method work fine
                    .ChartType = XlChartType.xl3DPie
                    .ApplyLayout(6, System.Reflection.Missing.Value)
                    ' Elevation is set only for the 3-D pie; the 2-D branch leaves it alone.
                    .Elevation = 30
                End With

            End If

            ' If setting ChartType throws, the Catch below also skips this call, so legend and
            ' labels are applied only on a later successful call.
            SetChartGeneralProperties(powerpointChartObject)

        Catch ex As Exception
            Log.WriteMessage(" PieChart.UpdateChartDimensions - Exception1: " & ex.Message & Space(7) & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ComparingResponsePieChart.UpdateChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' SetChartGeneralProperties method adjust few general properties such as Legend Positions, Variation etc
    ''' </summary>
    ''' <param name="powerpointChartObject">PowerPoint Chart Object</param>
    ''' <remarks></remarks>
    Public Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As PowerPoint.Chart, Optional ByRef ppSlide As PowerPoint.Slide = Nothing)
        Try

            Log.WriteMessage(" ComparingResponsePieChart.UpdateChartDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            With powerpointChartObject
                'Set Chart Properties
                .HasLegend = True
                .Legend.Position = PowerPoint.XlLegendPosition.xlLegendPositionBottom
                ' This gives each slice its own colour instead of one colour for the whole series.
                .ChartGroups(1).VaryByCategories = True
                ' ShowValue is True and ShowPercentage is False, so each label prints the
                ' worksheet cell as written. Percentages come from the text already in column B,
                ' not from the chart.
                .ApplyDataLabels(PowerPoint.XlDataLabelsType.xlDataLabelsShowValue, False, True, _
                                 System.Reflection.Missing.Value, False, False, True, False, False, System.Reflection.Missing.Value)


                .SetElement(MsoChartElementType.msoElementChartTitleNone)


                'Set Properties for users for QA Slides

                .SeriesCollection(1).DataLabels().HorizontalAlignment = Microsoft.Office.Interop.Graph.XlHAlign.xlHAlignCenter
                .SeriesCollection(1).DataLabels().VerticalAlignment = Microsoft.Office.Interop.Graph.XlVAlign.xlVAlignCenter
                ' Best fit lets PowerPoint move each label inside or outside its slice as space
                ' allows.
                .SeriesCollection(1).DataLabels().Position = Microsoft.Office.Interop.Graph.XlDataLabelPosition.xlLabelPositionBestFit

            End With

            AdjustDatalabelFontSize(powerpointChartObject)
            powerpointChartObject.Refresh()

        Catch ex As Exception
            Log.WriteMessage(" PieChart.SetChartGeneralProperties - SetChartGeneralProperties: " & ex.Message & Space(7) & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ComparingResponsePieChart.SetChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' SetChartSourceData method updates the chart's reference cells
    ''' </summary>
    ''' <param name="ppChartObj">PowerPoint Chart Object</param>
    ''' <param name="optionsCount">No of Options on Slide</param>
    ''' <remarks></remarks>
    Public Overrides Sub SetChartSourceData(ByRef ppChartObj As Microsoft.Office.Interop.PowerPoint.Chart, ByVal optionsCount As Integer)
        Try

            Log.WriteMessage(" ComparingResponsePieChart.SetChartSourceData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Set chart source data
            ppChartObj.SetSourceData(String.Format("=Sheet1!$A$1:$B${0}", optionsCount + 1))
            HideZeroValueDataLabels(ppChartObj, optionsCount)

        Catch ex As Exception
            Log.WriteMessage(" PieChart.SetChartSourceData - Exception1: " & ex.Message & Space(9) & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponsePieChart.SetChartSourceData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' SetChartDefaultDataValues method prepopulated Chart internal workbook with dymmy values form charting purpose
    ''' </summary>
    ''' <param name="gWorkSheet">WorkSheet Object</param>
    ''' <param name="slideName">Unique SlideName</param>
    ''' <param name="answerTextString">Array of List Answer Options</param>
    ''' <param name="optionCountInteger">No of options</param>
    ''' <remarks></remarks>
    Protected Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal slideName As String, ByRef answerTextString() As String, ByVal optionCountInteger As Integer)
        Dim percentValue As Double = 0
        Try
            Log.WriteMessage(" ComparingResponsePieChart.SetChartDefaultDataValues - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Remove extra zero values from chart
            gWorkSheet.Cells.ClearContents()
            'Add axis labels to work sheet.
            If (CommonVariableDeclaration.DefaultXAxisLabelTypeString = "Full Text") OrElse (Not slideName = "Q&A_QSlide") Then
                'For full text option
                For index As Integer = 2 To optionCountInteger + 1
                    ' answerTextString must hold at least optionCountInteger entries; row 2 takes
                    ' the first answer.
                    gWorkSheet.Cells(index, 1) = GetFormattedAnswerTextString(CStr(answerTextString(index - 2)))
                Next
            Else
                'For alphabetical Option
                If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                    For index As Integer = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(index, 1) = CInt(index - 1).ToString()
                    Next
                Else
                    ' Labels run A, B, C and so on from 65, one letter per option.
                    Dim initializedCharacter As Integer = 65 'ASCII Value of char "A"
                    For index As Integer = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(index, 1) = Chr(initializedCharacter).ToString()
                        initializedCharacter = initializedCharacter + 1
                    Next
                End If
            End If
            'Put Datalabels into the 2nd Columns
            percentValue = 100 / optionCountInteger

            If CommonVariableDeclaration.DefaultVotesView.Equals("number", StringComparison.CurrentCultureIgnoreCase) Then
                For index As Integer = 2 To optionCountInteger + 1
                    ' Every option gets the same placeholder count, so the pie is drawn in equal
                    ' slices before any votes exist.
                    gWorkSheet.Cells(index, 2) = "10"
                Next
            Else
                For index As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(index, 2) = CStr(percentValue) + "%"
                Next
            End If

        Catch ex As Exception
            Log.WriteMessage(" PieChart.SetChartDefaultDataValues - Exception1: " & ex.Message & Space(9) & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponsePieChart.SetChartDefaultDataValues - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Overloaded method to match the signature of overridden method in Chart Class
    ''' </summary>
    ''' <param name="gWorkSheet">WorkSheet Object</param>
    ''' <param name="slideName">Unique SlideName</param>
    ''' <param name="optionsCount">No of Options</param>
    ''' <param name="datalabelValuesArr">Value of Datalabel</param>
    ''' <param name="answerTextString">Array of List Answer Options</param>
    ''' <remarks></remarks>
    Public Overloads Overrides Sub SetChartDefaultDataValues(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, Optional ByVal slideName As String = "", Optional ByVal optionsCount As Integer = 0, Optional ByRef datalabelValuesArr() As String = Nothing, Optional ByRef answerTextString() As String = Nothing)
        ' This forwards to the protected overload, which takes the answers before the count.
        SetChartDefaultDataValues(gWorkSheet, slideName, answerTextString, optionsCount)
    End Sub

    ''' <summary>
    ''' SetChartShapeDefaultProperties metnod set chart default properites such as width, height, position etc
    ''' </summary>
    ''' <param name="powerpointChartShapeObject">PowerPoint Shape Object </param>
    ''' <remarks></remarks>
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)
        Try
            Log.WriteMessage(" ComparingResponsePieChart.SetPieChartShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Only the exact name "ComparingResponsesChart" is placed on the left; every other
            ' shape, including "ComparingResponsesChartRight", goes to the right.
            If powerpointChartShapeObject.Name = "ComparingResponsesChart" Then
                With powerpointChartShapeObject
                    .Width = 410
                    .Height = 410
                    ' The left chart spans 50 to 460 points and the right one 450 to 860, so they
                    ' overlap by 10 points. Both are sent to the back so text on the slide draws
                    ' over them.
                    .Left = 50
                    .Top = 102
                    .ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
                End With
            Else
                With powerpointChartShapeObject
                    .Width = 410
                    .Height = 410
                    .Left = 450
                    .Top = 102
                    .ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoSendToBack)
                End With
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetPieChartShapeDefaultProperties - Exception1: " & ex.Message & Space(9) & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ComparingResponsePieChart.SetPieChartShapeDefaultProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub



    ''' <summary>
    '''Update Both Comparing and  Compared by Chart of type Pie with Response Data.
    ''' </summary>
    ''' <param name="ComparingResponsesSlideID">Response Slide Id</param>
    ''' <remarks></remarks>
    Private Sub UpdateChartObject(ByVal ComparingResponsesSlideID As Integer, _
                                            ByRef AnswersOptionsTextArray() As String, _
                                            ByRef ResponsesForComparingQuestion() As Integer, _
                                            ByRef ResponsesForComparedByQuestion() As Integer, _
                                            ByVal ComparingQuestionSlideIDString As String, _
                                            ByVal ComparedByQuestionSlideIDString As String, _
                                            Optional numberFormat As String = vbNullString)
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim chartShapeObjectRight As PowerPoint.Shape = Nothing
        Dim GChartObject As PowerPoint.Chart = Nothing
        Dim GChartObjectRight As PowerPoint.Chart = Nothing
        Dim multipleResponsesDevices As String = String.Empty
        Dim percentNumber As Double


        ''Change answer response from here
        Dim cnt As Integer
        Dim ResponsesForComparingQuestionIndex As Integer
        Dim ResponsesToDisplayCount As Integer
        Dim powerpointSlideObject As PowerPoint.Slide = Nothing
        Dim powerpointSlideID As String = String.Empty
        Dim excelWorkbook As Excel.Workbook = Nothing
        Dim gWorkSheet As Excel.Worksheet = Nothing
        Dim comparedByQuestionSlideID As String = String.Empty
        Dim comparedByAnswerCnt As Integer = 0
        Dim PublicFunctionsObject As New PublicFunctions
        Dim chartAnswerText(9) As String
        Dim dataLabels(9) As String
        Dim ignoreSingleVotersFlag As String = String.Empty

        Try
            Log.WriteMessage(" ComparingResponsePieChart.UpdateChartObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)


            _powerpointApplicationObject = GetPowerPointApplicationObject()
            powerpointSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(ComparingResponsesSlideID)
            ' The presentation settings table is named after the PresentationID document property
            ' plus "_PresentationSettingsDataTable".
            powerpointSlideID = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            CheckForChartSetting(powerpointSlideObject.Tags.Item("SlideID"))

            'Get the Value of Ignore Single Voters from Presentation table.
            ignoreSingleVotersFlag = powerpointSlideObject.Tags.Item("IgnoreSingleVoters")

            If Not GlobalDataSet.Tables(powerpointSlideID) Is Nothing Then
                Dim fractionalValue As Integer = CInt(GlobalDataSet.Tables(powerpointSlideID).Rows(0).Item("PercentageDecimalPlaces"))
            End If



            '''''''''''''''''''''''FOR COMPARING CHART '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''  

            chartShapeObject = powerpointSlideObject.Shapes.Item("ComparingResponsesChart")
            GChartObject = chartShapeObject.Chart

            SetWorkSheetObject(GChartObject, excelWorkbook, gWorkSheet, False)

            ' This starts at 1 because the tally arrays from UpdateChart keep answer n in slot n
            ' and slot 0 is skipped.
            ResponsesForComparingQuestionIndex = 1
            PublicFunctionsObject = New PublicFunctions
            multipleResponsesDevices = PublicFunctionsObject.CheckForMultipleResponseDevices(ComparingQuestionSlideIDString)
            'If true and not poll. we should count the responses.
            If ignoreSingleVotersFlag.Equals("True", StringComparison.CurrentCultureIgnoreCase) Then
                'then take the value in variable responseCOunt
                ResponsesToDisplayCount = responsesCount
            Else
                ResponsesToDisplayCount = PublicFunctionsObject.FindNumberOFResponsesFromKeypads(ComparingQuestionSlideIDString, multipleResponsesDevices)
            End If

            ' A zero response count is replaced by 1 before it is passed on as the total for the
            ' comparing chart.
            If ResponsesToDisplayCount = 0 Then
                ResponsesToDisplayCount = 1
            End If

            For cnt = 2 To AnswersOptionsTextArray.Length + 1
                ' A numberFormat of "0" writes raw counts. Any other value, including the Nothing
                ' default from UpdateChart, writes values from GetPercentOrNumberDoubleValue.
                If Not numberFormat = "0" Then
                    percentNumber = GetPercentOrNumberDoubleValue(ResponsesForComparingQuestion(ResponsesForComparingQuestionIndex), ResponsesToDisplayCount)
                    gWorkSheet.Cells(cnt, 2) = GetDataLabelsDecimalPlacedValue(percentNumber, Nothing, Nothing)
                    ' Column A holds the label and column B the value, starting at row 2.
                    ' dataLabels and chartAnswerText hold 10 entries, so at most 10 answer options
                    ' fit.
                    gWorkSheet.Cells(cnt, 1) = GetFormattedAnswerTextString(AnswersOptionsTextArray(cnt - 2))
                    dataLabels(cnt - 2) = GetDataLabelsDecimalPlacedValue(percentNumber, Nothing, Nothing)
                Else
                    gWorkSheet.Cells.ClearFormats()
                    percentNumber = ResponsesForComparingQuestion(ResponsesForComparingQuestionIndex)
                    gWorkSheet.Cells(cnt, 2) = percentNumber.ToString()
                    gWorkSheet.Cells(cnt, 1) = GetFormattedAnswerTextString(AnswersOptionsTextArray(cnt - 2))
                    dataLabels(cnt - 2) = GetDataLabelsDecimalPlacedValue(percentNumber, "Number", Nothing)
                End If
                ResponsesForComparingQuestionIndex = ResponsesForComparingQuestionIndex + 1
            Next

            If Not numberFormat = "0" Then
                SetDataLabelDecimalPlace(GChartObject, AnswersOptionsTextArray.Length, CommonVariableDeclaration.DefaultVotesView, 2, Nothing)
            Else
                ' This writes "Number" into the shared DefaultVotesView itself, not into a local
                ' copy.
                CommonVariableDeclaration.DefaultVotesView = "Number"
                SetDataLabelDecimalPlace(GChartObject, AnswersOptionsTextArray.Length, CommonVariableDeclaration.DefaultVotesView, 2, Nothing)
            End If
            'Hide chart and add slide notes as data label.
            SetChartSourceData(GChartObject, AnswersOptionsTextArray.Length)

            'Once chart is inserted and updated, we should destroy its corresponding workbook or worksheet
            If excelWorkbook IsNot Nothing Then
                excelWorkbook.Close()
            End If

            ReleaseObject(gWorkSheet)
            ReleaseObject(excelWorkbook)

            'For comapred by question.

            comparedByQuestionSlideID = powerpointSlideObject.Tags.Item("ComparedByQuestionSlideID")
            ' The right chart's row count comes from the paragraphs of "Q&A_answers" on the
            ' compared-by question slide, not from the answer list used for the left chart.
            comparedByAnswerCnt = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(CInt(comparedByQuestionSlideID)).Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count
            chartShapeObjectRight = powerpointSlideObject.Shapes.Item("ComparingResponsesChartRight")
            GChartObjectRight = chartShapeObjectRight.Chart
            SetWorkSheetObject(GChartObjectRight, excelWorkbook, gWorkSheet, False)


            ResponsesForComparingQuestionIndex = 1
            'now find responses from keypads and uniquely identify themselves

            multipleResponsesDevices = PublicFunctionsObject.CheckForMultipleResponseDevices(ComparedByQuestionSlideIDString)
            'If true and not poll. we should count the responses.
            If ignoreSingleVotersFlag.Equals("True", StringComparison.CurrentCultureIgnoreCase) Then
                'then take the value in variable responseCOunt
                ResponsesToDisplayCount = responsesCount
            Else
                ResponsesToDisplayCount = PublicFunctionsObject.FindNumberOFResponsesFromKeypads(ComparedByQuestionSlideIDString, multipleResponsesDevices)
            End If


            For cnt = 2 To comparedByAnswerCnt + 1
                If Not numberFormat = "0" Then
                    percentNumber = GetPercentOrNumberDoubleValue(ResponsesForComparedByQuestion(ResponsesForComparingQuestionIndex), ResponsesToDisplayCount)
                    gWorkSheet.Cells(cnt, 2) = GetDataLabelsDecimalPlacedValue(percentNumber, Nothing, Nothing)
                    chartAnswerText(cnt - 2) = GetDataLabelsDecimalPlacedValue(percentNumber, Nothing, Nothing)
                Else
                    gWorkSheet.Cells.ClearFormats()
                    percentNumber = ResponsesForComparedByQuestion(ResponsesForComparingQuestionIndex)
                    gWorkSheet.Cells(cnt, 2) = percentNumber.ToString()
                    chartAnswerText(cnt - 2) = GetDataLabelsDecimalPlacedValue(percentNumber, "Number", Nothing)
                End If
                ResponsesForComparingQuestionIndex = ResponsesForComparingQuestionIndex + 1
            Next

            If Not numberFormat = "0" Then
                SetDataLabelDecimalPlace(GChartObject, AnswersOptionsTextArray.Length, CommonVariableDeclaration.DefaultVotesView, 2, Nothing)
            Else
                CommonVariableDeclaration.DefaultVotesView = "Number"
                SetDataLabelDecimalPlace(GChartObject, AnswersOptionsTextArray.Length, CommonVariableDeclaration.DefaultVotesView, 2, Nothing)
            End If

            'Hide chart and add slide notes as data label.
            SetChartSourceData(GChartObjectRight, comparedByAnswerCnt)

            'update chart visibility. 
            UpdateChartDimensions(PowerPointCurrentSlideObject, GChartObject)
            UpdateChartDimensions(PowerPointCurrentSlideObject, GChartObjectRight)

            showDataLabels = False
            ' chartAnswerText carries the compared-by values and dataLabels the comparing values
            ' into the data label text boxes.
            UpdateTextBoxDataLabelsForComparisonSlide(powerpointSlideObject, chartAnswerText, dataLabels)


            'Once chart is inserted and updated ,we should destroy its corresponding workbook or worksheet
            If excelWorkbook IsNot Nothing Then
                excelWorkbook.Close()
            End If

            ReleaseObject(gWorkSheet)
            ReleaseObject(excelWorkbook)

        Catch ex As Exception
            Log.WriteMessage("ComparingREsponseSlide.UpdateChart - Exception1: " & ex.Message & Space(7) & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Try
                ' This runs in Finally, so the slide is tagged as polled even if the update above
                ' threw.
                powerpointSlideObject.Tags.Add("IsPolled", "Yes")
                ' ConvertChart sets isComparisonChartConverted. Once it has run on this instance,
                ' both charts are shown outright instead of through HideShowSlideResults.
                If Not isComparisonChartConverted Then
                    Common_Functions.HideShowSlideResults(chartShapeObject)
                    Common_Functions.HideShowSlideResults(chartShapeObjectRight)
                Else
                    chartShapeObject.Visible = True
                    chartShapeObjectRight.Visible = True
                End If

                If excelWorkbook IsNot Nothing Then
                    excelWorkbook.Close()
                End If

                'Dummy code added to refresh PowerPoint slide to display updated chat by PowerPoint itself. 
                Dim dummyShapeObject As PowerPoint.Shape = powerpointSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1)
                ReleaseObject(powerpointSlideObject)
                dummyShapeObject.Delete()

            Catch ex As Exception
                Log.WriteMessage("ComparingREsponseSlide.UpdateChart - Finally - Exception1: " & ex.Message & Space(7) & "Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try


            ReleaseObject(chartShapeObject)
            ReleaseObject(chartShapeObjectRight)
            ReleaseObject(GChartObject)
            ReleaseObject(GChartObjectRight)
            ReleaseObject(PublicFunctionsObject)
            ReleaseObject(gWorkSheet)
            ReleaseObject(excelWorkbook)

            Log.WriteMessage(" ComparingResponsePieChart.UpdateChartObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
    End Sub

    ''' <summary>
    ''' Overriden Method Update Both Comparing and Compared by Chart of type Pie Graph.
    ''' </summary>
    ''' <param name="slideId">Response Slide Id</param>
    ''' <param name="numberFormat">Number Format as Datalabel</param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateChart(ByVal slideId As Integer, Optional ByVal numberFormat As String = Nothing)
        Dim comparingSlide As PowerPoint.Slide = Nothing
        Dim comparedByQuestionSlide As PowerPoint.Slide = Nothing
        Dim comparingQuestionSlide As PowerPoint.Slide = Nothing
        Dim comparingSlideAnswerTotal As Integer
        Dim comparingQuestionSlideId As String = String.Empty
        Dim comparedByQuestionSlideId As String = String.Empty
        Dim responseSlideObject As New ResponseSlide
        Dim answerOptionSlideObject As New Answer
        ' Slot 0 holds no response; the i-th response is stored at index i + 1.
        Dim responseAnswerArray(0) As Integer
        ' Each tally is indexed directly by answer number, so slot n counts answer n. Slot 0 is
        ' never shown because UpdateChartObject reads from index 1. With 11 slots, answer numbers
        ' 0 to 10 can be tallied.
        Dim responsesForComparingQuestionArray(10) As Integer
        Dim responsesForComparedByQuestionArray(10) As Integer
        Dim answerTextArray(0) As String
        Dim powerpointSlideProperty As String = String.Empty
        Dim xAxisLabelType As String = String.Empty
        Dim answerFontColor As String = String.Empty
        Dim answerOptionIndex As Integer
        Dim actualAnswerOptions As IEnumerable(Of Answer)
        Dim collectedResponses As IEnumerable(Of ResponseSlide)
        Dim listOfActualAnswerOptions As List(Of Answer)

        Try
            Log.WriteMessage(" ComparingResponsePieChart.UpdateChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            comparingSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(slideId)
            'Get comparing slide response answer text array
            comparingQuestionSlideId = comparingSlide.Tags.Item("ComparingQuestionSlideID")
            comparedByQuestionSlideId = comparingSlide.Tags.Item("ComparedByQuestionSlideID")
            'Get total count of comparing slide answer options 
            'Only those options added before the last vote was taken

            listOfActualAnswerOptions = GetAnswerList(comparingQuestionSlideId, GetActivePresentationID())
            If (listOfActualAnswerOptions IsNot Nothing And listOfActualAnswerOptions.Count > 0) Then
                actualAnswerOptions = listOfActualAnswerOptions
            End If


            If ((actualAnswerOptions IsNot Nothing) And (actualAnswerOptions.Count > 0)) Then
                comparingSlideAnswerTotal = actualAnswerOptions.Count
            End If

            'Generate the answer text list for comparing chart using global Answer Table
            ReDim Preserve answerTextArray(comparingSlideAnswerTotal - 1)

            ' answerTextArray gets one entry per stored answer option, in the order GetAnswerList
            ' returns them.
            For answerOptionIndex = 0 To actualAnswerOptions.Count - 1
                answerOptionSlideObject = actualAnswerOptions(answerOptionIndex)
                answerTextArray(answerOptionIndex) = answerOptionSlideObject.answerText

                answerTextArray(answerOptionIndex) = TrimText(answerTextArray(answerOptionIndex))
            Next
            'collect answers for comparing chart array.

            'Added for Ignore Single voters setting. in this case we hide individual charts.

            If Not comparingSlide.Tags.Item("IgnoreSingleVoters").Equals("True", StringComparison.CurrentCultureIgnoreCase) Then
                Dim responsesCollected As List(Of ResponseSlide)
                responsesCollected = Common_Functions.GetResponseListBySlideID(comparingQuestionSlideId, GetActivePresentationID())

                If (responsesCollected IsNot Nothing And responsesCollected.Count > 0 AndAlso responsesCollected.Count > 0) Then
                    collectedResponses = responsesCollected
                End If

                If (collectedResponses IsNot Nothing AndAlso collectedResponses.Count > 0) Then

                    For i = 0 To collectedResponses.Count - 1
                        responseSlideObject = collectedResponses(i)
                        ' This grows the array by one slot per response and leaves slot 0 empty.
                        ReDim Preserve responseAnswerArray(i + 1)
                        responseAnswerArray(i + 1) = responseSlideObject.responseAnswer

                    Next
                End If

                For cnt = 1 To responseAnswerArray.Length - 1
                    ' For example, responses 2, 1 and 2 leave slot 1 at 1 and slot 2 at 2.
                    responsesForComparingQuestionArray(responseAnswerArray(cnt)) = responsesForComparingQuestionArray(responseAnswerArray(cnt)) + 1
                Next

                'Reset arrays 
                Array.Clear(responseAnswerArray, 0, responseAnswerArray.Length)

                collectedResponses = Nothing

                responsesCollected = Common_Functions.GetResponseListBySlideID(comparedByQuestionSlideId, GetActivePresentationID())

                If (responsesCollected IsNot Nothing AndAlso responsesCollected.Count > 0) Then
                    collectedResponses = responsesCollected
                End If

                If (collectedResponses IsNot Nothing AndAlso collectedResponses.Count > 0) Then

                    For i = 0 To collectedResponses.Count - 1
                        responseSlideObject = collectedResponses(i)
                        ReDim Preserve responseAnswerArray(i + 1)
                        responseAnswerArray(i + 1) = responseSlideObject.responseAnswer
                    Next
                End If

                For cnt = 1 To responseAnswerArray.Length - 1
                    responsesForComparedByQuestionArray(responseAnswerArray(cnt)) = responsesForComparedByQuestionArray(responseAnswerArray(cnt)) + 1
                Next
            Else
                'If Ignore Single voters flag is set to true 
                Dim responsesCollected As List(Of ResponseSlide)
                Dim responseComparedList As List(Of ResponseSlide)

                responsesCollected = Common_Functions.GetResponseListBySlideID(comparingQuestionSlideId, GetActivePresentationID())

                responseComparedList = Common_Functions.GetResponseListBySlideID(comparedByQuestionSlideId, GetActivePresentationID())

                ' If either question has no responses, nothing is tallied and responsesCount keeps
                ' whatever value an earlier call left in it.
                If (responsesCollected.Count > 0 AndAlso responseComparedList.Count > 0) Then

                    ' Keeps only the responses whose keypad serial number also appears in the
                    ' compared-by list, and the next line does the reverse, so both charts count
                    ' only voters who answered both questions. For example, comparing keypads A, B
                    ' and C and compared-by keypads B, C and D both shrink to B and C. A keypad
                    ' that answered one question twice keeps both entries.
                    responsesCollected.RemoveAll(Function(x) (Not responseComparedList.Any(Function(x2) x2.keyPadSerialNumber.Equals(x.keyPadSerialNumber))))
                    responseComparedList.RemoveAll(Function(x) (Not responsesCollected.Any(Function(x2) x2.keyPadSerialNumber.Equals(x.keyPadSerialNumber))))

                    ' The filtered compared-by count becomes the total that UpdateChartObject uses
                    ' for both charts when IgnoreSingleVoters is "True". In the example above,
                    ' that total is 2.
                    responsesCount = responseComparedList.Count

                    Dim counter As Integer = 0

                    For Each item As ResponseSlide In responsesCollected
                        ReDim Preserve responseAnswerArray(counter + 1)
                        responseAnswerArray(counter + 1) = CType(item.responseAnswer, Integer)
                        counter += 1
                        ' counter is incremented before the lookup, so it reads the answer just
                        ' stored at counter + 1.
                        responsesForComparingQuestionArray(responseAnswerArray(counter)) = responsesForComparingQuestionArray(responseAnswerArray(counter)) + 1

                    Next

                    counter = 0
                    For Each item As ResponseSlide In responseComparedList
                        ReDim Preserve responseAnswerArray(counter + 1)
                        responseAnswerArray(counter + 1) = CType(item.responseAnswer, Integer)
                        counter += 1
                        responsesForComparedByQuestionArray(responseAnswerArray(counter)) = responsesForComparedByQuestionArray(responseAnswerArray(counter)) + 1

                    Next
                End If
            End If
            ' The same tallies are passed on for both charts, along with the comparing slide's own
            ' ID.
            UpdateChartObject(comparingSlide.SlideID, answerTextArray, responsesForComparingQuestionArray, responsesForComparedByQuestionArray, comparingQuestionSlideId, comparedByQuestionSlideId, numberFormat)

        Catch ex As Exception
        Finally
            ReleaseObject(comparingSlide)
            ReleaseObject(comparedByQuestionSlide)
            ReleaseObject(comparingQuestionSlide)
            Log.WriteMessage(" ComparingResponsePieChart.UpdateChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
    End Sub

    ''' <summary>
    ''' Overrided method to update Both Comparing and Compared by Chart of type Pie Graph with Response Data
    ''' </summary>
    ''' <param name="ComparingResponsesSlideID">Response SlideId</param>
    ''' <param name="numberFormat">Number Format as Datalabel</param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateChartDataValues(ByVal ComparingResponsesSlideID As Integer, Optional ByVal numberFormat As String = Nothing)
        ' This takes the same path as UpdateChart, so both charts are rebuilt together.
        UpdateChart(ComparingResponsesSlideID, numberFormat)
    End Sub

    ''' <summary>
    ''' The cached application object is fetched again at the start of UpdateChart and
    ''' UpdateChartObject.
    ''' </summary>
    Dim _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application = Nothing

    ''' <summary>
    ''' Flag for tracing when chart is comparison chart and when the comparison chart is converted to simple chart.
    ''' </summary>
    ''' <remarks></remarks>
    Dim isComparisonChartConverted As Boolean = False
    ''' <summary>
    ''' UpdateChart sets this only when IgnoreSingleVoters is "True" and both questions have
    ''' responses; otherwise it keeps its last value.
    ''' </summary>
    Dim responsesCount As Integer

End Class
