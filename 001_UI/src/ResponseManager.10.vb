' Turns key presses during a PowerPoint slide show into polling and navigation actions for the
' response form. KeyboardDown locks the current slide object and returns early in several cases: a
' right-click pause, an open quick-slide menu, a form that is not in the foreground, or a chart
' being drawn. Otherwise it runs the key through a chain of separate If blocks that share the
' polling and graph flags. Forward and backward keys are forwarded to KeyboardMouseDown as
' synthetic mouse events when polling is closed. When polling is open they go to the polling-close
' and slide-jump routines instead. Escape can end with ProcessFocusSlideEscape marking a focus
' slide's question as final, and every exit releases the COM objects fetched during the call.
Imports Microsoft.Office.Core

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Win32 call that returns the handle of the window currently in the foreground;
    ''' ActiveWindowIsPowerPointSlideShow compares it with this form's handle.
    ''' </summary>
    Private Declare Function GetForegroundWindow Lib "user32" () As IntPtr


    ''' <summary>
    ''' The key checks below are independent If blocks rather than ElseIf, so one key can trigger
    ''' more than one block. For example, Right with polling closed passes both the
    ''' forward-navigation block and the later block that reads the ShowResults setting. Every
    ''' Return inside the Try still runs the Finally block that releases the slide, grid, counter
    ''' and helper objects.
    ''' </summary>
    Public Sub KeyboardDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim showResultsValue, SlideSetTableName As String
        showResultsValue = String.Empty
        SlideSetTableName = String.Empty
        Dim FinalPowerPointSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Try
            ' PowerPointCurrentSlideObject must already be set and must carry a SlideName tag. If
            ' it is null, this line or the SyncLock below throws, and the outer handler logs the
            ' exception.
            Log.WriteMessage("Response Manager.KeyboardDown - Start: " & " e.KeyCode= " & e.KeyCode.ToString & " , sender= " & sender.GetType.ToString & " , SlideName= " & PowerPointCurrentSlideObject.Tags("SlideName").ToString, TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Serializes the whole key handler with any other code that locks this same slide
            ' object, including the nested calls made below.
            SyncLock PowerPointCurrentSlideObject

                ' A right-click that has paused the show makes keys do nothing until the show
                ' resumes.
                If ((IsMouseRightButtonClicked = True) AndAlso PowerPointCurrentSlideObject.Application.ActivePresentation.SlideShowWindow.View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowPaused) Then
                    Return
                End If
                ' Keys are ignored while the quick-slide menu is open or when this form does not
                ' hold the foreground after it asks for focus.
                If ((IsInsertQuickSlideMenuOpened = False) AndAlso (ActiveWindowIsPowerPointSlideShow())) Then
                    Log.WriteMessage("Response Manager.KeyboardDown:  PowerPoint is Active Window ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    If (isChartDrawing = True) Then
                        Log.WriteMessage(" ResponseManager.KeyboardMouseDown else Chart drwaing -: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Return
                    End If
                    Try
                        _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                        ' The slide is looked up again by ID in the active presentation; this
                        ' fresh reference is the one released in Finally.
                        FinalPowerPointSlide = (_powerpointApplicationObject).ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)

                        ' Both data-table names come from the PresentationID custom property, e.g.
                        ' an ID of 42 gives 42_PresentationSettingsDataTable and
                        ' 42_SlideSettingsDataTable. They are read only by the ShowResults lookup
                        ' near the end.
                        showResultsValue = ((_powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value) & "_PresentationSettingsDataTable")
                        SlideSetTableName = ((_powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value) & "_SlideSettingsDataTable")

                        If (Me.Focused = False) Then
                            Me.Focus()
                        End If

                        ' The counter and grid fields are released in Finally on every call, so
                        ' each call fetches them anew here.
                        ResponseCounterObject = Common_Functions.GetResponseCounterObject

                        ResponseGridObject = Common_Functions.GetResponseGridObject

                        Dim currentSlideID As Double = FinalPowerPointSlide.SlideID
                        ' With polling closed, T only toggles the results display and returns, so
                        ' no other key block runs for it.
                        If e.KeyCode.Equals(Keys.T) Then
                            If Not PollingOpenBoolean Then
                                ShowHideResults_Click(sender, e)
                                Log.WriteMessage(" ResponseManager. KeyboardDown - End4: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                Return
                            End If
                        End If
                        If ((PollingOpenBoolean = True) And (InputDeviceSelectedString.Equals("Keyboard Values"))) Then
                            ' Top-row digit keys have codes 48-57. A key counts as an answer only
                            ' when it lies within the number of valid answers, e.g. with 4 answers
                            ' the keys 1-4 (49-52) map to answers 1-4. The 0 key (48) is accepted
                            ' only when there are exactly 10 answers and is passed on as answer 0.
                            If (((e.KeyCode) >= 49) And ((e.KeyCode) <= NumberOfValidAnswersInteger + 48) OrElse (e.KeyCode = 48 And NumberOfValidAnswersInteger = 10)) Then
                                Try
                                    ProcessKeyPressForKeyboardValues(FinalPowerPointSlide, e.KeyCode - 48)
                                Catch ex As Exception
                                    Log.WriteMessage(" ResponseManager.KeyboardDown - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                End Try
                            End If
                        End If


                        ' Forward keys with polling closed. A focus-slide click that reports it
                        ' handled the key ends processing here.
                        If e.KeyCode = Keys.Next Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.N Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Space Or e.KeyCode = Keys.Enter Then
                            If ProcessFocusSlideClicik() Then
                                Log.WriteMessage(" ResponseManager. KeyboardDown - End3: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                Return
                            End If
                            If PollingOpenBoolean = False Then
                                Try
                                    _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject

                                    ' After a slide whose results are delayed, the first forward
                                    ' key reveals the chart and its data labels instead of
                                    ' advancing, and clears the flag so the next press advances. A
                                    ' 1x1 shape is added off the slide at -500,-500 and deleted at
                                    ' once, so the slide ends with no extra shape.
                                    If ShowResponseGraphforDelayOption Then
                                        ShowResponseGraphforDelayOption = False
                                        PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                                        ChartHelper.ShowTextBoxDataLabels(PowerPointCurrentSlideObject)
                                        Dim dummyShape As Microsoft.Office.Interop.PowerPoint.Shape = PowerPointCurrentSlideObject.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1)
                                        dummyShape.Delete()
                                        Log.WriteMessage(" ****ResponseManager.KeyboardDown****: PowerPointCurrentSlideObject.Shapes(QA_CHARTS).Visible = " + PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible.ToString(), TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                        Return
                                    End If
                                    _slideShowEndsVia = "Keyboard"
                                    ' Forward navigation is done by KeyboardMouseDown, given a
                                    ' synthetic single left click at 300,300 with zero wheel
                                    ' delta; _slideShowEndsVia records that a keyboard key started
                                    ' it.
                                    Dim buttonclick1 As New MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 300, 300, 0)
                                    KeyboardMouseDown(sender, buttonclick1)
                                Catch ex As Exception
                                    Log.WriteMessage(" ResponseManager.KeyboardDown - If (PollingOpenBoolean = False) Then - Exception2: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                End Try
                            End If
                        End If
                        ' Backward keys jump directly while polling is open. Otherwise they send a
                        ' synthetic event with no button and a wheel delta of 120, unlike the left
                        ' click used for forward keys.
                        If e.KeyCode = Keys.Prior Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.P Or e.KeyCode = Keys.Back Or e.KeyCode = Keys.Up Then
                            If PollingOpenBoolean = True Then
                                GoToPerviousSlide(PowerPointCurrentSlideObject.SlideID)
                            Else
                                Dim buttonclickprevious As New MouseEventArgs(System.Windows.Forms.MouseButtons.None, 1, 300, 300, 120)
                                KeyboardMouseDown(sender, buttonclickprevious)
                            End If

                        End If


                        If e.KeyCode = Keys.Home Then
                            If PollingOpenBoolean = True Then
                                GoToFirstSlide(PowerPointCurrentSlideObject.SlideID)
                            Else
                                ' With polling closed, the jump to the first slide is deferred to
                                ' TimerFiredForSlideShowNextOrPrevious, which receives "First"
                                ' through NextOrPrevious; End below does the same with "Last".
                                NextOrPrevious = "First"
                                AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious

                                TimerForSlideShowNextOrPrevious.Enabled = True
                                TimerForSlideShowNextOrPrevious.Start()
                            End If
                        End If
                        If e.KeyCode = Keys.End Then
                            If PollingOpenBoolean = True Then
                                GoToLastSlide(PowerPointCurrentSlideObject.SlideID)
                            Else
                                NextOrPrevious = "Last"
                                AddHandler TimerForSlideShowNextOrPrevious.Elapsed, AddressOf TimerFiredForSlideShowNextOrPrevious
                                TimerForSlideShowNextOrPrevious.Enabled = True
                                TimerForSlideShowNextOrPrevious.Start()
                            End If
                        End If

                        If (e.KeyCode = Keys.Escape) Then
                            ' The flag is set before any other check, so it is already true when
                            ' the chart-drawing return below is taken.
                            _IsEscapePressed = True

                            If (isChartDrawing = True) Then
                                Log.WriteMessage(" ResponseManager.KeyboardMouseDown Chart drwaing : ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                Return
                            End If
                            ' Escape leaves the slide show when polling is closed and closes
                            ' polling when it is open; in both cases a focus slide may then be
                            ' marked final.
                            If PollingOpenBoolean = False Then
                                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Exit()
                            End If
                            If PollingOpenBoolean = True Then
                                Try
                                    ProcessClosePolling(FinalPowerPointSlide.SlideID)

                                Catch ex As Exception
                                    Log.WriteMessage(" responseManager.KeyboardDown - If (PollingOpenBoolean = False) Then - Exception3: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                End Try
                            End If
                            ProcessFocusSlideEscape()
                        End If

                        If (e.KeyCode = Keys.F And PollingOpenBoolean = False) Then
                            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject

                            ' F and L act only with polling closed, and keep _CurrentSlideIndex in
                            ' line with the slide the view jumps to: 1 for the first slide, the
                            ' slide count for the last.
                            _CurrentSlideIndex = 1

                            _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.First()

                        End If

                        If (e.KeyCode = Keys.L And PollingOpenBoolean = False) Then
                            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject

                            _CurrentSlideIndex = _powerpointApplicationObject.ActivePresentation.Slides.Count

                            _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.Last()

                        End If

                        If (e.KeyCode = Keys.R And PollingOpenBoolean = False) Then

                            ' R saves the current graph flags into the _org fields before forcing
                            ' the graph on, so other code can restore them later; _isRPressed
                            ' marks that R caused the change.
                            _orgShowGraphBoolean = ShowGraphBoolean
                            _orgIsDrawGraphcalledBoolean = IsDrawGraphcalledBoolean
                            ShowGraphBoolean = True
                            IsDrawGraphcalledBoolean = False
                            _isRPressed = True

                            KeyboardHookTimertoDrawGraphResults.Enabled = True

                            ' Each shape is toggled only if it exists. CInt turns the visibility
                            ' value into an integer: msoTrue (-1) is nonzero and counts as
                            ' visible, msoFalse (0) counts as hidden.
                            If Not ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_Charts") Then

                            ElseIf CInt(PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible) Then
                                PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoFalse
                                ChartHelper.HideTextBoxDataLabels(PowerPointCurrentSlideObject)
                            Else
                                PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Visible = MsoTriState.msoTrue
                                ChartHelper.ShowTextBoxDataLabels(PowerPointCurrentSlideObject)
                            End If

                            ' Texting slides also toggle their answers shape and second text box
                            ' along with the chart.
                            If (PowerPointCurrentSlideObject.Tags("SlideName").Equals("TextingSlide")) Then
                                If Not ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_answers") Then

                                ElseIf CInt(PowerPointCurrentSlideObject.Shapes("Q&A_answers").Visible) Then
                                    PowerPointCurrentSlideObject.Shapes("Q&A_answers").Visible = MsoTriState.msoFalse
                                Else
                                    PowerPointCurrentSlideObject.Shapes("Q&A_answers").Visible = MsoTriState.msoTrue
                                End If
                                If Not ChartHelper.HasShape(PowerPointCurrentSlideObject, "TextingBox2") Then

                                ElseIf CInt(PowerPointCurrentSlideObject.Shapes("TextingBox2").Visible) Then
                                    PowerPointCurrentSlideObject.Shapes("TextingBox2").Visible = MsoTriState.msoFalse
                                Else
                                    PowerPointCurrentSlideObject.Shapes("TextingBox2").Visible = MsoTriState.msoTrue
                                End If
                            End If


                            Dim shapeCount As Integer

                            shapeCount = 0
                            If KeyboardHookTimertoDrawGraphResults.Enabled = True Then
                                KeyboardHookTimertoDrawGraphResults.Stop()
                                KeyboardHookTimertoDrawGraphResults.Enabled = False
                            End If

                            ' Each bar group BarN, with its BarTextN and optional BarNoN label, is
                            ' flipped between shown and hidden. N runs from 0 up to and including
                            ' the slide's shape count, so a slide with 5 shapes checks Bar0
                            ' through Bar5. A missing BarN is skipped. An existing BarN without a
                            ' matching BarTextN throws, and the outer handler logs the exception.
                            If PowerPointCurrentSlideObject.Shapes.Count > 0 Then
                                For shapeCount = 0 To PowerPointCurrentSlideObject.Shapes.Count
                                    If (Not ChartHelper.HasShape(PowerPointCurrentSlideObject, "Bar" & shapeCount)) Then

                                    ElseIf PowerPointCurrentSlideObject.Shapes("Bar" & shapeCount).Visible = 0 Then
                                        If Not ChartHelper.HasShape(PowerPointCurrentSlideObject, "BarNo" & shapeCount) Then

                                        Else
                                            PowerPointCurrentSlideObject.Shapes("BarNo" & shapeCount).Visible = MsoTriState.msoTrue
                                        End If
                                        PowerPointCurrentSlideObject.Shapes("Bar" & shapeCount).Visible = MsoTriState.msoTrue
                                        PowerPointCurrentSlideObject.Shapes("BarText" & shapeCount).Visible = MsoTriState.msoTrue
                                    Else
                                        If Not ChartHelper.HasShape(PowerPointCurrentSlideObject, "BarNo" & shapeCount) Then

                                        Else
                                            PowerPointCurrentSlideObject.Shapes("BarNo" & shapeCount).Visible = MsoTriState.msoFalse
                                        End If
                                        PowerPointCurrentSlideObject.Shapes("Bar" & shapeCount).Visible = MsoTriState.msoFalse
                                        PowerPointCurrentSlideObject.Shapes("BarText" & shapeCount).Visible = MsoTriState.msoFalse

                                    End If
                                Next
                            End If

                        End If

                        If ((PollingOpenBoolean = True) And (InputDeviceSelectedString.Equals("Keyboard Values"))) Then
                            ' Same mapping as the top-row digits but for the numeric keypad (codes
                            ' 96-105), e.g. NumPad3 (99) becomes answer 3 and NumPad0 (96) is
                            ' accepted only with 10 answers.
                            If (((e.KeyCode) >= 97) And ((e.KeyCode) <= NumberOfValidAnswersInteger + 96) OrElse (e.KeyCode = 96 And NumberOfValidAnswersInteger = 10)) Then
                                Try
                                    ProcessKeyPressForKeyboardValues(FinalPowerPointSlide, e.KeyCode - 96)
                                Catch ex As Exception
                                    Log.WriteMessage(" ResponseManager.KeyboardDown - If (PollingOpenBoolean = False) Then - Exception4: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                End Try
                            End If
                        End If
                        Try

                            ' This second forward-key pass also includes Left. With polling open
                            ' it clears the Escape flag and, unless the focus slide handles the
                            ' click, closes polling for the current slide.
                            If e.KeyCode = Keys.Next Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.N Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Space Or e.KeyCode = Keys.Enter Then
                                If PollingOpenBoolean = True Then
                                    _IsEscapePressed = False
                                    If ProcessFocusSlideClicik() Then
                                        Log.WriteMessage(" ResponseManager. KeyboardDown - End1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                        Return
                                    End If
                                    ProcessClosePolling(FinalPowerPointSlide.SlideID)

                                Else
                                    If ProcessFocusSlideClicik() Then
                                        Log.WriteMessage(" ResponseManager. KeyboardDown - End2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                        Return
                                    End If
                                    _publicfunctionsobject = New PublicFunctions

                                    Dim _ShowResultsString As String = String.Empty

                                    ' A slide-level ShowResults row, matched by the slide's
                                    ' SlideID tag, takes precedence. Otherwise the
                                    ' presentation-level value in the first row of the
                                    ' presentation settings table is used, so that table must hold
                                    ' at least one row.
                                    If GlobalDataSet.Tables(SlideSetTableName).Select("slideID='" & FinalPowerPointSlide.Tags("SlideID").ToString & "' and SettingName='ShowResults'").Length > 0 Then
                                        _ShowResultsString = GlobalDataSet.Tables(SlideSetTableName).Select("slideID='" & FinalPowerPointSlide.Tags("SlideID").ToString & "' and SettingName='ShowResults'")(0).Item("SettingValue").ToString

                                    Else
                                        _ShowResultsString = CStr(GlobalDataSet.Tables(showResultsValue).Rows(0).Item("ShowResults"))
                                    End If


                                    If _ShowResultsString <> String.Empty Then

                                        ' With delayed results, a countdown clock on the slide
                                        ' triggers ResponseManager_LostFocus, and the graph flag
                                        ' is cleared so results stay hidden.
                                        If _ShowResultsString = "Delay" Then

                                            If CountDownClockIndicator.FindCountDownClock(PowerPointCurrentSlideObject) Then
                                                ResponseManager_LostFocus()
                                            End If

                                            ShowGraphBoolean = False
                                        End If

                                    End If


                                End If
                                If (Me.Focused = False) Then
                                    Me.Focus()
                                End If
                            End If
                        Catch ex As Exception
                            Log.WriteMessage(" ResponseManager.KeyboardDown - To make user able move to next slide using key pressing - Exception5: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        End Try
                    Catch ex As Exception
                        Log.WriteMessage(" ResponseManager.KeyboardDown - Exception6: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    End Try
                End If

            End SyncLock
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.KeyboardDown - Exception7: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Releases run whether the call returned early, failed or finished, so the shared grid
            ' and counter fields should not be reused after this call without fetching them again.
            Common_Functions.ReleaseObject(FinalPowerPointSlide)
            Common_Functions.ReleaseObject(ResponseGridObject)
            Common_Functions.ReleaseObject(ResponseCounterObject)
            Common_Functions.ReleaseObject(_publicfunctionsobject)

            Log.WriteMessage(" ResponseManager. KeyboardDown - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after Escape. Only on a slide named FocusSlide that has been polled more than once or
    ''' has at least one response, it hides the chart and its labels, tags the slide ShowGraph=No
    ''' and marks the question text as final. The function always returns Nothing, and any failure,
    ''' such as a missing shape or a PollingCount tag that CInt cannot convert, is only logged.
    ''' </summary>
    Private Function ProcessFocusSlideEscape() As Object
        Try
            Log.WriteMessage(" ResponseManager.ProcessFocusSlideEscape - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If currentSlideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then
                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                Dim focusSlide As Microsoft.Office.Interop.PowerPoint.Slide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)
                Dim questionText As String
                If CInt(focusSlide.Tags("PollingCount")) > 1 OrElse NumberOfResponsesInteger > 0 Then
                    focusSlide.Tags.Add("ShowGraph", "No")
                    focusSlide.Shapes("Q&A_Charts").Visible = MsoTriState.msoFalse
                    ChartHelper.HideTextBoxDataLabels(focusSlide)
                    ' Any existing "(Final)" is removed before the suffix is appended, so repeated
                    ' presses keep a single suffix. For example, "Best option? (Final)" becomes
                    ' "Best option?" after Replace and Trim, then "Best option? (Final)" again.
                    Dim questionShape As Microsoft.Office.Interop.PowerPoint.Shape = focusSlide.Shapes("Q&A_questions")
                    questionText = questionShape.TextFrame.TextRange.Text
                    If questionText.Contains("(Final)") Then
                        questionText = questionText.Replace("(Final)".Trim(), "")
                    End If
                    questionShape.TextFrame.TextRange.Text = questionText.Trim() & " (Final)"
                    ' DoEvents lets pending window messages, including any repaint of the changed
                    ' text, be processed before returning to the key handler.
                    System.Windows.Forms.Application.DoEvents()
                End If
                Common_Functions.ReleaseObject(focusSlide)
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ProcessFocusSlideEscape - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ProcessFocusSlideEscape - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function

    ''' <summary>
    ''' Returns True only when this form's own handle is the foreground window just after it asks
    ''' for focus; the result is False if another window stays in front or if an exception occurs.
    ''' </summary>
    Private Function ActiveWindowIsPowerPointSlideShow() As Boolean
        ActiveWindowIsPowerPointSlideShow = False
        Try
            Log.WriteMessage(" ResponseManager.ActiveWindowIsPowerPointSlideShow - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Focus()
            Dim foreGroundWindowIntPtr As IntPtr = CType(GetForegroundWindow(), IntPtr)
            If (Me.Handle = foreGroundWindowIntPtr) Then
                ActiveWindowIsPowerPointSlideShow = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ActiveWindowIsPowerPointSlideShow - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ActiveWindowIsPowerPointSlideShow - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function


End Class
