Imports Microsoft.Win32
Imports System.Reflection

''' <summary>
''' What regasm cannot do for an exe: turns the class it registered into a local server.
''' </summary>
Friend NotInheritable Class COMHelper

    Private Sub New()
    End Sub

    ''' <summary>Under HKCR\CLSID\{class id}, InprocServer32 gives way to LocalServer32, whose
    ''' default value is the full path of this exe.</summary>
    Public Shared Sub RegasmRegisterLocalServer(ByVal t As Type)
        Using keyCLSID As RegistryKey = Registry.ClassesRoot.OpenSubKey("CLSID\" & t.GUID.ToString("B"), True)
            keyCLSID.DeleteSubKeyTree("InprocServer32", False)
            Using keyLocalServer As RegistryKey = keyCLSID.CreateSubKey("LocalServer32")
                keyLocalServer.SetValue("", Assembly.GetExecutingAssembly().Location, RegistryValueKind.String)
            End Using
        End Using
    End Sub

    Public Shared Sub RegasmUnregisterLocalServer(ByVal t As Type)
        Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" & t.GUID.ToString("B") & "\LocalServer32", False)
    End Sub

End Class
