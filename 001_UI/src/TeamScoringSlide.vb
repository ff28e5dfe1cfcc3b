' Builds a PowerPoint slide that charts a score for each team and recalculates those scores from
' the responses recorded on question slides. CreateSlide adds and tags a title-only slide, names
' its title shape, pastes a hidden chart template when ChartHelper supplies one, and then calls
' CalculateTeamScore for the new slide. CalculateTeamScore reads the presentation settings and
' picks one of two team-identification routines: participant list or team-assignment question
' slide. Both fill the shared _teamScoringStructureObject array and write per-slide team averages
' into the global lstTeamScores list. CalculateTeamScore then totals those averages for each team,
' can reorder the teams by points, and passes the array to DisplayTeamScore, which writes a
' worksheet behind the chart and styles it; AdjustGraphWidth then keeps the chart inside the slide
' width. Data tables are taken from GlobalDataSet under names made of the presentation's
' PresentationID property plus a fixed suffix.
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Excel = Microsoft.Office.Interop.Excel
Imports Graph = Microsoft.Office.Interop.Graph
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint

''' <summary>
''' A slide type built on SlideObject. It overrides CreateSlideObject and PopulateShapes and uses
''' the base members _SlideObject, _PowerPointApplication, _slidePosition and the _tag fields.
''' </summary>
Public Class TeamScoringSlide
    Inherits SlideObject

    ''' <summary>
    ''' Per-team working array shared by the calculation methods. CalculateTeamScore resets it to
    ''' one empty entry, and a team-identification routine grows it. Its index order is the order
    ''' the teams are written to the worksheet rows, and so the order of the bars.
    ''' </summary>
    Private _teamScoringStructureObject() As TeamScoringStructure
    ''' <summary>
    ''' Cached application object. Most methods reassign it from PowerPointWrapper on entry, so each
    ''' can run without CreateSlide having run first.
    ''' </summary>
    Private _powerpointApplicationObject As PowerPoint.Application
    ''' <summary>
    ''' Created in DisplayTeamScore only to recolour the chart, and passed to ReleaseObject straight
    ''' afterwards.
    ''' </summary>
    Private _publicFunctionsObject As PublicFunctions

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Try
            ' The tag fields get their values here, before CreateSlide runs. The slide name
            ' "TeamScoring_Slide" is the same string CalculateTeamScore compares against the
            ' SlideName tag before it draws the chart.
            Log.WriteMessage(" TeamScoringSlide.Constructor - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'set tags default values
            _tagAutoAlignment = "True"
            _tagSlideName = "TeamScoring_Slide"
            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"
            _tagFirstEdit = "0"
        Catch ex As Exception
            ' Any failure is logged and swallowed, so construction always completes and the end
            ' message is still logged.
            Log.WriteMessage(" TeamScoringSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" TeamScoringSlide.Constructor - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Virtual function to create slide object
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overloads Overrides Sub CreateSlideObject()

        Try
            Log.WriteMessage(" TeamScoringSlide.CreateSlideObject - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The slide goes at the position the base class chooses. The title-only layout gives
            ' the slide a title placeholder, which PopulateShapes renames.
            _slidePosition = GetSlidePosition()
            _PowerPointApplication.ActivePresentation.Slides.Add(_slidePosition, PowerPoint.PpSlideLayout.ppLayoutTitleOnly)
            ' The new slide is read back from the collection at the same index. The Integer index
            ' is cast to Object because the interop Item accessor takes a variant.
            _SlideObject = _PowerPointApplication.ActivePresentation.Slides.Item(CType(_slidePosition, Object))
            ' SlideID is PowerPoint's stable per-slide identifier and, unlike the index, does not
            ' change when slides are reordered; the calculation methods later find the slide by
            ' this value.
            _tagSlideID = _SlideObject.SlideID.ToString
            ' The master ID joins the presentation's PresentationID property and the slide ID with
            ' a colon; for example, property "ABC" and slide ID 260 give "ABC:260". If the
            ' property is absent, the exception is logged here and not rethrown.
            _tagSlideMasterID = _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString & ":" & _tagSlideID
        Catch ex As Exception
            Log.WriteMessage(" TeamScoringSlide.CreateSlideObject - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" TeamScoringSlide.CreateSlideObject - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Virtual function to populate the shapes on the slide
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overloads Overrides Sub PopulateShapes()
        ' ShapeCount only marks whether the first shape has been handled yet.
        Dim ShapeCount As Integer

        Try
            Log.WriteMessage(" TeamScoringSlide.PopulateShapes - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ShapeCount = 0

            ' Only the first shape in the collection is renamed and given the "Team Score" text.
            ' On a new title-only slide that is the title placeholder. Setting ShapeCount to 1
            ' after the first pass leaves every later shape untouched.
            For Each ApplicationText As Object In _SlideObject.Shapes
                If ShapeCount = 0 Then
                    ApplicationText.Name = "Q&A_TableName"
                    ApplicationText.TextFrame.TextRange.Text = "Team Score"
                End If
                ShapeCount = 1
            Next
        Catch ex As Exception
            Log.WriteMessage(" TeamScoringSlide.PopulateShapes - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" TeamScoringSlide.PopulateShapes - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Create Team Scoring slide
    ''' </summary>
    ''' <remarks></remarks>

    Public Overrides Sub CreateSlide()
        ' Declared outside the Try so the Finally block can release it on every exit path,
        ' including the early Exit Sub and the rethrows.
        Dim HiddenChartObj As PowerPoint.Shape = Nothing
        Try
            Log.WriteMessage(" TeamScoringSlide.CreateSlide - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Addes a new slide to the presentation.
            SetPowerPointApplication()
            'Get PowerPoint Application object
            If _powerpointApplicationObject Is Nothing Then
                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            End If
            ' The base class member is pointed at the same application object, so
            ' CreateSlideObject and the base helpers work against the same instance.
            _PowerPointApplication = _powerpointApplicationObject

            'Check if there is an open presentation
            If IsPresentationExist() = False Then
                ' With no open presentation the method returns quietly. Finally still releases the
                ' objects, but the end log message is not written.
                Exit Sub
            End If

            'check if there is at least one slide inside powerpoint application
            If _powerpointApplicationObject.ActivePresentation.Slides.Count.Equals(0) Then
                ' A team scoring slide is refused in an empty presentation. The exception is
                ' caught by the first Catch below, logged, and thrown on to the caller.
                Throw New TalronoExceptions("First insert any " & APPLICATION_NAME & " Slide before inserting Team Scoring Slide")
            End If

            ' CreateSlideObject must run first because it sets _SlideObject and the slide ID tag
            ' fields. Those are then published as the current slide, selected, and used by the
            ' tagging and shape steps.
            CreateSlideObject()
            PowerPointCurrentSlideObject = _SlideObject

            _SlideObject.Select()

            'add needed tags
            AddDefaultTags()

            'add needed shapes
            PopulateShapes()

            'if hidden chart, then copy
            HiddenChartObj = ChartHelper.CheckAndAddHiddenChartObject

            ' The chart template travels through the clipboard. After the paste it still carries
            ' the name "Q&A_HiddenCharts", so it is renamed to "TeamScoreChart", the name
            ' DisplayTeamScore and AdjustGraphWidth look for. Scores are calculated at creation
            ' only when a template was found.
            If Not HiddenChartObj Is Nothing Then
                HiddenChartObj.Copy()
                'Paste the chart object in the User selected slide
                _SlideObject.Shapes.Paste()
                _SlideObject.Shapes("Q&A_HiddenCharts").Name = "TeamScoreChart"
                'Displays the team Score chat
                CalculateTeamScore(_tagSlideID)
            End If
        Catch ex As TalronoExceptions
            Log.WriteMessage(" TeamScoringSlide.CreateSlide - Talrono - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Talrono exceptions, such as the empty-presentation check above, are logged with
            ' their own prefix and passed on to the caller.
            Throw ex
        Catch ex As Exception
            Log.WriteMessage(" TeamScoringSlide.CreateSlide - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ' Both COM references are handed to ReleaseObject whether the method succeeds, exits
            ' early or throws.
            ReleaseObject(HiddenChartObj)
            ReleaseObject(_SlideObject)
        End Try
        Log.WriteMessage(" TeamScoringSlide.CreateSlide - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Calculates the team scores
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CalculateTeamScore(ByVal SlideID As Integer)
        Dim TempIndex As Integer
        Dim TempIndex1 As Integer
        Dim TempCount As Integer
        Dim TempScore As Double
        Dim TempTeamName As String = String.Empty
        Dim TempTokenName As String = String.Empty
        Dim TempTokenTable As String = String.Empty
        Dim ScoreDecimalPlace As String = String.Empty
        Dim TeamIdentificationType As String = String.Empty
        Dim TeamScoringTypeString As String = String.Empty
        Dim TeamIdentificationItemString As String = String.Empty
        Dim TempSlideObject As PowerPoint.Slide = Nothing
        Dim dtPresentationSetting As DataTable = Nothing
        Dim dtTeamMemberList As DataTable = Nothing

        Try
            Log.WriteMessage(" TeamScoringSlide.CalculateTeamScore - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The application, slide and table names are resolved again from scratch, so this
            ' method can be called for any team scoring slide by its ID, not only the one just
            ' created.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            TempSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            ' Each presentation's tables live in GlobalDataSet under its PresentationID followed
            ' by a fixed suffix; here these are the presentation settings and team member tables.
            TempTokenTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            TempTokenName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"

            FetchDataTableFromGlobalDataSet(dtPresentationSetting, GlobalDataSet.Tables(TempTokenTable))
            FetchDataTableFromGlobalDataSet(dtTeamMemberList, GlobalDataSet.Tables(TempTokenName))

            ' All settings come from row 0 of the presentation settings table. When the table is
            ' missing or empty, nothing is calculated; when it is missing, the chart is not
            ' adjusted either.
            If dtPresentationSetting IsNot Nothing Then
                If dtPresentationSetting.Rows.Count <> 0 Then
                    TeamIdentificationType = dtPresentationSetting.Rows(0).Item("TeamIdentificationType")
                    TeamScoringTypeString = dtPresentationSetting.Rows(0).Item("TeamScoringType")
                    ' Clears any teams left from an earlier call, leaving one empty entry. If the
                    ' identification type is "None" or not recognised, that single empty entry is
                    ' what gets totalled and charted.
                    ReDim _teamScoringStructureObject(0)

                    ' For "None" only an information message is shown; execution still continues
                    ' to the totals and chart code below.
                    If TeamIdentificationType.Equals("None", StringComparison.CurrentCultureIgnoreCase) Then
                        MessageBox.Show(My.Resources.TeamScoringMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf TeamIdentificationType.Equals("Participant List", StringComparison.CurrentCultureIgnoreCase) Then
                        TeamIdentificationItemString = dtPresentationSetting.Rows(0).Item("teamIdentificationItem")
                        ' Scoring runs before the member-table check. When dtTeamMemberList is
                        ' Nothing, the participant-list routine does nothing and the user is told
                        ' no participant list exists.
                        TeamScoringAccordingToParticipantList(TempSlideObject.SlideID, TeamIdentificationItemString, TeamScoringTypeString)
                        If dtTeamMemberList Is Nothing Then
                            MessageBox.Show(My.Resources.NoParticipantListMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    ElseIf TeamIdentificationType.Equals("Question Slide", StringComparison.CurrentCultureIgnoreCase) Then
                        ' The questionSlideID setting names the team-assignment question slide;
                        ' the cell value is converted implicitly to Integer.
                        Dim TempTeamAssignmentSlideID As Integer = dtPresentationSetting.Rows(0).Item("questionSlideID")
                        TeamScoringAccordingToQuestionSlide(TempSlideObject.SlideID, TempTeamAssignmentSlideID, TeamScoringTypeString)
                    End If

                    ' The routines above leave the array's Score holding averages from the last
                    ' slide they processed. It is zeroed here so the loop below totals from
                    ' lstTeamScores alone.
                    For TempIndex = 0 To _teamScoringStructureObject.Length - 1
                        _teamScoringStructureObject(TempIndex).Score = 0
                    Next

                    ' Each team's total is the sum of every lstTeamScores entry whose TeamName
                    ' exactly equals the entry's NewTeamName (ordinal, case-sensitive). For
                    ' example, entries of 4.5 and 3 for "Red" on two slides give Red a total of
                    ' 7.5.
                    For TempIndex = 0 To _teamScoringStructureObject.Length - 1
                        For Each TempObject As TeamScores In lstTeamScores
                            If _teamScoringStructureObject(TempIndex).NewTeamName.Equals(TempObject.TeamName) Then
                                _teamScoringStructureObject(TempIndex).Score = _teamScoringStructureObject(TempIndex).Score + TempObject.Score
                            End If
                        Next
                    Next

                    ' ScoreDecimalPlace is reused here to hold the teamscoreordertype setting, not
                    ' a decimal-place count.
                    ScoreDecimalPlace = dtPresentationSetting.Rows(0).Item("teamscoreordertype")

                    ' A descending bubble sort: each pass pushes the lowest remaining score toward
                    ' the end, and the strict comparison keeps tied teams in their original order.
                    ' For example, scores [2,5,3] become [5,2,3], then [5,3,2] in the first pass,
                    ' and the second pass makes no swap. With one team no pass runs.
                    If Not String.IsNullOrEmpty(ScoreDecimalPlace) AndAlso ScoreDecimalPlace.Equals("Resort by points", StringComparison.CurrentCultureIgnoreCase) Then
                        For TempIndex = 1 To _teamScoringStructureObject.Length - 1
                            For TempIndex1 = 0 To _teamScoringStructureObject.Length - 1 - TempIndex
                                If _teamScoringStructureObject(TempIndex1 + 1).Score > _teamScoringStructureObject(TempIndex1).Score Then

                                    ' Score, responder count, NewTeamName and TeamName are swapped
                                    ' together so that each name stays with its own score.
                                    TempScore = _teamScoringStructureObject(TempIndex1).Score
                                    _teamScoringStructureObject(TempIndex1).Score = _teamScoringStructureObject(TempIndex1 + 1).Score
                                    _teamScoringStructureObject(TempIndex1 + 1).Score = TempScore

                                    TempCount = _teamScoringStructureObject(TempIndex1).NumberOfRespondedParticipantsPerTeam
                                    _teamScoringStructureObject(TempIndex1).NumberOfRespondedParticipantsPerTeam = _teamScoringStructureObject(TempIndex1 + 1).NumberOfRespondedParticipantsPerTeam
                                    _teamScoringStructureObject(TempIndex1 + 1).NumberOfRespondedParticipantsPerTeam = TempCount

                                    TempTeamName = _teamScoringStructureObject(TempIndex1).NewTeamName
                                    _teamScoringStructureObject(TempIndex1).NewTeamName = _teamScoringStructureObject(TempIndex1 + 1).NewTeamName
                                    _teamScoringStructureObject(TempIndex1 + 1).NewTeamName = TempTeamName

                                    TempTeamName = _teamScoringStructureObject(TempIndex1).TeamName
                                    _teamScoringStructureObject(TempIndex1).TeamName = _teamScoringStructureObject(TempIndex1 + 1).TeamName
                                    _teamScoringStructureObject(TempIndex1 + 1).TeamName = TempTeamName

                                End If
                            Next
                        Next
                    End If

                    ' The chart is drawn only when the slide's SlideName tag is
                    ' "TeamScoring_Slide", ignoring case, which is the value the constructor sets.
                    If TempSlideObject.Tags.Item("SlideName").Equals("TeamScoring_Slide", StringComparison.CurrentCultureIgnoreCase) Then
                        DisplayTeamScore(TempSlideObject)
                    End If
                End If

                ' Runs whenever the settings table exists, even when it has no rows. If the slide
                ' has no "TeamScoreChart" shape, AdjustGraphWidth logs the error itself.
                AdjustGraphWidth(TempSlideObject)
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown, so callers such as CreateSlide do not see a
            ' failed calculation.
            Log.WriteMessage(" In TeamScoringClass.CalculateTeamScore - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(TempSlideObject)
        End Try
        Log.WriteMessage(" TeamScoringSlide.CalculateTeamScore - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Function which helps to display the Team Score Chart
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayTeamScore(ByRef TempSlideObject As PowerPoint.Slide)
        Dim Sh1 As PowerPoint.Shape = Nothing
        Dim tmpAxis As Object
        Dim TempAxis As Graph.Axis = Nothing
        Dim MSChart As PowerPoint.Chart = Nothing
        Dim tmpLabel As Object
        Dim ChartExist As Boolean = False
        Dim TempTokenTable As String = String.Empty
        Dim TempTokenTable1 As String = String.Empty
        Dim ScoreDecimalPlace As String = String.Empty
        Dim TempFilterCriteria As String = String.Empty
        Dim TempTeamLeaderBoard As Integer = 0
        Dim TempTeamColor As String = String.Empty
        Dim dtPresentationSetting As DataTable = Nothing
        Dim dtSlideSetting As DataTable = Nothing
        Dim TempWorkBookObject As Excel.Workbook = Nothing
        Dim TempWorkSheetObject As Excel.Worksheet = Nothing
        ' _ChartExist records that a slide-level decimal setting was found. ChartExist, set
        ' further down, records that the chart shape already exists.
        Dim _ChartExist As Boolean
        Dim objectMSG As TalronoEnum.LogType
        Dim objectTargetText As TalronoEnum.Target
        Dim ShapeObject As PowerPoint.Shape
        Dim TempValueAxis As Object
        Dim TempCategoryAxis As Object
        Dim runtimeException As Exception
        Dim iLoopCounter1 As Integer
        Dim iLoopCounter2 As Integer


        Try
            'initialize flags & variables
            objectMSG = LogType.Information
            objectTargetText = Target.Text

            Log.WriteMessage(" TeamScoringSlide.DisplayTeamScore - Start: ", objectMSG.ToString, objectTargetText.ToString, eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject

            TempTokenTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            TempTokenTable1 = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            FetchDataTableFromGlobalDataSet(dtPresentationSetting, GlobalDataSet.Tables(TempTokenTable1))
            FetchDataTableFromGlobalDataSet(dtSlideSetting, GlobalDataSet.Tables(TempTokenTable))

            ' Builds a DataTable filter such as "slideID='260' and
            ' SettingName='TeamsScoringDecimalPlaces'" from the slide's SlideID tag.
            TempFilterCriteria = String.Format("slideID='{0}'", TempSlideObject.Tags.Item("SlideID")) + " and SettingName='TeamsScoringDecimalPlaces'"

            ' A slide-level decimal setting wins. When it is found, the presentation settings are
            ' skipped, so TempTeamLeaderBoard and TempTeamColor keep their defaults.
            If dtSlideSetting IsNot Nothing AndAlso dtSlideSetting.Rows.Count <> 0 AndAlso dtSlideSetting.Select(TempFilterCriteria).Length > 0 Then
                ScoreDecimalPlace = dtSlideSetting.Select(TempFilterCriteria)(0).Item("SettingValue")
                _ChartExist = True
            End If

            If dtPresentationSetting IsNot Nothing AndAlso Not _ChartExist Then
                ' Reached only through CalculateTeamScore, which has already checked that this
                ' table has at least one row.
                ScoreDecimalPlace = dtPresentationSetting.Rows(0).Item("TeamScoringDecimalPlaces")
                TempTeamLeaderBoard = dtPresentationSetting.Rows(0).Item("TeamsLeaderBoard")
                TempTeamColor = dtPresentationSetting.Rows(0).Item("TeamColors")
            End If

            ChartExist = False

            ' An existing chart is reset rather than replaced: formats are cleared, and the chart
            ' gets the same type, layout 4, no legend and the 15-degree rotation and elevation.
            ' The negative Left and Top keep it outside the slide area until the sizing loop below
            ' sets its final position.
            For Each Sh1 In TempSlideObject.Shapes
                If Sh1.Name.Equals("TeamScoreChart", StringComparison.CurrentCultureIgnoreCase) Then
                    ChartExist = True
                    ShapeObject = Sh1
                    MSChart = ShapeObject.Chart
                    ' Gets the chart's workbook and worksheet into TempWorkBookObject and
                    ' TempWorkSheetObject. The data rows are written to that sheet below, and the
                    ' workbook is closed in Finally. The last argument is False here and True for
                    ' a newly added chart.
                    ChartHelper.SetWorkSheetObject(MSChart, TempWorkBookObject, TempWorkSheetObject, False)
                    'Clear old chart formatting
                    MSChart.ChartArea.ClearFormats()
                    ShapeObject.Left = -400
                    ShapeObject.Top = -200
                    ShapeObject.Width = 324
                    ShapeObject.Height = 326
                    MSChart.ChartType = XlChartType.xlCylinderColClustered
                    MSChart.ApplyLayout(4)
                    MSChart.SetElement(MsoChartElementType.msoElementLegendNone)
                    MSChart.RightAngleAxes = True
                    MSChart.Rotation = 15
                    MSChart.Elevation = 15

                    MSChart.Refresh()
                End If
            Next

            If Not ChartExist Then
                ' A new chart gets the same off-slide position, 324 by 326 size and cylinder
                ' column type as a reset one, and is named so later lookups find it.
                ShapeObject = TempSlideObject.Shapes.AddChart(XlChartType.xlCylinderColClustered, -400, -200, 324, 326)
                ShapeObject.Name = "TeamScoreChart"
                MSChart = ShapeObject.Chart
                ChartHelper.SetWorkSheetObject(MSChart, TempWorkBookObject, TempWorkSheetObject, True)
            End If

            ' Lets Windows Forms process pending messages before the chart's axes are accessed.
            System.Windows.Forms.Application.DoEvents()

            ' Axis fonts, gridlines and the 60-degree category label angle are set only on a newly
            ' created chart; an existing chart keeps what it had.
            If Not ChartExist Then
                tmpAxis = MSChart.Axes(Graph.XlAxisType.xlValue, XlAxisGroup.xlPrimary)
                tmpAxis.TickLabels.Font.Size = 12
                tmpAxis.HasMajorGridlines = False
                tmpAxis.HasMinorGridlines = False
                tmpAxis = Nothing

                tmpLabel = MSChart.Axes(Graph.XlAxisType.xlCategory, XlAxisGroup.xlPrimary)
                tmpLabel.TickLabels.Orientation = CType(60, Graph.XlTickLabelOrientation)

                tmpLabel.TickLabels.Font.Size = 12
                tmpLabel = Nothing
            End If

            'change gap width
            MSChart.GapDepth = 150
            ' VaryByCategories gives each team's bar its own colour within the single series.
            MSChart.ChartGroups(1).VaryByCategories = True
            MSChart.HasLegend = False

            'add values to multi-series chart

            iLoopCounter2 = _teamScoringStructureObject.Length + 1
            ' Clears the whole sheet first, so rows left by an earlier run with more teams do not
            ' stay in the chart data.
            TempWorkSheetObject.Cells.ClearContents()

            ' Column A receives team names only when presentation settings were loaded; blank
            ' names are written unchanged.
            If dtPresentationSetting IsNot Nothing Then
                For iLoopCounter1 = 2 To iLoopCounter2
                    If String.IsNullOrWhiteSpace(_teamScoringStructureObject(iLoopCounter1 - 2).TeamName) Then
                        TempWorkSheetObject.Cells(iLoopCounter1, 1) = _teamScoringStructureObject(iLoopCounter1 - 2).TeamName
                    Else
                        Try
                            Dim _team As String
                            ' Question-slide names look like "2,#@Blue". Splitting on ",#@" and
                            ' taking element 1 gives the text after the first marker, "Blue", and
                            ' that text is passed through GetFormattedAnswerTextString before it
                            ' goes into the cell.
                            If _teamScoringStructureObject(iLoopCounter1 - 2).TeamName.Contains(",#@") Then
                                _team = _teamScoringStructureObject(iLoopCounter1 - 2).TeamName.Split(New String() {",#@"}, Nothing)(1)
                            Else
                                _team = _teamScoringStructureObject(iLoopCounter1 - 2).TeamName
                            End If

                            Dim _teamName1 As String = Common_Functions.GetFormattedAnswerTextString(_team)
                            TempWorkSheetObject.Cells(iLoopCounter1, 1) = _teamName1
                        Catch _ex As Exception
                            Log.WriteMessage(" TeamScoringClass.DisplayTeamScore - Exception in splitting team name: " & _ex.Message & "      Details: " & _ex.StackTrace, LogType.Errors.ToString, objectTargetText.ToString, eventLogging)
                        End Try
                    End If
                Next
            End If

            ' Column B holds each team's score, in the same row as its name.
            For iLoopCounter1 = 2 To iLoopCounter2
                TempWorkSheetObject.Cells(iLoopCounter1, 2) = _teamScoringStructureObject(iLoopCounter1 - 2).Score
            Next

            ' The address uses the row count plus one; with 3 teams, iLoopCounter2 is 4 and the
            ' source becomes "=Sheet1!$A$1:$B$5".
            MSChart.SetSourceData("=Sheet1!$A$1:$B$" & iLoopCounter2 + 1)

            System.Windows.Forms.Application.DoEvents()

            With MSChart
                ' Removes the bar outlines and shows the value labels before the chart is
                ' recoloured.
                .SeriesCollection(1).Border.Linestyle = Graph.XlLineStyle.xlLineStyleNone
                .ApplyDataLabels(XlDataLabelsType.xlDataLabelsShowValue)
                .Refresh()
            End With

            'Change the color of the chart objects
            _publicFunctionsObject = New PublicFunctions
            _publicFunctionsObject.ChangeTeamColors(MSChart)

            ReleaseObject(_publicFunctionsObject)

            ' Number formats and tick spacing are applied only to a new chart. Decimal settings
            ' "0" to "3" map to formats "0" to "0.000"; any other value leaves the axis format as
            ' it was.
            If Not ChartExist Then

                TempValueAxis = MSChart.Axes(Graph.XlAxisType.xlValue, XlAxisGroup.xlPrimary)

                If ScoreDecimalPlace = "0" Then
                    TempValueAxis.TickLabels.NumberFormat = "0"
                ElseIf ScoreDecimalPlace = "1" Then
                    TempValueAxis.TickLabels.NumberFormat = "0.0"
                ElseIf ScoreDecimalPlace = "2" Then
                    TempValueAxis.TickLabels.NumberFormat = "0.00"
                ElseIf ScoreDecimalPlace = "3" Then
                    TempValueAxis.TickLabels.NumberFormat = "0.000"
                End If

                TempValueAxis = Nothing

                Call ChartHelper.SetDataLabelDecimalPlace(MSChart, iLoopCounter2, DefaultVotesView, 1, Nothing)

                TempCategoryAxis = MSChart.Axes(Graph.XlAxisType.xlCategory, XlAxisGroup.xlPrimary)
                ' A spacing of 1 labels and ticks every category, so each team name appears under
                ' its bar.
                TempCategoryAxis.TickLabelSpacing = 1
                TempCategoryAxis.TickMarkSpacing = 1
                TempCategoryAxis = Nothing
            End If

            System.Windows.Forms.Application.DoEvents()

            ' The size tier depends on the team count. Up to 4 teams gives 16-point labels on a
            ' 384 by 350 chart at (156,108); 5 to 7 gives 14-point labels on a 504 by 450 chart at
            ' (140,96); more gives 12-point labels and width 800. For example, 6 teams use the
            ' middle tier.
            For iLoopCounter1 = 1 To iLoopCounter2

                If _teamScoringStructureObject.Length <= 4 Then
                    MSChart.SeriesCollection(1).Points(iLoopCounter1).DataLabel.Font.Size = 16

                    ShapeObject.Height = 350
                    ShapeObject.Width = 384
                    ShapeObject.Left = 156
                    ShapeObject.Top = 108

                ElseIf _teamScoringStructureObject.Length <= 7 Then
                    MSChart.SeriesCollection(1).Points(iLoopCounter1).DataLabel.Font.Size = 14

                    ShapeObject.Width = 504
                    ShapeObject.Top = 96
                    ShapeObject.Left = 140
                    ShapeObject.Height = 450
                Else
                    MSChart.SeriesCollection(1).Points(iLoopCounter1).DataLabel.Font.Size = 12
                    ShapeObject.Width = 800
                    ShapeObject.Top = 96
                    ShapeObject.Left = 140
                    ShapeObject.Height = 450
                End If

            Next

            ' Re-applies the labels to the series so that they show only the value: no series
            ' name, category, percentage or legend key.
            MSChart.SeriesCollection(1).ApplyDataLabels(AutoText:=True, LegendKey:=False, _
                                                                      ShowSeriesName:=False, _
                                                                      ShowCategoryName:=False, _
                                                                      ShowValue:=True, _
                                                                      ShowPercentage:=False, _
                                                                      ShowBubbleSize:=False)

            System.Windows.Forms.Application.DoEvents()

            ' Makes the chart visible and redraws it after all changes are made.
            ShapeObject.Visible = MsoTriState.msoTrue
            MSChart.Refresh()

            ' A 1 by 1 shape is added outside the slide at (-500,-500) and deleted in the same
            ' statement, so no extra shape is left on the slide.
            TempSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()

        Catch runtimeException

            Log.WriteMessage(" TeamScoringClass.DisplayTeamScore - Exception: " & runtimeException.Message & "      Details: " & runtimeException.StackTrace, LogType.Errors.ToString, objectTargetText.ToString, eventLogging)
        Finally

            ReleaseObject(TempAxis)
            ReleaseObject(MSChart)
            ReleaseObject(ShapeObject)

            ' The workbook is closed only when a worksheet was obtained; both references are then
            ' released.
            If TempWorkSheetObject IsNot Nothing Then
                TempWorkBookObject.Close()
            End If

            ReleaseObject(TempWorkSheetObject)
            ReleaseObject(TempWorkBookObject)

        End Try

        Log.WriteMessage(" TeamScoringSlide.DisplayTeamScore - End: ", objectMSG.ToString, objectTargetText.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Prompt user to create the team scoring slide as per the participant list
    ''' </summary>
    ''' <param name="SlideIDInteger"></param>
    ''' <param name="TeamIdentificationItemString"></param>
    ''' <param name="TeamScoringTypeString"></param>
    ''' <remarks></remarks>
    Private Sub TeamScoringAccordingToParticipantList(ByVal SlideIDInteger As Integer, _
                                                      ByVal TeamIdentificationItemString As String, _
                                                      ByVal TeamScoringTypeString As String)
        ' We need to go through each response object and get the score of the question
        Dim TempTokenName As String = String.Empty
        Dim TempTokenName1 As String = String.Empty
        Dim TempTokenName2 As String = String.Empty
        Dim TempTeamShapeRows() As DataRow = Nothing
        Dim TempMemberShapeRows() As DataRow = Nothing
        Dim TempNameShapeRow As DataRow = Nothing
        Dim TempMemberShapeRow As DataRow = Nothing
        Dim TempCurrentSlideObject As PowerPoint.Slide = Nothing
        Dim TempResponseObject As ResponseSlide
        Dim TempScoreObject As TeamScores
        Dim ForIncrementer As Integer
        Dim TempResponseCount As Integer
        Dim TempIndex As Integer
        Dim TempSlideObject As PowerPoint.Slide = Nothing
        Dim tempResponseCounter As Integer = 0
        Dim TempTeamIdentificationItem As String = String.Empty
        Dim TempTeamMemberFilterCriteria As String = String.Empty
        Dim TempResponseFilterCriteria As String = String.Empty
        Dim dtTeamName As DataTable = Nothing
        Dim dtTeamMemberList As DataTable = Nothing
        Dim dtCustomFieldInfo As DataTable = Nothing
        Dim TempPresentationID As String = String.Empty
        Dim UpdatedExistingRecord As Boolean

        Dim objectLogType As TalronoEnum.LogType
        Dim objectTargetText As TalronoEnum.Target
        Dim TempDivisionValue As Integer
        Dim TempForLoop1 As Integer
        Dim TempForLoop2 As Integer
        Dim TempForLoop3 As Integer
        Dim TempForLoop4 As Integer
        Dim _responseList As List(Of ResponseSlide)
        Dim TempForLoop5 As Integer
        Dim TempKeyPadSerialNumber As String
        Dim TempResponseKeyPadSerialNumber As String
        Dim runtimeException As Exception

        Try
            'initialize flags & variables
            objectLogType = LogType.Information
            objectTargetText = Target.Text

            Log.WriteMessage(" TeamScoringSlide.TeamScoringAccordingToParticipantList - Start: ", objectLogType.ToString, objectTargetText.ToString, eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            ' The team names, team members and custom field info tables for this presentation are
            ' looked up by PresentationID plus a suffix.
            TempTokenName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamNamesTable"
            TempTokenName1 = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
            TempTokenName2 = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CustomFieldInfoDataTable"

            TempSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            FetchDataTableFromGlobalDataSet(dtTeamName, GlobalDataSet.Tables(TempTokenName))
            FetchDataTableFromGlobalDataSet(dtTeamMemberList, GlobalDataSet.Tables(TempTokenName1))
            FetchDataTableFromGlobalDataSet(dtCustomFieldInfo, GlobalDataSet.Tables(TempTokenName2))

            'Clear TeamScore
            Common_Functions.ClearTeamScore()
            'Get PresentationID
            TempPresentationID = PowerPointWrapper.GetActivePresentationID()

            ' Everything below needs the team member table. Without it, the array keeps
            ' CalculateTeamScore's single empty entry and nothing is added to lstTeamScores.
            If dtTeamMemberList IsNot Nothing Then
                ' Finds the non-empty values of the chosen identification field, for example
                ' "FieldName='Team' and FieldValue<>''". Single quotes are doubled to escape them
                ' in the DataTable expression.
                TempTeamMemberFilterCriteria = String.Format("FieldName='{0}' and FieldValue<>''", Replace(TeamIdentificationItemString, "'", "''"))
                Dim TempSortIdentifier As String = "FieldValue ASC"

                'get record from customfieldinfo table 
                If dtCustomFieldInfo IsNot Nothing AndAlso dtCustomFieldInfo.Rows.Count <> 0 AndAlso dtCustomFieldInfo.Select(TempTeamMemberFilterCriteria, TempSortIdentifier).Length > 0 Then
                    TempTeamShapeRows = dtCustomFieldInfo.Select(TempTeamMemberFilterCriteria, TempSortIdentifier)
                End If

                'get count of rows in customfieldinfo table
                If TempTeamShapeRows IsNot Nothing Then
                    ForIncrementer = 0
                    TempResponseCount = 0

                    ' At most ten teams are taken. With 12 matching rows the indices run from 0 to
                    ' 9; with 4 rows they run from 0 to 3. The rows are in ascending FieldValue
                    ' order.
                    If TempTeamShapeRows.Length > 10 Then
                        TempResponseCount = 9
                    Else
                        TempResponseCount = TempTeamShapeRows.Length - 1
                    End If

                    For TempForLoop1 = 0 To TempResponseCount
                        TempNameShapeRow = TempTeamShapeRows(TempForLoop1)
                        ' ReDim Preserve grows the array one entry at a time; index 0 overwrites
                        ' the empty entry left by CalculateTeamScore.
                        ReDim Preserve _teamScoringStructureObject(ForIncrementer)
                        _teamScoringStructureObject(ForIncrementer).TeamName = TempNameShapeRow.Item("FieldValue")
                        ' The display name comes from row 0 of the team names table, column
                        ' "NewTeam" plus the 1-based position, so the first sorted value gets
                        ' NewTeam1.
                        _teamScoringStructureObject(ForIncrementer).NewTeamName = dtTeamName.Rows(0).Item("NewTeam" & (ForIncrementer + 1))
                        _teamScoringStructureObject(ForIncrementer).Score = 0
                        ForIncrementer = ForIncrementer + 1
                    Next
                End If

                ' Every slide from the first up to and including the scoring slide is visited. The
                ' team scores and responder counts are cleared for each slide, so each stored
                ' result covers that one slide only.
                For TempForLoop1 = 1 To TempSlideObject.SlideIndex

                    For TempForLoop2 = 0 To _teamScoringStructureObject.Length - 1
                        _teamScoringStructureObject(TempForLoop2).Score = 0
                        _teamScoringStructureObject(TempForLoop2).NumberOfRespondedParticipantsPerTeam = 0
                    Next

                    TempCurrentSlideObject = TempSlideObject.Application.ActivePresentation.Slides.Item(TempForLoop1)

                    ' Only slides tagged as question slides contribute scores.
                    If TempCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        'get record from team assignment question
                        If _teamScoringStructureObject IsNot Nothing Then
                            For TempForLoop3 = 0 To _teamScoringStructureObject.Length - 1

                                TempDivisionValue = 0

                                _responseList = GetResponseListBySlideID(TempCurrentSlideObject.Tags.Item("SlideID"), TempPresentationID)
                                ' Selects this team's members from the member table. The column is
                                ' named by the identification item, for example "[Team]='Red'";
                                ' the brackets allow column names that contain spaces.
                                TempTeamIdentificationItem = String.Format("[{0}]='{1}'", Replace(TeamIdentificationItemString, "'", "''"), Replace(_teamScoringStructureObject(TempForLoop3).TeamName, "'", "''"))
                                If dtTeamMemberList IsNot Nothing AndAlso dtTeamMemberList.Select(TempTeamIdentificationItem).Length > 0 Then
                                    TempMemberShapeRows = dtTeamMemberList.Select(TempTeamIdentificationItem)
                                End If

                                If TempMemberShapeRows IsNot Nothing Then
                                    For TempForLoop4 = 0 To TempMemberShapeRows.Length - 1
                                        TempMemberShapeRow = TempMemberShapeRows(TempForLoop4)

                                        If _responseList IsNot Nothing AndAlso _responseList.Count > 0 Then
                                            For TempForLoop5 = 0 To _responseList.Count - 1
                                                TempResponseObject = New ResponseSlide
                                                TempResponseObject = _responseList(TempForLoop5)
                                                ' Members without a keypad serial get a generated
                                                ' value: "FFFE0" followed by a counter that rises on
                                                ' every comparison, so counter 0 gives "FFFE00" and
                                                ' the next one "FFFE01".
                                                If TypeOf (TempMemberShapeRow.Item("KeyPadSerialNumber")) Is DBNull OrElse TempMemberShapeRow.Item("KeyPadSerialNumber") = "" Then
                                                    TempKeyPadSerialNumber = String.Format("FFFE0{0}", tempResponseCounter)
                                                    tempResponseCounter = tempResponseCounter + 1
                                                Else
                                                    TempKeyPadSerialNumber = TempMemberShapeRow.Item("KeyPadSerialNumber")
                                                End If

                                                TempResponseKeyPadSerialNumber = TempResponseObject.keyPadSerialNumber
                                                ' The serial match ignores case. Each matching
                                                ' response adds its score to the team and counts one
                                                ' responder toward the divisor.
                                                If TempKeyPadSerialNumber.Equals(TempResponseKeyPadSerialNumber, StringComparison.CurrentCultureIgnoreCase) Then
                                                    _teamScoringStructureObject(TempForLoop3).Score = _teamScoringStructureObject(TempForLoop3).Score + TempResponseObject.score
                                                    TempDivisionValue = TempDivisionValue + 1
                                                End If
                                                TempResponseObject = Nothing
                                            Next
                                        End If
                                        TempMemberShapeRow = Nothing
                                    Next
                                End If
                                _teamScoringStructureObject(TempForLoop3).NumberOfRespondedParticipantsPerTeam = TempDivisionValue

                                ReleaseObject(TempMemberShapeRows)
                                ReleaseObject(_responseList)
                            Next
                        End If
                        'code to handle Scores
                        If _teamScoringStructureObject IsNot Nothing Then
                            For TempForLoop3 = 0 To _teamScoringStructureObject.Length - 1
                                ' The divisor is the number of responders for "Voting pads only"
                                ' or the number of team members for "All Pads"; zero becomes 1 to
                                ' avoid dividing by zero. A total of 12 from 3 responders in a
                                ' 5-member team gives 4 or 2.4.
                                If TeamScoringTypeString.Equals("Voting pads only", StringComparison.CurrentCultureIgnoreCase) Then
                                    TempIndex = _teamScoringStructureObject(TempForLoop3).NumberOfRespondedParticipantsPerTeam
                                ElseIf TeamScoringTypeString.Equals("All Pads", StringComparison.CurrentCultureIgnoreCase) Then
                                    TempTeamIdentificationItem = String.Format("[{0}]='{1}'", Replace(TeamIdentificationItemString, "'", "''"), Replace(_teamScoringStructureObject(TempForLoop3).TeamName, "'", "''"))
                                    TempMemberShapeRows = dtTeamMemberList.Select(TempTeamIdentificationItem)
                                    TempIndex = TempMemberShapeRows.Length
                                End If
                                If TempIndex = 0 Then
                                    TempIndex = 1
                                End If

                                ' Looks for an existing entry with this slide ID, this
                                ' presentation ID (case-insensitive) and the team's NewTeamName,
                                ' with single quotes doubled before the comparison.
                                TempScoreObject = lstTeamScores.Where(Function(scores As TeamScores) (scores.SlideID = TempCurrentSlideObject.Tags.Item("SlideID") And scores.TeamName = Replace(_teamScoringStructureObject(TempForLoop3).NewTeamName, "'", "''") And scores.PresentationID.Equals(TempPresentationID, StringComparison.InvariantCultureIgnoreCase))).Select(Function(scores) scores).FirstOrDefault

                                ' A matching entry is updated in place with the slide average, so
                                ' recalculating does not add a duplicate for that slide and team.
                                If TempScoreObject IsNot Nothing Then
                                    TempScoreObject.SlideID = TempCurrentSlideObject.Tags.Item("SlideID")
                                    TempScoreObject.TeamName = _teamScoringStructureObject(TempForLoop3).NewTeamName
                                    TempScoreObject.Score = _teamScoringStructureObject(TempForLoop3).Score / TempIndex
                                    TempScoreObject.PresentationID = TempPresentationID
                                    UpdatedExistingRecord = True
                                End If

                                ' While UpdatedExistingRecord has not been set, a new per-slide
                                ' entry is appended to the shared lstTeamScores list.
                                If Not UpdatedExistingRecord Then
                                    TempScoreObject = New TeamScores
                                    TempScoreObject.SlideID = TempCurrentSlideObject.Tags.Item("SlideID")
                                    TempScoreObject.TeamName = _teamScoringStructureObject(TempForLoop3).NewTeamName
                                    TempScoreObject.Score = _teamScoringStructureObject(TempForLoop3).Score / TempIndex
                                    TempScoreObject.PresentationID = TempPresentationID
                                    lstTeamScores.Add(TempScoreObject)
                                End If

                                TempScoreObject = Nothing
                            Next
                        End If
                    End If
                Next
            End If
        Catch runtimeException

        Finally
            ReleaseObject(TempSlideObject)
        End Try

        Log.WriteMessage(" TeamScoringSlide.TeamScoringAccordingToParticipantList - End: ", objectLogType.ToString, objectTargetText.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Prompt user to Create team scoring slide as per the Question slide
    ''' </summary>
    ''' <param name="SlideIDInteger"></param>
    ''' <param name="QuestionSlideIDInteger"></param>
    ''' <param name="TeamScoringTypeString"></param>
    ''' <remarks></remarks>
    Private Sub TeamScoringAccordingToQuestionSlide(ByVal SlideIDInteger As Integer, _
                                                    ByVal QuestionSlideIDInteger As Integer, _
                                                    ByVal TeamScoringTypeString As String)
        Dim TempAssignmentArray(0) As String
        Dim TempIndex As Integer
        Dim TempTeamDivisionValue As Integer
        Dim UdpatedExistingRow As Boolean
        Dim TeamAssignmentTempSlideObject As PowerPoint.Slide = Nothing
        Dim TempCurrentSlideObject As PowerPoint.Slide = Nothing
        Dim TempResponseObject As ResponseSlide
        Dim TempTeamScoresObject As TeamScores
        Dim TempResponseObject1 As ResponseSlide
        Dim TempQuestionValue As Integer

        Dim TempTokenName1 As String = String.Empty
        Dim TempSlideObject As PowerPoint.Slide = Nothing
        Dim _responseList As IEnumerable(Of ResponseSlide)
        Dim _assignResponse As IEnumerable(Of ResponseSlide)
        Dim PresentationID As String = String.Empty
        Dim TempTokenName2 As String = String.Empty
        Dim dtTeamName As DataTable = Nothing

        Try
            Log.WriteMessage(" TeamScoringSlide.TeamScoringAccordingToQuestionSlide - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            TempTokenName2 = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
            TempTokenName1 = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamNamesTable"
            TempSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)

            FetchDataTableFromGlobalDataSet(dtTeamName, GlobalDataSet.Tables(TempTokenName1))

            ' The team-assignment question slide is found by the ID stored in the presentation
            ' settings. Only if it is tagged as a question slide are the teams and assignment
            ' responses built; otherwise the check inside the slide loop shows a message and
            ' leaves the method.
            TeamAssignmentTempSlideObject = TempSlideObject.Application.ActivePresentation.Slides.FindBySlideID(QuestionSlideIDInteger)
            'Get PresentationID
            PresentationID = PowerPointWrapper.GetActivePresentationID()
            If TeamAssignmentTempSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                Dim teamAssignResponse As List(Of ResponseSlide) = GetResponseListBySlideID(TeamAssignmentTempSlideObject.Tags.Item("SlideID"), PresentationID)
                ' Each paragraph of the "Q&A_answers" shape is one answer choice, and so one team.
                ' Duplicate choice texts (ignoring case) only raise a warning, and processing
                ' carries on.
                Dim teamNameList = TeamAssignmentTempSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Text.Split(vbCr)

                If (teamNameList.Length <> teamNameList.Distinct(StringComparer.CurrentCultureIgnoreCase).Count) Then
                    MessageBox.Show("We've detected multiple identical team names. Please change your team assignment slide to only use unique team names (answer choices)",
                                    APPLICATION_NAME,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)
                End If

                ReDim TempAssignmentArray(TeamAssignmentTempSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count - 1)

                For TempIndex = 0 To TempAssignmentArray.Length - 1
                    ' Each team key is the 1-based choice number, the ",#@" marker and the choice
                    ' text, trimmed; for example, the second paragraph "Blue" gives "2,#@Blue".
                    TempAssignmentArray(TempIndex) = (TempIndex + 1) & ",#@" & TeamAssignmentTempSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(TempIndex + 1, -1).Text
                    TempAssignmentArray(TempIndex) = TrimText(TempAssignmentArray(TempIndex))

                    Dim filterCriteria As String = String.Format("slideID='{0}' and responseAnswer={1}", TeamAssignmentTempSlideObject.Tags.Item("SlideID").ToString, TempIndex + 1)
                    ' Picks the assignment responses whose answer equals this choice number as
                    ' text, meaning the keypads that joined this team.
                    _assignResponse = teamAssignResponse.Where(Function(_responses As ResponseSlide) (_responses.responseAnswer = (TempIndex + 1).ToString)).Select(Function(_responses) _responses)

                    ReDim Preserve _teamScoringStructureObject(TempIndex)
                    _teamScoringStructureObject(TempIndex).TeamName = TempAssignmentArray(TempIndex)
                    ' The display name gets the same number prefix, for example "2,#@" followed by
                    ' the NewTeam2 value, which DisplayTeamScore later strips off.
                    _teamScoringStructureObject(TempIndex).NewTeamName = ((TempIndex + 1) & ",#@") & dtTeamName.Rows(0).Item("NewTeam" & TempIndex + 1)
                    _teamScoringStructureObject(TempIndex).Score = 0
                    _teamScoringStructureObject(TempIndex).NumberOfRespondedParticipantsPerTeam = 0

                    If _assignResponse IsNot Nothing AndAlso _assignResponse.Count > 0 Then
                        ' Team size is the number of keypads that chose this answer, and is used
                        ' as the "All Pads" divisor. It stays 0 for a new entry with no choosers,
                        ' and a 0 divisor is later raised to 1.
                        _teamScoringStructureObject(TempIndex).NumberOfParticipantsPerTeam = _assignResponse.Count
                    End If

                Next
                _assignResponse = Nothing

                ' All responses to the assignment slide are loaded; they map each keypad to the
                ' answer number it chose.
                _assignResponse = GetResponses(TeamAssignmentTempSlideObject.Tags.Item("SlideID"), PresentationID)
            End If

            For TempIndex = 1 To TempSlideObject.SlideIndex
                TempTeamDivisionValue = 0
                'Clear score for each team for every slide
                For ForIncrementer = 0 To _teamScoringStructureObject.Length - 1
                    _teamScoringStructureObject(ForIncrementer).Score = 0
                    _teamScoringStructureObject(ForIncrementer).NumberOfRespondedParticipantsPerTeam = 0
                Next

                TempCurrentSlideObject = TempSlideObject.Application.ActivePresentation.Slides.Item(TempIndex)
                If TempCurrentSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    ' Only question slides supply responses; for any other slide _responseList is
                    ' Nothing, so the scores stay zero and zero averages are recorded.
                    _responseList = GetResponses(TempCurrentSlideObject.Tags.Item("SlideID"), PresentationID)
                Else
                    _responseList = Nothing
                End If

                If _assignResponse Is Nothing OrElse _assignResponse.Count() < 0 Then
                    MessageBox.Show(My.Resources.NoTeamAssignmentQuestionMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' For each team, each response on this slide and each assignment response, a
                ' keypad serial match (case-sensitive here) reads the keypad's chosen answer
                ' number and compares the team key at that position with this team. For example, a
                ' keypad that chose answer 2 and scored 10 here adds 10 and one responder to
                ' "2,#@Blue".
                If _responseList IsNot Nothing AndAlso _responseList.Count > 0 Then
                    If _teamScoringStructureObject IsNot Nothing Then
                        For ForIncrementer = 0 To _teamScoringStructureObject.Length - 1
                            For ForIncrementer1 As Integer = 0 To _responseList.Count - 1
                                TempResponseObject = _responseList.ElementAtOrDefault(ForIncrementer1)

                                For ForIncrementer2 As Integer = 0 To _assignResponse.Count() - 1
                                    TempResponseObject1 = _assignResponse.ElementAtOrDefault(ForIncrementer2)

                                    If TempResponseObject.KeyPadSerialNumber.Equals(TempResponseObject1.KeyPadSerialNumber) Then
                                        TempQuestionValue = 0
                                        Integer.TryParse(TempResponseObject1.responseAnswer, TempQuestionValue)

                                        If _teamScoringStructureObject(ForIncrementer).TeamName.Equals(TempAssignmentArray(TempQuestionValue - 1)) Then
                                            'required temp for division value
                                            _teamScoringStructureObject(ForIncrementer).NumberOfRespondedParticipantsPerTeam = _teamScoringStructureObject(ForIncrementer).NumberOfRespondedParticipantsPerTeam + 1
                                            _teamScoringStructureObject(ForIncrementer).Score = _teamScoringStructureObject(ForIncrementer).Score + TempResponseObject.score
                                        End If
                                    End If
                                Next
                            Next
                        Next
                    End If
                End If
                If _teamScoringStructureObject IsNot Nothing Then
                    For ForIncrementer = 0 To _teamScoringStructureObject.Length - 1
                        ' Same divisor rule as the participant-list routine, except that "All
                        ' Pads" uses the team size counted from the assignment responses.
                        If TeamScoringTypeString.Equals("Voting pads only", StringComparison.CurrentCultureIgnoreCase) Then
                            TempTeamDivisionValue = _teamScoringStructureObject(ForIncrementer).NumberOfRespondedParticipantsPerTeam
                        ElseIf TeamScoringTypeString.Equals("All Pads", StringComparison.CurrentCultureIgnoreCase) Then
                            TempTeamDivisionValue = _teamScoringStructureObject(ForIncrementer).NumberOfParticipantsPerTeam
                        End If
                        If TempTeamDivisionValue = 0 Then
                            TempTeamDivisionValue = 1
                        End If

                        Dim TempCriteria As String = String.Format("slideID='{0}' and teamName='{1}'", TempCurrentSlideObject.Tags.Item("SlideID"), Replace(_teamScoringStructureObject(ForIncrementer).NewTeamName, "'", "''"))
                        UdpatedExistingRow = False
                        TempTeamScoresObject = lstTeamScores.Where(Function(teams As TeamScores) (teams.SlideID = TempCurrentSlideObject.Tags.Item("SlideID") And teams.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase) And teams.TeamName = Replace(_teamScoringStructureObject(ForIncrementer).NewTeamName, "'", "''"))).FirstOrDefault

                        If (TempTeamScoresObject IsNot Nothing) Then
                            ' During a slide show the entry stores NewTeamName; otherwise it
                            ' stores TeamName. CalculateTeamScore totals the entries by matching
                            ' them against NewTeamName.
                            If _inSlideShow Then
                                TempTeamScoresObject.TeamName = _teamScoringStructureObject(ForIncrementer).NewTeamName
                            Else
                                TempTeamScoresObject.TeamName = _teamScoringStructureObject(ForIncrementer).TeamName
                            End If
                            ' The average is written both to the entry and back into the array.
                            ' That is why CalculateTeamScore zeroes Score before totalling.
                            TempTeamScoresObject.Score = _teamScoringStructureObject(ForIncrementer).Score / TempTeamDivisionValue
                            _teamScoringStructureObject(ForIncrementer).Score = TempTeamScoresObject.Score
                            UdpatedExistingRow = True
                        End If

                        If UdpatedExistingRow = False Then
                            TempTeamScoresObject = New TeamScores
                            TempTeamScoresObject.SlideID = TempCurrentSlideObject.Tags.Item("SlideID")
                            TempTeamScoresObject.PresentationID = PresentationID
                            If _inSlideShow Then
                                TempTeamScoresObject.TeamName = _teamScoringStructureObject(ForIncrementer).NewTeamName
                            Else
                                TempTeamScoresObject.TeamName = _teamScoringStructureObject(ForIncrementer).TeamName
                            End If
                            TempTeamScoresObject.Score = _teamScoringStructureObject(ForIncrementer).Score / TempTeamDivisionValue
                            _teamScoringStructureObject(ForIncrementer).Score = TempTeamScoresObject.Score
                            lstTeamScores.Add(TempTeamScoresObject)
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" In TeamScoringClass.TeamScoringAccordingToQuestionSlide - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' The scoring slide, the last visited slide and the assignment slide are released on
            ' every exit, including the early Exit Sub.
            ReleaseObject(TempSlideObject)
            ReleaseObject(TempCurrentSlideObject)
            ReleaseObject(TeamAssignmentTempSlideObject)

        End Try
        Log.WriteMessage(" TeamScoringSlide.TeamScoringAccordingToQuestionSlide - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Adjust the Graph width in the team scoring slide, so as to make sure that it fits inside the slide.
    ''' </summary>
    ''' <param name="chartObj"></param>
    ''' <remarks></remarks>
    Private Sub AdjustGraphWidth(ByRef chartObj As PowerPoint.Slide)
        Dim TempSlideWidth As Integer = 0
        Dim TeamScoringWidth As Integer

        Try
            Log.WriteMessage(" TeamScoringSlide.AdjustGraphWidth - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The chart width is read before the chart is moved. The chart is then placed 10
            ' points from the left edge of the slide.
            TeamScoringWidth = CType(chartObj.Shapes.Item("TeamScoreChart").Width, Integer)
            'Shifts the chart to left
            chartObj.Shapes.Item("TeamScoreChart").Left = 10

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            TempSlideWidth = CType(_powerpointApplicationObject.ActivePresentation.PageSetup.SlideWidth, Integer)

            ' Only a chart at least as wide as the slide is shrunk. For example, an 800-wide chart
            ' on a 720-wide slide becomes 710 wide, so with Left at 10 its right edge sits at 720.
            If TeamScoringWidth >= TempSlideWidth Then
                chartObj.Shapes.Item("TeamScoreChart").Width = TempSlideWidth - 10
            End If

            ' Refreshes the Chart again after moving to left
            chartObj.Shapes.Item("TeamScoreChart").Chart.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" TeamScoringSlide.AdjustGraphWidth - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" TeamScoringSlide.AdjustGraphWidth - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Structure for Team Scoring
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure TeamScoringStructure
        Public TeamName As String
        ''' <summary>
        ''' Holds the per-slide sum while scoring, then the slide average, and finally the total
        ''' across slides before charting.
        ''' </summary>
        Public Score As Double
        Public NumberOfRespondedParticipantsPerTeam As Integer
        ''' <summary>
        ''' Set only by the question-slide routine, from the number of keypads that picked the team
        ''' on the assignment slide.
        ''' </summary>
        Public NumberOfParticipantsPerTeam As Integer
        ''' <summary>
        ''' The display name from the team names table, prefixed with "N,#@" in question-slide mode;
        ''' totals are matched on this value.
        ''' </summary>
        Public NewTeamName As String
    End Structure

End Class
