' Declares the COM class-factory contract and a factory that gives COM clients new ResponseSimple
' objects. CreateInstance clears the out pointer and refuses aggregation. It then checks the
' requested interface ID. For the class ID, IDispatch or IUnknown it builds a ResponseSimple and
' returns the CLR-generated COM interface for its _ResponseSimple interface. Any other ID fails
' with no-interface. A flags enum and two structures describe class-registration options and a
' Windows message record.
Imports System.Runtime.InteropServices

<ComImport(),
 InterfaceType(ComInterfaceType.InterfaceIsIUnknown),
 ComVisible(False),
 Guid("00000001-0000-0000-C000-000000000046")>
Friend Interface IClassFactory
    <PreserveSig()>
    Function CreateInstance(pUnkOuter As IntPtr, ByRef riid As Guid, <Out()> ByRef ppvObject As IntPtr) As Integer
    <PreserveSig()>
    Function LockServer(fLock As Boolean) As Integer
End Interface

Friend Class ResponseSimpleClassFactory
    Implements IClassFactory

    Public Function CreateInstance(pUnkOuter As IntPtr,
                                   ByRef riid As Guid,
                                   <Out()> ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance

        ' Cleared first so every failure path leaves the caller a null pointer.
        ppvObject = IntPtr.Zero

        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(COMHelper.CLASS_E_NOAGGREGATION)
        End If

        ' Each request builds a fresh object, so clients never share an instance, and the returned
        ' pointer already carries a reference the caller must release.
        If riid = New Guid(ResponseSimple.ClassId) OrElse
           riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse
           riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ' The application is requesting the class, IUnknown or dispatch interface.
            ' Use the implementation provided by .NET.
            ppvObject = Marshal.GetComInterfaceForObject(New ResponseSimple(), GetType(ResponseSimple).GetInterface("_ResponseSimple"))
        Else
            ' The application is requesting an unknown interface.
            Marshal.ThrowExceptionForHR(COMHelper.E_NOINTERFACE)
        End If
        Return COMHelper.S_OK
    End Function

    ''' <summary>
    ''' Lock and unlock requests both report success, and no lock count is kept.
    ''' </summary>
    Public Function LockServer(fLock As Boolean) As Integer Implements IClassFactory.LockServer
        Return COMHelper.S_OK
    End Function
End Class

#Region "Helper Classes and Enumerations"
' Defines the values used to specify the process's involvement in the class registration.
<Flags()>
Friend Enum REGCLS As UInt32
    SINGLEUSE = 0
    MULTIPLEUSE = 1
    MULTI_SEPARATE = 2
    SUSPENDED = 4
    SURROGATE = 8
End Enum

Friend Structure POINT
    Public X As Integer
    Public Y As Integer

    Public Sub New(x As Integer, y As Integer)
        Me.X = x
        Me.Y = y
    End Sub
End Structure

Friend Structure MSG
    Public hWnd As IntPtr
    Public message As UInt32
    Public wParam As IntPtr
    Public lParam As IntPtr
    Public time As UInt32
    Public pt As POINT
End Structure
#End Region
