' Dual COM interface for the collection of all unit operations, exposing only Count.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
<Guid(Guids.INodesInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Description("Collection of all unit operations")> _
Public Interface INodes

    ReadOnly Property Count() As Integer

End Interface
