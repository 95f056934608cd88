' Dual COM interface for one horizontal separator. Its writable PropertyByName takes an optional
' Scen that defaults to Nothing, whereas IControlValve's defaults to 0.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
<Guid(Guids.IHorizontalSeparatorInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface IHorizontalSeparator
    ReadOnly Property PropertyNames() As String()
    Sub Connect(ByVal ConnectionIdx As fntNodeEnd, ByVal Pipe As IPipe, ByVal PipeConnectionIdx As fntPipeEnd)
    Sub Disconnect(ByVal ConnectionIdx As fntNodeEnd)
    Property PropertyByName(ByVal What As String, Optional ByVal Scen As Object = Nothing) As Object

End Interface
