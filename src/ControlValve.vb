' Exposes a framework ControlValve through IControlValve. The constructor passes the framework
' object to the generic base. Name listing and connections forward to base members whose names end
' in Internal, but property access goes instead to the base's Wrapper.
Imports System.Runtime.InteropServices
Imports FlarenetFramework

Friend Class ControlValve
    Inherits UnitOperationBase(Of FlarenetFramework.ControlValve)
    Implements IControlValve

    Sub New(ByVal frameworkControlValve As FlarenetFramework.ControlValve)
        MyBase.New(frameworkControlValve)
    End Sub


    ''' <summary>
    ''' Scen defaults to 0 and is passed through unchanged. IControlValve callers reach it too.
    ''' </summary>
    Public Property PropertyByName(ByVal What As String _
    , Optional ByVal Scen As Object = 0) As Object Implements IControlValve.PropertyByName
        Get
            ' Get and Set both cast Wrapper to ControlValveWrapper and pass What and Scen
            ' unchanged to PropertyValue, so one What and Scen pair names the same value for
            ' reading and writing. The cast throws InvalidCastException if Wrapper is any other
            ' type.
            Return CType(Me.Wrapper, ControlValveWrapper).PropertyValue(What, Scen)
        End Get
        Set(ByVal value As Object)
            CType(Me.Wrapper, ControlValveWrapper).PropertyValue(What, Scen) = value
        End Set
    End Property
    Public ReadOnly Property PropertyNames() As String() Implements IControlValve.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    Public Sub Connect(ByVal ConnectionIdx As fntNodeEnd, ByVal Pipe As IPipe, ByVal PipeConnectionIdx As fntPipeEnd) Implements IControlValve.Connect
        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub
    Public Sub Disconnect(ByVal ConnectionIdx As fntNodeEnd) Implements IControlValve.Disconnect
        DisconnectInternal(ConnectionIdx)
    End Sub
End Class
