' Exposes a framework Connector through IConnector in the same way as Bleed. The constructor
' passes the framework object to the generic base, and every member forwards unchanged to its
' Internal counterpart there.
Imports FlarenetFramework

Friend Class Connector
    Inherits UnitOperationBase(Of FlarenetFramework.Connector)
    Implements IConnector

    Sub New(ByVal frameworkConnector As FlarenetFramework.Connector)
        MyBase.New(frameworkConnector)
    End Sub
    ''' <summary>
    ''' Reads a property by name; a caller holding an IConnector reaches it too.
    ''' </summary>
    Public ReadOnly Property PropertyByName(ByVal What As System.String) As Object Implements IConnector.PropertyByName
        Get
            Return Me.PropertyByNameInternal(What)
        End Get
    End Property
    Public ReadOnly Property PropertyNames() As String() Implements IConnector.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>
    ''' The node end and the pipe end are given together, so each call joins one end of this node to
    ''' one end of Pipe.
    ''' </summary>
    Public Sub Connect(ByVal ConnectionIdx As fntNodeEnd, ByVal Pipe As IPipe, ByVal PipeConnectionIdx As fntPipeEnd) Implements IConnector.Connect
        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub
    Public Sub Disconnect(ByVal ConnectionIdx As fntNodeEnd) Implements IConnector.Disconnect
        DisconnectInternal(ConnectionIdx)
    End Sub
End Class
