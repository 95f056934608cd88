Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Runs this exe as an out-of-process COM server: registers the application's class factory,
''' pumps the thread's messages until the last object is gone, then revokes the registration.
''' </summary>
<ComVisible(False)> _
Friend NotInheritable Class ExeCOMServer

    Private Const WM_QUIT As UInteger = &H12UI
    ''' <summary>Objects unlock only when finalized, so garbage is collected this often while Run pumps.</summary>
    Private Const GarbageCollectionPeriod As Integer = 5000

    Private Shared ReadOnly s_Instance As New ExeCOMServer()

    Private m_LockCount As Integer
    Private m_MainThreadId As UInteger
    Private m_Cookie As UInteger

#Region " Win32 "

    <DllImport("ole32.dll")> _
    Private Shared Function CoRegisterClassObject(ByRef rclsid As Guid, _
        <MarshalAs(UnmanagedType.IUnknown)> ByVal pUnk As Object, ByVal dwClsContext As CLSCTX, _
        ByVal flags As REGCLS, ByRef lpdwRegister As UInteger) As Integer
    End Function

    <DllImport("ole32.dll")> _
    Private Shared Function CoResumeClassObjects() As Integer
    End Function

    <DllImport("ole32.dll")> _
    Private Shared Function CoRevokeClassObject(ByVal dwRegister As UInteger) As Integer
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function GetMessage(ByRef lpMsg As MSG, ByVal hWnd As IntPtr, _
        ByVal wMsgFilterMin As UInteger, ByVal wMsgFilterMax As UInteger) As Boolean
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function TranslateMessage(ByRef lpMsg As MSG) As Boolean
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function DispatchMessage(ByRef lpMsg As MSG) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function PostThreadMessage(ByVal idThread As UInteger, ByVal Msg As UInteger, _
        ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll")> _
    Private Shared Function GetCurrentThreadId() As UInteger
    End Function

#End Region

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Instance() As ExeCOMServer
        Get
            Return s_Instance
        End Get
    End Property

    ''' <summary>Counts a live object.</summary>
    Public Function Lock() As Integer
        Return Interlocked.Increment(m_LockCount)
    End Function

    ''' <summary>The unlock that brings the count to zero ends the message loop of Run.</summary>
    Public Function Unlock() As Integer
        Dim count As Integer = Interlocked.Decrement(m_LockCount)
        If count = 0 Then
            PostThreadMessage(m_MainThreadId, WM_QUIT, IntPtr.Zero, IntPtr.Zero)
        End If
        Return count
    End Function

    Public Sub Run()
        m_MainThreadId = GetCurrentThreadId()

        ' Registered suspended for multiple use, then made available to clients.
        Dim clsid As New Guid(Guids.ApplicationClassId)
        Dim hr As Integer = CoRegisterClassObject(clsid, New ApplicationClassFactory(), CLSCTX.LOCAL_SERVER, _
            REGCLS.MULTIPLEUSE Or REGCLS.SUSPENDED, m_Cookie)
        If hr <> 0 Then Marshal.ThrowExceptionForHR(hr)
        hr = CoResumeClassObjects()
        If hr <> 0 Then Marshal.ThrowExceptionForHR(hr)

        Using collector As New Timer(Sub(state) GC.Collect(), Nothing, GarbageCollectionPeriod, GarbageCollectionPeriod)
            Dim message As MSG
            While GetMessage(message, IntPtr.Zero, 0, 0)
                TranslateMessage(message)
                DispatchMessage(message)
            End While
        End Using

        CoRevokeClassObject(m_Cookie)
    End Sub

End Class
