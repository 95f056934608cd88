' Dual COM interface implemented by Components. What is a Variant, which that class reads as a
' 1-based position or a component, or, for AddLibrary, as a name or a numeric ID.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Guid(Guids.IComponentsInterfaceId)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Description("Collection of IComponent")> _
Public Interface IComponents

    ReadOnly Property Count() As Integer

    Sub Delete(ByVal What As Object)

    Sub AddHypothetical(ByVal Name As String)
    Sub AddLibrary(ByVal What As Object)
    ReadOnly Property Item(ByVal What As Object) As IComponent

End Interface
