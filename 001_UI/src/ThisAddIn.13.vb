' These add-in helpers work against the current slide and the active presentation. They check a
' countdown number typed into the slide's "CountDownClock" group and store it as a slide tag,
' resetting the indicator when the input is bad. They resolve the control-bar setting from the
' presentation's tables in GlobalDataSet, read PowerPoint's auto-recovery values from the
' registry, build the all-data results report, and load the logging level from an encoded settings
' file. They also start an update dialog on its own thread. Every log call passes the eventLogging
' value that GetEventLoggingType sets, and most methods log their exceptions and swallow them.
Imports Microsoft.Office.Tools

Partial Public Class ThisAddIn

    ''' <summary>
    ''' Reads the countdown text from the second item of the "CountDownClock" group (Office
    ''' collections are 1-based). A blank value only shows a message and returns, without resetting.
    ''' Non-numeric text makes CInt throw, which lands in the inner catch. A number outside 1–1000
    ''' shows the range message and resets the clock. For example "25" is stored as tag "25", "0"
    ''' gets the range message, and "abc" reaches the inner catch.
    ''' </summary>
    Private Sub CheckAndSetCountDownValue()
        Try
            Log.WriteMessage(" Connect.CheckAndSetCountDownValue - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' If the slide has no shape named "CountDownClock", the indexer throws here and only
            ' the outermost catch logs it, with no message to the user.
            Dim CountDownValue As String = PowerPointCurrentSlideObject.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text
            If (String.IsNullOrEmpty(Trim(CountDownValue))) Then
                MessageBox.Show(My.Resources.BlankCountDownValueMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Log.WriteMessage(" Connect.CheckAndSetCountDownValue - End in While: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                Return
            End If
            Try
                ' CInt rounds fractional text to even, so "12.5" becomes 12 and "12.6" becomes 13
                ' and both pass. Text that cannot be converted throws InvalidCastException, which
                ' the ex2 handler catches.
                Dim numberCountDownValue = CInt(CountDownValue)
                ' The accepted range is 1 to 1000, with both ends included.
                If numberCountDownValue > 1000 OrElse numberCountDownValue < 1 Then
                    MessageBox.Show(My.Resources.CountDownRangeMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    CountDownValue = ""
                    ' resetCountDown sends its own Esc on both of its paths, so an Esc key is sent
                    ' again right after it here.
                    resetCountDown()
                    SendKeys.Send("{Esc}")
                    Return
                Else
                    Try
                        If Not PowerPointCurrentSlideObject.Shapes("CountDownClock") Is Nothing Then
                            ' The validated number, not the raw text, is written as the slide tag,
                            ' so surrounding spaces or fractions are normalised away.
                            PowerPointCurrentSlideObject.Tags.Add("CountDownValue", numberCountDownValue.ToString())
                        End If
                    Catch ex As System.Exception
                        Log.WriteMessage(" Connect.CheckAndSetCountDownValue - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                    End Try
                End If
            Catch ex2 As System.Exception
                ' This handler catches conversion failures and also any exception from the range
                ' branch, including one thrown inside resetCountDown.
                Log.WriteMessage(" Connect.CheckAndSetCountDownValue - Exception1: " + ex2.Message + "    Details: " + ex2.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                MessageBox.Show("Please enter a numeric value between 1 to 1000 for the count down", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                resetCountDown()
                SendKeys.Send("{Esc}")
            End Try
        Catch Ex As System.Exception
            Log.WriteMessage(" Connect.CheckAndSetCountDownValue - Exception2: " + Ex.Message + "    Details: " + Ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.CheckAndSetCountDownValue - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Fetches a fresh indicator object, resets its time for the current slide, shows the indicator
    ''' and releases the object. Each call therefore starts from a newly obtained indicator. Esc is
    ''' sent whether or not the reset succeeds.
    ''' </summary>
    Private Sub resetCountDown()
        Try
            Log.WriteMessage(" Connect.resetCountDown - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            CountDownIndicatorObject = GetCountDownClockIndicatorObject()
            CountDownIndicatorObject.ResetCountDownTime(PowerPointCurrentSlideObject)
            CountDownClockIndicator.DisplayCountDownIndicator(PowerPointCurrentSlideObject, Microsoft.Office.Core.MsoTriState.msoTrue)
            ReleaseObject(CountDownIndicatorObject)
            SendKeys.Send("{Esc}")
        Catch Ex As System.Exception
            Log.WriteMessage(" Connect.resetCountDown - Exception: " + Ex.Message + "    Details: " + Ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            SendKeys.Send("{Esc}")
        End Try
        Log.WriteMessage(" Connect.resetCountDown - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' This method will check the control bar settings
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckControlBarSettings()
        ' Resolution order is: the slide-level "showControlBar" row for this slide first, then the
        ' first row's ShowControlBar column of the presentation settings table.
        ' _defaultControlBarSetting is not cleared first, so it keeps its previous value when
        ' neither table supplies one.
        Try
            Log.WriteMessage(" Connect.CheckControlBarSettings - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Dim PresentationSettingsTableName As String = String.Empty
            Dim QuestionsTableName As String = String.Empty
            Dim Filter As String = String.Empty
            Dim SlideID As String = PowerPointCurrentSlideObject.Tags("SlideID")
            Dim drowResult As DataRow = Nothing
            ' For a slide tagged "S7" the slide query becomes "slideID='S7' and
            ' SettingName='showControlBar'".
            Filter = String.Format("slideID='{0}'", SlideID)
            ' Both table names come from the PresentationID property, so "P12" gives
            ' "P12_PresentationSettingsDataTable" and "P12_SlideSettingsDataTable". Looking up a
            ' missing name in a DataTableCollection returns Nothing, which the Is Nothing checks
            ' below rely on.
            PresentationSettingsTableName = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            QuestionsTableName = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            If (Not GlobalDataSet.Tables(QuestionsTableName) Is Nothing) Then
                ' The same Select runs twice, once to test for a match and once to take its first
                ' row. When several rows match, only the first is used.
                If (GlobalDataSet.Tables(QuestionsTableName).Select(Filter & " and SettingName='showControlBar'").Length > 0) Then
                    drowResult = GlobalDataSet.Tables(QuestionsTableName).Select(Filter & " and SettingName='showControlBar'")(0)
                    _defaultControlBarSetting = drowResult.Item("SettingValue")
                ElseIf Not GlobalDataSet.Tables(PresentationSettingsTableName) Is Nothing Then
                    ' Rows.Count is converted to Boolean, so any non-zero count is True and the
                    ' first row is read.
                    If GlobalDataSet.Tables(PresentationSettingsTableName).Rows.Count Then
                        _defaultControlBarSetting = GlobalDataSet.Tables(PresentationSettingsTableName).Rows(0).Item("ShowControlBar")
                    End If
                End If
                ' This covers the case where the slide row exists but holds an empty value: the
                ' presentation-level setting is used instead.
                If String.IsNullOrEmpty(_defaultControlBarSetting) AndAlso Not GlobalDataSet.Tables(PresentationSettingsTableName) Is Nothing Then
                    If GlobalDataSet.Tables(PresentationSettingsTableName).Rows.Count Then
                        _defaultControlBarSetting = GlobalDataSet.Tables(PresentationSettingsTableName).Rows(0).Item("ShowControlBar")
                    End If
                End If
            Else
                If Not GlobalDataSet.Tables(PresentationSettingsTableName) Is Nothing Then
                    If GlobalDataSet.Tables(PresentationSettingsTableName).Rows.Count Then
                        _defaultControlBarSetting = GlobalDataSet.Tables(PresentationSettingsTableName).Rows(0).Item("ShowControlBar")
                    End If
                End If
            End If
        Catch Ex As System.Exception
            Log.WriteMessage(" Connect.CheckControlBarSettings - Exception: " + Ex.Message + "    Details: " + Ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.CheckControlBarSettings - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This method returns the minutes to save auto-recovery files that set in power-point
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetPowerPointAutoRecoveryInterval() As Integer
        ' Returns 0 when the value is missing or anything fails. That includes the key not
        ' existing, since OpenSubKey then returns Nothing and the GetValue call throws into the
        ' catch.
        Dim RecoveryInterval As Integer = 0
        Try
            Log.WriteMessage(" Connect.GetPowerPointAutoRecoveryInterval - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The key is opened with write access requested even though it is only read, so a key
            ' that can be read but not written also ends in the catch and a result of 0.
            Dim RegKeyObj = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & officeVersion & "\PowerPoint\Options", True)
            If Not RegKeyObj.GetValue("FrequencyToSaveAutoRecoveryInfo") Is Nothing Then
                ' The stored value is converted through its text form, so a DWORD of 10 returns
                ' 10.
                RecoveryInterval = CInt(RegKeyObj.GetValue("FrequencyToSaveAutoRecoveryInfo").ToString)
            End If
        Catch ex As System.Exception
            Log.WriteMessage(" Connect.GetPowerPointAutoRecoveryInterval - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.GetPowerPointAutoRecoveryInterval - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return RecoveryInterval
    End Function

    ''' <summary>
    ''' This method returns whether PowerPoint auto recovery feature is enable
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsPowerPointAutoRecoveryEnabled() As Boolean
        ' The function's own name serves as the result variable, defaulting to False on every
        ' failure path.
        IsPowerPointAutoRecoveryEnabled = False
        Try
            Log.WriteMessage(" Connect.IsPowerPointAutoRecoveryEnabled - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Dim RegKeyObj = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & officeVersion & "\PowerPoint\Options", True)
            If Not RegKeyObj.GetValue("SaveAutoRecoveryInfo") Is Nothing Then
                ' CBool maps a stored 0 to False and any non-zero value to True.
                IsPowerPointAutoRecoveryEnabled = CBool(RegKeyObj.GetValue("SaveAutoRecoveryInfo"))
            End If
        Catch ex As System.Exception
            Log.WriteMessage(" Connect.IsPowerPointAutoRecoveryEnabled - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.IsPowerPointAutoRecoveryEnabled - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return IsPowerPointAutoRecoveryEnabled
    End Function

    ''' <summary>
    ''' This method is to generate  answer-grid report which will display a grid containing vote information of participants for each slide.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GenerateAllDataResultReport(ByVal exportInCSVFormat As Boolean, ByVal exportPath As String)
        Try
            Log.WriteMessage(" Connect.GenerateAllDataResultReport - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Without an open presentation nothing is generated and no error is raised.
            If PowerPointWrapper.IsPresentationExist Then
                _ReportingInProgress = True
                ' The factory returns a general object that is cast to the concrete report type. A
                ' factory result of another type would throw InvalidCastException, which is logged
                ' and passed on.
                Dim report As AllDataResultsReport = DirectCast(ReportFactory.GetReportObject("AllDataResultsReport"), AllDataResultsReport)
                report.ExportInCSVFormat = exportInCSVFormat
                report.ExportPath = exportPath
                report.CreateReport(PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value, PowerPointApplication.ActivePresentation.Name)
                _ReportingInProgress = False
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.GenerateAllDataResultReport - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            ' Unlike the other helpers, this method hands the failure back to its caller after
            ' logging. The Finally block still releases _progressObject on both paths.
            Throw ex
        Finally
            ReleaseObject(_progressObject)
        End Try
        Log.WriteMessage(" Connect.GenerateAllDataResultReport - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Reads Settings2.mer, passes its text through EncryptDecryptString, parses the result as XML
    ''' and maps the EventViewerLogging node. "Errors and Information" becomes "EventLogging",
    ''' "Enhanced" stays "Enhanced", and any other text is used as is. A missing file, unparsable
    ''' content or a missing node all fall back to "Enhanced".
    ''' </summary>
    Private Sub GetEventLoggingType()
        Dim XMLDocObj As New System.Xml.XmlDocument
        Dim xmlpath As String = "/Settings/"
        Dim SettingsContent As String = String.Empty
        Dim SettingsPath As String = Nothing
        SettingsPath = SettingsFilesPathString & "\Settings2.mer"
        Try
            ' This start message is logged with whatever eventLogging held before this method sets
            ' it.
            Log.WriteMessage(" Connect.GetEventLoggingType - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            _publicFunctionsObject = New PublicFunctions()
            SettingsContent = System.IO.File.ReadAllText(SettingsPath)
            SettingsContent = _publicFunctionsObject.EncryptDecryptString(SettingsContent, "ENCRYPTION_KEY_PLACEHOLDER")
            XMLDocObj.LoadXml(SettingsContent)
            ' SelectSingleNode returns Nothing for a missing node, so reading InnerText throws and
            ' the catch applies the "Enhanced" default.
            If XMLDocObj.SelectSingleNode(xmlpath & "EventViewerLogging").InnerText = "Errors and Information" Then
                eventLogging = "EventLogging"
            ElseIf XMLDocObj.SelectSingleNode(xmlpath & "EventViewerLogging").InnerText = "Enhanced" Then
                eventLogging = "Enhanced"
            Else
                eventLogging = XMLDocObj.SelectSingleNode(xmlpath & "EventViewerLogging").InnerText
            End If
        Catch ex As System.Exception
            Log.WriteMessage(" Connect.GetEventLoggingType - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            eventLogging = "Enhanced"
        End Try
        Log.WriteMessage(" Connect.GetEventLoggingType - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Checks the Windows admin role and makes sure no update thread is running, then creates a new
    ''' thread. With isAutoUpdate the checks run silently and only log. Otherwise the user is told
    ''' why the update cannot run. The thread starts only after every check passes; an unstarted
    ''' thread left in the field is not alive, so the next call is not blocked.
    ''' </summary>
    Public Sub AutoUpdate(ByVal isAutoUpdate As Boolean)
        Try
            Log.WriteMessage(" Connect.AutoUpdate - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Dim Identity As System.Security.Principal.WindowsIdentity
            Dim Principal As System.Security.Principal.WindowsPrincipal
            Dim blnAdmin As Boolean

            Identity = System.Security.Principal.WindowsIdentity.GetCurrent()
            Principal = New System.Security.Principal.WindowsPrincipal(Identity)
            blnAdmin = Principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)

            ' This keeps to one update dialog at a time: while the previous thread is still
            ' showing its dialog, the call returns immediately.
            If (Not threadAutoUpdate Is Nothing) Then
                If (threadAutoUpdate.IsAlive) Then
                    Exit Sub
                End If
            End If
            threadAutoUpdate = New System.Threading.Thread(AddressOf AutoUpdateThread)
            ' The thread hosts a Windows Forms dialog, and Windows Forms UI threads are expected
            ' to run in a single-threaded apartment. The apartment must be set before Start.
            threadAutoUpdate.SetApartmentState(System.Threading.ApartmentState.STA)
            If (isAutoUpdate) Then
                ' The automatic path requires both the registry check and update availability
                ' before the permission checks are reached.
                If (Common_Functions.CheckRegistryForUpdate()) Then
                    If (Common_Functions.IsUpdateAvailable(isAutoUpdate)) Then
                        ' Exits when the user is not an administrator or lacks registry
                        ' permission. AndAlso means HasRegistryPermissions is only queried for
                        ' administrators.
                        If (Not (blnAdmin AndAlso Common_Functions.HasRegistryPermissions("UpdateDate"))) Then
                            Log.WriteMessage(" Connect.AutoUpdate - Auto update process did not started: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                            Exit Sub
                        End If
                        threadAutoUpdate.Start()
                    End If
                End If

            Else
                ' The manual path skips CheckRegistryForUpdate and goes straight to the
                ' availability check.
                If (Common_Functions.IsUpdateAvailable(isAutoUpdate)) Then
                    If Not blnAdmin Then
                        MsgBox("EZ-VOTE update process require an administrator account.")
                        Exit Sub
                    End If
                    If Not Common_Functions.HasRegistryPermissions("UpdateDate") Then
                        MsgBox("Current user do not have permissions to update registry, Please contact your system administrator for further details.")
                        Exit Sub
                    End If
                    threadAutoUpdate.Start()
                End If
            End If

        Catch ex As System.Exception
            Log.WriteMessage(" Connect.AutoUpdate - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.AutoUpdate - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Runs on threadAutoUpdate and shows the update form modally with a Nothing owner, blocking
    ''' this thread until the form closes. That is why the thread stays alive for the IsAlive guard
    ''' in AutoUpdate. Only ThreadAbortException is caught; it is raised again at the end of the
    ''' catch, so the closing log line is skipped on an abort.
    ''' </summary>
    Public Sub AutoUpdateThread()
        Try
            Log.WriteMessage(" Connect.AutoUpdateThread - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Dim hwnd As NativeWindow = Nothing
            Dim AutoUpdate As New AutoUpdate
            AutoUpdate.ShowDialog(hwnd)
        Catch ex As Threading.ThreadAbortException
            Log.WriteMessage(" Connect.AutoUpdateThread - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.AutoUpdateThread - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

    End Sub

End Class
