' Builds a focused-selection poll slide in PowerPoint and runs its polling rounds. In each round
' the audience votes on the answers, and one answer is then removed until only one is left.
' CreateSlide sets up the slide, its tags and its chart. During polling, DrawFocusGraph turns the
' shared per-answer rank counts into chart worksheet rows and labels, and
' EliminateFocusSlideSelection drops one answer and rewrites the answer text.
' ChangeButtonEnabledCaption reports the round's state on the control form. State passes between
' these calls through slide tags (PollingCount, IsPolled, ShowGraph, ReOrderingOption,
' ValidAnswers) and through shared fields such as lstRankWeight and stackofAnswers.
Imports System.Linq
Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Excel = Microsoft.Office.Interop.Excel
Imports UI.EzvoteChart
Imports UI.Constants

''' <summary>
''' Slide type for focused selection. Its methods log start and end and catch their own exceptions,
''' so callers learn of failures only through return values or the log.
''' </summary>
Public Class FocusSlide
    Inherits SlideObject

    ''' <summary>
    ''' Final-round ordering choice. It is copied into the ReOrderingOption tag when the slide is
    ''' created. From then on, elimination reads the tag and not this field.
    ''' </summary>
    Private _reOrderingOption As String = String.Empty
#Region "Constructor"
    ''' <summary>
    ''' Presets the base-class fields used when the slide is built: the slide name, the
    ''' not-yet-polled state, the names of the question and answer shapes and their placeholder
    ''' text. A failure here is only logged, so the object can exist with some defaults unset.
    ''' </summary>
    Public Sub New()
        Try
            Log.WriteMessage(" FocusSlide.Constructor - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            _tagAutoAlignment = "True"

            _tagSlideName = "FocusSlide"
            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"
            _tagFirstEdit = "0"
            _questionShapName = "Q&A_questions"
            _questionText = "Focused Selection Slide"
            _answerShapeName = "Q&A_answers"
            _answerText = "Enter your answer options....."
            ' Any value other than "Pick Worst" gives the default ordering in the final round of
            ' EliminateFocusSlideSelection.
            _reOrderingOption = "Pick Best"
            Log.WriteMessage(" FocusSlide.Constructor - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub
#End Region

#Region "Public\Protected Functions\Methods"
#Region "Override Methods of Base Class"

    ''' <summary>
    ''' Add Default Tags which are not shape specific
    ''' </summary>
    ''' 
    Protected Overrides Sub AddDefaultTags()
        Try
            Log.WriteMessage(" FocusSlide.AddDefaultTags - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' The base tags are written first. The three focus tags are then added on top;
            ' Tags.Add on an existing name replaces its value.
            MyBase.AddDefaultTags()
            ' Rounds are counted from 1. ProcessOpenPolling and EliminateFocusSlideSelection treat
            ' a PollingCount of 1 as the first round.
            _SlideObject.Tags.Add("PollingCount", "1")
            _SlideObject.Tags.Add("ShowGraph", "Yes")
            _SlideObject.Tags.Add("ReOrderingOption", _reOrderingOption)
            Log.WriteMessage(" FocusSlide.AddDefaultTags - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.AddDefaultTags - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' OverRiding the Method defined in Base calss
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub CreateSlide()
        ' The application object is set outside the Try, so a failure there reaches the caller
        ' instead of being logged.
        SetPowerPointApplication()
        Dim gProgress = Common_Functions.GetProgressObject
        Try
            Log.WriteMessage(" FocusSlide.CreateSlide - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            gProgress.ShowWaitMessage1()
            ' The slide must exist before anything below, because every later step works on
            ' _SlideObject.
            CreateSlideObject()
            Common_Functions.ClearSlideData(_tagSlideID, PowerPointWrapper.GetActivePresentationID)
            PowerPointCurrentSlideObject = _SlideObject
            _SlideObject.Select()
            ' Tags are written before the shapes are populated and the chart is drawn, so those
            ' steps find PollingCount, ShowGraph and ReOrderingOption already present.
            AddDefaultTags()
            PopulateShapes()

            _chartsManagerObject = Common_Functions.GetChartsManagerObject()
            ' Draws the initial chart for the default chart type, sized by the current option
            ' counter.
            _chartsManagerObject.DrawChartObject(_SlideObject, DefaultChartTypeString, _optionCounter, True, Nothing)
            '---- Auto Insert when Slide Created- Enhancement 
            _publicFunctionObject = Common_Functions.GetPublicFunctionObject()
            _publicFunctionObject.CheckForAutoInsertObjects(_SlideObject)

        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.CreateSlide - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Try
                gProgress.EndWaitMessage1()
                ' Runs whether or not creation succeeded, so the wait message is always closed and
                ' the references to the chart shape and slide are released.
                Common_Functions.ReleaseObject(_PowerPointChartShapeObject) : Common_Functions.ReleaseObject(_SlideObject)
                Log.WriteMessage(" FocusSlide.CreateSlide - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Catch ex As Exception
                Log.WriteMessage(" FocusSlide.CreateSlide - Finally - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Called when polling opens. TempSlideObject is ByRef but is only read.
    ''' </summary>
    Public Sub ProcessOpenPolling(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)

        Try
            Log.WriteMessage(" FocusSlide.ProcessOpenPolling - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'The below coe is to resolve the bug the class shaows zero response when ans is open and search is yes.
            'When click on Search Yes it saves response earlier but eztherefore real answers text is trimmed by the number of responses.
            If (CInt(TempSlideObject.Tags("PollingCount")) = 1) Then
                Dim tempAnswerShape As PowerPoint.Shape = TempSlideObject.Shapes("Q&A_answers")
                tempAnswerShape.AlternativeText = tempAnswerShape.TextFrame.TextRange.Text
            End If
            'Code ends here
            Log.WriteMessage(" FocusSlide.ProcessOpenPolling - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.ProcessOpenPolling - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub


    '' <summary>
    ''' Draw Focused selection Slide Graph
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DrawFocusGraph(ByVal SlideObj As Microsoft.Office.Interop.PowerPoint.Slide) As Boolean
        ' Shared flag, set on entry. Only the second block resets it to False, and only when that
        ' block fails.
        IsDrawGraphcalledBoolean = True
        Dim mychart As New EzvoteChart.Chart
        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim currentrowInteger As Integer
        Dim optionCountInteger As Integer
        Dim answerTextString(9) As String
        Dim chartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim gCurrentSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim powerPointApp As PowerPoint.Application
        Dim LabelFormatString As String = String.Empty
        Dim ExcelWorkBook As Excel.Workbook = Nothing
        Dim ExcelWorkSheet As Excel.Worksheet = Nothing

        ' First block: find the chart shape, its chart and its worksheet. If any of these fails,
        ' the method returns False at once and clears isChartDrawing so later draws are not
        ' blocked.
        Try
            Log.WriteMessage(" FocusSlide.DrawFocusGraph- Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject()
            gCurrentSlideObject = SlideObj
            'Turn the isShapeResizing flag to true for not to call Draw chart properties causing overlapping chart creation
            isChartDrawing = True
            Dim slidechartName = ChartHelper.GetChartShapeNameFromSlide(gCurrentSlideObject)

            ' The chart shape name comes from ChartHelper, not from a fixed name, so the lookup
            ' fails if the helper returns a name that is not on the slide.
            chartShapeObject = gCurrentSlideObject.Shapes(slidechartName)
            chartObject = chartShapeObject.Chart
            ChartHelper.ChangeChartColors(gCurrentSlideObject.Tags("SlideID"), chartObject, chartObject.ChartType)
            ' ExcelWorkBook and ExcelWorkSheet are Nothing before this call and are used as
            ' worksheet and workbook afterwards, so this call is expected to fill them.
            ChartHelper.SetWorkSheetObject(chartObject, ExcelWorkBook, ExcelWorkSheet, False)
        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.DrawFocusGraph - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Log.WriteMessage(" FocusSlide.DrawFocusGraph- End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            isChartDrawing = False
            Return False
        End Try

        ' Second block: compute this round's counts, write them to the chart, apply the
        ' show-results setting, then carry out any slide navigation that was requested.
        Try
            Dim pf As PublicFunctions = Common_Functions.GetPublicFunctionObject
            'Get data from dataset 

            Dim SlideSetStr As String = powerPointApp.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            Dim PresSetStr As String = powerPointApp.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            Dim vExpression As String = String.Format("slideID='{0}'", gCurrentSlideObject.Tags("SlideID"))
            pf.CheckForMultipleResponseDevices(gCurrentSlideObject.Tags("SlideID"))
            Common_Functions.ReleaseObject(pf)

            ChartHelper.CheckForChartSetting(gCurrentSlideObject.Tags("SlideID"))
            'Reset Parameters 
            Dim PollingCountInt As Integer = CInt(gCurrentSlideObject.Tags("PollingCount"))
            Dim totalResponses As Integer = 0

            ' Only rank entries whose weight equals the current round are counted. For example,
            ' with PollingCount 2 and entries weighted 2 holding 5 and 7 responses, totalResponses
            ' becomes 12.
            For counter As Integer = 0 To 9
                'check the Weights and add only those responses
                If lstRankWeight(counter).weight = PollingCountInt Then
                    'count the number of responses for the final answer
                    totalResponses += lstRankWeight(counter).numOfResponses
                    ' The keypad array is shifted by one: rank entry 0 fills slot 1, entry 1 fills
                    ' slot 2, and so on.
                    ArrayOfResponsesFromKeyPads(counter + 1) = lstRankWeight(counter).numOfResponses
                End If
            Next

            '--------------------------------------------------------------------------
            'Added for the change to weight , it was not checking as CHANGED
            '--------------------------------------------------------------------------
            Dim pollingCount As Integer = 0

            'Fix for EZV-2632
            If totalResponses > 0 Then
                pollingCount = CInt(gCurrentSlideObject.Tags("PollingCount"))
                pollingCount = pollingCount + 1
                gCurrentSlideObject.Tags.Add("PollingCount", pollingCount)
            End If

            ' "Number" shows raw counts. Any other view shows percentages, and this format string
            ' also picks the branch in the value loop below.
            If DefaultVotesView = "Number" Then
                LabelFormatString = "0"
            Else
                LabelFormatString = "%"
            End If
            'Setting the data label values
            ChartHelper.SetDataLabelDecimalPlace(chartObject, optionCountInteger, LabelFormatString, 1, Nothing)

            '----------------------------------------------------------------------
            ' This is the change Made during the SCEZ-123
            '----------------------------------------------------------------------
            If Not KeyboardHookTimertoDrawGraphResults Is Nothing Then
                ' Stops the shared keyboard-hook timer, if it is running, before the chart is
                ' rebuilt.
                If KeyboardHookTimertoDrawGraphResults.Enabled = True Then
                    KeyboardHookTimertoDrawGraphResults.Stop()
                    KeyboardHookTimertoDrawGraphResults.Enabled = False
                End If
            End If


            'gets the answer options 
            For Each chartShapeObject In gCurrentSlideObject.Shapes

                If chartShapeObject.Name.Equals("Q&A_answers") Then
                    Dim orgHeight = CInt(chartShapeObject.Height)
                    Dim orgTop = CInt(chartShapeObject.Top)
                    ' Paragraphs(-1, -1) covers the whole text range, so Count gives the number of
                    ' answer lines.
                    optionCountInteger = chartShapeObject.TextFrame.TextRange.Paragraphs(-1, -1).Count
                    'Added for the Change Slide Settings Form
                    'When Do chages in the settings save and prev next slide, it triggers the save answerchnage event.
                    If gCurrentSlideObject.Tags("IsPolled") = "Yes" Then
                        If optionCountInteger > 1 And _IsEscapePressed = False Then
                            gCurrentSlideObject.Tags.Add("IsPolled", "No")
                        End If
                    End If

                    'condition for more than 10 answers
                    If optionCountInteger > MAX_OPTION_COUNT Then
                        ' Clamped so the loop below never writes past the 10 slots (0 to 9) of
                        ' answerTextString.
                        optionCountInteger = MAX_OPTION_COUNT
                    End If
                    For counter As Integer = 0 To optionCountInteger - 1

                        ' Takes each answer line without its carriage return, then trims and
                        ' formats it for use as a chart label.
                        answerTextString(counter) = chartShapeObject.TextFrame.TextRange.Paragraphs(counter + 1, -1).Text.Replace(vbCr, "")
                        answerTextString(counter) = Common_Functions.GetFormattedAnswerTextString(Common_Functions.TrimText(answerTextString(counter)))
                    Next
                End If
            Next
            ' Clears the whole worksheet first, so rows from a longer earlier answer list do not
            ' stay in the chart data.
            ExcelWorkSheet.Cells.ClearContents()

            'Code to solve the chart resulted hide bug
            Common_Functions.SetMinimumScale(chartObject)


            Dim currentAnswer As Integer = 1
            currentrowInteger = optionCountInteger + 1
            ' One formatted value per answer. The loop below fills slot currentAnswer - 1 for
            ' currentAnswer from 1 to optionCountInteger.
            Dim answersArray(optionCountInteger - 1) As String
            Dim percentage As Double = 0

            currentAnswer = 1

            'Insert column values
            'total Responses is the total Number of responses for that particular points
            'FOK code Change For 1517

            'EZV-2632 (Only removed else part)
            Array.Clear(ResponseForGraphIntegerArray, 0, ResponseForGraphIntegerArray.Length)
            ' counter follows the worksheet rows from 2 up to optionCountInteger + 1, while
            ' currentAnswer picks the rank entry and the array slots.
            For counter As Integer = 2 To optionCountInteger + 1

                'FOK code Change For 15170
                If totalResponses = 0 Then
                    'Fix for EZV-2632 Else part
                    percentage = 0
                ElseIf (LabelFormatString = "0") Then
                    ' In number view the raw count is used whatever the entry's weight.
                    percentage = lstRankWeight(currentAnswer - 1).numOfResponses
                    ResponseForGraphIntegerArray(currentAnswer) = lstRankWeight(currentAnswer - 1).numOfResponses
                Else
                    ' In percentage view only entries weighted for the current round get a value.
                    ' For example, 3 of 12 responses gives 3 / 12 * 100 = 25. Entries for other
                    ' rounds stay at 0.
                    If lstRankWeight(currentAnswer - 1).weight = PollingCountInt Then
                        percentage = CDbl(lstRankWeight(currentAnswer - 1).numOfResponses / totalResponses) * 100
                        ResponseForGraphIntegerArray(currentAnswer) = lstRankWeight(currentAnswer - 1).numOfResponses
                    End If
                End If

                ' Each value is formatted through GetDataLabelsDecimalPlacedValue with the "%"
                ' format. percentage is then reset so a skipped entry in the next pass gets 0.
                answersArray(currentAnswer - 1) = ChartHelper.GetDataLabelsDecimalPlacedValue(percentage, "%", Nothing)
                percentage = 0
                currentrowInteger = currentrowInteger - 1
                currentAnswer += 1
            Next

            ' The chart implementation is chosen from the slide's chart type. Data and labels are
            ' written to the worksheet before SetChartSourceData sets the chart's range from
            ' optionCountInteger.
            mychart = ChartFactory.GetChartObject(ChartHelper.GetChartType(gCurrentSlideObject))

            ' Publishes this round's total through a shared field.
            ResponseCountInteger = totalResponses
            mychart.SetChartDataValues(ExcelWorkSheet, answersArray, ArrayOfResponsesFromKeyPads, optionCountInteger, answerTextString)

            SetChartLablelsText(ExcelWorkSheet, CurrentPollingSlideName, answerTextString, optionCountInteger)
            mychart.SetChartSourceData(chartObject, optionCountInteger)

            mychart.AlignChartShapeWithTextShape(gCurrentSlideObject)

            mychart.UpdateChartDimensions(gCurrentSlideObject, chartObject)

            IsDrawGraphcalledBoolean = True

            Dim mShowResults As String = String.Empty

            ' A ShowResults row for this slide overrides the presentation-wide value, which is
            ' read from row 0 of the presentation settings table.
            If GlobalDataSet.Tables(SlideSetStr).Select("slideID='" + gCurrentSlideObject.Tags("SlideID").ToString + "' and SettingName='ShowResults'").Length > 0 Then
                mShowResults = GlobalDataSet.Tables(SlideSetStr).Select("slideID='" + gCurrentSlideObject.Tags("SlideID").ToString + "' and SettingName='ShowResults'")(0)("SettingValue").ToString
            Else
                'Done to resolve the DB Query on every key event happning
                mShowResults = CStr(GlobalDataSet.Tables(PresSetStr).Rows(0)("ShowResults"))
            End If
            ' The text box labels are updated in both cases. "No" also hides the chart shape and
            ' reactivates the slide show window.
            If (mShowResults.Equals("No", StringComparison.CurrentCultureIgnoreCase)) Then
                showDataLabels = False
                ChartHelper.UpdateTextBoxLabels(gCurrentSlideObject, answersArray)
                gCurrentSlideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoFalse
                powerPointApp.ActivePresentation.SlideShowWindow.Activate()
            Else
                showDataLabels = True
                ChartHelper.UpdateTextBoxLabels(gCurrentSlideObject, answersArray)
                gCurrentSlideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoTrue
            End If
            ChartHelper.HideZeroValueDataLabels(chartObject, optionCountInteger)
            chartObject.Refresh()

            ' Adds a 1x1 shape far off the slide and deletes it at once. No shape is left behind;
            ' the only effect is the change to the slide's shapes collection.
            gCurrentSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()

            '-------------------------------------------------------------------------------------------------------------
            'Go to the next/previous/first/last slide post pressing Esc (Using Goto Slide and On Slide Show Begin events)
            '-------------------------------------------------------------------------------------------------------------
            If ShowSlide.Equals("Previous", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject
                powerPointApp.ActivePresentation.SlideShowWindow.View.Previous()
                InGoToPrevSlide = False
            ElseIf ShowSlide.Equals("Next", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject
                powerPointApp.ActivePresentation.SlideShowWindow.View.Next()
                InGoToNextSlide = False
            ElseIf ShowSlide.Equals("Last Viewed", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject
                powerPointApp.ActivePresentation.SlideShowWindow.View.GotoSlide(powerPointApp.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex, MsoTriState.msoTrue)
                InGoToLastViewedSlide = False
            ElseIf ShowSlide.Equals("First", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject
                powerPointApp.ActivePresentation.SlideShowWindow.View.GotoSlide(1, MsoTriState.msoTrue)
            ElseIf ShowSlide.Equals("Last", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject
                powerPointApp.ActivePresentation.SlideShowWindow.View.GotoSlide(powerPointApp.ActivePresentation.Slides.Count, MsoTriState.msoTrue)
            ElseIf Not String.IsNullOrEmpty(ShowSlide) Then
                Dim pageNumber As String = ShowSlide
                ShowSlide = ""
                powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject
                ' Any other non-empty value is read as a slide number. A value that is not an
                ' integer throws here and is logged by the Catch below.
                powerPointApp.ActivePresentation.SlideShowWindow.View.GotoSlide(Integer.Parse(pageNumber), MsoTriState.msoTrue)
                InGoToSlide = False
            ElseIf (_IsEscapePressed) Then
                powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject
                powerPointApp.ActivePresentation.SlideShowWindow.View.Exit()
            End If
        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.DrawFocusGraph - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            IsDrawGraphcalledBoolean = False : isChartDrawing = False
            Return False
        Finally
            Try
                Common_Functions.ReleaseObject(mychart)
                Common_Functions.ReleaseObject(chartObject) : Common_Functions.ReleaseObject(chartsManagerObject)
                ' Cleared on every path after the first block, so later chart drawing is not
                ' blocked.
                isChartDrawing = False
                Common_Functions.ReleaseObject(chartShapeObject)

                ' Gives focus back to the response manager form if it exists and does not already
                ' have focus.
                If Not ResponseManagerFormObject Is Nothing Then
                    If (Not ResponseManagerFormObject.Focused) Then
                        ResponseManagerFormObject.Activate()
                    End If
                End If

                ' The workbook is closed before its worksheet and workbook references are
                ' released.
                If Not ExcelWorkBook Is Nothing Then
                    ExcelWorkBook.Close()
                End If
                Common_Functions.ReleaseObject(ExcelWorkSheet)
                Common_Functions.ReleaseObject(ExcelWorkBook)

                Common_Functions.ReleaseObject(gCurrentSlideObject) 'gCurrentSlideObject filled by calling code thus not gcurrentSlideObject.close()
                Log.WriteMessage(" FocusSlide.DrawFocusGraph - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Catch ex As Exception
                Log.WriteMessage(" FocusSlide.DrawFocusGraph - Finally - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes category labels into column 1, rows 2 to optionCountInteger + 1, matching the rows
    ''' used for the chart data.
    ''' </summary>
    Public Sub SetChartLablelsText(ByRef gWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal slideName As String, ByRef answerTextString() As String, ByVal optionCountInteger As Integer)
        Try
            Log.WriteMessage(" FocusSlide.SetChartLablelsText- Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Full answer text is used when the axis label type is "Full Text" or when the slide
            ' name is anything other than "Q&A_QSlide". Otherwise short bullet labels are used.
            If (DefaultXAxisLabelTypeString.Equals("Full Text", StringComparison.CurrentCultureIgnoreCase)) OrElse (Not slideName.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                For counter As Integer = 2 To (optionCountInteger + 1)
                    gWorkSheet.Cells(counter, 1) = Common_Functions.GetFormattedAnswerTextString(answerTextString(counter - 2))
                Next
            Else
                If (DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase)) Then
                    For counter As Integer = 2 To (optionCountInteger + 1)
                        'Set for Numeric
                        gWorkSheet.Cells(counter, 1) = (counter - 1).ToString()
                    Next
                Else
                    ' Starts at character code 65, so rows 2, 3 and 4 get "A", "B" and "C".
                    Dim alphAsciiValue As Integer = 65
                    For counter As Integer = 2 To (optionCountInteger + 1)
                        'Set for Alphabetic
                        gWorkSheet.Cells(counter, 1) = Chr(alphAsciiValue).ToString()
                        alphAsciiValue = alphAsciiValue + 1
                    Next
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.SetChartLablelsText - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" FocusSlide.SetChartLablelsText- End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub


    '' <summary>
    ''' Eliminatint the Least voting answer
    ''' </summary>
    ''' <param name="SlideID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EliminateFocusSlideSelection(ByVal SlideID As Integer) As Boolean
        Dim tempAnswerShape As PowerPoint.Shape = Nothing
        Dim newText As String = String.Empty
        Dim noOfAnswers As Integer
        Dim answerText(9) As String
        Dim tempOriginalAnswerText As String = String.Empty
        Dim tempRealAnswerText As String = String.Empty

        IsDrawGraphcalledBoolean = True
        Dim tempSlideObj As Microsoft.Office.Interop.PowerPoint.Slide
        Dim powerPointApp As PowerPoint.Application
        Try
            Log.WriteMessage(" FocusSlide.EliminateFocusSlideSelection - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            powerPointApp = PowerPointWrapper.GetPowerPointApplicationObject
            ' Finds the slide by its PowerPoint slide ID, not by its index.
            tempSlideObj = powerPointApp.ActivePresentation.Slides.FindBySlideID(SlideID)
            tempAnswerShape = tempSlideObj.Shapes("Q&A_answers")
        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.EliminateFocusSlideSelection - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Log.WriteMessage(" FocusSlide.EliminateFocusSlideSelection - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Return True
        End Try


        Try
            'Get data from dataset 

            Dim SlideSetStr As String = powerPointApp.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            Dim PresSetStr As String = powerPointApp.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            Dim vExpression As String = String.Format("slideID='{0}'", tempSlideObj.Tags("SlideID"))
            Dim PollingCountInt As Integer = CInt(tempSlideObj.Tags("PollingCount"))
            noOfAnswers = tempAnswerShape.TextFrame.TextRange.Paragraphs(-1, -1).Count()
            ' The answer count is saved only in the first round, so RealValidAnswers keeps the
            ' starting count while ValidAnswers falls.
            If (PollingCountInt = 1) Then
                tempSlideObj.Tags.Add("RealValidAnswers", noOfAnswers)
            End If

            ' With one answer or none, nothing is removed and the method returns True.
            If noOfAnswers > 1 Then
                'Added for the Change Slide Settings Form
                tempSlideObj.Tags.Add("IsPolled", "No")
                For counter As Integer = 0 To noOfAnswers - 1
                    answerText(counter) = tempAnswerShape.TextFrame.TextRange.Paragraphs(counter + 1, -1).Text.Replace(vbCr, "")
                    answerText(counter) = Common_Functions.TrimText(answerText(counter))
                Next

                ' Sorts the rank entries by response count, highest first, and takes the first
                ' one. Its responseAnswer is a 1-based answer number, and that answer is removed.
                Dim lowestAnswer As Rank = (From tempRank In lstRankWeight Order By tempRank.numOfResponses Descending Select tempRank).FirstOrDefault

                If stackofAnswers Is Nothing Then
                    ' The stack is a shared field, so it keeps the removed answers across rounds
                    ' until the final round sets it to Nothing.
                    stackofAnswers = New Stack(Of String)
                End If
                stackofAnswers.Push(answerText(lowestAnswer.responseAnswer - 1))

                For counter As Integer = 0 To 9
                    ' Rebuilds the list from the remaining answers, keeping their order and ending
                    ' each line with a carriage return. The removed index is skipped.
                    If (counter < noOfAnswers And Not counter = lowestAnswer.responseAnswer - 1) Then
                        newText = newText & answerText(counter) & ControlChars.Cr
                    End If
                Next

                ' TrimEnd drops the last separator from the shape text, but newText keeps it for
                ' the final-round rebuild below.
                tempAnswerShape.TextFrame.TextRange.Text = newText.TrimEnd()
                noOfAnswers = tempAnswerShape.TextFrame.TextRange.Paragraphs(-1, -1).Count()
                tempSlideObj.Tags.Add("ValidAnswers", noOfAnswers)


                ' Final round: the slide is marked polled, the graph is turned off, the round
                ' counter goes up, and the full answer list is written back with the remaining
                ' answer and the removed ones.
                If noOfAnswers = 1 Then

                    'Added for the Change Slide Settings Form
                    tempSlideObj.Tags.Add("IsPolled", "Yes")
                    tempSlideObj.Tags.Add("ShowGraph", "No")

                    PollingCountInt = CInt(tempSlideObj.Tags("PollingCount"))
                    PollingCountInt = PollingCountInt + 1
                    tempSlideObj.Tags.Add("PollingCount", PollingCountInt)

                    If (tempSlideObj.Tags("ReOrderingOption").Equals("Pick Worst")) Then
                        ' "Pick Worst": the remaining answer comes first, then the removed answers
                        ' from last removed to first. For example, with A then B removed and C
                        ' left, the result is C, B, A.
                        For counter As Integer = 1 To stackofAnswers.Count
                            newText = newText & stackofAnswers.Pop() & ControlChars.Cr
                        Next
                    Else
                        ' Otherwise ToArray gives the most recently removed answer first, and each
                        ' item is put in front of the text. With A then B removed and C left, the
                        ' result is A, B, C.
                        Dim pushArray As Array = stackofAnswers.ToArray()
                        For counter As Integer = 0 To pushArray.Length - 1
                            newText = pushArray(counter) & ControlChars.Cr & newText
                        Next
                    End If
                    stackofAnswers = Nothing
                    tempAnswerShape.TextFrame.TextRange.Text = newText.TrimEnd()

                    tempAnswerShape = tempSlideObj.Shapes("Q&A_Charts")
                    ' tempAnswerShape now refers to the chart shape, so the Finally block releases
                    ' the chart shape, not the answer shape.
                    Common_Functions.HideShowSlideResults(tempAnswerShape)

                    Dim tempquestionAnswer As PowerPoint.Shape = tempSlideObj.Shapes("Q&A_questions")
                    Dim qText As String = tempquestionAnswer.TextFrame.TextRange.Text
                    ' Any earlier " (Final)" marker is removed before it is added again, so
                    ' repeated final rounds do not add it twice. For example, "Q (Final)" becomes
                    ' "Q" and then "Q (Final)".
                    If qText.Contains("(Final)") Then
                        qText = qText.Replace("(Final)".Trim(), "")
                    End If
                    tempquestionAnswer.TextFrame.TextRange.Text = qText.Trim() + " (Final)"
                    Return False
                End If
            End If
            Log.WriteMessage(" FocusSlide.EliminateFocusSlideSelection - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.EliminateFocusSlideSelection - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            IsDrawGraphcalledBoolean = False
        Finally
            Common_Functions.ReleaseObject(chartsManagerObject)
            'SCEZ-58
            Common_Functions.ReleaseObject(tempSlideObj)
            Common_Functions.ReleaseObject(tempAnswerShape)
        End Try

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Runs on its own thread when a focus round's poll closes (ResponseManager.ProcessFocusSlideClosePolling):
    ''' the control bar shows which round ended and offers Resume for the next round, or shows that
    ''' the selection is complete once a single answer is left (IsPolled = Yes).
    ''' </summary>
    Public Sub ChangeButtonEnabledCaption(ByVal slideObj As Object)
        Try
            Log.WriteMessage(" FocusSlide.ChangeButtonEnabledCaption - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim focusSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = CType(slideObj, Microsoft.Office.Interop.PowerPoint.Slide)
            Dim isComplete As Boolean = focusSlideObject.Tags("IsPolled").Equals("Yes")
            ' For example, when IsPolled is "No" and PollingCount is "3", the text is "Round 3
            ' Closed".
            Dim statusText As String = If(isComplete, "Focus Complete", "Round " & focusSlideObject.Tags("PollingCount") & " Closed")
            Dim updateControlBar As MethodInvoker = Sub()
                                                         ResponseManagerFormObject.lblSlideStatusShow.Text = statusText
                                                         ResponseManagerFormObject.lblSlideStatusShow.Visible = True
                                                         ResponseManagerFormObject.ResumeCurrentPolledSlideToolStripMenuItem.Enabled = Not isComplete
                                                     End Sub
            If ResponseManagerFormObject IsNot Nothing Then
                ' Invoke runs the update on the form's UI thread and waits until it finishes. If
                ' the form is Nothing, nothing is updated.
                If ResponseManagerFormObject.InvokeRequired Then
                    ResponseManagerFormObject.Invoke(updateControlBar)
                Else
                    updateControlBar()
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" FocusSlide.ChangeButtonEnabledCaption - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" FocusSlide.ChangeButtonEnabledCaption - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Only sets the field. Slides already created keep the value stored in their ReOrderingOption
    ''' tag.
    ''' </summary>
    Public Property ReOrderingOption() As String
        Get
            Return _reOrderingOption
        End Get
        Set(ByVal value As String)
            _reOrderingOption = value
        End Set
    End Property
#End Region


End Class
