Imports System.Runtime.InteropServices

<Guid("CDCA8995-7EEA-44F4-92FD-2025557CC594")>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface ISolver

  ''' <summary>
  ''' The interface is dual, so member order fixes early-bound vtable slots.
  ''' </summary>
  Sub Start()

  Sub Halt()

  ReadOnly Property IsActive() As Boolean

  ReadOnly Property PropertyNames() As String()

  ReadOnly Property PropertyByName(What As String) As Object

End Interface
