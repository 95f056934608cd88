' Declares the dual COM collection of pipes, with Add, Count, Delete and Item; Delete and Item
' take an untyped key.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Guid(Guids.IPipesInterfaceId)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
<Description("Collection of IPipe")>
Public Interface IPipes

  ''' <summary>
  ''' Omitted coordinates default to Single.Epsilon, the smallest positive Single, not to zero.
  ''' </summary>
  Sub Add(Optional Name As String = Nothing,
          Optional Xcoordinate As Single = Single.Epsilon,
          Optional Ycoordinate As Single = Single.Epsilon)

  ReadOnly Property Count() As Integer

  Sub Delete(What As Object)

  ReadOnly Property Item(What As Object) As IPipe

End Interface
