' Dual COM interface for the control valve collection, with the same Add, Count, Delete and Item
' shape as the other unit operation collection interfaces.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
<Guid(Guids.IControlValvesInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Description("Collection of IControlValve")> _
Public Interface IControlValves
    Sub Add(Optional ByVal Name As String = Nothing, Optional ByVal Xcoordinate As Single = Single.Epsilon, Optional ByVal Ycoordinate As Single = Single.Epsilon)
    ReadOnly Property Count() As Integer
    Sub Delete(ByVal What As Object)
    ReadOnly Property Item(ByVal What As Object) As IControlValve

End Interface
