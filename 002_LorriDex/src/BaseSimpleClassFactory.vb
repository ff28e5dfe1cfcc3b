' COM class factory for BaseSimple. CreateInstance builds one new BaseSimple per call and marshals
' it out as its _BaseSimple interface. It refuses aggregation and any riid other than BaseSimple's
' class GUID, IDispatch or IUnknown.
Imports System.Runtime.InteropServices

Friend Class BaseSimpleClassFactory
    Implements IClassFactory
#Region "IClassFactory Members"
    Public Function CreateInstance(ByVal pUnkOuter As IntPtr, ByRef riid As Guid, ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance
        ppvObject = IntPtr.Zero
        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(COMHelper.CLASS_E_NOAGGREGATION)
        End If
        If riid = New Guid(BaseSimple.ClassId) OrElse riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ' The new object's base constructor takes an ExeCOMServer lock, which it holds until
            ' it is finalized.
            ppvObject = System.Runtime.InteropServices.Marshal.GetComInterfaceForObject(New BaseSimple(), GetType(BaseSimple).GetInterface("_BaseSimple"))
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
