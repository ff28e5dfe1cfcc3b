Imports System.Runtime.InteropServices

''' <summary>
''' Declares no public members, so clients can create it but call nothing defined in this class.
''' ComClass takes the class GUID from ClassId, and the factory compares ClassId.
''' </summary>
<ComClass(MeridiaApiPollIDSimple.ClassId, MeridiaApiPollIDSimple.InterfaceId, MeridiaApiPollIDSimple.EventsId), ComVisible(True)> _
Public Class MeridiaApiPollIDSimple
    Inherits ReferenceCountedObject
    ' These  must match what's used in your setup class. 
    Public Const ClassId As String = "51d429b9-2c0e-41c5-bbe5-9f11717d6456"
    Public Const InterfaceId As String = "bcebc05a-5352-4369-a372-72ae7e9cdfed"
    Public Const EventsId As String = "d2171582-63df-45e0-8860-51593a3f32f7"

    ' required for COM registration; because this class 
    ' is also exposed as a COM object, we must supply 
    ' these functions and register them with ComRegisterFunctionAttribute 
    <ComRegisterFunction(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Shared Sub Register(ByVal t As Type)
        ' Errors are printed for the regasm console, then rethrown so registration fails.
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    ' same as above, but to unregister 
    <ComUnregisterFunction(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

End Class
