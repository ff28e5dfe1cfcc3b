' Maps each Reports-menu entry to a report. All handlers except AllDataResultRpt pass a report
' class name to GenerateReport, while the all-data report goes through GenerateAllDataResultReport
' with False and an empty string. GenerateReport acts only when a presentation is open: it raises
' _ReportingInProgress for the length of the run, makes sure the shared public function object
' exists, asks ReportFactory for the object named by className, and calls CreateReport with the
' PresentationID document property and the presentation's name. The Finally block lowers
' _ReportingInProgress whether the report succeeds or fails. A failure is logged and rethrown to
' the caller, so the closing log line is written only on success.
Partial Public Class ThisAddIn

#Region "Reports"
    ' The Reports menu of the ribbon calls these; each builds its report through ReportFactory.
    Public Sub ResultByQuestionRpt()
        GenerateReport("QuestionReport")
    End Sub

    Public Sub AllDataResultRpt()
        GenerateAllDataResultReport(False, String.Empty)
    End Sub

    Public Sub QuestionListRpt()
        GenerateReport("QuestionListReport")
    End Sub

    Public Sub GradedResultRpt()
        GenerateReport("GradedReport")
    End Sub

    Public Sub DataFilteringRpt()
        GenerateReport("DataFilteringReport")
    End Sub

    Public Sub ParticipantListRpt()
        GenerateReport("ParticipantsListReport")
    End Sub

    Public Sub StudentScoreRpt()
        GenerateReport("StudentScoreReport")
    End Sub

    Public Sub GameScoresRpt()
        GenerateReport("GameScoresReport")
    End Sub

    Public Sub CompareResponcesRpt()
        GenerateReport("CompareResponsesReport")
    End Sub

    Public Sub WeightedReportSummaryRpt()
        GenerateReport("WeightedReportSummary")
    End Sub

    Public Sub TextingRpt()
        GenerateReport("TextingReport")
    End Sub

    Public Sub MultiVoteRpt()
        GenerateReport("MultiVoteReport")
    End Sub

    Public Sub GenerateSignInReport()
        GenerateReport("SignInReport")
    End Sub

    Public Sub BlockVoteRpt()
        GenerateReport("BlockVoteReport")
    End Sub

    ''' <summary>
    ''' Creates the report of class UI.[className] for the active presentation, as
    ''' GenerateAllDataResultReport does; nothing is generated when no presentation is open.
    ''' </summary>
    Private Sub GenerateReport(ByVal className As String)
        Try
            Log.WriteMessage(" Connect.GenerateReport - Start: " + className, LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist Then
                _ReportingInProgress = True
                ' Several reports read publicFunctionObject directly; it is made on first use.
                Common_Functions.GetPublicFunctionObject()
                ReportFactory.GetReportObject(className).CreateReport(PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value, PowerPointApplication.ActivePresentation.Name)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.GenerateReport - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            Throw
        Finally
            _ReportingInProgress = False
        End Try
        Log.WriteMessage(" Connect.GenerateReport - End: " + className, LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

End Class
