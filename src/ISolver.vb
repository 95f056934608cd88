' Declares the dual COM solver interface, where Start and Halt control a run and IsActive reports
' its state, with property reads by name.
Imports System.Runtime.InteropServices

<Guid(Guids.ISolverInterfaceId)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface ISolver

  Sub Start()

  Sub Halt()

  ReadOnly Property IsActive() As Boolean

  ReadOnly Property PropertyNames() As String()

  ReadOnly Property PropertyByName(What As String) As Object

End Interface
