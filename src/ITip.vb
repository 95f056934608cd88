' Declares the dual COM interface for a tip, which connects to pipes and keeps a list of curves,
' each with a CurveMolWt and points pairing mass flow with pressure drop.
Imports System.Runtime.InteropServices

<Guid(Guids.ITipInterfaceId)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface ITip

  Sub Connect(ConnectionIdx As FlareSystemComServer.fntNodeEnd,
              Pipe As IPipe,
              PipeConnectionIdx As FlareSystemComServer.fntPipeEnd)

  Sub Disconnect(ConnectionIdx As FlareSystemComServer.fntNodeEnd)

  Property CurveMolWt(Index As Integer) As Double

  ''' <summary>
  ''' Points are addressed by curve Index and then by point Which, the same pair that
  ''' DeleteCurvePoint takes, while AddCurvePoint takes only the curve Index.
  ''' </summary>
  Property CurvePointMassFlow(Index As Integer, Which As Integer) As Double

  Property CurvePointPressureDrop(Index As Integer, Which As Integer) As Double

  ''' <summary>
  ''' AddCurve takes no arguments, so a new curve's index has to be worked out by the caller.
  ''' </summary>
  Sub AddCurve()

  Sub DeleteCurve(Index As Integer)

  Sub AddCurvePoint(Index As Integer)

  Sub DeleteCurvePoint(Index As Integer, Which As Integer)

  ReadOnly Property PropertyNames() As String()

  ReadOnly Property PropertyByName(What As String) As Object

End Interface
