' Stand-in for the host framework's unit operations: pipes and the nine kinds of node, their
' links, fittings and tip curves. Plain state only, no hydraulics.

Public Class ConnectionInfo
    Public ReadOnly Property Position As ConnectionPosition
    Public ReadOnly Property UnitOperation As UnitOperationBase

    Public Sub New(ByVal position As ConnectionPosition, ByVal unitOperation As UnitOperationBase)
        Me.Position = position
        Me.UnitOperation = unitOperation
    End Sub
End Class

Public MustInherit Class UnitOperationBase
    Inherits BaseObject

    ''' <summary>At most one link per position, indexed by ConnectionPosition.</summary>
    Friend ReadOnly Connections(2) As ConnectionInfo

    ''' <summary>Links this object at pos to the other object; either end's old link gives way.</summary>
    Public Sub AddConnection(ByVal pos As ConnectionPosition, ByVal info As ConnectionInfo)
        RemoveConnectionAt(pos)
        info.UnitOperation.RemoveConnectionAt(info.Position)
        Connections(pos) = info
        info.UnitOperation.Connections(info.Position) = New ConnectionInfo(pos, Me)
    End Sub

    ''' <summary>Removes the link at pos from both sides; nothing happens where there is none.</summary>
    Public Sub RemoveConnectionAt(ByVal pos As ConnectionPosition)
        Dim info = Connections(pos)
        If info Is Nothing Then Return
        Connections(pos) = Nothing
        info.UnitOperation.Connections(info.Position) = Nothing
    End Sub
End Class

Public Class Pipe
    Inherits UnitOperationBase
    Public ReadOnly Property Fittings As New List(Of Fitting)
    Public Sub New()
        AddToBag(Quantity.Unknown, "Length", "Diameter")
    End Sub
End Class

Public Class Fitting
    Public ReadOnly Property Owner As Pipe
    Public ReadOnly Property ItemName As String
    Public Sub New(ByVal owner As Pipe, ByVal itemName As String)
        Me.Owner = owner
        Me.ItemName = itemName
    End Sub
End Class

Public Class FlareTip
    Inherits UnitOperationBase
    Public ReadOnly Property Curves As New List(Of DpCurve)
End Class

Public Class DpCurve
    Public ReadOnly Property Owner As FlareTip
    Public Property MolWt As Double = Quantity.Unknown
    Public ReadOnly Property Points As New List(Of DpCurvePt)
    Public Sub New(ByVal owner As FlareTip)
        Me.Owner = owner
    End Sub
End Class

Public Class DpCurvePt
    Public ReadOnly Property Owner As DpCurve
    Public ReadOnly Property MassFlow As New Quantity
    Public ReadOnly Property PresDrop As New Quantity
    Public Sub New(ByVal owner As DpCurve)
        Me.Owner = owner
    End Sub
End Class

''' <summary>A source: relief and control valves feed the network.</summary>
Public MustInherit Class SourceBase
    Inherits UnitOperationBase
    Protected Sub New()
        AddToBag(Quantity.Unknown, "MassFlow", "MolWt", "Temperature")
    End Sub
End Class

Public Class ReliefValve
    Inherits SourceBase
End Class

Public Class ControlValve
    Inherits SourceBase
End Class

Public Class FlowBleed
    Inherits UnitOperationBase
End Class

Public Class Connector
    Inherits UnitOperationBase
End Class

Public Class HorizontalSeparator
    Inherits UnitOperationBase
End Class

Public Class VerticalSeparator
    Inherits UnitOperationBase
End Class

Public Class OrificePlate
    Inherits UnitOperationBase
End Class

Public Class Tee
    Inherits UnitOperationBase
End Class

Public Class UnitOpManager
    Private ReadOnly m_Case As FlarenetCase

    Friend Sub New(ByVal theCase As FlarenetCase)
        m_Case = theCase
    End Sub

    ''' <summary>Makes a unit operation of type t, named name or else the class name and the next free number.</summary>
    Public Function CreateNewUnitOperationObject(ByVal t As Type, ByVal name As String) As UnitOperationBase
        Dim obj = DirectCast(Activator.CreateInstance(t), UnitOperationBase)
        If String.IsNullOrEmpty(name) Then
            Dim n = 1
            While m_Case.UnitOperations.Any(Function(uo) String.Compare(uo.Name, t.Name & n, True) = 0)
                n += 1
            End While
            name = t.Name & n
        End If
        obj.Name = name
        m_Case.UnitOperations.Add(obj)
        Return obj
    End Function

    Public Sub RemoveUnitOperationObject(ByVal obj As UnitOperationBase)
        For Each pos As ConnectionPosition In [Enum].GetValues(GetType(ConnectionPosition))
            obj.RemoveConnectionAt(pos)
        Next
        m_Case.UnitOperations.Remove(obj)
    End Sub
End Class
