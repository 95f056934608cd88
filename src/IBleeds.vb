' Dual COM interface for the bleed collection. Add's coordinate parameters default to
' Single.Epsilon rather than 0, and What in Delete and Item is a Variant key.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Guid(Guids.IBleedsInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Description("Collection of IBleed")> _
Public Interface IBleeds
    Sub Add(Optional ByVal Name As String = Nothing, Optional ByVal Xcoordinate As Single = Single.Epsilon, Optional ByVal Ycoordinate As Single = Single.Epsilon)
    ReadOnly Property Count() As Integer
    Sub Delete(ByVal What As Object)
    ReadOnly Property Item(ByVal What As Object) As IBleed
End Interface
