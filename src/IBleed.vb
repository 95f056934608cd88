' Dual COM interface for one bleed: clients list and read its properties by name and attach or
' detach pipe ends through Connect and Disconnect.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
<Guid(Guids.IBleedInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface IBleed
    ReadOnly Property PropertyNames() As String()
    Sub Connect(ByVal ConnectionIdx As fntNodeEnd, ByVal Pipe As IPipe, ByVal PipeConnectionIdx As fntPipeEnd)
    Sub Disconnect(ByVal ConnectionIdx As fntNodeEnd)
    ReadOnly Property PropertyByName(ByVal What As String) As Object
End Interface
