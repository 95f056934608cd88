' Dual COM interface for one connector: properties are listed and read by name, and Connect
' attaches a pipe end to one of the connector's node ends.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Guid(Guids.IConnectorInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface IConnector
    ReadOnly Property PropertyNames() As String()
    Sub Connect(ByVal ConnectionIdx As fntNodeEnd, ByVal Pipe As IPipe, ByVal PipeConnectionIdx As fntPipeEnd)
    Sub Disconnect(ByVal ConnectionIdx As fntNodeEnd)
    ReadOnly Property PropertyByName(ByVal What As String) As Object

End Interface
