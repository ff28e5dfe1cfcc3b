Option Strict Off
Option Explicit On
Partial Public Class NewSettingsDialog
    Inherits System.Windows.Forms.Form
#Region "Global Variables"

#End Region

#Region "Functions And Subs"
    ''' <summary>
    ''' This sub-routine perform the presentation level settings using output of sp xml  
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyPresentationLevelSetting()
        Dim tableName As String = String.Empty
        Dim currentSettingValue As String = String.Empty
        Dim whereClause As String = String.Empty
        Dim presentationID As String = String.Empty
        Dim gridFillColorFlag As Boolean = False
        Dim currentSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing

        Dim waitMessage As New Progress

        Dim slideSettingTable As String
        Dim vbsettingname As String
        Dim vbchartWithinAnswersToQuestionSlide As String
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyPresentationLevelSetting 2 -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' The application object is fetched again on each call, so it always refers to the
            ' PowerPoint instance running now.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' Both table names come from the PresentationID custom document property. For an ID of
            ' "P1" they are "P1_PresentationSettingsDataTable" and "P1_SlideSettingsDataTable". A
            ' presentation without that property fails here, before the wait message is shown.
            presentationID = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            slideSettingTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            MessageCounterInteger = 1
            settingDialogMessageResult = Windows.Forms.DialogResult.No

            _publicfunctionsobject = New PublicFunctions 'Initialising publik functions object

            ' Presentation-wide values are always read from Rows(0). A missing or empty table
            ' skips all the work, and IsPresentationLevelSettingApplied is then left unchanged.
            If GlobalDataSet.Tables(presentationID) IsNot Nothing AndAlso GlobalDataSet.Tables(presentationID).Rows.Count <> 0 Then
                Dim slideCount As Integer = _powerpointApplicationObject.ActivePresentation.Slides.Count
                waitMessage.WaitMessage = "Applying presentation level settings. Please wait…"
                ' TopMost is set after Show, and DoEvents lets the wait message paint. Without it
                ' the window may stay blank while the slide loop below blocks the UI thread.
                waitMessage.Show()
                waitMessage.TopMost = True
                Application.DoEvents()

                'Applying specific setting and updating the slide object wise
                'loop for slides
                For Each currentSlide In _powerpointApplicationObject.ActivePresentation.Slides
                    ' Reset for every slide. GridColor and GridAlternateColor each call
                    ' ApplyGridColor with both values, so once one has run on this slide the other
                    ' is skipped. If both changed, the slide is recolored only once.
                    gridFillColorFlag = False

                    ' A slide whose SlideID tag is empty is skipped. Its settings cannot be
                    ' matched against the slide settings table.
                    If currentSlide.Tags("SlideID").ToString <> String.Empty Then
                        'loop for setting used for presentation level item
                        For Each currentSetting As String In _changedSettingList


                            'Retriving the table and column name based on setting.
                            tableName = GetTableColumnName(currentSetting)
                            'Preparing where for checking order row having current setting name
                            whereClause = "slideID='" & currentSlide.Tags("SlideID").ToString & "' and SettingName='" & tableName & "'"

                            ' These grid color cases run before the slide-level override check.
                            ' They apply to every slide with a SlideID, even one that has its own
                            ' row for the setting.
                            Select Case tableName.ToLower
                                Case "gridcolor"
                                    If (gridFillColorFlag) Then
                                    Else
                                        'this function changed for fix the specific setting which is overrided by other 
                                        Call ApplyGridColor(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0)("GridColor"), GlobalDataSet.Tables(presentationID).Rows(0)("GridAlternateColor"))
                                        gridFillColorFlag = True
                                    End If

                                Case "gridalternatecolor"
                                    If (gridFillColorFlag) Then
                                    Else
                                        'this function changed for fix the specific setting which is overrided by other 
                                        Call ApplyGridColor(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0)("GridColor"), GlobalDataSet.Tables(presentationID).Rows(0)("GridAlternateColor"))
                                        gridFillColorFlag = True
                                    End If

                                Case "gridincorrectcolor"
                                    ApplyGridFillColor(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0)("GridFillStyle"), GlobalDataSet.Tables(presentationID).Rows(0)("GridFillColor"))
                            End Select

                            'checking current setting is exist or not. If not then only apply setting value
                            If (GlobalDataSet.Tables(slideSettingTable).Select(whereClause).Length = 0) Then
                                ' Reached only when the slide settings table has no row for this
                                ' slideID and this SettingName, meaning the slide does not
                                ' override the setting. Names are compared in lower case, so every
                                ' Case label must be written in lower case.
                                Select Case tableName.ToLower
                                    Case "insertobjectusingcolor"
                                        Call ApplyInsertObjectUsingColor(currentSlide.SlideID)

                                    Case "answerbulletformat"
                                        Call ApplyAnswerBulletFormat(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0).Item("answerBulletFormat").ToString)
                                        ' On a Q&A question slide, a bullet format change also
                                        ' redraws the graph so its labels pick up the new format.
                                        If currentSlide.Tags("SlideName") = "Q&A_QSlide" Then
                                            If _publicfunctionsobject Is Nothing Then
                                                _publicfunctionsobject = New PublicFunctions 'Initialising publik functions object
                                            End If

                                            ChartHelper.UpdateGraphOnSettingsChange(currentSlide.SlideID)
                                        End If

                                    Case "answernowautoinsert"
                                        Call ApplyAnswerNowAutoInsert(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0).Item("answernowautoinsert").ToString)

                                    Case "answernowtext"
                                        Call ApplyAnswerNowText(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0).Item("answernowtext").ToString)

                                    Case "answernowstyle"
                                        Call ApplyAnswerNowStyle(currentSlide.SlideID)

                                    ' Both spellings are accepted, so either form in the changed
                                    ' list reaches ApplyChartColors.
                                    Case "chartcolors", "chartcolor"
                                        Call ApplyChartColors(currentSlide.SlideID)

                                    ' "chartmodel" and "charttype" both read the ChartType column.
                                    ' Only "charttype" skips election and multi-vote slides.
                                    Case "ChartModel".ToLower
                                        'This call is for "chartmodel" different case is for "Charttype"
                                        vbchartWithinAnswersToQuestionSlide = GlobalDataSet.Tables(presentationID).Rows(0)("ChartType")
                                        If _publicfunctionsobject Is Nothing Then
                                            _publicfunctionsobject = New PublicFunctions
                                        End If
                                        ChartHelper.ChangeChartType(currentSlide.SlideID, vbchartWithinAnswersToQuestionSlide)

                                    Case "charttype"
                                        ' Election application for votes and limit behaves as presentatrion level setting.
                                        ' therefore VC shuld not change the chart type on changing votes/limit.
                                        ' These items are covered in election presentation level. so no need to be worried about chartType for election and mvote group
                                        If (ElectionSlideManager.IsElectionSlide(currentSlide) = True OrElse IsMultiVoteSlide(currentSlide) = True) Then
                                        Else
                                            vbsettingname = GlobalDataSet.Tables(presentationID).Rows(0)("ChartType")
                                            If _publicfunctionsobject Is Nothing Then
                                                'Creating PublicFunctions Object for accessing common fuction
                                                _publicfunctionsobject = New PublicFunctions
                                            End If

                                            ChartHelper.ChangeChartType(currentSlide.SlideID, vbsettingname)
                                        End If

                                    ' Only three slide types are redrawn for this setting, chosen
                                    ' by the SlideName tag. Any other slide is left as it is.
                                    Case "chartvotesview"

                                        If currentSlide.Tags("SlideName") = "Q&A_QSlide" Then
                                            ChartHelper.UpdateGraphOnSettingsChange(currentSlide.SlideID)
                                        ElseIf currentSlide.Tags("SlideName") = "DataSlicingSlide" Then
                                            If DataSlicingObject Is Nothing Then
                                                DataSlicingObject = New DataSlicingDialog
                                            End If
                                            DataSlicingObject.CalculateDataFilteing(currentSlide, False)
                                        ElseIf currentSlide.Tags("SlideName") = "ComparingResponsesSlide" Then
                                            Dim myChartBase As EzvoteChart.Chart = Nothing
                                            ' The chart object is built from the slide's own
                                            ' ChartType tag. It is released right after the update
                                            ' so the COM reference is not held across slides.
                                            myChartBase = ChartFactory.GetChartObject(currentSlide.Tags("ChartType"))
                                            myChartBase.UpdateChart(currentSlide.SlideID, Nothing)
                                            ReleaseObject(myChartBase)
                                            myChartBase = Nothing
                                        End If

                                    Case "chartlabelscolor"
                                        Dim myChartBase As EzvoteChart.Chart
                                        ' The chart type comes from ChartHelper.GetChartType
                                        ' rather than the slide tag, so this branch runs for any
                                        ' slide type.
                                        myChartBase = ChartFactory.GetChartObject(ChartHelper.GetChartType(currentSlide))
                                        myChartBase.UpdateDataLabelsColor(currentSlide)

                                        ReleaseObject(myChartBase)
                                        myChartBase = Nothing

                                    Case "chartxaxislabeltype"
                                        If currentSlide.Tags("SlideName") = "Q&A_QSlide" Then
                                            If _publicfunctionsobject Is Nothing Then
                                                _publicfunctionsobject = New PublicFunctions 'Initialising publik functions object
                                            End If

                                            ChartHelper.UpdateGraphOnSettingsChange(currentSlide.SlideID)
                                        ElseIf currentSlide.Tags("SlideName") = "DataSlicingSlide" Then
                                            If DataSlicingObject Is Nothing Then
                                                DataSlicingObject = New DataSlicingDialog
                                            End If
                                            DataSlicingObject.CalculateDataFilteing(currentSlide, False)
                                        ElseIf currentSlide.Tags("SlideName") = "ComparingResponsesSlide" Then
                                            Dim myChartBase As EzvoteChart.Chart = Nothing
                                            myChartBase = ChartFactory.GetChartObject(currentSlide.Tags("ChartType"))
                                            myChartBase.UpdateChartAxisLabel(currentSlide)
                                            ReleaseObject(myChartBase)
                                            myChartBase = Nothing
                                        End If

                                    Case "multipleresponsedivisor"
                                        ' Only slides already polled are redrawn, because only
                                        ' they have results for the divisor to change.
                                        If currentSlide.Tags("IsPolled") = "Yes" Then
                                            Dim myChartBase As EzvoteChart.Chart
                                            myChartBase = ChartFactory.GetChartObject(currentSlide.Tags("ChartType"))
                                            myChartBase.DrawGraph(currentSlide.SlideID, Nothing)
                                            ReleaseObject(myChartBase)
                                            myChartBase = Nothing
                                        End If

                                    Case "correctanswerindicator"
                                        'This functions apply the Correct answer indication setting to a slide object
                                        Call ApplyCorrectAnswerIndicator(currentSlide.SlideID)

                                    Case "countdownautoinsert"
                                        'This functions apply the count down auto insert setting to a slide object
                                        Call ApplyCountDownAutoInsert(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0).Item("countdownautoinsert").ToString)

                                    Case "countdownstyle"
                                        'This functions apply the count down display style setting to a slide object
                                        Call ApplyCountDownStyle(currentSlide.SlideID)

                                    Case "countdownseconds"
                                        'This functions apply the count down seconds setting to a slide object
                                        Call ApplyCountDownSeconds(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0).Item("countdownseconds").ToString)

                                    Case "gridautoinsert"
                                        'Check the grid opacity setting exists in the slide settings or not
                                        Dim opacityValueString As String = String.Empty
                                        If GlobalDataSet.Tables(slideSettingTable).Select(whereClause + " and SettingName='gridOpacity'").Length > 0 Then
                                            'Geting the grid opacity value
                                            opacityValueString = GlobalDataSet.Tables(slideSettingTable).Select(whereClause + " and SettingName='gridOpacity'")(0)("SettingValue").ToString
                                        Else
                                            ' With no slide-level opacity row, the
                                            ' presentation-wide gridOpacity is used. It has the
                                            ' same "%" format that the next step needs.
                                            opacityValueString = GlobalDataSet.Tables(presentationID).Rows(0)("gridOpacity").ToString
                                        End If
                                        ' The opacity value must contain "%". For "75%", IndexOf
                                        ' gives 2, Remove(2) leaves "75", and the opacity is 75. A
                                        ' value without "%" makes IndexOf return -1, and
                                        ' Remove(-1) throws.
                                        Dim indexopacity As Integer = opacityValueString.IndexOf("%")
                                        Dim opacityValue As Integer = CType(opacityValueString.Remove(indexopacity), Int32)

                                        ' The opacity is passed as a whole number, but the other
                                        ' grid values are passed as they come from the
                                        ' presentation row.
                                        Call ApplyGridAutoInsert(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0)("GridAutoInsert").ToString, GlobalDataSet.Tables(presentationID).Rows(0)("InputSource"), GlobalDataSet.Tables(presentationID).Rows(0)("GridFillStyle"), GlobalDataSet.Tables(presentationID).Rows(0)("GridTextStyle"), GlobalDataSet.Tables(presentationID).Rows(0)("GridFillColor"), opacityValue)


                                    Case "gridfillstyle"
                                        Call ApplyGridFillStyle(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0)("GridFillStyle"), GlobalDataSet.Tables(presentationID).Rows(0)("GridTextStyle"), GlobalDataSet.Tables(presentationID).Rows(0)("GridFillColor"), GlobalDataSet.Tables(presentationID).Rows(0)("InputSource"))


                                    Case "gridfillcolor"
                                        Call ApplyGridFillColor(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0)("GridFillStyle"), GlobalDataSet.Tables(presentationID).Rows(0)("GridFillColor"))


                                    Case "gridopacity"
                                        Call ApplyGridOpacity(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0)("GridOpacity").ToString)


                                    Case "gridtextstyle"
                                        Call ApplyGridTextStyle(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0)("InputSource"), GlobalDataSet.Tables(presentationID).Rows(0)("GridTextStyle"), GlobalDataSet.Tables(presentationID).Rows(0)("GridFillStyle"), GlobalDataSet.Tables(presentationID).Rows(0)("GridFillColor"))


                                    Case "participantsleaderboard"
                                        Call ApplyParticipantsLeaderBoard(currentSlide.SlideID)

                                    Case "percentagedecimalplaces"
                                        Call ApplyPercentageDecimalPlaces(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0).Item("PercentageDecimalPlaces").ToString)

                                    Case "responsecounterautoinsert"
                                        Call ApplyResponseCounterAutoInsert(currentSlide.SlideID)

                                    Case "responsecounterdisplayvalue"
                                        Call ApplyResponseCounterDisplayValue(currentSlide.SlideID)

                                    Case "responsecounterstyle"
                                        Call ApplyResponseCounterStyle(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0)("ResponseCounterStyle").ToString)

                                    Case "responsecountertextcolor"
                                        Call ApplyResponseCounterTextColor(currentSlide.SlideID)

                                    Case "responsecounterfillcolor"
                                        Call ApplyResponseCounterFillColor(currentSlide.SlideID)

                                    Case "responsecounterbordercolor"
                                        Call ApplyResponseCounterBorderColor(currentSlide.SlideID)

                                    ' ApplyTeamColors takes the Slide object, while the other
                                    ' appliers take the SlideID.
                                    Case "teamcolors", "teamcolor"
                                        Call ApplyTeamColors(currentSlide)

                                    Case "teamscoringdecimalplaces"
                                        Call ApplyTeamScoringDecimalPlaces(currentSlide.SlideID, GlobalDataSet.Tables(presentationID).Rows(0).Item("teamScoringDecimalPlaces").ToString)

                                End Select

                            End If
                        Next
                    End If
                Next

                ' Cleared only when the table had rows and every slide was processed without an
                ' exception.
                IsPresentationLevelSettingApplied = False
            End If
        Catch ex As Exception
            ' The error is logged with its stack trace and then rethrown, so the caller still sees
            ' the failure. The Finally block runs first.
            Log.WriteMessage(" In NewSettingsDialog.ApplyPresentationLevelSetting 2 - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ' The Finally block runs on every path, including an empty table, so EndWaitMessage is
            ' also called when the wait message was never shown.
            Label1.Visible = False
            Me.Refresh()
            ' currentSlide holds the last slide visited, or Nothing if the loop never ran.
            ReleaseObject(currentSlide)
            ReleaseObject(_publicfunctionsobject)
            waitMessage.EndWaitMessage()
            Log.WriteMessage(" NewSettingsDialog.ApplyPresentationLevelSetting 2 -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub
#End Region

#Region "CUSTOM_CODE"

#End Region

End Class
