''' <summary>
''' Gathers the named numbers that the add-in's wrapper classes share. These cover base hardware
''' families and their modes, question settings, serial-port options, logging targets, license
''' states, RF power, and the codes of a base's message protocol. The class holds only nested enums,
''' so callers write EnumsSimple.StartMode and so on. Many enums give one number several names. Such
''' aliases compare equal and convert to the same Integer, so tests can use any of them.
''' Enum.ToString on that value may return any one of the names.
''' </summary>
Public NotInheritable Class EnumsSimple


#Region "Enums to set the Base Type"

    ''' <summary>
    ''' A BaseType variable left unset holds 0 (NONE, Unknown: no base). The other names the
    ''' add-in uses stand on the four families' numbers.
    ''' </summary>
    Public Enum BaseType
        ''' <summary>
        ''' The four families take 1 to 4 and every later name aliases one of them. So BaseType.COM
        ''' = BaseType.ProVotePort is True, and Case BaseType.COM matches a value of 1.
        ''' </summary>
        ProVotePort = 1
        Ethernet = 2
        MyVote = 3
        Enjoy = 4
        NONE = 0
        Unknown = 0
        Base = ProVotePort
        COM = ProVotePort
        COMPortBase = ProVotePort
        ProVote = ProVotePort
        PRO_VOTE = ProVotePort
        ProVoteSerial = ProVotePort
        ProVoteUsb = ProVotePort
        ProVoteClassic = ProVotePort
        EthernetIP = Ethernet
        EthernetBase = Ethernet
        ProVoteEthernet = Ethernet
        MY_VOTE = MyVote
        MYVOTE2 = MyVote
        MyVoteUsb = MyVote
        WifiKeyPad = MyVote
        ENJOY_VOTE = Enjoy
        EnjoyVote = Enjoy
        EnjoyUsb = Enjoy
        Ethernet_Enjoy = Enjoy
    End Enum

    ''' <summary>
    ''' Numbering starts at 0, so an unset variable reads as DefaultMatchMode.
    ''' </summary>
    Public Enum BaseMatchMode
        DefaultMatchMode = 0
        FixedMatch = 1
        DynamicMatch = 2
        FreeNoMatch = 3
    End Enum


    ''' <summary>
    ''' No member is 0, so an unset BaseStatus matches none of these names; None is 5, not the
    ''' default.
    ''' </summary>
    Public Enum BaseStatus
        Connected = 1
        Disconnected = 2
        Enabled = 3
        Disabled = 4
        None = 5
    End Enum

    Public Enum EnjoyDeviceType
        rf217 = 1
        rf218 = 2
        rf219 = 3
    End Enum

    ''' <summary>
    ''' This enum, EnjoyDeviceType and EnjoyBaseType all start at 1, so an unset value of any of
    ''' them matches no name. TCPIP is 2 here but 3 in EnjoyBaseType, so a cast by number between
    ''' the two changes its meaning.
    ''' </summary>
    Public Enum MyVoteBaseType
        USB = 1
        TCPIP = 2
    End Enum

    Public Enum EnjoyBaseType
        HID = 1
        SERIAL = 2
        TCPIP = 3
    End Enum

#End Region

#Region "Enums for Question Types"
    ''' <summary>
    ''' An unset QuestionType holds None (0). Members 1 to 8 match by name the settings classes in
    ''' the QuestionTypes namespace, with Choices standing for ChoiceSimple.
    ''' </summary>
    Public Enum QuestionType
        None = 0
        SignIn = 1
        TrueFalse = 2
        Choices = 3
        Grade = 4
        Sequence = 5
        Number = 6
        RushAnswer = 7
        Message = 8
    End Enum

    ''' <summary>
    ''' NoRule is 0 and so the unset value, though NumberSimple starts its field at Numeric.
    ''' </summary>
    Public Enum NumberMode
        NoRule = 0
        Numeric = 1
    End Enum
    Public Enum TrueFalseMode
        TrueFalse = 1
        YesNo = 2
        YesNoAbstain = 3
    End Enum
    ''' <summary>
    ''' Numeric, Enabled and Default all equal Number (1), so only Letter (0) differs.
    ''' </summary>
    Public Enum OptionsMode
        Letter = 0
        Number = 1
        Numeric = Number
        Enabled = Number
        [Default] = Number
    End Enum
    ''' <summary>
    ''' Enabled and Default alias Allowed (0), NO aliases Disallowed (1), and Yes_No aliases
    ''' Repeated (2); an unset field reads as Allowed.
    ''' </summary>
    Public Enum LessEnabled
        Allowed = 0
        Disallowed = 1
        Repeated = 2
        Enabled = Allowed
        [Default] = Allowed
        NO = Disallowed
        Yes_No = Repeated
    End Enum
    Public Enum SignInMode
        PressKey = 0
        PressCode = 1
        ICCard = 2
    End Enum

    ''' <summary>
    ''' QT_Unknow (0) is the unset value and the other eight run 1 to 8. The numbers differ from
    ''' QuestionType, where Number is 6 but QT_Number is 4, so a numeric cast between them changes
    ''' meaning.
    ''' </summary>
    Public Enum EnjoyQuizType
        QT_Unknow = 0
        QT_Rush = 1
        QT_Single = 2
        QT_Multiple = 3
        QT_Number = 4
        QT_Text = 5
        QT_Classify = 6
        QT_Sort = 7
        Qt_JudgeOrVote = 8
    End Enum


    ''' <summary>
    ''' Disabled aliases Unclassified (0) and Default aliases Classified (1). An unset field is
    ''' Unclassified, while the question classes set Classified explicitly.
    ''' </summary>
    Public Enum SecrecyMode
        Unclassified = 0
        Classified = 1
        Disabled = Unclassified
        [Default] = Classified
    End Enum

    ''' <summary>
    ''' Continuous aliases Continues (0), and Default and Texting alias StartAfresh (1).
    ''' MessageSimple has no initializer, so it starts at Continues, while the other question
    ''' classes start at StartAfresh.
    ''' </summary>
    Public Enum StartMode
        Continues = 0
        StartAfresh = 1
        Resubmit = 2
        Continuous = Continues
        [Default] = StartAfresh
        Texting = StartAfresh
    End Enum


    ''' <summary>
    ''' Enabled and Default alias Modifiable (1), and NotModifiable (0) is what an unset field
    ''' holds.
    ''' </summary>
    Public Enum ModifyMode
        NotModifiable = 0
        Modifiable = 1
        Enabled = Modifiable
        [Default] = Modifiable
    End Enum

#End Region


#Region "Enums for Serial Port as per System.IO.Port"

    ''' <summary>
    ''' These values match System.IO.Ports.Handshake, StopBits and Parity member by member, so a
    ''' CType to those types keeps the meaning; for example, RequestToSendXOnXOff is 3 in both.
    ''' </summary>
    Public Enum HandShake
        None = 0
        XOnXOff = 1
        RequestToSend = 2
        RequestToSendXOnXOff = 3
    End Enum
    Public Enum StopBits
        None = 0
        One = 1
        Two = 2
        OnePointFive = 3
    End Enum
    Public Enum Parity
        None = 0
        Odd = 1
        Even = 2
        Mark = 3
        Space = 4
    End Enum

#End Region


#Region "Enums for Logging Purposes"
    Public Enum Target
        None = 0
        Logging = 1
        Text = 2
        XML = 3
        Database = 4
    End Enum

    ''' <summary>
    ''' Apart from Enhanced, the values are distinct powers of two. Enhanced is 3, equal to Errors
    ''' Or Warning, so a bit test for either of those also matches it.
    ''' </summary>
    Friend Enum LogType
        Errors = 1
        FailureAudit = 16
        Information = 4
        SuccessAudit = 8
        Warning = 2
        Enhanced = 3
    End Enum

    ''' <summary>
    ''' 0 means no license. Values 1 to 4 pair each license level with base connection: Pro takes 1
    ''' and 2, Essential takes 3 and 4.
    ''' </summary>
    Public Enum VersionType
        NoLicense = 0
        ProLicenseBaseConnected = 1
        ProLicenseBaseNotConnected = 2
        EssentialLicenseBaseConnected = 3
        EssentialLicenseBaseNotConnected = 4
    End Enum

#End Region

#Region "Enums for Handling Base"
    ''' <summary>
    ''' Off aliases RF_Default, so both are 0, the value of an unset field.
    ''' </summary>
    Public Enum RFPower
        RF_Default = 0
        RF_FullPower = 1
        RF_MediumPower = 2
        RF_LowPower = 3
        Off = RF_Default
    End Enum

#End Region

#Region "Enums for Parsing"

    Friend Enum ParsingState
        IDLE = 0
        READING = 0
        PARSING = 0
    End Enum

    Friend Enum MessageFieldCodes
        MFC_StartOfTransmission = 1
        MFC_MessageTypeCode = 2
        MFC_PayloadByteLength = 3
        MFC_Payload = 4
        MFC_CRC = 5
    End Enum

    Friend Enum MessageStatusCodes
        MessageComplete = 1
        MessageInvalid = 2
        InternalError = 3
    End Enum

    ''' <summary>
    ''' Every code fits in one byte, and UnknownCode (0) is the unset value. Codes 128, 129, 130,
    ''' 144, 145 and 255 have the high bit set, while 1 to 4 and 16 to 22 do not.
    ''' </summary>
    Friend Enum MessageTypeCodes
        UnknownCode = 0
        BaseReset = 1
        RequestBaseInformation = 2
        BaseIdentificationProperties = 3
        AdvancedBaseDefaultBehavior = 4
        SessionKeypadOptions = 16
        SessionPollingControl = 17
        TimestampReset = 18
        AddressCounterReset = 19
        RequestLastAddress = 20
        BaseInformationReporting = 21
        BaseHardwareOptions = 22
        BaseAcknowledge = 128
        BasePropertiesAndDefaultOperation = 129
        KeypadAddressAssignment = 130
        KeypadResponseData = 144
        ReportKeypadSerialNumbers = 145
        ErrorReport = 255
    End Enum

    ''' <summary>
    ''' Most messages take a run of consecutive numbers, but the BaseIdentificationProperties fields
    ''' are split (43, then 52 and 53). So don't infer a message type from a numeric range.
    ''' </summary>
    Friend Enum PayloadByte
        ErrorReport_LastReceivedMTC = 1
        ErrorReport_ErrorCode = 2
        ErrorReport_Reserved = 3
        KeypadResponseData_BaseID = 4
        KeypadResponseData_BaseAddress = 5
        KeypadResponseData_KeypadGroup = 6
        KeypadResponseData_KeypadAddress = 7
        KeypadResponseData_SerialNumberMSB = 8
        KeypadResponseData_SerialNumber = 9
        KeypadResponseData_SerialNumberLSB = 10
        KeypadResponseData_TimestampMSB = 11
        KeypadResponseData_TimestampLSB = 12
        KeypadResponseData_BatteryLevel = 13
        KeypadResponseData_FirmwareVersionMajor = 14
        KeypadResponseData_FirmwareVersionMinor = 15
        KeypadResponseData_SpareA = 16
        KeypadResponseData_SpareB = 17
        KeypadResponseData_SelectedOption = 18
        KeypadResponseData_UserData1 = 19
        KeypadResponseData_UserData2 = 20
        KeypadResponseData_UserData3 = 21
        KeypadResponseData_UserData4 = 22
        KeypadResponseData_UserData5 = 23
        KeypadResponseData_UserData6 = 24
        KeypadResponseData_UserData7 = 25
        KeypadResponseData_UserData8 = 26
        KeypadResponseData_UserData9 = 27
        BasePropertiesAndDefaultOperation_BaseID = 28
        BasePropertiesAndDefaultOperation_BaseAddress = 29
        BasePropertiesAndDefaultOperation_BaseFirmwareMajor = 30
        BasePropertiesAndDefaultOperation_BaseFirmwareMinor = 31
        BasePropertiesAndDefaultOperation_BaseSerialNumberMSB = 32
        BasePropertiesAndDefaultOperation_BaseSerialNumber = 33
        BasePropertiesAndDefaultOperation_BaseSerialNumberLSB = 34
        BasePropertiesAndDefaultOperation_StartupPollingMode = 35
        BasePropertiesAndDefaultOperation_DynamicRollover = 36
        BasePropertiesAndDefaultOperation_MaximumKeypadAddress = 37
        BasePropertiesAndDefaultOperation_Timers = 38
        BasePropertiesAndDefaultOperation_LinkTimeout = 39
        BasePropertiesAndDefaultOperation_StatusLED = 40
        BasePropertiesAndDefaultOperation_PollingGroups = 41
        BasePropertiesAndDefaultOperation_Reserved = 42
        BaseIdentificationProperties_Reserved = 43
        BaseInformationReporting_Reporting = 44
        KeypadAddressAssignment_LastGroupAssigned = 45
        KeypadAddressAssignment_LastAddressAssigned = 46
        ReportKeypadSerialNumbers_BaseID = 47
        ReportKeypadSerialNumbers_BaseAddress = 48
        ReportKeypadSerialNumbers_SerialNumberMSB = 49
        ReportKeypadSerialNumbers_SerialNumber = 50
        ReportKeypadSerialNumbers_SerialNumberLSB = 51
        BaseIdentificationProperties_BaseID = 52
        BaseIdentificationProperties_BaseAddress = 53
        AdvancedBaseDefaultBehavior_Reserved = 54
        AdvancedBaseDefaultBehavior_DynamicRollover = 55
        AdvancedBaseDefaultBehavior_StatusLED = 56
        SessionKeypadOptions_KeypadMaskA = 57
        SessionKeypadOptions_KeypadMaskB = 58
        SessionKeypadOptions_ConfigurationOptions1 = 59
        SessionKeypadOptions_ReservedByte3 = 60
        SessionKeypadOptions_PollingGroups = 61
        SessionKeypadOptions_ReservedByte5 = 62
        SessionKeypadOptions_ReservedByte6 = 63
        SessionPollingControl_PollingMode = 64
        SessionPollingControl_MaximumKeypadAddress = 65
        SessionPollingControl_Timers = 66
        SessionPollingControl_LinkTimeout = 67
        BaseHardwareOptions_HardwareOptions = 68
    End Enum

#End Region

End Class
