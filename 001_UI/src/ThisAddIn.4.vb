' Handles PowerPoint slide-selection changes and rebuilds the answer chart on the current slide.
' The selection handler loads per-presentation data tables keyed by the PresentationID custom
' property and clears data for deleted slides. On election or multi-vote slides it captures the
' answer text, and it refreshes the chart when the answer-text flags are set. It then stores the
' active slide in PowerPointCurrentSlideObject and raises GrayOutChartTypes. chartRebuild works on
' that shared slide object: it normalizes the "Q&A_answers" text, sets both answer-text flags, and
' redraws bars, realigns an election slide, or updates the Excel-backed chart. Both methods log
' exceptions instead of propagating them.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports UI.EzvoteChart
Imports UI.TalronoSlideLibrary

Partial Public Class ThisAddIn

#Region "Methods"

#Region "New Slide Methods"
    ''' <summary>
    ''' The work is split into two Try blocks, so an exception while loading data tables or removing
    ''' slide data is only logged and the second block still runs.
    ''' </summary>
    Private Sub PowerPointApplication_SlideSelectionChanged(SldRange As PowerPoint.SlideRange) Handles Application.SlideSelectionChanged
        ' SlidesCount stays 0 if the first block throws before it is assigned, which makes the
        ' second block skip the answer-text checks and the chart refresh.
        Dim SlidesCount As Integer = 0
        Try
            Log.WriteMessage(" Connect.PowerPointApplication_SlideSelectionChanged - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Exiting here also skips the second Try, so for an empty selection the Finally
            ' resets, the timer check and the End log do not run.
            If SldRange.Count = 0 Then Exit Sub
            Dim PowerpointPresenation = PowerPointApplication.ActivePresentation
            ' The shared CreateDataTable instance is created only on first use and reused by later
            ' selection changes.
            If (CommonVariableDeclaration.CreateDataTableObject Is Nothing) Then
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable()
            End If
            ' The PresentationID custom document property must exist; if the lookup throws, the
            ' rest of this block, including removal of slide data, is skipped.
            CommonVariableDeclaration.CreateDataTableObject.CreateDataTables(CStr(PowerpointPresenation.CustomDocumentProperties("PresentationID").value()))

            RemoveSlideDataOnSlideDeletion()

            ' Both branches read the stored count, but only a value other than -1 is compared with
            ' the live slide count.
            If Common_Functions.GetSlidesCount() = -1 Then

                SlidesCount = Common_Functions.GetSlidesCount()
            Else
                SlidesCount = Common_Functions.GetSlidesCount()

                Dim slidesCount1 = PowerPointApplication.ActivePresentation.Slides.Count

                ' Example: a stored count of 5 with 4 slides now present calls
                ' DeleteDataOfDeletedSlide; a stored count of 0 never does, because the count must
                ' be positive.
                If (SlidesCount <> slidesCount1) AndAlso (SlidesCount > 0) Then
                    DeleteDataOfDeletedSlide()
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_SlideSelectionChanged - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Try
            AlertForWrongSlides()


            If SlidesCount > 0 Then
                Try
                    Dim objElectionSlideManager As New ElectionSlideManager()


                    'For Updating Changes in Right Side when Q&A CHange is done in Typed txt.
                    If appVersion = VersionType.ElectionLicense Then

                        ' PowerPointCurrentSlideObject still refers to the previously selected
                        ' slide here, because it is reassigned only further down, so the text
                        ' captured is from the slide being left.
                        If ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_answers_New") Then
                            If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) OrElse Common_Functions.IsMultiVoteSlide(PowerPointCurrentSlideObject) Then
                                ' This variable receives the answer text itself, not a Boolean.
                                isRightSideAnswerOptionTextChanged = PowerPointCurrentSlideObject.Shapes("Q&A_answers_New").TextFrame.TextRange.Text
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Log.WriteMessage(" Connect.PowerPointApplication_SlideSelectionChanged - Exception3: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
                ' chartRebuild sets both flags to True, so the first selection change after a
                ' rebuild updates the chart and then sends a left-button down/up pair at the
                ' current cursor position (no absolute flag, zero offsets).
                If IsAnswerTextChanged Or IsRightSideAnswerTextChanged Then
                    UpdateChartOnWindowSelectionChanged()
                    mouse_event(MOUSEEVENTF_LEFTDOWN, 0, 0, 0, 0)
                    mouse_event(MOUSEEVENTF_LEFTUP, 0, 0, 0, 0)
                    _waitingMsgBoxShow = False
                End If
            End If


            ' Every later handler and chartRebuild read this shared reference to the slide now
            ' shown in the active window.
            PowerPointCurrentSlideObject = PowerPointApplication.ActiveWindow.View.Slide
            RaiseEvent GrayOutChartTypes(PowerPointCurrentSlideObject)

        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_SlideSelectionChanged - Exception4: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            _isFilterSlideInsert = False
            fontSizeChangeConditionID = -1
            ' If another path changed the auto-recovery interval, it is put back to
            ' _AutoRecTimeIntrvl and the timer restarted so counting begins anew; a timer that was
            ' never created is left alone.
            If Not (_objAutoRecvryTimer Is Nothing) Then
                If Not (_objAutoRecvryTimer.Interval = _AutoRecTimeIntrvl) Then
                    _objAutoRecvryTimer.Stop()
                    _objAutoRecvryTimer.Interval = _AutoRecTimeIntrvl
                    _objAutoRecvryTimer.Start()
                End If
            End If

            Log.WriteMessage(" Connect.PowerPointApplication_SlideSelectionChanged - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try

    End Sub
#End Region

#Region "Chart Methods"
    ''' <summary>
    ''' Needs PowerPointCurrentSlideObject to be set and to carry the "SlideName" and "ChartType"
    ''' tags and a "Q&amp;A_answers" shape; a missing one throws, and the exception is only logged.
    ''' </summary>
    Public Sub chartRebuild()

        Dim chartObj As PowerPoint.Chart = Nothing
        Dim excelWorkbook As Excel.Workbook = Nothing
        Dim workSheet As Excel.Worksheet = Nothing
        Dim chartSource As EzvoteChart.Chart = Nothing

        Dim objElectionSlideManager As ElectionSlideManager
        Dim tempIsElectionSldCondition As Boolean
        Dim tempCheckMultivoteSlide As Boolean
        Dim chartMgr As ChartsManager
        Try
            Log.WriteMessage(" Connect.chartRebuild - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' On Q&A and Focus slides an empty answer box gets placeholder text; on a Focus slide
            ' that already has text, the window selection is cleared instead.
            If PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then

                If String.IsNullOrEmpty(PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text) Then

                    PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text = "Enter your answer options....."

                End If
            ElseIf PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then

                If String.IsNullOrEmpty(PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text) Then

                    PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text = "Enter your answer options....."
                Else

                    PowerPointApplication.ActiveWindow.Selection.Unselect()

                End If

            End If


        Catch ex As Exception
            Log.WriteMessage(" Connect.chartRebuild - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Try
            objElectionSlideManager = New ElectionSlideManager()
            tempIsElectionSldCondition = ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject)
            tempCheckMultivoteSlide = Common_Functions.IsMultiVoteSlide(PowerPointCurrentSlideObject)
            isChartRebuild = True
            ' Setting LineRuleWithin to true makes SpaceWithin 0.85 count in lines rather than
            ' points.
            With PowerPointCurrentSlideObject.Shapes("Q&A_answers")
                .TextFrame.TextRange.ParagraphFormat.LineRuleWithin = Microsoft.Office.Core.MsoTriState.msoTrue
                .TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                .TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                .TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0
            End With

            ' The placeholder check repeats after formatting so that the text stays visible when
            ' no polling has happened.
            If String.IsNullOrEmpty(PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text) Then
                If PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    'So that text does not vanish when no polling is done.
                    'New placeholder text that is to be used in Q&A linked slide.
                    PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text = "Enter your answer options....."
                ElseIf PowerPointCurrentSlideObject.Tags.Item("SlideName").Equals("FocusSlide", StringComparison.CurrentCultureIgnoreCase) Then

                    PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text = "Enter your answer options....."
                End If
            ElseIf PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text = "Enter your answer options....." Then
                PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Select()

            End If
            ' These flags make the next slide-selection change call
            ' UpdateChartOnWindowSelectionChanged.
            IsAnswerTextChanged = True
            IsRightSideAnswerTextChanged = True
            If tempIsElectionSldCondition OrElse tempCheckMultivoteSlide Then
                objElectionSlideManager.RestrictNewAnswerText(PowerPointCurrentSlideObject)
            ElseIf PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count > 10 And isConvertingSlide = False Then
                PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(11, -1).Delete()
            End If
            ' Paragraphs(-1, -1) covers every remaining paragraph, so all answer options get 32 pt
            ' text after trimming.
            PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Font.Size = 32

            ' Contains here is case-sensitive, so only a lowercase "bars" in the ChartType tag
            ' routes to ChartsManager.
            If PowerPointCurrentSlideObject.Tags.Item("ChartType").Contains("bars") Then
                chartMgr = New ChartsManager()
                chartMgr.DrawChartObject(PowerPointCurrentSlideObject, PowerPointCurrentSlideObject.Tags.Item("ChartType"), Common_Functions.GetOptionCountInteger(PowerPointCurrentSlideObject), True, Nothing)
                Common_Functions.ReleaseObject(chartMgr)
            ElseIf tempIsElectionSldCondition Then
                ElectionSlideManager.AlignAnswerOptionsObjectsToDefault(PowerPointCurrentSlideObject)
            Else
                ' The workbook and worksheet variables passed to SetWorkSheetObject are used
                ' afterwards as the chart's data source, and ChartFactory picks the chart
                ' implementation from the ChartType tag.
                chartObj = PowerPointCurrentSlideObject.Shapes("Q&A_Charts").Chart
                ChartHelper.SetWorkSheetObject(chartObj, excelWorkbook, workSheet, False)
                chartSource = ChartFactory.GetChartObject(PowerPointCurrentSlideObject.Tags.Item("ChartType"))
                chartSource.UpdateChart(PowerPointCurrentSlideObject, workSheet)


                ' The workbook is closed here once the chart is updated, and the Finally block
                ' closes it again, logging any error from that second close.
                If Not (excelWorkbook Is Nothing) Then
                    Try
                        excelWorkbook.Close()
                    Catch ex As Exception
                        Log.WriteMessage(" Connect.chartRebuild - Finally - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    End Try
                End If
                Common_Functions.ReleaseObject(excelWorkbook)

                ' A left-button down/up pair is sent at the current cursor position after the
                ' chart data is updated.
                mouse_event(MOUSEEVENTF_LEFTDOWN, 0, 0, 0, 0)
                mouse_event(MOUSEEVENTF_LEFTUP, 0, 0, 0, 0)
                ' The lowercase comparison means reAdjustQAChart runs only when the tag has no
                ' "bars" in any letter case.
                If Not (PowerPointCurrentSlideObject.Tags.Item("ChartType").ToLower.Contains("bars")) Then
                    reAdjustQAChart()
                End If


                ' Drawing polled results comes last, after any readjustment of the chart.
                chartSource.DrawGraphIfPolled(PowerPointCurrentSlideObject, PowerPointCurrentSlideObject.Tags.Item("ChartType"))

            End If


            ' Exit Sub inside the Try still runs the Finally block, so cleanup happens on success
            ' as well as on error.
            Exit Sub
        Catch ex As Exception
            Log.WriteMessage(" Connect.chartRebuild - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" ^^^^^ Exit In chartRebuild  ^^^^^  ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The COM references to the chart, worksheet, workbook and chart source are released
            ' even after an exception; any that were never created are passed as Nothing.
            If Not (excelWorkbook Is Nothing) Then
                Try
                    excelWorkbook.Close()
                Catch ex As Exception
                    Log.WriteMessage(" Connect.chartRebuild - Finally - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If
            Common_Functions.ReleaseObject(chartObj)
            Common_Functions.ReleaseObject(workSheet)
            Common_Functions.ReleaseObject(excelWorkbook)
            Common_Functions.ReleaseObject(chartSource)
            Log.WriteMessage(" Connect.chartRebuild - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub
#End Region


#End Region

End Class
