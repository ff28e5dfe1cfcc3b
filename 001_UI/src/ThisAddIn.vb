' Runs when PowerPoint loads the add-in and prepares everything the add-in needs before the user
' works. It creates folders, hands the PowerPoint application to the shared wrapper, and builds
' the shared controller and crash-recovery agent once. It shows a splash screen when PowerPoint
' was started with "/n", then sets up paths, logging, the charts manager, the data tables, the
' auto-save folder and the base manager. It then gives the active presentation a stored ID and
' builds its data tables, and finally logs platform details and reads the settings file. Each
' stage sits in its own Try, so a failure is logged and later stages still run.
Option Strict Off
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO
Imports Microsoft.Office.Interop.PowerPoint
Imports UI.PowerPointWrapper
Imports System.Diagnostics
Imports log4net
Imports UI.TalronoEnum
Imports UI.ChartsManager
Imports log4net.Appender
Imports log4net.Config
Imports System.Reflection
Imports System.Net.NetworkInformation
Imports DraneTo
Imports System.Drawing.Printing


<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)>
<Global.System.Security.Permissions.PermissionSet(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
    Inherits Global.Microsoft.Office.Tools.AddInBase

    '''<summary>Function Implemented for the Start up event of the Connect Add-In for PowerPoint.</summary>
    '''<returns>Nothing.</returns>
    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        ' The start entry is logged before any other work, so a log that lacks it shows the
        ' handler never ran.
        Log.WriteMessage(" Connect.ThisAddIn_Startup - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        ' The whole process command line is captured now and trimmed later. The "/n" checks in the
        ' splash stage and at the end of the charts stage both read this value.
        Dim cmdLine As String = Environment.CommandLine
        Dim genralLogPath As String = String.Empty
        '## Check if folder exists:- Shared
        Try
            ' Directory.CreateDirectory also creates any missing parent folders. Both folders
            ' share one Try, so if the first creation throws, the second is skipped.
            Dim talronoPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Talrono"

            If (Not Directory.Exists(talronoPath)) Then
                Directory.CreateDirectory(talronoPath)
            End If

            If (Not Directory.Exists(Constants.MRD_FILES)) Then
                Directory.CreateDirectory(Constants.MRD_FILES)
            End If

        Catch ex As Exception
            Log.WriteMessage("Connect.ThisAddIn_Startup - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Try
            Try
                'Initialize PowerPoint Objects
                PowerPointApplication = Me.Application
                ' The add-in's Application is stored in the field and passed to the wrapper before
                ' anything else reads the PowerPoint version or presentations.
                SetPowerPointApplication(PowerPointApplication)
                officeVersion = GetOfficeVersion()

                genralLogPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Talrono\Log\"
                ' When SupportPathString holds a "file:\" URI prefix, that value replaces the
                ' Documents-based default. The prefix is stripped so the value works as a plain
                ' folder path.
                If SupportPathString.StartsWith("file:\") Then
                    genralLogPath = SupportPathString.Replace("file:\", "")
                End If

                ' The shared controller is built only when none exists yet. This keeps the
                ' recovery agent and its crash handler from being created or attached a second
                ' time.
                If UI.Common_Functions.BaseControllerObject Is Nothing Then
                    UI.Common_Functions.BaseControllerObject = New BaseControllerSimple
                    UI.Common_Functions.APIRecoveryAgentObj = New TalronoAPI_RecoveryAgent(BaseControllerObject)
                    ' The crash handler is attached once here. OnAPICrashedHandler removes it
                    ' again the first time it fires.
                    AddHandler APIRecoveryAgentObj.OnTalronoAPICrashed, AddressOf OnAPICrashedHandler
                    Try
                        ' The license folder and the log directory are set, and the app IDs are
                        ' registered, before UpdateAppVersion is called.
                        Dim licenseFolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Talrono\Common\"
                        UI.Common_Functions.BaseControllerObject.LicenseFolderPath = licenseFolderPath
                        ConfigSimple.LogDirectoryPath = genralLogPath
                        UI.Common_Functions.BaseControllerObject.SetAppID(New Integer() {Constants.EZVOTE_ELECTIONS_APPID, Constants.EZVOTE_PRO_APPID, Constants.EZVOTE_ESSENTIAL_APPID})
                        UpdateAppVersion()
                        ' Only an election license changes the resource-name prefix, to
                        ' "EzELECTION_". Any other version keeps the existing prefix.
                        If appVersion = VersionType.ElectionLicense Then
                            Constants.ezElection_ResourceName_Prefix = "EzELECTION_"
                        End If
                    Catch ex As Exception
                        Log.WriteMessage("Connect.ThisAddIn_Startup - Startup1 - Exception: " & ex.Message & "  Details: " & ex.StackTrace, 0, Target.Text.ToString, eventLogging)
                    End Try
                End If
                ' Only the text from the last double quote onward is kept, which drops the quoted
                ' executable path. For example, a quoted PowerPoint executable path followed by "
                ' /N" leaves "\" /N". If the command line has no quote, LastIndexOf gives -1 and
                ' Substring throws. The Catch below then logs it and the splash screen is skipped.
                cmdLine = cmdLine.Substring(cmdLine.LastIndexOf(""""))
                cmdLine = cmdLine.ToLower
                ' The text is lowercased first, so "/N" and "/n" both match. Because the test is a
                ' substring check, any option that begins with "/n" also sets the flag.
                If cmdLine.Contains("/n") Then
                    ShowRibbonControls = True
                End If

                If ShowRibbonControls Then
                    _splashScreenObject = New QASplashScreen
                    SetSplashScreen(_splashScreenObject)

                    ' The form is centred on the screen. For example, a screen 1080 high and a
                    ' form 300 high give 540 - 150 = 390 for Top. Width works the same way.
                    _splashScreenObject.Top = CInt(My.Computer.Screen.Bounds.Height / 2 - _splashScreenObject.Height / 2)
                    _splashScreenObject.Left = CInt(My.Computer.Screen.Bounds.Width / 2 - _splashScreenObject.Width / 2)
                    ' TopMost is set only when the detected version string is exactly "14.0".
                    If officeVersion = "14.0" Then
                        _splashScreenObject.TopMost = True
                    End If
                    _splashScreenObject.Show()
                    ' DoEvents lets the splash screen paint now. Otherwise it stays blank, because
                    ' the initialization below keeps the UI thread busy.
                    System.Windows.Forms.Application.DoEvents()
                End If
            Catch ex As Exception
                Log.WriteMessage(" Connect.ThisAddIn_Startup2 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            End Try

            Try
                'Initialize different paths in the Application.
                InitializePaths()
                'Check Whether the Base Serial is Valid or Not
                validBaseSerialList = Common_Functions.GetValidBaseSerialList
            Catch ex As Exception
                Log.WriteMessage("Connect.ThisAddIn_Startup - Startup3 - Exception: " & ex.Message & "  Details: " & ex.StackTrace, 0, Target.Text.ToString, eventLogging)
            End Try

            Try
                GetEventLoggingType()
                ' CodeBase is a URI; its local path's folder, with "\" separators (also under
                ' Mono), is like "C:\A\B". Remove drops the last segment,
                ' giving "C:\A". The result is the parent of the assembly's folder, not the folder
                ' itself.
                SupportPathString = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase).LocalPath).Replace("/", "\")

                If SupportPathString.StartsWith("file:\") Then
                    SupportPathString = SupportPathString.Replace("file:\", "")
                End If
                ' If the path has no backslash, LastIndexOf returns -1 and Remove throws. The
                ' Catch of this stage then logs the error, and GF_LOGFILE is left unset.
                SupportPathString = SupportPathString.Remove(SupportPathString.LastIndexOf("\"))

                ' The month and day are not zero-padded, so month 3 and day 9 appear as "3-9", not
                ' "03-09". A new file name is used each day.
                GF_LOGFILE = genralLogPath & "\EzVote\" & "EZVOTELog_" & Date.Now.Year.ToString & "-" & Date.Now.Month.ToString & "-" & Date.Now.Day.ToString & ".txt"

                ' Both checks run one after the other. If the file is missing, the first message
                ' is written. The separator line is then written only if the file exists at the
                ' moment of the second check.
                If File.Exists(GF_LOGFILE) = False Then
                    Log.WriteMessage("Connect.ThisAddIn_Startup - EZ-VOTE Log file is created successfully at: " & Date.Now, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End If

                If File.Exists(GF_LOGFILE) Then
                    Log.WriteMessage("         !!! ___________________  NewLoggingStart  _______________ !!!", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                End If

            Catch ex As Exception
                Log.WriteMessage("Connect.ThisAddIn_Startup4 - OnConnection - Exception: " & ex.Message & "  Details: " & ex.StackTrace, LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
            End Try

            Log.WriteMessage("Connect.ThisAddIn_Startup - Enter OnConnection", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            Try
                ' The charts manager is fetched here, and fetched again in OnNewPresentation once
                ' a presentation's data tables exist.
                _chartsManagerObject = GetChartsManagerObject()

                'Initialise the DataTable Object.
                CreateDataTableObject = New CreateDataTable
                Try
                    'Change Main Form Object Helper.
                    _publicFunctionsUpdateAutoSavingObject = New PublicFunctions
                    'CHECK WHETHER THE FILES FOLDER IS THERE
                    _FilesSavePath = SupportPathString & "\AutoSaveAndRecovery\"
                    If Not Directory.Exists(_FilesSavePath) Then
                        Directory.CreateDirectory(_FilesSavePath)
                    End If
                Catch ex As Exception
                    Log.WriteMessage(" Connect.ThisAddIn_Startup5 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try

                Try
                    'Initialise the Base Manager Object to Connect with the devices.
                    If (Common_Functions.baseManagerObj Is Nothing) Then
                        ' The base manager is created only once. Its grids are set up before
                        ' AutoConnect is called, in that order.
                        Common_Functions.baseManagerObj = New BaseManager
                        Common_Functions.baseManagerObj.IntialiseDataGrids()
                        Common_Functions.baseManagerObj.AutoConnect()
                    End If
                Catch ex As Exception
                    Log.WriteMessage(" Connect.ThisAddIn_Startup6 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try

                Try

                    If cmdLine.Contains("/n") = True Then
                    End If

                Catch ex As Exception
                    Log.WriteMessage(" Connect.ThisAddIn_Startup7 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try

                Log.WriteMessage("Connect.ThisAddIn_Startup - Exit OnConnection", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Catch ex As Exception
                Log.WriteMessage("Connect.ThisAddIn_Startup8 - OnConnection - Exception: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Finally
                Try
                    ' This Finally block closes the splash screen whether initialization succeeded
                    ' or threw. A failure while closing is logged and does not stop startup.
                    If _splashScreenObject IsNot Nothing Then : _splashScreenObject.Close() : End If
                Catch ex As Exception
                    Log.WriteMessage(" Connect.ThisAddIn_Startup9 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try
            End Try


            Try
                ' The presentation setup runs after the splash screen is closed, and its failures
                ' are logged separately.
                OnNewPresentation()
            Catch ex As Exception
                Log.WriteMessage(" Connect.ThisAddIn_Startup10 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            End Try
        Catch ex As Exception
            Log.WriteMessage(" Connect.ThisAddIn_Startup11 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Only an exception that escapes every inner Catch reaches this point, and it is the
            ' only startup error shown to the user.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Platform logging and the settings update run even if the outer Try failed. This
            ' means isShadowCopyAllowed is always evaluated during startup.
            Common_Functions.LogPlatformSpecification()
            UpdateSettingsFile()
        End Try

        Log.WriteMessage(" Connect.ThisAddIn_Startup - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Executes when API was crashed
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OnAPICrashedHandler()
        Try
            Log.WriteMessage(" Connect.OnAPICrashedHandler - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The handler detaches itself first, so further crash events do not raise the prompt
            ' again. Startup does not attach it again while the shared controller exists.
            RemoveHandler Common_Functions.APIRecoveryAgentObj.OnTalronoAPICrashed, AddressOf OnAPICrashedHandler
            ' The Critical style with no button flag shows only an OK button. The Recover API
            ' button is enabled when the user confirms with it.
            If MsgBox("Something went wrong with Keypads Communication Mechanism! Go to Base Manager, click on Recover API?", MsgBoxStyle.Critical, APPLICATION_NAME) = MsgBoxResult.Ok Then
                Common_Functions.baseManagerObj.btnRecoverAPI.Enabled = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.OnAPICrashedHandler - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" Connect.OnAPICrashedHandler - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the settings file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateSettingsFile()
        Log.WriteMessage(" Connect.UpdateSettingsFile - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Dim updateManagerObj As SettingsFileUpdateManager = Nothing
        Try

            updateManagerObj = New SettingsFileUpdateManager()
            'Read the file
            Dim xmlDoc As XmlDocument = updateManagerObj.ReadSettingsFileContent()
            'Update the file for visibility of clock during insert interval
            updateManagerObj.UpdateClockCounterAutoInsrt(xmlDoc)
            ' If the settings file has no SaveResultsToCloud node, SelectSingleNode returns
            ' Nothing. Reading InnerText then throws, which is logged, and isShadowCopyAllowed
            ' stays unchanged.
            Dim isShadowCopyOptionEnabled = xmlDoc.SelectSingleNode("/Settings/SaveResultsToCloud").InnerText
            ' Any value other than "Off", ignoring case and including an empty string, enables
            ' shadow copies. This method never sets the flag back to False.
            If (Not (isShadowCopyOptionEnabled.Equals("Off", StringComparison.CurrentCultureIgnoreCase))) Then
                isShadowCopyAllowed = True
            End If

        Catch ex As Exception
            Log.WriteMessage(" In Connect.UpdateSettingsFile - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString, LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' The update manager is released in Finally, so this also happens when reading or
            ' updating the file throws.
            ReleaseObject(updateManagerObj)
        End Try
        Log.WriteMessage(" Connect.UpdateSettingsFile - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#Region "UserDefined Functions"

    ''' <summary>
    ''' Makes sure the active presentation carries a "PresentationID" custom property, then builds
    ''' the per-presentation data tables under that ID and refreshes the charts, response grid and
    ''' response counter objects.
    ''' </summary>
    Private Sub OnNewPresentation()

        Log.WriteMessage(" ^^^^^^^^^^^  Connect.OnNewPresentation - Start: ^^^^^^^^^^^^", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Dim presentation As Presentation
        Try
            ' ActivePresentation throws when no presentation is open. The method then logs the
            ' error and returns without creating any IDs or tables.
            presentation = PowerPointApplication.ActivePresentation
        Catch ex As Exception
            Log.WriteMessage(" Connect.OnNewPresentation1 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Exit Sub
        End Try

        Try
            'Read Presentation Id.
            Dim pres As String = String.Empty

            Try
                ' A missing property makes the indexer throw. The error is logged, pres stays
                ' empty, and a new ID is created below.
                pres = presentation.CustomDocumentProperties("PresentationID").value
            Catch ex As Exception
                Log.WriteMessage(" Connect.OnNewPresentation2 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            End Try

            If String.IsNullOrEmpty(pres) Then
                Dim newPres As Guid = Guid.NewGuid
                ' The 36-character GUID text with four dashes becomes 32 hex characters. This
                ' value is stored as a string property that is not linked to content.
                pres = Replace(newPres.ToString, "-", "")
                presentation.CustomDocumentProperties.Add("PresentationID", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, pres)
            End If


            'Initialise the DataTable Object.
            If CreateDataTableObject Is Nothing Then
                ' The data-table object normally exists from startup. It is recreated here only if
                ' that stage failed before creating it.
                CreateDataTableObject = New CreateDataTable()
            End If

            ' The ID is read back from the document property, so the tables are keyed by the
            ' stored value, whether it is new or already existed.
            CreateDataTableObject.CreateDataTables(presentation.CustomDocumentProperties("PresentationID").value)

            _chartsManagerObject = GetChartsManagerObject()
            ResponseGridObject = GetResponseGridObject()
            ResponseCounterObject = GetResponseCounterObject()

        Catch ex As Exception
            Log.WriteMessage(" Connect.OnNewPresentation3 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Connect.OnNewPresentation - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

#End Region

End Class
