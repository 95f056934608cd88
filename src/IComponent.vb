' Dual COM interface through which clients read a component's properties by name and act on it;
' the Components collection returns it from Item.
Imports System.Runtime.InteropServices

<Guid(Guids.IComponentInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface IComponent
    ReadOnly Property PropertyNames() As String()
    Sub Clear()
    Function EstimateUnknown() As Boolean
    ReadOnly Property IsValid() As Boolean
    ReadOnly Property PropertyByName(ByVal What As String) As Object

End Interface
