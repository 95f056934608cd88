' Declares the dual COM collection of vertical separators, with Add, Count, Delete and Item;
' Delete and Item take an untyped key.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Guid(Guids.IVerticalSeparatorsInterfaceId)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
<Description("Collection of IVerticalSeparator")>
Public Interface IVerticalSeparators

  ''' <summary>
  ''' Omitted coordinates default to Single.Epsilon rather than zero.
  ''' </summary>
  Sub Add(Optional Name As String = Nothing, Optional Xcoordinate As Single = Single.Epsilon, Optional Ycoordinate As Single = Single.Epsilon)

  ReadOnly Property Count() As Integer

  Sub Delete(What As Object)

  ReadOnly Property Item(What As Object) As IVerticalSeparator

End Interface
