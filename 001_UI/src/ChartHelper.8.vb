' Resolves the chart defaults for one slide and applies bar-chart alignment rules to Q&A slides.
' CheckForChartSetting builds two table names from the active presentation's PresentationID
' property. It then looks for rows for the slide in the slide settings table and falls back to the
' first row of the presentation settings table. Everything it finds is written into shared
' CommonVariableDeclaration defaults. HorizontalBarAlignment uses the slide tags SlideName,
' AutoAlignment and FirstEdit as persistent state to choose between formatting the chart
' horizontally and switching it to vertical. Afterwards it refreshes the chart and reformats it
' for multiline answers, using the module fields _isMultilineOptionIsPresent, _maxLineCountInteger
' and VerticalGraph.
Imports CollapsiblePanelBar
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Core

Imports Microsoft.Office.Interop
Imports Talrono
Imports mshtml
Imports System.Data
Imports System.Drawing.Drawing2D
Imports System.Drawing.Graphics
Imports System.Linq
Imports System.Security
Partial Module ChartHelper

    ''' <summary>
    ''' Metho to check for slide level or presentation adddin settings for charts
    ''' </summary>
    ''' <param name="SlideIDString">ID of slide for which chart is inserted</param>
    ''' <param name="isElectionsSlide">true if elections slide flow</param>
    ''' <remarks></remarks>
    Sub CheckForChartSetting(ByVal SlideIDString As String, ByVal isElectionsSlide As Boolean)
        ' Both table names are derived from the presentation's schedule ID. isSettingFound records
        ' whether slide-level rows exist, which decides which of the two assignment blocks runs.
        Dim presentationSettingsTableName As String = String.Empty
        Dim isSettingFound As Boolean = False
        Dim filterExpression As String = String.Empty
        Dim slideSettingTableName As String = String.Empty
        Dim slideSettingsDataTable As DataTable = Nothing
        Dim PresentationSettingsDataTable As DataTable = Nothing
        Dim scheduleID As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.CheckForChartSetting - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' If the active presentation lacks the PresentationID custom property, this access
            ' throws and the catch only logs, so every default keeps its previous value.
            scheduleID = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").value
            ' With a PresentationID of "123", the name becomes "123_PresentationSettingsDataTable"
            ' and the slide table becomes "123_SlideSettingsDataTable".
            presentationSettingsTableName = scheduleID & "_PresentationSettingsDataTable"

            ' The local presentation table is expected to be filled from the global data set. It
            ' can remain Nothing, which the presentation-level block below checks for.
            Common_Functions.FetchDataTableFromGlobalDataSet(PresentationSettingsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsTableName))

            slideSettingTableName = scheduleID & "_SlideSettingsDataTable"
            Common_Functions.FetchDataTableFromGlobalDataSet(slideSettingsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(slideSettingTableName))

            ' Every slide-level lookup appends " and SettingName='...'" to this base filter, so
            ' each query matches one setting of this slide only.
            filterExpression = String.Format("slideID='{0}'", SlideIDString)
            ' Slide-level resolution runs only when the slide table exists, is non-empty and holds
            ' at least one row for this slide. Any of these failing leaves isSettingFound False so
            ' the presentation-level block runs instead.
            If slideSettingsDataTable IsNot Nothing Then
                If slideSettingsDataTable.Rows.Count <> 0 Then
                    If slideSettingsDataTable.Select(filterExpression).Length > 0 Then
                        'Set Values for Default Chart Settings
                        If (isElectionsSlide = False) Then
                            ' Each setting below follows the same pattern: take the first slide
                            ' row with that SettingName, otherwise read the same-named column of
                            ' row 0 of the global presentation table. A slide may therefore
                            ' override some settings and inherit the rest.
                            Dim dataRows = slideSettingsDataTable.Select(filterExpression & " and SettingName='ChartType'")
                            If dataRows.Length > 0 Then
                                CommonVariableDeclaration.DefaultChartTypeString = dataRows(0)("SettingValue").ToString
                            Else
                                ' The fallback reads the table through GlobalDataSet by name, not
                                ' the local copy, and needs at least one row. If the table or
                                ' column is absent, the exception skips all later settings through
                                ' the catch.
                                CommonVariableDeclaration.DefaultChartTypeString = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ChartType")
                            End If
                        End If

                        ' Two setting names are accepted for the votes view. When both exist, the
                        ' first row returned by Select wins.
                        Dim dataRowsVote = slideSettingsDataTable.Select(filterExpression & " and (SettingName='chartVotesView' or SettingName='VotesView')")
                        If dataRowsVote.Length > 0 Then
                            CommonVariableDeclaration.DefaultVotesView = dataRowsVote(0)("SettingValue").ToString
                        Else
                            ' A DBNull presentation value falls back to the constant default
                            ' instead of being assigned.
                            If GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartVotesView") Is DBNull.Value Then
                                CommonVariableDeclaration.DefaultVotesView = Constants.CHARTVOTESVIEW_DEFAULTVALUE
                            Else
                                CommonVariableDeclaration.DefaultVotesView = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartVotesView")
                            End If
                        End If

                        ' The answer bullet format has a slide-level override, otherwise it comes
                        ' straight from the presentation row.
                        Dim dataRowsVote1 = slideSettingsDataTable.Select(filterExpression & " and SettingName='answerBulletFormat'")
                        If dataRowsVote1.Length > 0 Then
                            CommonVariableDeclaration.DefaultAnswerBulletFormat = dataRowsVote1(0)("SettingValue").ToString
                        Else
                            CommonVariableDeclaration.DefaultAnswerBulletFormat = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("answerBulletFormat")
                        End If

                        ' Chart colors are kept as the raw setting string here; they are not
                        ' converted to a Color at this point.
                        Dim chartsColors = slideSettingsDataTable.Select(filterExpression & " and SettingName='ChartColors'")
                        If chartsColors.Length > 0 Then
                            CommonVariableDeclaration.DefaultChartColorString = chartsColors(0)("SettingValue").ToString
                        Else
                            CommonVariableDeclaration.DefaultChartColorString = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ChartColors")
                        End If

                        Dim chartPercentageDecimalPlaces = slideSettingsDataTable.Select(filterExpression & " and SettingName='PercentageDecimalPlaces'")
                        If chartPercentageDecimalPlaces.Length > 0 Then
                            CommonVariableDeclaration.DefaultPercentageDecimalPlaces = chartPercentageDecimalPlaces(0)("SettingValue").ToString
                        Else
                            CommonVariableDeclaration.DefaultPercentageDecimalPlaces = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("PercentageDecimalPlaces")
                        End If
                        ' Team colors follow the same override-or-inherit rule as chart colors and
                        ' are also stored as a string.
                        Dim chartsTeamColor = slideSettingsDataTable.Select(filterExpression & " and SettingName='TeamColors'")
                        If chartsTeamColor.Length > 0 Then
                            CommonVariableDeclaration.DefaultTeamColorString = chartsTeamColor(0)("SettingValue").ToString
                        Else
                            CommonVariableDeclaration.DefaultTeamColorString = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("TeamColors")
                        End If
                        ' The label color is the only slide setting stored as a Color. Its stored
                        ' string is split into red, green and blue by GetRed, GetGreen and
                        ' GetBlue.
                        Dim chartLabelsColor = slideSettingsDataTable.Select(filterExpression & " and SettingName='chartLabelsColor'")
                        If chartLabelsColor.Length > 0 Then
                            ' The row is fetched again from the global table with the same filter,
                            ' and its SettingValue is converted to a string for each component
                            ' call.
                            Dim dataRow As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(slideSettingTableName).Select(filterExpression & " and SettingName='chartLabelsColor'")(0)
                            CommonVariableDeclaration.DefaultChartLabelsColor = Color.FromArgb(GetRed(CStr(dataRow("SettingValue"))), GetGreen(CStr(dataRow("SettingValue"))), GetBlue(CStr(dataRow("SettingValue"))))
                        Else

                            ' At presentation level the label color has three outcomes: the
                            ' constant default when DBNull, a named color, or an RGB value.
                            If GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelsColor") Is DBNull.Value Then

                                CommonVariableDeclaration.DefaultChartLabelsColor = Constants.CHARTLABELSCOLOR_DEFAULTVALUE

                            Else

                                ' The flag is compared case-insensitively as text, so "True" and
                                ' "TRUE" both select Color.FromName with the stored color name.
                                If GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("isChartLabelColorKnownColor").ToString.ToLower = "true" Then
                                    CommonVariableDeclaration.DefaultChartLabelsColor = Color.FromName(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelColorName").ToString)

                                Else
                                    CommonVariableDeclaration.DefaultChartLabelsColor = Color.FromArgb(GetRed(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelsColor")), GetGreen(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelsColor")), GetBlue(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelsColor")))
                                End If
                            End If
                        End If

                        ' The X-axis label type falls back to the constant default when the
                        ' presentation value is DBNull.
                        Dim chartXAxisLabelType = slideSettingsDataTable.Select(filterExpression & " and SettingName='chartXAxisLabelType'")
                        If chartXAxisLabelType.Length > 0 Then
                            CommonVariableDeclaration.DefaultXAxisLabelTypeString = chartXAxisLabelType(0)("SettingValue").ToString
                        Else
                            If GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartXAxisLabelType") Is DBNull.Value Then
                                CommonVariableDeclaration.DefaultXAxisLabelTypeString = Constants.XAXISLABELS_DEFAULTVALUE
                            Else
                                CommonVariableDeclaration.DefaultXAxisLabelTypeString = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartXAxisLabelType")
                            End If
                        End If

                        'ResponseCounterStyle, ResponseCounterTextColor, ResponseCounterFillColor, ResponseCounterBorderColor


                        Dim RespCounterStyle = slideSettingsDataTable.Select(filterExpression & " and SettingName='ResponseCounterStyle'")
                        ' Unlike the presentation-level block, this fallback has no DBNull check
                        ' and no "Circle" default for the response counter style.
                        If RespCounterStyle.Length > 0 Then
                            CommonVariableDeclaration.DefaultResponseCounterStyle = RespCounterStyle(0)("SettingValue").ToString
                        Else
                            CommonVariableDeclaration.DefaultResponseCounterStyle = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterStyle")
                        End If

                        ' The slide-level text color string is parsed into RGB components. Without
                        ' a slide row, the presentation column is parsed the same way.
                        Dim RespCounterTextColor = slideSettingsDataTable.Select(filterExpression & " and SettingName='ResponseCounterTextColor'")
                        If RespCounterTextColor.Length > 0 Then
                            CommonVariableDeclaration.DefaultResponseCounterTextColor = Color.FromArgb(GetRed(RespCounterTextColor(0)("SettingValue").ToString), GetGreen(RespCounterTextColor(0)("SettingValue").ToString), GetBlue(RespCounterTextColor(0)("SettingValue").ToString))
                        Else
                            CommonVariableDeclaration.DefaultResponseCounterTextColor = Color.FromArgb(GetRed(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterTextColor")), GetGreen(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterTextColor")), GetBlue(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterTextColor")))
                        End If

                        ' The fill color uses the same RGB parsing as the text color.
                        Dim RespCounterFillColor = slideSettingsDataTable.Select(filterExpression & " and SettingName='ResponseCounterFillColor'")
                        If RespCounterFillColor.Length > 0 Then
                            CommonVariableDeclaration.DefaultResponseCounterFillColor = Color.FromArgb(GetRed(RespCounterFillColor(0)("SettingValue").ToString), GetGreen(RespCounterFillColor(0)("SettingValue").ToString), GetBlue(RespCounterFillColor(0)("SettingValue").ToString))
                        Else
                            CommonVariableDeclaration.DefaultResponseCounterFillColor = Color.FromArgb(GetRed(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterFillColor")), GetGreen(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterFillColor")), GetBlue(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterFillColor")))
                        End If

                        ' The border color is the last setting resolved at slide level.
                        Dim RespCounterBorderColor = slideSettingsDataTable.Select(filterExpression & " and SettingName='ResponseCounterBorderColor'")
                        If RespCounterBorderColor.Length > 0 Then
                            CommonVariableDeclaration.DefaultResponseCounterBorderColor = Color.FromArgb(GetRed(RespCounterBorderColor(0)("SettingValue").ToString), GetGreen(RespCounterBorderColor(0)("SettingValue").ToString), GetBlue(RespCounterBorderColor(0)("SettingValue").ToString))
                        Else
                            CommonVariableDeclaration.DefaultResponseCounterBorderColor = Color.FromArgb(GetRed(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterBorderColor")), GetGreen(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterBorderColor")), GetBlue(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterBorderColor")))
                        End If


                        ' Marking the slide path done prevents the presentation-level block from
                        ' overwriting the values just resolved.
                        isSettingFound = True
                    End If
                End If
            End If
            ' Used when the slide table is missing or empty, or has no rows for this slide. All
            ' values then come from row 0 of the local presentation table, so it must hold at
            ' least one row.
            If isSettingFound = False Then
                If Not (PresentationSettingsDataTable Is Nothing) Then
                    If isElectionsSlide = False Then
                        ' As in the slide path, the chart type is only set outside the elections
                        ' flow.
                        CommonVariableDeclaration.DefaultChartTypeString = PresentationSettingsDataTable.Rows(0)("ChartType")
                    End If

                    ' A DBNull votes view falls back to the constant default, as at slide level.
                    If PresentationSettingsDataTable.Rows(0)("chartVotesView") Is DBNull.Value Then
                        CommonVariableDeclaration.DefaultVotesView = Constants.CHARTVOTESVIEW_DEFAULTVALUE
                    Else
                        CommonVariableDeclaration.DefaultVotesView = PresentationSettingsDataTable.Rows(0)("chartVotesView")
                    End If

                    ' These four settings are copied with no DBNull check.
                    CommonVariableDeclaration.DefaultAnswerBulletFormat = PresentationSettingsDataTable.Rows(0)("answerBulletFormat")

                    CommonVariableDeclaration.DefaultChartColorString = PresentationSettingsDataTable.Rows(0)("ChartColors")
                    CommonVariableDeclaration.DefaultTeamColorString = PresentationSettingsDataTable.Rows(0)("TeamColors")
                    CommonVariableDeclaration.DefaultPercentageDecimalPlaces = PresentationSettingsDataTable.Rows(0)("PercentageDecimalPlaces")

                    ' The label color logic matches the slide-path fallback, reading through
                    ' GlobalDataSet rather than the local table.
                    If GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelsColor") Is DBNull.Value Then
                        CommonVariableDeclaration.DefaultChartLabelsColor = Constants.CHARTLABELSCOLOR_DEFAULTVALUE
                    Else
                        If GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("isChartLabelColorKnownColor").ToString.ToLower = "true" Then
                            CommonVariableDeclaration.DefaultChartLabelsColor = Color.FromName(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelColorName").ToString)
                        Else
                            CommonVariableDeclaration.DefaultChartLabelsColor = Color.FromArgb(GetRed(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelsColor")), GetGreen(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelsColor")), GetBlue(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("chartLabelsColor")))
                        End If
                    End If

                    ' The X-axis label type falls back to the constant default when DBNull.
                    If PresentationSettingsDataTable.Rows(0)("chartXAxisLabelType") Is DBNull.Value Then

                        CommonVariableDeclaration.DefaultXAxisLabelTypeString = Constants.XAXISLABELS_DEFAULTVALUE
                    Else
                        CommonVariableDeclaration.DefaultXAxisLabelTypeString = PresentationSettingsDataTable.Rows(0)("chartXAxisLabelType")

                    End If
                    ' A DBNull counter style becomes the literal "Circle"; otherwise the value is
                    ' read through the global table.
                    If PresentationSettingsDataTable.Rows(0)("ResponseCounterStyle") Is DBNull.Value Then
                        CommonVariableDeclaration.DefaultResponseCounterStyle = "Circle"
                    Else
                        CommonVariableDeclaration.DefaultResponseCounterStyle = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterStyle")
                    End If

                    ' Each response counter color falls back to a constant color string parsed by
                    ' GetColorFromString, otherwise to the RGB components of the stored value.
                    If PresentationSettingsDataTable.Rows(0)("ResponseCounterTextColor") Is DBNull.Value Then
                        CommonVariableDeclaration.DefaultResponseCounterTextColor = GetColorFromString(Constants.RESP_COUNTER_DEFAULT_TEXT_COLOR)
                    Else
                        CommonVariableDeclaration.DefaultResponseCounterTextColor = Color.FromArgb(GetRed(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterTextColor")), GetGreen(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterTextColor")), GetBlue(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterTextColor")))
                    End If

                    ' The fill color follows the same DBNull-or-RGB rule.
                    If PresentationSettingsDataTable.Rows(0)("ResponseCounterFillColor") Is DBNull.Value Then
                        CommonVariableDeclaration.DefaultResponseCounterFillColor = GetColorFromString(Constants.RESP_COUNTER_DEFAULT_FILL_COLOR)
                    Else
                        CommonVariableDeclaration.DefaultResponseCounterFillColor = Color.FromArgb(GetRed(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterFillColor")), GetGreen(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterFillColor")), GetBlue(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterFillColor")))
                    End If

                    ' The border color follows the same DBNull-or-RGB rule.
                    If PresentationSettingsDataTable.Rows(0)("ResponseCounterBorderColor") Is DBNull.Value Then
                        CommonVariableDeclaration.DefaultResponseCounterBorderColor = GetColorFromString(Constants.RESP_COUNTER_DEFAULT_BORDER_COLOR)

                    Else
                        CommonVariableDeclaration.DefaultResponseCounterBorderColor = Color.FromArgb(GetRed(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterBorderColor")), GetGreen(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterBorderColor")), GetBlue(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("ResponseCounterBorderColor")))

                    End If
                End If

            End If
        Catch ex As Exception
            ' A failure part-way leaves earlier defaults updated and later ones at their previous
            ' values. The error is only logged, not rethrown.
            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.CheckForChartSetting - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        ' The end message is logged after the Try block, so it is written whether or not an
        ' exception occurred.
        CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.CheckForChartSetting - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This method is used to check for multiline options and display appropriate message to user
    ''' </summary>
    ''' <param name="TempSlideObject"></param>
    ''' <param name="ChartGraphObject"></param>
    ''' <param name="SentenceCountInteger"></param>
    ''' <remarks></remarks>
    Sub HorizontalBarAlignment(ByRef TempSlideObject As PowerPoint.Slide, ByRef ChartGraphObject As PowerPoint.Chart, ByVal SentenceCountInteger As Integer)
        ' executeElseCode starts False. Only the branches below that set it True lead to
        ' horizontal formatting; otherwise the vertical branch is considered.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.HorizontalBarAlignment - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim isMultilineOptionIsPresent As Boolean = False
            Dim messageDialogResult As DialogResult
            Dim isFontSizeCorrect As Boolean = True
            Dim executeElseCode As Boolean
            ' Only Q&A question slides go through the AutoAlignment and FirstEdit checks; every
            ' other slide is always formatted horizontally.
            If TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ' The AutoAlignment tag text is converted with CBool. When it is False on a Q&A
                ' slide, executeElseCode stays False and the vertical branch runs.
                If CBool(TempSlideObject.Tags("AutoAlignment")) = True Then
                    Dim numberOfTime As Integer = 1
                    ' FirstEdit counts calls for this slide and is written back each time. A
                    ' stored "1" becomes 2 and skips the checks, while a stored "2" becomes 3 and
                    ' runs the multiline and font-size checks.
                    numberOfTime = CInt(TempSlideObject.Tags("FirstEdit"))
                    numberOfTime += 1
                    TempSlideObject.Tags.Add("FirstEdit", numberOfTime.ToString())
                    If numberOfTime <= 2 Then
                        executeElseCode = True
                    Else
                        ' The multiline result is kept in the module field. The local flag is what
                        ' gets passed on to the later update and written into the
                        ' MessageDisplayedForBar tag.
                        _isMultilineOptionIsPresent = CBool(FindMultiLineCount(TempSlideObject, SentenceCountInteger, isMultilineOptionIsPresent))

                        ' When a presentation-level setting is applied, the stored dialog result
                        ' replaces whatever result the font-size check produced.
                        isFontSizeCorrect = ChartHelper.ISFontSizeCorrect(TempSlideObject, SentenceCountInteger, isMultilineOptionIsPresent, messageDialogResult)
                        If CommonVariableDeclaration.IsPresentationLevelSettingApplied = True Then
                            messageDialogResult = CommonVariableDeclaration.settingDialogMessageResult
                        End If
                        ' A No result keeps horizontal formatting and sends two Esc keystrokes to
                        ' the active window.
                        If messageDialogResult = Windows.Forms.DialogResult.No Then
                            executeElseCode = True
                            System.Windows.Forms.SendKeys.Send("{Esc}")
                            System.Windows.Forms.SendKeys.Send("{Esc}")
                        ElseIf (messageDialogResult) = Windows.Forms.DialogResult.Yes Then
                            System.Windows.Forms.SendKeys.Send("{Esc}")

                            If isFontSizeCorrect = True Then
                                executeElseCode = True
                            Else
                                executeElseCode = False
                                ' The tag is stored as the text "False". From now on this slide
                                ' skips the FirstEdit logic and the multiline formatting at the
                                ' end.
                                TempSlideObject.Tags.Add("AutoAlignment", CBool(False))
                            End If
                        Else
                            ' Any other dialog result, such as None, keeps horizontal formatting.
                            executeElseCode = True
                        End If
                    End If
                End If
            Else
                executeElseCode = True
            End If
            If executeElseCode Then
                ' The slide must contain a shape named "Q&A_answers"; if it does not, the lookup
                ' throws into the outer catch and the rest of the method is skipped. Draw2DChart
                ' selects which formatter is applied.
                setHorizontalChart(TempSlideObject)
                If Draw2DChart() Then
                    Format2DChart(TempSlideObject, SentenceCountInteger, TempSlideObject.Shapes("Q&A_answers"), ChartGraphObject)
                Else
                    FormatChart(TempSlideObject, SentenceCountInteger, TempSlideObject.Shapes("Q&A_answers"), ChartGraphObject)
                End If
            Else
                ' The chart is only switched when VerticalGraph is set. The slide is located again
                ' by the SlideID of the shared current slide object, not by TempSlideObject.
                If VerticalGraph Then
                    Dim tablePath As String = String.Empty
                    Dim presenationScheduleID As String = String.Empty
                    Dim tempSlide As PowerPoint.Slide = Nothing
                    Dim pptApplication As PowerPoint.Application = Nothing
                    pptApplication = PowerPointWrapper.GetPowerPointApplicationObject()
                    tempSlide = pptApplication.ActivePresentation.Slides.FindBySlideID(CommonVariableDeclaration.PowerPointCurrentSlideObject.SlideID)
                    If VerticalGraph Then
                        presenationScheduleID = pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value
                        ' ChangeChartType receives that slide's ID and the literal "Vertical".
                        ChangeChartType(tempSlide.SlideID, "Vertical")
                    End If
                End If
            End If
            ' The refresh has its own handler so a failure here does not stop the multiline update
            ' and formatting that follow.
            Try
                ChartGraphObject.Refresh()
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.HorizontalBarAlignment - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            End Try
            ' On Q&A slides the final update runs only while AutoAlignment is still True, so it is
            ' skipped right after auto alignment was disabled above. Other slides always get it.
            If TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                If CBool(TempSlideObject.Tags("AutoAlignment")) = True Then
                    UpdateGraphForMultilineOptions(TempSlideObject, SentenceCountInteger, isMultilineOptionIsPresent)
                    ' FormatGraph receives the module field _maxLineCountInteger, which is not set
                    ' in this method.
                    FormatGraph(TempSlideObject, ChartGraphObject, SentenceCountInteger, _maxLineCountInteger)
                End If
            Else
                UpdateGraphForMultilineOptions(TempSlideObject, SentenceCountInteger, isMultilineOptionIsPresent)
                FormatGraph(TempSlideObject, ChartGraphObject, SentenceCountInteger, _maxLineCountInteger)
            End If
            ' The multiline flag is stored as "True" or "False", recording whether the multiline
            ' message case applied to this bar chart.
            TempSlideObject.Tags.Add("MessageDisplayedForBar", isMultilineOptionIsPresent.ToString)
        Catch ex As Exception
            ' Any failure above, such as a missing tag or shape, is logged and not rethrown.
            CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.HorizontalBarAlignment - Exception1: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        ' Like the start message, the end message is written even after an exception.
        CommonVariableDeclaration.Log.WriteMessage(" ChartHelper.HorizontalBarAlignment - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
End Module
