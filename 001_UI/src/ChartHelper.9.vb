' Checks and adjusts how the answer options on a PowerPoint question slide are sized and charted.
' Format2DChart and FormatChart ask ISFontSizeCorrect whether the "Q&A_answers" font matches the
' size expected for the answer count, which may show a Yes/No dialog, and then send Escape
' keystrokes; Format2DChart can also pass the current slide's ID to ChangeChartType, which hands
' the conversion to a ChartsManager. UpdateGraphForMultilineOptions calls FindMultiLineCount to
' record the longest option's line count in the shared _maxLineCountInteger and in slide tags,
' then shrinks the font, pads shorter options or sets multipleLines_. ISFontSizeCorrect reads
' multipleLines_ and _maxLineCountInteger, so its dialogs depend on what the multiline pass left
' behind. FormatGraph applies a fixed plot-area layout for two-line answers, and most methods log
' exceptions rather than rethrowing them.
Imports DraneTo
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Partial Module ChartHelper

#Region "Global Variable"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Runs the font check, answers the dialog outcome with Escape keystrokes, and converts the
    ''' current slide's chart to "Vertical" only when none of the font, format-change, countUpdate
    ''' or isChartRebuild flags hold and VerticalGraph is set.
    ''' </summary>
    Sub Format2DChart(ByRef TempSlideObject As PowerPoint.Slide, ByVal SentenceCountInteger As Integer, ByVal TextShapeObject As PowerPoint.Shape, ByVal GraphChartObject As PowerPoint.Chart)
        Dim resDialog As System.Windows.Forms.DialogResult
        Dim proper As Boolean
        Dim FormatChangeBoolean As Boolean
        Dim formatchange As Boolean = True
        Try
            log.WriteMessage(" ChartHelper.Format2DChart - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            FormatChangeBoolean = True
            ' Stores the answer count in the module-level AnswerOptionsCount before the check, so
            ' it holds the latest count even if the check fails.
            AnswerOptionsCount = SentenceCountInteger

            With TempSlideObject
                ' resDialog is passed ByRef and keeps its default of 0 (DialogResult.None) unless
                ' ISFontSizeCorrect assigns it, so when no dialog or forced result occurs the Else
                ' branch below runs and formatchange becomes False.
                proper = ISFontSizeCorrect(TempSlideObject, SentenceCountInteger, False, resDialog)
                ' A No answer sends two Escapes and keeps formatchange True, which blocks the
                ' vertical conversion further down; any other result sends one Escape and clears
                ' formatchange.
                If resDialog = Windows.Forms.DialogResult.No Then
                    formatchange = True
                    ' With officeVersion "14.0" during a slide show the keys go through the
                    ' non-blocking SendKeys.Send and any error is swallowed; otherwise SendWait
                    ' blocks until the keys are processed.
                    If officeVersion = "14.0" AndAlso _inSlideShow Then
                        Try
                            SendKeys.Send("{Esc}")
                            SendKeys.Send("{Esc}")
                        Catch ex As Exception
                        End Try
                    Else
                        SendKeys.SendWait("{Esc}")
                        SendKeys.SendWait("{Esc}")
                    End If
                Else
                    If officeVersion = "14.0" AndAlso _inSlideShow Then
                        Try
                            SendKeys.Send("{Esc}")
                        Catch ex As Exception
                        End Try
                    Else
                        SendKeys.SendWait("{Esc}")
                    End If
                    formatchange = False
                End If
                ' Example: font wrong (proper False), dialog answered Yes (formatchange False),
                ' countUpdate and isChartRebuild False, VerticalGraph True, so the Else branch
                ' converts the chart. isChartRebuild is cleared here, so it suppresses the
                ' conversion for a single pass only.
                If proper OrElse formatchange OrElse countUpdate OrElse isChartRebuild Then
                    If isChartRebuild Then
                        isChartRebuild = False
                    End If
                Else
                    If VerticalGraph Then
                        Dim orderCode As String = String.Empty
                        Dim pPid As String = String.Empty
                        Dim TempSlideObject1 As PowerPoint.Slide = Nothing
                        Dim currentApplication1 As PowerPoint.Application = Nothing
                        currentApplication1 = PowerPointWrapper.GetPowerPointApplicationObject()
                        ' The slide is looked up again by the SlideID of
                        ' PowerPointCurrentSlideObject in the active presentation, so the
                        ' conversion targets the current slide rather than TempSlideObject.
                        TempSlideObject1 = currentApplication1.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)
                        ' Set before the Try, so _chartChangeToVertical stays True even if reading
                        ' the property or converting the chart throws.
                        _chartChangeToVertical = True
                        Try
                            If VerticalGraph = True Then
                                ' If reading the "PresentationID" custom property throws, control
                                ' jumps to the Catch and ChangeChartType is not called.
                                pPid = currentApplication1.ActivePresentation.CustomDocumentProperties("PresentationID").value
                                Call ChangeChartType(TempSlideObject1.SlideID, "Vertical")
                            End If
                        Catch ex As Exception
                            log.WriteMessage(" ChartHelperFormat2DChart - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                        End Try
                    End If
                End If
            End With
        Catch ex As Exception
            log.WriteMessage(" ChartHelper.Format2DChart - Exception3: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        ' Written after the outer Try, so the End entry is logged whether or not an exception
        ' occurred.
        log.WriteMessage(" ChartHelper.Format2DChart - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Applies the same Escape-key handling as Format2DChart, but folds the font check and the
    ''' flags into a single If condition.
    ''' </summary>
    Sub FormatChart(ByRef TempSlideObject As PowerPoint.Slide, ByVal SentenceCountInteger As Integer, _
                     ByVal TextShapeObject As PowerPoint.Shape, ByVal GraphChartObject As PowerPoint.Chart)

        Dim resDialog As System.Windows.Forms.DialogResult
        Dim FormatChangeBoolean As Boolean
        Try
            log.WriteMessage(" ChartHelper.FormatChart - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            FormatChangeBoolean = True
            AnswerOptionsCount = SentenceCountInteger
            With TempSlideObject

                ' ISFontSizeCorrect is the first OrElse operand, so it is always evaluated and may
                ' show its dialog before FormatChangeBoolean, countUpdate or isChartRebuild are
                ' looked at.
                If ISFontSizeCorrect(TempSlideObject, SentenceCountInteger, False, resDialog) = True OrElse FormatChangeBoolean = True OrElse countUpdate OrElse isChartRebuild Then
                    ' No sends two Escapes and keeps FormatChangeBoolean True; any other result,
                    ' including None when no dialog appeared, sends one Escape and clears it.
                    If resDialog = Windows.Forms.DialogResult.No Then
                        FormatChangeBoolean = True
                        If officeVersion = "14.0" AndAlso _inSlideShow Then
                            Try
                                SendKeys.Send("{Esc}")
                                SendKeys.Send("{Esc}")
                            Catch ex As Exception
                            End Try
                        Else
                            SendKeys.SendWait("{Esc}")
                            SendKeys.SendWait("{Esc}")
                        End If
                    Else
                        If officeVersion = "14.0" AndAlso _inSlideShow Then
                            Try
                                SendKeys.Send("{Esc}")
                            Catch ex As Exception
                            End Try
                        Else
                            SendKeys.SendWait("{Esc}")
                        End If
                        FormatChangeBoolean = False
                    End If
                Else
                    If VerticalGraph Then
                        Dim orderCode As String = String.Empty
                        Dim pPid As String = String.Empty
                        Dim TempSlideObject1 As PowerPoint.Slide = Nothing
                        Dim currentApplication1 As PowerPoint.Application = Nothing
                        currentApplication1 = PowerPointWrapper.GetPowerPointApplicationObject()
                        ' Resolves the current slide by ID through the application object, as
                        ' Format2DChart does, before converting it to "Vertical".
                        TempSlideObject1 = currentApplication1.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)
                        _chartChangeToVertical = True
                        Try
                            If VerticalGraph = True Then
                                pPid = currentApplication1.ActivePresentation.CustomDocumentProperties("PresentationID").value
                                Call ChangeChartType(TempSlideObject1.SlideID, "Vertical")
                            End If
                        Catch ex As Exception
                            log.WriteMessage(" ChartHelper.FormatChart - Exception2: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                        End Try
                    End If
                End If
            End With
        Catch ex As Exception
            log.WriteMessage(" ChartHelper.FormatChart - Exception3: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        log.WriteMessage(" ChartHelper.FormatChart - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Sets plot-area geometry (chart units are points) from a fixed table, but only when
    ''' LineCountInteger is 2 and the option count is 1 to 10; any other combination leaves the
    ''' chart unchanged. Example: three options on two lines give Height 255 and Top 10.
    ''' </summary>
    Sub FormatGraph(ByVal TempSlideObject As PowerPoint.Slide, ByVal GraphChartObject As PowerPoint.Chart, _
                    ByVal OptionCountInteger As Integer, ByVal LineCountInteger As Integer)
        Try
            log.WriteMessage(" ChartHelper.FormatGraph - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Select Case LineCountInteger
                Case 2
                    Select Case OptionCountInteger
                        Case 1
                            ' Only the one-option layout also moves the plot area to Left 80.
                            GraphChartObject.PlotArea.Height = 85
                            GraphChartObject.PlotArea.Top = 15
                            GraphChartObject.PlotArea.Left = 80
                        Case 2
                            GraphChartObject.PlotArea.Height = 161
                            GraphChartObject.PlotArea.Top = 24
                        Case 3
                            GraphChartObject.PlotArea.Height = 255
                            GraphChartObject.PlotArea.Top = 10
                        Case 4
                            GraphChartObject.PlotArea.Height = 360
                            GraphChartObject.PlotArea.Top = 0
                        Case 5
                            GraphChartObject.PlotArea.Height = 395
                            GraphChartObject.PlotArea.Top = 0
                        Case 6
                            GraphChartObject.PlotArea.Height = 420
                            GraphChartObject.PlotArea.Top = 0
                        Case 7
                            GraphChartObject.PlotArea.Height = 395
                            GraphChartObject.PlotArea.Top = 0
                        Case 8
                            GraphChartObject.PlotArea.Height = 400
                            GraphChartObject.PlotArea.Top = 0
                        Case 9
                            GraphChartObject.PlotArea.Height = 390
                            GraphChartObject.PlotArea.Top = 0
                        Case 10
                            GraphChartObject.PlotArea.Height = 375
                            GraphChartObject.PlotArea.Width = 80
                            GraphChartObject.PlotArea.Top = 0
                            ' Ten options also narrow the plot to Width 80 and set the first
                            ' series' data-label font to 16; if the chart has no first series, the
                            ' exception is logged after the earlier assignments have already been
                            ' applied.
                            GraphChartObject.SeriesCollection(1).datalabels.font.size = 16
                    End Select
            End Select
        Catch ex As Exception
            log.WriteMessage(" ChartHelper.FormatGraph  - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        log.WriteMessage(" ChartHelper.FormatGraph - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub


    ''' <summary>
    ''' Expected "Q&amp;A_answers" sizes are 32 for 1–5 answers, 30 for 6–8, 28 for 9 and 26 for 10;
    ''' the function returns True on a match and False otherwise. Counts outside 1–10, or an
    ''' exception before any assignment, return the initial True. Example: seven answers at size 28
    ''' give 28 &lt;&gt; 30, so False.
    ''' </summary>
    Function ISFontSizeCorrect(ByRef TempSlideObject As PowerPoint.Slide, _
                                ByVal SentenceCountInteger As Integer, _
                                ByRef MessageDisplayedBoolean As Boolean, ByRef ResultDialog As System.Windows.Forms.DialogResult) As Boolean
        Dim FontProperBoolean As Boolean = True
        Dim fontAllowed As Boolean
        Try
            log.WriteMessage(" ChartHelper.ISFontSizeCorrect - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Computed for every call, but consulted only in the branches for options of at most
            ' two lines.
            fontAllowed = isFontAllowed(TempSlideObject, SentenceCountInteger)
            Select Case SentenceCountInteger
                Case 1 To 5
                    If TempSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size <> 32 Then
                        ' With the presentation-level setting applied, the dialog appears only
                        ' while MessageCounterInteger equals 1 and the counter is then
                        ' incremented, so it shows once per reset. Its answer goes to
                        ' settingDialogMessageResult, leaving ResultDialog for the caller
                        ' unchanged.
                        If IsPresentationLevelSettingApplied Then
                            If MessageCounterInteger = 1 Then
                                settingDialogMessageResult = MessageBox.Show(My.Resources.MultilineFontNotAllowedMessage, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                MessageCounterInteger += 1
                                MessageDisplayedBoolean = True
                            End If
                        Else
                            ' The > 2 and < 3 line tests are complementary, so when multipleLines_
                            ' is False exactly one message can apply: the multiline message for
                            ' options longer than two lines, or HBAFontSize when the font is not
                            ' allowed. When multipleLines_ is True, no dialog is shown here, but
                            ' False is still returned.
                            If (Not multipleLines_) And _maxLineCountInteger > 2 Then
                                ResultDialog = MessageBox.Show(My.Resources.MultilineFontNotAllowedMessage, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                MessageDisplayedBoolean = True
                                multipleLines_ = False
                                VerticalGraph = True
                            ElseIf (Not multipleLines_) And _maxLineCountInteger < 3 AndAlso Not fontAllowed Then
                                ResultDialog = MessageBox.Show(My.Resources.HBAFontSize, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                MessageDisplayedBoolean = True
                                multipleLines_ = False
                                VerticalGraph = True
                            End If
                        End If
                        ' Set whenever the size mismatches, whether or not a dialog was shown.
                        FontProperBoolean = False
                    Else
                        FontProperBoolean = True
                    End If
                Case 6 To 8
                    If TempSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size <> 30 Then
                        If IsPresentationLevelSettingApplied Then
                            If MessageCounterInteger = 1 Then
                                settingDialogMessageResult = MessageBox.Show(My.Resources.MultilineFontNotAllowedMessage, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                MessageCounterInteger += 1
                                MessageDisplayedBoolean = True
                            End If
                        Else
                            ' Unlike the 1–5 case, the over-two-lines dialog for 6–8 answers does
                            ' not set VerticalGraph.
                            If (Not multipleLines_) And _maxLineCountInteger > 2 Then
                                ResultDialog = MessageBox.Show(My.Resources.MultilineFontNotAllowedMessage, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                MessageDisplayedBoolean = True
                                multipleLines_ = False
                            ElseIf (Not multipleLines_) And _maxLineCountInteger < 3 And Not fontAllowed Then
                                If fontSizeChangeConditionID <> 6 Then
                                    ResultDialog = System.Windows.Forms.DialogResult.No
                                    fontSizeChangeConditionID = 6
                                Else
                                    ResultDialog = System.Windows.Forms.DialogResult.No
                                End If
                                MessageDisplayedBoolean = True
                                multipleLines_ = False
                                VerticalGraph = True
                            End If
                        End If
                        FontProperBoolean = False
                    Else
                        FontProperBoolean = True
                    End If
                Case 9
                    If TempSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size <> 28 Then
                        If IsPresentationLevelSettingApplied Then
                            If MessageCounterInteger = 1 Then
                                settingDialogMessageResult = MessageBox.Show(My.Resources.MultilineFontNotAllowedMessage, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                MessageCounterInteger += 1
                                MessageDisplayedBoolean = True
                            End If
                        Else
                            ' Not binds tighter than And, so this is the same test as the
                            ' parenthesised form in the other cases.
                            If Not multipleLines_ And _maxLineCountInteger > 2 Then
                                ResultDialog = MessageBox.Show(My.Resources.MultilineFontNotAllowedMessage, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                MessageDisplayedBoolean = True
                                multipleLines_ = False
                            ElseIf (Not multipleLines_) And _maxLineCountInteger < 3 AndAlso Not fontAllowed Then
                                ' The nine-answer case records 9 in fontSizeChangeConditionID and
                                ' forces a No result in both branches.
                                If fontSizeChangeConditionID <> 9 Then
                                    fontSizeChangeConditionID = 9
                                    ResultDialog = System.Windows.Forms.DialogResult.No
                                Else
                                    ResultDialog = System.Windows.Forms.DialogResult.No
                                End If
                                MessageDisplayedBoolean = True
                                multipleLines_ = False
                                VerticalGraph = True
                            End If
                        End If
                        FontProperBoolean = False
                    Else
                        FontProperBoolean = True
                    End If
                Case 10
                    If TempSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size <> 26 Then
                        If IsPresentationLevelSettingApplied Then
                            If MessageCounterInteger = 1 Then
                                settingDialogMessageResult = MessageBox.Show(My.Resources.MultilineFontNotAllowedMessage, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                MessageCounterInteger += 1
                                MessageDisplayedBoolean = True
                            End If
                        Else
                            If Not multipleLines_ And _maxLineCountInteger > 2 Then
                                ResultDialog = MessageBox.Show(My.Resources.MultilineFontNotAllowedMessage, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                                MessageDisplayedBoolean = True
                                multipleLines_ = False
                            ElseIf (Not multipleLines_) And _maxLineCountInteger < 3 AndAlso Not fontAllowed Then
                                ' The ten-answer case records 12, not 10, in
                                ' fontSizeChangeConditionID.
                                If fontSizeChangeConditionID <> 12 Then
                                    fontSizeChangeConditionID = 12
                                    ResultDialog = System.Windows.Forms.DialogResult.No
                                Else
                                    ResultDialog = System.Windows.Forms.DialogResult.No
                                End If
                                MessageDisplayedBoolean = True
                                multipleLines_ = False
                                VerticalGraph = True
                            End If
                        End If
                        FontProperBoolean = False
                    Else
                        FontProperBoolean = True
                    End If
            End Select
        Catch ex As Exception
            log.WriteMessage(" ChartHelper.ISFontSizeCorrect  - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        log.WriteMessage(" ChartHelper.ISFontSizeCorrect - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        ' Reached after any caught exception too, returning whatever FontProperBoolean held at
        ' that point.
        Return FontProperBoolean
    End Function



    ''' <summary>
    ''' The ChartsManager is obtained before the Try, so a failure there is not caught here. The
    ''' Finally passes the manager to ReleaseObject even when ConvertGraphObject throws.
    ''' </summary>
    Sub ChangeChartType(ByVal SlideIDInteger As Integer, ByVal DefaultChartTypeString As String)
        Dim chartsManagerObject As ChartsManager
        chartsManagerObject = GetChartsManagerObject()

        Try
            log.WriteMessage(" ChartHelper.ChangeChartType - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            chartsManagerObject.ConvertGraphObject(SlideIDInteger, DefaultChartTypeString)
        Catch ex As Exception
            log.WriteMessage("ChartHelper.ChangeChartType - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(chartsManagerObject)
        End Try
        log.WriteMessage(" ChartHelper.ChangeChartType - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Measures the options' line counts, then, for slides that allow it, caps the font and evens
    ''' out spacing so single-line options line up with two-line ones, or flags options longer than
    ''' two lines through multipleLines_.
    ''' </summary>
    Sub UpdateGraphForMultilineOptions(ByRef TempSlideObject As PowerPoint.Slide, ByVal OptionCountInteger As Integer, ByVal IsMessageDisplayedBoolean As Boolean)
        Dim isMultiLineFontSizeCorrect As Boolean = False
        _isMultilineOptionIsPresent = False
        Dim lineCountInteger As Integer = 0
        Dim OptionsCounterInteger As Integer = 0
        ' Cleared first so a failure inside FindMultiLineCount cannot leave a stale line count
        ' from an earlier slide.
        _maxLineCountInteger = 0
        Dim OptionsShapeObject As PowerPoint.Shape = Nothing
        Dim currentApplication As PowerPoint.Application = Nothing

        Try
            log.WriteMessage(" ChartHelper.UpdateGraphForMultilineOptions - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            currentApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            _isMultilineOptionIsPresent = FindMultiLineCount(TempSlideObject, OptionCountInteger, IsMessageDisplayedBoolean)
            ' Only "Q&A_QSlide" slides require the AutoAlignment tag; every other slide name
            ' proceeds. The tag text is converted to Boolean, so a value that is not a Boolean
            ' string throws and is logged by the Catch.
            If TempSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                If TempSlideObject.Tags.Item("AutoAlignment") Then
                    isMultiLineFontSizeCorrect = True
                Else
                    isMultiLineFontSizeCorrect = False
                End If
            Else
                isMultiLineFontSizeCorrect = True
            End If
            If isMultiLineFontSizeCorrect Then

                OptionsShapeObject = TempSlideObject.Shapes("Q&A_answers")
                ' Resets spacing for the whole text range before per-paragraph spacing is
                ' reapplied below.
                OptionsShapeObject.TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0

                ' Caps apply only when the longest option has exactly two lines and there are 5–10
                ' options, and they only lower the size. Example: seven options at 24 drop to 20,
                ' while a size of 18 stays 18.
                Select Case _maxLineCountInteger
                    Case 2
                        Select Case OptionCountInteger
                            Case 5
                                If OptionsShapeObject.TextFrame.TextRange.Font.Size >= 28 Then
                                    OptionsShapeObject.TextFrame.TextRange.Font.Size = 28
                                End If
                            Case 6
                                If OptionsShapeObject.TextFrame.TextRange.Font.Size >= 24 Then
                                    OptionsShapeObject.TextFrame.TextRange.Font.Size = 24
                                End If
                            Case 7
                                If OptionsShapeObject.TextFrame.TextRange.Font.Size >= 20 Then
                                    OptionsShapeObject.TextFrame.TextRange.Font.Size = 20
                                End If
                            Case 8
                                If OptionsShapeObject.TextFrame.TextRange.Font.Size >= 18 Then
                                    OptionsShapeObject.TextFrame.TextRange.Font.Size = 18
                                End If
                            Case 9
                                If OptionsShapeObject.TextFrame.TextRange.Font.Size >= 16 Then
                                    OptionsShapeObject.TextFrame.TextRange.Font.Size = 16
                                End If
                            Case 10
                                If OptionsShapeObject.TextFrame.TextRange.Font.Size >= 14 Then
                                    OptionsShapeObject.TextFrame.TextRange.Font.Size = 14
                                End If
                        End Select
                End Select
                ' With LineRuleAfter set, SpaceAfter is measured in lines, so each option shorter
                ' than the longest gets one line of space after it. Example: with a maximum of 2,
                ' a one-line option gets one line of space, which gives each option the same
                ' height.
                If _maxLineCountInteger <= 2 Then

                    For OptionsCounterInteger = 1 To OptionCountInteger
                        ' Line counts are read again here because the font change above can rewrap
                        ' the text.
                        lineCountInteger = OptionsShapeObject.TextFrame.TextRange.Paragraphs(OptionsCounterInteger).Lines.Count

                        If _maxLineCountInteger > lineCountInteger Then
                            OptionsShapeObject.TextFrame.TextRange.Paragraphs(OptionsCounterInteger).ParagraphFormat.LineRuleAfter = MsoTriState.msoTrue
                            OptionsShapeObject.TextFrame.TextRange.Paragraphs(OptionsCounterInteger).ParagraphFormat.SpaceAfter = 1
                        Else
                            OptionsShapeObject.TextFrame.TextRange.Paragraphs(OptionsCounterInteger).ParagraphFormat.SpaceAfter = 0
                        End If

                    Next
                Else 'if Option having more than 2 line of sentence then changed it to vertical chart
                    ' multipleLines_ True makes ISFontSizeCorrect skip both of its non-setting
                    ' dialogs on the next check.
                    multipleLines_ = True
                End If
            End If

        Catch ex As Exception
            log.WriteMessage(" ChartHelper.UpdateGraphForMultilineOptions  - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        log.WriteMessage(" ChartHelper.UpdateGraphForMultilineOptions - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Starts the maximum at 1, so only an option of two or more lines sets the multiline flag.
    ''' Example: line counts 1, 2, 1 give a maximum of 2 and return True, while all single lines
    ''' leave 1 and return False. With no As clause, the Boolean is returned as Object.
    ''' </summary>
    Function FindMultiLineCount(ByRef TempSlideObject As PowerPoint.Slide, ByVal OptionCountInteger As Integer, _
                                ByVal MessageDisplayedBoolean As Boolean)
        _isMultilineOptionIsPresent = False
        Dim lineCountInteger As Integer = 0
        Dim OptionsCounterInteger As Integer = 0
        _maxLineCountInteger = 1
        Dim OptionsShapeObject As PowerPoint.Shape
        Try
            log.WriteMessage(" ChartHelper.FindMultiLineCount - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            For OptionsCounterInteger = 1 To OptionCountInteger
                ' Paragraphs are 1-based, so option n is read from paragraph n of the answers
                ' shape.
                lineCountInteger = TempSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(OptionsCounterInteger).Lines.Count

                If lineCountInteger > _maxLineCountInteger Then
                    _isMultilineOptionIsPresent = True
                    _maxLineCountInteger = lineCountInteger
                End If
            Next

            OptionsShapeObject = TempSlideObject.Shapes("Q&A_answers")
            ' Indexing the string reads its last character; a trailing Chr(13), the paragraph
            ' break PowerPoint uses, is removed so no empty paragraph follows the last option.
            ' This happens after the counting above.
            If OptionsShapeObject.TextFrame.TextRange.Text(OptionsShapeObject.TextFrame.TextRange.Text.Length - 1).Equals(Chr(13)) Then
                OptionsShapeObject.TextFrame.TextRange.Text = OptionsShapeObject.TextFrame.TextRange.Text.Remove(OptionsShapeObject.TextFrame.TextRange.Text.Length - 1, 1)
            End If
            ReleaseObject(OptionsShapeObject)
            ' Stores the maximum line count and the caller's message flag as string tags on the
            ' slide.
            TempSlideObject.Tags.Add("MaxLineCount", _maxLineCountInteger.ToString())
            TempSlideObject.Tags.Add("MessageDisplayedMultiLine", MessageDisplayedBoolean.ToString())
        Catch ex As Exception
            log.WriteMessage(" ChartHelper.FindMultiLineCount  - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        log.WriteMessage(" ChartHelper.FindMultiLineCount - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        ' Returns the shared flag even after a logged exception, reflecting only the options
        ' counted before the failure.
        Return _isMultilineOptionIsPresent
    End Function
#End Region

End Module
