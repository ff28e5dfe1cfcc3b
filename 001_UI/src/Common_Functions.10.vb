' Shared helpers for the presentation add-in: they turn election answer keys into numbers, rebuild
' and count the shared lists of connected and disconnected bases, test texting responses, label
' polling groups and write a one-line platform summary to the log. The base helpers both read from
' BaseControllerObject.GetBases. UpdateBaseList refills the module-level connectedBaseList and
' disConnectedBaseList, and GetLicensedConnectedBaseCount only counts and keeps nothing.
' LogPlatformSpecification sets the shared SupportPathString and passes a build string to
' GetOfficeSPVersionInfo. Each method catches its own exceptions, logs them and returns a default
' result instead of rethrowing.
Imports System.Text.RegularExpressions
Imports UI.CommonVariableDeclaration
Imports UI.Common_Constants
Imports log4net
Imports UI.PowerPointWrapper
Imports System.Reflection
Imports System.Management
Imports System.IO
Partial Module Common_Functions

#Region "Public Variables"
#End Region

    ''' <summary>
    ''' Maps an answer key to its numeric position; for example "C" becomes "3" and "BA" becomes
    ''' "21", so letters a to j act as digits 1 to 10 and a two-letter key adds a tens group taken
    ''' from its first letter.
    ''' </summary>
    Public Function GetNumericAnswerElectionSlide(ByVal answer As String) As String
        Try
            Log.WriteMessage(" Common Functions.GetNumericAnswerElectionSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The lowercased copy is used only for matching, so "AB" and "ab" both give "12".
            Select Case answer.ToLower
                ' A bare "0" is treated as the tenth choice, the same as "j".
                Case "0"
                    answer = "10"
                Case "a"
                    answer = "1"
                Case "b"
                    answer = "2"
                Case "c"
                    answer = "3"
                Case "d"
                    answer = "4"
                Case "e"
                    answer = "5"
                Case "f"
                    answer = "6"
                Case "g"
                    answer = "7"
                Case "h"
                    answer = "8"
                Case "i"
                    answer = "9"
                Case "j"
                    answer = "10"
                ' Two-letter keys starting with "a" fall in the teens and those starting with "b"
                ' in the twenties; "cj" is the only "c" key handled.
                Case "aa"
                    answer = "11"
                Case "ab"
                    answer = "12"
                Case "ac"
                    answer = "13"
                Case "ad"
                    answer = "14"
                Case "ae"
                    answer = "15"
                Case "af"
                    answer = "16"
                Case "ag"
                    answer = "17"
                Case "ah"
                    answer = "18"
                Case "ai"
                    answer = "19"
                Case "aj"
                    answer = "10"
                Case "ba"
                    answer = "21"
                Case "bb"
                    answer = "22"
                Case "bc"
                    answer = "23"
                Case "bd"
                    answer = "24"
                Case "be"
                    answer = "25"
                Case "bf"
                    answer = "26"
                Case "bg"
                    answer = "27"
                Case "bh"
                    answer = "28"
                Case "bi"
                    answer = "29"
                Case "bj"
                    answer = "20"
                Case "cj"
                    answer = "30"
            End Select
        Catch ex As Exception
            ' A Nothing answer throws on ToLower, ends up here, and the method returns Nothing.
            Log.WriteMessage(" Common Functions.GetNumericAnswerElectionSlide - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetNumericAnswerElectionSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Keys with no matching case come back unchanged in their original casing; for example "7"
        ' or "Z" returns as given.
        Return answer
    End Function

    ''' <summary>
    ''' This function will retrieve the updated base list.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateBaseList()
        ' Rebuilds the shared base lists from a fresh query, splitting bases into connected and
        ' licensed-but-disconnected groups.
        Try
            Log.WriteMessage(" Common Functions.UpdateBaseList - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim baseSimpleList As List(Of DraneTo.BaseSimple)
            'Removed the hardcoded value, to refresh the base count called Getbases(true)
            baseSimpleList = BaseControllerObject.GetBases(True)
            ' The lists are cleared only after GetBases returns, so if the fetch throws, the
            ' previous contents stay in place.
            connectedBaseList.Clear()
            disConnectedBaseList.Clear()
            ' A connected base is added whatever its license state, while a disconnected base is
            ' kept only when it is licensed; unlicensed disconnected bases appear in neither list.
            For Each b In baseSimpleList
                If b.IsConnected = True Then
                    connectedBaseList.Add(b.BaseID)
                Else
                    If b.Licensed Then
                        disConnectedBaseList.Add(b.BaseID)
                    End If
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.UpdateBaseList - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.UpdateBaseList - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Deep copy clone function. 
    ''' Ensures that the clone has a separate collection object from the original
    ''' </summary>
    ''' <param name="list1">The list to be cloned</param>
    ''' <returns>The new clone of the list</returns>
    ''' <remarks></remarks>
    Public Function CloneList(ByVal list1 As List(Of String)) As List(Of String)
        Try
            Log.WriteMessage(" Common Functions.CloneList - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The List constructor copies the elements into a new collection, so adding to or
            ' removing from the clone leaves list1 untouched.
            Dim clone As New List(Of String)(list1)
            Log.WriteMessage(" Common Functions.CloneList - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Return clone
        Catch ex As Exception
            ' A Nothing list1 makes the constructor throw, so the caller gets Nothing back and no
            ' End message is written.
            Log.WriteMessage(" Common Functions.CloneList - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' This method return the count of Licensed and connected base
    ''' Licensed and connected base data is populated by GetBaseList function call.
    ''' At end of the vote, method uses the updated base status to populate the base
    ''' status.
    ''' </summary>
    ''' <returns>Integer value</returns>
    ''' <remarks></remarks>
    Public Function GetLicensedConnectedBaseCount() As Integer
        Dim baseCount As Integer = 0
        Dim baseSimpleList As List(Of DraneTo.BaseSimple)
        Try
            Log.WriteMessage(" Common Functions.GetLicensedConnectedBaseCount - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Unlike UpdateBaseList this passes False to GetBases, and the result is only counted,
            ' never stored in the shared lists.
            baseSimpleList = BaseControllerObject.GetBases(False)
            For Each b In baseSimpleList
                ' A base counts only when it is both connected and licensed; for example three
                ' connected bases with one unlicensed give 2.
                If b.IsConnected And b.Licensed Then
                    baseCount += 1
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetLicensedConnectedBaseCount - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetLicensedConnectedBaseCount - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' If enumeration fails partway, the count gathered so far is returned.
        Return baseCount
    End Function

    ''' <summary>
    ''' Returns the text "True" or "False" rather than a Boolean, depending on the length of the
    ''' response.
    ''' </summary>
    Public Function ValidateTextingSlideResponse(ByVal responseText As String) As String
        Dim validationResult As Boolean = False
        Try
            Log.WriteMessage(" Common Functions.ValidateTextingSlideResponse - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Only more than 15 characters gives "True"; exactly 15 gives "False", and a Nothing
            ' response throws, is logged and also gives "False".
            If responseText.Length() > 15 Then
                validationResult = True
            End If

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.ValidateTextingSlideResponse - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.ValidateTextingSlideResponse - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' CStr on a Boolean yields "True" or "False".
        Return CStr(validationResult)
    End Function

    ''' <summary>
    ''' This method will return the index of the group and bit is on/off 
    ''' </summary>
    ''' <param name="IndexInteger"></param>
    ''' <param name="BitValue"></param>
    ''' <returns>ON/OFF Indexing for the particular polling group</returns>
    ''' <remarks></remarks>
    Public Function PollingGroupStatus(ByVal IndexInteger As Integer, ByVal BitValue As String) As String
        ' Builds the label for a block of 100 handset numbers; IndexInteger 0 covers 1 to 100, 1
        ' covers 101 to 200, and so on.
        Dim returnText As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.PollingGroupStatus - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The match is exact and case-sensitive, so any text other than "True", including
            ' "true", produces an OFF label; a Nothing BitValue throws and an empty string is
            ' returned.
            If BitValue.Equals("True") Then
                ' Only the first group gets its lower bound written as "001"; later groups print
                ' it unpadded.
                If IndexInteger = 0 Then
                    returnText = String.Format("{0} - {1} ON", "001", (IndexInteger + 1) * 100)
                Else
                    ' For IndexInteger 2 this gives "201 - 300 ON".
                    returnText = String.Format("{0} - {1} ON", IndexInteger * 100 + 1, (IndexInteger + 1) * 100)
                End If
            Else
                If IndexInteger = 0 Then
                    returnText = String.Format("{0} - {1} OFF", "001", (IndexInteger + 1) * 100)
                Else
                    returnText = String.Format("{0} - {1} OFF", IndexInteger * 100 + 1, (IndexInteger + 1) * 100)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.PollingGroupStatus - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.PollingGroupStatus - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return returnText
    End Function

    ''' <summary>
    ''' This method will log the System Specification into the log file.
    ''' </summary>
    Public Sub LogPlatformSpecification()
        ' The specifications text is built up piece by piece so that the Finally block can log
        ' whatever part was gathered before any failure.
        Dim specifications As String = String.Empty
        Dim ezVoteVersion As String
        Dim ezVoteVersionInfo As Version
        Dim powerPointVersion As String
        Try
            Log.WriteMessage(" Common Functions.LogPlatformSpecification - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Read Version from the Version.txt file
            SupportPathString = Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly().CodeBase).LocalPath).Replace("/", "\")
            ' CodeBase is a file URI; its local path's folder is taken with "\" separators (also
            ' under Mono).
            If SupportPathString.StartsWith("file:\") Then
                ' Removes a leftover URI prefix if the path still begins with it.
                SupportPathString = SupportPathString.Replace("file:\", "")
            End If
            ' Cutting at the last backslash moves SupportPathString up to the parent of the
            ' assembly folder, where Version.txt is expected.
            SupportPathString = SupportPathString.Remove(SupportPathString.LastIndexOf("\"))
            ezVoteVersionInfo = My.Application.Info.Version
            ' The version is Major.Minor from the application info followed by the raw text of
            ' Version.txt; a missing file throws and skips the rest of the summary.
            ezVoteVersion = ezVoteVersionInfo.Major.ToString() & "." & ezVoteVersionInfo.Minor.ToString() & "." & My.Computer.FileSystem.ReadAllText(SupportPathString & "\Version.txt")
            powerPointVersion = String.Empty
            Log.WriteMessage(" *********************New PowerPoint Session Start*********************", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            specifications = " EzVote Version: " & ezVoteVersion
            ' The WMI Name property of Win32_OperatingSystem holds the product name, then
            ' "|"-separated install details.
            Dim query As String = "Select Name from Win32_OperatingSystem"
            Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            Dim osVersion As String = String.Empty
            ' If the query returns more than one instance, the name of the last one is kept.
            For Each info As ManagementObject In search.Get
                osVersion = (TryCast(info("Name"), String))
            Next
            ' Keeping the part before the first "|" leaves just the product name.
            specifications &= " - OS: " & osVersion.Split("|"c)(0)
            specifications &= " - OS SP: " & Environment.OSVersion.ServicePack
            'get the powerpoint SP version 
            Dim ppApplication As Microsoft.Office.Interop.PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject
            powerPointVersion = " - PowerPoint: Microsoft Office PowerPoint " & PowerPointWrapper.GetOfficeVersion
            ' The build string joins officeVersion with the PowerPoint Build, and
            ' GetOfficeSPVersionInfo reads its first and third dot-separated parts.
            Dim SPInfo As String = GetOfficeSPVersionInfo(officeVersion & "." & ppApplication.Build)
            ' An empty result from the lookup is written as "none".
            powerPointVersion &= " - PowerPoint SP: " & IIf(String.IsNullOrEmpty(SPInfo), "none", SPInfo)
            powerPointVersion &= " - PowerPoint Build Number: " & "(" & officeVersion & "." & ppApplication.Build & ")"
            specifications &= powerPointVersion
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.LogPlatformSpecification - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on success and failure alike, so a partial summary still reaches the log.
            Log.WriteMessage(specifications, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" Common Functions.LogPlatformSpecification - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Gets the Service pack info of Powerpoint by taking the 
    ''' build number of the powerpoint as input parameter.
    ''' </summary>
    ''' <param name="buildVersion">Build Version in string format</param>
    ''' <returns>Service pack</returns>
    ''' <remarks></remarks>
    Public Function GetOfficeSPVersionInfo(ByVal buildVersion As String) As String
        ' Stays empty unless a known major version and build range match.
        Dim officeSPInfo As String = String.Empty
        Dim versionPart As Integer = 0
        Try
            Log.WriteMessage(" Common Functions.GetOfficeSPVersionInfo - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The third part of the build string is the build number; if it is not numeric
            ' TryParse leaves versionPart at 0, which matches no range, and a string with fewer
            ' than three parts throws and yields an empty result.
            Int32.TryParse(buildVersion.Split("."c)(2), versionPart)
            ' The first part is the major version; any major other than "12" or "14" leaves the
            ' result empty.
            Select Case buildVersion.Split("."c)(0)
                Case "12"
                    ' For major 12, builds 6211 to 6424 give SP1, 6425 to 6598 give SP2 and builds
                    ' above 6599 give SP3.
                    If (versionPart > 6210 AndAlso versionPart < 6425) Then
                        officeSPInfo = "SP1"
                    ElseIf (versionPart > 6424 AndAlso versionPart < 6599) Then
                        officeSPInfo = "SP2"
                    ElseIf (versionPart > 6599) Then
                        officeSPInfo = "SP3"
                    End If
                Case "14"
                    ' For major 14, builds 6029 to 7014 give SP1 and anything above 7014 gives
                    ' SP2; for example "14.0.7015" returns "SP2".
                    If (versionPart > 6028 AndAlso versionPart < 7015) Then
                        officeSPInfo = "SP1"
                    ElseIf (versionPart > 7014) Then
                        officeSPInfo = "SP2"
                    End If
                ' Major 15 has no ranges, so it returns an empty result.
                Case "15"

            End Select
        Catch ex As Exception
            Log.WriteMessage("Common Function.GetOfficeSPVersionInfo - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetOfficeSPVersionInfo - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return officeSPInfo
    End Function

End Module
