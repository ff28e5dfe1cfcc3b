' Exposes a message item, made of a start mode, a key and a text, as a COM-visible object and
' converts it into TalronoAPI.QuestionTypes.Message. COM clients obtain instances from
' MessageSimpleClassFactory and set the three properties. MarshallDataType then copies them into a
' new API object. The registration hooks pass local-server registration to COMHelper and rethrow
' any failure after printing it.
#Region "Imports"
Imports System.ComponentModel
Imports System.Runtime.InteropServices
#End Region

Namespace QuestionTypes

#Region "Message COM Wrapper"
<ComVisible(True), ComClass(MessageSimple.ClassId, MessageSimple.InterfaceId, MessageSimple.EventsId)> _
Public Class MessageSimple
    Inherits ReferenceCountedObject

#Region "COM Registration Function"
    ''' <summary>
    ''' ClassId is also used in the riid check in MessageSimpleClassFactory, so changing it changes
    ''' which requests that factory accepts.
    ''' </summary>
    Public Const ClassId As String = "5f69d1f7-80b8-4898-b349-2b1170e2f569"
    Public Const InterfaceId As String = "17bf65a0-3167-46dd-ab15-e9e881ffb833"
    Public Const EventsId As String = "ef28f8ee-dd02-4fa0-b0a0-97803bf01280"

#Region "COM Registration"
    <ComRegisterFunction(), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Shared Sub Register(ByVal t As Type)
        ' A failure is printed and rethrown, so registration does not look successful when it
        ' failed. Unregister below follows the same pattern.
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
    Friend Function MarshallDataType() As TalronoAPI.QuestionTypes.Message
        ' Strings that were never set are Nothing and are passed to TalronoAPI as Nothing. No
        ' empty-string value is substituted.
        Dim returnObj As New TalronoAPI.QuestionTypes.Message()

        returnObj.MessageTxt = Me.MessageTxt
        returnObj.MessgaeKeyID = Me.MessgaeKeyID
        returnObj.StartMode = Me.StartMode

        Return returnObj
    End Function
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' These fields have no initializers, unlike the ones in ChoiceSimple and GradeSimple.
    ''' StartMode begins at the enum's zero value rather than an explicit StartAfresh, and both
    ''' strings begin as Nothing.
    ''' </summary>
    Private startModeObj As LorriDex.EnumsSimple.StartMode
    Private messgaeKeyIDObj As String
    Private messageTxtObj As String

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
    Public Property MessgaeKeyID() As String
        Get
            Return messgaeKeyIDObj
        End Get
        Set(ByVal value As String)
            messgaeKeyIDObj = value
        End Set
    End Property
    Public Property MessageTxt() As String
        Get
            Return messageTxtObj
        End Get
        Set(ByVal value As String)
            messageTxtObj = value
        End Set
    End Property
#End Region

End Class
#End Region


''' <summary>
''' COM class factory for MessageSimple. It has the same refuse-aggregation, three-ID shape as the
''' other factories.
''' </summary>
Friend Class MessageSimpleClassFactory
    Implements IClassFactory

    ' Creates an instance of the COM component.
    Public Function CreateInstance(ByVal pUnkOuter As IntPtr, ByRef riid As Guid, ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance
        ' Zeroed first, so the out pointer is zero if either throw below ends the call.
        ppvObject = IntPtr.Zero
        ' A non-zero outer unknown asks for aggregation, which this factory refuses by throwing
        ' from a failure HRESULT.
        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(&H80040110)
        End If
        ' Passes for the ClassId or either fixed GUID. The pointer returned is always for
        ' _MessageSimple, which is found by name and must track the class name.
        If riid = New Guid(QuestionTypes.MessageSimple.ClassId) OrElse riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ' Create the instance of the .NET object
            ppvObject = Marshal.GetComInterfaceForObject(New QuestionTypes.MessageSimple(), GetType(QuestionTypes.MessageSimple).GetInterface("_MessageSimple"))
        Else
            ' The object does not support the requested interface
            Marshal.ThrowExceptionForHR(&H80004002)
        End If
        ' Reached only when an instance was created.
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
