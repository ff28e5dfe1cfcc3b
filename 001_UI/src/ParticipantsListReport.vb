' Exports the participant list held in the global data set as an Excel sheet. CreateReport finds
' the table stored under the presentation ID plus "_TeamMembersDataTable" and stops with a message
' if there is none. After asking for a report format, it writes the column names on row 7 and one
' row per participant below them. The sheet, the wait message and the display come from
' ReportClass helpers.
Imports Microsoft.Office.Interop
Imports TalronoEnum
Public Class ParticipantsListReport
    Inherits ReportClass


#Region " Participants List "

    Sub New()
        _reportTitle = "Participant List"
    End Sub

    ''' <summary>
    ''' Creating the Participants list report
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ParticipantsListReport.CreateReport -  Start ", LogType.Information.ToString, Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            _presentationNameString = PresentationNameString
            Dim dtParticipantDataTable As New DataTable 'used to display data
            Dim reportFormat As New ReportsFormat
            Dim participantsListDatatable As DataTable = Nothing

            'fetch data from dataset corresponding to Tablename given in key team_membersdatatable 
            'store the datatable in respective important datatables

            Dim participantListkey As String = PresentationID & "_TeamMembersDataTable"
            ' Common_Functions fills participantsListDatatable from the global table; if it is
            ' still Nothing afterwards, the user is asked to select a participant list and no
            ' sheet is made.
            Common_Functions.FetchDataTableFromGlobalDataSet(participantsListDatatable, CommonVariableDeclaration.GlobalDataSet.Tables(participantListkey))

            If IsNothing(participantsListDatatable) Then
                MessageBox.Show(My.Resources.SelectParticipantListMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'Shifted here to display format form onLoad
            If Not ShowReportFormats() Then Exit Sub


            ShowWaitMessage()

            CreateExcelSheet()

            'Turning Off Screen Updating to speed up execution of Excel file
            ExcelSheet.Application.ScreenUpdating = False

            ' To Insert the Column Names
            Dim rowIndex As Integer = 7
            Dim columnIndex As Integer = 1

            'Populating Column name 
            For Each column As DataColumn In participantsListDatatable.Columns
                ' rowid is left out of the headings so they line up with the data columns, because
                ' rowid is also removed from the copy below.
                If Not column.ColumnName.ToLower().Equals("teamName") And Not column.ColumnName.ToLower().Equals("rowid") Then
                    ExcelSheet.Cells(rowIndex, columnIndex) = column.ColumnName.ToString()
                    columnIndex += 1
                End If
            Next
            ExcelSheet.Range("A6").EntireRow.Font.Bold = True
            ExcelSheet.Range(rowIndex & ":" & columnIndex).EntireColumn.AutoFit()
            ExcelSheet.Range(rowIndex & ":" & columnIndex).HorizontalAlignment = Excel.Constants.xlCenter

            'Incrementing RowIndex for data from the first row
            rowIndex += 1
            ' Working on a copy means removing rowid does not change the table kept in the global
            ' data set.
            dtParticipantDataTable = participantsListDatatable.Copy()

            'To removing the rowId column
            For Each column As DataColumn In dtParticipantDataTable.Columns
                If column.ColumnName.ToLower().Equals("rowid") Then
                    dtParticipantDataTable.Columns.Remove(column)
                    ' Leaving the loop right after Remove stops For Each from going on over the
                    ' changed column collection.
                    Exit For
                End If
            Next
            'To populate data
            For Each row As DataRow In dtParticipantDataTable.Rows
                ' Excel cells are 1-based, so the 0-based DataTable index becomes columnIndex + 1.
                For columnIndex = 0 To dtParticipantDataTable.Columns.Count - 1
                    If dtParticipantDataTable.Columns(columnIndex).ColumnName = "KeypadSerialNumber" Then
                        ' The quote characters keep the serial number as text in the cell.
                        ExcelSheet.Cells(rowIndex, columnIndex + 1) = """" & row(columnIndex).ToString & """"
                    Else
                        ExcelSheet.Cells(rowIndex, columnIndex + 1) = row(columnIndex).ToString
                    End If
                    Dim obRange As Excel.Range = CType(ExcelSheet.Cells(rowIndex, columnIndex + 1), Excel.Range)
                    obRange.EntireColumn.AutoFit()
                    obRange.HorizontalAlignment = Excel.Constants.xlCenter

                Next
                rowIndex += 1
            Next

            ShowReport()

        Catch ex As Exception
            ' Failures are only logged, and no report is shown.
            CommonVariableDeclaration.Log.WriteMessage(" ParticipantsListReport.CreateReport - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage()
            ReleaseObject(ExcelSheet)
            CommonVariableDeclaration.Log.WriteMessage(" ParticipantsListReport.CreateReport -  End ", LogType.Information.ToString, Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try

    End Sub


#End Region

End Class
