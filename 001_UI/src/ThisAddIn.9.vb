' Runs a timer-driven session save for the open presentation, exports its data and a saved copy to
' a chosen folder, and checks its slides for clashing IDs and broken question layouts.
' UpdateAutoRecoveryInformation builds the timer, and each Elapsed tick runs RecoverPresentation,
' which saves the session through SessionCreator when IsRecoveryRequired agrees and then resets
' the interval. GetExportPath sets the shared save, export and close flags that ExportCSV reads,
' so it has to run first. Most methods log their own exceptions and return, but
' AlertForWrongSlides rethrows.
Imports System.Xml
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Threading
Imports System.Security.AccessControl
Imports System.Timers
Imports System.Windows
Imports Microsoft.Win32


Partial Public Class ThisAddIn

#Region "AutoRecovery Functionalities"

    ''' <summary>
    ''' Counts the answer paragraphs of the current slide's "Q&amp;A_answers" shape after
    ''' DeleteBlankAnswerOptions has run on the given shape, and fills the shared answerOptionsText
    ''' array as a side effect.
    ''' </summary>
    Private Function getAnswerOptionCount(ByVal AnswerTextShape As Microsoft.Office.Interop.PowerPoint.Shape) As Integer
        Dim intAnswerOptionCount As Integer = 0
        Dim OElectionSlideManager As ElectionSlideManager = Nothing
        Try


            Log.DoLogging(" Connect.getAnswerOptionCount - Start: ")

            Dim multiVote As Boolean = Common_Functions.IsMultiVoteSlide(PowerPointCurrentSlideObject)
            Common_Functions.DeleteBlankAnswerOptions(AnswerTextShape)

            ' Default buffer of ten option slots, used by the non-election paths below.
            answerOptionsText = New String(9) {}
            ' Paragraphs(-1, -1) takes the whole text range, so its Count is the number of answer
            ' paragraphs.
            intAnswerOptionCount = PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count

            If appVersion = VersionType.ElectionLicense Then

                OElectionSlideManager = New ElectionSlideManager()

                ' The election path runs only under an election licence, and only for an election
                ' slide or a multi-vote slide; every other slide takes the plain paragraph copy.
                If ElectionSlideManager.IsElectionSlide(PowerPointCurrentSlideObject) OrElse multiVote Then

                    Dim MaxChoice As Integer = OElectionSlideManager.GetMaxChoicesCount(PowerPointCurrentSlideObject)
                    intAnswerOptionCount = ElectionSlideManager.GetTotalChoicesCount(PowerPointCurrentSlideObject)
                    ' The buffer is resized to the slide's maximum choices and filled by the
                    ' election manager, so the returned count is the total choices count, not the
                    ' paragraph count.
                    answerOptionsText = New String(MaxChoice - 1) {}
                    OElectionSlideManager.SetAnswerOptionsTextArray(intAnswerOptionCount, PowerPointCurrentSlideObject)

                Else

                    ' Paragraphs are 1-based, so slot i holds paragraph i + 1, trimmed.
                    For i As Integer = 0 To intAnswerOptionCount - 1
                        answerOptionsText(i) = PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs((i + 1), -1).Text
                        answerOptionsText(i) = Common_Functions.TrimText(answerOptionsText(i))
                    Next
                End If
            Else
                For i As Integer = 0 To intAnswerOptionCount - 1
                    answerOptionsText(i) = PowerPointCurrentSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs((i + 1), -1).Text
                    answerOptionsText(i) = Common_Functions.TrimText(answerOptionsText(i))
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.getAnswerOptionCount - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" Connect.getAnswerOptionCount - End: ")
        End Try
        ' On an exception this returns whatever count was reached before the failure, which is 0
        ' if the first read failed.
        Return intAnswerOptionCount
    End Function

    ''' <summary>
    ''' Creates and starts the auto-recovery timer, with the interval taken from PowerPoint's own
    ''' recovery interval.
    ''' </summary>
    Private Sub UpdateAutoRecoveryInformation(ByVal PresentationSettingsTableName As String)
        Log.WriteMessage(" Connect.UpdateAutoRecoveryInformation - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Try
            Dim ConvertedTimeInterval As Integer = 0

            ' Divides by 5, floors and clamps to 1..5, then scales to milliseconds: 10 gives 2 and
            ' 120000 ms, 3 gives 0 and is raised to 1 (60000 ms), 30 gives 6 and is capped at 5
            ' (300000 ms).
            ConvertedTimeInterval = CInt(Math.Floor((GetPowerPointAutoRecoveryInterval() / 5)))

            If ConvertedTimeInterval < 1 Then
                ConvertedTimeInterval = 1
            ElseIf ConvertedTimeInterval > 5 Then
                ConvertedTimeInterval = 5
            End If

            _AutoRecTimeIntrvl = ConvertedTimeInterval * 60000


            _objAutoRecvryTimer = New System.Timers.Timer(CDbl(_AutoRecTimeIntrvl))

            ' The same timer is kept in a second field so other code can reach it.
            _AutoRecoveryTimerPublicRef = _objAutoRecvryTimer
            _objAutoRecvryTimer.Start()

            ' Elapsed on a System.Timers.Timer fires on a thread-pool thread, so
            ' RecoverPresentation runs off the UI thread.
            AddHandler _objAutoRecvryTimer.Elapsed, AddressOf RecoverPresentation

        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateAutoRecoveryInformation - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.UpdateAutoRecoveryInformation - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Elapsed handler that saves the session of the active presentation, then recomputes the timer
    ''' interval so a changed PowerPoint setting takes effect on the next tick.
    ''' </summary>
    Private Sub RecoverPresentation(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Dim mustSaveDuringRecovery As Boolean = True
        Try
            Log.WriteMessage(" Connect.RecoverPresentation - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' No recovery while polling is open, and the flag below is not touched on this path.
            If PublicFunctions.IsPollingOpened Then
                Exit Sub
            End If

            ' Skips a tick that arrives while the previous one is still running, so two session
            ' saves never overlap.
            If IsAutoRecoveryRunning = True Then
                Exit Sub
            End If

            IsAutoRecoveryRunning = True

            If IsPowerPointAutoRecoveryEnabled() = True Then
                If IsRecoveryRequired() Then
                    If _sessionCreatorObject Is Nothing Then
                        _sessionCreatorObject = New SessionCreator()
                    End If

                    ' Remembers whether the presentation was already marked saved before the
                    ' session save.
                    If PowerPointApplication.ActivePresentation.Saved = MsoTriState.msoTrue Then
                        mustSaveDuringRecovery = False
                    End If

                    ' The session is keyed by the "PresentationID" custom document property and
                    ' the presentation's full name.
                    _sessionCreatorObject.SaveSession(CStr(PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value), PowerPointApplication.ActivePresentation.FullName)

                    ' Restores the saved mark if it was set before, whatever SaveSession changed,
                    ' so the session save does not leave the presentation looking modified.
                    If mustSaveDuringRecovery = False Then
                        PowerPointApplication.ActivePresentation.Saved = MsoTriState.msoTrue
                    End If

                End If
            End If

            ' Cleared here and in the catch so a failed run does not block later ticks.
            IsAutoRecoveryRunning = False
        Catch ex As Exception
            Log.WriteMessage(" Connect.RecoverPresentation - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            IsAutoRecoveryRunning = False
        Finally
            ' Same 1..5 clamp and millisecond scaling as UpdateAutoRecoveryInformation, applied to
            ' the running timer on every tick.
            Try
                Dim ConvertedTimeInterval As Integer = 0
                ConvertedTimeInterval = CInt(Math.Floor((GetPowerPointAutoRecoveryInterval() / 5)))


                If ConvertedTimeInterval < 1 Then
                    ConvertedTimeInterval = 1
                ElseIf ConvertedTimeInterval > 5 Then
                    ConvertedTimeInterval = 5
                End If

                _objAutoRecvryTimer.Interval = CDbl(ConvertedTimeInterval * 60000)
            Catch ex As Exception
                Log.WriteMessage(" Connect.RecoverPresentation - Finally - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
            Log.WriteMessage(" Connect.RecoverPresentation - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
    End Sub

    ''' <summary>
    ''' Reads the export settings, sets the shared save, export and close flags, and returns the
    ''' target folder, asking the user for one when the settings give none.
    ''' </summary>
    Private Function GetExportPath() As String
        Dim ExportFilePath As String = String.Empty
        Try

            Log.WriteMessage(" Connect.GetExportPath - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The settings file sits in the settings folder and is read as encrypted text.
            Dim SettingsFilePath As String = Path.Combine(SettingsFilesPathString, "Settings2.mer")

            Dim PF As PublicFunctions = New PublicFunctions()
            Dim RootNodeName As String = "/Settings/"

            Dim doc As XmlDocument = New XmlDocument()
            ' The whole file is decrypted with a fixed key before it is parsed as XML.
            Dim DecodeString As String = PF.EncryptDecryptString(File.ReadAllText(SettingsFilePath), "ENCRYPTION_KEY_PLACEHOLDER")

            doc.LoadXml(DecodeString)

            Dim ExportType As String = String.Empty

            If doc.SelectSingleNode(RootNodeName & "ExportType") IsNot Nothing Then
                ExportType = doc.SelectSingleNode(RootNodeName & "ExportType").InnerText
            End If

            ' An empty ExportType leaves all three flags as they were, and ExportPath is only read
            ' when ExportType is present; an unrecognised value also leaves the flags unchanged.
            If Not String.IsNullOrEmpty(ExportType) Then
                If ExportType.Equals("Save powerpoint copy and export data", StringComparison.OrdinalIgnoreCase) Then
                    save = True
                    export = True
                ElseIf ExportType.Equals("Save Powerpoint copy only", StringComparison.OrdinalIgnoreCase) Then
                    save = True
                    export = False
                ElseIf ExportType.Equals("Save and close Powerpoint and export data", StringComparison.OrdinalIgnoreCase) Then
                    save = True
                    export = True
                    close = True
                End If

                If doc.SelectSingleNode(RootNodeName & "ExportPath") IsNot Nothing Then
                    ExportFilePath = doc.SelectSingleNode(RootNodeName & "ExportPath").InnerText
                End If
            End If

            ' Only when saving or exporting does a missing path lead to a folder dialog starting
            ' at the desktop.
            If save = True OrElse export = True Then

                If String.IsNullOrEmpty(ExportFilePath) Then
                    Dim dialog As Windows.Forms.FolderBrowserDialog = New Windows.Forms.FolderBrowserDialog()
                    dialog.ShowNewFolderButton = True
                    dialog.RootFolder = Environment.SpecialFolder.Desktop
                    If dialog.ShowDialog().Equals(Windows.Forms.DialogResult.OK) Then
                        ExportFilePath = dialog.SelectedPath
                    Else
                        ' Cancelling the dialog returns an empty path, which makes ExportCSV skip
                        ' the save and export.
                        ExportFilePath = String.Empty
                    End If
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.GetExportPath - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.GetExportPath - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Return ExportFilePath
    End Function

    ''' <summary>
    ''' Writes the all-data report and the graded CSV report into a timestamped location under
    ''' exportPath and saves a copy of the presentation there, then optionally closes PowerPoint.
    ''' </summary>
    Private Sub ExportCSV(ByVal exportPath As String)
        Try

            Log.WriteMessage(" Connect.ExportCSV - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Relies on the flags set by GetExportPath; an empty or missing folder skips the
            ' export, but the close step below still runs.
            If save = True OrElse export = True Then
                If Not String.IsNullOrEmpty(exportPath) Then
                    If Directory.Exists(exportPath) Then

                        Dim PresenationNameWithoutExt As String = Path.GetFileNameWithoutExtension(PowerPointApplication.ActivePresentation.Name)
                        ' The timestamp parts are not zero-padded, so 9:05:03 becomes "9.5.3" and
                        ' the name reads Name_year-month-day_9.5.3.
                        Dim FolderName As String = ("\" & PresenationNameWithoutExt & "_" & DateTime.Now.Year.ToString() & "-" & DateTime.Now.Month.ToString() & "-" & DateTime.Now.Day.ToString() & "_" & DateTime.Now.Hour & "." & DateTime.Now.Minute & "." & DateTime.Now.Second)

                        Dim ReportName As String = "\" & PresenationNameWithoutExt & "_Graded_" & DateTime.Now.Year.ToString() & "-" & DateTime.Now.Month.ToString() & "-" & DateTime.Now.Day.ToString() & "_" & DateTime.Now.Hour & "." & DateTime.Now.Minute & "." & DateTime.Now.Second

                        ' Doubled backslashes are collapsed so the concatenations below give one
                        ' separator.
                        exportPath = exportPath.Replace("\\", "\")

                        ' The graded report name sits directly in the chosen folder, while the
                        ' data report and the presentation copy use the timestamped folder name.
                        ReportName = exportPath & ReportName

                        exportPath = exportPath & FolderName

                        If export Then
                            ' The data report goes to the timestamped path built above.
                            GenerateAllDataResultReport(True, exportPath)


                            ' Marks reporting as running while the graded report is built in CSV
                            ' form.
                            _ReportingInProgress = True
                            Dim gradedReportObject As GradedReport = CType(ReportFactory.GetReportObject("GradedReport"), GradedReport)
                            gradedReportObject.ExportInCSVFormat = True
                            gradedReportObject.ExportPath = ReportName
                            gradedReportObject.CreateReport(CStr(PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value), PowerPointApplication.ActivePresentation.Name)
                            _ReportingInProgress = False

                        End If

                        ' Office versions 12.0 to 16.0 get a .pptx copy; any other version string
                        ' gets .ppt.
                        If officeVersion = "12.0" OrElse officeVersion = "14.0" OrElse officeVersion = "15.0" OrElse officeVersion = "16.0" Then
                            exportPath = exportPath & ".pptx"
                        Else
                            exportPath = exportPath & ".ppt"
                        End If

                        ' The copy is saved whenever this block runs, that is whenever save or
                        ' export is set, and the open presentation keeps its own name.
                        PowerPointApplication.ActivePresentation.SaveCopyAs(exportPath, PpSaveAsFileType.ppSaveAsDefault, MsoTriState.msoTriStateMixed)
                    Else
                        ' A folder that no longer exists is reported to the user instead of being
                        ' created.
                        Windows.Forms.MessageBox.Show(String.Format("Folder '{0}' does not exist.", exportPath), APPLICATION_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                    End If
                End If
            End If

            ' Closes the presentation and then kills the first process named "powerpnt".
            If close = True Then
                PowerPointApplication.ActivePresentation.Close()
                Dim runningProcess() As Process = System.Diagnostics.Process.GetProcessesByName("powerpnt")
                If runningProcess IsNot Nothing AndAlso runningProcess.Length > 0 Then
                    runningProcess(0).Kill()
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.ExportCSV - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.ExportCSV - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Decides whether a session save is worth doing: true for a presentation whose full name holds
    ''' a colon, and otherwise true only when the chain of data checks below finds content.
    ''' </summary>
    Private Function IsRecoveryRequired() As Boolean
        Dim value As Boolean = False
        Try
            Log.WriteMessage(" Connect.IsRecoveryRequired - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If Not PowerPointApplication.ActivePresentation.FullName.Contains(":") Then

                Dim presentationId As String = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString()

                ' Passes when the question table has rows or the answer list exists; the next
                ' level then needs answers or an existing response-slide list.
                If (GlobalDataSet.Tables(presentationId + "_QuestionDataTable").Rows.Count <> 0) OrElse lstAnswers Is Nothing = False Then
                    If lstAnswers.Count <> 0 OrElse lstResponseSlide Is Nothing = False Then
                        ' The last level passes on any response slides, team scores, team names,
                        ' slide settings or slide master rows, or on a slide count other than one.
                        If lstResponseSlide.Count <> 0 OrElse GlobalDataSet.Tables(presentationId + "_TeamScoreDataTable").Rows.Count <> 0 OrElse GlobalDataSet.Tables(presentationId + "_TeamNamesTable").Rows.Count <> 0 OrElse GlobalDataSet.Tables(presentationId + "_SlideSettingsDataTable").Rows.Count <> 0 OrElse PowerPointApplication.ActivePresentation.Slides.Count <> 1 OrElse GlobalDataSet.Tables(presentationId + "_SlideMasterDataTable").Rows.Count <> 0 Then
                            value = True
                        End If
                    End If
                End If

            Else
                ' A full name containing a colon, as in a drive path, is always treated as needing
                ' recovery.
                value = True
            End If
        Catch ex As Exception
            ' Any failure, such as a missing table or property, is logged and yields false.
            Log.WriteMessage(" Connect.IsRecoveryRequired - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.IsRecoveryRequired - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return value
    End Function

    ''' <summary>
    ''' Finds tagged slides that share a "SlideID" tag and shows their slide indexes in one warning.
    ''' </summary>
    Private Sub AlertForDuplicateSlideIDs()
        Dim slide As Slide = Nothing
        Dim ht As Hashtable = New Hashtable()
        Dim lstDuplciateIDs As List(Of String) = New List(Of String)

        Try


            Log.WriteMessage(" Connect.AlertForDuplicateSlideIDs - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            For Each slide In PowerPointApplication.ActivePresentation.Slides
                ' Slides with an empty "SlideName" tag are ignored.
                If (slide.Tags("SlideName") = "") Then
                    Continue For
                End If
                Dim strSlideId As String = slide.Tags("SlideID").ToString()
                Dim intSlideIndex As Integer = slide.SlideIndex
                Dim strSlideIndex As String = intSlideIndex.ToString()

                ' The table maps each ID to a comma list of indexes: slides 2 and 5 sharing one ID
                ' give "2,5", and the ID goes into the duplicate list.
                If ht.ContainsKey(strSlideId) Then
                    ht(strSlideId) = ht(strSlideId).ToString() & "," & strSlideIndex
                    lstDuplciateIDs.Add(strSlideId)
                Else
                    ht.Add(strSlideId, strSlideIndex)
                End If
            Next

            ' The message joins each duplicate's index list with commas; no message is shown when
            ' no ID repeats.
            If lstDuplciateIDs.Count > 0 Then
                Dim strFinalMsg As String = "Following slides have some inconsistencies." & ControlChars.CrLf
                For i As Integer = 0 To lstDuplciateIDs.Count - 1
                    Dim strSID As String = lstDuplciateIDs(i)
                    Dim strSIndexes As String = CStr(ht(strSID))

                    If i = 0 Then
                        strFinalMsg = strFinalMsg + strSIndexes
                    Else
                        strFinalMsg = strFinalMsg & "," & strSIndexes
                    End If
                Next
                strFinalMsg = strFinalMsg & "." + ControlChars.CrLf + ControlChars.CrLf & "Please clear responses and system will rectify these inconsistency problems." & ControlChars.CrLf & "If you don’t want to clear responses, then please delete and insert these slides again."
                Windows.Forms.MessageBox.Show(strFinalMsg, APPLICATION_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect. - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Releases the COM reference of the last slide visited.
            Common_Functions.ReleaseObject(slide)
            Log.WriteMessage(" Connect.AlertForDuplicateSlideIDs - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Warns about each "Q&amp;A_QSlide" slide that lacks the "Q&amp;A_questions" or
    ''' "Q&amp;A_answers" shape.
    ''' </summary>
    Private Sub AlertForWrongSlides()
        Log.WriteMessage(" Connect.AlertForWrongSlides - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Dim slide As Slide = Nothing

        Try

            For Each slide In PowerPointApplication.ActivePresentation.Slides
                ' The tag is compared ignoring case under the current culture.
                If (slide.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                    Try
                        ' Looking up a missing named shape throws, which is what detects a broken
                        ' slide; a missing questions shape lands in the outer catch.
                        Dim dummy = slide.Shapes("Q&A_questions")
                        Try
                            ' A missing answers shape lands in the inner catch; either way one
                            ' message is shown per broken slide and the loop goes on.
                            dummy = slide.Shapes("Q&A_answers")
                        Catch ex As Exception
                            Log.WriteMessage(" Connect.AlertForWrongSlides - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                            Windows.Forms.MessageBox.Show("Slide Number " & slide.SlideIndex.ToString() + " is not in correct format." & ControlChars.CrLf & "Please delete it and insert new slide.", APPLICATION_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                        End Try
                    Catch ex As Exception
                        Log.WriteMessage(" Connect.AlertForWrongSlides - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Windows.Forms.MessageBox.Show("Slide Number " & slide.SlideIndex.ToString() + " is not in correct format." & ControlChars.CrLf & "Please delete it and insert new slide.", APPLICATION_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                    End Try
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" Connect.AlertForWrongSlides - Exception3: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Failures outside the per-slide checks are logged and passed on to the caller.
            Throw ex
        Finally
            Common_Functions.ReleaseObject(slide)
            Log.WriteMessage(" Connect.AlertForWrongSlides - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub


#End Region

End Class
