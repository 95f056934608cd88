' Base class for node-type unit operations. It wraps a framework unit operation and implements
' IConnectable, so Pipe.Connect can reach any node through that interface. Both the interface
' members and the public Connect and Disconnect of derived classes funnel into ConnectInternal and
' DisconnectInternal.
Imports FlarenetFramework

Friend MustInherit Class UnitOperationBase(Of T As FlarenetFramework.UnitOperationBase)
    Inherits BaseObject(Of T)
    Implements IConnectable

#Region " Public Methods "

    Public Sub New(ByVal frameworkUnitOperation As T)
        MyBase.New(frameworkUnitOperation)
    End Sub

#End Region

#Region " Internal Methods "

    Friend ReadOnly Property Name() As String
        Get
            Return FrameworkObject.Name
        End Get
    End Property

    Protected Overloads Sub ConnectInternal( _
     ByVal ConnectionIdx As fntNodeEnd, _
     ByVal Pipe As IPipe, _
     ByVal PipeConnectionIdx As fntPipeEnd)

        ' The node-end and pipe-end enums are converted with ToConnectionPosition. The pipe is
        ' cast to the concrete Pipe class to get its framework object, so any other IPipe
        ' implementation makes the cast throw.
        FrameworkObject.AddConnection( _
         ConnectionIdx.ToConnectionPosition, _
         New FlarenetFramework.ConnectionInfo(PipeConnectionIdx.ToConnectionPosition, CType(Pipe, Pipe).FrameworkObject))
    End Sub

    Private Overloads Sub Connect( _
     ByVal ConnectionIdx As fntNodeEnd, _
     ByVal Pipe As IPipe, _
     ByVal PipeConnectionIdx As fntPipeEnd) _
     Implements IConnectable.Connect

        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub

    Protected Overloads Sub DisconnectInternal(ByVal ConnectionIdx As fntNodeEnd)
        FrameworkObject.RemoveConnectionAt(ConnectionIdx.ToConnectionPosition)
        FrameworkObject.RemoveConnectionAt(ConnectionIdx)
    End Sub

    Private Overloads Sub Disconnect( _
     ByVal ConnectionIdx As fntNodeEnd) _
     Implements IConnectable.Disconnect

        DisconnectInternal(ConnectionIdx)
    End Sub

#End Region

End Class
