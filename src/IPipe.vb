' Declares the dual COM interface for a pipe. Each pipe end links to a connection on a node passed
' as an untyped Object, fittings are added and removed by name or by index, and values are read by
' property name.
Imports System.Runtime.InteropServices

<Guid(Guids.IPipeInterfaceId)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IPipe

  Sub Connect(ConnectionIdx As FlareSystemComServer.fntPipeEnd,
              Node As Object,
              NodeConnectionIdx As FlareSystemComServer.fntNodeEnd)

  Sub Disconnect(ConnectionIdx As FlareSystemComServer.fntPipeEnd)

  Sub AddFitting(FittingName As String, Optional Count As Integer = 1)

  Sub DeleteAllFittings()

  Sub DeleteFittingByIndex(FittingIndex As Integer)

  Sub DeleteFittingByName(FittingName As String, Optional Count As Integer = 1)

  Function GetFittingCount() As Integer

  Function GetFittingName(FittingIndex As Integer) As String

  Property UseFittings() As Boolean

  ReadOnly Property PropertyNames() As String()

  ''' <summary>
  ''' Scen, Phase and PipeEnd are untyped Objects that each default to 0, so a caller can omit any
  ''' of them.
  ''' </summary>
  ReadOnly Property PropertyByName(What As String, Optional Scen As Object = 0, Optional Phase As Object = 0, Optional PipeEnd As Object = 0) As Object

End Interface
