' Exposes utility calls to COM clients as a thin wrapper over TalronoAPI.Utility. These calls list
' serial ports and convert polling-group settings between a PollingGroupsSimple and a packed
' number. Each conversion copies five range fields, one by one, between the COM-visible type and
' the library's PollingGroup, and the library does the packing or unpacking. Register and
' Unregister run during COM registration and pass the work to COMHelper. They write any error to
' the console and rethrow it, so registration still fails. UtilitySimpleClassFactory creates a new
' UtilitySimple for each activation request and refuses aggregation and unknown interfaces.
Imports System.ComponentModel
Imports System.Runtime.InteropServices, TalronoAPI
<ComClass(UtilitySimple.ClassId, UtilitySimple.InterfaceId, UtilitySimple.EventsId), _
 ComVisible(True)> _
Public NotInheritable Class UtilitySimple
    Inherits ReferenceCountedObject

    ''' <summary>
    ''' ComClass registers these GUIDs for the class, its default interface and its events, and the
    ''' factory compares requests against ClassId, so a change here changes what clients must ask
    ''' for.
    ''' </summary>
    Public Const ClassId As String = "25fab5dd-0ab8-4d12-b02e-1db01c829039"
    Public Const InterfaceId As String = "bd8d0f01-93ad-4be4-a14c-909ccb2c4ced"
    Public Const EventsId As String = "916210e2-3c2c-457e-a6b2-dcd81de8da4f"

#Region "Methods"
    <ComRegisterFunction(), _
     EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shared Sub Register(ByVal t As Type)
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    <ComUnregisterFunction(), _
    EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    Public Shared Function GetAllSerialPorts() As String()
        Return TalronoAPI.Utility.GetAllSerialPorts()
    End Function

    ''' <summary>
    ''' Combines setting polling groups into a single API call.
    ''' </summary>
    ''' <param name="objPollingGroup">The PollingGroup object that will be serialized into a long.</param>
    Public Shared Function ChangePollingGroupsToLong(objPollingGroup As PollingGroupsSimple) As Long
        ' Every range field must be copied here, because a field left out would reach the library
        ' as whatever a new PollingGroup holds.
        Dim oPollingGroup As New TalronoAPI.PollingGroup()

        oPollingGroup.FourHundredOneToFiveHundred = objPollingGroup.FourHundredOneToFiveHundred
        oPollingGroup.HundredOneToTwoHundred = objPollingGroup.HundredOneToTwoHundred
        oPollingGroup.OneToHundred = objPollingGroup.OneToHundred
        oPollingGroup.ThreeHundredOneToFourHundred = objPollingGroup.ThreeHundredOneToFourHundred
        oPollingGroup.TwoHundredOneToThreeHundred = objPollingGroup.TwoHundredOneToThreeHundred

        Return TalronoAPI.Utility.ChangePollingGroupsToLong(oPollingGroup)
    End Function

    ''' <summary>
    ''' Converts an Integer to a Polling Group object.
    ''' </summary>
    ''' <param name="pollingGroups">The Integer that will be turned into a PollingGroup object.</param>
    Public Shared Function GetPollingGroups(ByVal pollingGroups As Integer) As PollingGroupsSimple
        Dim oPollingGroup As TalronoAPI.PollingGroup
        Dim objPollingGroup As PollingGroupsSimple

        ' The library does all the unpacking, and this method only copies its five range fields
        ' into a new COM-visible object, so each call returns a separate instance.
        oPollingGroup = TalronoAPI.Utility.GetPollingGroups(pollingGroups)
        objPollingGroup = New PollingGroupsSimple()

        objPollingGroup.FourHundredOneToFiveHundred = oPollingGroup.FourHundredOneToFiveHundred
        objPollingGroup.HundredOneToTwoHundred = oPollingGroup.HundredOneToTwoHundred
        objPollingGroup.OneToHundred = oPollingGroup.OneToHundred
        objPollingGroup.ThreeHundredOneToFourHundred = oPollingGroup.ThreeHundredOneToFourHundred
        objPollingGroup.TwoHundredOneToThreeHundred = oPollingGroup.TwoHundredOneToThreeHundred

        Return objPollingGroup
    End Function
#End Region
End Class

Friend Class UtilitySimpleClassFactory
    Implements IClassFactory

    Public Function CreateInstance(pUnkOuter As IntPtr,
                                   ByRef riid As Guid,
                                   <Out()> ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance

        ' Cleared first so a failure hands back a null pointer.
        ppvObject = IntPtr.Zero

        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(COMHelper.CLASS_E_NOAGGREGATION)
        End If

        ' Each request gets a new UtilitySimple, and since every member of that class is Shared,
        ' instances carry no state of their own.
        If riid = New Guid(UtilitySimple.ClassId) OrElse
           riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse
           riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ' The application is requesting the class, IUnknown or dispatch interface.
            ' Use the implementation provided by .NET.
            ppvObject = Marshal.GetComInterfaceForObject(New UtilitySimple(), GetType(UtilitySimple).GetInterface("_UtilitySimple"))
        Else
            ' The application is requesting an unknown interface.
            Marshal.ThrowExceptionForHR(COMHelper.E_NOINTERFACE)
        End If
        Return COMHelper.S_OK
    End Function

    ''' <summary>
    ''' Reports success without tracking server locks.
    ''' </summary>
    Public Function LockServer(fLock As Boolean) As Integer Implements IClassFactory.LockServer
        Return COMHelper.S_OK
    End Function
End Class
