' Declares the dual COM interface for a tee, which links its upstream, downstream or branch end to
' a pipe end and reads properties by name.
Imports System.Runtime.InteropServices

<Guid(Guids.ITeeInterfaceId)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface ITee

  Sub Connect(ConnectionIdx As FlareSystemComServer.fntNodeEnd,
              Pipe As IPipe,
              PipeConnectionIdx As FlareSystemComServer.fntPipeEnd)

  Sub Disconnect(ConnectionIdx As FlareSystemComServer.fntNodeEnd)


  ReadOnly Property PropertyNames() As String()

  ReadOnly Property PropertyByName(What As String) As Object

End Interface
