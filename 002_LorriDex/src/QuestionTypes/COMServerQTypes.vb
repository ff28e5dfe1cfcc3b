' Exposes five question-setting types to COM clients, registered as a local server: numeric entry,
' rush answer, sequence, sign-in and true/false. Each type pairs a ComClass that holds plain
' settings with a class factory that COM calls to build it. The factory hands back an interface
' pointer to a fresh instance, and the client sets properties through that interface. Code in the
' same assembly then calls MarshallDataType to copy the settings onto a new matching object from
' TalronoAPI.QuestionTypes. Regasm calls each class's Register and Unregister with the type it is
' processing.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports LorriDex.COMHelper

Namespace QuestionTypes
'**********************Simple Version Commre Objects********************************************************************'    
    <ComClass(NumberSimple.ClassId, NumberSimple.InterfaceId, NumberSimple.EventsId), ComVisible(True)>
    Public Class NumberSimple
        Inherits ReferenceCountedObject

#Region "COM GUIDs"
        ' These  GUIDs provide the COM identity for this class 
        ' and its COM interfaces. If you change them, existing 
        ' clients will no longer be able to access the class.
        Public Const ClassId As String = "1caa250f-0067-4e8d-8a04-bcc4c744abbe"
        ''' <summary>
        ''' InterfaceId becomes the ID of the _NumberSimple interface that ComClass generates from
        ''' the public members, the interface the factory below returns. EventsId is the ID for the
        ''' event interface; this class declares no events.
        ''' </summary>
        Public Const InterfaceId As String = "0fb39e12-ef17-4e73-a802-cb244eaaa0ff"
        Public Const EventsId As String = "be7440c9-8e2e-4033-9f82-ec3094f1889f"
#End Region

#Region "COM Registration Function(s)"
        ' This function will hook the class into the Registry, but tell it to go to "this" process when
        ' asked to create it's instance.
        <ComRegisterFunction()> _
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        Public Shared Sub Register(ByVal t As Type)
            ' Regasm calls this during registration and passes the type being registered. Any
            ' failure from the helper is printed to the console and then rethrown, so registration
            ' of this type does not finish quietly.
            Try
                COMHelper.RegasmRegisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
        <ComUnregisterFunction()> _
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        Public Shared Sub Unregister(ByVal t As Type)
            ' Mirrors Register when regasm unregisters. Errors are printed and rethrown in the
            ' same way, so a failed removal is reported to the caller.
            Try
                COMHelper.RegasmUnregisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
#End Region

#Region "Marshall Data to Meridia Types"
        ''' <summary>
        ''' Builds a new API Number and copies all seven settings across. No check ties DefaultN to
        ''' the range. With the defaults the result is Min 1, Max 9, DefaultN 1, but if a client
        ''' sets Min 9 and Max 1, that pair is copied exactly as given. Every value copied is an
        ''' Integer or an enum, so later changes to this instance do not reach an object already
        ''' returned.
        ''' </summary>
        Friend Function MarshallDataType() As TalronoAPI.QuestionTypes.Number
            Dim numberType As New TalronoAPI.QuestionTypes.Number
            With numberType
                .DefaultN = Me.DefaultN
                .Max = Me.Max
                .Min = Me.Min
                .ModifyMode = Me.ModifyMode
                .NumberMode = Me.NumberMode
                .SecracyMode = Me.SecracyMode
                .StartMode = Me.StartMode
            End With
            Return numberType
        End Function
#End Region

#Region "Question Properties"

        ''' <summary>
        ''' Backing fields hold the settings a new question has before any client touches it:
        ''' StartAfresh, Numeric, Modifiable and Classified.
        ''' </summary>
        Private startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        Private numberModeObj As EnumsSimple.NumberMode = EnumsSimple.NumberMode.Numeric
        Private modifyModeObj As EnumsSimple.ModifyMode = EnumsSimple.ModifyMode.Modifiable
        Private secracyModeObj As EnumsSimple.SecrecyMode = EnumsSimple.SecrecyMode.Classified
        ''' <summary>
        ''' The default range is 1 to 9, with DefaultN 1 inside it. The setters below store any
        ''' Integer, so these bounds hold only until a client changes them.
        ''' </summary>
        Private minObj As Integer = 1
        Private maxObj As Integer = 9
        Private defaultNObj As Integer = 1

        ''' <summary>
        ''' Each property in this region is a plain get/set over its backing field. Being public,
        ''' each one appears on the generated _NumberSimple interface that COM clients call.
        ''' </summary>
        Public Property StartMode As EnumsSimple.StartMode
            Get
                Return startModeObj
            End Get
            Set(value As EnumsSimple.StartMode)
                startModeObj = value
            End Set
        End Property

        Public Property NumberMode As EnumsSimple.NumberMode
            Get
                Return numberModeObj
            End Get
            Set(value As EnumsSimple.NumberMode)
                numberModeObj = value
            End Set
        End Property

        Public Property ModifyMode As EnumsSimple.ModifyMode
            Get
                Return modifyModeObj
            End Get
            Set(value As EnumsSimple.ModifyMode)
                modifyModeObj = value
            End Set
        End Property

        Public Property SecracyMode As EnumsSimple.SecrecyMode
            Get
                Return secracyModeObj
            End Get
            Set(value As EnumsSimple.SecrecyMode)
                secracyModeObj = value
            End Set
        End Property

        ''' <summary>
        ''' Min, Max and DefaultN are set independently. Setting one never adjusts the others, so
        ''' keeping DefaultN between Min and Max is left to the caller.
        ''' </summary>
        Public Property Min As Integer
            Get
                Return minObj
            End Get
            Set(value As Integer)
                minObj = value
            End Set
        End Property

        Public Property Max As Integer
            Get
                Return maxObj
            End Get
            Set(value As Integer)
                maxObj = value
            End Set
        End Property

        Public Property DefaultN As Integer
            Get
                Return defaultNObj
            End Get
            Set(value As Integer)
                defaultNObj = value
            End Set
        End Property
#End Region

    End Class

    '**********************Simple Version Commre Class Factory************'    
    Friend Class NumberSimpleClassFactory
        Implements IClassFactory

        ''' <summary>
        ''' COM calls this when a client asks for a NumberSimple. ppvObject is cleared first, so
        ''' that every path that throws leaves the caller holding a null pointer rather than stale
        ''' data.
        ''' </summary>
        Public Function CreateInstance(ByVal pUnkOuter As System.IntPtr, ByRef riid As System.Guid, ByRef ppvObject As System.IntPtr) As Integer Implements IClassFactory.CreateInstance
            ppvObject = IntPtr.Zero
            ' A non-zero outer unknown means the caller asked for aggregation. ThrowExceptionForHR
            ' raises an exception for that failure code, and interop returns that HRESULT to the
            ' caller.
            If pUnkOuter <> IntPtr.Zero Then Marshal.ThrowExceptionForHR(CLASS_E_NOAGGREGATION)
            ' Three requested IDs are accepted: the class's ClassId, IDispatch and IUnknown. Any
            ' other riid ends in E_NOINTERFACE.
            If riid = New Guid(NumberSimple.ClassId) OrElse riid = New Guid(IID_IDispatch) OrElse riid = New Guid(IID_IUnknown) Then
                ' Each accepted request creates a separate NumberSimple, so no state is shared
                ' between clients. The interface is looked up by the name ComClass gives it, so
                ' this string must follow any rename of the class.
                ppvObject = Marshal.GetComInterfaceForObject(New NumberSimple(), GetType(NumberSimple).GetInterface("_NumberSimple"))
            Else
                Marshal.ThrowExceptionForHR(E_NOINTERFACE)
            End If
            ' 0 is S_OK. Every failure path throws before reaching this line.
            Return 0
        End Function

        ''' <summary>
        ''' Returns S_OK without recording the lock; fLock is not read.
        ''' </summary>
        Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
            Return 0
        End Function

    End Class

'************************************************************************************************************************'
    <ComClass(RushAnswerSimple.ClassId, RushAnswerSimple.InterfaceId, RushAnswerSimple.EventsId), ComVisible(True)>
    Public Class RushAnswerSimple
        Inherits ReferenceCountedObject

#Region "COM GUIDs"
        ' These  GUIDs provide the COM identity for this class 
        ' and its COM interfaces. If you change them, existing 
        ' clients will no longer be able to access the class.
        Public Const ClassId As String = "519002d0-6b6c-4999-970f-0cc26a185c52"
        ''' <summary>
        ''' These IDs feed the ComClass attribute for the generated _RushAnswerSimple interface and
        ''' its event interface; this class declares no events.
        ''' </summary>
        Public Const InterfaceId As String = "6090bc54-1228-4803-962e-06c5a2b88923"
        Public Const EventsId As String = "8b864c1c-63ae-4e43-bd19-684f5ca63b51"
#End Region

#Region "COM Registration Function(s)"
        ' This function will hook the class into the Registry, but tell it to go to "this" process when
        ' asked to create it's instance.
        <ComRegisterFunction()>
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        Public Shared Sub Register(ByVal t As Type)
            ' Regasm calls this with the type being registered. A helper failure is printed and
            ' rethrown, so registration stops.
            Try
                COMHelper.RegasmRegisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
        <ComUnregisterFunction()>
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        Public Shared Sub Unregister(ByVal t As Type)
            ' Unregistration uses the same print-then-rethrow handling as Register.
            Try
                COMHelper.RegasmUnregisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
#End Region

#Region "Marshall Data to Meridia Types"
        ''' <summary>
        ''' Carries only StartMode across. A fresh instance therefore yields an API RushAnswer with
        ''' StartAfresh, unless the client changed it first.
        ''' </summary>
        Friend Function MarshallDataType() As TalronoAPI.QuestionTypes.RushAnswer
            Dim rushAnswerType As New TalronoAPI.QuestionTypes.RushAnswer
            With rushAnswerType
                .StartMode = Me.StartMode
            End With
            Return rushAnswerType
        End Function
#End Region

#Region "Question Properties"

        ''' <summary>
        ''' StartAfresh is the starting value, the same default the other question types here use.
        ''' </summary>
        Private startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh

        ''' <summary>
        ''' A plain get/set with no validation. It is the only member on the generated interface
        ''' besides what the base class contributes.
        ''' </summary>
        Public Property StartMode As EnumsSimple.StartMode
            Get
                Return startModeObj
            End Get
            Set(value As EnumsSimple.StartMode)
                startModeObj = value
            End Set
        End Property

#End Region

    End Class

    '**********************Simple Version Commre Class Factory************'    
    Friend Class RushAnswerSimpleClassFactory
        Implements IClassFactory

        ''' <summary>
        ''' Creation follows the same steps as the other factories: clear the output, refuse
        ''' aggregation, accept three IDs, and return a new object's interface.
        ''' </summary>
        Public Function CreateInstance(ByVal pUnkOuter As System.IntPtr, ByRef riid As System.Guid, ByRef ppvObject As System.IntPtr) As Integer Implements IClassFactory.CreateInstance
            ppvObject = IntPtr.Zero
            ' Aggregation is refused by throwing for CLASS_E_NOAGGREGATION, which reaches the
            ' client as that HRESULT.
            If pUnkOuter <> IntPtr.Zero Then Marshal.ThrowExceptionForHR(CLASS_E_NOAGGREGATION)
            ' Accepts the class's ClassId, IDispatch or IUnknown. Any other ID throws
            ' E_NOINTERFACE, and ppvObject stays zero.
            If riid = New Guid(RushAnswerSimple.ClassId) OrElse riid = New Guid(IID_IDispatch) OrElse riid = New Guid(IID_IUnknown) Then
                ' A new RushAnswerSimple is made for each call. The name "_RushAnswerSimple" must
                ' match the interface ComClass generates.
                ppvObject = Marshal.GetComInterfaceForObject(New RushAnswerSimple(), GetType(RushAnswerSimple).GetInterface("_RushAnswerSimple"))
            Else
                Marshal.ThrowExceptionForHR(E_NOINTERFACE)
            End If
            ' Returns S_OK; this line is reached only after the pointer has been set.
            Return 0
        End Function

        ''' <summary>
        ''' Reports success without counting locks.
        ''' </summary>
        Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
            Return 0
        End Function

    End Class

'************************************************************************************************************************'
    <ComClass(SequenceSimple.ClassId, SequenceSimple.InterfaceId, SequenceSimple.EventsId), ComVisible(True)>
    Public Class SequenceSimple
        Inherits ReferenceCountedObject

#Region "COM GUIDs"
        ' These  GUIDs provide the COM identity for this class 
        ' and its COM interfaces. If you change them, existing 
        ' clients will no longer be able to access the class.
        Public Const ClassId As String = "ae772e83-e01b-4fd4-a14d-bcfbae8c397f"
        ''' <summary>
        ''' These IDs go to ComClass for _SequenceSimple and its event interface. Changing them
        ''' breaks existing clients, as the note above says.
        ''' </summary>
        Public Const InterfaceId As String = "c23412d4-0448-4590-9454-054751caf317"
        Public Const EventsId As String = "4f23b824-e135-49d4-b998-391642ee16e2"
#End Region

#Region "COM Registration Function(s)"
        ' This function will hook the class into the Registry, but tell it to go to "this" process when
        ' asked to create it's instance.
        <ComRegisterFunction()>
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        Public Shared Sub Register(ByVal t As Type)
            ' Prints any registration error from the helper and rethrows it, so regasm reports a
            ' failure.
            Try
                COMHelper.RegasmRegisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
        <ComUnregisterFunction()>
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        Public Shared Sub Unregister(ByVal t As Type)
            ' Unregistration failures are printed and rethrown in the same way.
            Try
                COMHelper.RegasmUnregisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
#End Region

#Region "Marshall Data to Meridia Types"
        ''' <summary>
        ''' Copies seven settings to a new API Sequence. With the defaults this gives OptionalN 9,
        ''' OptionalCount 1, OptionMode Number and lessEnabled Allowed. No check relates
        ''' OptionalCount to OptionalN, so either value passes through as set.
        ''' </summary>
        Friend Function MarshallDataType() As TalronoAPI.QuestionTypes.Sequence
            Dim sequenceType As New TalronoAPI.QuestionTypes.Sequence
            With sequenceType
                .lessEnabled = Me.lessEnabled
                .ModifyMode = Me.ModifyMode
                .OptionalCount = Me.OptionalCount
                .OptionalN = Me.OptionalN
                .OptionMode = Me.OptionMode
                .SecracyMode = Me.SecracyMode
                .StartMode = Me.StartMode
            End With
            Return sequenceType
        End Function
#End Region

#Region "Question Properties"

        ''' <summary>
        ''' These are the defaults before a client sets anything. StartMode, ModifyMode and
        ''' SecracyMode start at the same values as in NumberSimple.
        ''' </summary>
        Private startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        Private lessEnabledObj As EnumsSimple.LessEnabled = EnumsSimple.LessEnabled.Allowed
        Private modifyModeObj As EnumsSimple.ModifyMode = EnumsSimple.ModifyMode.Modifiable
        Private secracyModeObj As EnumsSimple.SecrecyMode = EnumsSimple.SecrecyMode.Classified
        ''' <summary>
        ''' Option numbering starts in Number mode, with 9 for OptionalN and 1 for OptionalCount.
        ''' </summary>
        Private optionModeObj As EnumsSimple.OptionsMode = EnumsSimple.OptionsMode.Number
        Private optionalNObj As Integer = 9
        Private optionalCountObj As Integer = 1

        Public Property StartMode As EnumsSimple.StartMode
            Get
                Return startModeObj
            End Get
            Set(value As EnumsSimple.StartMode)
                startModeObj = value
            End Set
        End Property

        ''' <summary>
        ''' The lower-case name is kept as it stands. It matches the member name that
        ''' MarshallDataType assigns on the API type.
        ''' </summary>
        Public Property lessEnabled As EnumsSimple.LessEnabled
            Get
                Return lessEnabledObj
            End Get
            Set(value As EnumsSimple.LessEnabled)
                lessEnabledObj = value
            End Set
        End Property

        Public Property ModifyMode As EnumsSimple.ModifyMode
            Get
                Return modifyModeObj
            End Get
            Set(value As EnumsSimple.ModifyMode)
                modifyModeObj = value
            End Set
        End Property

        Public Property SecracyMode As EnumsSimple.SecrecyMode
            Get
                Return secracyModeObj
            End Get
            Set(value As EnumsSimple.SecrecyMode)
                secracyModeObj = value
            End Set
        End Property

        Public Property OptionMode As EnumsSimple.OptionsMode
            Get
                Return optionModeObj
            End Get
            Set(value As EnumsSimple.OptionsMode)
                optionModeObj = value
            End Set
        End Property

        ''' <summary>
        ''' OptionalN and OptionalCount accept any Integer, including zero or negative values;
        ''' nothing here limits them.
        ''' </summary>
        Public Property OptionalN As Integer
            Get
                Return optionalNObj
            End Get
            Set(value As Integer)
                optionalNObj = value
            End Set
        End Property

        Public Property OptionalCount As Integer
            Get
                Return optionalCountObj
            End Get
            Set(value As Integer)
                optionalCountObj = value
            End Set
        End Property


#End Region

    End Class

    '**********************Simple Version Commre Class Factory************'    
    Friend Class SequenceSimpleClassFactory
        Implements IClassFactory

        ''' <summary>
        ''' Hands COM a new SequenceSimple through its generated interface, following the same rules
        ''' as the other factories.
        ''' </summary>
        Public Function CreateInstance(ByVal pUnkOuter As System.IntPtr, ByRef riid As System.Guid, ByRef ppvObject As System.IntPtr) As Integer Implements IClassFactory.CreateInstance
            ppvObject = IntPtr.Zero
            ' A non-zero pUnkOuter is an aggregation request. It is refused by throwing for
            ' CLASS_E_NOAGGREGATION.
            If pUnkOuter <> IntPtr.Zero Then Marshal.ThrowExceptionForHR(CLASS_E_NOAGGREGATION)
            ' The three accepted IDs are ClassId, IDispatch and IUnknown. Anything else throws
            ' E_NOINTERFACE.
            If riid = New Guid(SequenceSimple.ClassId) OrElse riid = New Guid(IID_IDispatch) OrElse riid = New Guid(IID_IUnknown) Then
                ' "_SequenceSimple" is the interface name ComClass derives from the class name. A
                ' new object is made on every call.
                ppvObject = Marshal.GetComInterfaceForObject(New SequenceSimple(), GetType(SequenceSimple).GetInterface("_SequenceSimple"))
            Else
                Marshal.ThrowExceptionForHR(E_NOINTERFACE)
            End If
            ' S_OK. Reached only when the pointer has been filled in.
            Return 0
        End Function

        ''' <summary>
        ''' Lock requests are acknowledged with S_OK and not tracked.
        ''' </summary>
        Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
            Return 0
        End Function

    End Class

'************************************************************************************************************************'
    <ComVisible(True), ComClass(SignInSimple.ClassId, SignInSimple.InterfaceId, SignInSimple.EventsId)>
    Public Class SignInSimple
        Inherits ReferenceCountedObject

#Region "COM GUIDs"
        ' These  GUIDs provide the COM identity for this class 
        ' and its COM interfaces. If you change them, existing 
        ' clients will no longer be able to access the class.
        Public Const ClassId As String = "e2040423-ed3a-4dc4-bea9-853090f74700"
        ''' <summary>
        ''' These are the COM IDs for _SignInSimple and its event interface, passed to ComClass. The
        ''' attribute order on the class does not change their meaning.
        ''' </summary>
        Public Const InterfaceId As String = "179be575-c50b-48c6-94c2-1d1ee1fa0096"
        Public Const EventsId As String = "9600ac34-e917-4ff6-a750-af82f0f1113b"
#End Region

#Region "COM Registration Function(s)"
        ' This function will hook the class into the Registry, but tell it to go to "this" process when
        ' asked to create it's instance.
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        <ComRegisterFunction()> _
        Public Shared Sub Register(ByVal t As Type)
            ' Regasm calls this during registration. Errors are printed to the console and then
            ' rethrown, so a failed registration is visible.
            Try
                COMHelper.RegasmRegisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
        <ComUnregisterFunction()> _
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        Public Shared Sub Unregister(ByVal t As Type)
            ' On unregistration, errors are printed and rethrown in the same way.
            Try
                COMHelper.RegasmUnregisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
#End Region

#Region "Marshall Data to Meridia Types"
        ''' <summary>
        ''' Copies SignInMode and StartMode to a new API SignIn. With the defaults this gives
        ''' PressKey and StartAfresh.
        ''' </summary>
        Friend Function MarshallDataType() As TalronoAPI.QuestionTypes.SignIn
            Dim signInType As New TalronoAPI.QuestionTypes.SignIn
            With signInType
                .SignInMode = Me.SignInMode
                .StartMode = Me.StartMode
            End With
            Return signInType
        End Function
#End Region

#Region "Question Properties"

        Private startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        ''' <summary>
        ''' Sign-in starts in PressKey mode until a client sets another value.
        ''' </summary>
        Private signInModeObj As EnumsSimple.SignInMode = EnumsSimple.SignInMode.PressKey

        Public Property StartMode As EnumsSimple.StartMode
            Get
                Return startModeObj
            End Get
            Set(value As EnumsSimple.StartMode)
                startModeObj = value
            End Set
        End Property

        ''' <summary>
        ''' A plain get/set; any value of the enum type is stored as given.
        ''' </summary>
        Public Property SignInMode As EnumsSimple.SignInMode
            Get
                Return signInModeObj
            End Get
            Set(value As EnumsSimple.SignInMode)
                signInModeObj = value
            End Set
        End Property

#End Region

    End Class

    '**********************Simple Version Commre Class Factory************'    
    Friend Class SignInSimpleClassFactory
        Implements IClassFactory

        ''' <summary>
        ''' Builds a SignInSimple for a COM client, clearing ppvObject first so that failures return
        ''' a null pointer.
        ''' </summary>
        Public Function CreateInstance(ByVal pUnkOuter As System.IntPtr, ByRef riid As System.Guid, ByRef ppvObject As System.IntPtr) As Integer Implements IClassFactory.CreateInstance
            ppvObject = IntPtr.Zero
            ' Aggregation is not supported. The thrown CLASS_E_NOAGGREGATION becomes the caller's
            ' HRESULT.
            If pUnkOuter <> IntPtr.Zero Then Marshal.ThrowExceptionForHR(CLASS_E_NOAGGREGATION)
            ' Accepts ClassId, IDispatch or IUnknown; any other requested ID throws E_NOINTERFACE.
            If riid = New Guid(SignInSimple.ClassId) OrElse riid = New Guid(IID_IDispatch) OrElse riid = New Guid(IID_IUnknown) Then
                ' Each call returns a new instance through "_SignInSimple", the name ComClass
                ' generates.
                ppvObject = Marshal.GetComInterfaceForObject(New SignInSimple(), GetType(SignInSimple).GetInterface("_SignInSimple"))
            Else
                Marshal.ThrowExceptionForHR(E_NOINTERFACE)
            End If
            ' S_OK after a successful creation.
            Return 0
        End Function

        ''' <summary>
        ''' Acknowledges the lock call without counting it.
        ''' </summary>
        Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
            Return 0
        End Function

    End Class
'************************************************************************************************************************'
    <ComVisible(True), ComClass(TrueFalseSimple.ClassId, TrueFalseSimple.InterfaceId, TrueFalseSimple.EventsId)>
    Public Class TrueFalseSimple
        Inherits ReferenceCountedObject

#Region "COM GUIDs"
        ' These  GUIDs provide the COM identity for this class 
        ' and its COM interfaces. If you change them, existing 
        ' clients will no longer be able to access the class.
        Public Const ClassId As String = "31446077-e818-42fe-b81e-274228860cde"
        ''' <summary>
        ''' These IDs give _TrueFalseSimple and its event interface their COM identity through
        ''' ComClass.
        ''' </summary>
        Public Const InterfaceId As String = "a771318f-3de9-4892-824a-21b22ce40ed8"
        Public Const EventsId As String = "26a5af0f-d034-4dc4-8373-0a66278855d7"
#End Region

#Region "COM Registration Function(s)"
        ' This function will hook the class into the Registry, but tell it to go to "this" process when
        ' asked to create it's instance.
        <ComRegisterFunction()> _
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        Public Shared Sub Register(ByVal t As Type)
            ' Prints any error from the helper, then rethrows it, so regasm reports the
            ' registration failure.
            Try
                COMHelper.RegasmRegisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
        <ComUnregisterFunction()> _
        <EditorBrowsableAttribute(EditorBrowsableState.Never)>
        Public Shared Sub Unregister(ByVal t As Type)
            ' Unregistration reports errors the same way as Register.
            Try
                COMHelper.RegasmUnregisterLocalServer(t)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Throw ex
            End Try
        End Sub
#End Region

#Region "Marshall Data to Meridia Types"
        ''' <summary>
        ''' Copies four settings to a new API TrueFalse. With the defaults this gives Modifiable,
        ''' Classified, StartAfresh and YesNo.
        ''' </summary>
        Friend Function MarshallDataType() As TalronoAPI.QuestionTypes.TrueFalse
            Dim trueFalseType As New TalronoAPI.QuestionTypes.TrueFalse
            With trueFalseType
                .ModifyMode = Me.ModifyMode
                .SecracyMode = Me.SecracyMode
                .StartMode = Me.StartMode
                .TrueFalseMode = Me.TrueFalseMode
            End With
            Return trueFalseType
        End Function
#End Region

#Region "Question Properties"
        ''' <summary>
        ''' The first three defaults match the other question types here.
        ''' </summary>
        Private startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        Private modifyModeObj As EnumsSimple.ModifyMode = EnumsSimple.ModifyMode.Modifiable
        Private secracyModeObj As EnumsSimple.SecrecyMode = EnumsSimple.SecrecyMode.Classified
        ''' <summary>
        ''' Answers start in YesNo mode until a client sets another value.
        ''' </summary>
        Private trueFalseModeObj As EnumsSimple.TrueFalseMode = EnumsSimple.TrueFalseMode.YesNo

        Public Property StartMode As EnumsSimple.StartMode
            Get
                Return startModeObj
            End Get
            Set(value As EnumsSimple.StartMode)
                startModeObj = value
            End Set
        End Property

        Public Property ModifyMode As EnumsSimple.ModifyMode
            Get
                Return modifyModeObj
            End Get
            Set(value As EnumsSimple.ModifyMode)
                modifyModeObj = value
            End Set
        End Property

        Public Property SecracyMode As EnumsSimple.SecrecyMode
            Get
                Return secracyModeObj
            End Get
            Set(value As EnumsSimple.SecrecyMode)
                secracyModeObj = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as given; MarshallDataType passes it through unchanged.
        ''' </summary>
        Public Property TrueFalseMode As EnumsSimple.TrueFalseMode
            Get
                Return trueFalseModeObj
            End Get
            Set(value As EnumsSimple.TrueFalseMode)
                trueFalseModeObj = value
            End Set
        End Property
#End Region

    End Class

    '**********************Simple Version Commre Class Factory************'    
    Friend Class TrueFalseSimpleClassFactory
        Implements IClassFactory

        ''' <summary>
        ''' Creates a TrueFalseSimple for COM by the same steps as the other factories in this file.
        ''' </summary>
        Public Function CreateInstance(ByVal pUnkOuter As System.IntPtr, ByRef riid As System.Guid, ByRef ppvObject As System.IntPtr) As Integer Implements IClassFactory.CreateInstance
            ppvObject = IntPtr.Zero
            ' Throws for CLASS_E_NOAGGREGATION whenever an outer unknown is supplied.
            If pUnkOuter <> IntPtr.Zero Then Marshal.ThrowExceptionForHR(CLASS_E_NOAGGREGATION)
            ' Accepts ClassId, IDispatch or IUnknown; any other ID throws E_NOINTERFACE.
            If riid = New Guid(TrueFalseSimple.ClassId) OrElse riid = New Guid(IID_IDispatch) OrElse riid = New Guid(IID_IUnknown) Then
                ' A fresh instance is returned through the interface ComClass names
                ' "_TrueFalseSimple".
                ppvObject = Marshal.GetComInterfaceForObject(New TrueFalseSimple(), GetType(TrueFalseSimple).GetInterface("_TrueFalseSimple"))
            Else
                Marshal.ThrowExceptionForHR(E_NOINTERFACE)
            End If
            ' S_OK. Every failure path has already thrown.
            Return 0
        End Function

        ''' <summary>
        ''' Returns success without recording the lock state.
        ''' </summary>
        Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
            Return 0
        End Function

    End Class

'************************************************************************************************************************'

End Namespace
