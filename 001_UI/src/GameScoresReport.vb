' Builds an Excel report of team scores for each question slide in the active PowerPoint
' presentation. CreateReport checks the team settings and team data, runs the team-score
' calculation, then walks the slides in order. For each question it writes the question text,
' labelled answers, one row per team with that team's summed score, and a stacked column chart
' beside the block. Totals gathered by team position across all questions go into a closing "Total
' Team Scores" section before the report is shown.
Imports Microsoft.Office.Interop

Public Class GameScoresReport
    Inherits ReportClass

    ' 6133 - To show game scores by groups.
    Public Sub New()
        _reportTitle = "Game Scores"
    End Sub

    ''' <summary>
    ''' Exceptions are logged and not rethrown. The early Exit Sub paths still pass through Finally,
    ''' which ends the wait message and releases the COM objects.
    ''' </summary>
    Public Overrides Sub CreateReport(ByVal PresentationID As String, PresentationNameString As String)

        Dim Current_Slide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" GameScoresReport.CreateReport -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            PowerPointApplicationObject = GetPowerPointApplicationObject

            _presentationNameString = PresentationNameString

            Dim RowIndex, Question_Index As Integer
            Dim j As Integer = 1
            Dim TeamIndex As Integer = 1                                '4144 - added TeamIndex
            Dim array() As Integer = Nothing                            '4144
            Dim TeamScoreNameString As String = String.Empty             '4144
            Dim Question_String As String
            Dim Team_ID As Integer
            Dim _teamScoreList As New ArrayList                         '4144
            Dim ParticpantDataTable As DataTable = Nothing              '4144
            Dim TeamScoreDataTable As DataTable = Nothing               '4144
            Dim TotalTeams As Integer = 0

            ' The last slide of the active presentation is used, and its SlideID keys the
            ' team-score calculation below.
            Current_Slide = PowerPointApplicationObject.ActivePresentation.Slides(PowerPointApplicationObject.ActivePresentation.Slides.Count) 'Task # 3433
            Dim reportForm As New ReportsFormat

            Dim str_TeamMembersDataTable As String = ""
            Dim str_TeamScoreDataTable As String = ""
            ' Tables are found in GlobalDataSet by presentation ID plus a fixed suffix, so ID 42
            ' gives "42_TeamMembersDataTable".
            str_TeamMembersDataTable = PresentationID & "_TeamMembersDataTable"
            str_TeamScoreDataTable = PresentationID & "_TeamScoreDataTable"

            FetchDataTableFromGlobalDataSet(ParticpantDataTable, GlobalDataSet.Tables(str_TeamMembersDataTable))
            FetchDataTableFromGlobalDataSet(TeamScoreDataTable, GlobalDataSet.Tables(str_TeamScoreDataTable))

            publicFunctionObject = GetPublicFunctionObject()

            Dim TeamIdentificationType As String
            TeamIdentificationType = publicFunctionObject.GetPresentationSettingValue("TeamIdentificationType")

            ' Checks run in order: responses, team identification, then the format dialog. Any
            ' failure leaves before the wait message appears and before a sheet is created.
            If CheckResponseCount() = False Then 'Task #4769
                Exit Sub
            End If

            'Check for the board for all the team display types other than Participant List
            If TeamIdentificationType = "Participant List" Then                        'Task-12337
                ' Only the participant-list mode needs the team-members table. A setting of
                ' "none", compared ignoring case, stops the report, and any other value goes on.
                If IsNothing(ParticpantDataTable) Then			                        'Task-12337
                    'Check for the position of the team members data table (Answer Actions-3)
                    MessageBox.Show(My.Resources.Resources.SelectParticipantListMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)        '4796
                    Exit Sub
                End If
            ElseIf TeamIdentificationType.ToLower = "none" Then
                MessageBox.Show("Teams were not assigned", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If ShowReportFormats() = False Then
                Exit Sub
            End If

            ShowWaitMessage()                                                   '4671

            ' The calculation must run before the slide loop reads lstTeamScores.
            TeamScoringClassObject = New TeamScoringSlide
            TeamScoringClassObject.CalculateTeamScore(Current_Slide.SlideID)                '4144

            'Create excel sheet
            CreateExcelSheet()
            ' Screen updating stays off for every cell and chart write and is turned back on in
            ' Finally.
            ExcelSheet.Application.ScreenUpdating = False

            ' Output starts at row 7. Question_Index is the single row cursor shared by headers,
            ' answers, team rows, chart gaps and the totals section.
            Question_Index = 7

            For s As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count

                ' Slides with an empty SlideID tag, or where GetQuestion returns Nothing, are
                ' skipped without taking a number, so j counts only question slides.
                Dim Slide_ID As String = PowerPointApplicationObject.ActivePresentation.Slides(s).Tags("SlideID").ToString()


                '5079 exclude sections from the code.
                If Slide_ID <> "" Then
                    TeamIndex = s
                    Dim q As Question = GetQuestion(Slide_ID, PresentationID)
                    If q IsNot Nothing Then
                        Dim a As Integer = 1
                        Dim asciCode As Integer = 65
                        Question_String = j.ToString + ") "
                        ' RowIndex keeps the header row as the top edge of this question's chart.
                        RowIndex = Question_Index
                        With ExcelSheet
                            With .Range("A" & Question_Index & ":D" & Question_Index)
                                .Merge()
                                .Font.Bold = True
                                .Value = Question_String + q.questionText
                                .EntireColumn.AutoFit()
                            End With
                        End With
                        Question_Index = Question_Index + 1
                        j = j + 1

                        'Fetch all the answers
                        Dim lstAnswer As System.Collections.Generic.List(Of Answer) = Common_Functions.GetAnswerList(q.slideID, PresentationID)

                        'load answers
                        For Each answer In lstAnswer
                            Dim strAnswer As String = String.Empty
                            ' The format is read for each answer, and the numeric and letter
                            ' counters advance separately. Both restart per question, giving 1.,
                            ' 2. or A., B.
                            Dim strAnswerType As String = publicFunctionObject.GetSettingValue(answer.slideID, "answerBulletFormat")
                            If strAnswerType = "numeric" Then
                                strAnswer = a.ToString & ". "
                                a = a + 1
                            Else
                                strAnswer = Chr(asciCode) & ". "
                                asciCode = asciCode + 1
                            End If

                            '4649 - Start
                            strAnswer += answer.answerText
                            With ExcelSheet
                                .Range("B" & Question_Index).ColumnWidth = 45
                                .Range("B" & Question_Index).EntireColumn.WrapText = True
                                .Range("B" & Question_Index).HorizontalAlignment = Excel.Constants.xlLeft
                                .Range("B" & Question_Index).Value = strAnswer
                                .Range("B" & Question_Index).HorizontalAlignment = Excel.Constants.xlLeft
                                Question_Index = Question_Index + 1
                            End With
                            '4649 - End
                        Next

                        ' Example: a header on row 7 and three answers on rows 8 to 10 leave the
                        ' cursor at 11, so this gap puts the first team row at 12.
                        Question_Index = Question_Index + 1
                        Dim startIndex As Integer = Question_Index

                        _teamScoreList = New ArrayList
                        ' Only scores whose slide and presentation IDs match, ignoring case, are
                        ' kept. Their order fixes each team's row and its slot in the running
                        ' totals.
                        Dim teamScores = (From _teamScore In lstTeamScores
                                            Where _teamScore.SlideID.Equals(Slide_ID, StringComparison.OrdinalIgnoreCase) And _teamScore.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase)
                                                Select _teamScore).ToList
                        For Each teamScore In teamScores
                            TotalTeams = teamScores.Count
                            Team_ID += 1
                            ExcelSheet.Cells(Question_Index, 2) = "Team " + Team_ID.ToString + "(" + teamScore.TeamName + ")" + " Score="
                            With ExcelSheet
                                .Range("B" & Question_Index).HorizontalAlignment = Excel.Constants.xlLeft
                            End With
                            Question_Index += 1
                            _teamScoreList.Add(teamScore.TeamName)
                        Next
                        ' array holds running totals by position. ReDim Preserve resizes it to
                        ' this question's team count and keeps earlier totals, so slot 0 sums
                        ' whichever team is listed first in each question.
                        ReDim Preserve array(_teamScoreList.Count - 1)
                        Team_ID = 0
                        ' Each listed team name is paired with a score string that starts at "0",
                        ' so repeated entries for a team can be added together.
                        Dim arr2(_teamScoreList.Count - 1, 1) As Object
                        For intTeamCount As Integer = 0 To _teamScoreList.Count - 1
                            arr2(intTeamCount, 0) = _teamScoreList.Item(intTeamCount)
                            arr2(intTeamCount, 1) = "0"
                        Next
                        For Each teamScore In teamScores
                            Dim currentScore As List(Of Object) = (From _team In _teamScoreList
                                                                    Where Object.Equals(teamScore.TeamName, StringComparison.OrdinalIgnoreCase) Select _team).ToList

                            Dim count As Integer = _teamScoreList.Count - 1
                            For i As Integer = 0 To count
                                ' Names match ignoring case, and the first match takes the score.
                                ' If a name is listed twice, its later row keeps "0".
                                If arr2(i, 0).ToString.ToLower.Equals(teamScore.TeamName.ToLower) Then
                                    ' Example: stored "0" plus a score of 5 gives "5", and a
                                    ' further entry of 3 gives "8".
                                    arr2(i, 1) = CStr(CInt(arr2(i, 1)) + CInt(teamScore.Score))
                                    Exit For
                                End If
                            Next
                        Next
                        TeamIndex = TeamIndex + 1
                        Dim curIndex As Integer = startIndex

                        For x As Integer = 0 To _teamScoreList.Count - 1
                            ExcelSheet.Cells(startIndex, 3) = arr2(x, 1)
                            ' If slot 0 held 8 from earlier questions and scores 5 here, it
                            ' becomes 13.
                            array(x) = array(x) + arr2(x, 1)
                            startIndex = startIndex + 1
                        Next
                        Dim lastIndex As Integer = startIndex - 1

                        Dim chartRange As Excel.Range
                        chartRange = ExcelSheet.Range("E" & RowIndex, "I" & startIndex - 1)
                        Dim cX, cY, cHeight, CWidth As Integer
                        ' cX holds Top and cY holds Left, so Add receives left, top, width and
                        ' height in the order it expects.
                        cX = chartRange.Top
                        cY = chartRange.Left
                        cHeight = chartRange.Height
                        CWidth = chartRange.Width
                        chartRange = Nothing
                        Dim chartObject As Excel.ChartObject = CType(ExcelSheet.ChartObjects, Excel.ChartObjects).Add(cY, cX, CWidth, cHeight)
                        Dim _chart As Excel.Chart = chartObject.Chart
                        chartObject.RoundedCorners = True
                        Dim formatAxis As Excel.Chart = _chart
                        ' Only column C of the team rows is charted, giving one series with a
                        ' column per team.
                        chartRange = ExcelSheet.Range("C" & curIndex, "C" & lastIndex)
                        formatAxis.ChartType = Excel.XlChartType.xlColumnStacked
                        ' Category-axis gridlines are removed only when Excel reports version
                        ' "12.0".
                        If (_chart.Application.Version = "12.0") Then
                            formatAxis.Axes(, Excel.XlAxisGroup.xlPrimary)(Excel.XlAxisType.xlCategory).HasMajorGridlines = False
                            formatAxis.Axes(, Excel.XlAxisGroup.xlPrimary)(Excel.XlAxisType.xlCategory).HasMinorGridlines = False
                        End If

                        _chart.SetSourceData(chartRange, Excel.XlRowCol.xlColumns)
                        _chart.HasLegend = True
                        _chart.Legend.Position = Excel.XlLegendPosition.xlLegendPositionRight
                        _chart = Nothing
                        ' This extra blank row means the next header in the example lands on row
                        ' 15.
                        Question_Index = Question_Index + 1

                    End If
                End If
            Next
            Question_Index = Question_Index + 1
            With ExcelSheet
                .Range("B" & Question_Index, "D" & Question_Index).Merge()
                .Range("B" & Question_Index).Value = "Total Team Scores"
                .Range("B" & Question_Index).Font.Bold = True
                .Range("B" & Question_Index).HorizontalAlignment = Excel.Constants.xlCenter
            End With

            Team_ID = 0
            Question_Index = Question_Index + 1
            TeamIndex = 1

            ' Every entry in lstTeamScores is walked, but rows are written only while Team_ID is
            ' within array's length. The first array.Length entries therefore label the
            ' position-based totals.
            For Each team In lstTeamScores
                Team_ID += 1
                If array.Length >= Team_ID Then


                    ExcelSheet.Cells(Question_Index, 2) = "Team " + Team_ID.ToString + "(" + team.TeamName + ")" + " Score="
                    ExcelSheet.Cells(Question_Index, 3) = array(Team_ID - 1)
                    With ExcelSheet
                        .Range("B" & Question_Index).HorizontalAlignment = Excel.Constants.xlLeft
                        .Range("C" & Question_Index).EntireColumn.AutoFit()
                    End With
                    Question_Index = Question_Index + 1
                End If
            Next

            ShowReport() '4796

        Catch ex As Exception
            Log.WriteMessage(" GameScoresReport.CreateReport - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' ExcelSheet is still Nothing when an early exit or failure came before
            ' CreateExcelSheet, so it is checked first.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage() 'Task #4671
            ReleaseObject(ExcelSheet)
            ReleaseObject(Current_Slide)
            ReleaseObject(TeamScoringClassObject)       'Task #4145,4144
            Log.WriteMessage(" GameScoresReport.CreateReport -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
End Class
