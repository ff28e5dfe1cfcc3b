Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Security.Cryptography
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Tools.Ribbon
Imports DraneTo

Partial Public Class NewSettingsDialog
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    ''' <summary>
    ''' The _publicfunctions object is instantiated when needed and set to Nothing when no more needed.
    ''' </summary>
    ''' <remarks></remarks>
    Private _publicfunctionsobject As PublicFunctions

    ''' <summary>
    ''' The _powerpointApplicationObject is used to support the portion of the code that manages the changing of presentation global
    ''' settings when the user wants a presentation configuration applied, specific for this presentation.
    ''' </summary>
    ''' <remarks></remarks>
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
#End Region

    ''' <summary>
    ''' Incorporates the changes from live configurations for presentations merged in to one, as for now when a presentation is merged
    ''' into a live presentation the live presentation settings are mixed with the one it is merged into.
    ''' So the requirement is for users to be able to switch back to the original settings for the merging presentation
    ''' and so this feature allows the user to do just that
    ''' </summary>
    ''' <param name="ItemsList">Contains the list of settings to manipulated those which need changing and so have to be applied to the
    ''' slides which are not in conformity with the setting</param>
    ''' <remarks> Delegates slide settings changes function calls to ApplysettingsToSlide()
    ''' </remarks>
    Private Sub ApplyPresentationLevelSetting(ByRef ItemsList As List(Of String))

        ''' <summary>
        ''' Allows to access the current slide
        ''' </summary>
        ''' <remarks></remarks>
        Dim currentSlide As PowerPoint.Slide = Nothing

        ''' <summary>
        ''' Contains the name (setting) of the iten currently being changed
        ''' </summary>
        ''' <remarks> Contains the name (setting) of the item currently being changed
        ''' </remarks>
        Dim currentItem As String = String.Empty

        ''' <summary>
        ''' Is the value which allows differentiating one question from the oher, and a question from a particular question.
        ''' It ensures unicity
        ''' </summary>
        ''' <remarks> It is value which allows differentiating one question from the oher, and a question from a particular question.
        ''' It ensures unicity
        ''' </remarks>
        Dim questionID As String = String.Empty

        ''' <summary>
        ''' Holds the question Type datatable name in the DataSet object
        ''' </summary>
        ''' <remarks></remarks>
        Dim queryText As String = String.Empty

        ''' <summary>
        ''' Holds the presentationSettings dataTable name in the DataSet object
        ''' </summary>
        ''' <remarks></remarks>
        Dim presentationSettingsDataTable As String = String.Empty

        ''' <summary>
        ''' Holds the slideSettings DataTable name in the DataSet object
        ''' </summary>
        ''' <remarks></remarks>
        Dim slideSettingsDataTable As String

        Try

            ' The two table names below are built from the PresentationID custom document
            ' property. For example, ID "P1" gives "P1_PresentationSettingsDataTable" and
            ' "P1_SlideSettingsDataTable".
            Log.WriteMessage(" NewSettingsDialog.ApplyPresentationLevelSetting -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' this part declares a PptApplication object and assigns it the powerpoint application object
            ' it will be used in different part of this subroutine
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            'This variable stores the name of the table for presentation settings Access work sheet
            presentationSettingsDataTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            'This variable holds the name of the slide settings dataTable in the Access DB
            slideSettingsDataTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"

            'This part of the code is used to display the 0% color specification wait message
            Label1.Visible = True

            'need to make sure the slide settings are applied when there is any change in slide setting
            MessageCounterInteger = 1
            ' These flags are set before any slide is processed, so they hold the same values
            ' whichever settings follow.
            settingDialogMessageResult = DialogResult.No

            ' This object is released and cleared in the Finally block. The Is Nothing checks
            ' further down re-create it if it has been cleared.
            _publicfunctionsobject = New PublicFunctions()
            ' When the presentation settings table is missing or empty, no slide is touched. In
            ' that case IsPresentationLevelSettingApplied is also left as it was, because it is
            ' reset only inside this branch.
            If GlobalDataSet.Tables(presentationSettingsDataTable) IsNot Nothing Then
                ' Rows.Count is used as a Boolean here, so zero rows skips the whole pass. Only
                ' Rows(0) is ever read below, so the presentation settings are taken from the
                ' first row alone.
                If GlobalDataSet.Tables(presentationSettingsDataTable).Rows.Count Then
                    ' if start of  If GlobalDataSet.Tables(pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable").Rows.Count Then
                    Dim numberOfSlides As Integer = _powerpointApplicationObject.ActivePresentation.Slides.Count
                    ' The loop reuses the method-level currentSlide so the Finally block can
                    ' release the last slide reached, even if an exception stops the loop part
                    ' way.
                    For Each currentSlide In _powerpointApplicationObject.ActivePresentation.Slides
                        ' Slides with an empty SlideID tag are left alone. The slide-settings
                        ' lookup is keyed on that ID, so it cannot be done without one.
                        If currentSlide.Tags("SlideID").ToString() <> String.Empty Then
                            For Each currentItem In ItemsList

                                ' This filter picks the slide-settings rows for this slide and
                                ' this setting. Any match means the slide has its own override, so
                                ' the presentation value is skipped for it. No match means the
                                ' presentation-wide value is pushed onto the slide.
                                questionID = "slideID='" & currentSlide.Tags("SlideID").ToString() & "' and SettingName='" + currentItem + "'"
                                '   short circuit the api call if setting is sm, slide level setting
                                'checks if the current setting is a slide level setting, if not avoid API call
                                If GlobalDataSet.Tables(slideSettingsDataTable).Select(questionID).Length = 0 Then ' If GlobalDataSet.Tables(pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable").Select(questionID).Length = 0 Then

                                    ' Setting names are compared in lower case, so the casing in
                                    ' ItemsList does not matter. A name that matches no Case is
                                    ' ignored without error. Both singular and plural spellings
                                    ' are accepted for chart and team colours.
                                    Select Case currentItem.ToLower()
                                        Case "insertobjectusingcolor"
                                            ApplyInsertObjectUsingColor(currentSlide.SlideID)

                                        Case "answerbulletformat"
                                            ' Q&A question slides also have their chart redrawn
                                            ' after the bullet format changes. The answer bullets
                                            ' appear on the chart as well as in the answer text.
                                            ApplyAnswerBulletFormat(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("answerBulletFormat").ToString())
                                            'slide for data labels percentage format
                                            If currentSlide.Tags("SlideName") = "Q&A_QSlide" Then
                                                If _publicfunctionsobject Is Nothing Then
                                                    _publicfunctionsobject = New PublicFunctions()
                                                End If
                                                ChartHelper.UpdateGraphOnSettingsChange(currentSlide.SlideID)
                                            End If

                                        Case "answernowautoinsert"
                                            ApplyAnswerNowAutoInsert(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("answernowautoinsert").ToString())

                                        Case "answernowtext"
                                            '  need to apply call to set the answer now text string
                                            ApplyAnswerNowText(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("answernowtext").ToString())

                                        Case "answernowstyle"
                                            ApplyAnswerNowStyle(currentSlide.SlideID)

                                        Case "chartcolors", "chartcolor"
                                            'slide for Charts
                                            ApplyChartColors(currentSlide.SlideID)

                                        Case "charttype"
                                            ' The chart type is read fresh from the presentation
                                            ' row for each slide. All slides without an override
                                            ' therefore get the same type.
                                            Dim chartType As String = GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("ChartType")

                                            If _publicfunctionsobject Is Nothing _
                                            Then
                                                _publicfunctionsobject = New PublicFunctions()
                                            End If

                                            ChartHelper.ChangeChartType(currentSlide.SlideID, chartType)


                                        Case "chartlabelscolor"
                                            ' Code to format the data label text with the value and percentage combined depending on the data labels commandtype where commandType=3 is answer option , commandtype =4 is if question option
                                            ' call the function to apply change of color of the data labels
                                            Dim tempCharctInstance As UI.EzvoteChart.Chart = ChartFactory.GetChartObject(ChartHelper.GetChartType(currentSlide))
                                            ' A temporary chart object is made for this one slide
                                            ' and released straight after, so no chart object is
                                            ' held across loop iterations.
                                            tempCharctInstance.UpdateDataLabelsColor(currentSlide)
                                            Common_Functions.ReleaseObject(tempCharctInstance)
                                            tempCharctInstance = Nothing

                                        ' Only three slide kinds are redrawn for this setting: Q&A
                                        ' question slides, data slicing slides and
                                        ' comparing-responses slides. Any other slide is left
                                        ' unchanged.
                                        Case "chartvotesview"
                                            ' need to call the update graph based  on votes
                                            If currentSlide.Tags("SlideName") = "Q&A_QSlide" Then
                                                ChartHelper.UpdateGraphOnSettingsChange(currentSlide.SlideID)
                                            ElseIf currentSlide.Tags("SlideName") = "DataSlicingSlide" Then
                                                '' need to call the update graph function here which would fetch all the
                                                '' data into graph values data descirption object
                                                If DataSlicingObject Is Nothing Then
                                                    ' The data slicing dialog is created once, on first
                                                    ' need, and kept in DataSlicingObject. Later slides
                                                    ' in the same pass reuse it, and this method does
                                                    ' not release it.
                                                    DataSlicingObject = New DataSlicingDialog()
                                                End If

                                                DataSlicingObject.CalculateDataFilteing(currentSlide, False)
                                            ElseIf currentSlide.Tags("SlideName") = "ComparingResponsesSlide" Then
                                                ' Comparing-responses slides pick the chart class
                                                ' from their own ChartType tag. The data label
                                                ' colour branch works the chart type out from the
                                                ' slide instead.
                                                Dim tempChartObject As UI.EzvoteChart.Chart = ChartFactory.GetChartObject(currentSlide.Tags("ChartType"))
                                                tempChartObject.DrawGraph(currentSlide.SlideID, Nothing)
                                                Common_Functions.ReleaseObject(tempChartObject)
                                                tempChartObject = Nothing
                                            End If

                                        Case "chartxaxislabeltype"
                                            ' need to call the update graph based  on votes
                                            If currentSlide.Tags("SlideName") = "Q&A_QSlide" Then
                                                If _publicfunctionsobject Is Nothing Then
                                                    _publicfunctionsobject = New PublicFunctions()
                                                End If
                                                ChartHelper.UpdateGraphOnSettingsChange(currentSlide.SlideID)
                                            ElseIf currentSlide.Tags("SlideName") = "DataSlicingSlide" Then

                                                If DataSlicingObject Is Nothing Then
                                                    DataSlicingObject = New DataSlicingDialog()
                                                End If

                                                DataSlicingObject.CalculateDataFilteing(currentSlide, False)
                                            ElseIf currentSlide.Tags("SlideName") = "ComparingResponsesSlide" Then
                                                Dim tempChartObject As UI.EzvoteChart.Chart = ChartFactory.GetChartObject(currentSlide.Tags("ChartType"))
                                                tempChartObject.UpdateChartAxisLabel(currentSlide)
                                                Common_Functions.ReleaseObject(tempChartObject)
                                                tempChartObject = Nothing
                                            End If

                                        Case "multipleresponsedivisor"
                                            ' Only slides that have already been polled are
                                            ' redrawn, since the divisor affects results and a
                                            ' slide with no votes has none to redraw.
                                            If currentSlide.Tags("IsPolled") = "Yes" Then
                                                If _publicfunctionsobject Is Nothing Then
                                                    _publicfunctionsobject = New PublicFunctions()
                                                End If
                                                ' handled inside the draw chart function
                                                Dim tempChartObject As UI.EzvoteChart.Chart = ChartFactory.GetChartObject(currentSlide.Tags("ChartType"))
                                                tempChartObject.DrawGraph(currentSlide.SlideID, Nothing)
                                                Common_Functions.ReleaseObject(tempChartObject)
                                                tempChartObject = Nothing
                                            End If
                                        Case "correctanswerindicator"
                                            ApplyCorrectAnswerIndicator(currentSlide.SlideID)

                                        Case "countdownautoinsert"
                                            ApplyCountDownAutoInsert(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("countdownautoinsert").ToString())

                                        Case "countdownstyle"
                                            'Apply the formatting
                                            ApplyCountDownStyle(currentSlide.SlideID)

                                        Case "countdownseconds"
                                            ApplyCountDownSeconds(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("countdownseconds").ToString())


                                        Case "gridautoinsert"
                                            Dim gridopacity As String = String.Empty
                                            If GlobalDataSet.Tables(slideSettingsDataTable).Select(questionID & " and SettingName='gridOpacity'").Length > 0 Then
                                                gridopacity = GlobalDataSet.Tables(slideSettingsDataTable).Select(questionID & " and SettingName='gridOpacity'")(0).Item("SettingValue").ToString()
                                            Else

                                                ' No slide-level opacity row was found, so the
                                                ' presentation-wide opacity is used instead.
                                                gridopacity = GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("gridOpacity").ToString()

                                            End If
                                            ' Opacity is expected as text ending in a percent
                                            ' sign. For example, "40%" gives IndexOf 2, Remove(2)
                                            ' leaves "40", and CInt makes 40. A value with no "%"
                                            ' gives -1, Remove(-1) throws
                                            ' ArgumentOutOfRangeException, and the outer Catch
                                            ' logs and rethrows it.
                                            Dim i As Integer = gridopacity.IndexOf("%")
                                            Dim intvalueOpacity As Integer = CInt(gridopacity.Remove(i))
                                            ' Every grid value except opacity comes from the
                                            ' presentation row. Opacity alone may come from the
                                            ' slide-level table, as chosen above.
                                            ApplyGridAutoInsert(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridAutoInsert").ToString(), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("InputSource"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillStyle"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridTextStyle"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillColor"), intvalueOpacity)

                                        Case "gridfillstyle"
                                            ApplyGridFillStyle(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillStyle"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridTextStyle"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillColor"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("InputSource"))

                                        Case "gridfillcolor"
                                            'This section is reached when PRESENTATION level color is applied, NOT when the initial Insertion is perform ie when this dialog is used to Insert and format the grid
                                            ApplyGridFillColor(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillStyle"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillColor"))

                                        ' The incorrect-answer grid colour goes through the same
                                        ' fill colour call, with the same presentation values, as
                                        ' the plain fill colour.
                                        Case "gridincorrectcolor"
                                            ApplyGridFillColor(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillStyle"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillColor"))


                                        Case "gridopacity"
                                            ApplyGridOpacity(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridOpacity").ToString())

                                        Case "gridtextstyle"
                                            ApplyGridTextStyle(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("InputSource"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridTextStyle"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillStyle"), GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("GridFillColor"))

                                        Case "participantsleaderboard"
                                            ApplyParticipantsLeaderBoard(currentSlide.SlideID)

                                        Case "percentagedecimalplaces"
                                            'Apply 0 or 1 decimal places in all charts
                                            ' format data label percentagedecimal places -  ChartHelper.UpdateCharts
                                            ApplyPercentageDecimalPlaces(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("PercentageDecimalPlaces").ToString())

                                        Case "responsecounterautoinsert"
                                            ApplyResponseCounterAutoInsert(currentSlide.SlideID)


                                        Case "responsecounterdisplayvalue"
                                            ApplyResponseCounterDisplayValue(currentSlide.SlideID)

                                        Case "responsecounterstyle"
                                            ApplyResponseCounterStyle(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("ResponseCounterStyle").ToString())

                                        Case "responsecountertextcolor"
                                            ApplyResponseCounterTextColor(currentSlide.SlideID)

                                        Case "responsecounterfillcolor"
                                            ApplyResponseCounterFillColor(currentSlide.SlideID)

                                        Case "responsecounterbordercolor"
                                            ApplyResponseCounterBorderColor(currentSlide.SlideID)


                                        Case "teamcolors", "teamcolor"
                                            ApplyTeamColors(currentSlide)

                                        Case "teamscoringdecimalplaces"
                                            ApplyTeamScoringDecimalPlaces(currentSlide.SlideID, GlobalDataSet.Tables(presentationSettingsDataTable).Rows(0).Item("teamScoringDecimalPlaces").ToString())




                                    End Select ' Select Case currentItem.ToLower()

                                End If ' If GlobalDataSet.Tables(pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable").Select(questionID).Length = 0 Then

                            Next ' For Each CurrentItem In ItemsList

                        End If ' If currentSlide.Tags("SlideID").ToString() <> String.Empty Then
                    Next ' For Each currentSlide In pptApplication.ActivePresentation.Slides

                    ''For this particular case namely initialization of a presentation from a valid config file , once the settings are applied to all the slides the
                    '' need to set the global variable
                    CommonVariableDeclaration.IsPresentationLevelSettingApplied = False

                End If ' If GlobalDataSet.Tables(pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable").Rows.Count Then

            End If ' If GlobalDataSet.Tables(pptApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable") IsNot Nothing Then

        Catch ex As Exception
            ' The message and stack trace are logged here, then the exception goes on to the
            ' caller. The Finally block still hides the wait label and releases objects.
            Log.WriteMessage(" In NewSettingsDialog.ApplyPresentationLevelSetting(List(Of String)) - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex

        Finally
            ' Hiding the label in Finally means the wait message never stays on screen after a
            ' failure. Refresh repaints the form straight away instead of waiting for a later
            ' paint message.
            Label1.Visible = False
            Me.Refresh()
            ' Only the last slide the loop reached is released here. Setting the variable to
            ' Nothing drops this method's reference to it.
            Common_Functions.ReleaseObject(currentSlide)
            currentSlide = Nothing

            Common_Functions.ReleaseObject(_publicfunctionsobject)
            _publicfunctionsobject = Nothing

            Log.WriteMessage(" NewSettingsDialog.ApplyPresentationLevelSetting -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try

    End Sub 'ApplyPresentationLevelSetting

End Class
