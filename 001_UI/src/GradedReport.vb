' Builds a graded-results spreadsheet for one presentation, with one row per participant: their
' answer to each question slide, a total answer count, a percent-correct figure and summed points.
' CreateReport does all the work. It reads the participant table from the shared global dataset,
' copies it into a working table, adds one column per question slide and three summary columns,
' fills them from each participant's responses, then writes the table to an Excel sheet below a
' header row and hands it to ShowReport. ExportInCSVFormat decides whether the response-count
' check and the format dialog are shown or skipped.
Imports System.Drawing.Printing
Imports log4net
Imports System.CodeDom.Compiler
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core

Public Class GradedReport : Inherits ReportClass

    Public Sub New()
        ' The inherited title field is set here so the base report code has it before CreateReport
        ' runs.
        _reportTitle = "Graded Results"
    End Sub

    ''' <summary>
    ''' Path handed to ShowReport once the sheet is filled.
    ''' </summary>
    Private _exportPath As String
    ''' <summary>
    ''' When True, CreateReport skips the response-count check and the format dialog and preselects
    ''' CSV output.
    ''' </summary>
    Private _exportInCSVFormat As Boolean

    Public Property ExportPath() As String
        Get
            Return _exportPath
        End Get
        Set(ByVal value As String)
            _exportPath = value
        End Set
    End Property
    Public Property ExportInCSVFormat() As Boolean
        Get
            Return _exportInCSVFormat
        End Get
        Set(ByVal value As Boolean)
            _exportInCSVFormat = value
        End Set
    End Property


    ''' <summary>
    ''' Creates Graded Report
    ''' </summary>
    ''' <param name="PresentationID">Current PresentationID</param>
    ''' <param name="PresentationNameString">Name of the Presentation</param>
    ''' <remarks>Creates Graded Report for the Given Presentation Name</remarks>

    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)
        ' Current sheet row: 7 for the header row, then one row per participant from 8 on.
        Dim iRowBreakCounter As Integer
        Dim iColIndex As Integer
        Dim currentSlideID As String
        Dim totalAnswer As Integer = 0
        Dim totalCorrectAnswer As Integer = 0
        ' Denominator for every participant's percentage: the number of answers marked "yes" by
        ' the GetAnswerListNotContains call.
        Dim sAnswerRemoveCount As Integer = 0
        Dim lastRowIndex As Integer
        ' Holds the setting from the last response handled, and that value formats the row's
        ' percentage.
        Dim decimalPlaces As Integer
        Dim currentSlideIDHeader As String
        Try
            Log.WriteMessage(" GradedReport.CreateReport -  Start ", UI.TalronoEnum.LogType.Information.ToString(), UI.TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Fetching PowerPoint Application from PowerPoint Wrapper
            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject

            _presentationNameString = PresentationNameString
            lastRowIndex = 1
            currentSlideID = String.Empty
            currentSlideIDHeader = String.Empty

            Dim graphTableDataTable As New DataTable
            Dim rFormat As New ReportsFormat ' Instance of UserInterface Report Format
            Dim teamMembersDataView As DataTable = Nothing


            ' Participant tables are keyed by presentation ID plus this suffix in the global
            ' dataset.
            Dim teamMembersDataTableName As String = PresentationID & "_TeamMembersDataTable"
            ' teamMembersDataView stays Nothing unless the call below assigns it, and the check
            ' after the count test relies on that.
            Dim teamMembersDataTable As DataTable = CommonVariableDeclaration.GlobalDataSet.Tables(teamMembersDataTableName)
            ' Fetching DataView from Global Dataset if TeamMembersDataView is nothing
            FetchDataTableFromGlobalDataSet(teamMembersDataView, teamMembersDataTable)

            ' Checking the number of responses for the presentation, if not greater than threshold value, the message box is displayed
            If ExportInCSVFormat = False AndAlso CheckResponseCount() = False Then ' To check the condition for proceeding for Report generation according to size of datapoints
                ' Only the interactive path checks the response count, so a CSV export goes ahead
                ' whatever the count is.
                Exit Sub
            End If
            If IsNothing(teamMembersDataView) Then
                MessageBox.Show(My.Resources.Resources.SelectParticipantListMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Shows the export dialog
            If ExportInCSVFormat = False Then
                'Showing the Report Format form 
                If ShowReportFormats() = False Then 'Shows the Report Options screen
                    ' A cancelled format dialog ends the report before any sheet is created.
                    Exit Sub
                End If
            Else
                'passing the default option as csv
                ReportFormatObject.CSVRadioButton.Checked = True
            End If

            'Shows the WaitGif
            ShowWaitMessage()


            CreateExcelSheet()


            ' Screen updates stay off while cells are written, and the Finally block turns them
            ' back on.
            ExcelSheet.Application.ScreenUpdating = False

            iRowBreakCounter = 7
            iColIndex = 1
            ' Creates the Headers for columns
            For Each iColumn As DataColumn In teamMembersDataView.Columns
                ' The rowid column is left out here and removed from the working table below, so
                ' sheet columns and table columns keep the same order.
                If iColumn.ColumnName.ToLower.Equals("rowid") = False Then
                    ExcelSheet.Cells(iRowBreakCounter, iColIndex) = iColumn.ColumnName.ToString
                    iColIndex += 1
                End If
            Next

            ' Adds column headers to graph data table
            graphTableDataTable = teamMembersDataView.Copy
            If Not graphTableDataTable.Columns.Item("rowid") Is Nothing Then
                graphTableDataTable.Columns.Remove("rowid")
            End If
            Dim i As Integer
            Dim graphColumnName As DataColumn

            ' Fetches the Question list for the currently selected presentation
            For i = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                If PowerPointApplicationObject.ActivePresentation.Slides.Item(i).Tags.Item("SlideID").ToString() <> "" Then
                    Dim questionObject As Question = GetQuestion(PowerPointApplicationObject.ActivePresentation.Slides.Item(i).Tags.Item("SlideID"), PresentationID)
                    ' Creates the Columns for each question
                    If Not (questionObject Is Nothing) Then    'value opf questionObject is nothing for the question masters slide like page title slide etc.
                        ' Questions are numbered in slide order, e.g. the first two graded slides
                        ' head columns "1) text" and "2) text". Slides without a Question object
                        ' take no number.
                        ExcelSheet.Cells(iRowBreakCounter, iColIndex) = lastRowIndex.ToString & ") " & questionObject.questionText
                        lastRowIndex += 1
                        iColIndex += 1
                        graphColumnName = New DataColumn
                        ' The column is named by slide ID so each response can be written into it
                        ' by its slideID further down.
                        graphColumnName.ColumnName = questionObject.slideID
                        If Not graphTableDataTable.Columns.Contains(graphColumnName.ColumnName) Then
                            graphTableDataTable.Columns.Add(graphColumnName)
                        End If
                    End If
                End If
            Next
            ' The three summary headers follow the question headers, matching the TotalAnswers,
            ' CorrectPercentage and TotalPoints columns added to the table next.
            ExcelSheet.Cells(iRowBreakCounter, iColIndex) = "Total answers"
            iColIndex += 1
            ExcelSheet.Cells(iRowBreakCounter, iColIndex) = "% Correct"
            iColIndex += 1
            ExcelSheet.Cells(iRowBreakCounter, iColIndex) = "Points"
            'Following line you can pass any alphabet in place of"A".
            ExcelSheet.Range("A6").EntireRow.Font.Bold = True
            ExcelSheet.Range("A6").EntireRow.HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
            ExcelSheet.Range(iRowBreakCounter & ":" & iColIndex).EntireColumn.AutoFit()

            graphColumnName = New DataColumn
            graphColumnName.ColumnName = "TotalAnswers"
            graphTableDataTable.Columns.Add(graphColumnName)

            graphColumnName = New DataColumn
            graphColumnName.ColumnName = "CorrectPercentage"
            graphTableDataTable.Columns.Add(graphColumnName)
            graphColumnName = New DataColumn
            graphColumnName.ColumnName = "TotalPoints"
            graphTableDataTable.Columns.Add(graphColumnName)
            Dim answerListNotContainingNameString As List(Of Answer) = GetAnswerListNotContains(currentSlideID)
            For Each objAnswer As Answer In answerListNotContainingNameString
                ' Every answer marked "yes" raises the shared denominator. currentSlideID only
                ' keeps the last such slide and is overwritten again in the response loop.
                If objAnswer.isCorrect.ToLower.Equals("yes") Then
                    currentSlideID = objAnswer.slideID
                    sAnswerRemoveCount += 1
                End If
            Next
            For Each currentRowItem As DataRow In graphTableDataTable.Rows
                ' Each participant row is matched to its responses by keypad serial number.
                Dim objResponseList As List(Of ResponseSlide) = GetResponseList(currentRowItem("keypadserialnumber").ToString, PresentationID)
                For Each responseSlideObject As ResponseSlide In objResponseList
                    Try
                        ' For each ResponseSlide from Datatable delegates copy it into the corresponding session instance 
                        totalAnswer += 1
                        currentSlideID = responseSlideObject.slideID
                        currentRowItem(currentSlideID) = responseSlideObject.responseAnswer
                        If currentRowItem("TotalPoints").ToString.Equals("") Then
                            ' Starting from "0" lets the first score be added numerically, e.g.
                            ' scores "2" then "3" give "2" then "5".
                            currentRowItem("TotalPoints") = "0"
                        End If
                        decimalPlaces = publicFunctionObject.GetSettingValue(responseSlideObject.slideID, "PercentageDecimalPlaces")
                        If Not String.IsNullOrEmpty(responseSlideObject.score) Then
                            currentRowItem("TotalPoints") = Val(currentRowItem("TotalPoints") + Val(responseSlideObject.score)).ToString
                            Dim answerListContainingSlideID As List(Of Answer) = GetAnswerList(responseSlideObject.slideID, PresentationID)
                            For Each answerObject As Answer In answerListContainingSlideID
                                ' Answer IDs are compared one higher than stored, so stored answer
                                ' "0" matches response "1". A non-numeric ID throws into the empty
                                ' Catch, which skips only this response.
                                If responseSlideObject.responseAnswer.ToLower = (Integer.Parse(answerObject.answerID) + 1).ToString Then
                                    If answerObject.isCorrect.ToLower.Equals("yes") Then
                                        ' A correct choice gets " c" appended to the cell, e.g. "2
                                        ' c", and adds to the row's correct count. A "none" answer
                                        ' leaves the cell as it is and stops the search.
                                        currentRowItem(responseSlideObject.slideID) = currentRowItem(responseSlideObject.slideID).ToString & " c"
                                        totalCorrectAnswer += 1
                                        Exit For
                                    ElseIf answerObject.isCorrect.ToLower.Equals("none") Then
                                        currentRowItem(responseSlideObject.slideID) = currentRowItem(responseSlideObject.slideID).ToString
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                Next
                ' The counter is written and reset so the next participant starts from zero.
                currentRowItem("TotalAnswers") = totalAnswer.ToString
                totalAnswer = 0

                ' Correct count over the shared denominator, e.g. 3 of 4 with one decimal place
                ' gives "75.0%". A result that formats as "NaN" is replaced with "0%" below.
                currentRowItem("CorrectPercentage") = FormatPercent(totalCorrectAnswer / sAnswerRemoveCount, decimalPlaces)

                If (currentRowItem("CorrectPercentage").Equals("NaN".ToString)) Then
                    currentRowItem("CorrectPercentage") = "0%"
                End If
                ' The correct count is reset per participant, like totalAnswer.
                totalCorrectAnswer = 0
            Next

            For Each currentRowItem As DataRow In graphTableDataTable.Rows
                ' Participants with no responses never had TotalPoints set, so they show 0 instead
                ' of a blank.
                If currentRowItem("TotalPoints").ToString = "" Then
                    currentRowItem("TotalPoints") = 0
                End If
            Next
            ' Data rows start just below the header row.
            iRowBreakCounter = iRowBreakCounter + 1
            For Each currentRowItem As DataRow In graphTableDataTable.Rows

                For index As Integer = 0 To graphTableDataTable.Columns.Count - 1
                    If graphTableDataTable.Columns(index).ColumnName = "KeypadSerialNumber" Then
                        ' The serial number is written wrapped in literal double quotes, unlike
                        ' every other column.
                        ExcelSheet.Cells(iRowBreakCounter, index + 1) = """" + currentRowItem(index).ToString + """"
                    Else
                        ExcelSheet.Cells(iRowBreakCounter, index + 1) = currentRowItem(index).ToString
                    End If


                    ' Each written cell's column is auto-fitted and centred one cell at a time.
                    With CType(ExcelSheet.Cells(iRowBreakCounter, index + 1), Microsoft.Office.Interop.Excel.Range)
                        .EntireColumn.AutoFit()
                        .HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                    End With

                Next index
                'Following line you can pass any alphabet in place of"A".
                ExcelSheet.Range("A" & iRowBreakCounter).EntireRow.AutoFit()
                ExcelSheet.Range("A" & iRowBreakCounter).EntireRow.HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter


                ' Each participant takes one sheet row.
                iRowBreakCounter = iRowBreakCounter + 1

            Next

            ' The filled sheet is handed over with ExportPath for display or export.
            ShowReport(ExportPath)
        Catch ex As Exception
            ' Errors are logged and not rethrown, and the Finally block still runs, restoring
            ' screen updates and releasing the sheet.
            Log.WriteMessage(" GradedReport.CreateReport - Exception: " & ex.Message & "   -    Details: " + ex.StackTrace, UI.TalronoEnum.LogType.Errors.ToString, UI.TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Finally
            ' The early returns above leave no sheet.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            ' Hides the Wait Gif Form
            EndWaitMessage()
            'Clean Up
            Common_Functions.ReleaseObject(ExcelSheet)
            Log.WriteMessage(" GradedReport.CreateReport -  End ", UI.TalronoEnum.LogType.Information.ToString(), UI.TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try
    End Sub
End Class
