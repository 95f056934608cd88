' Dual COM interface for the horizontal separator collection. Add takes an optional name and
' coordinates that default to Nothing and Single.Epsilon, and Delete and Item accept a Variant
' key.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Guid(Guids.IHorizontalSeparatorsInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Description("Collection of IHorizontalSeparator")> _
Public Interface IHorizontalSeparators
    Sub Add(Optional ByVal Name As String = Nothing, Optional ByVal Xcoordinate As Single = Single.Epsilon, Optional ByVal Ycoordinate As Single = Single.Epsilon)
    ReadOnly Property Count() As Integer
    Sub Delete(ByVal What As Object)
    ReadOnly Property Item(ByVal What As Object) As IHorizontalSeparator

End Interface
