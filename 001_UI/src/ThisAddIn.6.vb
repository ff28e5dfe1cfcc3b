' When a slide show ends, closes any poll still open, resets the shared polling fields of this
' partial class, puts each slide's charts, answer shapes and data labels back into their editing
' state, deletes temporary duplicate slides, and may start a CSV export on a background thread
' before restarting the auto-recovery timer. The handler runs as separate Try blocks, so a failure
' in one stage is logged and the later stages still run. The final Finally always detaches the
' keypad handler and restores the cursor. getAutoRecoverFlag reads a per-presentation setting from
' GlobalDataSet, and RecoverSlidesGraphIfRequired redraws a slide's chart once if that slide is
' queued in lstSlideToRecoverGraph.
Imports System.Threading
Imports Microsoft.Office.Core

Partial Public Class ThisAddIn

    ''' <summary>
    ''' This function is responsible to perform the clearing existing settings of Presentation and restart the auto recovery timer.
    ''' </summary>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()> Private Sub PowerPointApplication_SlideShowEnd(ByVal Pres As Microsoft.Office.Interop.PowerPoint.Presentation) Handles Application.SlideShowEnd
        ' slide and mychart are declared at method level so the last Finally block can release
        ' them; slide ends up holding the last slide the loop below visited.
        Dim slide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim mychart As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim slideName As String = String.Empty
        ' Declared outside the slide loop, so a focus slide without a PollingCount tag keeps the
        ' count read from an earlier focus slide.
        Dim pollingcount As Integer = 0

        Dim responseCompareChartShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing

        Dim datafilteringChartShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim AnswerShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing

        Try
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowEnd - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' The first stage acts only in presenter view with a poll still open: it marks the
            ' show as ended early, closes polling and draws the final results at once.
            If isPresenterView = True Then
                If PollingOpenBoolean = True Then
                    ' Setting this flag later stops the CSV export at the end of this handler.
                    _IsEscapePressed = True

                    ' With simulated input and at least one response, the current slide is tagged
                    ' as polled, so the second stage below clears the answer counts.
                    If InputDeviceSelectedString.Equals("Simulated Data", StringComparison.CurrentCultureIgnoreCase) AndAlso NumberOfResponsesInteger > 0 Then

                        PowerPointCurrentSlideObject.Tags.Add("IsPolled", "Yes")

                    End If
                    ResponseManagerFormObject.ClosePolling()
                    ' Passing Nothing for sender and arguments runs the timer's drawing routine
                    ' directly instead of waiting for a timer tick.
                    ResponseManagerFormObject.TimerElapsedDrawGraphResults(Nothing, Nothing)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowEnd -  Exception: " & ex.Message & _
            "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Try
            ' The second stage resets the shared slide-show state so the next show starts from its
            ' initial values.
            _adjctCmprsnSldPstionFirstTime = False
            _isSlideShowEnds = True

            IsCountDownThreadRunningBoolean = False
            IsDrawGraphcalledBoolean = False


            IndexOfcellOfResponseGridInteger = 5
            NumberOfResponsesInteger = 0

            If PowerPointCurrentSlideObject IsNot Nothing Then

                ' A missing IsPolled tag reads as an empty string and fails this test, so answer
                ' counts are kept; when it passes, every count is zeroed and the answer index
                ' restarts at 1.
                If PowerPointCurrentSlideObject.Tags.Item("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then
                    For iIndex As Integer = 0 To AnswersIntegerArray.Length - 1
                        AnswersIntegerArray(iIndex) = 0
                    Next
                    AnswerIndexInteger = 1
                End If

                If ResponseManagerFormObject IsNot Nothing Then

                    If ResponseManagerFormObject.IsDisposed = False Then
                        ' If a poll is still open, the counter and grid objects are fetched again,
                        ' a 500 ms timer is created if none exists, and polling is closed for the
                        ' current slide's ID before the form is closed.
                        If PollingOpenBoolean = True Then
                            ResponseCounterObject = Common_Functions.GetResponseCounterObject()
                            ResponseGridObject = Common_Functions.GetResponseGridObject()

                            If KeyboardHookTimertoDrawGraphResults Is Nothing Then
                                KeyboardHookTimertoDrawGraphResults = New System.Timers.Timer(500)
                            End If

                            ResponseManagerFormObject.ProcessClosePolling(PowerPointCurrentSlideObject.SlideID)
                            ' Blocks the calling thread for 700 ms between closing the poll and
                            ' closing the form.
                            Thread.Sleep(700)
                        End If
                        '2013 crash fix
                        ResponseManagerFormObject.Close()
                        ' Both branches close and release the form, whether or not it was already
                        ' disposed.
                        ReleaseObject(ResponseManagerFormObject)
                    Else
                        ResponseManagerFormObject.Close()
                        ReleaseObject(ResponseManagerFormObject)
                    End If

                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowEnd - Exception1: " & ex.Message & _
                        "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Try
                ' Placed in Finally, so the slide restore below runs even when the reset above
                ' throws.
                ReleaseObject(_sessionCreatorObject)
                If _publicFunctionsObject Is Nothing Then
                    _publicFunctionsObject = New PublicFunctions
                End If
                '---------------------------
                '   Bug Id:16083
                '   Elect Slide fix
                '---------------------------
                Dim isShowablebars As Boolean = False
                ' For each slide, picks which chart shape to show and whether to show data labels;
                ' isShowablebars records that a chart branch has already dealt with the labels, so
                ' the answer-shape block below does not show them again.
                For Each slide In Pres.Slides


                    isShowablebars = False


                    ' A slide without a SlideName tag gets an empty name and takes the non-focus
                    ' branch.
                    slideName = slide.Tags.Item("SlideName")
                    Dim qnaChartShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing



                    qnaChartShape = GetShapeObject(slide, "Q&A_Charts")
                    ' On focus slides the ShowGraph tag decides whether the Q&A chart and its
                    ' labels are visible.
                    If slideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) = True Then
                        If Not String.IsNullOrEmpty(slide.Tags.Item("PollingCount")) Then
                            pollingcount = CInt(slide.Tags.Item("PollingCount"))
                        End If

                        ' A focus slide polled more than once but still tagged No is retagged Yes;
                        ' for example, PollingCount "3" with IsPolled "No" becomes "Yes", so the
                        ' check below does not show horizontal labels for it.
                        If pollingcount > 1 AndAlso slide.Tags.Item("IsPolled").Equals("No") Then
                            slide.Tags.Add("IsPolled", "Yes")
                        End If


                        If slide.Tags.Item("ShowGraph").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then

                            If qnaChartShape IsNot Nothing Then
                                qnaChartShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                            End If
                            ' Horizontal text-box labels are shown here only while the focus slide
                            ' is still unpolled.
                            If slide.Tags.Item("chartType").Equals("Horizontal") AndAlso slide.Tags.Item("IsPolled").Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                                ShowTextBoxDataLabels(slide)
                            End If
                            isShowablebars = True
                        Else
                            If qnaChartShape IsNot Nothing Then
                                qnaChartShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                            End If
                            ' With ShowGraph off, the chart and labels are hidden, yet
                            ' isShowablebars is still set, so the answer block below leaves the
                            ' labels hidden.
                            HideTextBoxDataLabels(slide)
                            isShowablebars = True

                        End If
                    Else
                        ' On other slides the Q&A chart is checked first, then the
                        ' comparing-responses chart, then the data-filtering chart; election
                        ' slides show labels whatever their chart type.
                        If qnaChartShape IsNot Nothing Then
                            qnaChartShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                            If slide.Tags.Item("chartType").Equals("Horizontal") OrElse ElectionSlideManager.IsElectionSlide(slide) Then
                                ShowTextBoxDataLabels(slide)
                            End If
                            isShowablebars = True
                        Else
                            responseCompareChartShape = GetShapeObject(slide, "ComparingResponsesChart")
                            If responseCompareChartShape Is Nothing Then
                                datafilteringChartShape = GetShapeObject(slide, "DataFilteringChart")

                                If datafilteringChartShape IsNot Nothing Then

                                    datafilteringChartShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue

                                    If slide.Tags.Item("chartType").Equals("Horizontal") Then
                                        ShowTextBoxDataLabels(slide)
                                    End If
                                    isShowablebars = True
                                End If
                            Else
                                ' Contains matches any chart type with "Pie" in its name; pie
                                ' comparisons also have a right-hand chart shape that is made
                                ' visible with the main one.
                                If slide.Tags.Item("chartType").Contains("Pie") Then

                                    Dim comparePieChartSHape As Microsoft.Office.Interop.PowerPoint.Shape = GetShapeObject(slide, "ComparingResponsesChartRight")

                                    If comparePieChartSHape IsNot Nothing Then

                                        comparePieChartSHape.Visible = MsoTriState.msoTrue
                                    End If
                                End If
                                responseCompareChartShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                                If slide.Tags.Item("chartType").Equals("Horizontal") Then
                                    ShowTextBoxDataLabels(slide)
                                End If
                                isShowablebars = True
                            End If
                        End If
                    End If


                    ' Bars and statistical objects are shown on every slide, whichever branch ran
                    ' above.
                    HideOrShowBars(slide, True)
                    HideOrShowStatisticalObjects(slide, True)

                    AnswerShape = GetShapeObject(slide, "Q&A_answers")
                    If AnswerShape IsNot Nothing Then
                        ' Answer shapes are handled for every slide except data-slicing slides,
                        ' which are included only when their chart type is
                        ' DataFilteringHorizontalChart.
                        If slideName.Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) = False OrElse slide.Tags("ChartType").Equals("DataFilteringHorizontalChart", StringComparison.CurrentCultureIgnoreCase) = True Then
                            If slideName.Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                                ' Texting slides with no collected answers hide the answer shape,
                                ' labels and answer images; otherwise the shape is shown, and
                                ' labels and images too if no chart branch handled them.
                                If GetTextingSlideObjectBySlideID(slide.Tags.Item("SlideID")).answersStringList.Count = 0 Then
                                    AnswerShape.Visible = MsoTriState.msoFalse
                                    HideTextBoxDataLabels(slide)
                                    ShowHideAnswerImageShapes(slide, False)

                                Else
                                    AnswerShape.Visible = MsoTriState.msoTrue
                                    If isShowablebars = False Then
                                        ShowTextBoxDataLabels(slide)
                                        ShowHideAnswerImageShapes(slide, True)
                                    End If
                                End If

                            Else
                                AnswerShape.Visible = MsoTriState.msoTrue
                                If isShowablebars = False Then

                                    If slideName.Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) AndAlso qnaChartShape.Visible = MsoTriState.msoFalse Then
                                        HideTextBoxDataLabels(slide)
                                    Else
                                        ShowTextBoxDataLabels(slide)
                                    End If
                                    ShowHideAnswerImageShapes(slide, True)

                                End If
                            End If
                        End If
                    End If


                    ' Question slides get their answer images and text shown again, and the
                    ' response table is made visible; a failure with the table is logged as
                    ' information and the loop goes on.
                    If slideName.ToString.Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        _publicFunctionsObject.DisplayAnswerImagesAndAnswerText(slide)
                        Try
                            Dim responseTableShape As Microsoft.Office.Interop.PowerPoint.Shape = GetShapeObject(slide, "ResponseTable")
                            If responseTableShape IsNot Nothing Then
                                responseTableShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                            End If
                        Catch ex As Exception
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowEnd - ResponseTable not available for use. ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                        End Try

                    End If

                    If slideName.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        Try
                            ' Shapes(name) throws when the shape is missing, so a multi-vote slide
                            ' without the new answers shape is logged by the inner Catch and the
                            ' loop goes on.
                            If HasShape(slide, "Q&A_Charts_New") AndAlso slide.Shapes("Q&A_answers_New") IsNot Nothing Then

                                slide.Shapes("Q&A_Charts_New").Visible = Microsoft.Office.Core.MsoTriState.msoTrue

                            End If
                        Catch ex As Exception
                            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowEnd - Exception3: " & ex.Message & _
                                                "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)


                        End Try

                    End If

                Next
            Catch ex As Exception
                ' Any other failure stops the loop, so slides after the failing one keep their
                ' slide-show state.
                Log.WriteMessage(" Connect.PowerPointApplication_SlideShowEnd - Finally Exception4: " & ex.Message & _
                                                                               "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            End Try


        End Try

        ' The third stage clears the duplicate-response guard, deletes temporary slides, disposes
        ' the keyboard hook form and decides whether to export.
        Try
            Dim indexToRemove As Integer
            Dim deletedIndexCount As Integer = -1

            ' The guard is created if missing, or cleared if it has entries; the two counters go
            ' back to 1 only in the clearing case.
            If guardForRresponses Is Nothing Then
                guardForRresponses = New Hashtable
                Log.WriteMessage(" ((((((((((((    guardForRresponses reinitialized after slideShowEnd  )))))))))))  ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Else
                If guardForRresponses.Count > 0 Then
                    Dim guradCount As Integer = guardForRresponses.Count
                    guardForRresponses.Clear()
                    quardResponseCountterRewirter = 1
                    quardResponseCountter = 1

                    Log.WriteMessage(" ((((((((((((    guardForRresponses  (size=" & guradCount.ToString & ")  clear after slideShowEnd  )))))))))))  ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                End If
            End If

            ' Each deletion moves later slides down one place, so the number already deleted is
            ' subtracted: queued indexes 3, 5, 8 delete slides 3, 4 and 6. This works only if the
            ' indexes were queued in ascending order.
            While duplicateNormalSlides.Count > 0

                deletedIndexCount = deletedIndexCount + 1
                indexToRemove = CInt(duplicateNormalSlides.Dequeue)

                indexToRemove = indexToRemove - deletedIndexCount

                ' Deletes from the active presentation, not from Pres.
                Me.PowerPointApplication.ActivePresentation.Slides(indexToRemove).Delete()

                Log.WriteMessage(" TempSlide at index=  " & indexToRemove & " deleted successfully.", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End While

            If Not frmKeyboardHook Is Nothing AndAlso Not frmKeyboardHook.IsDisposed Then
                frmKeyboardHook.Dispose()
                ReleaseObject(frmKeyboardHook)
            End If
            ' On Office 15.0 and 16.0 the export starts only if every slide was viewed (viewed
            ' count equals Pres.Slides.Count) and the show did not end early; on other versions
            ' only the early-end flag is checked.
            If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then

                If totalSlideViewedInSS = Pres.Slides.Count And Not _IsEscapePressed Then
                    Dim csvFullPath As String = GetExportPath()
                    ' The export runs on its own thread so this handler returns without waiting;
                    ' the path is passed as the thread's Object argument.
                    Dim csvthread As New Thread(AddressOf ExportCSVThread)
                    csvthread.Start(csvFullPath)
                End If

            Else
                If Not _IsEscapePressed Then
                    Dim csvFullPath As String = GetExportPath()
                    Dim csvthread As New Thread(AddressOf ExportCSVThread)
                    csvthread.Start(csvFullPath)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowEnds - Exception3: " & ex.Message & _
                                                         "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' This Finally always runs: it detaches the keypad handler so responses stop being
            ' processed, clears the in-show flag, shows the cursor again and restarts the
            ' auto-recovery timer if one exists.
            ReleaseObject(slide)
            ReleaseObject(mychart)
            Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^    Exit In PowerPointApplication_SlideShowEnd    ^^^^^^^^^^^^^^^^^^^^  ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            RemoveHandler BaseControllerObject.OnKeypadResponse, AddressOf objSerialPortNetworkManager_OnKeypadResponse
            _inSlideShow = False
            Cursor.Show()
            If Not _objAutoRecvryTimer Is Nothing Then
                _objAutoRecvryTimer.Start()
            End If
            Log.WriteMessage(" Connect.PowerPointApplication_SlideShowEnd - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub


    ''' <summary>
    ''' Waits two seconds before exporting to the given path; exceptions are caught and logged here
    ''' because an unhandled exception on a worker thread would end the process.
    ''' </summary>
    Private Sub ExportCSVThread(ByVal exportPath As Object)
        Try

            Log.WriteMessage(" Connect.ExportCSVThread - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Thread.Sleep(2000)
            ExportCSV(CStr(exportPath))

        Catch ex As Exception
            Log.WriteMessage(" Connect.ExportCSVThread - Exception: " & ex.Message & _
            "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.ExportCSVThread - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Reads AutoRec from the first row of the table named by the presentation ID plus
    ''' "_PresentationSettingsDataTable"; for example, ID "42" reads table
    ''' "42_PresentationSettingsDataTable". An empty or null value becomes "Yes"; a missing table or
    ''' row is logged and Nothing is returned, so callers can get Nothing as well as a value.
    ''' </summary>
    Private Function getAutoRecoverFlag(ByVal presID As String) As String
        Dim autoRecover As String = Nothing

        Try
            Log.WriteMessage(" Connect.getAutoRecoverFlag - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim presIDToCompare As String = presID & "_PresentationSettingsDataTable"
            autoRecover = GlobalDataSet.Tables(presIDToCompare).Rows(0).Item("AutoRec").ToString()

            If String.IsNullOrEmpty(autoRecover) Then
                autoRecover = "Yes"
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.getAutoRecoverFlag - Exception: " & ex.Message & _
                        "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.getAutoRecoverFlag - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return autoRecover
    End Function

    ''' <summary>
    ''' The ID is removed from the list before drawing, so each queued slide is redrawn at most once
    ''' and a failed draw is only logged; the chart type comes from the current slide's ChartType
    ''' tag, so the ID passed should be that slide's.
    ''' </summary>
    Private Sub RecoverSlidesGraphIfRequired(ByRef slideID As Integer)

        Try
            Log.WriteMessage(" Connect.RecoverSlidesGraphIfRequired - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If lstSlideToRecoverGraph.Contains(slideID) Then
                lstSlideToRecoverGraph.Remove(slideID)
                ChartFactory.GetChartObject(PowerPointCurrentSlideObject.Tags.Item("ChartType")).DrawGraph(slideID, PowerPointCurrentSlideObject)
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.RecoverSlidesGraphIfRequired - Exception: " & ex.Message & _
                                        "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            Log.WriteMessage(" Connect.RecoverSlidesGraphIfRequired - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub


End Class
