' Applies each setting named in _changedSettingList to a single PowerPoint slide. Values are read
' from two in-memory tables held in GlobalDataSet, both keyed by the presentation ID. The
' slide-settings table holds per-slide overrides, and the first row of the presentation-settings
' table supplies the defaults. Each lowercased setting name picks a branch, which gathers the
' values it needs and calls the matching Apply routine or a chart/data-slicing refresh. If the
' slide-settings table has no rows for this slide, the whole change list goes to
' ApplyPresentationLevelSetting instead. Any exception is logged and stops the loop, and the
' Finally block always releases the slide and the shared PublicFunctions field.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint

Partial Class NewSettingsDialog
    Inherits Form


#Region "Settings Methods"

    ''' <summary>
    ''' Applies the changes at Slide Level.
    ''' </summary>
    ''' <param name="SlideIDInteger">The slide ID integer.</param>
    Private Sub ApplySlideLevelSetting(ByVal SlideIDInteger As Integer)
        ' settingName is the name returned by GetTableColumnName for each changed entry. Its
        ' lowercase form drives the Select Case, and its original case is used in the SettingName
        ' filter and as the column name in the presentation table.
        Dim settingName As String = String.Empty
        Dim columnName As String = String.Empty
        Dim slidePresentationSettingDataTableName As String = String.Empty
        Dim slideQuery As String = String.Empty
        ' Starts as Nothing so the Finally block can pass it to ReleaseObject even when the lookup
        ' below throws before a slide is found.
        Dim slide As PowerPoint.Slide = Nothing
        Dim presentationSettingDataTableName As String
        Try

            Log.WriteMessage(" NewSettingsDialog.ApplySlideLevelSetting -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Refreshes the shared application field on every call rather than reusing an earlier
            ' reference, then resolves the slide from the active presentation.
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            ' The argument is PowerPoint's numeric slide ID, and the Apply routines below also
            ' receive slide.SlideID. If no slide comes back, the Tags access two lines down
            ' throws, and the catch block logs it.
            slide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            ' Table names are the presentation ID plus a fixed suffix. For example, an ID of "abc"
            ' gives "abc_SlideSettingsDataTable" for per-slide rows and
            ' "abc_PresentationSettingsDataTable" for the single-row presentation defaults.
            slidePresentationSettingDataTableName = String.Format("{0}{1}", _presentationIDString, "_SlideSettingsDataTable")
            presentationSettingDataTableName = String.Format("{0}{1}", _presentationIDString, "_PresentationSettingsDataTable")
            ' Per-slide rows are matched on the slide's "SlideID" tag, not on the numeric
            ' SlideIDInteger. A tag value of 12 gives the filter slideID='12', and each branch
            ' appends a SettingName clause, such as slideID='12' and
            ' SettingName='CountdownSeconds'.
            slideQuery = String.Format("slideID='{0}'", slide.Tags("SlideID"))
            ' A fresh PublicFunctions instance is placed in the shared field on each call. The
            ' Finally block releases it at the end, which is why later branches re-check it for
            ' Nothing before use.
            _publicfunctionsobject = New PublicFunctions()
            ' If the slide-settings table does not exist, nothing is applied at all, and not even
            ' the presentation-level fallback in the Else branch runs.
            If Not GlobalDataSet.Tables(slidePresentationSettingDataTableName) Is Nothing Then
                ' Any row for this slide means the slide already has its own settings, so changes
                ' are applied slide by slide. With no rows, the Else branch hands the whole list
                ' to the presentation-level path.
                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery).Length > 0) Then
                    ' Settings are applied in list order, and a duplicate entry is applied again.
                    ' Values come only from GlobalDataSet, so the changed values must already be
                    ' stored there before this method runs.
                    For Each columnName In _changedSettingList
                        settingName = GetTableColumnName(columnName)
                        Dim SettingNameLowerCaseString As String = settingName.ToLower
                        ' Each comparison is against a lowercase literal. A name that matches no
                        ' Case is skipped without error.
                        Select Case SettingNameLowerCaseString
                            Case "insertobjectusingcolor"
                                ' These branches pass only the slide ID, so the called routine
                                ' reads its own value.
                                ApplyInsertObjectUsingColor(slide.SlideID)
                            Case "correctanswerindicator"
                                ApplyCorrectAnswerIndicator(slide.SlideID)
                            Case "countdownstyle"
                                ApplyCountDownStyle(slide.SlideID)
                            Case "countdownseconds"
                                ' This is the lookup pattern repeated below. It takes SettingValue
                                ' from the first matching per-slide row, and otherwise takes the
                                ' column named settingName from row 0 of the presentation table,
                                ' so a slide override always wins over the presentation default.
                                Dim CountdownsecondString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    CountdownsecondString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    ' Row 0 is assumed to exist. If the presentation table is
                                    ' missing or empty, this throws, and the outer catch ends the
                                    ' whole loop.
                                    CountdownsecondString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                ApplyCountDownSeconds(slide.SlideID, CountdownsecondString)
                            Case "answerbulletformat"
                                Dim answerBulletFormatString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    answerBulletFormatString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    answerBulletFormatString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                ApplyAnswerBulletFormat(slide.SlideID, answerBulletFormatString)
                                ' After the bullet format is applied, only Q&A question slides get
                                ' their chart redrawn so it matches the new format.
                                If slide.Tags("SlideName") = "Q&A_QSlide" Then
                                    If _publicfunctionsobject Is Nothing Then
                                        _publicfunctionsobject = New PublicFunctions()
                                    End If

                                    ChartHelper.UpdateGraphOnSettingsChange(slide.SlideID)
                                End If
                            Case "chartcolor", "chartcolors"
                                ApplyChartColors(slide.SlideID)
                            Case "answernowtext"
                                Dim AnswerNowTextString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    AnswerNowTextString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    AnswerNowTextString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                ApplyAnswerNowText(slide.SlideID, AnswerNowTextString)
                            Case "answernowstyle"
                                ApplyAnswerNowStyle(slide.SlideID)
                            ' The expression evaluates to "chartmodel". A change to the chart
                            ' model re-reads the stored chartType setting and rebuilds the chart
                            ' with it, in the same way as the charttype branch below.
                            Case "ChartModel".ToLower()
                                Dim chartType As String = String.Empty
                                Dim percentageDecimalPlacesString As String = String.Empty
                                ' The setting name here is fixed to "chartType" instead of
                                ' settingName, because the changed entry is the model and the
                                ' chart type is what ChangeChartType needs.
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "chartType" & "'").Length > 0) Then
                                    chartType = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "chartType" & "'")(0)("SettingValue").ToString()
                                Else
                                    chartType = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("chartType").ToString()
                                End If
                                ' PercentageDecimalPlaces is resolved with the same
                                ' slide-then-presentation precedence, but only chartType is passed
                                ' on to ChartHelper.ChangeChartType.
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "PercentageDecimalPlaces" & "'").Length > 0) Then
                                    percentageDecimalPlacesString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "PercentageDecimalPlaces" & "'")(0)("SettingValue").ToString()
                                Else
                                    percentageDecimalPlacesString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("PercentageDecimalPlaces").ToString()
                                End If
                                If _publicfunctionsobject Is Nothing Then
                                    _publicfunctionsobject = New PublicFunctions()
                                End If

                                ChartHelper.ChangeChartType(slide.SlideID, chartType)
                            Case "charttype"
                                Dim chartType As String = String.Empty
                                Dim percentageDecimalPlacesString As String = String.Empty
                                ' In this branch the changed setting is the chart type itself, so
                                ' settingName is used directly for both the filter and the
                                ' fallback column.
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    chartType = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    chartType = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "PercentageDecimalPlaces" & "'").Length > 0) Then
                                    percentageDecimalPlacesString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "PercentageDecimalPlaces" & "'")(0)("SettingValue").ToString()
                                Else
                                    percentageDecimalPlacesString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("PercentageDecimalPlaces").ToString()
                                End If
                                If _publicfunctionsobject Is Nothing Then
                                    _publicfunctionsobject = New PublicFunctions()
                                End If

                                ChartHelper.ChangeChartType(slide.SlideID, chartType)
                            ' The refresh depends on the slide's "SlideName" tag. Q&A question
                            ' slides redraw through ChartHelper, data-slicing slides recompute
                            ' through the lazily created DataSlicingObject, and other slide kinds
                            ' are left unchanged.
                            Case "votesview"
                                'For DataSlicing slide also we need to update the graph
                                If slide.Tags("SlideName") = "Q&A_QSlide" Then
                                    ChartHelper.UpdateGraphOnSettingsChange(slide.SlideID)
                                ElseIf slide.Tags("SlideName") = "DataSlicingSlide" Then
                                    ' DataSlicingObject is a shared field that is created only on
                                    ' first need and reused on later calls. This method does not
                                    ' release it.
                                    If (DataSlicingObject Is Nothing) Then
                                        DataSlicingObject = New DataSlicingDialog()
                                    End If
                                    DataSlicingObject.CalculateDataFilteing(slide, False)
                                End If
                            ' Compared with votesview, this adds a third kind of slide.
                            ' Comparing-responses slides get a chart object built from their
                            ' "ChartType" tag, update it in place, and release it straight away.
                            Case "chartvotesview"
                                If slide.Tags("SlideName") = "Q&A_QSlide" Then
                                    ChartHelper.UpdateGraphOnSettingsChange(slide.SlideID)
                                ElseIf slide.Tags("SlideName") = "DataSlicingSlide" Then
                                    If (DataSlicingObject Is Nothing) Then
                                        DataSlicingObject = New DataSlicingDialog()
                                    End If
                                    DataSlicingObject.CalculateDataFilteing(slide, False)
                                ElseIf slide.Tags("SlideName") = "ComparingResponsesSlide" Then
                                    Dim drchartobject As UI.EzvoteChart.Chart = ChartFactory.GetChartObject(slide.Tags("ChartType"))
                                    drchartobject.UpdateChart(slide.SlideID, Nothing)
                                    Common_Functions.ReleaseObject(drchartobject)
                                End If
                            Case "chartlabelscolor"
                                ' Here the chart type comes from ChartHelper.GetChartType(slide)
                                ' rather than from the slide's ChartType tag, so any slide
                                ' reaching this branch gets its data-label colors updated.
                                Dim drchartobject As UI.EzvoteChart.Chart = ChartFactory.GetChartObject(ChartHelper.GetChartType(slide))
                                drchartobject.UpdateDataLabelsColor(slide)
                                Common_Functions.ReleaseObject(drchartobject)
                            ' This follows the same three-way split by SlideName as
                            ' chartvotesview. The comparing-responses case updates only the axis
                            ' labels, not the whole chart.
                            Case "chartxaxislabeltype"
                                If slide.Tags("SlideName") = "Q&A_QSlide" Then
                                    If _publicfunctionsobject Is Nothing Then
                                        _publicfunctionsobject = New PublicFunctions()
                                    End If

                                    ChartHelper.UpdateGraphOnSettingsChange(slide.SlideID)
                                ElseIf slide.Tags("SlideName") = "DataSlicingSlide" Then
                                    If (DataSlicingObject Is Nothing) Then
                                        DataSlicingObject = New DataSlicingDialog()
                                    End If
                                    DataSlicingObject.CalculateDataFilteing(slide, False)
                                ElseIf slide.Tags("SlideName") = "ComparingResponsesSlide" Then
                                    Dim drchartobject As UI.EzvoteChart.Chart = ChartFactory.GetChartObject(slide.Tags("ChartType"))
                                    drchartobject.UpdateChartAxisLabel(slide)
                                    Common_Functions.ReleaseObject(drchartobject)
                                End If
                            Case "multipleresponsedivisor"
                                ' The graph is redrawn only when the slide's "IsPolled" tag is
                                ' exactly "Yes". A slide with no recorded votes keeps its current
                                ' chart until it is polled.
                                If slide.Tags("IsPolled") = "Yes" Then
                                    Dim drchartobject As UI.EzvoteChart.Chart = ChartFactory.GetChartObject(slide.Tags("ChartType"))
                                    drchartobject.DrawGraph(slide.SlideID, Nothing)
                                    Common_Functions.ReleaseObject(drchartobject)
                                End If

                            ' A fill color change also needs the current GridFillStyle, which is
                            ' resolved with slide-then-presentation precedence, so
                            ' ApplyGridFillColor receives the style and color together.
                            Case "gridfillcolor"
                                Dim gridStyleString As String = String.Empty
                                Dim gridFillColorString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillStyle" & "'").Length > 0) Then
                                    gridStyleString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillStyle" & "'")(0)("SettingValue").ToString()
                                Else
                                    gridStyleString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("GridFillStyle").ToString()
                                End If
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    gridFillColorString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    gridFillColorString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                ApplyGridFillColor(slide.SlideID, gridStyleString, gridFillColorString)
                            ' The incorrect-answer color is resolved like a fill color and sent
                            ' through ApplyGridFillColor, together with the current GridFillStyle.
                            Case "gridincorrectcolor"
                                Dim gridStyleString As String = String.Empty
                                Dim gridHidecorrectcolorString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillStyle" & "'").Length > 0) Then
                                    gridStyleString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillStyle" & "'")(0)("SettingValue").ToString()
                                Else
                                    gridStyleString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("GridFillStyle").ToString()
                                End If
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    gridHidecorrectcolorString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    gridHidecorrectcolorString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                ApplyGridFillColor(slide.SlideID, gridStyleString, gridHidecorrectcolorString)
                            ' Both colors are always resolved and sent together. An exception in
                            ' this branch is caught here without logging, so the loop goes on with
                            ' the next setting instead of stopping.
                            Case "gridcolor"
                                Try
                                    ' These starting values are replaced by the per-slide or
                                    ' presentation lookup below, so they do not reach
                                    ' ApplyGridColor unless a lookup assigns them unchanged.
                                    Dim gridcolorString As String = "255,255,255"
                                    Dim gridalternatecolorString As String = "255,255,255"
                                    If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                        gridcolorString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                    Else
                                        gridcolorString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                    End If
                                    If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridAlternateColor" & "'").Length > 0) Then
                                        gridalternatecolorString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridAlternateColor" & "'")(0)("SettingValue").ToString()
                                    Else
                                        gridalternatecolorString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("GridAlternateColor").ToString()
                                    End If
                                    ApplyGridColor(slide.SlideID, gridcolorString, gridalternatecolorString)
                                Catch ex As Exception
                                End Try
                            ' This mirrors the gridcolor branch with the roles swapped. The
                            ' changed setting fills the alternate color, GridColor is looked up by
                            ' its fixed name, and failures are swallowed here too.
                            Case "gridalternatecolor"
                                Try
                                    Dim gridcolorString As String = "255,255,255"
                                    Dim gridalternatecolorString As String = "255,255,255"
                                    If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                        gridalternatecolorString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                    Else
                                        gridalternatecolorString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                    End If
                                    If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridColor" & "'").Length > 0) Then
                                        gridcolorString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridColor" & "'")(0)("SettingValue").ToString()
                                    Else
                                        gridcolorString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("GridColor").ToString()
                                    End If
                                    ApplyGridColor(slide.SlideID, gridcolorString, gridalternatecolorString)
                                Catch ex As Exception
                                End Try
                            ' A fill style change needs the fill style, the text style and the
                            ' fill color, each resolved per slide first, plus InputSource.
                            Case "gridfillstyle"
                                Dim gridinputsourceForQuery As String = String.Empty
                                ' This name equals presentationSettingDataTableName, so
                                ' InputSource always comes from row 0 of the presentation table
                                ' and never from a per-slide override.
                                gridinputsourceForQuery = _presentationIDString + "_PresentationSettingsDataTable"
                                Dim GridFillStyleString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    GridFillStyleString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    GridFillStyleString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                Dim GridTextStyleString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridTextStyle" & "'").Length > 0) Then
                                    GridTextStyleString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridTextStyle" & "'")(0)("SettingValue").ToString()
                                Else
                                    GridTextStyleString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("GridTextStyle").ToString()
                                End If
                                Dim GridFillColorString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillColor" & "'").Length > 0) Then
                                    GridFillColorString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillColor" & "'")(0)("SettingValue").ToString()
                                Else
                                    GridFillColorString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("GridFillColor").ToString()
                                End If
                                ' The argument order here is fill style, text style, fill color,
                                ' then input source. ApplyGridTextStyle below takes the input
                                ' source second, so keep each call's order when editing.
                                ApplyGridFillStyle(slide.SlideID, GridFillStyleString, GridTextStyleString, GridFillColorString, GlobalDataSet.Tables(gridinputsourceForQuery).Rows(0).Item("InputSource").ToString())
                            Case "gridopacity"
                                Dim GridOpacityString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    GridOpacityString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    GridOpacityString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                ApplyGridOpacity(slide.SlideID, GridOpacityString)
                            ' This is the counterpart of gridfillstyle. Here settingName supplies
                            ' the text style, while fill style and fill color are looked up by
                            ' their fixed names.
                            Case "gridtextstyle"
                                Dim gridinputsourceForQuery As String = String.Empty
                                gridinputsourceForQuery = _presentationIDString + "_PresentationSettingsDataTable"
                                Dim GridFillStyleString As String = String.Empty
                                Dim GridTextStyleString As String = String.Empty
                                Dim GridFillColorString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillStyle" & "'").Length > 0) Then
                                    GridFillStyleString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillStyle" & "'")(0)("SettingValue").ToString()
                                Else
                                    GridFillStyleString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("GridFillStyle").ToString()
                                End If
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    GridTextStyleString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    GridTextStyleString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillColor" & "'").Length > 0) Then
                                    GridFillColorString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & "GridFillColor" & "'")(0)("SettingValue").ToString()
                                Else
                                    GridFillColorString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item("GridFillColor").ToString()
                                End If
                                ApplyGridTextStyle(slide.SlideID, GlobalDataSet.Tables(gridinputsourceForQuery).Rows(0).Item("InputSource").ToString(), GridTextStyleString, GridFillStyleString, GridFillColorString)
                            ' This label is not lowercase, so the lowercased setting name never
                            ' matches it. Neither it nor the empty showcontrolbar, showresults and
                            ' teamsleaderboard branches below changes the slide.
                            Case "ParticipantsLeaderBoard"
                            Case "percentagedecimalplaces"
                                Dim PercentageDecimalPlacessString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    PercentageDecimalPlacessString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    PercentageDecimalPlacessString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                ' The resolved decimal places value is passed as a string, and
                                ' converting it is left to ApplyPercentageDecimalPlaces.
                                ApplyPercentageDecimalPlaces(slide.SlideID, PercentageDecimalPlacessString)
                            Case "responsecounterstyle"
                                Dim ResponseCounterStyleString As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    ResponseCounterStyleString = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    ResponseCounterStyleString = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                ' Only the style value is resolved here. The counter text, fill
                                ' and border color branches below pass just the slide ID and leave
                                ' the lookup to their Apply routines.
                                ApplyResponseCounterStyle(slide.SlideID, ResponseCounterStyleString)
                            Case "responsecountertextcolor"
                                ApplyResponseCounterTextColor(slide.SlideID)
                            Case "responsecounterfillcolor"
                                ApplyResponseCounterFillColor(slide.SlideID)
                            Case "responsecounterbordercolor"
                                ApplyResponseCounterBorderColor(slide.SlideID)
                            ' In VB a matched Case does not fall through to the next one, so these
                            ' three branches do nothing.
                            Case "showcontrolbar"
                            Case "showresults"
                            Case "teamsleaderboard"
                            Case "responsecounterdisplayvalue"
                                ApplyResponseCounterDisplayValue(slide.SlideID)
                            ' Team scoring decimal places uses the same slide-then-presentation
                            ' lookup and passes the raw string to ApplyTeamScoringDecimalPlaces.
                            Case "teamscoringdecimalplaces"

                                Dim decimalValue As String = String.Empty
                                If (GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'").Length > 0) Then
                                    decimalValue = GlobalDataSet.Tables(slidePresentationSettingDataTableName).[Select](slideQuery & " and SettingName='" & settingName & "'")(0)("SettingValue").ToString()
                                Else
                                    decimalValue = GlobalDataSet.Tables(presentationSettingDataTableName).Rows(0).Item(settingName).ToString()
                                End If
                                ApplyTeamScoringDecimalPlaces(slide.SlideID, decimalValue)

                        End Select
                    Next

                Else
                    ' The slide has no rows of its own, so each changed entry is copied as a
                    ' string into a new list and applied across the presentation instead of to
                    ' this slide alone.
                    Dim tempListOfString As New List(Of String)()
                    For i As Integer = 0 To _changedSettingList.Count - 1
                        tempListOfString.Add(_changedSettingList(i).ToString())
                    Next
                    ApplyPresentationLevelSetting(tempListOfString)

                End If

            End If

        Catch ex As Exception
            ' Every exception from the lookups and Apply calls not handled in an inner block ends
            ' up here. It is logged with its stack trace and not rethrown, so settings later in
            ' the list are not applied.
            Log.WriteMessage(" NewSettingsDialog.ApplySlideLevelSettings - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            ' Runs on success and on failure. If the slide lookup never completed, slide is still
            ' Nothing here.
            Common_Functions.ReleaseObject(slide)

            ' This releases the shared field set at the top of the method, so callers must not
            ' count on _publicfunctionsobject still being usable after this method returns.
            Common_Functions.ReleaseObject(_publicfunctionsobject)

            ' The End entry is written in Finally, so every Start entry is paired with an End
            ' entry even when an exception was logged.
            Log.WriteMessage(" NewSettingsDialog.ApplySlideLevelSetting -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

#End Region
End Class
