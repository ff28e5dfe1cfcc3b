' Exposes a TalronoAPI.BaseController to COM clients by holding one controller per instance and
' forwarding each property and method call to it. Going down, *Simple arguments are converted to
' controller types through MarshallDataType or CType. Coming back, lists and polling groups are
' rebuilt as new *Simple objects. Controller events reach COM subscribers through the private
' handlers attached in New, and each handler re-raises a Public Event of this class. Apart from
' the controller reference, the wrapper stores no state of its own.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' This is a COM-visible wrapper over TalronoAPI.BaseController. Calls are forwarded as they are,
''' and TalronoAPI types in results and event arguments are replaced by the *Simple types. ComClass
''' builds the class, interface and events interface from the three IDs below.
''' </summary>
<ComClass(BaseControllerSimple.ClassId, BaseControllerSimple.InterfaceId, BaseControllerSimple.EventsId),
    ComVisible(True)> _
Public Class BaseControllerSimple
    Inherits ReferenceCountedObject

    ''' <summary>
    ''' These GUIDs fix the COM identity of the class, its default interface and its event source
    ''' interface. Clients bind by these values, so changing any of them means existing clients must
    ''' be rebuilt and the class registered again.
    ''' </summary>
    Public Const ClassId As String = "9b5a0579-4f03-4a48-8d29-79dbbdbd32a9"
    Public Const InterfaceId As String = "4b2a39c3-f138-4266-81b2-701c97094040"
    Public Const EventsId As String = "496a6535-4d44-4ee2-be02-ed69938e799b"

#Region "  Component Registration "

    ''' <summary>
    ''' regasm calls this shared method while registering the assembly and passes in the type being
    ''' registered. The work is done by COMHelper.RegasmRegisterLocalServer. The message is printed
    ''' to the console, and the exception is rethrown so that registration ends as failed rather
    ''' than appearing to succeed.
    ''' </summary>
    <ComRegisterFunction(), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shared Sub Register(ByVal t As Type)
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' regasm calls this with the same type when the assembly is unregistered. Errors are printed
    ''' and rethrown just as in Register, so a failed cleanup is not hidden.
    ''' </summary>
    <ComUnregisterFunction(), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' This is assigned only in New and never replaced. Every member below therefore talks to the
    ''' same controller and sees whatever state it builds up for the lifetime of this object.
    ''' </summary>
    Private _BaseControllerObj As TalronoAPI.BaseController

    ''' <summary>
    ''' Each instance owns its own TalronoAPI.BaseController. The handlers attached here stay for
    ''' the object's lifetime and re-raise each controller event as the matching COM event.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        _BaseControllerObj = New TalronoAPI.BaseController
        ' Handlers are attached before any other member can run, so every event the controller
        ' raises after construction reaches a handler. Nothing removes them, so the controller's
        ' delegates keep this wrapper reachable for as long as the controller is.
        AddHandler _BaseControllerObj.OnBaseProperties, AddressOf Port_OnBaseProperties
        AddHandler _BaseControllerObj.OnKeypadResponse, AddressOf Port_OnKeypadResponse
        AddHandler _BaseControllerObj.HardwareInitializationComplete, AddressOf HardwareInitializationCompleteHandler
        AddHandler _BaseControllerObj.OnBaseDisconnect, AddressOf Port_OnBaseDisconnect
        AddHandler _BaseControllerObj.BaseConfig, AddressOf BaseManage_BaseConfig
        AddHandler _BaseControllerObj.BasicFeature, AddressOf BasicFeatureHandler
        AddHandler _BaseControllerObj.MatchStatus, AddressOf BaseManage_MatchStatus
        AddHandler _BaseControllerObj.KeyModelInfo, AddressOf KeyManage_KeyModelInfo
    End Sub

    ''' <summary>
    ''' Builds a new PollingGroupsSimple from the controller's PollingGroup, then raises
    ''' OnBaseProperties with every other argument unchanged. Because pg is a fresh object, a
    ''' subscriber that edits or replaces the ByRef pollingGroups argument does not alter
    ''' PollingGroups. SetPollingGroups is the member that sends groups back to the controller.
    ''' </summary>
    Private Sub Port_OnBaseProperties(ByVal portAddress As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal baseFirmwareMajor As Long, ByVal baseFirmwareMinor As Long, ByVal baseSerialNumber As String, ByVal PollingMode As Long, ByRef PollingGroups As TalronoAPI.PollingGroup)
        Dim pg As PollingGroupsSimple = New PollingGroupsSimple()
        ' The copy order does not matter here, but the set of fields must match GetPollingGroups,
        ' which copies the same five. A field added to both types needs a line in each place.
        pg.FourHundredOneToFiveHundred = PollingGroups.FourHundredOneToFiveHundred
        pg.HundredOneToTwoHundred = PollingGroups.HundredOneToTwoHundred
        pg.OneToHundred = PollingGroups.OneToHundred
        pg.ThreeHundredOneToFourHundred = PollingGroups.ThreeHundredOneToFourHundred
        pg.TwoHundredOneToThreeHundred = PollingGroups.TwoHundredOneToThreeHundred
        RaiseEvent OnBaseProperties(portAddress, baseID, baseAddress, baseFirmwareMajor, baseFirmwareMinor, baseSerialNumber, PollingMode, pg)
    End Sub

    ''' <summary>
    ''' This is a pure pass-through: all eleven arguments keep their values and are passed by
    ''' position. If the event signature is reordered, this RaiseEvent line must be reordered to
    ''' match.
    ''' </summary>
    Private Sub Port_OnKeypadResponse(ByVal sessionID As String, ByVal portAddress As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal keypadAddress As Long, ByVal keypadSerialNumber As Long, ByVal timeStamp As Long, ByVal batteryLevel As Long, ByVal firmwareVersionMajor As Long, ByVal firmwareVersionMinor As Long, ByVal selectedOption As String)
        RaiseEvent OnKeypadResponse(sessionID, portAddress, baseID, baseAddress, keypadAddress, keypadSerialNumber, timeStamp, batteryLevel, firmwareVersionMajor, firmwareVersionMinor, selectedOption)
    End Sub

    Private Sub HardwareInitializationCompleteHandler(numberOfEnabledBases As Integer, numberOfDetectedBases As Integer)
        RaiseEvent HardwareInitializationComplete(numberOfEnabledBases, numberOfDetectedBases)
    End Sub

    Private Sub Port_OnBaseDisconnect(ByVal baseID As Long, baseSerial As String)
        RaiseEvent OnBaseDisconnect(baseID, baseSerial)
    End Sub

    Private Sub BaseManage_BaseConfig(ByVal BaseID As Long, ByVal BaseChannel As Long, ByVal KeyIDMin As Long, ByVal KeyIDMax As Long, ByVal RFPower As Long)
        RaiseEvent BaseConfig(BaseID, BaseChannel, KeyIDMin, KeyIDMax, RFPower)
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one is Public, so it is part of the class's COM interface as
    ''' well. Calling it directly raises BasicFeature exactly as a controller event would.
    ''' </summary>
    Public Sub BasicFeatureHandler(baseID As Long, ByVal keyReportMode As Long, ByVal keyOffTime As Long, ByVal backLightMode As Long, ByVal buzzerMode As Long, ByVal commitMode As Long)
        RaiseEvent BasicFeature(baseID, keyReportMode, keyOffTime, backLightMode, buzzerMode, commitMode)
    End Sub

    ''' <summary>
    ''' MatchStatus and KeyModelInfo have identical argument lists. Each is bound to its own
    ''' controller event only by the AddressOf in New, so swapping those targets would send one
    ''' event's data out under the other's name.
    ''' </summary>
    Private Sub BaseManage_MatchStatus(ByVal KeyID As Long, ByVal HModel As Long, ByVal HVer As Long, ByVal SVer As Long, ByVal HSerial As String)
        RaiseEvent MatchStatus(KeyID, HModel, HVer, SVer, HSerial)
    End Sub

    Private Sub KeyManage_KeyModelInfo(ByVal KeyID As Long, ByVal HModel As Long, ByVal HVer As Long, ByVal SVer As Long, ByVal HSerial As String)
        RaiseEvent KeyModelInfo(KeyID, HModel, HVer, SVer, HSerial)
    End Sub

    ''' <summary>
    ''' These declared events make up the COM events interface identified by EventsId, and COM
    ''' clients subscribe here rather than on the controller. Adding or removing events or
    ''' parameters changes that interface for every client.
    ''' </summary>
    Public Event OnBaseProperties(ByVal portName As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal baseFirmwareMajor As Long, ByVal baseFirmwareMinor As Long, ByVal baseSerialNumber As String, ByVal pollingMode As Long, ByRef pollingGroups As PollingGroupsSimple)
    Public Event OnKeypadResponse(ByVal sessionID As String, ByVal portAddress As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal keypadAddress As Long, ByVal keypadSerialNumber As Long, ByVal timeStamp As Long, ByVal batteryLevel As Long, ByVal firmwareVersionMajor As Long, ByVal firmwareVersionMinor As Long, ByVal selectedOption As String)
    Public Event HardwareInitializationComplete(ByVal numberOfEnabledBases As Integer, ByVal numberOfDetectedBases As Integer)
    Public Event OnBaseDisconnect(ByVal baseID As Long, baseSerial As String)
    Public Event BaseConfig(ByVal BaseID As Long, ByVal BaseChannel As Long, ByVal KeyIDMin As Long, ByVal KeyIDMax As Long, ByVal RFPower As Long)
    Public Event BasicFeature(baseID As Long, ByVal keyReportMode As Long, ByVal keyOffTime As Long, ByVal backLightMode As Long, ByVal buzzerMode As Long, ByVal commitMode As Long)
    Public Event MatchStatus(ByVal KeyID As Long, ByVal HModel As Long, ByVal HVer As Long, ByVal SVer As Long, ByVal HSerial As String)
    Public Event KeyConfig(ByVal KeyID As Long, ByVal OffTime As Long)
    Public Event KeyModelInfo(ByVal KeyID As Long, ByVal HModel As Long, ByVal HVer As Long, ByVal SVer As Long, ByVal HSerial As String)

    ''' <summary>
    ''' Like the other plain properties, this keeps no copy in the wrapper: a read returns whatever
    ''' the controller holds at that moment.
    ''' </summary>
    Public Property LicenseFolderPath() As [String]
        Get
            Return _BaseControllerObj.LicenseFolderPath
        End Get
        Set(value As [String])
            _BaseControllerObj.LicenseFolderPath = value
        End Set
    End Property

    Public Property EnforceLicensing() As [Boolean]
        Get
            Return _BaseControllerObj.EnforceLicensing
        End Get
        Set(value As [Boolean])
            _BaseControllerObj.EnforceLicensing = value
        End Set
    End Property

    Public ReadOnly Property HigherAppID() As [Int32]
        Get
            Return _BaseControllerObj.HigherAppID
        End Get
    End Property

    ''' <summary>
    ''' Each read takes the controller's current list and builds a new List(Of ResponseSimple)
    ''' through ConvertToResponseSimple. The conversion is therefore paid on every access, and
    ''' adding to or removing from the returned list leaves the controller's list unchanged.
    ''' </summary>
    Public ReadOnly Property ResponseList() As List(Of ResponseSimple)
        Get
            Dim src As List(Of TalronoAPI.Response) = _BaseControllerObj.ResponseList
            Return ResponseSimple.ConvertToResponseSimple(src)
        End Get
    End Property

    Public ReadOnly Property IsAccessible() As [Boolean]
        Get
            Return _BaseControllerObj.IsAccessible
        End Get
    End Property

    ''' <summary>
    ''' The Connect, Enable and Disable members do no checks of their own. Validation of portAddress
    ''' and any failure handling happen in the controller. The Sub forms return nothing, so a caller
    ''' that needs to confirm the outcome must query afterwards, for example with GetBases.
    ''' </summary>
    Public Sub ConnectAllBases()
        _BaseControllerObj.ConnectAllBases()
    End Sub

    Public Sub Connect(portAddress As [String])
        _BaseControllerObj.Connect(portAddress)
    End Sub

    Public Sub ConnectAllProVoteBases()
        _BaseControllerObj.ConnectAllProVoteBases()
    End Sub

    ''' <summary>
    ''' deviceType is converted with CType by its numeric value, just as RFPower is in
    ''' SetBaseProperties, so the two device-type enums must keep matching numbers. The Boolean
    ''' result comes straight from the controller.
    ''' </summary>
    Public Function ConnectEnjoy(deviceType As EnumsSimple.EnjoyDeviceType, ByVal portAddress As String, ByVal minID As Integer, ByVal maxID As Integer) As [Boolean]
        Return _BaseControllerObj.ConnectEnjoy(CType(deviceType, TalronoAPI.Enums.EnjoyDeviceType), portAddress, minID, maxID)
    End Function

    Public Sub ConnectAllMyVoteBases()
        _BaseControllerObj.ConnectAllMyVoteBases()
    End Sub

    Public Sub ConnectAllEnjoyBases()
        _BaseControllerObj.ConnectAllEnjoyBases()
    End Sub

    Public Sub DisconnectBase(portAddress As [String])
        _BaseControllerObj.DisconnectBase(portAddress)
    End Sub

    Public Sub DisconnectAllEnjoyBases()
        _BaseControllerObj.DisconnectAllEnjoyBases()
    End Sub

    Public Sub DisconnectAllMyVoteBases()
        _BaseControllerObj.DisconnectAllMyVoteBases()
    End Sub

    Public Sub DisconnectAllProVoteBases()
        _BaseControllerObj.DisconnectAllProVoteBases()
    End Sub

    ''' <summary>
    ''' Among the Enable members, this per-port form is the only one that returns a result.
    ''' EnableAllBases and the family-wide variants give the caller nothing back.
    ''' </summary>
    Public Function EnableBase(portAddress As [String]) As [Boolean]
        Return _BaseControllerObj.EnableBase(portAddress)
    End Function

    Public Sub EnableAllBases()
        _BaseControllerObj.EnableAllBases()
    End Sub

    Public Sub EnableAllProVoteBases()
        _BaseControllerObj.EnableAllProVoteBases()
    End Sub

    Public Sub EnableAllMyVoteBases()
        _BaseControllerObj.EnableAllMyVoteBases()
    End Sub

    Public Sub EnableAllEnjoyBases()
        _BaseControllerObj.EnableAllEnjoyBases()
    End Sub

    Public Sub EnableAllEthernetBases()
        _BaseControllerObj.EnableAllEthernetBases()
    End Sub

    Public Sub DisableBase(portAddress As [String])
        _BaseControllerObj.DisableBase(portAddress)
    End Sub

    Public Sub DisableAllBases()
        _BaseControllerObj.DisableAllBases()
    End Sub

    Public Sub DisableAllProVoteBases()
        _BaseControllerObj.DisableAllProVoteBases()
    End Sub

    Public Sub DisableAllMyVoteBases()
        _BaseControllerObj.DisableAllMyVoteBases()
    End Sub

    Public Sub DisableAllEnjoyBases()
        _BaseControllerObj.DisableAllEnjoyBases()
    End Sub

    Public Sub DisableAllEthernetBases()
        _BaseControllerObj.DisableAllEthernetBases()
    End Sub

    ''' <summary>
    ''' COM has no overloading, so when the type library is exported, each OpenPolling after the
    ''' first gets a numbered name in declaration order. Inserting, removing or moving an overload
    ''' renumbers the ones after it for COM clients. The forms taking pollID are Subs, and the forms
    ''' without it are Functions.
    ''' </summary>
    Public Sub OpenPolling(pollID As [String])
        _BaseControllerObj.OpenPolling(pollID)
    End Sub

    Public Sub OpenPolling(maxResponseValue As Integer, pollID As [String])
        _BaseControllerObj.OpenPolling(maxResponseValue, pollID)
    End Sub


    ''' <summary>
    ''' Each question-type overload converts its QuestionTypes object to the controller's type
    ''' through MarshallDataType before forwarding, so the controller sees only what that conversion
    ''' carries. Both the pollID and no-pollID groups list the same eight question types in the same
    ''' order.
    ''' </summary>
    Public Sub OpenPolling(Choice As QuestionTypes.ChoiceSimple, ByVal pollID As [String])
        _BaseControllerObj.OpenPolling(Choice.MarshallDataType(), pollID)
    End Sub

    Public Sub OpenPolling(ByVal Grade As QuestionTypes.GradeSimple, ByVal pollID As [String])
        _BaseControllerObj.OpenPolling(Grade.MarshallDataType(), pollID)
    End Sub

    Public Sub OpenPolling(ByVal RushAnswer As QuestionTypes.RushAnswerSimple, ByVal pollID As [String])
        _BaseControllerObj.OpenPolling(RushAnswer.MarshallDataType(), pollID)
    End Sub

    Public Sub OpenPolling(ByVal Sequence As QuestionTypes.SequenceSimple, ByVal pollID As [String])
        _BaseControllerObj.OpenPolling(Sequence.MarshallDataType(), pollID)
    End Sub

    Public Sub OpenPolling(ByVal SignIn As QuestionTypes.SignInSimple, ByVal pollID As [String])
        _BaseControllerObj.OpenPolling(SignIn.MarshallDataType(), pollID)
    End Sub

    Public Sub OpenPolling(ByVal Number As QuestionTypes.NumberSimple, ByVal pollID As [String])
        _BaseControllerObj.OpenPolling(Number.MarshallDataType(), pollID)
    End Sub

    Public Sub OpenPolling(ByVal Message As QuestionTypes.MessageSimple, ByVal pollID As [String])
        _BaseControllerObj.OpenPolling(Message.MarshallDataType(), pollID)
    End Sub

    Public Sub OpenPolling(ByVal TrueFalse As QuestionTypes.TrueFalseSimple, ByVal pollID As [String])
        _BaseControllerObj.OpenPolling(TrueFalse.MarshallDataType(), pollID)
    End Sub

    ''' <summary>
    ''' Returns whatever String the controller's parameterless OpenPolling returns. This wrapper
    ''' supplies no pollID of its own.
    ''' </summary>
    Public Function OpenPolling() As [String]
        Return _BaseControllerObj.OpenPolling()
    End Function

    Public Function OpenPolling(maxResponseValue As Integer) As [String]
        Return _BaseControllerObj.OpenPolling(maxResponseValue)
    End Function


    Public Function OpenPolling(ByVal Choice As QuestionTypes.ChoiceSimple) As [String]
        Return _BaseControllerObj.OpenPolling(Choice.MarshallDataType())
    End Function

    Public Function OpenPolling(ByVal Grade As QuestionTypes.GradeSimple) As [String]
        Return _BaseControllerObj.OpenPolling(Grade.MarshallDataType())
    End Function

    Public Function OpenPolling(ByVal RushAnswer As QuestionTypes.RushAnswerSimple) As [String]
        Return _BaseControllerObj.OpenPolling(RushAnswer.MarshallDataType())
    End Function

    Public Function OpenPolling(ByVal Sequence As QuestionTypes.SequenceSimple) As [String]
        Return _BaseControllerObj.OpenPolling(Sequence.MarshallDataType())
    End Function

    Public Function OpenPolling(ByVal SignIn As QuestionTypes.SignInSimple) As [String]
        Return _BaseControllerObj.OpenPolling(SignIn.MarshallDataType())
    End Function

    Public Function OpenPolling(ByVal Number As QuestionTypes.NumberSimple) As [String]
        Return _BaseControllerObj.OpenPolling(Number.MarshallDataType())
    End Function

    Public Function OpenPolling(ByVal Message As QuestionTypes.MessageSimple) As [String]
        Return _BaseControllerObj.OpenPolling(Message.MarshallDataType())
    End Function

    Public Function OpenPolling(ByVal TrueFalse As QuestionTypes.TrueFalseSimple) As [String]
        Return _BaseControllerObj.OpenPolling(TrueFalse.MarshallDataType())
    End Function

    ''' <summary>
    ''' The controller builds the group from the five flags, and the shared
    ''' PollingGroupsSimple.MarshallDataType converts the result to the COM-facing type. The flags
    ''' are passed in the same order as this parameter list.
    ''' </summary>
    Public Function CreatePollingGroup(ByVal OneToHundred As [Boolean], ByVal HundredOneToTwoHundred As [Boolean], ByVal TwoHundredOneToThreeHundred As [Boolean], ByVal ThreeHundredOneToFourHundred As [Boolean], ByVal FourHundredOneToFiveHundred As [Boolean]) As PollingGroupsSimple
        Return PollingGroupsSimple.MarshallDataType(_BaseControllerObj.CreatePollingGroup(OneToHundred, HundredOneToTwoHundred, TwoHundredOneToThreeHundred, ThreeHundredOneToFourHundred, FourHundredOneToFiveHundred))
    End Function

    ''' <summary>
    ''' Copies the controller's PollingGroup field by field into a new PollingGroupsSimple, instead
    ''' of using MarshallDataType as CreatePollingGroup does. The result is a snapshot: later edits
    ''' to it reach the base only through SetPollingGroups.
    ''' </summary>
    Public Function GetPollingGroups(portAddress As [String]) As PollingGroupsSimple
        Dim src As TalronoAPI.PollingGroup = _BaseControllerObj.GetPollingGroups(portAddress)
        Dim pg As New PollingGroupsSimple()
        pg.FourHundredOneToFiveHundred = src.FourHundredOneToFiveHundred
        pg.ThreeHundredOneToFourHundred = src.ThreeHundredOneToFourHundred
        pg.TwoHundredOneToThreeHundred = src.TwoHundredOneToThreeHundred
        pg.OneToHundred = src.OneToHundred
        pg.HundredOneToTwoHundred = src.HundredOneToTwoHundred
        Return pg
    End Function

    Public Sub SetPollingGroups(ByVal portAddress As String, ByVal pollingGroup As PollingGroupsSimple)
        ' Uses the instance MarshallDataType to go from the COM-facing type to the controller's
        ' type. This is the opposite direction to the shared MarshallDataType used in
        ' CreatePollingGroup.
        _BaseControllerObj.SetPollingGroups(portAddress, pollingGroup.MarshallDataType)
    End Sub

    ''' <summary>
    ''' The Int16 is the controller's return value, passed through untouched. This wrapper gives its
    ''' values no meaning of its own.
    ''' </summary>
    Public Function WriteXMLAllResponses(ByVal TargetXMLFile As [String], ByVal OnlyMostRecentPerKeypad As [Boolean]) As Int16
        Return _BaseControllerObj.WriteXMLAllResponses(TargetXMLFile, OnlyMostRecentPerKeypad)
    End Function

    Public Function WriteXMLAgainstPollID(ByVal TargetXMLFile As [String], ByVal PollID As [String], ByVal OnlyMostRecentPerKeypad As [Boolean]) As Int16
        Return _BaseControllerObj.WriteXMLAgainstPollID(TargetXMLFile, PollID, OnlyMostRecentPerKeypad)
    End Function

    Public Function WriteXMLAfterMarker(ByVal TargetXMLFile As [String], ByVal OnlyMostRecentPerKeypad As [Boolean]) As Int16
        Return _BaseControllerObj.WriteXMLAfterMarker(TargetXMLFile, OnlyMostRecentPerKeypad)
    End Function

    Public Function CanWriteXML() As Int16
        Return _BaseControllerObj.CanWriteXML()
    End Function

    ''' <summary>
    ''' The three GetResponses overloads differ only in their second argument. A String selects the
    ''' PollID overload, a Boolean selects the SetMarker overload, and omitting it selects this one.
    ''' Each overload converts the controller's list with ConvertToResponseSimple.
    ''' </summary>
    Public Function GetResponses(ByVal OnlyMostRecentPerKeypad As [Boolean]) As List(Of ResponseSimple)
        Dim src As List(Of TalronoAPI.Response) = _BaseControllerObj.GetResponses(OnlyMostRecentPerKeypad)
        Return ResponseSimple.ConvertToResponseSimple(src)
    End Function

    Public Function GetResponses(ByVal OnlyMostRecentPerKeypad As [Boolean], ByVal PollID As [String]) As List(Of ResponseSimple)
        Dim src As List(Of TalronoAPI.Response) = _BaseControllerObj.GetResponses(OnlyMostRecentPerKeypad, PollID)
        Return ResponseSimple.ConvertToResponseSimple(src)
    End Function

    Public Function GetResponses(ByVal OnlyMostRecentPerKeypad As [Boolean], ByVal SetMarker As Boolean) As List(Of ResponseSimple)
        Dim src As List(Of TalronoAPI.Response) = _BaseControllerObj.GetResponses(OnlyMostRecentPerKeypad, SetMarker)
        Return ResponseSimple.ConvertToResponseSimple(src)
    End Function

    ''' <summary>
    ''' GetResponsesAfterMarker and WriteXMLAfterMarker take no marker argument, so their result
    ''' depends on state held in the controller. SetResponseMarker and the SetMarker overload of
    ''' GetResponses are the members here that forward marker calls.
    ''' </summary>
    Public Function GetResponsesAfterMarker(ByVal OnlyMostRecentPerKeypad As [Boolean]) As List(Of ResponseSimple)
        Dim src As List(Of TalronoAPI.Response) = _BaseControllerObj.GetResponsesAfterMarker(OnlyMostRecentPerKeypad)
        Return ResponseSimple.ConvertToResponseSimple(src)
    End Function

    Public Function GetResponsesAgainstPollID(ByVal OnlyMostRecentPerKeypad As [Boolean], ByVal PollID As [String]) As List(Of ResponseSimple)
        Dim src As List(Of TalronoAPI.Response) = _BaseControllerObj.GetResponsesAgainstPollID(OnlyMostRecentPerKeypad, PollID)
        Return ResponseSimple.ConvertToResponseSimple(src)
    End Function

    Public Sub SetResponseMarker()
        _BaseControllerObj.SetResponseMarker()
    End Sub

    Public Function GetAllResponses(ByVal OnlyMostRecentPerKeypad As [Boolean]) As List(Of ResponseSimple)
        Dim src As List(Of TalronoAPI.Response) = _BaseControllerObj.GetAllResponses(OnlyMostRecentPerKeypad)
        Return ResponseSimple.ConvertToResponseSimple(src)
    End Function

    ''' <summary>
    ''' No responses are cached in this wrapper. After this call, ResponseList and the GetResponses
    ''' members reflect only what the controller still holds.
    ''' </summary>
    Public Sub ClearAllResponses()
        _BaseControllerObj.ClearAllResponses()
    End Sub

    ''' <summary>
    ''' Optional defaults are compiled into each calling site. Changing the default of baseAddress
    ''' or rfPower here therefore does not affect callers that are already built.
    ''' </summary>
    Public Function SetBaseProperties(portAddress As [String], baseID As [String], Optional baseAddress As [String] = "", Optional rfPower As EnumsSimple.RFPower = EnumsSimple.RFPower.RF_Default) As [Boolean]
        ' CType converts by underlying numeric value, so each EnumsSimple.RFPower member must keep
        ' the same number as its TalronoAPI.Enums.RFPower counterpart.
        Return _BaseControllerObj.SetBaseProperties(portAddress, baseID, baseAddress, CType(rfPower, TalronoAPI.Enums.RFPower))
    End Function

    Public Sub RequestBaseInformation(portAddress As [String])
        _BaseControllerObj.RequestBaseInformation(portAddress)
    End Sub

    ''' <summary>
    ''' serialNumber is ByRef so that a COM caller's variable can receive the value. The wrapper
    ''' adds no step between the controller and that variable, and the Boolean result is the
    ''' controller's own.
    ''' </summary>
    Public Function ReadDeviceSerialNumber(port As [String], ByRef serialNumber As [String], isDefault As [Boolean]) As [Boolean]
        Return _BaseControllerObj.ReadDeviceSerialNumber(port, serialNumber, isDefault)
    End Function

    Public Sub RequestAllBasesInformation()
        _BaseControllerObj.RequestAllBasesInformation()
    End Sub

    Public Function IsPollingOpened(portAddress As [String]) As [Boolean]
        Return _BaseControllerObj.IsPollingOpened(portAddress)
    End Function

    ''' <summary>
    ''' includeDisabledBases is passed on unchanged. The controller's Base list is converted by
    ''' BaseSimple.ConvertToBaseSimple into a new list on every call.
    ''' </summary>
    Public Function GetBases(includeDisabledBases As [Boolean]) As List(Of BaseSimple)
        Dim src As List(Of TalronoAPI.Base) = _BaseControllerObj.GetBases(includeDisabledBases)
        Return BaseSimple.ConvertToBaseSimple(src)
    End Function

    Public Function GetBaseType(ByRef portAddress As [String]) As EnumsSimple.BaseType
        Return _BaseControllerObj.GetBaseType(portAddress)
    End Function

    ''' <summary>
    ''' The five settings are sent in the same order that the BasicFeature event reports them, after
    ''' its baseID. Values received from that event can therefore be passed back by position.
    ''' </summary>
    Public Sub SetBasicFeature(ByVal portAddress As String, ByVal KeyReportMode As Long, ByVal KeyOffTime As Long, ByVal BackLightMode As Long, ByVal BuzzerMode As Long, ByVal CommitMode As Long)
        _BaseControllerObj.SetBasicFeature(portAddress, KeyReportMode, KeyOffTime, BackLightMode, BuzzerMode, CommitMode)
    End Sub

    ''' <summary>
    ''' GetConfig, GetBasicFeature, GetBaseMatchMode and KeypadGetModelInfo return nothing to the
    ''' caller. This wrapper has no other return path for their data, so any reply must reach a COM
    ''' client through one of the events above.
    ''' </summary>
    Public Sub GetConfig(ByVal portAddress As String)
        _BaseControllerObj.GetConfig(portAddress)
    End Sub

    Public Sub KeypadRemoteOff(keypadID As Long)
        _BaseControllerObj.KeypadRemoteOff(keypadID)
    End Sub

    Public Sub GetBasicFeature(ByVal baseID As String)
        _BaseControllerObj.GetBasicFeature(baseID)
    End Sub

    ''' <summary>
    ''' StartMatch takes a base ID as a String, while StopMatch takes no argument. Both return the
    ''' controller's Boolean unchanged.
    ''' </summary>
    Public Function StartMatch(ByVal baseID As String) As Boolean
        Return _BaseControllerObj.StartMatch(baseID)
    End Function

    Public Function StopMatch() As Boolean
        Return _BaseControllerObj.StopMatch()
    End Function

    ''' <summary>
    ''' portAddress is optional, and its default is forwarded as it is, so the controller alone
    ''' decides what an omitted port means.
    ''' </summary>
    Public Function KeypadSetConfig(ByVal keyID As Long, ByVal offTime As Long, Optional ByVal portAddress As String = "") As Boolean
        Return _BaseControllerObj.KeypadSetConfig(keyID, offTime, portAddress)
    End Function

    Public Sub KeypadGetModelInfo()
        _BaseControllerObj.KeypadGetModelInfo()
    End Sub

    Public Function ResetDeviceSerialNumber(ByVal port As String) As Boolean
        Return _BaseControllerObj.ResetDeviceSerialNumber(port)
    End Function

    Public Sub SetBaseMatchMode(ByVal baseID As Long, matchMode As EnumsSimple.BaseMatchMode, ByVal baseName As String)
        _BaseControllerObj.SetBaseMatchMode(baseID, matchMode, baseName)
    End Sub

    Public Sub GetBaseMatchMode(ByVal baseID As Long)
        _BaseControllerObj.GetBaseMatchMode(baseID)
    End Sub

    Public Sub DisconnectAllBases()
        _BaseControllerObj.DisconnectAllBases()
    End Sub

    ''' <summary>
    ''' ParamArray lets VB callers list IDs or pass none, in which case appIDs is an empty array
    ''' rather than Nothing; COM callers pass an array. The whole array is forwarded in a single
    ''' call, and HigherAppID reads the controller's value, not this array.
    ''' </summary>
    Public Sub SetAppID(ByVal ParamArray appIDs As [Int32]())
        _BaseControllerObj.SetAppID(appIDs)
    End Sub

    Public Sub SetLoggingDirectoryPath(ByVal path As [String])
        ' This sets TalronoAPI.Config rather than this instance's controller, so the path applies
        ' to every BaseControllerSimple in the process.
        TalronoAPI.Config.LogDirectoryPath = path
    End Sub

    ''' <summary>
    ''' Takes no argument, so this wrapper does not tie closing to a particular poll or port.
    ''' IsPollingOpened is the per-port query for polling state.
    ''' </summary>
    Public Sub ClosePolling()
        _BaseControllerObj.ClosePolling()
    End Sub

End Class
