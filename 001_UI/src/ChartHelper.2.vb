' Places, refreshes and repositions small percentage textboxes beside the bars of a chart on a
' PowerPoint slide, all named "TB_Datalabel" so that later calls can find them again by name.
' Single-question slides get one label per option through AddTextBoxDataLabels and
' UpdateTextBoxLabels. Compare-response slides get a pair per option, the compared value above the
' current one, through the three compare-slide methods. Layout is computed from the chart shape's
' top, left and height and from a font size derived from the answer text shape, using the helper
' functions at the end of the module. Updates match values to labels purely by their order among
' the slide's shapes, so the labels must keep the order in which they were added. Every method
' logs its start and end and catches and logs its own exceptions instead of rethrowing.
Imports System.Runtime.ExceptionServices
Imports TalronoEnum
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Partial Module ChartHelper
    '''<summary>Add textbox labels to the right of each VBar</summary>
    '''<param name="ppSlideObject">PowerPoint slide on which textbox labels need to be added</param>
    '''<param name="datalabelValuesArr">An array of data labels to be displayed</param>
    '''<param name="optionCountInteger">Count of number of options for current slide</param>
    '''<param name="IsHidden">true if textbox data labels to be hidden</param>
    ''' <remarks></remarks>
    Public Sub AddTextBoxDataLabels(ByRef ppSlideObject As PowerPoint.Slide, ByRef datalabelValuesArr() As String, _
                                                    ByVal optionCountInteger As Integer, Optional ByVal IsHidden As Boolean = False)
        ' Vertical band per option, in points. The Double returned by
        ' CalculateDataLabelVerticalGap is rounded when stored in this Integer.
        Dim dataLabelVerticalGap As Integer = 0
        Dim dataLabelTopPosition As Integer = 2
        Dim textBoxFontSize As Double = 0
        Dim chartShapeLeft As Double = 0
        Dim chartShapeHeight As Double = 0
        Dim chartShapeTop As Double = 0
        Dim dataLabelLeftPosition As Integer = 0
        Dim answerTextShapeWidth As Integer = 0
        Dim optionIndex As Integer = 1
        Dim topOffSet As Integer = 0

        Try
            Log.WriteMessage(" ChartHelper.AddTextBoxDataLabels - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Chart height, left and top come back through ByRef. If the chart shape cannot be
            ' read they keep the zeros set above.
            PopulateChartShapeHeightNPosition(ppSlideObject, chartShapeHeight, chartShapeLeft, chartShapeTop)
            ' For example, a chart 300 points high with 5 options gives a 60 point band per bar.
            dataLabelVerticalGap = CalculateDataLabelVerticalGap(chartShapeHeight, optionCountInteger)
            textBoxFontSize = GetAdjustedDataLabelsTextBoxFontSize(ppSlideObject)
            ' Offset to the left of the chart, scaled by font size. A font of 13 gives 34.45,
            ' which is stored as 34.
            dataLabelLeftPosition = 2.65 * textBoxFontSize
            ' When percentages show decimals, the boxes are 30 points wider and the offset equals
            ' the chart's own left edge. The x position computed below then comes out at or near
            ' 0, the slide's left edge.
            If DefaultPercentageDecimalPlaces <> "0" Then
                answerTextShapeWidth = 30
                dataLabelLeftPosition = chartShapeLeft
            End If

            'Add text boxes for each option next to chart bars
            If dataLabelVerticalGap > 0 Then
                ' A zero gap, from a failed chart lookup or calculation, skips label creation
                ' entirely. The first label is centred in its band: a gap of 60 and a font of 13
                ' give (60 - 13) / 2 = 23.5, which is stored as 24 points below the chart top.
                dataLabelTopPosition = ((dataLabelVerticalGap - textBoxFontSize) / 2)
                ' datalabelValuesArr must hold at least optionCountInteger entries. A shorter
                ' array throws just after a textbox was added, which leaves that box empty and
                ' unnamed while the exception is logged.
                For labelIndex As Integer = 0 To optionCountInteger - 1
                    ' The x position is clamped at 0 so no label starts left of the slide. The
                    ' width is 75 points, or 105 when decimals are shown.
                    Dim shpBarDataLabels As PowerPoint.Shape = ppSlideObject.Shapes.AddTextbox _
                        (Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal,
                        IIf(chartShapeLeft - dataLabelLeftPosition < 0, 0, chartShapeLeft - dataLabelLeftPosition),
                        chartShapeTop + dataLabelTopPosition, 75 + answerTextShapeWidth, 100)
                    ' Hidden labels are still created, named and filled, so the update methods can
                    ' show them later.
                    If IsHidden Then
                        shpBarDataLabels.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    End If
                    shpBarDataLabels.TextFrame.VerticalAnchor = Microsoft.Office.Core.MsoVerticalAnchor.msoAnchorTop
                    shpBarDataLabels.TextFrame.TextRange.Text = datalabelValuesArr(labelIndex)
                    ' This shared name is the only way UpdateTextBoxLabels, HideTextBoxlabels and
                    ' the compare-slide methods find these boxes again. A different name here
                    ' would leave them untouched.
                    shpBarDataLabels.Name = "TB_Datalabel"
                    shpBarDataLabels.TextFrame.TextRange.Font.Size = textBoxFontSize
                    ' Zero margins make the text start exactly at the computed position.
                    shpBarDataLabels.TextFrame.MarginRight = 0
                    shpBarDataLabels.TextFrame2.MarginTop = 0
                    shpBarDataLabels.TextFrame2.MarginBottom = 0
                    shpBarDataLabels.TextFrame2.MarginLeft = 0
                    shpBarDataLabels.TextFrame2.AutoSize = Microsoft.Office.Core.MsoAutoSize.msoAutoSizeTextToFitShape
                    shpBarDataLabels.TextFrame.TextRange.Font.Color.RGB = TranslateColor(DefaultChartLabelsColor)
                    ' Each step is 99.5% of the band. With a band of 60 the step is 59.7, so the
                    ' second label lands at 24 + 59.7 = 83.7, stored as 84, and the labels creep
                    ' slightly upward relative to the bars.
                    dataLabelTopPosition += (dataLabelVerticalGap * 0.995)
                    optionIndex += 1
                    ' Only the local reference is dropped; the textbox stays on the slide.
                    shpBarDataLabels = Nothing
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.AddTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.AddTextBoxDataLabels - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    '''<summary>Updates the textbox labels according to chart selection</summary>
    '''<param name="ppSlideObject">PowerPoint slide on which textbox labels need to be updated</param>
    '''<param name="datalabelValuesArr">An array of data labels to be displayed</param>
    ''' <remarks></remarks>
    <HandleProcessCorruptedStateExceptions()> _
    Public Sub UpdateTextBoxLabels(ByRef ppSlideObject As PowerPoint.Slide, ByRef datalabelValuesArr() As String)
        ' Index of the next value to place. It advances only on matching shapes, so the k-th
        ' "TB_Datalabel" shape in collection order receives the k-th value.
        Dim iTextLabelIndex As Integer = 0
        Dim chartType As String = String.Empty
        Dim pptShape As PowerPoint.Shape
        ' The HandleProcessCorruptedStateExceptions attribute on this method lets this Catch also
        ' receive corrupted-state exceptions such as access violations, which .NET Framework
        ' otherwise does not pass to managed handlers.
        Try
            Log.WriteMessage(" ChartHelper.UpdateTextBoxLabels - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            pptShape = Nothing
            ' The chart type comes from a slide tag. Only the exact string "Horizontal" triggers
            ' the hiding and the visibility rules below.
            chartType = ppSlideObject.Tags("chartType")
            'Hiding answer % option textboxes for fresh horizontal bar chart
            If chartType.Equals("Horizontal") Then
                ' For horizontal charts every label is hidden first. Each label that receives a
                ' value is then shown or kept hidden by the rule inside the loop.
                HideTextBoxlabels(ppSlideObject, datalabelValuesArr)
            End If
            For Each pptShape In ppSlideObject.Shapes
                ' The name match ignores case. Labels beyond the array length keep their old text,
                ' and values beyond the number of labels are ignored.
                If pptShape.Name.Equals("TB_Datalabel", StringComparison.CurrentCultureIgnoreCase) AndAlso iTextLabelIndex < datalabelValuesArr.Length Then
                    pptShape.TextFrame.TextRange.Text = datalabelValuesArr(iTextLabelIndex)
                    If chartType.Equals("Horizontal") Then
                        ' A label is shown only when the delay option is off, its new text is not
                        ' empty and showDataLabels is on. An empty value therefore always leaves
                        ' the label hidden.
                        If (ShowResponseGraphforDelayOption = False) AndAlso Not String.IsNullOrEmpty(pptShape.TextFrame.TextRange.Text) AndAlso showDataLabels Then
                            pptShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                        Else
                            pptShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        End If
                    End If
                    iTextLabelIndex += 1
                End If
            Next
            ' After the loop, pptShape holds the last shape enumerated, so only that reference is
            ' released.
            ReleaseObject(pptShape)
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.UpdateTextBoxLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.UpdateTextBoxLabels - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>Hides the textbox labels on slide</summary>
    '''<param name="ppSlideObject">PowerPoint slide on which textbox labels need to be updated</param>
    ''' <remarks></remarks>
    Private Sub HideTextBoxlabels(ByRef ppSlideObject As PowerPoint.Slide, ByRef datalabelValuesArr() As String)
        ' Shapes is a COM collection indexed from 1. The count is read once before the loop.
        Dim shapesCountInteger As Integer = 0
        Dim shapeIndex As Integer = 1

        Try
            Log.WriteMessage(" ChartHelper.HideTextBoxlabels - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            shapesCountInteger = ppSlideObject.Shapes.Count
            For shapeIndex = 1 To shapesCountInteger
                ' The name match here is case-sensitive, unlike the update methods. The visibility
                ' is set on the shape at the same index of the module-level
                ' PowerPointCurrentSlideObject, which hides the intended label only when that
                ' object and ppSlideObject are the same slide.
                If ppSlideObject.Shapes(shapeIndex).Name.Equals("TB_Datalabel") Then
                    PowerPointCurrentSlideObject.Shapes(shapeIndex).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.HideTextBoxlabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.HideTextBoxlabels - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    '''<summary>Add two text labels for Compare response slide</summary>
    '''<param name="ppSlideObject">PowerPoint slide on which textbox labels need to be added</param>
    '''<param name="tempRespPercArr1">Response percent values for current slide</param>
    '''<param name="tempRespPercArr2">Vs. Response percent values for another selected slide</param>
    '''<param name="optionsCountInteger">Number of options</param>
    ''' <remarks></remarks>
    Public Sub AddTextBoxDataLabelsForCompareSlide(ByRef ppSlideObject As PowerPoint.Slide, ByRef tempRespPercArr1() As String, _
                                            ByRef tempRespPercArr2() As String, ByVal optionsCountInteger As Integer)
        Dim shpTextBoxLabelsTop As PowerPoint.Shape = Nothing
        Dim shpTextBoxLabelsBottom As PowerPoint.Shape = Nothing

        ' Labels sit topGap points left of the answer text shape. The first pair starts
        ' topAfterCrtOffSet points below the chart top, and the two labels of a pair are
        ' verticalGapDwnLoadBtw2Labels apart.
        Dim topGap As Integer = 50
        Dim verticalGap As Integer = 0
        Dim verticalGapDwnLoadBtw2Labels As Integer = 30
        Dim topAfterCrtOffSet As Integer = 10

        Dim textBoxFontSize As Double = 0
        Dim chartShapeLeft As Double = 0
        Dim chartShapeHeight As Double = 0
        Dim chartShapeTop As Double = 0
        Dim answerTextShapeWidth As Integer = 0
        Dim answerTextLeft As Integer = 0

        Try
            Log.WriteMessage(" ChartHelper.AddTextBoxDataLabelsForCompareSlide - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            PopulateChartShapeHeightNPosition(ppSlideObject, chartShapeHeight, chartShapeLeft, chartShapeTop)
            ' Default spacing is chart height divided by option count. For 6 to 10 options the
            ' table below replaces it.
            verticalGap = CalculateDataLabelVerticalGap(chartShapeHeight, optionsCountInteger)
            textBoxFontSize = GetAdjustedDataLabelsTextBoxFontSize(ppSlideObject)
            Dim leftPosn As Integer = 2.65 * textBoxFontSize
            Dim textboxTopMargin = (14 / 45) * textBoxFontSize
            ' Both reads need a shape named "ComparingResponsesAnswerText". If it is missing, this
            ' block stops here and the loop below still runs, with answerTextLeft at 0 and the gap
            ' computed above.
            Dim answerTextTop As Integer = ppSlideObject.Shapes("ComparingResponsesAnswerText").Top
            answerTextLeft = ppSlideObject.Shapes("ComparingResponsesAnswerText").Left

            If DefaultPercentageDecimalPlaces <> "0" Then
                answerTextShapeWidth = 30
            End If
            ' Fixed spacings for 6 to 10 options; for example, 8 options put pairs 50 points apart
            ' with 16 points inside a pair. Any other count keeps height / count and 30.
            Select Case (optionsCountInteger)
                Case 6
                    verticalGap = 65
                    verticalGapDwnLoadBtw2Labels = 20
                Case 7
                    verticalGap = 60
                    verticalGapDwnLoadBtw2Labels = 18
                Case 8
                    verticalGap = 50
                    verticalGapDwnLoadBtw2Labels = 16
                Case 9
                    verticalGap = 43
                    verticalGapDwnLoadBtw2Labels = 16
                Case 10
                    verticalGap = 38
                    verticalGapDwnLoadBtw2Labels = 16
            End Select
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.AddTextBoxDataLabelsForCompareSlide  - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        ' This second Try runs even when the first block failed, so it uses whatever values were
        ' set before the failure.
        Dim topOffSet As Integer = 0
        Try
            ' Both arrays must hold at least optionsCountInteger entries.
            For index As Integer = 0 To optionsCountInteger - 1
                ' The top box is added before the bottom one, so in collection order each option's
                ' pair is (compared value, current value).
                ' UpdateTextBoxDataLabelsForComparisonSlide and
                ' RePositionTextBoxDataLabelsForCompareSlide both rely on this order. With 8
                ' options and a chart top of 100, option 0 sits at 110 and 126 and option 1 at 160
                ' and 176.
                shpTextBoxLabelsTop = ppSlideObject.Shapes.AddTextbox _
                            (Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, answerTextLeft - topGap, chartShapeTop + topAfterCrtOffSet, 75 + answerTextShapeWidth, 100)

                shpTextBoxLabelsBottom = ppSlideObject.Shapes.AddTextbox _
                            (Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, answerTextLeft - topGap, chartShapeTop + topAfterCrtOffSet + verticalGapDwnLoadBtw2Labels, 75 + answerTextShapeWidth, 100)

                ' The lower box of the pair shows the current slide's percentage from
                ' tempRespPercArr1.
                With shpTextBoxLabelsBottom
                    .TextFrame.TextRange.Text = tempRespPercArr1(index)
                    .Name = "TB_Datalabel"
                    .TextFrame.TextRange.Font.Size = textBoxFontSize
                    .TextFrame2.MarginTop = 0
                    .TextFrame2.MarginBottom = 0
                    .TextFrame2.MarginLeft = 0
                    .TextFrame2.AutoSize = Microsoft.Office.Core.MsoAutoSize.msoAutoSizeTextToFitShape
                    .TextFrame.TextRange.Font.Color.RGB = TranslateColor(DefaultChartLabelsColor)
                End With

                ' The upper box shows the compared slide's percentage from tempRespPercArr2.
                With shpTextBoxLabelsTop
                    .TextFrame.TextRange.Text = tempRespPercArr2(index)
                    .Name = "TB_Datalabel"
                    .TextFrame.TextRange.Font.Size = textBoxFontSize
                    .TextFrame2.MarginTop = 0
                    .TextFrame2.MarginBottom = 0
                    .TextFrame2.MarginLeft = 0
                    .TextFrame2.AutoSize = Microsoft.Office.Core.MsoAutoSize.msoAutoSizeTextToFitShape
                    .TextFrame.TextRange.Font.Color.RGB = TranslateColor(DefaultChartLabelsColor)
                End With

                topAfterCrtOffSet += verticalGap
            Next
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.AddTextBoxDataLabelsForCompareSlide - Exception2: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' Each iteration overwrites these variables, so only the last pair's references are
            ' released here.
            ReleaseObject(shpTextBoxLabelsTop)
            ReleaseObject(shpTextBoxLabelsBottom)
        End Try
        Log.WriteMessage(" ChartHelper.AddTextBoxDataLabelsForCompareSlide - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>Updates the textbox labels according to chart selection</summary>
    '''<param name="ppSlideObject">PowerPoint slide on which textbox labels need to be updated</param>
    '''<param name="tempRespPercArr1">Response percent values for current slide</param>
    '''<param name="tempRespPercArr2">Vs. Response percent values for another selected slide</param>
    ''' <remarks></remarks>
    Public Sub UpdateTextBoxDataLabelsForComparisonSlide(ByRef ppSlideObject As PowerPoint.Slide, ByRef tempRespPercArr1() As String, _
                                                            ByRef tempRespPercArr2() As String)
        Dim shapesCountInteger As Integer = 0
        Dim shapeIndex As Integer = 1
        ' compPopUpArrCounter indexes tempRespPercArr2 for the first label of each pair, and
        ' popUpArrCounter indexes tempRespPercArr1 for the second.
        Dim compPopUpArrCounter As Integer = 0
        Dim popUpArrCounter As Integer = 0

        Try
            Log.WriteMessage(" ChartHelper.UpdateTextBoxDataLabelsForComparisonSlide - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            shapesCountInteger = ppSlideObject.Shapes.Count
            ' A While loop is used so the index can advance twice for one pair.
            While shapeIndex <= shapesCountInteger
                ' Matching stops once compPopUpArrCounter reaches the length of tempRespPercArr1.
                ' The shape is found on ppSlideObject, but the text and visibility are written
                ' through PowerPointCurrentSlideObject at the same index.
                If ppSlideObject.Shapes(shapeIndex).Name.Equals("TB_Datalabel", StringComparison.CurrentCultureIgnoreCase) AndAlso compPopUpArrCounter < tempRespPercArr1.Length Then

                    PowerPointCurrentSlideObject.Shapes(shapeIndex).TextFrame.TextRange.Text = tempRespPercArr2(compPopUpArrCounter)
                    compPopUpArrCounter += 1

                    If showDataLabels = True Then
                        PowerPointCurrentSlideObject.Shapes(shapeIndex).Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                    Else
                        PowerPointCurrentSlideObject.Shapes(shapeIndex).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    End If
                    ' This steps onto the shape right after the first label and treats it as the
                    ' pair's second label if it carries the shared name. For shapes [chart, TB,
                    ' TB, TB, TB], indices 2 and 3 get Arr2(0) and Arr1(0), then indices 4 and 5
                    ' get Arr2(1) and Arr1(1).
                    shapeIndex = shapeIndex + 1
                    If ppSlideObject.Shapes(shapeIndex).Name.Equals("TB_Datalabel", StringComparison.CurrentCultureIgnoreCase) Then
                        PowerPointCurrentSlideObject.Shapes(shapeIndex).TextFrame.TextRange.Text = tempRespPercArr1(popUpArrCounter)
                        popUpArrCounter += 1
                        If showDataLabels = True Then
                            PowerPointCurrentSlideObject.Shapes(shapeIndex).Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                        Else
                            PowerPointCurrentSlideObject.Shapes(shapeIndex).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        End If
                    End If
                End If
                ' Moves past the second label, or past a shape that is not a label.
                shapeIndex = shapeIndex + 1
            End While
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.UpdateTextBoxDataLabelsForComparisonSlide  - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.UpdateTextBoxDataLabelsForComparisonSlide - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    '''<summary>Repositions textbox labels for compare response slide</summary>
    '''<param name="ppSlideObject">PowerPoint slide on which textbox labels need to be repositioned</param>
    '''<param name="optionsCountInteger">Number of options</param>
    ''' <remarks></remarks>
    Public Sub RePositionTextBoxDataLabelsForCompareSlide(ByRef ppSlideObject As PowerPoint.Slide, ByVal optionsCountInteger As Integer)
        Dim shapeTextBox As PowerPoint.Shape = Nothing
        Dim topGap As Integer = 50
        Dim verticalGap As Integer = 0
        Dim verticalGapDwnLoadBtw2Labels As Integer = 30
        Dim topAfterCrtOffSet As Integer = 10
        Dim textBoxFontSize As Double = 0
        Dim chartShapeLeft As Double = 0
        Dim chartShapeHeight As Double = 0
        Dim chartShapeTop As Double = 0
        Dim comparedOptionsCountInteger = 0
        Dim comparedSlideId As String = String.Empty

        Try
            Log.DoLogging(" ChartHelper.RePositionTextBoxDataLabelsForCompareSlide - Start: ")

            ' The compared question's slide ID is read from a tag on this slide.
            comparedSlideId = ppSlideObject.Tags("ComparingQuestionSlideID")
            ' Counts the paragraphs of the compared slide's "Q&A_answers" shape. Paragraphs(-1,
            ' -1) covers all of them, so the count is one per answer line.
            Dim iNoOfOptions = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.Slides.FindBySlideID(comparedSlideId).Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count
            ' The larger of the two option counts wins, so the spacing fits whichever slide has
            ' more options. With 5 options here and 7 on the compared slide, the 7-option gaps of
            ' 60 and 18 apply.
            If iNoOfOptions > optionsCountInteger Then
                optionsCountInteger = iNoOfOptions
            End If

            ' Chart metrics and font size come from the module-level PowerPointCurrentSlideObject
            ' rather than from ppSlideObject.
            PopulateChartShapeHeightNPosition(PowerPointCurrentSlideObject, chartShapeHeight, chartShapeLeft, chartShapeTop)
            verticalGap = CalculateDataLabelVerticalGap(chartShapeHeight, optionsCountInteger)
            textBoxFontSize = GetAdjustedDataLabelsTextBoxFontSize(PowerPointCurrentSlideObject)
            Dim leftPosn As Integer = 2.65 * textBoxFontSize
            Dim textboxTopMargin = (14 / 45) * textBoxFontSize
            Select Case (optionsCountInteger)
                Case 6
                    verticalGap = 65
                    verticalGapDwnLoadBtw2Labels = 20
                Case 7
                    verticalGap = 60
                    verticalGapDwnLoadBtw2Labels = 18
                Case 8
                    verticalGap = 50
                    verticalGapDwnLoadBtw2Labels = 16
                Case 9
                    verticalGap = 43
                    verticalGapDwnLoadBtw2Labels = 16
                Case 10
                    verticalGap = 38
                    verticalGapDwnLoadBtw2Labels = 16
            End Select
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.RePositionTextBoxDataLabelsForCompareSlide  - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        Try
            Dim iTotalPopUp As Integer = ppSlideObject.Shapes.Count
            Dim answerTextTop As Integer = ppSlideObject.Shapes("ComparingResponsesAnswerText").Top
            Dim answerTextLeft As Integer = ppSlideObject.Shapes("ComparingResponsesAnswerText").Left
            ' With decimals shown, topGap equals the answer text's left edge, so every label moves
            ' to x = 0.
            If DefaultPercentageDecimalPlaces <> "0" Then
                topGap = answerTextLeft
            End If
            ' The loop bound is fixed at the start, and the body advances shapeIndex past each
            ' pair's partner so every pair is handled once. Each first label must be followed
            ' directly by its partner. If a first label is the last shape, Shapes(shapeIndex + 1)
            ' throws and the exception is logged.
            For shapeIndex = 1 To iTotalPopUp
                If ppSlideObject.Shapes(shapeIndex).Name = "TB_Datalabel" Then
                    Dim pptTextFirstLbl As PowerPoint.Shape = ppSlideObject.Shapes(shapeIndex)
                    Dim pptTextSecondLbl As PowerPoint.Shape = ppSlideObject.Shapes(shapeIndex + 1)
                    pptTextFirstLbl.Top = chartShapeTop + topAfterCrtOffSet
                    pptTextSecondLbl.Top = chartShapeTop + topAfterCrtOffSet + verticalGapDwnLoadBtw2Labels
                    pptTextFirstLbl.Left = answerTextLeft - topGap
                    pptTextSecondLbl.Left = answerTextLeft - topGap
                    ' Uses the same pair spacing as AddTextBoxDataLabelsForCompareSlide, so
                    ' repositioning rebuilds that layout for the new option count.
                    topAfterCrtOffSet += verticalGap
                    shapeIndex = shapeIndex + 1
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" charthelper.RePositionTextBoxDataLabelsForCompareSlide - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ChartHelper.RePositionTextBoxDataLabelsForCompareSlide - End: ")
        End Try
    End Sub

    '''<summary>Populates the chart binary shape height and positsion</summary>
    '''<param name="powerPointCurrentSlideObject">Current slide in PowerPoint object</param>
    '''<param name="chartShapeHeight">Variable to fetch chart shape height</param>
    '''<param name="chartShapeLeft">Variable to fetch chart shape left</param>
    '''<param name="chartShapeTop">Variable to fetch chart shape top</param>
    ''' <remarks></remarks>
    Public Sub PopulateChartShapeHeightNPosition(ByRef powerPointCurrentSlideObject As PowerPoint.Slide, ByRef chartShapeHeight As Double, _
                                                        ByRef chartShapeLeft As Double, ByRef chartShapeTop As Double)
        ' The parameter name differs from the module-level PowerPointCurrentSlideObject only in
        ' case. Because VB names ignore case, every use inside this method refers to the argument.
        Dim chartShapeName As String = String.Empty
        Dim chartShape As PowerPoint.Shape = Nothing
        Try
            Log.DoLogging(" ChartHelper.PopulateChartShapeHeightNPosition - Start: ")
            ' GetChartShapeNameFromSlide resolves the chart's shape name.
            chartShapeName = GetChartShapeNameFromSlide(powerPointCurrentSlideObject)
            chartShape = powerPointCurrentSlideObject.Shapes(chartShapeName)
            ' If anything fails, the ByRef outputs keep the values the caller passed in; the
            ' callers in this module pass zeros.
            chartShapeHeight = chartShape.Height
            chartShapeLeft = chartShape.Left
            chartShapeTop = chartShape.Top
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.GetChartShapeHeightNPosition - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, _
                             LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' The shape reference is released in Finally, so it is freed whether or not the reads
            ' succeeded.
            ReleaseObject(chartShape)
            Log.DoLogging(" ChartHelper.PopulateChartShapeHeightNPosition - End: ")
        End Try
    End Sub

    '''<summary>Populates the chart binary shape height and positsion</summary>
    '''<param name="powerPointCurrentSlideObject">Current slide in PowerPoint object</param>
    '''<param name="chartShapeHeight">Variable to fetch chart shape height</param>
    '''<param name="chartShapeLeft">Variable to fetch chart shape left</param>
    '''<param name="chartShapeTop">Variable to fetch chart shape top</param>
    ''' <remarks></remarks>
    Public Sub GetChartShapeHeightNPositionCompareResponseSlide(ByRef powerPointCurrentSlideObject As PowerPoint.Slide, ByRef chartShapeHeight As Double, _
                                                        ByRef chartShapeLeft As Double, ByRef chartShapeTop As Double)
        Dim chartShape As PowerPoint.Shape = Nothing
        Try
            Log.WriteMessage(" ChartHelper.GetChartShapeHeightNPositionCompareResponseSlide - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The chart is found by the fixed name "ComparingResponsesChart", not by a lookup.
            ' Like the method above, this parameter hides the module-level slide object.
            chartShape = powerPointCurrentSlideObject.Shapes("ComparingResponsesChart")
            chartShapeHeight = chartShape.Height
            chartShapeLeft = chartShape.Left
            chartShapeTop = chartShape.Top
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.GetChartShapeHeightNPositionCompareResponseSlide - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(chartShape)
        End Try
        Log.WriteMessage(" ChartHelper.GetChartShapeHeightNPositionCompareResponseSlide - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    '''<summary>Calculates Vertical gap between data label textboxes</summary>
    '''<param name="chartShapeHeight">Chart Shape Height</param>
    '''<param name="optionCountInteger">Option Count</param>
    ''' <returns>Double datatype</returns>
    ''' <remarks></remarks>
    Public Function CalculateDataLabelVerticalGap(ByVal chartShapeHeight As Double, ByVal optionCountInteger As Integer) As Double
        ' Nothing for a Double is 0. That value is returned if the division throws.
        Dim dataLabelVerticalDifference As Double = Nothing
        Try
            Log.DoLogging(" ChartHelper.CalculateDataLabelVerticalGap - Start: ")
            ' This is floating-point division: 300 / 5 = 60. An option count of 0 gives infinity,
            ' or NaN when the height is also 0, instead of an exception. Storing that result in an
            ' Integer, as the callers do, then throws an OverflowException inside their own Try.
            dataLabelVerticalDifference = chartShapeHeight / optionCountInteger
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.CalculateDataLabelVerticalGap - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, _
                             LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ChartHelper.CalculateDataLabelVerticalGap - End: ")
        End Try
        Return dataLabelVerticalDifference
    End Function

    '''<summary>Gets the adjusted font size for data label textboxes</summary>
    '''<param name="ppSlideObject">Copy of current Slide Ojbect</param>
    ''' <returns>Int datatype</returns>
    ''' <remarks></remarks>
    Public Function GetAdjustedDataLabelsTextBoxFontSize(ByRef ppSlideObject As PowerPoint.Slide) As Integer
        ' Nothing for an Integer is 0. That value is returned when the answer text shape cannot be
        ' read, and callers then lay out with a font size of 0.
        Dim textBoxFontSize As Integer = Nothing
        Try
            Log.DoLogging(" ChartHelper.GetAdjustedDataLabelsTextBoxFontSize - Start: ")
            ' Five points smaller than the answer text. The result is an Integer, so a size of
            ' 18.5 gives 13.5, which rounds to the even 14.
            textBoxFontSize = ppSlideObject.Shapes(GetAnswerTextShapeName(ppSlideObject)).TextFrame.TextRange.Font.Size - 5
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.GetAdjustedDataLabelsTextBoxFontSize - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ChartHelper.GetAdjustedDataLabelsTextBoxFontSize - End: ")
        End Try
        Return textBoxFontSize
    End Function

    '''<summary>Gets the adjusted font size for data label textboxes on compare response slide</summary>
    '''<param name="powerPointCurrentSlideObject">Copy of current Slide Ojbect</param>
    ''' <returns>Int datatype</returns>
    ''' <remarks></remarks>
    Public Function GetAdjustedDataLabelsTextBoxFontSizeCompareResponse(ByRef powerPointCurrentSlideObject As PowerPoint.Slide) As Integer
        Dim textBoxFontSize As Integer = Nothing
        Try
            Log.WriteMessage(" ChartHelper.GetAdjustedDataLabelsTextBoxFontSizeCompareResponse - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Half the answer text size plus 2: 24 gives 14, and 25 gives 14.5, which rounds to
            ' the even 14. Returns 0 if the "ComparingResponsesAnswerText" shape cannot be read.
            textBoxFontSize = (powerPointCurrentSlideObject.Shapes("ComparingResponsesAnswerText").TextFrame.TextRange.Font.Size / 2) + 2
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.GetAdjustedDataLabelsTextBoxFontSizeCompareResponse - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.GetAdjustedDataLabelsTextBoxFontSizeCompareResponse - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return textBoxFontSize
    End Function

End Module
