' Hands out a new ConfigSimple for each CreateInstance call through its _ConfigSimple interface;
' aggregation and unlisted riid values are rejected by throwing the matching HRESULT.
Imports System.Runtime.InteropServices

Friend Class ConfigSimpleClassFactory
    Implements IClassFactory
#Region "IClassFactory Members"
    Public Function CreateInstance(ByVal pUnkOuter As IntPtr, ByRef riid As Guid, ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance
        ppvObject = IntPtr.Zero
        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(COMHelper.CLASS_E_NOAGGREGATION)
        End If
        If riid = New Guid(ConfigSimple.ClassId) OrElse riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ' If GetInterface finds no interface with this name, it returns Nothing and
            ' GetComInterfaceForObject throws, so the string must match the name ComClass
            ' generates.
            ppvObject = System.Runtime.InteropServices.Marshal.GetComInterfaceForObject(New ConfigSimple(), GetType(ConfigSimple).GetInterface("_ConfigSimple"))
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
