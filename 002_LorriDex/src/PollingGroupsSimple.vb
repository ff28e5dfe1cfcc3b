' Wraps five on/off polling-range flags in a COM-visible object and converts it to and from
' TalronoAPI.PollingGroup. COM clients get instances from PollingGroupsSimpleClassFactory and set
' the flags through properties. The Friend MarshallDataType copies the flags into a new API
' object, and the Shared overload builds a wrapper from any object that exposes the same five
' members. Register and Unregister run when the assembly is registered for COM and pass the work
' to COMHelper for local-server registration.
#Region "Imports"
Imports System.ComponentModel
Imports System.Runtime.InteropServices
#End Region

'''' <summary>
'''' Marshalling for <see cref="TalronoAPI.PollingGroup"/>
'''' </summary>
<ComVisible(True), ComClass(PollingGroupsSimple.ClassId, PollingGroupsSimple.InterfaceId, PollingGroupsSimple.EventsId)> _
Public Class PollingGroupsSimple
    Inherits ReferenceCountedObject

#Region "COM Registration Function"
    Public Const ClassId As String = "2e0ccced-8818-4621-9966-162ddc022625"
    Public Const InterfaceId As String = "685c4733-c8fb-4fc6-869f-9cad2ce851d1"
    Public Const EventsId As String = "0611ca76-082f-495b-9f75-1acf31700229"

#Region "COM Registration"
    ''' <summary>
    ''' A registration failure is printed to the console and then rethrown, so the code that ran the
    ''' registration still sees it fail. Unregister below handles errors the same way.
    ''' </summary>
    <ComRegisterFunction(), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Shared Sub Register(ByVal t As Type)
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
    Friend Overloads Function MarshallDataType() As TalronoAPI.PollingGroup

        ' Each call builds a new TalronoAPI.PollingGroup and copies the five Boolean values into
        ' it. Changes made to this wrapper afterwards do not reach an object already returned.
        Dim returnObj As New TalronoAPI.PollingGroup()

        returnObj.FourHundredOneToFiveHundred = Me.FourHundredOneToFiveHundred
        returnObj.HundredOneToTwoHundred = Me.HundredOneToTwoHundred
        returnObj.OneToHundred = Me.OneToHundred
        returnObj.ThreeHundredOneToFourHundred = Me.ThreeHundredOneToFourHundred
        returnObj.TwoHundredOneToThreeHundred = Me.TwoHundredOneToThreeHundred

        Return returnObj

    End Function

    ''' <summary>
    ''' Transform data into the right format for a Com Component defined here
    ''' Class MUST be public for COM Marshall to work
    ''' </summary>
    Public Overloads Shared Function MarshallDataType(ByVal apiObj As Object) As PollingGroupsSimple

        ' apiObj is typed Object, so the five reads below are late-bound and resolved by name at
        ' run time. An object missing any of these members fails when this runs, not when it
        ' builds. A Nothing argument fails on the first read.
        Dim returnObj As New PollingGroupsSimple()

        returnObj.FourHundredOneToFiveHundred = apiObj.FourHundredOneToFiveHundred
        returnObj.HundredOneToTwoHundred = apiObj.HundredOneToTwoHundred
        returnObj.OneToHundred = apiObj.OneToHundred
        returnObj.ThreeHundredOneToFourHundred = apiObj.ThreeHundredOneToFourHundred
        returnObj.TwoHundredOneToThreeHundred = apiObj.TwoHundredOneToThreeHundred

        Return returnObj

    End Function
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' All five flags start False, so a new wrapper marshals to a PollingGroup with every range off
    ''' until a client sets some of them.
    ''' </summary>
    Private _OneToHundred As Boolean = False
    Private _HundredOneToTwoHundred As Boolean = False
    Private _TwoHundredOneToThreeHundred As Boolean = False
    Private _ThreeHundredOneToFourHundred As Boolean = False
    Private _FourHundredOneToFiveHundred As Boolean = False
#End Region

#Region "Public Properties"

    Public Property OneToHundred() As Boolean
        Get
            Return _OneToHundred
        End Get
        Set(ByVal value As Boolean)
            _OneToHundred = value
        End Set
    End Property

    Public Property HundredOneToTwoHundred() As Boolean
        Get
            Return _HundredOneToTwoHundred
        End Get
        Set(ByVal value As Boolean)
            _HundredOneToTwoHundred = value
        End Set
    End Property

    Public Property TwoHundredOneToThreeHundred() As Boolean
        Get
            Return _TwoHundredOneToThreeHundred
        End Get
        Set(ByVal value As Boolean)
            _TwoHundredOneToThreeHundred = value
        End Set
    End Property

    Public Property ThreeHundredOneToFourHundred() As Boolean
        Get
            Return _ThreeHundredOneToFourHundred
        End Get
        Set(ByVal value As Boolean)
            _ThreeHundredOneToFourHundred = value
        End Set
    End Property

    Public Property FourHundredOneToFiveHundred() As Boolean
        Get
            Return _FourHundredOneToFiveHundred
        End Get
        Set(ByVal value As Boolean)
            _FourHundredOneToFiveHundred = value
        End Set
    End Property

#End Region

End Class


''' <summary>
''' Creates PollingGroupsSimple instances for COM callers. It refuses aggregation and accepts only
''' three requested IDs.
''' </summary>
Friend Class PollingGroupsSimpleClassFactory
    Implements IClassFactory

    ' Creates an instance of the COM component.
    Public Function CreateInstance(ByVal pUnkOuter As IntPtr, ByRef riid As Guid, ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance
        ' Cleared first, so the out pointer is zero if either ThrowExceptionForHR call below ends
        ' the method.
        ppvObject = IntPtr.Zero
        ' A non-zero pUnkOuter means the caller asked to aggregate this object. The factory
        ' refuses by throwing from a failure HRESULT, so execution does not continue past that
        ' call.
        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(&H80040110)
        End If
        ' Passes for this class's own ClassId or either of the two fixed GUIDs. Whichever one
        ' matches, the pointer handed back is for the _PollingGroupsSimple interface. That
        ' interface is looked up by name, so if the class is renamed without changing this string,
        ' GetInterface returns Nothing.
        If riid = New Guid(PollingGroupsSimple.ClassId) OrElse riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ' Create the instance of the .NET object
            ppvObject = Marshal.GetComInterfaceForObject(New PollingGroupsSimple(), GetType(PollingGroupsSimple).GetInterface("_PollingGroupsSimple"))
        Else
            ' The object does not support the requested interface
            Marshal.ThrowExceptionForHR(&H80004002)
        End If
        ' Reached only after an instance was created, because both failure paths throw.
        Return 0     ' S_OK
    End Function

    Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
        ' If were wrapping an exisitng COM factory by aggration the 
        ' call LockServer through to that factory.  Having the class 
        ' factory open a lock does not seem to have any affect.
        Return 0
    End Function
End Class
