' Defines three COM-visible classes built with ComClass. Each inherits ReferenceCountedObject, so
' every instance holds an ExeCOMServer lock until it is finalized, and each passes its regasm
' register and unregister hooks on to COMHelper. BaseSimple holds one base's ID, serial number and
' connected, enabled and licensed flags, which ConvertToBaseSimple copies from Base objects.
' ConfigSimple keeps no state of its own; its shared log properties read and write Config.
' EnumsSimple holds the nested enums: the Target type that ConfigSimple.LogTarget uses, the
' internal message-type and payload-field codes, and public quiz, base and serial-port settings.
Imports TalronoAPI
Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Exposed to COM through the interface ComClass generates as _BaseSimple. BaseSimpleClassFactory
''' looks up that name as a string, so renaming the class breaks the factory. ComClass takes the class
''' GUID from ClassId.
''' </summary>
<ComClass(BaseSimple.ClassId, BaseSimple.InterfaceId, BaseSimple.EventsId), _
ComVisible(True)> _
Public Class BaseSimple
    Inherits ReferenceCountedObject

    ''' <summary>
    ''' BaseSimpleClassFactory compares a requested riid against this same string, so it acts as
    ''' both the class GUID and an accepted riid.
    ''' </summary>
    Public Const ClassId As String = "df693796-acc7-4819-a399-f1db42b00032"
    ''' <summary>
    ''' ComClass gives the generated _BaseSimple interface this GUID and gives the events interface
    ''' EventsId; COM clients compiled against them bind to these values.
    ''' </summary>
    Public Const InterfaceId As String = "bcea746b-f429-478a-9f94-ea5a6bb8d97e"
    Public Const EventsId As String = "1d6bc725-7adf-4ac1-8fc1-97dee8e7cf90"

    ''' <summary>
    ''' regasm calls this with the Type being registered; the body only passes that Type to
    ''' COMHelper.RegasmRegisterLocalServer.
    ''' </summary>
    <ComRegisterFunction()> _
 <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shared Sub Register(ByVal t As Type)
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            ' The message goes to the registering tool's console, and the rethrow lets the
            ' exception reach regasm, so registration is reported as failed instead of being
            ' skipped silently.
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The counterpart of Register, called by regasm during unregistration with the same Type.
    ''' </summary>
    <ComUnregisterFunction()> _
     <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            ' Uses the same print-then-rethrow handling as Register, so a failed unregistration
            ' also reaches the tool.
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ComClass and the factory's New BaseSimple() both need a public parameterless constructor;
    ''' MyBase.New runs ReferenceCountedObject's constructor, which locks ExeCOMServer for the
    ''' lifetime of this object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds a new list with one BaseSimple for each input Base, in the same order, copying five
    ''' fields. An empty input gives an empty list, and a Nothing list throws NullReferenceException
    ''' at the For Each. lstResponse is ByRef but is never reassigned, so the caller's list stays as
    ''' it was.
    ''' </summary>
    Friend Shared Function ConvertToBaseSimple(ByRef lstResponse As List(Of Base)) As List(Of BaseSimple)
        Dim lstBaseSimple As New List(Of BaseSimple)
        ' The loop variable is named Base, the same as its type; inside the loop, Base refers to
        ' the current item.
        For Each Base As Base In lstResponse
            ' Each BaseSimple created here takes its own ExeCOMServer lock through
            ' ReferenceCountedObject, so converting 10 bases adds 10 locks until those objects are
            ' finalized.
            Dim objBaseSimple As New BaseSimple()

            ' Only these five properties are copied, and the results are independent: reassigning
            ' fields on the Base objects later does not change the returned list.
            objBaseSimple.BaseID = Base.BaseID
            objBaseSimple.IsConnected = Base.IsConnected
            objBaseSimple.IsEnabled = Base.IsEnabled
            objBaseSimple.Licensed = Base.Licensed
            objBaseSimple.SerialNumber = Base.SerialNumber

            lstBaseSimple.Add(objBaseSimple)
        Next

        Return lstBaseSimple
    End Function

    ''' <summary>
    ''' String fields start as Nothing, so BaseID and SerialNumber read as Nothing until they are
    ''' set; the Boolean fields below start as False.
    ''' </summary>
    Private _baseID As String
    Public Property BaseID() As String
        Get
            Return _baseID
        End Get
        Set(ByVal value As String)
            _baseID = value
        End Set
    End Property

    Private _serialNumber As String
    Public Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
        Set(ByVal value As String)
            _serialNumber = value
        End Set
    End Property

    Private _licensed As Boolean
    Public Property Licensed() As Boolean
        Get
            Return _licensed
        End Get
        Set(ByVal value As Boolean)
            _licensed = value
        End Set
    End Property

    Private _isConnected As Boolean
    Public Property IsConnected() As Boolean
        Get
            Return _isConnected
        End Get
        Set(ByVal value As Boolean)
            _isConnected = value
        End Set
    End Property

    Private _isEnabled As Boolean
    Public Property IsEnabled() As Boolean
        Get
            Return _isEnabled
        End Get
        Set(ByVal value As Boolean)
            _isEnabled = value
        End Set
    End Property

End Class

''' <summary>
''' 实现COM接口
''' </summary>
''' <remarks></remarks>
<ComClass(ConfigSimple.ClassId, ConfigSimple.InterfaceId, ConfigSimple.EventsId), _
    ComVisible(True)> _
Public NotInheritable Class ConfigSimple
    Inherits ReferenceCountedObject


    ' These  must match what's used in your setup class. 
    Public Const ClassId As String = "deca9601-6f74-4789-a7d1-9d17543e7675"
    ''' <summary>
    ''' ComClass takes the class GUID from ClassId above, which the factory's riid check also
    ''' compares.
    ''' </summary>
    Public Const InterfaceId As String = "6adb7145-ae80-43eb-a395-14e51309e987"
    ''' <summary>
    ''' ComClass uses this for the events interface; ConfigSimple declares no events.
    ''' </summary>
    Public Const EventsId As String = "482c1ea8-c050-49a8-b2d8-5d296d1e5bd0"

    ' required for COM registration; because this class 
    ' is also exposed as a COM object, we must supply 
    ' these functions and register them with ComRegisterFunctionAttribute 
    <EditorBrowsable(EditorBrowsableState.Never), _
    ComRegisterFunction()> _
    Public Shared Sub Register(ByVal t As Type)
        ' Passes the Type on to COMHelper in the same way as BaseSimple.Register.
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    ' same as above, but to unregister 
    <EditorBrowsable(EditorBrowsableState.Never), _
    ComUnregisterFunction()> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shared and without a backing field: get and set go straight to Config.LogTarget with no
    ''' checks, so every ConfigSimple and every other user of Config.LogTarget sees the same value.
    ''' </summary>
    Public Shared Property LogTarget() As EnumsSimple.Target
        Get
            Return Config.LogTarget
        End Get
        Set(ByVal value As EnumsSimple.Target)
            Config.LogTarget = value
        End Set

    End Property


    Private Shared _logDirectoryPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)
    ''' <summary>
    ''' Like LogTarget, this goes straight to TalronoAPI.Config, so the value is shared across the
    ''' whole process.
    ''' </summary>
    Public Shared Property LogDirectoryPath() As String
        Get
            Return TalronoAPI.Config.LogDirectoryPath
        End Get
        Set(ByVal value As String)
            ' Any string, including Nothing, is passed on unchanged; no path check is done here.
            TalronoAPI.Config.LogDirectoryPath = value
        End Set
    End Property

End Class

''' <summary>
''' 实现COM接口
''' </summary>
''' <remarks></remarks>
<ComClass(EnumsSimple.ClassId, EnumsSimple.InterfaceId, EnumsSimple.EventsId), _
    ComVisible(True)> _
Public NotInheritable Class EnumsSimple
    Inherits ReferenceCountedObject

    ' These  must match what's used in your setup class. 
    Public Const ClassId As String = "0d3db806-660c-4923-8e35-a8c0423191f7"
    ''' <summary>
    ''' ComClass assigns this GUID to the generated _EnumsSimple interface, which is the name
    ''' EnumsSimpleClassFactory looks up.
    ''' </summary>
    Public Const InterfaceId As String = "e748da49-f2d4-4f48-858f-08aa76a1d937"
    Public Const EventsId As String = "9e870952-2eab-49dc-96f3-f0b73edc93b1"

    ' required for COM registration; because this class 
    ' is also exposed as a COM object, we must supply 
    ' these functions and register them with ComRegisterFunctionAttribute 
    <EditorBrowsable(EditorBrowsableState.Never), _
    ComRegisterFunction()> _
    Public Shared Sub Register(ByVal t As Type)
        ' Registers EnumsSimple through the same COMHelper call as the other classes in this file;
        ' a failure is printed and rethrown.
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    ' same as above, but to unregister 
    <EditorBrowsable(EditorBrowsableState.Never), _
    ComUnregisterFunction()> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub


#Region " ENUMS "

#Region " (internal) TYPES AND VALUES "

    ''' <summary>
    ''' One-byte message type codes, in the ranges 1 to 22 and 128 to 255. The hex numbers in
    ''' PayloadByte's section comments refer to these codes, for example 0x90 = 144 =
    ''' KeypadResponseData and 0xFF = 255 = ErrorReport.
    ''' </summary>
    Friend Enum MessageTypeCodes
        UnknownCode = 0
        BaseReset = 1
        RequestBaseInformation = 2
        BaseIdentificationProperties = 3
        AdvancedBaseDefaultBehavior = 4
        ''' <summary>
        ''' Jumps from 4 to 16 (0x10); codes 5 to 15 have no member, so casting such a byte to this
        ''' enum gives an unnamed value.
        ''' </summary>
        SessionKeypadOptions = 16
        SessionPollingControl = 17
        TimestampReset = 18
        AddressCounterReset = 19
        RequestLastAddress = 20
        BaseInformationReporting = 21
        BaseHardwareOptions = 22
        ''' <summary>
        ''' 128 is 0x80, the first code with the high bit set; all the remaining members lie between
        ''' 0x80 and 0xFF.
        ''' </summary>
        BaseAcknowledge = 128
        BasePropertiesAndDefaultOperation = 129
        KeypadAddressAssignment = 130
        KeypadResponseData = 144
        ReportKeypadSerialNumbers = 145
        ErrorReport = 255
    End Enum

    ''' <summary>
    ''' Field identifiers numbered consecutively from 1 to 68 across all message blocks, so no two
    ''' members share a value, even across different messages.
    ''' </summary>
    Friend Enum PayloadByte As Integer
        ' Error Report message def. (0xFF) 
        ErrorReport_LastReceivedMTC = 1
        ErrorReport_ErrorCode = 2
        ErrorReport_Reserved = 3

        ' Keypad Response Data message def. (0x90) 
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

        ' Base Properties and Default Operation message def. (0x81) 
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

        ''' <summary>
        ''' Belongs to BaseIdentificationProperties (type 3); that message's BaseID and BaseAddress
        ''' fields appear further down, at 52 and 53, in the obsolete group.
        ''' </summary>
        BaseIdentificationProperties_Reserved = 43

        ' Base Information Reporting message def. (0x15) 
        BaseInformationReporting_Reporting = 44

        ' Keypad Address Assignment message def. (0x82) 
        KeypadAddressAssignment_LastGroupAssigned = 45
        KeypadAddressAssignment_LastAddressAssigned = 46

        ' Report Keypad Serial Numbers message def. (0x91) 
        ReportKeypadSerialNumbers_BaseID = 47
        ReportKeypadSerialNumbers_BaseAddress = 48
        ReportKeypadSerialNumbers_SerialNumberMSB = 49
        ReportKeypadSerialNumbers_SerialNumber = 50
        ReportKeypadSerialNumbers_SerialNumberLSB = 51

        ' Obsolete minor version message types 
        BaseIdentificationProperties_BaseID = 52
        BaseIdentificationProperties_BaseAddress = 53
        ''' <summary>
        ''' Fields 54 to 67 cover types 4, 16 and 17 (AdvancedBaseDefaultBehavior,
        ''' SessionKeypadOptions and SessionPollingControl), next to the two
        ''' BaseIdentificationProperties fields above.
        ''' </summary>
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

        ' Base Hardware Options message def. (0x16) 
        BaseHardwareOptions_HardwareOptions = 68
    End Enum


#End Region

#Region " (internal) CODES "

    ''' <summary>
    ''' Errors 1, Warning 2, Information 4, SuccessAudit 8 and FailureAudit 16 have the same numbers
    ''' as System.Diagnostics.EventLogEntryType. Enhanced = 3 is not a power of two and equals
    ''' Errors Or Warning, so a bit test cannot tell it apart from those two.
    ''' </summary>
    Friend Enum LogType As Integer
        Errors = 1
        FailureAudit = 16
        Information = 4
        SuccessAudit = 8
        Warning = 2
        Enhanced = 3
    End Enum

    ''' <summary>
    ''' Values 1 to 5 follow the order in which the fields are listed: start, type code, payload
    ''' length, payload, CRC.
    ''' </summary>
    Friend Enum MessageFieldCodes
        MFC_StartOfTransmission = 1
        MFC_MessageTypeCode = 2
        MFC_PayloadByteLength = 3
        MFC_Payload = 4
        MFC_CRC = 5
    End Enum

    ''' <summary>
    ''' No member is 0, so a MessageStatusCodes variable left at its default matches none of these
    ''' outcomes.
    ''' </summary>
    Friend Enum MessageStatusCodes
        MessageComplete = 1
        MessageInvalid = 2
        InternalError = 3
    End Enum


    Friend Enum ParsingState
        IDLE = &H0
        READING = &H0
        PARSING = &H0
    End Enum

#End Region


    ''' <summary>
    ''' Starts at 1, so an unset TrueFalseMode (0) is not a named mode.
    ''' </summary>
    Public Enum TrueFalseMode
        TrueFalse = 1
        YesNo = 2
        YesNoAbstain = 3
    End Enum

    Public Enum SignInMode
        PressKey = 0
        PressCode = 1
        ICCard = 2
    End Enum

    ''' <summary>
    ''' The numbering differs from EnjoyQuizType: Number is 6 here but QT_Number is 4 there, so
    ''' converting between the two by integer changes the meaning.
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

    Public Enum StartMode
        Continues = 0
        StartAfresh = 1
        Resubmit = 2
    End Enum

    Public Enum ModifyMode
        NotModifiable = 0
        Modifiable = 1
    End Enum

    Public Enum SecrecyMode
        Unclassified = 0
        Classified = 1
    End Enum

    Public Enum OptionsMode
        Letter = 0
        Number = 1
    End Enum

    Public Enum LessEnabled
        Allowed = 0
        Disallowed = 1
        Repeated = 2
    End Enum

    Public Enum NumberMode
        NoRule = 0
        Numeric = 1
    End Enum

    ''' <summary>
    ''' DefaultMatchMode is 0, the value an unset BaseMatchMode holds.
    ''' </summary>
    Public Enum BaseMatchMode
        DefaultMatchMode = 0
        FixedMatch = 1
        DynamicMatch = 2
        FreeNoMatch = 3

    End Enum


#End Region

#Region " ENUMS "

    ''' <summary>
    ''' NoLicense is 0, so an unset VersionType reads as no license.
    ''' </summary>
    Public Enum VersionType
        NoLicense = 0
        ProLicenseBaseConnected = 1
        ProLicenseBaseNotConnected = 2
        EssentialLicenseBaseConnected = 3
        EssentialLicenseBaseNotConnected = 4
    End Enum

#Region " COMMON CONFIG CODES "

    ''' <summary>
    ''' This is the type behind ConfigSimple.LogTarget; None is 0.
    ''' </summary>
    Public Enum Target
        None = 0
        Logging = 1
        Text = 2
        XML = 3
        Database = 4
    End Enum

#End Region

#Region " TEXT AND DATABASE CONFIG TARGET SOURCE CODES "

    ''' <summary>
    ''' None is 5, not 0, so an unset BaseStatus (0) is neither None nor any other member.
    ''' </summary>
    Public Enum BaseStatus
        Connected = 1
        Disconnected = 2
        Enabled = 3
        Disabled = 4
        None = 5
    End Enum

    Public Enum RFPower
        RF_Default = 0
        RF_FullPower = 1
        RF_MediumPower = 2
        RF_LowPower = 3
    End Enum

    Public Enum MyVoteBaseType
        USB = 1
        TCPIP = 2
    End Enum

    Public Enum EnjoyBaseType
        HID = 1
        SERIAL = 2
        TCPIP = 3
    End Enum

    ''' <summary>
    ''' MyVote (3) and Enjoy (4) have their own connection enums above, MyVoteBaseType and
    ''' EnjoyBaseType, and both start at 1.
    ''' </summary>
    Public Enum BaseType
        ProVotePort = 1
        Ethernet = 2
        MyVote = 3
        Enjoy = 4
    End Enum

    Public Enum EnjoyDeviceType
        rf217 = 1
        rf218 = 2
        rf219 = 3
    End Enum

    Public Enum EnjoyQuizType
        QT_Unknow = 0        '未知
        QT_Rush = 1          '抢答
        QT_Single = 2        '单选
        QT_Multiple = 3     '多选
        QT_Number = 4        '数字
        QT_Text = 5          '文本
        QT_Classify = 6      '分类
        QT_Sort = 7          '排序
        Qt_JudgeOrVote = 8        '判断和表决
    End Enum

    ''' <summary>
    ''' Parity, HandShake and StopBits use the same names and numbers as System.IO.Ports.Parity,
    ''' Handshake and StopBits, so a value can be cast between each pair by its integer.
    ''' </summary>
    Public Enum Parity
        None = 0
        Odd = 1
        Even = 2
        Mark = 3
        Space = 4
    End Enum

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

#End Region

#End Region

End Class
