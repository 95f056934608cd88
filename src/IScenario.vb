Imports System.Runtime.InteropServices

''' <summary>
''' The interface is dual, so member order fixes early-bound vtable slots.
''' </summary>
<Guid("FFF4F906-4EE9-450E-8E97-E38C3CD4DA1E")>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IScenario

  ReadOnly Property PropertyNames() As String()

  ReadOnly Property PropertyByName(What As String) As Object

End Interface
