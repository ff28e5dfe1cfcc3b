' Stand-in for the keypad API TalronoAPI (the base stations and keypads LorriDex drives; once called MeridiaAPI).
' It is a plain simulated device: the bases and the keys the keypads press are read from the text file named by the
' environment variable TALRONO_KEYPADS_FILE (format in KeypadFile below and in the README). Only the members LorriDex
' calls are here. Its licence answers always refuse: no app ID is licensed and every base reports itself unlicensed.
Imports System.IO
Imports System.Linq
Imports System.Threading
Imports System.Xml.Linq

Public Class PollingGroup
    Public Property OneToHundred As Boolean
    Public Property HundredOneToTwoHundred As Boolean
    Public Property TwoHundredOneToThreeHundred As Boolean
    Public Property ThreeHundredOneToFourHundred As Boolean
    Public Property FourHundredOneToFiveHundred As Boolean

    Friend Function Copy() As PollingGroup
        Return DirectCast(MemberwiseClone(), PollingGroup)
    End Function

    ' Keypad IDs 1-100 are the first group, 101-200 the second, and so on.
    Friend Function Contains(keypadID As Long) As Boolean
        Return New Boolean() {OneToHundred, HundredOneToTwoHundred, TwoHundredOneToThreeHundred, ThreeHundredOneToFourHundred, FourHundredOneToFiveHundred}.ElementAtOrDefault(CInt((keypadID - 1) \ 100))
    End Function
End Class

Public Class Base
    Public Property BaseID As String
    Public Property SerialNumber As String
    Public Property Licensed As Boolean
    Public Property IsConnected As Boolean
    Public Property IsEnabled As Boolean
End Class

Public Class Response
    Public Property KeypadID As Integer
    Public Property KeypadSerial As Long
    Public Property ResponseValue As String
    Public Property Timestamp As Long
    Friend PollID As String
End Class

Public NotInheritable Class Config
    Public Shared Property LogDirectoryPath As String
    Public Shared Property LogTarget As Integer
End Class

Public NotInheritable Class Enums
    Public Enum RFPower
        RF_Default = 0
        RF_FullPower = 1
        RF_MediumPower = 2
        RF_LowPower = 3
    End Enum

    Public Enum EnjoyDeviceType
        rf217 = 1
        rf218 = 2
        rf219 = 3
    End Enum

    Public Enum BaseType
        Unknown = 0
        ProVotePort = 1
        Ethernet = 2
        MyVote = 3
        Enjoy = 4
    End Enum
End Class

Namespace QuestionTypes
    Public Class Choice
        Public Property StartMode As Integer
        Public Property lessEnabled As Integer
        Public Property ModifyMode As Integer
        Public Property SecracyMode As Integer
        Public Property OptionMode As Integer
        Public Property MaxOption As Integer
        Public Property OptionalN As Integer
        Public Property Options As Integer
    End Class

    Public Class Grade
        Public Property StartMode As Integer
        Public Property ModifyMode As Integer
        Public Property SecracyMode As Integer
        Public Property NumericalGrade As Integer
    End Class

    Public Class Message
        Public Property StartMode As Integer
        Public Property MessgaeKeyID As String
        Public Property MessageTxt As String
    End Class

    Public Class Number
        Public Property StartMode As Integer
        Public Property NumberMode As Integer
        Public Property ModifyMode As Integer
        Public Property SecracyMode As Integer
        Public Property Min As Integer
        Public Property Max As Integer
        Public Property DefaultN As Integer
    End Class

    Public Class RushAnswer
        Public Property StartMode As Integer
    End Class

    Public Class Sequence
        Public Property StartMode As Integer
        Public Property lessEnabled As Integer
        Public Property ModifyMode As Integer
        Public Property SecracyMode As Integer
        Public Property OptionMode As Integer
        Public Property OptionalN As Integer
        Public Property OptionalCount As Integer
    End Class

    Public Class SignIn
        Public Property StartMode As Integer
        Public Property SignInMode As Integer
    End Class

    Public Class TrueFalse
        Public Property StartMode As Integer
        Public Property ModifyMode As Integer
        Public Property SecracyMode As Integer
        Public Property TrueFalseMode As Integer
    End Class
End Namespace

Public NotInheritable Class Utility
    ' The serial ports are those of the simulated ProVote bases.
    Public Shared Function GetAllSerialPorts() As String()
        Return KeypadFile.Load().Bases.Where(Function(b) b.Family = Enums.BaseType.ProVotePort).Select(Function(b) b.Port).ToArray()
    End Function

    ' Bit 0 is keypads 1-100 ... bit 4 is keypads 401-500.
    Public Shared Function ChangePollingGroupsToLong(groups As PollingGroup) As Long
        Return If(groups.OneToHundred, 1, 0) Or If(groups.HundredOneToTwoHundred, 2, 0) Or If(groups.TwoHundredOneToThreeHundred, 4, 0) Or
               If(groups.ThreeHundredOneToFourHundred, 8, 0) Or If(groups.FourHundredOneToFiveHundred, 16, 0)
    End Function

    Public Shared Function GetPollingGroups(bits As Integer) As PollingGroup
        Return New PollingGroup With {.OneToHundred = (bits And 1) <> 0, .HundredOneToTwoHundred = (bits And 2) <> 0, .TwoHundredOneToThreeHundred = (bits And 4) <> 0,
                                      .ThreeHundredOneToFourHundred = (bits And 8) <> 0, .FourHundredOneToFiveHundred = (bits And 16) <> 0}
    End Function
End Class

Friend Class SimBase
    Public Port As String, Family As Enums.BaseType, BaseID As Long, Serial As String
    Public Address As Long = 1, RFPower As Long, KeyIDMin As Long = 1, KeyIDMax As Long = 500
    Public Groups As New PollingGroup With {.OneToHundred = True, .HundredOneToTwoHundred = True, .TwoHundredOneToThreeHundred = True, .ThreeHundredOneToFourHundred = True, .FourHundredOneToFiveHundred = True}
    Public Connected As Boolean, Enabled As Boolean
End Class

Friend Class SimAnswer
    Public Port As String, KeypadID As Long, Serial As Long, Poll As Integer, Answer As String
End Class

''' <summary>
''' The file named by TALRONO_KEYPADS_FILE. One item a line; blank lines and lines starting with # are skipped:
'''   base  PORT FAMILY BASEID SERIAL        FAMILY is ProVotePort, Ethernet, MyVote or Enjoy
'''   key   PORT KEYPADID SERIAL POLL ANSWER a keypad on the base at PORT presses ANSWER (the rest of the line) in
'''                                          the POLL-th poll this controller opens, or in every poll when POLL is *
'''   delay MS                               milliseconds before each key press is sent (default 500)
''' </summary>
Friend Class KeypadFile
    Public Const VariableName As String = "TALRONO_KEYPADS_FILE"
    Public Bases As New List(Of SimBase), Answers As New List(Of SimAnswer), Delay As Integer = 500

    Public Shared Function Load() As KeypadFile
        Dim result As New KeypadFile
        Dim path As String = Environment.GetEnvironmentVariable(VariableName)
        If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Return result
        For Each line As String In File.ReadAllLines(path)
            Dim f As String() = line.Trim().Split(New Char() {" "c, ControlChars.Tab}, 6, StringSplitOptions.RemoveEmptyEntries)
            If f.Length = 0 OrElse f(0).StartsWith("#") Then Continue For
            Select Case f(0).ToLowerInvariant()
                Case "base"
                    result.Bases.Add(New SimBase With {.Port = f(1), .Family = [Enum].Parse(GetType(Enums.BaseType), f(2), True), .BaseID = CLng(f(3)), .Serial = f(4)})
                Case "key"
                    result.Answers.Add(New SimAnswer With {.Port = f(1), .KeypadID = CLng(f(2)), .Serial = CLng(f(3)), .Poll = If(f(4) = "*", 0, CInt(f(4))), .Answer = f(5)})
                Case "delay"
                    result.Delay = CInt(f(1))
            End Select
        Next
        Return result
    End Function
End Class

Public Class BaseController
    Private ReadOnly _lock As New Object
    Private ReadOnly _file As KeypadFile = KeypadFile.Load()
    Private ReadOnly _responses As New List(Of Response)
    Private ReadOnly _sent As New HashSet(Of String)
    Private ReadOnly _keypadsOff As New HashSet(Of Long)
    Private ReadOnly _keypadOffTimes As New Dictionary(Of Long, Long)
    Private ReadOnly _basicFeatures As New Dictionary(Of String, Long())
    Private ReadOnly _matchModes As New Dictionary(Of Long, Integer)
    Private _appIDs As Integer() = New Integer() {}
    Private _marker As Integer
    Private _pollID As String, _lastPollID As String, _pollCount As Integer, _question As Object
    Private _pollThread As Thread, _pollStop As ManualResetEvent

    Public Event OnBaseProperties(portAddress As String, baseID As Long, baseAddress As Long, baseFirmwareMajor As Long, baseFirmwareMinor As Long, baseSerialNumber As String, PollingMode As Long, ByRef PollingGroups As PollingGroup)
    Public Event OnKeypadResponse(sessionID As String, portAddress As String, baseID As Long, baseAddress As Long, keypadAddress As Long, keypadSerialNumber As Long, timeStamp As Long, batteryLevel As Long, firmwareVersionMajor As Long, firmwareVersionMinor As Long, selectedOption As String)
    Public Event HardwareInitializationComplete(numberOfEnabledBases As Integer, numberOfDetectedBases As Integer)
    Public Event OnBaseDisconnect(baseID As Long, baseSerial As String)
    Public Event BaseConfig(BaseID As Long, BaseChannel As Long, KeyIDMin As Long, KeyIDMax As Long, RFPower As Long)
    Public Event BasicFeature(baseID As Long, keyReportMode As Long, keyOffTime As Long, backLightMode As Long, buzzerMode As Long, commitMode As Long)
    Public Event MatchStatus(KeyID As Long, HModel As Long, HVer As Long, SVer As Long, HSerial As String)
    Public Event KeyModelInfo(KeyID As Long, HModel As Long, HVer As Long, SVer As Long, HSerial As String)

#Region "Licence"
    Public Property LicenseFolderPath As String
    Public Property EnforceLicensing As Boolean = True

    Public Sub SetAppID(ParamArray appIDs As Integer())
        _appIDs = appIDs
    End Sub

    ' No licence is held for any of the app IDs set, so the highest licensed one is none (0).
    Public ReadOnly Property HigherAppID As Integer
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property IsAccessible As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region "Bases"
    ' The device answers on its own thread, as the hardware does; no lock is held while an event is raised.
    Private Shared Sub Later(work As Action)
        ThreadPool.QueueUserWorkItem(Sub(state) work())
    End Sub

    Private Function Find(portAddress As String) As SimBase
        Return _file.Bases.FirstOrDefault(Function(b) String.Equals(b.Port, portAddress, StringComparison.OrdinalIgnoreCase) OrElse b.BaseID.ToString() = portAddress)
    End Function

    Private Function BasesWhere(match As Func(Of SimBase, Boolean)) As List(Of SimBase)
        SyncLock _lock
            Return _file.Bases.Where(match).ToList()
        End SyncLock
    End Function

    Private Sub RaiseProperties(b As SimBase)
        Dim groups As PollingGroup
        SyncLock _lock
            groups = b.Groups.Copy()
        End SyncLock
        RaiseEvent OnBaseProperties(b.Port, b.BaseID, b.Address, 1, 0, b.Serial, 1, groups)
    End Sub

    Private Sub ConnectWhere(match As Func(Of SimBase, Boolean))
        Dim found As List(Of SimBase) = BasesWhere(match)
        SyncLock _lock
            For Each b As SimBase In found
                b.Connected = True
                b.Enabled = True
            Next
        End SyncLock
        Later(Sub()
                  For Each b As SimBase In found
                      RaiseProperties(b)
                  Next
                  RaiseEvent HardwareInitializationComplete(found.Count, found.Count)
              End Sub)
    End Sub

    Private Sub DisconnectWhere(match As Func(Of SimBase, Boolean))
        Dim found As List(Of SimBase) = BasesWhere(Function(b) b.Connected AndAlso match(b))
        SyncLock _lock
            For Each b As SimBase In found
                b.Connected = False
                b.Enabled = False
            Next
        End SyncLock
        Later(Sub()
                  For Each b As SimBase In found
                      RaiseEvent OnBaseDisconnect(b.BaseID, b.Serial)
                  Next
              End Sub)
    End Sub

    Private Sub EnableWhere(match As Func(Of SimBase, Boolean), enabled As Boolean)
        SyncLock _lock
            For Each b As SimBase In _file.Bases.Where(Function(x) x.Connected AndAlso match(x))
                b.Enabled = enabled
            Next
        End SyncLock
    End Sub

    Public Sub ConnectAllBases()
        ConnectWhere(Function(b) True)
    End Sub

    Public Sub Connect(portAddress As String)
        ConnectWhere(Function(b) b Is Find(portAddress))
    End Sub

    Public Sub ConnectAllProVoteBases()
        ConnectWhere(Function(b) b.Family = Enums.BaseType.ProVotePort)
    End Sub

    Public Sub ConnectAllMyVoteBases()
        ConnectWhere(Function(b) b.Family = Enums.BaseType.MyVote)
    End Sub

    Public Sub ConnectAllEnjoyBases()
        ConnectWhere(Function(b) b.Family = Enums.BaseType.Enjoy)
    End Sub

    Public Function ConnectEnjoy(deviceType As Enums.EnjoyDeviceType, portAddress As String, minID As Integer, maxID As Integer) As Boolean
        Dim b As SimBase = Find(portAddress)
        If b Is Nothing OrElse b.Family <> Enums.BaseType.Enjoy Then Return False
        SyncLock _lock
            b.KeyIDMin = minID
            b.KeyIDMax = maxID
        End SyncLock
        ConnectWhere(Function(x) x Is b)
        Return True
    End Function

    Public Sub DisconnectBase(portAddress As String)
        DisconnectWhere(Function(b) b Is Find(portAddress))
    End Sub

    Public Sub DisconnectAllBases()
        DisconnectWhere(Function(b) True)
    End Sub

    Public Sub DisconnectAllProVoteBases()
        DisconnectWhere(Function(b) b.Family = Enums.BaseType.ProVotePort)
    End Sub

    Public Sub DisconnectAllMyVoteBases()
        DisconnectWhere(Function(b) b.Family = Enums.BaseType.MyVote)
    End Sub

    Public Sub DisconnectAllEnjoyBases()
        DisconnectWhere(Function(b) b.Family = Enums.BaseType.Enjoy)
    End Sub

    Public Function EnableBase(portAddress As String) As Boolean
        Dim b As SimBase = Find(portAddress)
        EnableWhere(Function(x) x Is b, True)
        Return b IsNot Nothing AndAlso b.Enabled
    End Function

    Public Sub EnableAllBases()
        EnableWhere(Function(b) True, True)
    End Sub

    Public Sub EnableAllProVoteBases()
        EnableWhere(Function(b) b.Family = Enums.BaseType.ProVotePort, True)
    End Sub

    Public Sub EnableAllMyVoteBases()
        EnableWhere(Function(b) b.Family = Enums.BaseType.MyVote, True)
    End Sub

    Public Sub EnableAllEnjoyBases()
        EnableWhere(Function(b) b.Family = Enums.BaseType.Enjoy, True)
    End Sub

    Public Sub EnableAllEthernetBases()
        EnableWhere(Function(b) b.Family = Enums.BaseType.Ethernet, True)
    End Sub

    Public Sub DisableBase(portAddress As String)
        Dim b As SimBase = Find(portAddress)
        EnableWhere(Function(x) x Is b, False)
    End Sub

    Public Sub DisableAllBases()
        EnableWhere(Function(b) True, False)
    End Sub

    Public Sub DisableAllProVoteBases()
        EnableWhere(Function(b) b.Family = Enums.BaseType.ProVotePort, False)
    End Sub

    Public Sub DisableAllMyVoteBases()
        EnableWhere(Function(b) b.Family = Enums.BaseType.MyVote, False)
    End Sub

    Public Sub DisableAllEnjoyBases()
        EnableWhere(Function(b) b.Family = Enums.BaseType.Enjoy, False)
    End Sub

    Public Sub DisableAllEthernetBases()
        EnableWhere(Function(b) b.Family = Enums.BaseType.Ethernet, False)
    End Sub

    ' True: every base in the file; False: the connected, enabled ones. No base holds a licence.
    Public Function GetBases(includeDisabledBases As Boolean) As List(Of Base)
        SyncLock _lock
            Return _file.Bases.Where(Function(b) includeDisabledBases OrElse (b.Connected AndAlso b.Enabled)).
                Select(Function(b) New Base With {.BaseID = b.Port, .SerialNumber = b.Serial, .Licensed = False, .IsConnected = b.Connected, .IsEnabled = b.Enabled}).ToList()
        End SyncLock
    End Function

    Public Function GetBaseType(ByRef portAddress As String) As Enums.BaseType
        Dim b As SimBase = Find(portAddress)
        Return If(b Is Nothing, Enums.BaseType.Unknown, b.Family)
    End Function

    Public Function IsPollingOpened(portAddress As String) As Boolean
        SyncLock _lock
            If _pollID Is Nothing Then Return False
            If portAddress = "EnjoyKey" Then Return _file.Bases.Any(Function(b) b.Family = Enums.BaseType.Enjoy AndAlso b.Connected)
            Dim found As SimBase = Find(portAddress)
            Return found IsNot Nothing AndAlso found.Connected
        End SyncLock
    End Function

    Public Sub RequestBaseInformation(portAddress As String)
        Dim found As List(Of SimBase) = BasesWhere(Function(b) b.Connected AndAlso b Is Find(portAddress))
        Later(Sub() found.ForEach(AddressOf RaiseProperties))
    End Sub

    Public Sub RequestAllBasesInformation()
        Dim found As List(Of SimBase) = BasesWhere(Function(b) b.Connected)
        Later(Sub() found.ForEach(AddressOf RaiseProperties))
    End Sub

    Public Function ReadDeviceSerialNumber(port As String, ByRef serialNumber As String, isDefault As Boolean) As Boolean
        Dim b As SimBase = Find(port)
        If b Is Nothing Then Return False
        serialNumber = b.Serial
        Return True
    End Function

    Public Function ResetDeviceSerialNumber(port As String) As Boolean
        Return Find(port) IsNot Nothing
    End Function

    Public Function SetBaseProperties(portAddress As String, baseID As String, baseAddress As String, rfPower As Enums.RFPower) As Boolean
        Dim b As SimBase = Find(portAddress)
        If b Is Nothing Then Return False
        SyncLock _lock
            If IsNumeric(baseID) Then b.BaseID = CLng(baseID)
            If IsNumeric(baseAddress) Then b.Address = CLng(baseAddress)
            b.RFPower = rfPower
        End SyncLock
        Return True
    End Function

    Public Function CreatePollingGroup(oneToHundred As Boolean, hundredOneToTwoHundred As Boolean, twoHundredOneToThreeHundred As Boolean, threeHundredOneToFourHundred As Boolean, fourHundredOneToFiveHundred As Boolean) As PollingGroup
        Return New PollingGroup With {.OneToHundred = oneToHundred, .HundredOneToTwoHundred = hundredOneToTwoHundred, .TwoHundredOneToThreeHundred = twoHundredOneToThreeHundred,
                                      .ThreeHundredOneToFourHundred = threeHundredOneToFourHundred, .FourHundredOneToFiveHundred = fourHundredOneToFiveHundred}
    End Function

    Public Function GetPollingGroups(portAddress As String) As PollingGroup
        Dim b As SimBase = Find(portAddress)
        SyncLock _lock
            Return If(b Is Nothing, New PollingGroup, b.Groups.Copy())
        End SyncLock
    End Function

    Public Sub SetPollingGroups(portAddress As String, groups As PollingGroup)
        Dim b As SimBase = Find(portAddress)
        If b Is Nothing Then Return
        SyncLock _lock
            b.Groups = groups.Copy()
        End SyncLock
    End Sub

    Public Sub SetBasicFeature(portAddress As String, keyReportMode As Long, keyOffTime As Long, backLightMode As Long, buzzerMode As Long, commitMode As Long)
        SyncLock _lock
            _basicFeatures(portAddress) = New Long() {keyReportMode, keyOffTime, backLightMode, buzzerMode, commitMode}
        End SyncLock
    End Sub

    Public Sub GetBasicFeature(baseID As String)
        Dim b As SimBase = Find(baseID)
        Dim values As Long() = Nothing
        SyncLock _lock
            If b Is Nothing OrElse Not _basicFeatures.TryGetValue(baseID, values) Then Return
        End SyncLock
        Later(Sub() RaiseEvent BasicFeature(b.BaseID, values(0), values(1), values(2), values(3), values(4)))
    End Sub

    Public Sub GetConfig(portAddress As String)
        Dim b As SimBase = Find(portAddress)
        If b Is Nothing Then Return
        Later(Sub() RaiseEvent BaseConfig(b.BaseID, b.Address, b.KeyIDMin, b.KeyIDMax, b.RFPower))
    End Sub

    Public Sub SetBaseMatchMode(baseID As Long, matchMode As Integer, baseName As String)
        SyncLock _lock
            _matchModes(baseID) = matchMode
        End SyncLock
    End Sub

    ' The base keeps its match mode; the API has no event that reports it back.
    Public Sub GetBaseMatchMode(baseID As Long)
    End Sub
#End Region

#Region "Keypads"
    Private Function KeypadsOn(match As Func(Of SimBase, Boolean)) As List(Of SimAnswer)
        SyncLock _lock
            Return _file.Answers.Where(Function(a) Find(a.Port) IsNot Nothing AndAlso match(Find(a.Port))).GroupBy(Function(a) a.KeypadID).Select(Function(g) g.First()).ToList()
        End SyncLock
    End Function

    ' Pairing reports each keypad of the base.
    Public Function StartMatch(baseID As String) As Boolean
        Dim b As SimBase = Find(baseID)
        If b Is Nothing Then Return False
        Dim keypads As List(Of SimAnswer) = KeypadsOn(Function(x) x Is b)
        Later(Sub() keypads.ForEach(Sub(k) RaiseEvent MatchStatus(k.KeypadID, 1, 1, 0, Hex(k.Serial))))
        Return True
    End Function

    Public Function StopMatch() As Boolean
        Return True
    End Function

    Public Function KeypadSetConfig(keyID As Long, offTime As Long, portAddress As String) As Boolean
        SyncLock _lock
            _keypadOffTimes(keyID) = offTime
        End SyncLock
        Return True
    End Function

    Public Sub KeypadGetModelInfo()
        Dim keypads As List(Of SimAnswer) = KeypadsOn(Function(b) b.Connected)
        Later(Sub() keypads.ForEach(Sub(k) RaiseEvent KeyModelInfo(k.KeypadID, 1, 1, 0, Hex(k.Serial))))
    End Sub

    ' A keypad turned off sends nothing more.
    Public Sub KeypadRemoteOff(keypadID As Long)
        SyncLock _lock
            _keypadsOff.Add(keypadID)
        End SyncLock
    End Sub
#End Region

#Region "Polling"
    Public Function OpenPolling() As String
        Return Open(Nothing, Nothing)
    End Function

    Public Function OpenPolling(maxResponseValue As Integer) As String
        Return Open(maxResponseValue, Nothing)
    End Function

    Public Function OpenPolling(question As Object) As String
        Return Open(question, Nothing)
    End Function

    Public Sub OpenPolling(pollID As String)
        Open(Nothing, pollID)
    End Sub

    Public Sub OpenPolling(maxResponseValue As Integer, pollID As String)
        Open(maxResponseValue, pollID)
    End Sub

    Public Sub OpenPolling(question As Object, pollID As String)
        Open(question, pollID)
    End Sub

    ' A new poll ID unless the caller gives one; reopening the same ID sends only the presses not yet sent for it.
    Private Function Open(question As Object, pollID As String) As String
        ClosePolling()
        If pollID Is Nothing Then pollID = Guid.NewGuid().ToString()
        Dim stopper As New ManualResetEvent(False)
        SyncLock _lock
            If pollID <> _lastPollID Then _pollCount += 1
            _lastPollID = pollID
            _pollID = pollID
            _question = question
            _pollStop = stopper
            Dim number As Integer = _pollCount
            _pollThread = New Thread(Sub() Deliver(pollID, number, stopper)) With {.IsBackground = True}
            _pollThread.Start()
        End SyncLock
        Return pollID
    End Function

    ' Sends the file's key presses for this poll, one by one, from enabled bases, keypads in the base's polling groups.
    Private Sub Deliver(pollID As String, number As Integer, stopper As ManualResetEvent)
        Dim started As DateTime = DateTime.Now
        For i As Integer = 0 To _file.Answers.Count - 1
            If stopper.WaitOne(_file.Delay) Then Return
            Dim a As SimAnswer = _file.Answers(i)
            Dim b As SimBase
            Dim r As Response
            SyncLock _lock
                If stopper.WaitOne(0) Then Return
                b = Find(a.Port)
                If (a.Poll <> 0 AndAlso a.Poll <> number) OrElse b Is Nothing OrElse Not b.Connected OrElse Not b.Enabled OrElse
                   Not b.Groups.Contains(a.KeypadID) OrElse _keypadsOff.Contains(a.KeypadID) OrElse Not _sent.Add(pollID & "|" & i) Then Continue For
                r = New Response With {.KeypadID = CInt(a.KeypadID), .KeypadSerial = a.Serial, .ResponseValue = a.Answer, .Timestamp = CLng((DateTime.Now - started).TotalMilliseconds), .PollID = pollID}
                _responses.Add(r)
            End SyncLock
            RaiseEvent OnKeypadResponse(pollID, b.Port, b.BaseID, b.Address, a.KeypadID, a.Serial, r.Timestamp, 100, 1, 0, a.Answer)
        Next
    End Sub

    ' After this returns no more presses are sent (the sending thread is waited for unless this runs on it).
    Public Sub ClosePolling()
        Dim t As Thread
        SyncLock _lock
            If _pollStop IsNot Nothing Then _pollStop.Set()
            t = _pollThread
            _pollThread = Nothing
            _pollStop = Nothing
            _pollID = Nothing
        End SyncLock
        If t IsNot Nothing AndAlso t IsNot Thread.CurrentThread Then t.Join(2000)
    End Sub
#End Region

#Region "Responses"
    Private Function Pick(match As Func(Of Response, Integer, Boolean), onlyMostRecentPerKeypad As Boolean) As List(Of Response)
        SyncLock _lock
            Dim list As List(Of Response) = _responses.Where(match).ToList()
            If onlyMostRecentPerKeypad Then list = list.GroupBy(Function(r) r.KeypadID).Select(Function(g) g.Last()).ToList()
            Return list
        End SyncLock
    End Function

    Public ReadOnly Property ResponseList As List(Of Response)
        Get
            Return Pick(Function(r, i) True, False)
        End Get
    End Property

    Public Function GetResponses(onlyMostRecentPerKeypad As Boolean) As List(Of Response)
        Return Pick(Function(r, i) True, onlyMostRecentPerKeypad)
    End Function

    Public Function GetResponses(onlyMostRecentPerKeypad As Boolean, pollID As String) As List(Of Response)
        Return GetResponsesAgainstPollID(onlyMostRecentPerKeypad, pollID)
    End Function

    Public Function GetResponses(onlyMostRecentPerKeypad As Boolean, setMarker As Boolean) As List(Of Response)
        Dim list As List(Of Response) = GetResponsesAfterMarker(onlyMostRecentPerKeypad)
        If setMarker Then SetResponseMarker()
        Return list
    End Function

    Public Function GetResponsesAfterMarker(onlyMostRecentPerKeypad As Boolean) As List(Of Response)
        Return Pick(Function(r, i) i >= _marker, onlyMostRecentPerKeypad)
    End Function

    Public Function GetResponsesAgainstPollID(onlyMostRecentPerKeypad As Boolean, pollID As String) As List(Of Response)
        Return Pick(Function(r, i) r.PollID = pollID, onlyMostRecentPerKeypad)
    End Function

    Public Function GetAllResponses(onlyMostRecentPerKeypad As Boolean) As List(Of Response)
        Return Pick(Function(r, i) True, onlyMostRecentPerKeypad)
    End Function

    Public Sub SetResponseMarker()
        SyncLock _lock
            _marker = _responses.Count
        End SyncLock
    End Sub

    Public Sub ClearAllResponses()
        SyncLock _lock
            _responses.Clear()
            _marker = 0
        End SyncLock
    End Sub

    ' 0 when the file is written.
    Private Shared Function WriteXML(targetXMLFile As String, list As List(Of Response)) As Short
        Try
            Dim doc As New XElement("Responses", list.Select(Function(r) New XElement("Response", New XAttribute("PollID", r.PollID), New XAttribute("KeypadID", r.KeypadID),
                                                                                   New XAttribute("KeypadSerial", r.KeypadSerial), New XAttribute("Timestamp", r.Timestamp), r.ResponseValue)))
            doc.Save(targetXMLFile)
            Return 0
        Catch ex As IOException
            Return 1
        End Try
    End Function

    Public Function WriteXMLAllResponses(targetXMLFile As String, onlyMostRecentPerKeypad As Boolean) As Short
        Return WriteXML(targetXMLFile, GetAllResponses(onlyMostRecentPerKeypad))
    End Function

    Public Function WriteXMLAgainstPollID(targetXMLFile As String, pollID As String, onlyMostRecentPerKeypad As Boolean) As Short
        Return WriteXML(targetXMLFile, GetResponsesAgainstPollID(onlyMostRecentPerKeypad, pollID))
    End Function

    Public Function WriteXMLAfterMarker(targetXMLFile As String, onlyMostRecentPerKeypad As Boolean) As Short
        Return WriteXML(targetXMLFile, GetResponsesAfterMarker(onlyMostRecentPerKeypad))
    End Function

    Public Function CanWriteXML() As Short
        Return 0
    End Function
#End Region
End Class
