Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit

Public Class ServerTests
    ''' <summary>
    ''' IID_IClassFactory is the standard COM class-factory interface id.
    ''' </summary>
    Private Shared ReadOnly IID_IClassFactory As New Guid("00000001-0000-0000-C000-000000000046")

    <DllImport("ole32.dll")>
    Private Shared Function CoGetClassObject(ByRef rclsid As Guid, ByVal dwClsContext As UInteger, ByVal pServerInfo As IntPtr,
                                             ByRef riid As Guid, ByRef ppv As IntPtr) As Integer
    End Function

    Private Shared Function NewFactory() As Object
        ' The factory class is not public, so it is created through reflection, with True allowing
        ' a non-public constructor.
        Return Activator.CreateInstance(GetType(V120Application).Assembly.GetType("FlareSystemComServer.ApplicationClassFactory"), True)
    End Function

    <Fact>
    Public Sub ClientCreateFailsAtLicenceCheckAndServerThenEndsByItself()
        Dim entry = GetType(V120Application).Assembly.EntryPoint
        ' The assembly's entry point runs on its own thread as the local COM server that registers
        ' the factory.
        Dim server As New Thread(Sub() entry.Invoke(Nothing, Nothing))
        server.Start()

        Dim clsid As New Guid(V120Application.ClassId)
        Dim pFactory As IntPtr
        Dim hr As Integer
        For i = 1 To 200
            ' Context 4 is CLSCTX_LOCAL_SERVER. The call is retried up to 200 times, 50 ms apart
            ' (about 10 seconds), until the server has registered its class object.
            hr = CoGetClassObject(clsid, 4, IntPtr.Zero, IID_IClassFactory, pFactory)
            If hr = 0 Then Exit For
            Thread.Sleep(50)
        Next
        Assert.Equal(0, hr)

        Dim factory As Object = Marshal.GetObjectForIUnknown(pFactory)
        Dim ppv As IntPtr
        ' CreateInstance fails at the licence check and must leave ppv zero. Dropping both
        ' references then lets the server see no client left.
        Assert.Throws(Of LicenseException)(Sub() factory.CreateInstance(IntPtr.Zero, New Guid(V120Application.InterfaceId), ppv))
        Assert.Equal(IntPtr.Zero, ppv)
        factory = Nothing
        Marshal.Release(pFactory)

        ' The half-made object is finalized in time, and the server ends and revokes its factory.
        Assert.True(server.Join(TimeSpan.FromSeconds(60)))
        ' &H80040154 is REGDB_E_CLASSNOTREG, meaning the ended server has revoked its class
        ' object.
        Assert.Equal(&H80040154, CoGetClassObject(clsid, 4, IntPtr.Zero, IID_IClassFactory, pFactory))
    End Sub

    <Fact>
    Public Sub FactoryRefusesOtherInterfacesAndAggregationAndServesTheApplicationInterface()
        Dim factory = NewFactory()
        Dim ppv As IntPtr
        Dim refused = Assert.ThrowsAny(Of Exception)(Sub() factory.CreateInstance(IntPtr.Zero, Guid.NewGuid(), ppv))
        ' &H80004002 is E_NOINTERFACE for an unknown interface id. A non-zero outer pointer
        ' requests aggregation, which gives CLASS_E_NOAGGREGATION (&H80040110).
        Assert.Equal(&H80004002, refused.HResult)
        Dim aggregated = Assert.ThrowsAny(Of Exception)(Sub() factory.CreateInstance(New IntPtr(1), New Guid(V120Application.InterfaceId), ppv))
        Assert.Equal(&H80040110, aggregated.HResult)
        Assert.Throws(Of LicenseException)(Sub() factory.CreateInstance(IntPtr.Zero, New Guid(V120Application.InterfaceId), ppv))
        ' Release the half-made object's server lock before another test runs the server.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    <Fact>
    Public Sub RegisterMakesALocalServerAndUnregisterRemovesIt()
        ' The key is the class's GUID in braces under HKEY_CLASSES_ROOT\CLSID.
        Dim key = "CLSID\" & GetType(V120Application).GUID.ToString("B")
        ' regasm's part: the class as an in-process server.
        Registry.ClassesRoot.CreateSubKey(key & "\InprocServer32").Close()
        Try
            ' Register is expected to drop the InprocServer32 key made above and add a
            ' LocalServer32 whose default value is the assembly path.
            V120Application.Register(GetType(V120Application))
            Using clsidKey = Registry.ClassesRoot.OpenSubKey(key)
                Assert.Null(clsidKey.OpenSubKey("InprocServer32"))
                Assert.Equal(GetType(V120Application).Assembly.Location, clsidKey.OpenSubKey("LocalServer32").GetValue(""))
            End Using
            V120Application.Unregister(GetType(V120Application))
            Assert.Null(Registry.ClassesRoot.OpenSubKey(key & "\LocalServer32"))
        Finally
            ' With False, DeleteSubKeyTree does not throw when the key is already gone.
            Registry.ClassesRoot.DeleteSubKeyTree(key, False)
        End Try
    End Sub
End Class
