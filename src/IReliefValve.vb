' Declares the dual COM interface for a relief valve, which links its node ends to pipe ends and
' reads or writes properties by name.
Imports System.Runtime.InteropServices

<Guid(Guids.IReliefValveInterfaceId)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IReliefValve

  Sub Connect(ConnectionIdx As FlareSystemComServer.fntNodeEnd,
              Pipe As IPipe,
              PipeConnectionIdx As FlareSystemComServer.fntPipeEnd)

  Sub Disconnect(ConnectionIdx As FlareSystemComServer.fntNodeEnd)

  ReadOnly Property PropertyNames() As String()

  ''' <summary>
  ''' Unlike IPipe, this property can also be set, and an omitted Scen is 0.
  ''' </summary>
  Property PropertyByName(What As String, Optional Scen As Object = 0) As Object

End Interface
