' Toggles the result charts and data labels on the current PowerPoint slide while a poll is shown,
' and lays out the response control bar. ShowHideResults_Click reads the slide's SlideName tag and
' picks a chart name. It then hands off to ShowHideSlideChart, or for focus slides to
' ShowHideFocusSlideResult. Each of those checks whether the named chart is visible, then walks
' the slide's shapes by their 1-based index to hide or show the related shapes. The other methods
' drive the bar through shared form state: ExpandCollapseControlBarSetting,
' HideShowControlBarSetting and SoundFilePathString, which is resolved from GlobalDataSet.
Imports System.IO
Imports EzVoteObject
Imports DraneTo
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports ThumbStamps.Forms

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

#Region "Global Variable decleration"
    'Global variables

#End Region

    Private Sub ShowHideResults_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowHideResults.Click
        Dim SlideName As String
        Try
            Log.WriteMessage(" ResponseManager.ShowHideResults_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The SlideName tag is the only thing that decides which chart is toggled; a slide
            ' whose name matches none of the branches below is left unchanged.
            SlideName = (PowerPointCurrentSlideObject.Tags.Item("SlideName").ToString())
            ' Q&A, multi-vote and election slides all keep their results in a shape named
            ' "Q&A_Charts", so they share one path.
            If SlideName.Equals("Q&A_QSlide") OrElse SlideName.Equals("MultiVoteSlide") OrElse SlideName.Equals("ElectionSlide") Then
                ShowHideSlideChart(ChartName:="Q&A_Charts")
            ElseIf SlideName.Equals("FocusSlide") Then
                ' Focus slide results are toggled only while the slide's isPolled tag reads "No";
                ' for any other value the click does nothing to the slide.
                If PowerPointCurrentSlideObject.Tags.Item("isPolled").Equals("No") Then
                    ShowHideFocusSlideResult(ChartName:="Q&A_Charts")
                End If
            ElseIf SlideName.Equals("ComparingResponsesSlide") Then
                ShowHideSlideChart(ChartName:="ComparingResponsesChart")
            ElseIf SlideName.Equals("DataSlicingSlide") Then
                ShowHideSlideChart(ChartName:="DataFilteringChart")
            End If

        Catch ex As Exception
            ' Exceptions from the helper methods end up here, including those raised before the
            ' helpers enter their own Try blocks (shape lookups and counts), so a failed toggle is
            ' logged and the click simply ends.
            Log.WriteMessage(" ResponseManager.ShowHideResults_Click - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ShowHideResults_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#Region "Developed Methods"

    Private Sub ShowHideSlideChart(ByVal ChartName As String)

        Dim DataLabelShapeObject As PowerPoint.Shape
        ' The named chart decides the direction. If it is absent, Bar shapes are flipped one by
        ' one. If it is visible, everything is hidden. If it is hidden, everything is shown.
        DataLabelShapeObject = ChartHelper.GetShapeObject(PowerPointCurrentSlideObject, ChartName)
        ' The count is taken once; no shape is added or removed during the passes, so the 1-based
        ' indexes stay valid.
        Dim LoopEndValue As Integer = PowerPointCurrentSlideObject.Shapes.Count
        Dim LoopCounterValue As Integer = 1
        Dim comparasionShape As PowerPoint.Shape
        Try
            Log.WriteMessage(" ResponseManager.ShowHideSlideChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Without the named chart, each shape whose name contains "Bar" is inverted on its
            ' own. A mix of visible and hidden bars therefore stays mixed, only swapped.
            If DataLabelShapeObject Is Nothing Then
                While LoopCounterValue <= LoopEndValue
                    If PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Contains("Bar") Then
                        If PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible Then
                            PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = MsoTriState.msoFalse
                        Else
                            PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = MsoTriState.msoTrue
                        End If

                    End If
                    LoopCounterValue = LoopCounterValue + 1
                End While
            Else
                ' Hide pass. It matches data labels, the chart itself and any Bar shape, in slide
                ' order.
                If DataLabelShapeObject.Visible Then
                    While LoopCounterValue <= LoopEndValue
                        If PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals("TB_Datalabel") OrElse PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals(ChartName) OrElse PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Contains("Bar") Then
                            ' A matched shape that is not a data label and is not a clustered
                            ' cylinder bar chart ends the pass after being hidden. Shapes after it
                            ' keep their state. For example, with the order TB_Datalabel,
                            ' Q&A_Charts, TB_Datalabel, the first two are hidden and the third is
                            ' not touched.
                            If Not PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals("TB_Datalabel") AndAlso
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Chart.ChartType <> XlChartType.xlCylinderBarClustered Then
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = False
                                ' The right-hand half of a comparing-responses slide is hidden
                                ' together with the main chart, when that shape exists.
                                comparasionShape = ChartHelper.GetShapeObject(PowerPointCurrentSlideObject, "ComparingResponsesChartRight")
                                If comparasionShape Is Nothing Then
                                    Exit While
                                End If
                                comparasionShape.Visible = False
                                Exit While

                            Else
                                ' Data labels and cylinder bar charts also hide the
                                ' "Q&A_Charts_New" shape, if the slide has one, before the shape
                                ' itself is hidden.
                                If ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_Charts_New") Then
                                    PowerPointCurrentSlideObject.Shapes.Item("Q&A_Charts_New").Visible = MsoTriState.msoFalse
                                End If
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = MsoTriState.msoFalse
                            End If
                        End If
                        LoopCounterValue = LoopCounterValue + 1
                    End While
                Else
                    ' Show pass. Unlike the hide pass, it matches only data labels and the named
                    ' chart, not Bar shapes.
                    While LoopCounterValue <= LoopEndValue
                        If PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals("TB_Datalabel") OrElse PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals(ChartName) Then
                            If Not PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals("TB_Datalabel") AndAlso
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Chart.ChartType <> XlChartType.xlCylinderBarClustered Then
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = True
                                comparasionShape = ChartHelper.GetShapeObject(PowerPointCurrentSlideObject, "ComparingResponsesChartRight")
                                ' The right-hand comparison shape is shown again only when the
                                ' main chart is a 3D pie; other chart types leave it hidden.
                                If Not comparasionShape Is Nothing Then
                                    If PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Chart.ChartType = XlChartType.xl3DPie Then
                                        comparasionShape.Visible = True
                                    End If
                                End If
                                Exit While


                            Else
                                ' Mirrors the hide pass: "Q&A_Charts_New" is shown together with
                                ' each data label or cylinder bar chart.
                                If ChartHelper.HasShape(PowerPointCurrentSlideObject, "Q&A_Charts_New") Then
                                    PowerPointCurrentSlideObject.Shapes.Item("Q&A_Charts_New").Visible = MsoTriState.msoTrue
                                End If
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = MsoTriState.msoTrue
                            End If
                        End If
                        LoopCounterValue = LoopCounterValue + 1
                    End While
                End If
            End If


        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ShowHideSlideChart - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ShowHideSlideChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Focus-slide variant of the chart toggle. It limits how many data labels are shown to the
    ''' number of answer lines.
    ''' </summary>
    Private Sub ShowHideFocusSlideResult(ByVal ChartName As String)
        Dim DataLabelShapeObject As PowerPoint.Shape
        Dim AnswerTextboxTotalLine As Integer
        Dim chartCount As Integer
        DataLabelShapeObject = ChartHelper.GetShapeObject(PowerPointCurrentSlideObject, ChartName)
        ' The line count of the "Q&A_answers" text box caps how many TB_Datalabel shapes the show
        ' pass reveals. A slide without that shape throws here, before the Try, so the exception
        ' reaches the click handler.
        AnswerTextboxTotalLine = PowerPointCurrentSlideObject.Shapes.Item("Q&A_answers").TextFrame2.TextRange.Lines.Count
        Dim LoopEndValue As Integer = PowerPointCurrentSlideObject.Shapes.Count
        Dim LoopCounterValue As Integer = 1
        Try
            Log.WriteMessage(" ResponseManager.ShowHideFocusSlideResult - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' With no named chart, Bar shapes are inverted individually, as in ShowHideSlideChart.
            If DataLabelShapeObject Is Nothing Then
                While LoopCounterValue <= LoopEndValue
                    If PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Contains("Bar") Then
                        If PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible Then
                            PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = MsoTriState.msoFalse
                        Else
                            PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = MsoTriState.msoTrue
                        End If

                    End If
                    LoopCounterValue = LoopCounterValue + 1
                End While
            Else
                If DataLabelShapeObject.Visible Then
                    While LoopCounterValue <= LoopEndValue
                        If PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals("TB_Datalabel") OrElse PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals(ChartName) OrElse PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Contains("Bar") Then
                            If Not PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals("TB_Datalabel") AndAlso
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Chart.ChartType <> XlChartType.xlCylinderBarClustered Then
                                ' A non-label chart that is not a clustered cylinder bar ends the
                                ' hide pass early; the explicit hide below still covers the named
                                ' chart.
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = False
                                Exit While
                            Else
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = MsoTriState.msoFalse

                            End If

                        End If
                        LoopCounterValue = LoopCounterValue + 1
                    End While
                    ' The named chart is hidden by name after the loop. It ends hidden even when
                    ' the loop stopped on another shape first.
                    PowerPointCurrentSlideObject.Shapes.Item(ChartName).Visible = MsoTriState.msoFalse
                Else
                    ' chartCount counts how many data labels this pass has made visible.
                    chartCount = 0
                    While LoopCounterValue <= LoopEndValue
                        If PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals("TB_Datalabel") Then

                            ' Only TB_Datalabel shapes reach this test, so each one goes through
                            ' the capped branch below.
                            If Not PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Name.Equals("TB_Datalabel") AndAlso
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Chart.ChartType <> XlChartType.xlCylinderBarClustered Then
                                PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = True
                                Exit While
                            Else
                                ' Labels are shown in shape order until the cap is reached. For
                                ' example, with 3 answer lines and 5 TB_Datalabel shapes, the
                                ' first 3 are shown and the last 2 keep their current state.
                                If chartCount < AnswerTextboxTotalLine Then
                                    PowerPointCurrentSlideObject.Shapes.Item(LoopCounterValue).Visible = True
                                    chartCount = chartCount + 1
                                End If

                            End If
                        End If
                        LoopCounterValue = LoopCounterValue + 1
                    End While

                    ' The named chart is shown by name after the labels, whatever the loop did.
                    PowerPointCurrentSlideObject.Shapes.Item(ChartName).Visible = MsoTriState.msoTrue
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ShowHideFocusSlideResult - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" ResponseManager.ShowHideFocusSlideResult - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub CheckForNumberOfDecimalPlaces(ByVal SlideIDString As String)
        Try
            Log.WriteMessage(" ResponseManager.CheckForNumberOfDecimalPlaces - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The PublicFunctions instance is kept in the shared field only for the span of this
            ' call. The Finally block releases it even when the chart-setting check throws.
            _publicfunctionsobject = New PublicFunctions
            ' Applies the stored chart settings for the slide whose ID string is passed in.
            ChartHelper.CheckForChartSetting(SlideIDString)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.CheckForNumberOfDecimalPlaces - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Common_Functions.ReleaseObject(_publicfunctionsobject)
            Log.WriteMessage(" ResponseManager.CheckForNumberOfDecimalPlaces - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    Private Sub AssignHotKeys()
        Try
            Log.WriteMessage(" ResponseManager.AssignHotKeys - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Function keys F2 to F10 are mapped in menu order. F7 must stay on the expand item,
            ' because ExpandORCollapseControlBar writes "(F7)" into its tooltip.
            HideOrShowControlBarToolStripMenuItem.ShortcutKeys = Keys.F2
            PercentCountToggleToolStripMenuItem.ShortcutKeys = Keys.F3
            DataFilteringToolStripMenuItem.ShortcutKeys = Keys.F4
            ResumeCurrentPolledSlideToolStripMenuItem.ShortcutKeys = Keys.F5
            CustomToolStripMenuItem.ShortcutKeys = Keys.F6
            ExpandControlBarToolStripMenuItem.ShortcutKeys = Keys.F7
            ShowTopIndividualScoreToolStripMenuItem.ShortcutKeys = Keys.F8
            ShowTeamScoreToolStripMenuItem.ShortcutKeys = Keys.F9
            tsmiClearResponse.ShortcutKeys = Keys.F10

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.AssignHotKeys - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.AssignHotKeys - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub ExpandORCollapseControlBar()
        Try
            Log.WriteMessage(" ResponseManager.ExpandORCollapseControlBar - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Only the exact value "Collapsed" gives the compact bar; any other setting value lays
            ' out the expanded bar.
            If ExpandCollapseControlBarSetting.Equals("Collapsed") Then
                PercentCountToggleToolStripMenuItem.Visible = False
                DataFilteringToolStripMenuItem.Visible = False
                ResumeCurrentPolledSlideToolStripMenuItem.Visible = False
                QuickSlideToolStripMenuItem.Visible = False
                ShowTopIndividualScoreToolStripMenuItem.Visible = False
                ShowTeamScoreToolStripMenuItem.Visible = False
                tsmiClearResponse.Visible = False

                ' In the compact bar the three labels shift left, with Responses moving from x=261
                ' to x=95 and the count from 333 to 167. This keeps them inside the form width,
                ' which drops from 450 to 290.
                ResponsesLabel.Location = New System.Drawing.Point(95, 10)
                ResponseCountLabel.Location = New System.Drawing.Point(167, 10)
                Pollinglabel.Location = New System.Drawing.Point(207, 10)

                ExpandControlBarToolStripMenuItem.ToolTipText = "Expand Control Bar (F7)"
                ' Height stays at 34 in both layouts; only the width changes.
                Size = New Size(290, 34)
            Else
                PercentCountToggleToolStripMenuItem.Visible = True
                DataFilteringToolStripMenuItem.Visible = True
                ResumeCurrentPolledSlideToolStripMenuItem.Visible = True
                QuickSlideToolStripMenuItem.Visible = True
                ShowTopIndividualScoreToolStripMenuItem.Visible = True
                ShowTeamScoreToolStripMenuItem.Visible = True
                tsmiClearResponse.Visible = True

                ' The expanded positions give back the room taken by the menu items that are shown
                ' again.
                ResponsesLabel.Location = New System.Drawing.Point(261, 10)
                ResponseCountLabel.Location = New System.Drawing.Point(333, 10)
                ExpandControlBarToolStripMenuItem.ToolTipText = "Collapse Control Bar (F7)"
                Pollinglabel.Location = New System.Drawing.Point(365, 10)

                Size = New Size(450, 34)
            End If
            ' Update followed by Refresh repaints the form at once with the new size and
            ' positions.
            Update()
            Refresh()
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ExpandORCollapseControlBar - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ExpandORCollapseControlBar - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub ExpandControlBarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExpandControlBarToolStripMenuItem.Click
        Try
            Log.WriteMessage(" ResponseManager.ExpandControlBarToolStripMenuItem_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Any value other than "Collapsed" flips to "Collapsed", so an unexpected setting
            ' value collapses the bar on the first click.
            If ExpandCollapseControlBarSetting.Equals("Collapsed") Then
                ExpandCollapseControlBarSetting = "Expanded"
            Else
                ExpandCollapseControlBarSetting = "Collapsed"
            End If

            ' The setting must be changed before the layout call, since ExpandORCollapseControlBar
            ' reads it to choose the layout.
            ExpandORCollapseControlBar()
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ExpandControlBarToolStripMenuItem_Click - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ExpandControlBarToolStripMenuItem_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub HideOrShowControlBar()
        Try
            Log.WriteMessage(" ResponseManager.HideOrShowControlBar - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' "Hide" leaves the bar faint at 20% opacity, "Show" makes it opaque and "Nothing"
            ' makes it fully transparent. Any other value leaves the current opacity in place.
            If HideShowControlBarSetting.Equals("Hide") Then
                Opacity = 0.2
            ElseIf HideShowControlBarSetting.Equals("Show") Then
                Opacity = 1
            ElseIf HideShowControlBarSetting.Equals("Nothing") Then
                Opacity = 0
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.HideOrShowControlBar - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.HideOrShowControlBar - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Resolves the countdown sound for the current slide into SoundFilePathString. A slide-level
    ''' setting wins over the presentation-wide one.
    ''' </summary>
    Private Sub CheckSoundFileName()
        Dim soundFileNameString As String = String.Empty
        Dim slideSettingTableString As String = String.Empty
        Dim presentationSettingTableString As String = String.Empty
        Dim filterString As String = String.Empty
        Dim filerRowArray As DataRow()
        Dim rowFlag As Boolean = False
        Try
            Log.WriteMessage(" ResponseManager.CheckSoundFileName - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Both settings tables are named after the presentation's PresentationID document
            ' property. An ID of "P1" gives "P1_SlideSettingsDataTable" and
            ' "P1_PresentationSettingsDataTable".
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            slideSettingTableString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            presentationSettingTableString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            ' The filter matches the current slide's SlideID tag together with the setting name
            ' countDownSound.
            filterString = String.Format("slideID='{0}'", PowerPointCurrentSlideObject.Tags("SlideID")) & " and SettingName='countDownSound'"
            ' The slide table is searched only when it exists and holds rows; otherwise the
            ' presentation default is used.
            If Not GlobalDataSet.Tables(slideSettingTableString) Is Nothing AndAlso GlobalDataSet.Tables(slideSettingTableString).Rows.Count <> 0 Then
                filerRowArray = GlobalDataSet.Tables(slideSettingTableString).Select(filterString)
                If filerRowArray.Length > 0 Then
                    ' If several rows match, the first one returned by Select is used.
                    soundFileNameString = CType(filerRowArray(0)("SettingValue"), String)
                    rowFlag = True
                End If
            End If
            ' The presentation default is read from the first row of its table, and only when no
            ' slide-level row was found. An empty presentation table throws here, and
            ' SoundFilePathString keeps its previous value.
            If Not rowFlag AndAlso Not GlobalDataSet.Tables(presentationSettingTableString) Is Nothing Then
                soundFileNameString = GlobalDataSet.Tables(presentationSettingTableString).Rows(0)("countDownSound")
            End If
            ' A value without a backslash is a bare file name looked up in the Sounds folder under
            ' SupportPathString, so "beep.wav" becomes SupportPathString\Sounds\beep.wav. A value
            ' with a backslash is used as given.
            If Not soundFileNameString.Contains("\") Then
                SoundFilePathString = Path.Combine(String.Format("{0}\{1}", SupportPathString, "Sounds"), soundFileNameString)
            Else
                SoundFilePathString = soundFileNameString
            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.CheckSoundFileName - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.CheckSoundFileName - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
#End Region
End Class
