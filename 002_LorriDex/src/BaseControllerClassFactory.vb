' Creates a new BaseControllerSimple for each CreateInstance call and returns a pointer to its
' _BaseControllerSimple interface. Aggregation is refused. The riid must be the class GUID,
' IDispatch or IUnknown; any other riid is passed to ThrowExceptionForHR with E_NOINTERFACE.
' LockServer returns S_OK without using fLock.
Imports System.Runtime.InteropServices

Friend Class BaseControllerClassFactory
    Implements IClassFactory
#Region "IClassFactory Members"
    Public Function CreateInstance(ByVal pUnkOuter As IntPtr, ByRef riid As Guid, ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance
        ' Cleared first, so a caller is not left holding a stale pointer when this method throws.
        ppvObject = IntPtr.Zero
        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(COMHelper.CLASS_E_NOAGGREGATION)
        End If
        If riid = New Guid(BaseControllerSimple.ClassId) OrElse riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ppvObject = System.Runtime.InteropServices.Marshal.GetComInterfaceForObject(New BaseControllerSimple(), GetType(BaseControllerSimple).GetInterface("_BaseControllerSimple"))
        Else
            Marshal.ThrowExceptionForHR(COMHelper.E_NOINTERFACE)
        End If
        Return COMHelper.S_OK
    End Function

    Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
        Return COMHelper.S_OK
    End Function

#End Region
End Class
