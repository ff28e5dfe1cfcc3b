Imports System.ComponentModel
Imports System.Runtime.InteropServices


''' <summary>
''' Has no Guid attribute, so ComClass takes the class GUID from ClassId, which its factory also
''' compares. No public members are declared here.
''' </summary>
<ComClass(MeridiaApiPollingSimple.ClassId, MeridiaApiPollingSimple.InterfaceId, MeridiaApiPollingSimple.EventsId), _
    ComVisible(True)> _
Public Class MeridiaApiPollingSimple
    Inherits ReferenceCountedObject

    Public Const ClassId As String = "561f59b1-9361-4bc6-8dc6-54e9ede98a0f"
    Public Const InterfaceId As String = "92224242-6acc-4017-82d2-8fc81526f570"
    Public Const EventsId As String = "f0296059-9e74-45a5-9c10-2612393e0f0d"


    ' required for COM registration; because this class 
    ' is also exposed as a COM object, we must supply 
    ' these functions and register them with ComRegisterFunctionAttribute 
    <ComRegisterFunction(), EditorBrowsable(EditorBrowsableState.Never)> _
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
    <ComUnregisterFunction(), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

End Class
