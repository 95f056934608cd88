' Declares the dual COM scenario collection, with the active scenario exposed both by name
' (Active) and as an object (ActiveScenario).
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Guid(Guids.IScenariosInterfaceId)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
<Description("Collection of IScenario")>
Public Interface IScenarios

  ''' <summary>
  ''' When omitted, CloneIdx is 1.
  ''' </summary>
  Sub Add(Optional Name As String = Nothing, Optional CloneIdx As Integer = 1)

  ReadOnly Property Count() As Integer

  Sub Delete(What As Object)

  Property Active As String

  Property ActiveScenario As IScenario

  ReadOnly Property Item(What As Object) As IScenario

End Interface
