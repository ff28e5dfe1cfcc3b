''' <summary>
''' The controller the add-in holds. Each instance owns a LorriDex.BaseControllerSimple, forwards
''' calls to it with DraneTo types converted to the server's, and re-raises the server's events
''' with DraneTo types.
''' </summary>
Public Class BaseControllerSimple
    ''' <summary>
    ''' This is the server controller that the wrapper owns. It is created once in New and never
    ''' replaced, and every public member forwards to it.
    ''' </summary>
    Private _BaseControllerObj As LorriDex.BaseControllerSimple

    ''' <summary>
    ''' The signature matches the server's event except for pollingGroups, which is DraneTo's
    ''' PollingGroupsSimple instead of the server type.
    ''' </summary>
    Public Event OnBaseProperties(ByVal portName As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal baseFirmwareMajor As Long, ByVal baseFirmwareMinor As Long, ByVal baseSerialNumber As String, ByVal pollingMode As Long, ByRef pollingGroups As PollingGroupsSimple)
    Public Event OnKeypadResponse(ByVal sessionID As String, ByVal portAddress As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal keypadAddress As Long, ByVal keypadSerialNumber As Long, ByVal timeStamp As Long, ByVal batteryLevel As Long, ByVal firmwareVersionMajor As Long, ByVal firmwareVersionMinor As Long, ByVal selectedOption As String)
    Public Event HardwareInitializationComplete(ByVal numberOfEnabledBases As Integer, ByVal numberOfDetectedBases As Integer)
    Public Event OnBaseDisconnect(ByVal baseID As Long, ByVal baseSerial As String)
    Public Event BaseConfig(ByVal BaseID As Long, ByVal BaseChannel As Long, ByVal KeyIDMin As Long, ByVal KeyIDMax As Long, ByVal RFPower As Long)

    ''' <summary>
    ''' The handlers are attached at construction, so server events raised from then on reach this
    ''' wrapper's subscribers. Nothing in the class detaches them.
    ''' </summary>
    Public Sub New()
        _BaseControllerObj = New LorriDex.BaseControllerSimple
        AddHandler _BaseControllerObj.OnBaseProperties, AddressOf Port_OnBaseProperties
        AddHandler _BaseControllerObj.OnKeypadResponse, AddressOf Port_OnKeypadResponse
        AddHandler _BaseControllerObj.HardwareInitializationComplete, AddressOf HardwareInitializationCompleteHandler
        AddHandler _BaseControllerObj.OnBaseDisconnect, AddressOf Port_OnBaseDisconnect
        AddHandler _BaseControllerObj.BaseConfig, AddressOf BaseManage_BaseConfig
    End Sub

    Private Sub Port_OnBaseProperties(ByVal portName As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal baseFirmwareMajor As Long, ByVal baseFirmwareMinor As Long, ByVal baseSerialNumber As String, ByVal pollingMode As Long, ByRef pollingGroups As LorriDex.PollingGroupsSimple)
        ' The server's polling groups are converted with the shared
        ' PollingGroupsSimple.MarshallDataType before the event is raised. pg is a local, so a
        ' subscriber that assigns a new object to the ByRef argument changes only pg, and the
        ' server's pollingGroups is not written back.
        Dim pg As PollingGroupsSimple = PollingGroupsSimple.MarshallDataType(pollingGroups)
        RaiseEvent OnBaseProperties(portName, baseID, baseAddress, baseFirmwareMajor, baseFirmwareMinor, baseSerialNumber, pollingMode, pg)
    End Sub

    Private Sub Port_OnKeypadResponse(ByVal sessionID As String, ByVal portAddress As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal keypadAddress As Long, ByVal keypadSerialNumber As Long, ByVal timeStamp As Long, ByVal batteryLevel As Long, ByVal firmwareVersionMajor As Long, ByVal firmwareVersionMinor As Long, ByVal selectedOption As String)
        ' Every argument here is a String or a Long, so the event is re-raised with the values
        ' exactly as received, with no conversion.
        RaiseEvent OnKeypadResponse(sessionID, portAddress, baseID, baseAddress, keypadAddress, keypadSerialNumber, timeStamp, batteryLevel, firmwareVersionMajor, firmwareVersionMinor, selectedOption)
    End Sub

    Private Sub HardwareInitializationCompleteHandler(ByVal numberOfEnabledBases As Integer, ByVal numberOfDetectedBases As Integer)
        RaiseEvent HardwareInitializationComplete(numberOfEnabledBases, numberOfDetectedBases)
    End Sub

    Private Sub Port_OnBaseDisconnect(ByVal baseID As Long, ByVal baseSerial As String)
        RaiseEvent OnBaseDisconnect(baseID, baseSerial)
    End Sub

    Private Sub BaseManage_BaseConfig(ByVal BaseID As Long, ByVal BaseChannel As Long, ByVal KeyIDMin As Long, ByVal KeyIDMax As Long, ByVal RFPower As Long)
        RaiseEvent BaseConfig(BaseID, BaseChannel, KeyIDMin, KeyIDMax, RFPower)
    End Sub

    ''' <summary>
    ''' The value is read and written directly on the server object, and this wrapper keeps no copy.
    ''' </summary>
    Public Property LicenseFolderPath() As String
        Get
            Return _BaseControllerObj.LicenseFolderPath
        End Get
        Set(ByVal value As String)
            _BaseControllerObj.LicenseFolderPath = value
        End Set
    End Property

    Public ReadOnly Property HigherAppID() As Integer
        Get
            Return _BaseControllerObj.HigherAppID
        End Get
    End Property

    Public ReadOnly Property IsAccessible() As Boolean
        Get
            Return _BaseControllerObj.IsAccessible
        End Get
    End Property

    ''' <summary>
    ''' ParamArray lets callers pass the IDs one by one or as an array. With no argument, the server
    ''' receives an empty array.
    ''' </summary>
    Public Sub SetAppID(ByVal ParamArray appIDs As Integer())
        _BaseControllerObj.SetAppID(appIDs)
    End Sub

    Public Sub ConnectAllBases()
        _BaseControllerObj.ConnectAllBases()
    End Sub

    Public Sub Connect(ByVal portAddress As String)
        _BaseControllerObj.Connect(portAddress)
    End Sub

    Public Sub ConnectAllProVoteBases()
        _BaseControllerObj.ConnectAllProVoteBases()
    End Sub

    Public Sub ConnectAllMyVoteBases()
        _BaseControllerObj.ConnectAllMyVoteBases()
    End Sub

    Public Sub ConnectAllEnjoyBases()
        _BaseControllerObj.ConnectAllEnjoyBases()
    End Sub

    Public Sub DisconnectBase(ByVal portAddress As String)
        _BaseControllerObj.DisconnectBase(portAddress)
    End Sub

    Public Sub DisconnectAllBases()
        _BaseControllerObj.DisconnectAllBases()
    End Sub

    Public Sub DisconnectAllProVoteBases()
        _BaseControllerObj.DisconnectAllProVoteBases()
    End Sub

    Public Function EnableBase(ByVal portAddress As String) As Boolean
        Return _BaseControllerObj.EnableBase(portAddress)
    End Function

    Public Sub DisableBase(ByVal portAddress As String)
        _BaseControllerObj.DisableBase(portAddress)
    End Sub

    Public Function GetBases(ByVal includeDisabledBases As Boolean) As List(Of BaseSimple)
        ' ConvertToBaseSimple copies each server base into a new BaseSimple, so changing a
        ' returned item does not change the server. Call GetBases again to see the current state.
        Return BaseSimple.ConvertToBaseSimple(_BaseControllerObj.GetBases(includeDisabledBases))
    End Function

    Public Function GetBaseType(ByVal portAddress As String) As EnumsSimple.BaseType
        ' CType between the two BaseType enums converts by underlying number. Each server value
        ' therefore maps to the DraneTo member with the same number, and a number that DraneTo
        ' does not define passes through without a name.
        Return CType(_BaseControllerObj.GetBaseType(portAddress), EnumsSimple.BaseType)
    End Function

    ''' <summary>
    ''' Each OpenPolling overload converts its question with that question's own MarshallDataType
    ''' before the call. A Nothing question throws NullReferenceException here, before the server is
    ''' reached.
    ''' </summary>
    Public Function OpenPolling(ByVal Choice As QuestionTypes.ChoiceSimple) As String
        Return _BaseControllerObj.OpenPolling(Choice.MarshallDataType())
    End Function

    Public Function OpenPolling(ByVal Sequence As QuestionTypes.SequenceSimple) As String
        Return _BaseControllerObj.OpenPolling(Sequence.MarshallDataType())
    End Function

    Public Function OpenPolling(ByVal Message As QuestionTypes.MessageSimple) As String
        Return _BaseControllerObj.OpenPolling(Message.MarshallDataType())
    End Function

    ''' <summary>
    ''' This overload also passes a caller-supplied pollID and returns nothing, whereas the other
    ''' OpenPolling overloads return the server's String.
    ''' </summary>
    Public Sub OpenPolling(ByVal Sequence As QuestionTypes.SequenceSimple, ByVal pollID As String)
        _BaseControllerObj.OpenPolling(Sequence.MarshallDataType(), pollID)
    End Sub

    Public Sub ClosePolling()
        _BaseControllerObj.ClosePolling()
    End Sub

    Public Function IsPollingOpened(ByVal portAddress As String) As Boolean
        Return _BaseControllerObj.IsPollingOpened(portAddress)
    End Function

    Public Function CreatePollingGroup(ByVal OneToHundred As Boolean, ByVal HundredOneToTwoHundred As Boolean, ByVal TwoHundredOneToThreeHundred As Boolean, ByVal ThreeHundredOneToFourHundred As Boolean, ByVal FourHundredOneToFiveHundred As Boolean) As PollingGroupsSimple
        ' The five flags go to the server in the same order, and the server's result is converted
        ' back with the shared MarshallDataType.
        Return PollingGroupsSimple.MarshallDataType(_BaseControllerObj.CreatePollingGroup(OneToHundred, HundredOneToTwoHundred, TwoHundredOneToThreeHundred, ThreeHundredOneToFourHundred, FourHundredOneToFiveHundred))
    End Function

    Public Sub SetPollingGroups(ByVal portAddress As String, ByVal pollingGroup As PollingGroupsSimple)
        ' Here the instance MarshallDataType turns DraneTo's group into the server type, which is
        ' the reverse of the conversion in CreatePollingGroup.
        _BaseControllerObj.SetPollingGroups(portAddress, pollingGroup.MarshallDataType())
    End Sub

    Public Function SetBaseProperties(ByVal portAddress As String, ByVal baseID As String, Optional ByVal baseAddress As String = "", Optional ByVal rfPower As EnumsSimple.RFPower = EnumsSimple.RFPower.RF_Default) As Boolean
        ' baseAddress defaults to an empty String and rfPower to RF_Default. rfPower is cast by
        ' number to the server's RFPower enum, as in GetBaseType.
        Return _BaseControllerObj.SetBaseProperties(portAddress, baseID, baseAddress, CType(rfPower, LorriDex.EnumsSimple.RFPower))
    End Function

    Public Sub RequestBaseInformation(ByVal portAddress As String)
        _BaseControllerObj.RequestBaseInformation(portAddress)
    End Sub

    Public Sub RequestAllBasesInformation()
        _BaseControllerObj.RequestAllBasesInformation()
    End Sub

    Public Sub SetBasicFeature(ByVal portAddress As String, ByVal KeyReportMode As Long, ByVal KeyOffTime As Long, ByVal BackLightMode As Long, ByVal BuzzerMode As Long, ByVal CommitMode As Long)
        ' The five Long settings are passed through unchecked, so any range rules are left to the
        ' server.
        _BaseControllerObj.SetBasicFeature(portAddress, KeyReportMode, KeyOffTime, BackLightMode, BuzzerMode, CommitMode)
    End Sub

    Public Sub GetConfig(ByVal portAddress As String)
        _BaseControllerObj.GetConfig(portAddress)
    End Sub
End Class
