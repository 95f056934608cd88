' Exposes a framework FlowBleed through IBleed. The constructor hands the framework object to the
' generic base, and each IBleed member here forwards unchanged to a base member whose name ends in
' Internal, which does the work.
Imports FlarenetFramework
Friend Class Bleed
    Inherits UnitOperationBase(Of FlowBleed)
    Implements IBleed

    Sub New(ByVal frameworkBleed As FlowBleed)
        MyBase.New(frameworkBleed)
    End Sub
    ''' <summary>
    ''' Reads a property by name; a caller holding an IBleed reaches it too.
    ''' </summary>
    Public ReadOnly Property PropertyByName(ByVal What As System.String) As Object Implements IBleed.PropertyByName
        Get
            Return Me.PropertyByNameInternal(What)
        End Get
    End Property
    Public ReadOnly Property PropertyNames() As String() Implements IBleed.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>
    ''' ConnectionIdx names the end of this node that joins the end of Pipe given by
    ''' PipeConnectionIdx.
    ''' </summary>
    Public Sub Connect(ByVal ConnectionIdx As fntNodeEnd, ByVal Pipe As IPipe, ByVal PipeConnectionIdx As fntPipeEnd) Implements IBleed.Connect
        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub
    Public Sub Disconnect(ByVal ConnectionIdx As fntNodeEnd) Implements IBleed.Disconnect
        DisconnectInternal(ConnectionIdx)
    End Sub
End Class
