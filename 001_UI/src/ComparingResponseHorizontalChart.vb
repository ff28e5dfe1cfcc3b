#Region "Imports "

' *********************************************************************************************************
' 1) Put all Imports statements USED BY THIS CLASS in this area.
' 2) If an Imports is not used remove it.
' *********************************************************************************************************
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Drawing
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Collections.Generic
Imports System.ComponentModel

#End Region

#Region " Start of Class "

' ************************************************************************************************
' Declare Class and Implements Clauses
' ************************************************************************************************
Partial Public Class ComparingResponseHorizontalChart
    Inherits UI.EzvoteChart.Chart

#Region "Variables"
    ' *********************************************************************************************************
    ' 1) Select "(Declarations)" from the LHS drop down list
    ' 2) Select "Options Explicit On" from the RHS drop down list
    ' 3) Select "Options Strict On" from the RHS drop down list
    ' 4) Put all declarations in this area.
    ' 5) Don't forget to comment each declaration and remove ones that aren't used.
    ' 6) MUST use ONLY the naming convention :  m_ for module level variable and g_ for global level variable
    '    and the following case
    '       Camel = "m_VariableName" - Used for local method level variables
    '       Hungarian = "m_VariableName" - Used for primative variable types or ones that start with an acronym
    '       Pascal = "m_VariableName" - Used for all other variables
    ' 7) If using TRY or IF etc structures setting an object to nothing for garbage collection and it
    '    could be used do it in the FINALLLY portion of a TRY unless the code could skip out and
    '    do it immediately after it is no longer needed
    ' *********************************************************************************************************

    'Variable to store powerpoint application object
    Private _powerpointApplicationObject As PowerPoint.Application = Nothing
    'The number of options count used to draw comparing other answer chart
    Private compareSlideOptionsCount As Integer = Nothing
    ' Boolean variable to store If vertical chart is converted in comparing response slide
    Private isComparisonChartConverted As Boolean = Nothing
    'responsecount
    Private responsesCount As Integer
#End Region


    ''' <summary>
    ''' Builds the comparing-response bar chart on a slide. It copies the hidden chart in, matches
    ''' the option count to the comparing question's answer count, and sizes and styles the chart.
    ''' It rebuilds the answer text box and, for slides not yet polled, fills the chart with
    ''' placeholder values. It then adds the text box data labels and tags the slide with its chart
    ''' type. Errors are logged and not rethrown, so a failed draw leaves the slide partly built and
    ''' the caller is not told.
    ''' </summary>
    Public Overrides Sub DrawChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal optionsCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)

#Region "--- Inline Comments ---"
        ' *********************************************************************************************************
        ' 1) Declare all variables and constants and initialize them legally that will be used in this function.
        ' 2) Don't forget to comment each declaration.
        ' *********************************************************************************************************
#End Region

        Dim chartShapeObject As PowerPoint.Shape = Nothing
        Dim answerTextBoxObject As PowerPoint.Shape = Nothing
        Dim answerChartObject As PowerPoint.Chart = Nothing
        ' Is used to save the vote% Labels that are going to be displayed with the chart
        Dim datalabelTextString1() As String = New String(9) {}
        Dim datalabelTextString2() As String = New String(9) {}
        Dim workBookObject As Excel.Workbook = Nothing
        Dim workSheetObject As Excel.Worksheet = Nothing
        ' Holds the number of bars to draw. It starts as the length of the answer text array and
        ' is raised below to match the comparing question's option count if that is larger.
        Dim answerCount As Integer = 0

        Try

#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Put the real work of doing something in this area.
            ' *********************************************************************************************************
#End Region
            Log.WriteMessage(" ComparingResponseHorizontalChart.DrawHorizontalGraph - Start: ", TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)

            ' This must run before the lookup of "ComparingResponsesChart" below, which reads the
            ' chart shape that this call puts on the slide.
            CopyPasteHiddenChartToSlide(powerpointSlideObject)
            answerCount = answerTextString.Length
            CheckForChartSetting(powerpointSlideObject.Tags("SlideID"))

            ' The setting arrives as the word "Numeric" or "Alpha" and is replaced by the number
            ' of the matching PowerPoint bullet style, written as a string. On a later call that
            ' string matches neither word, so it is kept as it is. Any other value also passes
            ' through unchanged to ChartHelper.AnswerBulletFormat below.
            If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                DefaultAnswerBulletFormat = CStr(PpNumberedBulletStyle.ppBulletArabicPeriod)
            ElseIf DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                DefaultAnswerBulletFormat = CStr(PpNumberedBulletStyle.ppBulletAlphaUCPeriod)
            End If
            ' Looking up a shape by a name the slide lacks raises an error. The Catch logs it, so
            ' the rest of the draw is skipped and the chart stays as it was.
            chartShapeObject = powerpointSlideObject.Shapes("ComparingResponsesChart")

            'The number of options count used to draw comparing other answer chart
            Dim comparingQuestionSlideIDString As String = String.Empty
            'Added to retrieve the Comparing Questions for Comparing Response answers
            comparingQuestionSlideIDString = powerpointSlideObject.Tags("ComparingQuestionSlideID")
            Dim comparingQuestionSlideObject As PowerPoint.Slide = Nothing
            ' The tag holds the comparing question slide's ID as text. CInt throws on an empty or
            ' non-numeric tag, which ends the draw through the Catch.
            comparingQuestionSlideObject = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.Slides.FindBySlideID(CInt(comparingQuestionSlideIDString))
            ' Each paragraph in the comparing question's "Q&A_answers" box is one option, so the
            ' paragraph count is that question's option count. It is kept in the field because
            ' SetChartGeneralProperties reads it later in this same draw.
            compareSlideOptionsCount = comparingQuestionSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs().Count

            'When a bell curve converted in to a bar chart in other answer slide
            If compareSlideOptionsCount < answerCount Then
                compareSlideOptionsCount = answerCount
            Else
                answerCount = compareSlideOptionsCount
            End If
            ' The shape gets its fixed default size and place before its chart is read.
            ' FormatComparingResponseChart later resizes it to the option count.
            SetChartShapeDefaultProperties(chartShapeObject)
            answerChartObject = chartShapeObject.Chart

            ' The chart stays hidden while its data and format are rebuilt. It is shown again only
            ' at the end of the Try, so any error along the way leaves it hidden.
            chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            ' This picks the 2D or 3D bar type before the data is written, so the series set up
            ' afterwards use that type.
            UpdateChartDimensions(powerpointSlideObject, answerChartObject)

            ' An answer box left over from an earlier draw is removed, so the new box can take the
            ' same name without a duplicate. On a first draw the box is missing, and that error is
            ' ignored.
            Try
                powerpointSlideObject.Shapes("ComparingResponsesAnswerText").Delete()
            Catch ex As Exception

            End Try
            ' The box starts at left 110 and top 126, 540 wide and 356.375 tall.
            ' FormatComparingResponseChart later moves its top and gives the chart shape its
            ' width.
            answerTextBoxObject = powerpointSlideObject.Shapes.AddTextbox( _
            Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, _
            110, 126, 540, 356.375)

            answerTextBoxObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            answerTextBoxObject.Name = "ComparingResponsesAnswerText"
            answerTextBoxObject.TextFrame.TextRange.ParagraphFormat.Bullet.Style = ChartHelper.AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat)
            ' Each answer is appended with a carriage return, so each one becomes its own
            ' paragraph. EnterSpaceLines and the option counts elsewhere rely on one paragraph per
            ' answer.
            For tempCounter As Integer = 0 To (answerTextString.Length() - 1)
                answerTextBoxObject.TextFrame.TextRange.Text = answerTextBoxObject.TextFrame.TextRange.Text & answerTextString(tempCounter) & vbCr
            Next
            answerTextBoxObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue

            ' Only a slide not yet polled gets placeholder values. A polled slide keeps the vote
            ' data already in its worksheet, and its label arrays reach the data label call below
            ' still unfilled.
            If powerpointSlideObject.Tags("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                'Delete extra values if any in excel worksheet
                ChartHelper.SetWorkSheetObject(answerChartObject, workBookObject, workSheetObject, False)
                ' Clearing the whole sheet removes rows left from a question with more options.
                ' Otherwise those rows could remain in data the chart reads.
                workSheetObject.Cells.ClearContents()
                ' This passes answerCount, not the answer array length. The placeholder rows
                ' therefore match the larger of the two option counts found above.
                SetChartDefaultDataValues(answerChartObject, workSheetObject, datalabelTextString1, datalabelTextString2, answerCount)
                answerChartObject.Refresh()
            End If

            ' This reads the compareSlideOptionsCount field set above to choose the layout for the
            ' option count. It also sets the answer text box's font and top.
            SetChartGeneralProperties(answerChartObject, chartShapeObject, answerTextBoxObject)
            ' This runs after the answer box is filled and its font size set, because it checks
            ' how many lines each answer wraps to.
            EnterSpaceLines(powerpointSlideObject)
            ChartHelper.ChangeChartColors(powerpointSlideObject.Tags("SlideID"), answerChartObject, CStr(answerChartObject.ChartType))
            ChartHelper.AlignChartShapeWithTextShapeComparingResponseSlide(powerpointSlideObject)
            ' Old data label text boxes are deleted before new ones are added, so redrawing the
            ' chart does not stack a second set of labels.
            ChartHelper.DeleteTextBoxDataLabels(powerpointSlideObject)
            ChartHelper.AddTextBoxDataLabelsForCompareSlide(powerpointSlideObject, datalabelTextString1, datalabelTextString2, answerCount)
            answerChartObject.Refresh()
            chartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            ' RemoveChart later checks this tag for "bars". This value does not contain that text,
            ' so RemoveChart leaves this chart in place.
            powerpointSlideObject.Tags.Add("ChartType", "ComparingResponseHorizontal")
        Catch exceptionObject As Exception

#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Write the details of the exception AND ITS TYPE to the log file.
            ' 2) No need to use a Msgbox unless needs to be reported to the user.
            ' 3) No need to rethrow the exception unless needs to be reported to the UI layer.
            ' *********************************************************************************************************
#End Region
            ' The failure is only logged. The Finally still releases every object gathered so far
            ' and writes the end entry to the log.
            Log.WriteMessage(" ComparingResponseHorizontalChart.DrawHorizontalGraph - Exception1: " & exceptionObject.Message & "         Details: " & exceptionObject.StackTrace, _
                                    TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Finally

#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Release all COM Objects here.
            ' *********************************************************************************************************
#End Region
            ' The COM references are released even when the draw failed part way. ReleaseObject is
            ' handed whatever each variable holds at that point.
            ReleaseObject(answerChartObject)
            ReleaseObject(chartShapeObject)
            ReleaseObject(answerTextBoxObject)
            ' The workbook exists only when the slide was not polled, because SetWorkSheetObject
            ' is called only in that branch. It is closed before its references are released, and
            ' a failed close is logged without stopping the releases that follow.
            Try
                If Not workBookObject Is Nothing Then
                    workBookObject.Close()
                End If
            Catch ex As Exception
                'skip this error as the object is released in next statement
                Log.WriteMessage(" ComparingResponseHorizontalChart.DrawHorizontalGraph - Finally -Exception1: " & ex.Message & "         Details: " & ex.StackTrace, _
                                   TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
            ReleaseObject(workSheetObject)
            ReleaseObject(workBookObject)
            'Release all the object Created
            ReleaseObject(datalabelTextString1)
            ReleaseObject(datalabelTextString2)
            Log.WriteMessage(" ComparingResponseHorizontalChart.DrawHorizontalGraph - End: ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try


    End Sub
    ''' <summary>
    ''' Rewrites the chart already on the slide with placeholder values and fresh text box labels.
    ''' It uses the same option-count rule as DrawChart, but finds the existing chart rather than
    ''' copying one in. It does not rebuild the answer text or change the layout. Unlike DrawChart,
    ''' it reseeds the data whether or not the slide has been polled.
    ''' </summary>
    Public Overrides Sub ResetChartData(ByRef slideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)

        Dim chartshapeObject As PowerPoint.Shape = Nothing
        Dim answerchartObject As PowerPoint.Chart = Nothing
        Dim datalabelTextString1() As String = New String(9) {}
        Dim datalabelTextString2() As String = New String(9) {}
        Dim workBookObject As Excel.Workbook = Nothing
        Dim workSheetObject As Excel.Worksheet = Nothing
        Dim answerCount As Integer = 0
        'Addded the below variable to retrieve Comparing Questions for comparing Response slides
        Dim comparingQuestionSlideIDString As String = String.Empty
        Dim comparingQuestionSlideObject As PowerPoint.Slide = Nothing
        Try

            Log.WriteMessage(" ComparingResponseHorizontalChart.ResetHorizontalGraph - Start: ", TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The same max rule as in DrawChart applies. The bar count is the larger of the given
            ' answers and the comparing question's paragraph count, and the field is updated so
            ' later formatting sees the same number.
            answerCount = answerTextString.Length
            comparingQuestionSlideIDString = slideObject.Tags("ComparingQuestionSlideID")
            comparingQuestionSlideObject = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.Slides.FindBySlideID(CInt(comparingQuestionSlideIDString))
            compareSlideOptionsCount = comparingQuestionSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs().Count
            If compareSlideOptionsCount < answerCount Then
                compareSlideOptionsCount = answerCount
            Else
                answerCount = compareSlideOptionsCount
            End If

            'EZV-318 Resetting previously drawn Comparing answer chart
            chartshapeObject = ChartHelper.GetChartShapeObjectFromSlide(slideObject)
            answerchartObject = chartshapeObject.Chart

            ' The chart is hidden while its sheet is cleared and refilled. It is shown again only
            ' if every step succeeds.
            chartshapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            ' This fills the workbook and worksheet locals passed by reference. The lines below
            ' depend on them being set.
            ChartHelper.SetWorkSheetObject(answerchartObject, workBookObject, workSheetObject, False)
            workSheetObject.Cells.ClearContents()
            SetChartDefaultDataValues(answerchartObject, workSheetObject, datalabelTextString1, datalabelTextString2, answerCount)
            answerchartObject.Refresh()
            ' Existing text box labels are deleted before the new placeholder labels are added, so
            ' only one set stays on the slide.
            ChartHelper.DeleteTextBoxDataLabels(slideObject)
            ChartHelper.AddTextBoxDataLabelsForCompareSlide(slideObject, datalabelTextString1, datalabelTextString2, answerCount)
            answerchartObject.Refresh()
            chartshapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            slideObject.Tags.Add("ChartType", "ComparingResponseHorizontal")

        Catch exceptionObject As Exception
            Log.WriteMessage(" ComparingResponseHorizontalChart.ResetHorizontalGraph - Exception1: " & exceptionObject.Message & "         Details: " & exceptionObject.StackTrace, _
                                   TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        Finally
            ' Cleanup matches DrawChart: chart references first, then the workbook is closed
            ' inside its own Try so a failed close does not stop the remaining releases.
            ReleaseObject(answerchartObject)
            ReleaseObject(chartshapeObject)
            Try
                If Not workBookObject Is Nothing Then
                    workBookObject.Close()
                End If
            Catch ex As Exception
                'Do not show any error as this is just a close.
                Log.WriteMessage(" ComparingResponseHorizontalChart.ResetHorizontalGraph - Finally - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, _
                                   TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
            ReleaseObject(workSheetObject)
            ReleaseObject(workBookObject)
            ReleaseObject(datalabelTextString1)
            ReleaseObject(datalabelTextString2)
        End Try
        Log.WriteMessage(" ComparingResponseHorizontalChart.ResetHorizontalGraph - End: ", TalronoEnum.LogType.Information.ToString(), _
                              TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub
    ''' <summary>
    ''' Switches a comparing-response slide to this horizontal chart. It hides the right-hand
    ''' vertical chart if one exists, redraws with the slide's own answer texts, and refills the
    ''' vote data for an already polled slide. It also marks this instance as converted, which
    ''' changes how UpdateChartObject treats hidden results.
    ''' </summary>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)

        Dim answerTextString() As String = New String(9) {}
        Dim optionsTextArray() As String = Nothing
        Dim verticalChartShapeRight As PowerPoint.Shape = Nothing

        Try
            Log.WriteMessage(" ComparingResponseHorizontalChart.CovertHorizontalGraph - Start: ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' This flag is set only here and is read by UpdateChartObject. When results are set to
            ' hidden, a converted chart is still shown with its labels. Nothing in this class sets
            ' it back to False.
            isComparisonChartConverted = True
            'To display horizontal graph on comparing response slides.
            verticalChartShapeRight = GetShapeObject(powerpointSlideObject, "ComparingResponsesChartRight")
            If Not verticalChartShapeRight Is Nothing Then
                verticalChartShapeRight.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                powerpointSlideObject.Shapes("ComparingResponsesAnswerText").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            End If
            optionsTextArray = Common_Functions.GetAnswersTextArray(powerpointSlideObject)
            ' DrawChart puts placeholder data on a slide not yet polled. For a polled slide the
            ' step below replaces the chart data with the recorded votes.
            DrawChart(powerpointSlideObject, optionsTextArray.Length, optionsTextArray, True)

            ' No need to delay as we don't show any animation 
            If powerpointSlideObject.Tags("IsPolled").Equals("Yes") Then
                UpdateChart(powerpointSlideObject.SlideID)
            End If
        Catch exceptionObject As Exception
            Log.WriteMessage("ComparingResponseHorizontalChart.HorizontalGraph - Exception1: " & exceptionObject.Message & "       Details: " & exceptionObject.StackTrace, _
                                 TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        Finally
            ReleaseObject(answerTextString)
            ReleaseObject(optionsTextArray)
            Log.WriteMessage(" ComparingResponseHorizontalChart.ConvertHorizontalGraph - End: ", TalronoEnum.LogType.Information.ToString(), _
                   TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub
    ''' <summary>
    ''' Acts only when the slide's ChartType tag contains "bars", a case-sensitive match. In that
    ''' case the bars are removed through ChartHelper. Any other chart type, including the one
    ''' DrawChart tags, is left alone.
    ''' </summary>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Try
            Log.WriteMessage(" ComparingResponseHorizontalChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString(), _
                                 TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If powerpointSlideObject.Tags("ChartType").Contains("bars") Then
                ChartHelper.RemoveBars(powerpointSlideObject)
            End If
        Catch exceptionObject As Exception
            Log.WriteMessage("ComparingResponseHorizontalChart.RemoveChart - Exception1: " & exceptionObject.Message & "       Details: " & exceptionObject.StackTrace, _
                                 TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        Log.WriteMessage(" ComparingResponseHorizontalChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString(), _
                              TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub
    ''' <summary>
    ''' Fills a fresh sheet with equal placeholder values for both series, one row per option, and
    ''' copies each value into the label arrays. It then points the chart at the filled range. Both
    ''' label arrays must hold at least optionsCountInteger slots. Otherwise the write past the end
    ''' raises an error that the Catch logs, leaving the source range unset.
    ''' </summary>
    Public Overrides Sub SetChartDefaultDataValues(ByRef powerpointChartObject As PowerPoint.Chart, ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArray1() As [String], ByRef datalabelValuesArray2() As [String], ByVal optionsCountInteger As Integer)

        Dim valueInt As Double = Nothing
        Dim indexInt As Integer = 0

        Try

#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Put the real work of doing something in this area.
            ' *********************************************************************************************************
#End Region
            Log.WriteMessage(" ComparingResponseHorizontalChart.SetHorizontalChartDefaultDataValue - Start: ", TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
            'EZV-320 Bar Chart Not loaded completely due to the change of Excel
            valueInt = 100 / optionsCountInteger
            ' Rows are written from the bottom up, starting at row optionsCount + 1. With 3
            ' options, rows 4, 3 and 2 receive array slots 0, 1 and 2, so slot 0 pairs with the
            ' last row. Row 1 and column A stay empty after the caller's ClearContents.
            indexInt = optionsCountInteger + 1

            powerpointChartObject.Axes(XlAxisType.xlCategory, _
                       XlAxisGroup.xlPrimary).ReversePlotOrder = False
            For i As Integer = 2 To optionsCountInteger + 1
                ' In "Number" view every cell and label is a fixed 10 instead of a percentage
                ' share, in both columns.
                If (DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    gWorkSheet.Cells(indexInt, 2) = 10
                    datalabelValuesArray1(i - 2) = 10
                    gWorkSheet.Cells(indexInt, 3) = 10
                    datalabelValuesArray2(i - 2) = 10
                Else
                    gWorkSheet.Cells(indexInt, 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(valueInt)
                    datalabelValuesArray1(i - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(valueInt)
                    gWorkSheet.Cells(indexInt, 3) = ChartHelper.GetDataLabelsDecimalPlacedValue(valueInt)
                    datalabelValuesArray2(i - 2) = ChartHelper.GetDataLabelsDecimalPlacedValue(valueInt)
                End If
                indexInt = indexInt - 1
            Next
            ' The range covers a header row plus one row per option across columns A to C. For
            ' example, 4 options gives "=Sheet1!$a$1:$C$5", so columns B and C become the two
            ' series.
            powerpointChartObject.SetSourceData(String.Format("=Sheet1!$a$1:$C${0}", optionsCountInteger + 1))
        Catch exceptionObject As Exception

#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Write the details of the exception AND ITS TYPE to the log file.
            ' 2) No need to use a Msgbox unless needs to be reported to the user.
            ' 3) No need to rethrow the exception unless needs to be reported to the UI layer.
            ' *********************************************************************************************************
#End Region
            Log.WriteMessage("ComparingResponseHorizontalChart.SetHorizontalChartDefaultDataValue - Exception1: " & exceptionObject.Message & "       Details: " & exceptionObject.StackTrace, _
                                  TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseHorizontalChart.SetHorizontalChartDefaultDataValue - End: ", TalronoEnum.LogType.Information.ToString(), _
                              TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Calls ChartHelper.SetHorizontalChart for the slide, then sets the bar type. A 2D setting
    ''' gives flat clustered bars. Otherwise it gives clustered cylinder bars with fixed depth, gap,
    ''' rotation and elevation, no floor and no built-in data labels.
    ''' </summary>
    Public Overrides Sub UpdateChartDimensions(ByRef powerpointSlideObject As PowerPoint.Slide, ByRef powerpointChartObject As PowerPoint.Chart)
        Try
#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Put the real work of doing something in this area.
            ' *********************************************************************************************************
#End Region
            Log.WriteMessage(" ComparingResponseHorizontalChart.UpdateHorizontalChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
            ChartHelper.SetHorizontalChart(powerpointSlideObject)

            '3D Chart
            If (ChartHelper.Draw2DChart) Then
                powerpointChartObject.ChartType = Microsoft.Office.Core.XlChartType.xlBarClustered
            Else
                With powerpointChartObject
                    .ChartType = Microsoft.Office.Core.XlChartType.xlCylinderBarClustered
                    .GapDepth = 50
                    .Rotation = 15
                    .Elevation = 0
                    .Perspective = 0
                    .RightAngleAxes = False
                    .Bar3DGroup.GapWidth = 50
                    .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
                    .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementDataLabelNone)
                End With
            End If

        Catch exceptionObject As Exception

#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Write the details of the exception AND ITS TYPE to the log file.
            ' 2) No need to use a Msgbox unless needs to be reported to the user.
            ' 3) No need to rethrow the exception unless needs to be reported to the UI layer.
            ' *********************************************************************************************************
#End Region
            Log.WriteMessage(" ChartHelper.UpdateHorizontalChartDimensions - Exception1: " & exceptionObject.Message & "       Details: " & exceptionObject.StackTrace, _
                                  TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseHorizontalChart.UpdateHorizontalChartDimensions - End: ", TalronoEnum.LogType.Information.ToString(), _
                              TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Strips the chart down to bars only: no borders, built-in label text, axes, gridlines or
    ''' legend, and a fixed value maximum. It then picks a size and font preset from the larger of
    ''' compareSlideOptionsCount and the number of points in the first series. The preset sizes the
    ''' chart and answer text together through FormatComparingResponseChart, and the count is also
    ''' stored in a shared variable.
    ''' </summary>
    Public Overrides Sub SetChartGeneralProperties(ByRef powerpointChartObject As PowerPoint.Chart, ByRef powerpointChartShapeObject As PowerPoint.Shape, ByRef powerpointTextShapeObject As PowerPoint.Shape)
#Region "--- Inline Comments ---"
        ' *********************************************************************************************************
        ' 1) Declare all variables and constants that will be used in this function.
        ' 2) Don't forget to comment each declaration.
        ' *********************************************************************************************************
#End Region
        Dim answerCount As Integer = 0
        Try
#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Put the real work of doing something in this area.
            ' *********************************************************************************************************
#End Region

            Log.WriteMessage(" ComparingResponseHorizontalChart.SetHorizontalChartGeneralProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Each series loses its border. It gets data labels with every visible part turned
            ' off, so the chart shows no built-in value text. Values appear only in the text box
            ' labels that DrawChart adds afterwards.
            For dataLabelCounter As Object = 1 To powerpointChartObject.SeriesCollection().Count
                powerpointChartObject.SeriesCollection(dataLabelCounter).Border.Linestyle = Graph.XlLineStyle.xlLineStyleNone
                powerpointChartObject.SeriesCollection(dataLabelCounter).ApplyDataLabels(AutoText:=True, LegendKey:=False, ShowSeriesName:=False, _
                                                                                         ShowCategoryName:=False, ShowValue:=False, _
                                                                                         ShowPercentage:=False, ShowBubbleSize:=False)
            Next
            powerpointChartObject.ChartArea.ClearFormats()

            With powerpointChartObject.Axes(XlAxisType.xlCategory, _
                        XlAxisGroup.xlPrimary)
                .MajorTickMark = Graph.XlTickMark.xlTickMarkOutside
                .MinorTickMark = Graph.XlTickMark.xlTickMarkNone

            End With

            'EZV-304 Auto Scaling Disabled
            With powerpointChartObject.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary)
                .MaximumScaleIsAuto = False
                ' The value axis is fixed at a maximum of 1 with auto scaling off.
                ' UpdateChartObject later calls SetChartAutoScaling after real votes are written.
                .MaximumScale = 1
            End With

            With powerpointChartObject
                ' With VaryByCategories, each option's bar gets its own color instead of one color
                ' per series.
                .ChartGroups(1).VaryByCategories = True
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueAxisNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryAxisNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryGridLinesNone)
                .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueGridLinesNone)
                .HasLegend = False
            End With

            'Made below changes to call format comparing response chart function based on number of answers for the question.
            If (compareSlideOptionsCount > powerpointChartObject.SeriesCollection(1).Points.count) Then
                answerCount = compareSlideOptionsCount
            Else
                answerCount = powerpointChartObject.SeriesCollection(1).Points.count
            End If
            CommonVariableDeclaration.comparisonSlideAnswerCount = answerCount
            ' Presets narrow the font from 28 to 16 and grow the chart height as options increase,
            ' up to 425 at 7. They also lower the answer text top from 100 to 120. A count outside
            ' 1 to 10 matches no case, so the chart and text keep their earlier size. The
            ' fourth-from-last argument is 16 in every case.
            Select Case answerCount
                Case 1
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 1, 28.0, 100, 16, 8.0, 100.0)
                Case 2
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 2, 28.0, 150, 16, 8.0, 100.0)
                Case 3
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 3, 28.0, 215, 16, 8.0, 100.0)
                Case 4
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 4, 28.0, 285, 16, 0.0, 100.0)
                Case 5
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 5, 28.0, 350, 16, 0.0, 100.0)
                Case 6
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 6, 26.0, 395, 16, 0.0, 110.0)
                Case 7
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 7, 24.0, 425, 16, 0.0, 115.0)
                    ' From 7 options upward the answer text is made bold. No branch here sets it
                    ' back to normal for fewer options.
                    powerpointTextShapeObject.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoTrue
                Case 8
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 8, 20.0, 400, 16, 0.0, 120.0)
                    powerpointTextShapeObject.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoTrue
                Case 9
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 9, 18.0, 400, 16, 0.0, 120.0)
                    powerpointTextShapeObject.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoTrue
                Case 10
                    FormatComparingResponseChart(powerpointTextShapeObject, powerpointChartShapeObject, powerpointChartObject, 10, 16.0, 395, 16, 0.0, 120.0)
                    powerpointTextShapeObject.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoTrue
            End Select
            ' The plot area's left edge is set after the preset has set its top, height and width,
            ' so this value is the one that stays.
            powerpointChartObject.PlotArea.Left = 50
            powerpointChartObject.Refresh()

        Catch exceptionObject As Exception

#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Write the details of the exception AND ITS TYPE to the log file.
            ' 2) No need to use a Msgbox unless needs to be reported to the user.
            ' 3) No need to rethrow the exception unless needs to be reported to the UI layer.
            ' *********************************************************************************************************
#End Region
            Log.WriteMessage(" ComparingResponseHorizontalChart.SetHorizontalChartGeneralProperties - Exception1: " & exceptionObject.Message & "         Details: " & exceptionObject.StackTrace, _
                                  TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseHorizontalChart.SetHorizontalChartGeneralProperties - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Places the chart shape at a fixed default: 830 wide, 110.375 tall, 54 from the left and 150
    ''' from the top. FormatComparingResponseChart later replaces the height and width to fit the
    ''' option count. Errors are logged and the shape keeps whatever it had.
    ''' </summary>
    Public Overrides Sub SetChartShapeDefaultProperties(ByRef powerpointChartShapeObject As PowerPoint.Shape)


        Try
#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Put the real work of doing something in this area.
            ' *********************************************************************************************************
#End Region

            Log.WriteMessage(" ComparingResponseHorizontalChart.SetHorizontalShapeDefaultProperties - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            With powerpointChartShapeObject
                'EMR-106 HorizontalChart Increase Size and Location for Standard Resolution
                .Width = 830
                .Height = 110.375
                .Left = 54
                .Top = 150
            End With


        Catch exceptionObject As Exception

#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Write the details of the exception AND ITS TYPE to the log file.
            ' 2) No need to use a Msgbox unless needs to be reported to the user.
            ' 3) No need to rethrow the exception unless needs to be reported to the UI layer.
            ' *********************************************************************************************************
#End Region
            Log.WriteMessage(" VerticalChart.SetChartShapeDefaultProperties - Exception1: " & exceptionObject.Message & "         Details: " & exceptionObject.StackTrace, _
                                   TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try

        Log.WriteMessage(" ComparingResponseHorizontalChart.SetHorizontalShapeDefaultProperties - End: ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    'Formats the comparing response chart and answer text for the given number of options
    Public Sub FormatComparingResponseChart(ByRef powerPointTextShapeObject As PowerPoint.Shape, ByRef PowerPointChartShapeObject As PowerPoint.Shape, ByRef powerpointChartObject As PowerPoint.Chart, ByVal optionsCountInteger As Integer, ByVal fontSize As Single, ByVal chartHeight As Object, ByVal dataLabelFontSize As Integer, ByVal chartPlotAreaTop As Double, ByVal answerTextAreaTop As Single)
        ' The chart shape takes the answer text box's width, so the bars span the same width as
        ' the text. The plot area fills the full preset height and 90 percent of that width. For
        ' example, a 540-wide text box gives a 540-wide shape with a 486-wide plot area. The
        ' option count, label font size and plot top arguments are not read here.
        Try
            Log.WriteMessage(" ComparingResponseHorizontalChart.FormatComparingResponseHorizontalChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            powerPointTextShapeObject.TextFrame.TextRange.Font.Size = fontSize
            powerPointTextShapeObject.Top = answerTextAreaTop
            PowerPointChartShapeObject.Height = chartHeight
            PowerPointChartShapeObject.Width = powerPointTextShapeObject.Width
            powerpointChartObject.PlotArea.Top = 0.0
            powerpointChartObject.PlotArea.Height = chartHeight
            powerpointChartObject.PlotArea.Width = PowerPointChartShapeObject.Width - 0.1 * PowerPointChartShapeObject.Width
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponseHorizontalChart.FormatComparingResponseHorizontalChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, _
                                TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseHorizontalChart.FormatComparingResponseHorizontalChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Writes real vote results into the chart sheet for both questions. It then chooses chart and
    ''' label visibility from the ShowResults setting and points the chart at the new range. The
    ''' response arrays are indexed by answer number starting at 1. The comparing question's values
    ''' go to the second label array and column C, and the compared-by question's values go to the
    ''' first array and column B. Only UpdateChart calls it.
    ''' </summary>
    Private Sub UpdateChartObject(ByVal ComparingResponsesSlideID As Integer, ByRef AnswersOptionsTextArray() As String, ByRef ResponsesForComparingQuestion() As Integer, ByRef ResponsesForComparedByQuestion() As Integer, ByVal ComparingQuestionSlideIDString As String, ByVal ComparedByQuestionSlideIDString As String, Optional ByVal numberFormat As String = Nothing)
        Dim ppChartShapeObject As PowerPoint.Shape = Nothing
        Dim ppChartObject As PowerPoint.Chart = Nothing
        Dim votesText As String = String.Empty
        Dim votesCount As Integer
        Dim ppSlideObject As PowerPoint.Slide = Nothing
        Dim datalabelIncrementer As Integer
        Dim maximumPercentageVote As Integer
        Dim percentageVote As Double
        Dim presentationDataSetName As String = String.Empty
        Dim voteIncrementer As Integer
        Dim valueCounter As Integer
        Dim workBookObject As Excel.Workbook = Nothing
        Dim workSheetObject As Excel.Worksheet = Nothing
        Dim datalabelTextString1() As String = New String(9) {}
        Dim datalabelTextString2() As String = New String(9) {}
        Dim percentageDecimalPlace As Integer = Nothing
        'EZV-393 Get showresults value from Slide as it can be overriden by Slide Setting
        Dim pollingResultSetting As String = String.Empty
        Dim chartSettingString As String
        Dim publicFunctionObject As New PublicFunctions


        Try

            Log.WriteMessage(" ComparingResponseHorizontalChart.UpdateHorizontalChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ppSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(ComparingResponsesSlideID)
            presentationDataSetName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & _
                                   "_PresentationSettingsDataTable"
            CheckForChartSetting(ppSlideObject.Tags("SlideID"))
            ' The IgnoreSingleVoters tag decides the divisor. With "True", the responsesCount
            ' field from UpdateChart is used: the number of responses left after keeping only
            ' keypads that answered both questions. Otherwise each question's own keypad response
            ' count is used.
            chartSettingString = ppSlideObject.Tags("IgnoreSingleVoters")

            ' Decimal places are read only when the presentation settings table exists. Its first
            ' row is assumed to hold the presentation-wide values.
            If GlobalDataSet.Tables(presentationDataSetName) IsNot Nothing Then
                percentageDecimalPlace = GlobalDataSet.Tables(presentationDataSetName).Rows(0)("PercentageDecimalPlaces")
            End If

            ppChartShapeObject = ppSlideObject.Shapes("ComparingResponsesChart")
            ppChartObject = ppChartShapeObject.Chart
            SetWorkSheetObject(ppChartObject, workBookObject, workSheetObject, False)
            ' Clearing the sheet first means rows or columns from a question with more options do
            ' not carry into the new source range.
            workSheetObject.Cells.ClearContents()

            voteIncrementer = 1
            ' The target row or column starts at option count + 1 and counts down. Answer 1 lands
            ' on the last row, as in SetChartDefaultDataValues.
            datalabelIncrementer = (AnswersOptionsTextArray.Length) + 1

            publicFunctionObject = New PublicFunctions
            'EZV-392 Icons lost while Removing Poll
            votesText = publicFunctionObject.CheckForMultipleResponseDevices(ComparingQuestionSlideIDString)

            'EZV-392 Icons lost while Removing Poll
            If (chartSettingString.Equals("True", StringComparison.CurrentCultureIgnoreCase)) Then
                votesCount = responsesCount
            Else
                votesCount = publicFunctionObject.FindNumberOFResponsesFromKeypads(ComparingQuestionSlideIDString, votesText)
            End If

            ' A zero count is raised to 1 so the first question's percentages are computed against
            ' a nonzero total when nobody voted.
            If votesCount = 0 Then
                votesCount = 1
            End If

            ' With exactly two answers the layout is turned sideways. Each question fills a row
            ' and answers run across columns. Answer 1 of the comparing question goes to C3 and
            ' answer 2 to B3. The compared-by question fills C2 and B2. The source range A1:C3
            ' still covers both.
            If AnswersOptionsTextArray.Length = 2 Then
                For valueCounter = 2 To AnswersOptionsTextArray.Length + 1
                    ' A "0" format writes raw vote counts with formats cleared. Any other value,
                    ' including Nothing, writes the value from GetPercentOrNumberDoubleValue for
                    ' that answer's votes over votesCount.
                    If Not (numberFormat = "0") Then
                        percentageVote = ChartHelper.GetPercentOrNumberDoubleValue(ResponsesForComparingQuestion(voteIncrementer), votesCount)
                        workSheetObject.Cells(3, datalabelIncrementer) = GetDataLabelsDecimalPlacedValue(percentageVote)
                        datalabelTextString2(valueCounter - 2) = GetDataLabelsDecimalPlacedValue(percentageVote)
                    Else
                        workSheetObject.Cells.ClearFormats()
                        percentageVote = ResponsesForComparingQuestion(voteIncrementer)
                        workSheetObject.Cells(3, datalabelIncrementer) = GetDataLabelsDecimalPlacedValue(percentageVote, "Number")
                        datalabelTextString2(valueCounter - 2) = GetDataLabelsDecimalPlacedValue(percentageVote, "Number")
                    End If
                    voteIncrementer = voteIncrementer + 1
                    datalabelIncrementer = datalabelIncrementer - 1
                    ' The largest value is stored in an Integer, so fractions round. A top value
                    ' of 0.4 becomes 0 and leaves the plot width unchanged at the end.
                    If maximumPercentageVote < percentageVote Then
                        maximumPercentageVote = percentageVote
                    End If
                Next
                voteIncrementer = 1
                datalabelIncrementer = (AnswersOptionsTextArray.Length) + 1
                'EZV-392 Icons lost while Removing Poll
                votesText = publicFunctionObject.CheckForMultipleResponseDevices(ComparedByQuestionSlideIDString)
                If (chartSettingString.Equals("True", StringComparison.CurrentCultureIgnoreCase)) Then
                    votesCount = responsesCount
                Else
                    votesCount = publicFunctionObject.FindNumberOFResponsesFromKeypads(ComparedByQuestionSlideIDString, votesText)
                End If
                For valueCounter = 2 To AnswersOptionsTextArray.Length + 1
                    If Not (numberFormat = "0") Then
                        percentageVote = ChartHelper.GetPercentOrNumberDoubleValue(ResponsesForComparedByQuestion((voteIncrementer)), votesCount)
                        workSheetObject.Cells(2, datalabelIncrementer) = GetDataLabelsDecimalPlacedValue(percentageVote)
                        datalabelTextString1(valueCounter - 2) = GetDataLabelsDecimalPlacedValue(percentageVote)
                    Else
                        workSheetObject.Cells.ClearFormats()
                        percentageVote = ResponsesForComparedByQuestion((voteIncrementer))
                        workSheetObject.Cells(2, datalabelIncrementer) = GetDataLabelsDecimalPlacedValue(percentageVote, "Number")
                        datalabelTextString1(valueCounter - 2) = GetDataLabelsDecimalPlacedValue(percentageVote, "Number")
                    End If
                    voteIncrementer = voteIncrementer + 1
                    datalabelIncrementer = datalabelIncrementer - 1
                    If maximumPercentageVote < percentageVote Then
                        maximumPercentageVote = percentageVote
                    End If
                Next
            Else
                ' With any count other than two, each answer is a row and each question a column.
                ' For 3 answers, the comparing question's answers 1, 2 and 3 go to C4, C3 and C2,
                ' and the compared-by question's answers go to B4, B3 and B2.
                For valueCounter = 2 To AnswersOptionsTextArray.Length + 1
                    If Not (numberFormat = "0") Then
                        percentageVote = ChartHelper.GetPercentOrNumberDoubleValue(ResponsesForComparingQuestion((voteIncrementer)), votesCount)
                        workSheetObject.Cells(datalabelIncrementer, 3) = GetDataLabelsDecimalPlacedValue(percentageVote)
                        datalabelTextString2(valueCounter - 2) = GetDataLabelsDecimalPlacedValue(percentageVote)
                    Else
                        ' Formatting should be based on vote not on the percentage
                        workSheetObject.Cells.ClearFormats()
                        percentageVote = ResponsesForComparingQuestion((voteIncrementer))
                        workSheetObject.Cells(datalabelIncrementer, 3) = GetDataLabelsDecimalPlacedValue(percentageVote, "Number")
                        datalabelTextString2(valueCounter - 2) = GetDataLabelsDecimalPlacedValue(percentageVote, "Number")
                    End If
                    voteIncrementer = voteIncrementer + 1
                    datalabelIncrementer = datalabelIncrementer - 1
                    If maximumPercentageVote < percentageVote Then
                        maximumPercentageVote = percentageVote
                    End If
                Next

                ' The answer index and target row are reset so the second pass writes the
                ' compared-by question over the same rows in column B.
                voteIncrementer = 1
                datalabelIncrementer = (AnswersOptionsTextArray.Length) + 1
                'EZV-392 Icons lost while Removing Poll
                votesText = publicFunctionObject.CheckForMultipleResponseDevices(ComparedByQuestionSlideIDString)

                If (chartSettingString.Equals("True", StringComparison.CurrentCultureIgnoreCase)) Then
                    votesCount = responsesCount
                Else
                    votesCount = publicFunctionObject.FindNumberOFResponsesFromKeypads(ComparedByQuestionSlideIDString, votesText)
                End If

                For valueCounter = 2 To AnswersOptionsTextArray.Length + 1
                    If Not (numberFormat = "0") Then
                        percentageVote = ChartHelper.GetPercentOrNumberDoubleValue(ResponsesForComparedByQuestion((voteIncrementer)), votesCount)
                        workSheetObject.Cells(datalabelIncrementer, 2) = GetDataLabelsDecimalPlacedValue(percentageVote)
                        datalabelTextString1(valueCounter - 2) = GetDataLabelsDecimalPlacedValue(percentageVote)
                    Else
                        ' Formatting should be based on vote not on the percentage
                        workSheetObject.Cells.ClearFormats()
                        percentageVote = ResponsesForComparedByQuestion((voteIncrementer))
                        workSheetObject.Cells(datalabelIncrementer, 2) = GetDataLabelsDecimalPlacedValue(percentageVote, "Number")
                        datalabelTextString1(valueCounter - 2) = GetDataLabelsDecimalPlacedValue(percentageVote, "Number")
                    End If
                    voteIncrementer = voteIncrementer + 1
                    datalabelIncrementer = datalabelIncrementer - 1
                    If maximumPercentageVote < percentageVote Then
                        maximumPercentageVote = percentageVote
                    End If
                Next
            End If
            datalabelIncrementer = (AnswersOptionsTextArray.Length) + 1

            'do not show category name
            ppChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryAxisNone)
            ppChartObject.Axes(XlAxisType.xlCategory, _
                        XlAxisGroup.xlPrimary).ReversePlotOrder = False

            ' The same variable now holds the slide settings table name. It no longer holds the
            ' IgnoreSingleVoters tag, which is not needed after this point.
            chartSettingString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            pollingResultSetting = String.Empty

            'EZV-336 Polllingsetting should be checked as per presentation settings
            If CommonVariableDeclaration.GlobalDataSet.Tables(chartSettingString).Select(String.Concat("slideID='", ppSlideObject.Tags("SlideID").ToString(), "' and SettingName='ShowResults'")).Length > 0 Then
                pollingResultSetting = CommonVariableDeclaration.GlobalDataSet.Tables(chartSettingString).Select(String.Concat("slideID='", ppSlideObject.Tags("SlideID").ToString(), "' and SettingName='ShowResults'"))(0)("SettingValue").ToString()
            Else
                pollingResultSetting = CommonVariableDeclaration.GlobalDataSet.Tables(presentationDataSetName).Rows(0)("ShowResults")
            End If

            ' With results hidden, an unconverted chart is hidden and the label flag is turned
            ' off. After ConvertChart has run, the chart and labels are shown anyway. In both
            ' cases the label text boxes get the new values.
            If pollingResultSetting.Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                If Not isComparisonChartConverted Then
                    CommonVariableDeclaration.showDataLabels = False
                    ppChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse 'False
                Else
                    CommonVariableDeclaration.showDataLabels = True
                    ppChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                End If
                ChartHelper.UpdateTextBoxDataLabelsForComparisonSlide(ppSlideObject, datalabelTextString1, datalabelTextString2)
                ' Activating the slide show window needs a running slide show. If none is running,
                ' the error goes to the Catch and the source range and scaling steps below are
                ' skipped.
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.Activate()
            Else
                CommonVariableDeclaration.showDataLabels = True
                ChartHelper.UpdateTextBoxDataLabelsForComparisonSlide(ppSlideObject, datalabelTextString1, datalabelTextString2)
                ppChartShapeObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            End If

            ' The first call's error is swallowed. The call in Finally runs every time, so on
            ' success the range is set twice, and if the second call fails the outer Catch logs
            ' it.
            Try
                ' The range covers one header row plus one row per answer. For example, 4 answers
                ' gives "=Sheet1!$A$1:$C$5", the same shape SetChartDefaultDataValues uses.
                ppChartObject.SetSourceData(String.Format("=Sheet1!$A$1:$C${0}", (AnswersOptionsTextArray.Length) + 1))
            Catch
                ''Skipping this error as it can be fixed by Screen Refresh.
            Finally
                ppChartObject.SetSourceData(String.Format("=Sheet1!$A$1:$C${0}", (AnswersOptionsTextArray.Length) + 1))
            End Try
            ' The plot width is set to 90 percent of the shape width only when at least one
            ' written value rounded to a nonzero integer.
            If maximumPercentageVote <> 0 Then
                ppChartObject.PlotArea.Width = ppChartShapeObject.Width - 0.1 * ppChartShapeObject.Width
            End If

            'Set AutoScaling
            SetChartAutoScaling(ppChartObject, CommonVariableDeclaration.PowerPointCurrentSlideObject)

            ppChartObject.Refresh()

        Catch exceptionObject As Exception
            Log.WriteMessage("ComparingREsponseSlide.UpdateHorizontalChart - Exception1: " & exceptionObject.Message & "       Details: " & exceptionObject.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Try
                ' The slide is marked as polled even if the update failed. After that, DrawChart
                ' no longer reseeds placeholder values for this slide.
                ppSlideObject.Tags.Add("IsPolled", "Yes")
                If Not workBookObject Is Nothing Then
                    workBookObject.Close()
                End If
                ' A 1 by 1 no-symbol shape is added well off the slide and deleted at once. The
                ' slide's shape collection changes but no visible content is left behind.
                ppSlideObject.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()
            Catch exceptionObject1 As Exception
                Log.WriteMessage("ComparingREsponseSlide.UpdateHorizontalChart - Finally - Exception2: " & exceptionObject1.Message & "       Details: " & exceptionObject1.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
            ReleaseObject(ppSlideObject)
            ReleaseObject(ppChartShapeObject)
            ReleaseObject(ppChartObject)
            ReleaseObject(publicFunctionObject)
            ReleaseObject(workSheetObject)
            ReleaseObject(workBookObject)
            Log.WriteMessage(" ComparingResponseHorizontalChart.UpdateHorizontalChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Gathers the answer texts and counts votes per answer for the comparing and compared-by
    ''' questions, then hands them to UpdateChartObject. With IgnoreSingleVoters set to "True", only
    ''' responses from keypads that answered both questions are counted, and the number of matched
    ''' responses goes to the responsesCount field. Otherwise each question's responses are counted
    ''' on their own.
    ''' </summary>
    Public Overrides Sub UpdateChart(ByVal slideId As Integer, Optional ByVal numberFormat As String = Nothing)

        Dim ppSlideObject As PowerPoint.Slide = Nothing
        Dim ppLeftSlideObject As PowerPoint.Slide = Nothing
        Dim ppRightSlideObject As PowerPoint.Slide = Nothing

        Dim comparedByQuestionSlideID As String = String.Empty
        Dim comparingQuestionSlideID As String = String.Empty
        Dim responseSlideObject As New ResponseSlide
        Dim answerObject As New Answer
        Dim responseForComparingQuestion(0) As Integer
        ' Tallies are indexed directly by answer number, with slots 0 to 10. UpdateChartObject
        ' reads them from index 1.
        Dim comparingResponseData(10) As Integer
        Dim ComparedByResponseData(10) As Integer
        Dim valueCounter As Integer
        Dim optionsTextArray(0) As String
        Dim presentationDataSetName As String = String.Empty
        Dim slideSettingDataSetName As String = String.Empty
        Dim presentationId As String = String.Empty
        'EZV-412  Mismatched responses
        Dim comparedByQuestionResponseList As List(Of ResponseSlide)
        Dim comparingQuestionResponseList As List(Of ResponseSlide)
        comparedByQuestionResponseList = New List(Of ResponseSlide)
        comparingQuestionResponseList = New List(Of ResponseSlide)

        Dim comparingQuestionAnswerCount As Integer
        Dim comparedByQuestionAnswerCount As Integer
        Dim comparingQuestionEnumerable As IEnumerable(Of ResponseSlide) = Nothing
        Dim answerEnumerable As IEnumerable(Of Answer) = Nothing
        Dim answerList As List(Of Answer)
        Dim responseList As List(Of ResponseSlide)


        Try

            Log.WriteMessage(" ComparingResponseHorizontalChart.UpdateHorizontalChart2 - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ppSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(slideId)
            comparingQuestionSlideID = ppSlideObject.Tags("ComparingQuestionSlideID")
            comparedByQuestionSlideID = ppSlideObject.Tags("ComparedByQuestionSlideID")

            'Get the number of answer options
            answerList = Common_Functions.GetAnswerList(comparingQuestionSlideID, PowerPointWrapper.GetActivePresentationID())
            If answerList IsNot Nothing And answerList.Count > 0 Then
                answerEnumerable = answerList
                comparingQuestionAnswerCount = answerEnumerable.Count()
            End If

            answerList = Nothing
            answerList = Common_Functions.GetAnswerList(comparedByQuestionSlideID, PowerPointWrapper.GetActivePresentationID())
            If answerList IsNot Nothing And answerList.Count > 0 Then
                answerEnumerable = answerList
            End If
            ' If the compared-by question's answer list was empty, answerEnumerable still holds
            ' the comparing question's list. The compared-by count then equals the comparing
            ' count.
            If answerEnumerable IsNot Nothing And answerEnumerable.Count() > 0 Then
                comparedByQuestionAnswerCount = answerEnumerable.Count()
            End If

            ' The array is sized to the larger answer count. For example, 4 comparing answers and
            ' 3 compared-by answers give slots 0 to 3. Its length sets how many rows
            ' UpdateChartObject writes.
            If (comparingQuestionAnswerCount > comparedByQuestionAnswerCount) Then
                ReDim Preserve optionsTextArray(comparingQuestionAnswerCount - 1)
            Else
                ReDim Preserve optionsTextArray(comparedByQuestionAnswerCount - 1)
            End If
            ' The texts come from the list last kept in answerEnumerable. With 4 comparing answers
            ' and 3 compared-by answers, slots 0 to 2 are filled and slot 3 stays Nothing.
            For valueCounter = 0 To (answerEnumerable.Count() - 1)
                answerObject = answerEnumerable(valueCounter)
                optionsTextArray(valueCounter) = answerObject.answerText
                optionsTextArray(valueCounter) = Common_Functions.TrimText(optionsTextArray(valueCounter))
            Next

            If (Not (ppSlideObject.Tags("IgnoreSingleVoters").Equals("True", StringComparison.CurrentCultureIgnoreCase))) Then
                responseList = Common_Functions.GetResponseListBySlideID(comparingQuestionSlideID, PowerPointWrapper.GetActivePresentationID())
                If responseList IsNot Nothing And responseList.Count > 0 Then
                    If responseList.Count > 0 Then
                        comparingQuestionEnumerable = responseList
                    End If
                End If
                If Not (comparingQuestionEnumerable Is Nothing) Then
                    If comparingQuestionEnumerable.Count() > 0 Then
                        For valueCounter = 0 To (comparingQuestionEnumerable.Count() - 1)
                            responseSlideObject = comparingQuestionEnumerable(valueCounter)
                            ' Slot 0 is skipped and responses are stored from index 1, growing the
                            ' array by one each time. For example, responses 2, 1, 2 give slots 1
                            ' to 3.
                            ReDim Preserve responseForComparingQuestion(valueCounter + 1)
                            responseForComparingQuestion((valueCounter) + 1) = responseSlideObject.responseAnswer
                        Next
                    End If
                End If
                ' Each stored answer number adds one to its tally. Responses 2, 1, 2 give
                ' comparingResponseData(1) = 1 and comparingResponseData(2) = 2.
                For valueCounter = 1 To (responseForComparingQuestion.Length - 1)
                    comparingResponseData((responseForComparingQuestion(valueCounter))) = comparingResponseData((responseForComparingQuestion(valueCounter))) + 1
                Next
                ' Clearing sets every slot to zero but keeps the length. If the compared-by
                ' question has fewer responses, or none, the leftover zero slots are counted below
                ' into ComparedByResponseData(0), which UpdateChartObject does not read.
                Array.Clear(responseForComparingQuestion, 0, responseForComparingQuestion.Length())
                comparingQuestionEnumerable = Nothing

                responseList = Common_Functions.GetResponseListBySlideID(comparedByQuestionSlideID, PowerPointWrapper.GetActivePresentationID())
                If Not (responseList Is Nothing) Then
                    If responseList.Count > 0 Then
                        comparingQuestionEnumerable = responseList
                    End If
                End If
                If Not (comparingQuestionEnumerable Is Nothing) Then
                    If comparingQuestionEnumerable.Count() > 0 Then
                        For valueCounter = 0 To (comparingQuestionEnumerable.Count() - 1)
                            responseSlideObject = comparingQuestionEnumerable(valueCounter)
                            ReDim Preserve responseForComparingQuestion(valueCounter + 1)
                            responseForComparingQuestion((valueCounter) + 1) = responseSlideObject.responseAnswer
                        Next
                    End If
                End If
                For valueCounter = 1 To (responseForComparingQuestion.Length() - 1)
                    ComparedByResponseData((responseForComparingQuestion(valueCounter))) = ComparedByResponseData((responseForComparingQuestion(valueCounter))) + 1
                Next
            Else
                ' These lists are filled crosswise. comparedByQuestionResponseList holds the
                ' comparing question's responses, and comparingQuestionResponseList holds the
                ' compared-by question's responses.
                comparedByQuestionResponseList = Common_Functions.GetResponseListBySlideID(comparingQuestionSlideID, PowerPointWrapper.GetActivePresentationID())
                comparingQuestionResponseList = Common_Functions.GetResponseListBySlideID(comparedByQuestionSlideID, PowerPointWrapper.GetActivePresentationID())

                If (comparedByQuestionResponseList.Count > 0 AndAlso comparingQuestionResponseList.Count > 0) Then
                    ' Each list keeps only responses whose keypad serial number also appears in
                    ' the other. For example, keypads A, B, C on one question and B, C, D on the
                    ' other leave B and C in both.
                    comparedByQuestionResponseList.RemoveAll(Function(x) Not comparingQuestionResponseList.Any(Function(x2) x2.keyPadSerialNumber.Equals(x.keyPadSerialNumber)))
                    comparingQuestionResponseList.RemoveAll(Function(x) Not comparedByQuestionResponseList.Any(Function(x2) x2.keyPadSerialNumber.Equals(x.keyPadSerialNumber)))
                    ' The matched count becomes the divisor UpdateChartObject uses for this
                    ' setting. If either list was empty, nothing is counted and the field keeps
                    ' its earlier value.
                    responsesCount = comparingQuestionResponseList.Count
                    Dim valueCount As Integer = 0

                    ' This loop walks the comparing question's responses and tallies into
                    ' comparingResponseData. The next loop tallies the compared-by question into
                    ' ComparedByResponseData, matching the other branch.
                    For Each comparedByResponse As ResponseSlide In comparedByQuestionResponseList
                        ReDim Preserve responseForComparingQuestion(valueCount + 1)
                        responseForComparingQuestion((valueCount) + 1) = comparedByResponse.responseAnswer
                        valueCount = valueCount + 1
                        comparingResponseData(responseForComparingQuestion(valueCount)) = comparingResponseData(responseForComparingQuestion(valueCount)) + 1
                    Next
                    valueCount = 0

                    For Each comparingResponse As ResponseSlide In comparingQuestionResponseList
                        ReDim Preserve responseForComparingQuestion(valueCount + 1)
                        responseForComparingQuestion((valueCount) + 1) = comparingResponse.responseAnswer
                        valueCount = valueCount + 1
                        ComparedByResponseData((responseForComparingQuestion(valueCount))) = ComparedByResponseData((responseForComparingQuestion(valueCount))) + 1
                    Next

                End If

            End If
            ' numberFormat is passed through unchanged. A value of "0" makes UpdateChartObject
            ' write raw counts instead of percentages.
            UpdateChartObject(ppSlideObject.SlideID, optionsTextArray, comparingResponseData, ComparedByResponseData, comparingQuestionSlideID, comparedByQuestionSlideID, numberFormat)
        Catch exceptionObject As Exception
            Log.WriteMessage("ComparingREsponseSlide.UpdateHorizontalChart2 - Exception1: " & exceptionObject.Message & "       Details: " & exceptionObject.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(ppSlideObject)
            ReleaseObject(ppLeftSlideObject)
            ReleaseObject(ppRightSlideObject)
            Log.WriteMessage(" ComparingResponseHorizontalChart.UpdateHorizontalChart2 - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Sets the space after each paragraph in the answer text box by how many lines it wraps to. A
    ''' one-line answer gets one line of space after it, because LineRuleAfter makes SpaceAfter
    ''' count in lines. A longer answer gets none, so a one-line answer and a two-line answer take
    ''' about the same height. It must run after the box's text and font size are set.
    ''' </summary>
    Private Sub EnterSpaceLines(ByVal TempSlideObject As PowerPoint.Slide)
        Dim answerChartCount As Integer
        Try
#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Put the real work of doing something in this area.
            ' *********************************************************************************************************
#End Region
            Log.WriteMessage(" ComparingResponseHorizontalChart.EnterSpaceLines - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            answerChartCount = TempSlideObject.Shapes("ComparingResponsesAnswerText").TextFrame.TextRange.Paragraphs().Count
            For answerCount As Integer = 1 To answerChartCount
                If TempSlideObject.Shapes("ComparingResponsesAnswerText").TextFrame.TextRange.Paragraphs(answerCount).Lines().Count = 1 Then
                    TempSlideObject.Shapes("ComparingResponsesAnswerText").TextFrame.TextRange.Paragraphs(answerCount).ParagraphFormat.LineRuleAfter = Microsoft.Office.Core.MsoTriState.msoTrue
                    TempSlideObject.Shapes("ComparingResponsesAnswerText").TextFrame.TextRange.Paragraphs(answerCount).ParagraphFormat.SpaceAfter = 1
                Else
                    TempSlideObject.Shapes("ComparingResponsesAnswerText").TextFrame.TextRange.Paragraphs(answerCount).ParagraphFormat.SpaceAfter = 0
                End If
            Next


        Catch exceptionObject As Exception

#Region "--- Inline Comments ---"
            ' *********************************************************************************************************
            ' 1) Write the details of the exception AND ITS TYPE to the log file.
            ' 2) No need to use a Msgbox unless needs to be reported to the user.
            ' 3) No need to rethrow the exception unless needs to be reported to the UI layer.
            ' *********************************************************************************************************
#End Region
            Log.WriteMessage("ComparingREsponseSlide.EnterSpaceLines - Exception1: " & exceptionObject.Message & "       Details: " & exceptionObject.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Finally

        End Try
        Log.WriteMessage(" ComparingResponseHorizontalChart.EnterSpaceLines - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Empty override: calls to it on this chart change nothing.
    ''' </summary>
    Public Overrides Sub UpdateChartAxisLabel(ByRef ppSlideObject As PowerPoint.Slide)

    End Sub

    ''' <summary>
    ''' Empty override: calls to it on this chart change nothing, whatever decimal place value is
    ''' passed.
    ''' </summary>
    Public Overrides Sub AdjustDatalabelFontSize(ByRef ppChartObject As PowerPoint.Chart, Optional ByVal tempPercentageDecimalPlace As String = Nothing)

    End Sub
    ''' <summary>
    ''' Loads the slide's chart label color setting, then recolors every shape named exactly
    ''' "TB_Datalabel" with the translated DefaultChartLabelsColor. Shapes with any other name keep
    ''' their color. An error part way is logged, leaving the rest of the labels as they were.
    ''' </summary>
    Public Overrides Sub UpdateDataLabelsColor(ByRef ppSlideObj As PowerPoint.Slide)
        Try
            Log.WriteMessage(" ComparingResponseHorizontalChart.UpdateDataLabelsColor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            GetPublicFunctionObject.SetSettingsDefaultVariablesValue(ppSlideObj, "chartlabelscolor")

            For shapeCounter As Integer = 1 To ppSlideObj.Shapes.Count()
                If ppSlideObj.Shapes(shapeCounter).Name = "TB_Datalabel" Then
                    ppSlideObj.Shapes(shapeCounter).TextFrame.TextRange.Font.Color.RGB = Common_Functions.TranslateColor(DefaultChartLabelsColor)
                End If
            Next
        Catch exceptionObject As Exception
            Log.WriteMessage(" ComparingResponseHorizontalChart.UpdateTextBoxDataLabelsColor - Exception1: " & exceptionObject.Message & "       Details: " & exceptionObject.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponseHorizontalChart.UpdateDataLabelsColor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Vote data is refreshed by running the full UpdateChart path, so both questions' answers and
    ''' responses are fetched again each time.
    ''' </summary>
    Public Overrides Sub UpdateChartDataValues(ByVal ComparingResponsesSlideID As Integer, Optional ByVal numberFormat As String = Nothing)
        UpdateChart(ComparingResponsesSlideID, numberFormat)
    End Sub
End Class
#End Region ' End of Class
