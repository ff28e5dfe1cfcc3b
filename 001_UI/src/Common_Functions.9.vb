' Shared helpers for the vote add-in, kept in a module so callers need no instance: a directory
' write-permission check built from ACL rules, a test of a PowerPoint slide's "SlideName" tag, a
' mapping from the controller's higher app ID to the global appVersion, and the keypad vote path.
' Serial and Ethernet keypad callbacks each require PollingOpenBoolean and a pollID equal to
' currentPollID before passing the vote to ProcessResponseFromKeypad. That method sends the vote
' to a ResponseManagerFormObject handler chosen from IsCurrentElectionSlide and
' CurrentPollingSlideName. Each method logs its start and end and writes caught exceptions to the
' log.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Linq
Imports System.Threading.Thread
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports UI.CommonVariableDeclaration
Imports System.Management
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports System.Security.Principal
Imports System.Security.AccessControl

Partial Module Common_Functions

#Region "Declarations"

#End Region 'Declarations

#Region "Functions"

    ''' <summary>
    ''' Returns True only when at least one access rule on the directory grants Write and no rule
    ''' denies Write. Rules for every identity in the list are counted together. When
    ''' GetAccessControl or the rule walk throws, the exception is logged and the function returns
    ''' the Boolean default, False.
    ''' </summary>
    Public Function HasWritePermissionOnDir(ByVal path As String) As Boolean
        Dim writeAllow As Boolean = False
        Dim writeDeny As Boolean = False

        Try
            Log.WriteMessage(" Common Functions.HasWritePermissionOnDir - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' GetAccessControl throws for a missing directory or one whose ACL cannot be read, so
            ' those cases reach the Catch and yield False.
            Dim accessControlList As System.Security.AccessControl.DirectorySecurity = System.IO.Directory.GetAccessControl(path)
            If accessControlList Is Nothing Then
                Log.WriteMessage(" Common Functions.HasWritePermissionOnDir - Return 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Return False
            End If
            ' Includes both explicit and inherited rules, and reports identities as
            ' SecurityIdentifier so no account-name lookup is needed.
            Dim accessRules As System.Security.AccessControl.AuthorizationRuleCollection = accessControlList.GetAccessRules(True, True, GetType(System.Security.Principal.SecurityIdentifier))
            If accessRules Is Nothing Then
                Log.WriteMessage(" Common Functions.HasWritePermissionOnDir - Return 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Return False
            End If

            Dim rule As System.Security.AccessControl.FileSystemAccessRule
            For Each rule In accessRules
                ' FileSystemRights.Write combines WriteData, AppendData, WriteExtendedAttributes
                ' and WriteAttributes, and the masked value must equal the whole set. For example,
                ' a rule granting only WriteData fails this test, while Modify or FullControl
                ' passes it.
                If (CType(rule.FileSystemRights, FileSystemRights) And _
                    FileSystemRights.Write) = FileSystemRights.Write Then

                    If rule.AccessControlType = System.Security.AccessControl.AccessControlType.Allow Then
                        writeAllow = True
                    ElseIf rule.AccessControlType = System.Security.AccessControl.AccessControlType.Deny Then
                        writeDeny = True
                    End If
                End If
            Next rule

            Log.WriteMessage(" Common Functions.HasWritePermissionOnDir - Return 3: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' A deny takes precedence: if writeAllow and writeDeny are both True, the result is
            ' False. If no rule mentions Write at all, writeAllow stays False and so does the
            ' result.
            Return writeAllow AndAlso Not writeDeny

        Catch ex As Exception
            Log.WriteMessage("Common Functions.HasWritePermissionOnDir - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ' Reached only after an exception, since the Try block returns on every other path.
        ' Control then leaves the function with the default value False.
        Log.WriteMessage(" Common Functions.HasWritePermissionOnDir - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Function

    ''' <summary>
    ''' Reads the slide's "SlideName" tag and returns True only for the fourteen names listed below.
    ''' String.Equals(String) is ordinal and case-sensitive, so "signinslide" does not match. If
    ''' reading the tag throws, the exception is logged and False is returned.
    ''' </summary>
    Public Function IsEZVoteSlide(ByRef _Slide As PowerPoint.Slide) As Boolean
        Dim returnedVal As Boolean = False
        Dim slideName As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.IsEZVoteSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            slideName = _Slide.Tags("SlideName").ToString

            If slideName.Equals("Q&A_QSlide") OrElse slideName.Equals("MultiVoteSlide") OrElse
                slideName.Equals("TextingSlide") OrElse slideName.Equals("RankingSlide") OrElse
                slideName.Equals("RatingSlide") OrElse slideName.Equals("ElectionSlide") OrElse
                slideName.Equals("FocusSlide") OrElse slideName.Equals("LeadingParticipants_Slide") OrElse
                slideName.Equals("ComparingResponsesSlide") OrElse slideName.Equals("DataSlicingSlide") OrElse
                slideName.Equals("TeamScoring_Slide") OrElse slideName.Equals("FastestResponder_Slide") OrElse
                slideName.Equals("TeamAssignment_Slide") OrElse slideName.Equals("SignInSlide") Then
                returnedVal = True
            End If
        Catch ex As Exception
            Log.WriteMessage("Common Functions.IsEZVoteSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.IsEZVoteSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return returnedVal
    End Function

    ''' <summary>
    ''' Sets the module-level appVersion from BaseControllerObject.HigherAppID, and any ID not
    ''' listed becomes NoLicense. If BaseControllerObject is Nothing, the property access throws and
    ''' appVersion keeps its previous value.
    ''' </summary>
    Public Sub UpdateAppVersion()
        Try
            Log.WriteMessage(" Common Functions.UpdateAppVersion - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Select Case BaseControllerObject.HigherAppID
                Case Constants.EZVOTE_PRO_APPID
                    appVersion = CommonVariableDeclaration.VersionType.ProLicense
                Case Constants.EZVOTE_ESSENTIAL_APPID
                    appVersion = CommonVariableDeclaration.VersionType.EssentialLicense
                Case Constants.EZVOTE_ELECTIONS_APPID
                    appVersion = CommonVariableDeclaration.VersionType.ElectionLicense
                Case Else
                    appVersion = CommonVariableDeclaration.VersionType.NoLicense
            End Select
        Catch ex As Exception
            Log.WriteMessage("Common Functions.UpdateAppVersion - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.UpdateAppVersion - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    'input answer from user and convert alphabetical value to numeric
    Public Function GetNumericAnswer(ByVal answer As String) As String
        ' Keeps only the last character of the input, then maps a to i onto "1" to "9" and j onto
        ' "0", ignoring case. Any other character is returned unchanged. Examples: "B" gives "2",
        ' "Q3c" gives "3", "7" stays "7" and "" stays "". A Nothing input throws inside the Try
        ' and Nothing is returned.
        Try
            Log.WriteMessage(" Common Functions.GetNumericAnswer - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If answer.Length > 0 Then
                Dim c As Char = answer.ElementAt(answer.Length - 1)
                answer = c.ToString
            End If
            Select Case answer.ToLower()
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
                    answer = "0"
            End Select
        Catch ex As Exception
            Log.WriteMessage("Common Functions.UpdateAppVersion - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.UpdateAppVersion - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        Return answer
    End Function

    ''' <summary>
    ''' Serial keypad callback, acting only while PollingOpenBoolean is set. For election and
    ''' multi-vote slides, the per-character conversion below only decides whether the vote is
    ''' dropped, and ProcessResponseFromKeypad still receives the original UserData0 string.
    ''' </summary>
    Public Sub objSerialPortNetworkManager_OnKeypadResponse(ByVal pollID As String, ByVal COMPortName As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal KeypadAddress As Long, ByVal KeypadSerialNumber As Long, ByVal TimeStamp As Long, ByVal batteryLevel As Long, ByVal firmwareVersionMajor As Long, ByVal firmwareVersionMinor As Long, ByVal UserData0 As String)
        Try
            Log.WriteMessage(" Common Functions.objSerialPortNetworkManager_OnKeypadResponse - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Log.WriteMessage(" Vote Received Information:  PollID= " + pollID.ToString + " , COMPortName= " + COMPortName.ToString + ", baseID= " + baseID.ToString + ", baseAddress= " + baseAddress.ToString + "KeypadSerialNumber= " + CStr(KeypadSerialNumber) + "User Data= " + UserData0, TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If (PollingOpenBoolean) Then

                Dim multiVoteResponse As Long = 0

                ' IsCurrentElectionSlide is a string, not a Boolean, so it is compared with "True"
                ' without regard to case.
                If (IsCurrentElectionSlide.Equals("True", StringComparison.CurrentCultureIgnoreCase) OrElse _
                    CurrentPollingSlideName.Equals("MultiVoteSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                    Dim ActualResponseofMultiVote As String = String.Empty
                    ' Each character is converted on its own and the results are concatenated. For
                    ' example, "ab" gives "12" and then 12, and "cj" gives "30".
                    For Each c As Char In UserData0
                        ActualResponseofMultiVote += GetNumericAnswer(c.ToString)
                    Next

                    ' Only a converted string that is exactly "0" becomes "10", for example a lone
                    ' "j" or "0". "00" from "jj" is not remapped, parses to 0 and is dropped
                    ' below. IIf evaluates both branches and returns Object, which CStr turns back
                    ' into a string.
                    ActualResponseofMultiVote = CStr(IIf(ActualResponseofMultiVote.Equals("0", StringComparison.CurrentCultureIgnoreCase), "10", ActualResponseofMultiVote))
                    ' On a failed parse TryParse sets multiVoteResponse to 0. For example, "x"
                    ' passes through GetNumericAnswer unchanged, fails to parse and is rejected by
                    ' the next check.
                    Long.TryParse(ActualResponseofMultiVote, multiVoteResponse)
                    ' Votes below 1 are dropped. This Return leaves the Try without running the
                    ' End log line at the bottom of the method.
                    If (multiVoteResponse < 1) Then
                        Return
                    End If
                ElseIf Not CurrentPollingSlideName.Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                    ' Texting slides skip the parse because their payload is free text. Other
                    ' slides parse the raw payload, which becomes 0 when it is not numeric.
                    Long.TryParse(UserData0, multiVoteResponse)
                End If


                ' The vote is forwarded only when a current slide and a controller exist and the
                ' callback's pollID matches currentPollID. Votes for a stale or different poll are
                ' ignored without a log entry.
                If Not PowerPointCurrentSlideObject Is Nothing AndAlso
                    Not BaseControllerObject Is Nothing AndAlso currentPollID = pollID Then
                    ' These markers are written with the Errors log type, so they are recorded
                    ' under that type even though no error occurred.
                    Log.WriteMessage("--------------------Vote Received---------------", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    ProcessResponseFromKeypad(pollID, KeypadAddress, KeypadSerialNumber, TimeStamp, UserData0)
                    Log.WriteMessage("--------------------Vote Process Complete------", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage("Common Functions.objSerialPortNetworkManager_OnKeypadResponse - exception objSerialPortNetworkManager_OnKeypadResponse " + ex.Message + " : " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.objSerialPortNetworkManager_OnKeypadResponse - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Ethernet keypad callback. The payload already arrives as a Long and is passed on as its
    ''' decimal string. Unlike the serial path, it does no letter conversion and no slide or
    ''' controller null checks, and only requires open polling and a matching poll ID.
    ''' </summary>
    Public Sub objEthernetNetworkManager_OnKeypadResponse(ByVal pollID As String, ByVal KeypadAddress As Long, _
        ByVal KeypadSerialNumber As Long, ByVal TimeStamp As Long, ByVal UserData0 As Long)
        Try
            Log.WriteMessage(" Common Functions.objEthernetNetworkManager_OnKeypadResponse - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If (PollingOpenBoolean) Then
                If currentPollID = pollID Then
                    ProcessResponseFromKeypad(pollID, KeypadAddress, KeypadSerialNumber, TimeStamp, CStr(UserData0))
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("::::::::::::::::::::::::::::::::::::::::::::::::::::::::::", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Exceptions on this path are logged at the Enhanced level between separator lines,
            ' not at the Errors level used by the serial callback.
            Log.WriteMessage("In Common Functions.objEthernetNetworkManager_OnKeypadResponse:  Exception - " + ex.Message + "   Details: " + ex.StackTrace, TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Log.WriteMessage("::::::::::::::::::::::::::::::::::::::::::::::::::::::::::", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.objEthernetNetworkManager_OnKeypadResponse - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ' This function process the response received from serial manager and distribute it to proper slide type calls 
    ' like Normal response, Texting polls, SignIn
    Private Sub ProcessResponseFromKeypad(ByVal pollID As String, ByVal KeypadAddress As Long, _
        ByVal KeypadSerialNumber As Long, ByVal TimeStamp As Long, ByVal UserData0 As String)
        ' The branch order decides the handler. An election slide goes to
        ' ProcessResponseElectionSlide even when CurrentPollingSlideName is "TextingSlide" or
        ' "SignInSlide". Any slide name not matched here, including "MultiVoteSlide", goes to the
        ' general ProcessResponse.
        Try
            Log.WriteMessage(" Common Functions.ProcessResponseFromKeypad - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If IsCurrentElectionSlide.Equals("True", StringComparison.CurrentCultureIgnoreCase) Then
                ResponseManagerFormObject.ProcessResponseElectionSlide(KeypadAddress, _
                                                            UserData0, _
                                                            TimeStamp, _
                                                            KeypadSerialNumber)
            ElseIf CurrentPollingSlideName.Equals("TextingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ResponseManagerFormObject.ProcessResponseTextingSlide(KeypadAddress, _
                                                            UserData0, _
                                                            TimeStamp, _
                                                            KeypadSerialNumber)
            ElseIf CurrentPollingSlideName.Equals("SignInSlide", StringComparison.CurrentCultureIgnoreCase) Then
                ResponseManagerFormObject.ProcessResponseSignInSlide(KeypadAddress, _
                                                            UserData0, _
                                                            TimeStamp, _
                                                            KeypadSerialNumber)
            Else
                ResponseManagerFormObject.ProcessResponse(KeypadAddress, _
                                                            UserData0, _
                                                            TimeStamp, _
                                                            KeypadSerialNumber)
            End If

        Catch ex As Exception
            ' A failure inside a handler is logged at the Enhanced level and not passed back to
            ' the keypad callbacks, so their "Vote Process Complete" marker is still written.
            Log.WriteMessage(" Common Functions.ProcessResponseFromKeypad - Exception Mesasge: " + ex.Message + "Details:" + ex.StackTrace.ToString(), TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.ProcessResponseFromKeypad - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

#End Region 'Functions

End Module
