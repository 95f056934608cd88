' Declares a dual COM interface that lists a scenario's property names and reads them by name.
Imports System.Runtime.InteropServices

<Guid(Guids.IScenarioInterfaceId)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IScenario

  ReadOnly Property PropertyNames() As String()

  ReadOnly Property PropertyByName(What As String) As Object

End Interface
