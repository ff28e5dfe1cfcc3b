' Builds a MeridiaApiPollingSimple for each CreateInstance call and returns a pointer to its
' _MeridiaApiPollingSimple interface. It accepts riid only as that class's GUID, IDispatch or
' IUnknown.
Imports System.Runtime.InteropServices

Friend Class MeridiaApiPollingSimpleClassFactory
    Implements IClassFactory
#Region "IClassFactory Members"
    Public Function CreateInstance(ByVal pUnkOuter As IntPtr, ByRef riid As Guid, ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance
        ppvObject = IntPtr.Zero
        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(COMHelper.CLASS_E_NOAGGREGATION)
        End If
        ' When riid is IDispatch or IUnknown, the caller still receives the
        ' _MeridiaApiPollingSimple pointer, not a separately obtained interface.
        If riid = New Guid(MeridiaApiPollingSimple.ClassId) OrElse riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ppvObject = System.Runtime.InteropServices.Marshal.GetComInterfaceForObject(New MeridiaApiPollingSimple(), GetType(MeridiaApiPollingSimple).GetInterface("_MeridiaApiPollingSimple"))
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
