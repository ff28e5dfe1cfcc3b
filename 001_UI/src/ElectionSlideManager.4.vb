' Fills the datasheet of a Microsoft Graph chart embedded in a PowerPoint slide with vote figures,
' and places a separate text box beside each bar as its data label.
' InsertDefaultValuesToChartDataSheet writes placeholder figures and InsertValuesToChartDataSheet
' writes real response figures. Both write one value per option into row 2 of the datasheet, build
' a matching label string for each option, and hand those strings to AddTextBoxDataLabels. That
' routine removes earlier label boxes, picks a start position and a vertical gap from the Office
' version and the option count, and stacks one named text box per label. A split at 15 options
' separates the left chart from the right-side chart here and also decides which answer shape
' UpdateAnswerTextString reads. Each method catches and logs its own exceptions instead of passing
' them to the caller.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports System.Threading
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Xml.XPath


Partial Public Class ElectionSlideManager

#Region "Start of Election Functions"
#Region " Election  Functions (Used by Highlight Winner Worker Thread) "
#Region " Set Multiple Object Animation Functions (Used by Election Functions) "

    ''' <summary>
    ''' Puts placeholder figures into the chart and its labels before any responses arrive. In
    ''' "Number" view every bar gets the fixed text "10" whatever defaultValue is; in any other view
    ''' it gets defaultValue followed by "%". Every label reads defaultValue followed by "%(0)", so
    ''' a defaultValue of 0 gives "0%(0)".
    ''' </summary>
    Private Sub InsertDefaultValuesToChartDataSheet(ByRef ppSlideObj As Slide, ByRef graphChartObj As Microsoft.Office.Interop.Graph.Chart, _
                                                    ByVal defaultValue As Integer, ByVal optionsCountPerChart As Integer, ByVal forRightSideChart As Boolean, _
                                                    ByVal totalOptionsCount As Integer)
        Dim colIndexInteger As Integer
        ' Holds one label string per option on this chart; the labels are passed on to
        ' AddTextBoxDataLabels in option order.
        Dim dataLabelsStringArray(0 To optionsCountPerChart - 1) As String
        Dim tempCounter As Integer = 0

        Try
            Log.WriteMessage(" ElectionSlideManager.InsertDefaultValuesToChartDataSheet -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Clears the whole datasheet first, so cells left over from an earlier fill with more
            ' options do not stay in the chart.
            graphChartObj.Application.DataSheet.Cells.ClearContents()

            ' Options fill the datasheet from the rightmost column back to column 2. With 4
            ' options, option 1 goes to column 5, then 4, 3 and 2.
            colIndexInteger = optionsCountPerChart + 1

            ' Only the exact text "Number" selects count view; any other DefaultVotesView value is
            ' treated as percentage view.
            If DefaultVotesView = "Number" Then
                For index = 2 To optionsCountPerChart + 1
                    ' Writes the same literal "10" for every option, so defaultValue has no effect
                    ' on the bars in count view.
                    graphChartObj.Application.DataSheet.Cells(2, colIndexInteger) = "10"
                    colIndexInteger = colIndexInteger - 1
                Next
            Else

                For index = 2 To optionsCountPerChart + 1
                    graphChartObj.Application.DataSheet.Cells(2, colIndexInteger) = defaultValue & "%"
                    colIndexInteger = colIndexInteger - 1
                Next
            End If

            '----------Adding text box to slide for data labels-------------

            For Each ChartPoint In graphChartObj.SeriesCollection(1).Points

                ' One label is built for each point of the first series, and tempCounter indexes
                ' the label array in the order the points are visited.
                dataLabelsStringArray(tempCounter) = defaultValue & "%(0)"
                tempCounter += 1
            Next

            ' The label boxes are created before the chart is refreshed.
            AddTextBoxDataLabels(ppSlideObj, dataLabelsStringArray, optionsCountPerChart, forRightSideChart, totalOptionsCount)

            '---------------------------------------------------------------

            graphChartObj.Refresh()
            ' Refresh and Update push the datasheet edits through to the chart drawn on the slide.
            graphChartObj.Application.Update()

        Catch ex As Exception
            ' Errors are only logged, and the End message below is still written.
            Log.WriteMessage(" ElectionSlideManager.InsertDefaultValuesToChartDataSheet - Exception1:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlideManager.InsertDefaultValuesToChartDataSheet -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub


    ''' <summary>
    ''' Writes real response figures for one chart. responseForGraphIntegerArray is read from index
    ''' 1 for the left chart and from index 16 for the right chart, one entry per option. Each
    ''' option gets a count, a rounded percentage of responseCountInteger, and a label in the form
    ''' "percentage%(count)". The function returns 0 on every path, including after a logged
    ''' exception.
    ''' </summary>
    Private Function InsertValuesToChartDataSheet(ByRef ppSlideObj As Slide, ByRef graphChartObj As Microsoft.Office.Interop.Graph.Chart, ByRef responseForGraphIntegerArray() As Integer, _
                                                  ByVal responseCountInteger As Integer, ByVal optionsCountPerChart As Integer, ByVal forRightSideChart As Boolean, ByVal forWeightedGraph As Boolean, _
                                                  ByVal totalOptionsCount As Integer) As Integer

        Dim index As Integer = 1
        Dim colIndexInteger As Integer
        Dim markIndexInteger As Integer = 0
        Dim percentageCorrectInteger As Integer = 0
        Dim dataLabelsStringArray(0 To optionsCountPerChart - 1) As String
        Dim tempCounter As Integer = 0

        Dim maxValue As Integer = 0

        Try
            Log.WriteMessage(" ElectionSlideManager.InsertValuesToChartDataSheet -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            If forRightSideChart Then
                ' The right-side chart shows options 16 onward, so its first figure is read at
                ' array index 16, in line with the 15-answer limit of the left side.
                index = 16
            End If

            ' Same reversed column order as the default fill: the first option lands in the
            ' rightmost column and later options move toward column 2.
            colIndexInteger = optionsCountPerChart + 1
            For colIndexGraph As Integer = 2 To optionsCountPerChart + 1

                ' With no responses, the division is skipped. The count is set to 0, and the
                ' percentage keeps its starting 0 for every option, so all labels read "0%(0)".
                If responseCountInteger = 0 Then
                    markIndexInteger = 0
                Else
                    markIndexInteger = responseForGraphIntegerArray(index)
                    ' CInt rounds half to even. For example, 1 response out of 8 is 12.5, which
                    ' becomes 12, and 3 out of 7 is 42.86, which becomes 43.
                    percentageCorrectInteger = CInt((responseForGraphIntegerArray(index) / responseCountInteger) * 100)
                End If


                ' Count view writes the raw count. Percentage view writes the rounded percentage
                ' followed by " %" with a space, while the label built below uses no space, as in
                ' "43%(3)".
                If DefaultVotesView = "Number" Then
                    graphChartObj.Application.DataSheet.Cells(2, colIndexInteger) = markIndexInteger
                Else
                    graphChartObj.Application.DataSheet.Cells(2, colIndexInteger) = percentageCorrectInteger & " %"
                End If

                '----------Adding text box to slide for data labels-------------

                dataLabelsStringArray(tempCounter) = percentageCorrectInteger & "%" & "(" & markIndexInteger & ")"
                ' tempCounter moves to the next label slot, in step with index and the column
                ' counter.
                tempCounter += 1

                If DefaultVotesView = "Number" Then
                    If (maxValue < markIndexInteger) Then
                        maxValue = markIndexInteger
                    End If
                Else
                    If responseCountInteger > 0 Then
                        If (maxValue < CInt((responseForGraphIntegerArray(index) / responseCountInteger) * 100)) Then
                            maxValue = CInt((responseForGraphIntegerArray(index) / responseCountInteger) * 100)

                        End If

                    End If
                End If

                '---------------------------------------------------------------

                index += 1
                ' Moves one column to the left for the next option, in step with index moving
                ' forward in the response array.
                colIndexInteger = colIndexInteger - 1
            Next

            ' The labels are handed over together with the totalOptionsCount value passed in by
            ' the caller, which sets where the left-chart labels are placed.
            AddTextBoxDataLabels(ppSlideObj, dataLabelsStringArray, optionsCountPerChart, forRightSideChart, totalOptionsCount)

            ' Redraws the chart so the new datasheet values show on the slide.
            graphChartObj.Refresh()
            graphChartObj.Application.Update()

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.InsertValuesToChartDataSheet - Exception1:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.InsertValuesToChartDataSheet -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        ' Returns 0 even when the Try block above failed part way through.
        Return 0

    End Function


    ''' <summary>
    ''' Maps an option count to a font size. Counts from 16 to 24 give sizes that shrink from 20
    ''' down to 8. Counts below 16, 26 and above, and any unlisted count give 14. Each case returns
    ''' straight away, so the End log line runs only after an exception, when the result is the
    ''' Integer default of 0.
    ''' </summary>
    Private Function GetAppropriateDataLabelsFontSize(ByVal optionsCountInteger As Integer) As Integer
        Try
            Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelsFontSize -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Select Case optionsCountInteger
                Case 16
                    Return 20
                Case 17
                    Return 16
                Case 18
                    Return 14
                Case 19
                    Return 12
                Case 20
                    Return 12
                Case 21
                    Return 10
                Case 22
                    Return 9
                Case 23
                    Return 9
                Case 24
                    Return 8
                Case 25
                    Return 2
                Case 26
                    Return 14
                Case 27
                    Return 14
                Case 28
                    Return 14
                Case 29
                    Return 14
                Case 30
                    Return 14
                Case Else
                    Return 14
            End Select
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelsFontSize - Exception1:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelsFontSize -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Function


    ''' <summary>
    ''' Reads the answer text for each option from the slide. The first 15 answers are paragraphs 1
    ''' to 15 of "Q&amp;A_answers". Later answers come from "Q&amp;A_answers_New", starting again at
    ''' paragraph 1 (i = 15 reads paragraph 1), when that right-side shape exists. Otherwise they
    ''' continue in "Q&amp;A_answers" at paragraph i + 1.
    ''' </summary>
    Public Function UpdateAnswerTextString(ByRef ppSlideObj As Slide, ByVal optionCountInteger As Integer) As String()
        Dim answerStrings(optionCountInteger) As String
        Dim rightShapefound As Boolean = False
        Try
            Log.WriteMessage(" ElectionSlideManager.UpdateAnswerTextString -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' The right-side shape is checked once before the loop; the result decides the source
            ' shape for answers 16 onward.
            rightShapefound = HasRightSideShapeObj(ppSlideObj)
            For i As Integer = 0 To optionCountInteger - 1
                If i < 15 Then
                    ' Each paragraph's text goes through Common_Functions.TrimText before it is
                    ' stored.
                    answerStrings(i) = ppSlideObj.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(i + 1).Text
                    answerStrings(i) = Common_Functions.TrimText(answerStrings(i))
                Else
                    If rightShapefound = True Then
                        answerStrings(i) = ppSlideObj.Shapes("Q&A_answers_New").TextFrame.TextRange.Paragraphs(i + 1 - 15).Text
                    Else
                        answerStrings(i) = ppSlideObj.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(i + 1).Text
                    End If
                    answerStrings(i) = Common_Functions.TrimText(answerStrings(i))
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.UpdateAnswerTextString - Exception1:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.UpdateAnswerTextString -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        ' If reading fails part way, the array comes back with only the entries filled before the
        ' error.
        Return answerStrings
    End Function


    ''' <summary>
    ''' Removes earlier label boxes for the chart and then adds one text box per label, stacked
    ''' downward by a fixed gap. Right-side boxes use fixed positions and always the 15-option gap.
    ''' Left-side boxes take their position and font size from totalOptionsCount, but their gap from
    ''' optionsCountPerChart. IsHidden creates the boxes invisible.
    ''' </summary>
    Private Sub AddTextBoxDataLabels(ByRef ppSlideObj As Slide, ByRef datalabelValuesArr() As String, ByVal optionsCountPerChart As Integer, _
                                     ByVal forRightSideChart As Boolean, ByVal totalOptionsCount As Integer, Optional ByVal IsHidden As Boolean = False)
        Dim shpTextBoxObj As Shape = Nothing
        Dim verticalGapDouble As Double = 0
        Dim topBoxPositionDouble As Double = 2
        Dim adjustedDataLabelFontSize As Double = 0
        Dim leftBoxPositionDouble As Double = 0
        Dim topPositionDouble As Double = 0
        Dim adjustedFontSize As Integer = 0
        Dim adjustPercentageDecimalPlaces As Integer = 0

        ' The font size is multiplied by this factor to move the boxes left of the bars, so larger
        ' text moves further left.
        Dim countsFontIncreaseFactorInteger As Double = 2.65

        Try
            Log.WriteMessage(" ElectionSlideManager.AddTextBoxDataLabels -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

                If (forRightSideChart = True) Then
                    ' Office versions "15.0" and "16.0" put right-side labels at left 425, top 95;
                    ' any other version uses left 380, top 120.
                    If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then
                        leftBoxPositionDouble = 425
                        topPositionDouble = 95
                    Else
                        leftBoxPositionDouble = 380
                        topPositionDouble = 120
                    End If

                    ' Clearing out right side text box data labels
                    DeleteRightSideTextBoxDataLabels(ppSlideObj)

                    ' The right chart always holds the 15-option layout, so its gap is taken for
                    ' 15 options.
                    verticalGapDouble = CalculateDataLabelVerticalGap(15)

                    '-------------------------------------------------------------------------------------------------------------
                    ' Function to get appropriate font size of data labels

                    adjustedDataLabelFontSize = GetAdjustedRightSideDataLabelsTextBoxFontSize(ppSlideObj)
                    '------------------------------------------------------------------
            Else
                    ' Right-side labels are removed while building the left chart only when the
                    ' slide has no right-side shape, so that labels from an earlier right chart do
                    ' not remain.
                    If (HasRightSideShapeObj(ppSlideObj) = False) Then
                        DeleteRightSideTextBoxDataLabels(ppSlideObj)
                    End If
                    ' The left chart's start position depends on the total option count, not on
                    ' the count shown on this chart.
                    GetAppropriateDataLabelShapePosition(totalOptionsCount, leftBoxPositionDouble, topPositionDouble)
                    DeleteTextBoxDataLabels(ppSlideObj)

                    verticalGapDouble = CalculateDataLabelVerticalGap(optionsCountPerChart)
                    '-------------------------------------------------------------------------------------------------------------
                    ' Function to get appropriate font size of data labels
                    ' Input - Options Count

                    adjustedDataLabelFontSize = GetAdjustedDataLabelsTextBoxFontSize(ppSlideObj, totalOptionsCount)
                    '------------------------------------------------------------------
                End If '.......For right side chart

                ' For example, a font size of 10 gives CInt(26.5) = 26 (half to even), so with a
                ' left position of 425 each box starts at 399.
                adjustedFontSize = CInt(countsFontIncreaseFactorInteger * adjustedDataLabelFontSize)

                ' When percentages show decimals, each box is 30 points wider (105 instead of 75).
                ' The left shift becomes leftBoxPositionDouble itself, which puts the box's left
                ' edge at 0.
                If DefaultPercentageDecimalPlaces <> "0" Then
                    adjustPercentageDecimalPlaces = 30
                    adjustedFontSize = CInt(leftBoxPositionDouble)
                End If

                ' Vertical gap is calculated successfully, then adds the text box shapes for datalabels
                If (verticalGapDouble > 0) Then
                    Try
                        For indexInteger As Integer = 0 To optionsCountPerChart - 1 Step 1
                            ' Each box is placed at the base top plus a running offset that starts
                            ' at 2, and is 100 points tall.
                            shpTextBoxObj = ppSlideObj.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, leftBoxPositionDouble - adjustedFontSize, _
                                                                         topPositionDouble + topBoxPositionDouble, 75 + adjustPercentageDecimalPlaces, 100)
                            With shpTextBoxObj
                                If (IsHidden) Then
                                    .Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                                End If
                                ' datalabelValuesArr must hold at least optionsCountPerChart
                                ' entries, because it is indexed from 0 to optionsCountPerChart -
                                ' 1.
                                .TextFrame.TextRange.Text = datalabelValuesArr(indexInteger)
                                If (forRightSideChart = True) Then
                                    ' Every box on one side gets the same name, so the boxes are
                                    ' told apart by position, not by name.
                                    .Name = "Right_Side_TB_Datalabel"
                                Else
                                    .Name = "TB_Datalabel"
                                End If

                                .TextFrame.TextRange.Font.Size = adjustedDataLabelFontSize
                            End With
                            ' The offset grows by one gap per box. With a gap of 40 and 3 options,
                            ' the boxes sit 2, 42 and 82 points below the base top.
                            topBoxPositionDouble += verticalGapDouble

                        Next indexInteger
                    Catch ex As Exception
                        Log.WriteMessage(" ElectionSlideManager.AddTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Finally
                        ' Only the last box reference held in shpTextBoxObj is released here,
                        ' whether the loop finished or failed.
                        Common_Functions.ReleaseObject(shpTextBoxObj)
                    End Try
                End If ' verticalGapDouble

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.UpdateAnswerTextString - Exception2:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlideManager.AddTextBoxDataLabels -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Return

    End Sub
    ' End of Function AddTextBoxDataLabels

    ''' <summary>
    ''' To calculate Data Labels vertical gap
    ''' </summary>
    ''' <param name="optionsCountInteger"></param>
    ''' <returns>Returns data label vertical gap or zero if method failed</returns>
    ''' <remarks></remarks>
    Public Function CalculateDataLabelVerticalGap(ByVal optionsCountInteger As Object) As Double

        ' Returns the spacing in points between consecutive label boxes. It returns 0 if an
        ' exception occurs, because the function then ends with no Return.
        Try
            Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Office "15.0" and "16.0" take their spacing from a separate routine, so the table
            ' below applies only to other versions.
            If (officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0")) Then
                Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 1 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                Return CalculateDataLabelVerticalGapOffice2013(optionsCountInteger)
            End If
            ' optionsCountInteger is an Object compared against integer cases. Counts 2 to 15 have
            ' their own spacing, and any other value, including 1 and 16 or more, falls to 24.
            Select Case optionsCountInteger
                Case 2
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 2 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 45
                Case 3
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 3 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 40
                Case 4
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 4 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 40
                Case 5
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 5 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 40
                Case 6
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 6 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 37
                Case 7
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 7 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 37
                Case 8
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 8 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 37
                Case 9
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 9 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 35
                Case 10, 11
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 10 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 32
                Case 12
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 11 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 30
                Case 13
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 12 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    ' The spacing shrinks as the count grows: 45 for 2 options, 40 for 3 to 5, 37
                    ' for 6 to 8, down to 25 for 14.
                    Return 27.5
                Case 14
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 13 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 25
                Case 15
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 14 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    ' The right-side chart always asks for 15, so its boxes are 25.25 points
                    ' apart.
                    Return 25.25
                Case Else
                    Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  Return 15 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return 24
            End Select

        Catch ex As Exception
            ' After an error the function falls through and returns 0, which makes
            ' AddTextBoxDataLabels add no boxes.
            Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Function


#End Region ' End Set Multiple Object Animation Functions (Used By Election Functions)

#End Region ' End Election Functions (Used by Result Collector Thread)
#End Region 'End of Election Functions

End Class
