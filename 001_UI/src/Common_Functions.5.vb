' Configures the add-in's ribbon for the licensed edition and runs its network checks: looking up
' a support link, testing name resolution and checking a remote file for a newer version.
' VersionDiscrimination walks every ribbon group and control once and records the edition name in
' the shared APPLICATION_NAME. IsUpdateAvailable downloads a version file, stores its second line
' in the shared _downloadFilePath, and passes the first line to isGreaterVersion. isGreaterVersion
' compares that line part by part with GetApplicationVersion, using isInteger to check each part.
' GetURLForBaseButton builds its address from GetFileNameForConnectivityIndicator.
' CheckRegistryForUpdate resets the stored update date through PostponedUpdate when the date is
' missing or malformed.
Imports System.IO
Imports System.Net
Imports System.ComponentModel
Imports System.Management
Imports System.Text.RegularExpressions
Imports System.Data.OleDb
Imports System.Security.Cryptography

Partial Module Common_Functions

    ''' <summary>
    ''' Verifies what type of license is being used
    ''' </summary> 
    ''' <remarks></remarks>
    Public Sub VersionDiscrimination(ByRef TabGFNew As Microsoft.Office.Tools.Ribbon.RibbonTab)
        ' Filled by LoadLiteVersionList with the control names that stay usable in the Essential
        ' edition; only the Essential branch reads it.
        Dim arrAvailableButtons As New ArrayList
        Dim logType As TalronoEnum.LogType
        Dim logTarget As TalronoEnum.Target

        Try

            ' Every exception inside the Try ends up in the single catch below, so a failure part
            ' way through leaves the remaining groups and controls exactly as they were.
            Log.WriteMessage(" Common Functions.VersionDiscrimination - Start: ", logType.Information.ToString, logTarget.Text.ToString, eventLogging)
            ' The list is loaded before the edition is known, so it is built even when the
            ' Election or Pro branch ignores it.
            LoadLiteVersionList(arrAvailableButtons)
            'EVES-1097
            If appVersion = VersionType.ElectionLicense Then

                'this is the Electionlicense
                APPLICATION_NAME = "EZ-ELECTIONS"
                ' Election branch: the load group is hidden, and every other group is relabelled
                ' with the shared application name.
                For Each curGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup In TabGFNew.Groups
                    'Enable the respective controls for LITE group
                    If curGroup.Name = "grpLoad" Then
                        curGroup.Visible = False
                        ' The hidden load group is still passed on so that its version label is
                        ' set, even though the group is not shown.
                        SetGRPLoadVersionLabel(curGroup)
                    Else
                        ' APPLICATION_NAME was assigned just above, so the group label and the
                        ' About label further down show the same edition name.
                        curGroup.Label = APPLICATION_NAME
                        ' Matching is by substring and the "btn" test comes first, so a control
                        ' whose name contains both "btn" and "menu" is handled as a button.
                        For Each singleControl As Microsoft.Office.Tools.Ribbon.RibbonControl In curGroup.Items
                            'Enável o/s respectivo/s botão/ões
                            If singleControl.Name.Contains("btn") Then

                                ' Split buttons get a screen tip for themselves and for each plain
                                ' button inside them; items of other types are skipped.
                                If TypeOf singleControl Is Microsoft.Office.Tools.Ribbon.RibbonSplitButton Then
                                    SetRibbonSplitButtonScreenTip(singleControl)
                                    For Each subControl As Microsoft.Office.Tools.Ribbon.RibbonControl In CType(singleControl, Microsoft.Office.Tools.Ribbon.RibbonSplitButton).Items
                                        If TypeOf subControl Is Microsoft.Office.Tools.Ribbon.RibbonButton Then
                                            SetRibbonButtonScreenTip(subControl)
                                            ' The elections slide item is the one item in the
                                            ' Election edition that is explicitly made visible.
                                            If subControl.Name = "btnElectionsSlide" Then
                                                subControl.Visible = True
                                            End If

                                        End If
                                    Next
                                Else
                                    SetRibbonButtonScreenTip(singleControl)

                                End If
                            ElseIf singleControl.Name.Contains("menu") Then

                                ' A "menu" control may be either a split button or a menu, and
                                ' each kind is cast to its own type before its items are walked.
                                If TypeOf singleControl Is Microsoft.Office.Tools.Ribbon.RibbonSplitButton Then
                                    SetRibbonSplitButtonScreenTip(singleControl)
                                    For Each subControl As Microsoft.Office.Tools.Ribbon.RibbonControl In CType(singleControl, Microsoft.Office.Tools.Ribbon.RibbonSplitButton).Items
                                        If TypeOf subControl Is Microsoft.Office.Tools.Ribbon.RibbonButton Then
                                            SetRibbonButtonScreenTip(subControl)
                                        End If
                                    Next



                                ElseIf TypeOf singleControl Is Microsoft.Office.Tools.Ribbon.RibbonMenu Then
                                    setRibbonMenuScreenTip(singleControl)
                                    For Each subControl As Microsoft.Office.Tools.Ribbon.RibbonControl In CType(singleControl, Microsoft.Office.Tools.Ribbon.RibbonMenu).Items
                                        If TypeOf subControl Is Microsoft.Office.Tools.Ribbon.RibbonButton Then
                                            SetRibbonButtonScreenTip(subControl)
                                            If subControl.Name = "btnAboutGF" Then
                                                ' The About entry's caption is rebuilt from
                                                ' APPLICATION_NAME, so it follows whichever edition
                                                ' name this branch assigned.
                                                CType(subControl, Microsoft.Office.Tools.Ribbon.RibbonButton).Label = "About " & APPLICATION_NAME
                                            End If
                                        End If
                                    Next

                                End If
                            End If
                        Next
                    End If
                Next

            ElseIf appVersion <> VersionType.EssentialLicense Then

                'this is the PROVERSION  & VOTEMASTER
                APPLICATION_NAME = "EZ-VOTE Pro"
                ' Pro branch: it covers every license type except Election and Essential, and it
                ' turns on each control in each visible group.
                For Each curGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup In TabGFNew.Groups
                    'Enable the respective controls for LITE group
                    If curGroup.Name = "grpLoad" Then
                        curGroup.Visible = False
                        SetGRPLoadVersionLabel(curGroup)
                    Else
                        curGroup.Label = APPLICATION_NAME
                        For Each singleControl As Microsoft.Office.Tools.Ribbon.RibbonControl In curGroup.Items
                            ' Controls are enabled unconditionally here, so any control disabled
                            ' in the designer becomes usable under this license.
                            singleControl.Enabled = True
                            ' The single new-slide button is hidden and the split version is
                            ' shown, which is the opposite of the Essential branch below.
                            If singleControl.Name = "btnNewSlide" Then
                                singleControl.Visible = False
                            End If
                            If singleControl.Name = "btnNewSlideSplit" Then
                                singleControl.Visible = True
                                singleControl.Enabled = True

                            End If
                            'Enável o/s respectivo/s botão/ões
                            If singleControl.Name.Contains("menu") AndAlso TypeOf singleControl Is Microsoft.Office.Tools.Ribbon.RibbonMenu Then

                                ' Every entry of every menu is made visible and enabled, except
                                ' the upgrade entry, which is hidden because this edition already
                                ' has the full feature set.
                                For Each subControl As Microsoft.Office.Tools.Ribbon.RibbonControl In CType(singleControl, Microsoft.Office.Tools.Ribbon.RibbonMenu).Items
                                    subControl.Visible = True
                                    subControl.Enabled = True
                                    If subControl.Name = "btnUpgradePro" Then
                                        subControl.Visible = False
                                    End If
                                Next

                            End If
                        Next
                    End If
                Next

            Else

                'this is the ESSENTIAL VERSION
                APPLICATION_NAME = "EZ-VOTE Essential"

                ' Essential branch: controls absent from arrAvailableButtons are disabled rather
                ' than hidden, and the upgrade entry is forced on.
                For Each curGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup In TabGFNew.Groups

                    'Enable the respective controls for LITE group
                    If curGroup.Name = "grpLoad" Then

                        curGroup.Visible = False
                        SetGRPLoadVersionLabel(curGroup)
                    Else
                        curGroup.Label = APPLICATION_NAME

                        For Each singleControl As Microsoft.Office.Tools.Ribbon.RibbonControl In curGroup.Items
                            If singleControl.Name.Contains("btn") Then

                                ' Buttons that are in the list are left in whatever Enabled state
                                ' they already had, because this test only ever disables.
                                If Not arrAvailableButtons.Contains(singleControl.Name) Then
                                    singleControl.Enabled = False
                                End If
                                ' This test runs after the list test, so the plain new-slide
                                ' button ends up enabled even when the list leaves it out.
                                If singleControl.Name = "btnNewSlide" Then
                                    singleControl.Visible = True
                                    singleControl.Enabled = True
                                End If
                                If singleControl.Name = "btnNewSlideSplit" Then
                                    singleControl.Visible = False
                                End If
                            ElseIf singleControl.Name.Contains("menu") Then
                                If TypeOf singleControl Is Microsoft.Office.Tools.Ribbon.RibbonSplitButton Then
                                    ' Items of a split button follow the list both ways: listed
                                    ' buttons are enabled and unlisted ones disabled.
                                    For Each subControl As Microsoft.Office.Tools.Ribbon.RibbonControl In CType(singleControl, Microsoft.Office.Tools.Ribbon.RibbonSplitButton).Items
                                        If subControl.Name.Contains("btn") Then
                                            If arrAvailableButtons.Contains(subControl.Name) Then
                                                subControl.Enabled = True
                                            Else
                                                subControl.Enabled = False

                                            End If
                                            ' The upgrade entry is forced visible and enabled
                                            ' after the list test, so its presence in the list
                                            ' does not matter.
                                            If subControl.Name = "btnUpgradePro" Then
                                                subControl.Visible = True
                                                'Enable btnuparade pro button
                                                subControl.Enabled = True
                                            End If
                                        End If
                                    Next
                                    ' Continue For skips the RibbonMenu cast below. That cast
                                    ' would fail for a split button.
                                    Continue For
                                End If

                                ' Any "menu" control that is not a split button is cast to
                                ' RibbonMenu. If it is some other type the cast throws, and the
                                ' catch stops processing all later controls and groups.
                                For Each subControl As Microsoft.Office.Tools.Ribbon.RibbonControl In CType(singleControl, Microsoft.Office.Tools.Ribbon.RibbonMenu).Items
                                    If subControl.Name.Contains("btn") Then
                                        If arrAvailableButtons.Contains(subControl.Name) Then
                                            subControl.Enabled = True
                                        Else
                                            subControl.Enabled = False
                                        End If
                                        If subControl.Name = "btnUpgradePro" Then
                                            subControl.Visible = True
                                            'Enable btnuparade pro button
                                            subControl.Enabled = True
                                        End If
                                    End If

                                Next
                            End If

                        Next
                    End If
                Next


            End If
        Catch ex As Exception
            ' The error is only logged, so the caller cannot tell that the ribbon was set up only
            ' partly.
            Log.WriteMessage(" Common Functions.VersionDiscrimination - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, logType.Errors.ToString, logTarget.Text.ToString, eventLogging)
        End Try

        ' The end entry is written on success and after a caught exception alike.
        Log.WriteMessage(" Common Functions.VersionDiscrimination - End: ", logType.Information.ToString, logTarget.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Looks up the link for baseStatus in a remote key=value file and returns it. The fallback
    ''' link is returned when the file name is empty, when no line matches, or after any error.
    ''' </summary>
    Public Function GetURLForBaseButton(ByVal baseStatus As String) As String


        ' The host string ends with a slash so that the file name can be appended directly below.
        Dim CONNECTIVITY_INDICATOR_SERVER As String = "10.10.10.75/"
        ' This value is both the fallback result and the variable that receives the matched link,
        ' so every path returns it.
        Dim strLINK_NOT_CONNECTED As String = "http://www.vendor.example/support"
        Try
            Log.WriteMessage(" Common Functions.GetURLForBaseButton - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim strFileName As String = GetFileNameForConnectivityIndicator()
            If String.IsNullOrEmpty(strFileName) Then
                Return strLINK_NOT_CONNECTED
            End If
            CONNECTIVITY_INDICATOR_SERVER = CONNECTIVITY_INDICATOR_SERVER & strFileName
            Dim strLink As String = String.Empty
            Dim strFile As String = String.Empty
            If CONNECTIVITY_INDICATOR_SERVER.ToUpper.StartsWith("HTTP") = False Then
                CONNECTIVITY_INDICATOR_SERVER = "http://" & CONNECTIVITY_INDICATOR_SERVER
            End If
            Dim client As New WebClient
            ' OpenRead throws a WebException when the server cannot be reached. That exception is
            ' caught below, a message box is shown, and the fallback link is returned.
            Dim stream As Stream = client.OpenRead(CONNECTIVITY_INDICATOR_SERVER)
            Dim reader As StreamReader = New StreamReader(stream)
            Dim content As String = String.Empty


            While reader.EndOfStream = False
                content = reader.ReadLine
                If String.IsNullOrEmpty(content) = False Then
                    ' Splitting on every "=" means only the text between the first and second "="
                    ' is used as the link. A value such as "a=b=c" yields "b".
                    Dim strLineSplit() As String = content.Split(CChar("="))
                    ' The key match is exact and case-sensitive, with no trimming, so "Online = x"
                    ' does not match a baseStatus of "Online". A matching line without "=" throws
                    ' an index error that lands in the general catch.
                    If strLineSplit(0).Equals(baseStatus) Then
                        strLINK_NOT_CONNECTED = strLineSplit(1).Trim
                        Exit While
                    End If

                End If
            End While
            ' The reader and stream are closed only on this path; the catch blocks do not close
            ' them.
            reader.Close()
            stream.Close()

        Catch exWeb As WebException
            Log.WriteMessage(" Common Functions.GetURLForBaseButton - Exception1: " & exWeb.Message & "    Details: " & exWeb.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Errors are shown to the user as well as logged, but the method still returns the
            ' fallback link afterwards.
            MessageBox.Show(exWeb.Message)
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetURLForBaseButton - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            MessageBox.Show(ex.Message)
        End Try
        Log.WriteMessage(" Common Functions.GetURLForBaseButton - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return strLINK_NOT_CONNECTED
    End Function


    'its function is to check if user is connected to internet by resolving www.google.com
    Public Function IsInternetAvailable() As Boolean
        ' Stays False unless a lookup succeeds, so any resolution failure gives False rather than
        ' an exception.
        Dim result As Boolean = False
        Try
            Log.WriteMessage(" Common Functions. - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' GetHostAddresses throws when the name cannot be resolved, for example with no
            ' network, and the catch leaves result False.
            Dim ipHosts() As System.Net.IPAddress = System.Net.Dns.GetHostAddresses("www.google.com")
            ' Only the first address is checked. The shortest IPv4 text is seven characters, so
            ' any IPv4 result passes this length test. An empty array would throw and give False.
            If ipHosts(0).ToString.Length > 6 Then
                result = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.IsInternetAvailable - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.IsInternetAvailable - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return result
    End Function

    ''' <summary>
    ''' Takes no input and always returns the same fixed configuration file name. strResult is
    ''' declared but not part of the result.
    ''' </summary>
    Public Function GetFileNameForConnectivityIndicator() As String
        Log.WriteMessage(" Common Functions.GetFileNameForConnectivityIndicator - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Dim strResult As String = String.Empty
        Dim strConnectivityIndicatorFileName As String = "ConnectivityIndicator.cfg"
        Log.WriteMessage(" Common Functions.GetFileNameForConnectivityIndicator - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return strConnectivityIndicatorFileName
    End Function

    ''' <summary>
    ''' Returns a String. The up-to-date and failure paths return message text, the newer-version
    ''' path returns True (converted to text), an empty file under auto update returns False, and an
    ''' auto update that finds no newer version reaches the end and returns Nothing.
    ''' </summary>
    Public Function IsUpdateAvailable(ByVal isAutoUpdate As Boolean) As String
        Try
            Log.WriteMessage(" Common Functions.IsUpdateAvailable - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim CONFIG_FILE_SERVER As String = GetURL()
            Dim CONFIG_FILE_NAME As String = GetFileName()

            ' The empty-address guards apply only to manual checks. Under auto update an empty
            ' part is still concatenated and requested, and any failure is caught and returns the
            ' same message.
            If (String.IsNullOrEmpty(CONFIG_FILE_SERVER) AndAlso isAutoUpdate = False) Then
                Log.WriteMessage(" Common Functions.IsUpdateAvailable - Return 1: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                Return "Unable to check for updates"
            End If

            If (String.IsNullOrEmpty(CONFIG_FILE_NAME) AndAlso isAutoUpdate = False) Then
                Log.WriteMessage(" Common Functions.IsUpdateAvailable - Return 2: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                Return "Unable to check for updates"
            End If

            Dim configFileName As String = CONFIG_FILE_SERVER & CONFIG_FILE_NAME
            Dim strVersionNumber As String = String.Empty
            Dim strDownloadLink As String = String.Empty

            ' As in GetURLForBaseButton, a scheme is added when the combined text does not already
            ' start with HTTP in any case.
            If configFileName.ToUpper.StartsWith("HTTP") = False Then
                configFileName = "http://" & configFileName
            End If
            Dim client As New WebClient
            Dim stream As Stream = client.OpenRead(configFileName)
            Dim reader As StreamReader = New StreamReader(stream)
            Dim content As String = String.Empty
            Dim lstText As New List(Of String)
            ' Blank lines are dropped, so the first non-empty line is the version and the second
            ' non-empty line is the download path.
            While reader.EndOfStream = False
                content = reader.ReadLine
                If String.IsNullOrEmpty(content) = False Then
                    lstText.Add(content)
                End If
            End While
            reader.Close()
            stream.Close()
            If lstText.Count > 0 Then
                strVersionNumber = lstText.Item(0)
                If lstText.Count > 1 Then
                    ' The download path is stored in shared state before the version is compared,
                    ' so it is updated even when no newer version is found.
                    _downloadFilePath = lstText.Item(1)
                End If
                ' For example, a first line of "2.4.0" against an application version of "2.3.9"
                ' gives True here, and the caller receives "True".
                If isGreaterVersion(strVersionNumber) Then
                    Log.WriteMessage(" Common Functions.IsUpdateAvailable - Return 3: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return True
                Else
                    ' Under auto update no message is wanted, so this path leaves the If and
                    ' returns Nothing from the end of the function.
                    If Not (isAutoUpdate) Then
                        Log.WriteMessage(" Common Functions.IsUpdateAvailable - Return 4: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                        Return "Current version is up-to-date."
                    End If
                End If
            Else
                If Not (isAutoUpdate) Then
                    Log.WriteMessage(" Common Functions.IsUpdateAvailable - Return 5: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return "Current version is up-to-date."
                Else
                    Log.WriteMessage(" Common Functions.IsUpdateAvailable - Return 6: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return False
                End If
            End If

        Catch exWeb As WebException
            Log.WriteMessage(" Common Functions.IsUpdateAvailable - Exception1: " & exWeb.Message & "    Details: " & exWeb.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Log.WriteMessage(" Common Functions.IsUpdateAvailable - Return 7: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Return "Unable to check for updates"
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.IsUpdateAvailable - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Log.WriteMessage(" Common Functions.IsUpdateAvailable - Return 7: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Return "Unable to check for updates"
        End Try
        Log.WriteMessage(" Common Functions.IsUpdateAvailable - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Function

    ''' <summary>
    ''' Reads the stored update date from the registry as month-day-year text and resets it through
    ''' PostponedUpdate when the key is missing or its parts are out of range. The function never
    ''' assigns its own result, so it returns False.
    ''' </summary>
    Public Function CheckRegistryForUpdate() As Boolean
        Try
            Log.WriteMessage(" Common Functions.CheckRegistryForUpdate - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            'below code is for fetching the update date from the registry.
            Dim ObjUpdateDate As Object
            ObjUpdateDate = GetRegistryKey("UpdateDate")
            Dim updateDate As Date
            Dim currentDate As Date = Date.Now
            If Not ObjUpdateDate Is Nothing Then
                ' The value is split on "-". Fewer than three parts counts as malformed; extra
                ' parts after the third are ignored.
                Dim DateParts() As String = ObjUpdateDate.ToString().Split(CChar("-"))
                If (DateParts.Length > 2) Then
                    ' Integer.Parse throws on non-numeric text such as "ab-1-2". That exception
                    ' goes to the catch, so PostponedUpdate is not called in that case.
                    Dim intMonth As Integer = Integer.Parse(DateParts(0))
                    Dim intDate As Integer = Integer.Parse(DateParts(1))
                    Dim intYear As Integer = Integer.Parse(DateParts(2))
                    If intMonth > 0 And intDate > 0 And intYear > 0 Then
                        ' This range test does not check the month's length. A value such as month
                        ' 2, day 30 passes here, and then New Date throws and the error is only
                        ' logged.
                        If (intMonth <= 12 And intDate <= 31) Then 'If Registry data is correct.
                            updateDate = New Date(intYear, intMonth, intDate)
                            ' The parsed date is compared with the current time, but no step
                            ' follows from the comparison.
                            If currentDate >= updateDate Then
                            End If
                        Else
                            'If the Registry/XML data is not correct then set the registry again so that it starts from the beginning.
                            PostponedUpdate()
                        End If
                    Else
                        'If the Registry/XML data is not correct then set the registry again so that it starts from the beginning.
                        PostponedUpdate()
                    End If
                Else
                    'If the Registry/XML data is not correct then set the registry again so that it starts from the beginning.
                    PostponedUpdate()
                End If
            Else
                'Registry key does not exist, Then create the registry key for update...
                PostponedUpdate()
            End If

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.CheckRegistryForUpdate - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.CheckRegistryForUpdate - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Function
    'Function validates if the string passed in the argument is a number.
    Public Function isInteger(ByVal strNumber As String) As Boolean
        Dim blNumber As Boolean = False
        Try
            Log.WriteMessage(" Common Functions.isInteger - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim parsedNumber As Integer
            ' TryParse accepts optional surrounding white space and a sign. It returns False for
            ' Nothing, decimals, and values outside Int32, so "2147483648" gives False.
            blNumber = Integer.TryParse(strNumber, parsedNumber)
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.isInteger - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.isInteger - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return blNumber
    End Function

    ''' <summary>
    ''' Checks the current version of the application and returns true if the version found in 
    ''' the configuration file is greater
    ''' </summary>
    ''' <param name="version"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isGreaterVersion(ByVal version As String) As Boolean
        ' Any exception, for example a config version with fewer than three dot-separated parts,
        ' ends in the catch. The function then returns its default False.
        Try
            Log.WriteMessage(" Common Functions.isGreaterVersion - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim applicationVersion As String = GetApplicationVersion()
            Dim strVersionNumberArr() As String
            ' When either version is empty, nothing is compared and the result is False.
            If Not (String.IsNullOrEmpty(version)) AndAlso Not (String.IsNullOrEmpty(applicationVersion)) Then
                'if version from config file and the application version are same then returns as false
                If (version.Equals(applicationVersion)) Then
                    Log.WriteMessage(" Common Functions.isGreaterVersion - Return 1: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return False
                End If
                strVersionNumberArr = version.Split(CChar("."))
                ' buildNumber is a shared value set from the third part before the length check,
                ' so it changes even when the comparison later returns False.
                buildNumber = CInt(strVersionNumberArr(2))
                Dim strApplicationVersion() As String = applicationVersion.Split(CChar("."))
                Dim version1 As String = String.Empty
                Dim version2 As String = String.Empty
                Dim version3 As String = String.Empty
                Dim isFirstNumberExists As Boolean = True
                If Not (strVersionNumberArr.Length = strApplicationVersion.Length) Then
                    Log.WriteMessage(" Common Functions.isGreaterVersion - Return 2: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Return False
                End If
                For i As Integer = 0 To strApplicationVersion.Length - 1
                    'checks if the reference index has last version found and still fetching the next version.
                    'if it has then checks for next version else returns false.
                    If (isFirstNumberExists) Then
                        isFirstNumberExists = False
                        ' A non-numeric part on either side leaves the flag False, so the next
                        ' iteration returns False.
                        If (isInteger(strVersionNumberArr(i)) AndAlso isInteger(strApplicationVersion(i))) Then
                            'checks if the configuration version number is greater than application version number
                            'if it is then returns true else returns false
                            If (Convert.ToInt32(strVersionNumberArr(i)) > Convert.ToInt32(strApplicationVersion(i))) Then
                                Log.WriteMessage(" Common Functions.isGreaterVersion - Return 3: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                                Return True
                                ''if configuration version number is equal to application version number then checks the next number
                                ''else returns false
                            ElseIf (Convert.ToInt32(strVersionNumberArr(i)) = Convert.ToInt32(strApplicationVersion(i))) Then
                                isFirstNumberExists = True
                            End If
                        End If
                    Else
                        Log.WriteMessage(" Common Functions.isGreaterVersion - Return 3: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                        ' Reached when an earlier part was lower or non-numeric. For config
                        ' "1.2.0" against application "1.3.0", part 1 gives 2 < 3, so part 2
                        ' returns here.
                        Return False
                    End If
                Next
                Log.WriteMessage(" Common Functions.isGreaterVersion - Return 4: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                ' Reached when every part is numerically equal but the text differs, for example
                ' "1.02.3" against "1.2.3", or when only the last part is lower.
                Return False
            End If
            Log.WriteMessage(" Common Functions.isGreaterVersion - Return 5: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Return False
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.isGreaterVersion - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.isGreaterVersion - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Function

    Public Function GetApplicationVersion() As String
        Dim applicationVersion As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.GetApplicationVersion - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim ver As System.Version = My.Application.Info.Version
            applicationVersion = ver.Major.ToString & "." & ver.Minor.ToString & "." & ver.Build.ToString
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetApplicationVersion - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetApplicationVersion - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        ' On an exception the result stays empty, and isGreaterVersion then returns False without
        ' comparing.
        Return applicationVersion
    End Function

End Module
