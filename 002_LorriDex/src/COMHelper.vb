Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' The COM result codes and interface IDs the class factories use, and the regasm hooks that turn
''' each class's registration into an out-of-process one: regasm writes InprocServer32 (mscoree),
''' these replace it with LocalServer32 pointing at LorriDex.exe.
''' </summary>
Friend Module COMHelper
    Public Const S_OK As Integer = 0
    Public Const E_NOINTERFACE As Integer = &H80004002
    Public Const CLASS_E_NOAGGREGATION As Integer = &H80040110
    Public Const IID_IUnknown As String = "00000000-0000-0000-C000-000000000046"
    Public Const IID_IDispatch As String = "00020400-0000-0000-C000-000000000046"

    Public Sub RegasmRegisterLocalServer(ByVal t As Type)
        Using keyCLSID As RegistryKey = Registry.ClassesRoot.OpenSubKey("CLSID\" & t.GUID.ToString("B"), True)
            keyCLSID.DeleteSubKeyTree("InprocServer32", False)
            Using keyLocalServer As RegistryKey = keyCLSID.CreateSubKey("LocalServer32")
                keyLocalServer.SetValue("", Assembly.GetExecutingAssembly().Location, RegistryValueKind.String)
            End Using
        End Using
    End Sub

    Public Sub RegasmUnregisterLocalServer(ByVal t As Type)
        Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" & t.GUID.ToString("B"), False)
    End Sub
End Module
