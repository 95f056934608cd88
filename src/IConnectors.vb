' Dual COM interface for the connector collection. Add's name defaults to Nothing and both
' coordinates to Single.Epsilon, and Delete and Item take a Variant key.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Guid(Guids.IConnectorsInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Description("Collection of IConnector")> _
Public Interface IConnectors
    Sub Add(Optional ByVal Name As String = Nothing, Optional ByVal Xcoordinate As Single = Single.Epsilon, Optional ByVal Ycoordinate As Single = Single.Epsilon)
    ReadOnly Property Count() As Integer
    Sub Delete(ByVal What As Object)
    ReadOnly Property Item(ByVal What As Object) As IConnector
End Interface
