' Exposes a choice question's settings as a COM-visible object and converts them into
' TalronoAPI.QuestionTypes.Choice. A COM client gets an instance from ChoiceSimpleClassFactory,
' adjusts its eight properties, and then MarshallDataType copies them one by one into a new API
' object. There is no reverse conversion, unlike PollingGroupsSimple. The registration hooks hand
' registration as a local server to COMHelper.
#Region "Imports"
Imports System.ComponentModel
Imports System.Runtime.InteropServices
#End Region

Namespace QuestionTypes

#Region "Choice COM Wrapper"
''' <summary>
''' The GUID constants below feed this attribute and also the riid check in
''' ChoiceSimpleClassFactory. Changing ClassId therefore changes both the registered class and which
''' requests the factory accepts.
''' </summary>
<ComVisible(True), ComClass(ChoiceSimple.ClassId, ChoiceSimple.InterfaceId, ChoiceSimple.EventsId)> _
Public Class ChoiceSimple
    Inherits ReferenceCountedObject

#Region "COM Registration Function"
    Public Const ClassId As String = "3ffd735e-1217-4e6a-83a4-293058d7d7cb"
    Public Const InterfaceId As String = "436efb76-990a-456d-b0f2-c350a1226af4"
    Public Const EventsId As String = "9a52cd67-7675-4b70-a510-9752ed801e54"

#Region "COM Registration"
    <ComRegisterFunction(), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Shared Sub Register(ByVal t As Type)
        ' Errors from COMHelper are written to the console and rethrown, so a failed registration
        ' still stops the registration run. Unregister below behaves the same way.
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub
    <ComUnregisterFunction(), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

#End Region

#End Region

#Region "Public Interface"

    ''' <summary>
    ''' Transform data into the right format for TalronoAPI
    ''' </summary>
    Friend Function MarshallDataType() As TalronoAPI.QuestionTypes.Choice
        ' A new API object is created on every call and the values are assigned into it. The
        ' result does not follow later changes to this wrapper's properties.
        Dim returnObj As New TalronoAPI.QuestionTypes.Choice()

        returnObj.lessEnabled = Me.lessEnabled
        ' MaxOption, OptionalN and Options are not checked against each other. For example,
        ' MaxOption 12 with Options 9 reaches TalronoAPI exactly as set.
        returnObj.MaxOption = Me.MaxOption
        returnObj.ModifyMode = Me.ModifyMode
        returnObj.OptionalN = Me.OptionalN
        returnObj.OptionMode = Me.OptionMode
        returnObj.Options = Me.Options
        returnObj.StartMode = Me.StartMode
        ' Member names match TalronoAPI.QuestionTypes.Choice one for one, including spellings such
        ' as lessEnabled and SecracyMode. Renaming either side breaks this copy.
        returnObj.SecracyMode = Me.SecracyMode
        Return returnObj
    End Function


#End Region

#Region "Private Variables"
    ''' <summary>
    ''' A client that sets nothing gets these defaults: StartAfresh, Allowed, Modifiable,
    ''' Classified, Number, MaxOption 1, OptionalN 1 and Options 9. MarshallDataType sends these
    ''' values unless properties are assigned first.
    ''' </summary>
    Private startModeObj As LorriDex.EnumsSimple.StartMode = LorriDex.EnumsSimple.StartMode.StartAfresh
    Private lessEnabledObj As LorriDex.EnumsSimple.LessEnabled = LorriDex.EnumsSimple.LessEnabled.Allowed
    Private modifyModeObj As LorriDex.EnumsSimple.ModifyMode = LorriDex.EnumsSimple.ModifyMode.Modifiable
    Private secracyModeObj As LorriDex.EnumsSimple.SecrecyMode = LorriDex.EnumsSimple.SecrecyMode.Classified
    Private optionModeObj As LorriDex.EnumsSimple.OptionsMode = LorriDex.EnumsSimple.OptionsMode.Number
    Private maxOptionObj As Integer = 1
    Private optionalNObj As Integer = 1
    Private optionsObj As Integer = 9

#End Region

#Region "Public Properties"

    Public Property StartMode() As LorriDex.EnumsSimple.StartMode
        Get
            Return startModeObj
        End Get
        Set(ByVal value As LorriDex.EnumsSimple.StartMode)
            startModeObj = value
        End Set
    End Property
    Public Property lessEnabled() As LorriDex.EnumsSimple.LessEnabled
        Get
            Return lessEnabledObj
        End Get
        Set(ByVal value As LorriDex.EnumsSimple.LessEnabled)
            lessEnabledObj = value
        End Set
    End Property
    Public Property ModifyMode() As LorriDex.EnumsSimple.ModifyMode
        Get
            Return modifyModeObj
        End Get
        Set(ByVal value As LorriDex.EnumsSimple.ModifyMode)
            modifyModeObj = value
        End Set
    End Property
    Public Property SecracyMode() As LorriDex.EnumsSimple.SecrecyMode
        Get
            Return secracyModeObj
        End Get
        Set(ByVal value As LorriDex.EnumsSimple.SecrecyMode)
            secracyModeObj = value
        End Set
    End Property

    Public Property OptionMode() As LorriDex.EnumsSimple.OptionsMode

        Get
            Return optionModeObj
        End Get
        Set(ByVal value As LorriDex.EnumsSimple.OptionsMode)
            optionModeObj = value
        End Set
    End Property

    Public Property MaxOption() As Integer

        Get
            Return maxOptionObj
        End Get
        Set(ByVal value As Integer)
            maxOptionObj = value
        End Set
    End Property

    Public Property OptionalN() As Integer

        Get
            Return optionalNObj
        End Get
        Set(ByVal value As Integer)
            optionalNObj = value
        End Set
    End Property

    Public Property Options() As Integer

        Get
            Return optionsObj
        End Get
        Set(ByVal value As Integer)
            optionsObj = value
        End Set
    End Property
#End Region

End Class
#End Region


''' <summary>
''' COM class factory for ChoiceSimple. It has the same steps as the factory for
''' PollingGroupsSimple: no aggregation, three accepted IDs and one interface handed out.
''' </summary>
Friend Class ChoiceSimpleClassFactory
    Implements IClassFactory

    ' Creates an instance of the COM component.
    Public Function CreateInstance(ByVal pUnkOuter As IntPtr, ByRef riid As Guid, ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance
        ' Zeroed before either possible throw, so the out pointer is zero when creation is
        ' refused.
        ppvObject = IntPtr.Zero
        ' Aggregation is not supported. A non-zero outer unknown is rejected by throwing from a
        ' failure HRESULT.
        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(&H80040110)
        End If
        ' Passes for the ClassId or either of the two fixed GUIDs. In every case the pointer
        ' returned is for _ChoiceSimple, which is found by name, so that string has to change
        ' whenever the class name changes.
        If riid = New Guid(QuestionTypes.ChoiceSimple.ClassId) OrElse riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ' Create the instance of the .NET object
            ppvObject = Marshal.GetComInterfaceForObject(New QuestionTypes.ChoiceSimple(), GetType(QuestionTypes.ChoiceSimple).GetInterface("_ChoiceSimple"))
        Else
            ' The object does not support the requested interface
            Marshal.ThrowExceptionForHR(&H80004002)
        End If
        ' Reached only on success, because both rejection paths throw.
        Return 0     ' S_OK
    End Function

    Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
        ' If were wrapping an exisitng COM factory by aggration the 
        ' call LockServer through to that factory.  Having the class 
        ' factory open a lock does not seem to have any affect.
        Return 0
    End Function
End Class
End Namespace
