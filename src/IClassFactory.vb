' Managed declaration of the COM class factory interface. PreserveSig makes both methods return
' the HRESULT as an Integer instead of turning failures into exceptions.
Imports System.Runtime.InteropServices

<ComImport()> _
<Guid("00000001-0000-0000-C000-000000000046")> _
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
<ComVisible(False)> _
Friend Interface IClassFactory

    <PreserveSig()> _
    Function CreateInstance(ByVal pUnkOuter As IntPtr, _
                            ByRef riid As Guid, _
                            <Out()> ByRef ppvObject As IntPtr) As Integer

    <PreserveSig()> _
    Function LockServer(ByVal fLock As Boolean) As Integer

End Interface
