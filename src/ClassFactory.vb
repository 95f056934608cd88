Imports System.Runtime.InteropServices

''' <summary>This class is used to create instances of the exposed application class.</summary>
'''  This class implements the standard COM interface IClassFactory.
Friend Class ApplicationClassFactory
    Implements IClassFactory

    ''' <summary>CreateInstance Method.</summary>
    ''' <param name="pUnkOuter">The aggregate controlling IUnknown interface.</param>
    ''' <param name="riid">The Interface ID of the interface requested.</param>
    ''' <param name="ppvObject">Our pointer to the new interface(s).</param>
    ''' <remarks>The class factory must create the object requested and also return a pointer to the requested interface.</remarks>
    Public Function CreateInstance(ByVal pUnkOuter As IntPtr, ByRef riid As Guid, <Out()> ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance

        ' Initialize ppvObject pointer to 0.
        ppvObject = IntPtr.Zero

        ' If pUnkOuter is not 0 then this object (which is not an aggregator) is
        ' not initialized to aggregate so it MUST fail all requests.
        If pUnkOuter <> IntPtr.Zero Then
            ' CLASS_E_NOAGGREGATION
            Marshal.ThrowExceptionForHR(&H80040110)
        End If

        ' Check whether the application interface, IDispatch or IUnknown is requested.
        If riid = New Guid(Guids.ApplicationInterfaceId) _
         OrElse riid = New Guid("00020400-0000-0000-C000-000000000046") _
         OrElse riid = New Guid("00000000-0000-0000-C000-000000000046") Then


            ' A new application object is created on every call, and the pointer returned is
            ' always for _V120Application, even when IDispatch or IUnknown was requested.
            ' GetComInterfaceForObject returns the pointer with a reference already added,
            ' which the COM caller then owns.
            ppvObject = Marshal.GetComInterfaceForObject(New V120Application(), GetType(V120Application).GetInterface("_V120Application"))

        Else
            ' If other interface is requested then return no interface (E_NOINTERFACE).
            Marshal.ThrowExceptionForHR(&H80004002)
        End If

        ' Return S_OK to show success.
        Return 0

    End Function

    ''' <summary>LockServer Method.</summary>
    Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
        ' Return S_OK to show success.
        Return 0
    End Function

End Class
