Public Partial Class ThisAddIn

    Private _PowerPointApplication As PowerPoint.Application

    ''' <summary>
    ''' Application.WindowSelectionChange. When the selection leaves the answer, right-side answer
    ''' or question box with its text changed, or leaves the countdown clock, it sets the flags that
    ''' UpdateChartOnWindowSelectionChanged reads and runs it. A selected Q&amp;A_Charts is aligned
    ''' to the answers box. Sel is Nothing when called directly (reAdjustQAChart,
    ''' reAdjustCompareResponseChart, UpdateChartOnWindowSelectionChanged): the active window's
    ''' selection is read then.
    ''' </summary>
    Private Sub PowerPointApplication_WindowSelectionChange(ByVal Sel As PowerPoint.Selection) Handles Application.WindowSelectionChange
        Dim shapeName As String = String.Empty
        Try
            Log.WriteMessage(" Connect.PowerPointApplication_WindowSelectionChange - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If Sel Is Nothing Then Sel = PowerPointApplication.ActiveWindow.Selection
            If Sel.Type = PowerPoint.PpSelectionType.ppSelectionShapes OrElse Sel.Type = PowerPoint.PpSelectionType.ppSelectionText Then
                shapeName = Sel.ShapeRange.Name
            End If

            If Not shapeName.Equals(lastSelectedShape) Then
                ' The shape being left: its text is compared with the text it had when selected.
                Dim leftText As String = Nothing
                If lastSelectedShape = "Q&A_answers" OrElse lastSelectedShape = "Q&A_answers_New" OrElse lastSelectedShape = "Q&A_questions" Then
                    If ChartHelper.HasShape(PowerPointCurrentSlideObject, lastSelectedShape) Then
                        leftText = PowerPointCurrentSlideObject.Shapes(lastSelectedShape).TextFrame.TextRange.Text
                    End If
                End If
                If leftText IsNot Nothing AndAlso Not leftText.Equals(previousAnswerText) Then
                    Select Case lastSelectedShape
                        Case "Q&A_answers"
                            IsAnswerTextChanged = True
                            answerTextChange = True
                            textChanged = True
                            last_selected_QA_shape = lastSelectedShape
                        Case "Q&A_answers_New"
                            IsRightSideAnswerTextChanged = True
                            rightSideAnswerTextChange = True
                            last_selected_QA_shape = lastSelectedShape
                        Case "Q&A_questions"
                            questionTextChanged = True
                    End Select
                End If
                If IsAnswerTextChanged OrElse IsRightSideAnswerTextChanged OrElse questionTextChanged OrElse lastSelectedShape = "CountDownClock" Then
                    UpdateChartOnWindowSelectionChanged()
                End If

                ' The shape being entered: its text is kept for the comparison above.
                lastSelectedShape = shapeName
                previousAnswerText = String.Empty
                If shapeName = "Q&A_answers" OrElse shapeName = "Q&A_answers_New" OrElse shapeName = "Q&A_questions" Then
                    previousAnswerText = Sel.ShapeRange.TextFrame.TextRange.Text
                End If
            End If

            ' A selected chart is kept aligned to the answers box: a horizontal chart 25 points
            ' above it, every chart at its left edge (the positions reAdjustQAChart checks).
            If shapeName = "Q&A_Charts" AndAlso ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_answers") Then
                _IsShapeHorizontalChart = PowerPointCurrentSlideObject.Tags.Item("ChartType").Equals("Horizontal", StringComparison.CurrentCultureIgnoreCase)
                If _IsShapeHorizontalChart Then
                    PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Top = PowerPointCurrentSlideObject.Shapes("Q&A_answers").Top - 25.0F
                End If
                PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Left = PowerPointCurrentSlideObject.Shapes("Q&A_answers").Left
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_WindowSelectionChange - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.PowerPointApplication_WindowSelectionChange - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Class
