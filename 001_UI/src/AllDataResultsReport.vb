' Builds an "All Data Results" worksheet from a PowerPoint presentation's polling responses, with
' one row per participant and one column per question slide. CreateReport takes its rows from the
' presentation's participant table in the shared global data set. If there is no such table, it
' uses the distinct keypad serial numbers found in the responses instead. It then adds a column
' for each slide whose SlideID tag resolves to a question and fills each cell from that keypad's
' responses. Header and data rows go into the sheet inherited from ReportClass. ExportInCSVFormat
' and ExportPath must be set before CreateReport, which reads both.
Imports Microsoft.Office.Interop
Public Class AllDataResultsReport
    Inherits ReportClass

    ''' <summary>
    ''' Destination passed to ShowReport once the worksheet is filled.
    ''' </summary>
    Private _exportPath As String
    ''' <summary>
    ''' When True, CreateReport skips the format dialog and selects the CSV option itself.
    ''' </summary>
    Private _exportInCSVFormat As Boolean
    Public Sub New()
        MyBase.New()
        _reportTitle = "All Data Results"
    End Sub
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


    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)
        Try
            'Logging
            CommonVariableDeclaration.Log.WriteMessage(" AllDataResultsReport.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            _presentationNameString = PresentationNameString
            ' Numbers question headers in slide order, so the third tagged question with a
            ' matching question gets the prefix "3) ".
            Dim counter As Integer = 1

            Dim rowRecord As DataRow
            Dim columnNameCollection As DataColumn
            Dim dtAllData As New DataTable
            Dim reportFormat As New ReportsFormat
            Dim totalAudienceNames As Boolean = True
            Dim dtTeamMembers As DataTable = Nothing
            ' Participant tables are keyed per presentation: the ID "42" reads the table
            ' "42_TeamMembersDataTable".
            Dim avTableName As String = PresentationID & "_TeamMembersDataTable"
            Dim teamMembersDataTable As DataTable = CommonVariableDeclaration.GlobalDataSet.Tables(avTableName)

            Common_Functions.FetchDataTableFromGlobalDataSet(dtTeamMembers, teamMembersDataTable)
            ' Returning here still runs the Finally block, so EndWaitMessage and ReleaseObject run
            ' before any wait message or sheet exists.
            If CheckResponseCount() = False Then Return
            ' Without a participant table, each row is identified only by a keypad serial number.
            If IsNothing(dtTeamMembers) Then totalAudienceNames = False

            If ExportInCSVFormat = False Then
                ' A False result from the format dialog leaves the report unbuilt, and the Finally
                ' block still runs.
                If ShowReportFormats() = False Then
                    Exit Sub
                End If
            Else
                ReportFormatObject.CSVRadioButton.Checked = True
            End If
            ShowWaitMessage()
            CreateExcelSheet()
            ExcelSheet.Application.ScreenUpdating = False
            ' Header cells go in row 7, starting at column 1; data rows begin at row 8.
            Dim rowIndexForExcel As Integer = 7, colIndexForExcel As Integer = 1
            If totalAudienceNames = True Then
                For Each columnNameCollection In dtTeamMembers.Columns
                    ' The rowid column gets no header; it is also removed from the copied table
                    ' further down, so header and data columns stay aligned.
                    If columnNameCollection.ColumnName.ToLower().Equals("rowid") = False Then
                        ExcelSheet.Cells(rowIndexForExcel, colIndexForExcel) = columnNameCollection.ColumnName.ToString()
                        colIndexForExcel = colIndexForExcel + 1
                    End If
                Next
                dtAllData = dtTeamMembers.Copy()
            Else
                ExcelSheet.Cells(rowIndexForExcel, colIndexForExcel) = "Keypad ID"
                colIndexForExcel = colIndexForExcel + 1
            End If
            Dim resultsList As List(Of ResponseSlide) = Common_Functions.GetResponseList()
            If totalAudienceNames = False Then
                Dim keypadIDs As New ArrayList()
                columnNameCollection = New DataColumn
                ' Named so the later per-row lookup by "keypadserialnumber" finds it, because
                ' DataRow name lookup ignores case.
                columnNameCollection.ColumnName = "KeypadSerialNumber"
                dtAllData.Columns.Add(columnNameCollection)
                Dim distinctKeyPadSerialNumbers As IEnumerable(Of String) =
                    (From _response As ResponseSlide In resultsList Select _response.keyPadSerialNumber).Distinct()
                For Each keyPadSerialNumber As String In distinctKeyPadSerialNumbers
                    rowRecord = dtAllData.NewRow()
                    rowRecord("KeypadSerialNumber") = keyPadSerialNumber
                    dtAllData.Rows.Add(rowRecord)
                Next
            End If

            rowRecord = Nothing
            ' PowerPoint's Slides collection is 1-based. Untagged slides, or tags with no matching
            ' question, produce neither a header nor a column.
            For i As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                Dim slideID As String = PowerPointApplicationObject.ActivePresentation.Slides(i).Tags("SlideID")
                If slideID <> "" Then
                    Dim question As Question = Common_Functions.GetQuestion(slideID, PresentationID)
                    If question Is Nothing = False Then
                        ExcelSheet.Cells(rowIndexForExcel, colIndexForExcel) = counter.ToString() & ") " & question.questionText
                        counter = counter + 1
                        colIndexForExcel = colIndexForExcel + 1
                        ' A slide ID met twice still adds only one data column.
                        If dtAllData.Columns.Contains(question.slideID) = False Then
                            columnNameCollection = New DataColumn
                            columnNameCollection.ColumnName = question.slideID
                            dtAllData.Columns.Add(columnNameCollection)
                        End If
                    End If
                End If
            Next

            ExcelSheet.Range("A6").EntireRow.Font.Bold = True
            ExcelSheet.Range(rowIndexForExcel & ":" & colIndexForExcel).HorizontalAlignment = Excel.Constants.xlCenter
            ExcelSheet.Range(rowIndexForExcel & ":" & colIndexForExcel).EntireColumn.AutoFit()

            ' Removes the rowid column so the data table's columns line up with the header cells
            ' already written.
            For Each columnNameCollection In dtAllData.Columns
                If columnNameCollection.ColumnName.ToLower().Equals("rowid") = True Then
                    ' Exit For is required here, because continuing to enumerate a collection that
                    ' has just been changed would throw.
                    dtAllData.Columns.Remove(columnNameCollection)
                    Exit For
                End If
            Next

            ' Each row's responses are looked up by its keypad serial number, so a participant
            ' table must contain that column.
            For Each rowRecord In dtAllData.Rows
                Dim dtresultsdataList As List(Of ResponseSlide) =
                    Common_Functions.GetResponseList(rowRecord("keypadserialnumber").ToString(), PresentationID)
                For Each data As ResponseSlide In dtresultsdataList
                    If dtAllData.Columns.Contains(data.slideID) Then
                        ' Repeated answers for one slide are joined: "A" then "C" gives "A,C".
                        ' Responses for slides without a column are ignored.
                        If rowRecord(data.slideID).ToString() <> "" Then
                            rowRecord(data.slideID) = rowRecord(data.slideID) & "," & data.responseAnswer
                        Else
                            rowRecord(data.slideID) = data.responseAnswer
                        End If
                    End If
                Next
            Next


            rowIndexForExcel = rowIndexForExcel + 1
            For Each rowRecord In dtAllData.Rows
                ' DataTable columns are zero-based and Excel columns are one-based, hence the +1
                ' on each cell address.
                For colIndexForExcel = 0 To (dtAllData.Columns.Count - 1)
                    If dtAllData.Columns(colIndexForExcel).ColumnName = "KeypadSerialNumber" Then
                        ' The keypad serial number is written wrapped in literal double quotes;
                        ' every other column is written as plain text.
                        ExcelSheet.Cells(rowIndexForExcel, (colIndexForExcel + 1)) = """" & rowRecord(colIndexForExcel).ToString() & """"
                    Else
                        ExcelSheet.Cells(rowIndexForExcel, (colIndexForExcel + 1)) = rowRecord(colIndexForExcel).ToString()
                    End If
                    With CType(ExcelSheet.Cells(rowIndexForExcel, (colIndexForExcel + 1)), Excel.Range)
                        .EntireColumn.AutoFit()
                        .HorizontalAlignment = Excel.Constants.xlCenter
                    End With
                Next
                rowIndexForExcel = rowIndexForExcel + 1
            Next
            ' Any exception up to and including this call is logged in the Catch block and not
            ' rethrown, so callers receive no failure signal.
            ShowReport(ExportPath)
        Catch ex As Exception
            'Logging
            CommonVariableDeclaration.Log.WriteMessage(" AllDataResultsReport.CreateReport" & _
                                                        " - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, _
                                                        TalronoEnum.LogType.Errors.ToString(), _
                                                        TalronoEnum.Target.Text.ToString(), _
                                                        CommonVariableDeclaration.eventLogging)
        Finally
            ' Screen updating was switched off for both formats but is switched back on only for
            ' the Excel format, and only when a sheet was created.
            If ReportFormatObject.ExcelRadioButton.Checked AndAlso ExcelSheet IsNot Nothing Then
                ExcelSheet.Application.ScreenUpdating = True
            End If
            EndWaitMessage()
            ' Runs on every exit path, including the early returns before the sheet was created.
            Common_Functions.ReleaseObject(ExcelSheet)
            'Logging
            CommonVariableDeclaration.Log.WriteMessage(" AllDataResultsReport.CreateReport" & _
                                                        " -  End ", TalronoEnum.LogType.Information.ToString(), _
                                                        TalronoEnum.Target.Text.ToString(), _
                                                        CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

End Class
