Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.PowerPoint
Imports XlBackground = Microsoft.Office.Interop.Excel.XlBackground

Partial Module ChartHelper


#Region "  ChartHelper"

    ''' <summary>
    ''' Set vertical chart data label formating. Procedure arguments are: Chart object , number of bars inside of the chart 
    ''' </summary>
    ''' <param name="powerpointChartObject">Chart object</param>
    ''' <param name="optionCountInteger">Number of bars</param>
    ''' <remarks></remarks>
    Public Sub SetVerticalChartDataLabelFormating(ByRef powerpointChartObject As Microsoft.Office.Interop.PowerPoint.Chart,
                                                  ByVal optionCountInteger As Integer)
        ' Any failure is only logged. The method returns normally, so the caller cannot tell
        ' whether every label was formatted.
        Try
            Log.WriteMessage(" ChartHelper.SetVerticalChartDataLabelFormating - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Points are indexed from 1 in series 1 only. The count must not exceed the points in
            ' that series, or the call throws partway, and the labels already set keep their new
            ' format.
            For counterInteger As Integer = 1 To optionCountInteger

                powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Size = 18
                powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Color = TranslateColor(DefaultChartLabelsColor)
                powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Background = XlBackground.xlBackgroundTransparent
            Next
            ' Thresholds: 1 to 3 options get 20 pt, 4 to 5 get 18 pt, 6 to 9 get 16 pt, and 10 or
            ' more get 14 pt. For example, 7 options fall in the third branch, so every label is
            ' 16 pt. A count of zero or less also takes this branch, but its loop does not run and
            ' no label changes.
            If optionCountInteger <= 3 Then
                For counterInteger As Integer = 1 To optionCountInteger

                    ' A data label's Top is measured in points from the top of the chart area, so
                    ' 0 moves each label to the upper edge.
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Top = 0
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Size = 20
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Color = TranslateColor(DefaultChartLabelsColor)
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Background = XlBackground.xlBackgroundTransparent

                Next
            ElseIf optionCountInteger <= 5 Then
                For counterInteger As Integer = 1 To optionCountInteger

                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Top = 0
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Size = 18
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Color = TranslateColor(DefaultChartLabelsColor)
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Background = XlBackground.xlBackgroundTransparent

                Next
            ElseIf optionCountInteger <= 9 Then
                For counterInteger As Integer = 1 To optionCountInteger

                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Top = 0
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Size = 16
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Color = TranslateColor(DefaultChartLabelsColor)
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Background = XlBackground.xlBackgroundTransparent

                Next
            Else
                For counterInteger As Integer = 1 To optionCountInteger
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Top = 0
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Size = 14
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Color = TranslateColor(DefaultChartLabelsColor)
                    powerpointChartObject.SeriesCollection(1).Points(counterInteger).DataLabel.Font.Background = XlBackground.xlBackgroundTransparent

                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.SetVerticalChartDataLabelFormating - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetVerticalChartDataLabelFormating - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Set Chart text shape default position and size. Procedure arguments are: TextBox object (text placeholder) which should be formated, number of bars in chart
    ''' </summary>
    ''' <param name="powerpointTextShapeObject">TextBox object (text placeholder) which should be formated</param>
    ''' <param name="optionCountInteger">Number of bars</param>
    ''' <remarks>Used also for STACKED charts</remarks>
    Public Sub SetHorizontalTextShapeDefaultProperties(ByRef powerpointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape,
                                            ByVal optionCountInteger As Integer)
        ' Errors are logged and swallowed, so a failure leaves the shape partly formatted with no
        ' signal to the caller.
        Try
            Log.WriteMessage(" ChartHelper.SetHorizontalTextShapeDefaultProperties - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)


            ' TEXT PLACEHOLDER setup
            With powerpointTextShapeObject

                ' the name will be declared with the & to allow later possibility of access this slide using Slide collection (Access Slide by name)
                .Name = "Q&A_answers"
                ' Position and size are in points. The height of 85 is only a starting value,
                ' because the shape-to-fit-text autosize set below resizes the height to the text.
                .Top = 120
                .Left = 85
                .Height = 85
                .Width = 540

                ' line spacing
                .TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoTrue
                ' LineRuleWithin is true, so 0.85 is read as lines rather than points, which
                ' spaces wrapped lines at 85% of single spacing.
                .TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                ' resize shape to fit text
                .TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                ' word wrap text
                .TextFrame.WordWrap = MsoTriState.msoTrue
                ' bullet style 
                .TextFrame.TextRange.ParagraphFormat.Bullet.Style = AnswerBulletFormat(DefaultAnswerBulletFormat)
                ' because was this shape already used, the text size could already be changed. To be sure, I will set the text size to default size again (32)
                .TextFrame.TextRange.Font.Size = 32
                ' add spacing between paragraph
                .TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                .TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0
                ' A first-line indent of -40 with a left indent of 40 makes a hanging indent. The
                ' bullet sits at 0, and the text and its wrapped lines line up 40 points in.
                .TextFrame2.TextRange.ParagraphFormat.FirstLineIndent = -40.0
                .TextFrame2.TextRange.ParagraphFormat.LeftIndent = 40
                ' Only 6 to 10 options shrink the text: 6, 7 and 8 get 30 pt, 9 gets 28 pt and 10
                ' gets 26 pt. Any other count, including 1 to 5, zero or more than 10, keeps the
                ' 32 pt set above. That reset must stay before this Select.
                Select Case optionCountInteger
                    Case 6, 7, 8
                        powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 30
                    Case 9
                        powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 28
                    Case 10
                        powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 26

                End Select
            End With
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetHorizontalTextShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        End Try

        Log.WriteMessage(" ChartHelper.SetHorizontalTextShapeDefaultProperties - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Set text shape default position and size. Procedure arguments are: TextBox object (text placeholder) which should be formated, number of bars in chart
    ''' </summary>
    ''' <param name="powerpointTextShapeObject">TextBox object (text placeholder) which should be formated</param>
    ''' <param name="optionCountInteger">Number of bars</param>
    ''' <remarks>Used also for STACKED charts</remarks>
    Public Sub SetTextShapeDefaultProperties(ByRef powerpointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape,
                                          ByVal optionCountInteger As Integer)
        ' This body matches SetHorizontalTextShapeDefaultProperties line for line. Change both
        ' together if the two layouts should stay the same.
        Try
            Log.WriteMessage(" ChartHelper.SetTextShapeDefaultProperties - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)


            ' TEXT PLACEHOLDER setup
            With powerpointTextShapeObject

                ' the name will be declared with the & to allow later possibility of access this slide using Slide collection (Access Slide by name)
                .Name = "Q&A_answers"
                ' Position and size are in points. The height is only a starting value, because
                ' the autosize set below fits the shape to the text.
                .Top = 120
                .Left = 85
                .Height = 85
                .Width = 540

                ' line spacing
                .TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoTrue
                ' With LineRuleWithin true, 0.85 means 0.85 lines, not points.
                .TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                ' resize shape to fit text
                .TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                ' word wrap text
                .TextFrame.WordWrap = MsoTriState.msoTrue
                ' bullet style 
                .TextFrame.TextRange.ParagraphFormat.Bullet.Style = AnswerBulletFormat(DefaultAnswerBulletFormat)
                ' because was this shape already used, the text size could already be changed. To be sure, I will set the text size to default size again (32)
                .TextFrame.TextRange.Font.Size = 32
                ' add spacing between paragraph
                .TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                .TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0
                .TextFrame2.TextRange.ParagraphFormat.FirstLineIndent = -40.0
                .TextFrame2.TextRange.ParagraphFormat.LeftIndent = 40
                ' Only 6 to 10 options shrink the text. Every other count keeps the 32 pt reset
                ' above, which must stay before this Select.
                Select Case optionCountInteger
                    Case 6, 7, 8
                        powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 30
                    Case 9
                        powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 28
                    Case 10
                        powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 26

                End Select
            End With
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetTextShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        End Try

        Log.WriteMessage(" ChartHelper.SetTextShapeDefaultProperties - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

#End Region

End Module
