' Stand-in for the host framework's case: its unit operations, components, scenarios, results,
' error messages and solver.

Public Class FlarenetCase
    Friend ReadOnly UnitOperations As New List(Of UnitOperationBase)
    Public ReadOnly Property UnitOpManager As UnitOpManager
    Public ReadOnly Property CompManager As New CompManager
    Public ReadOnly Property ScenManager As ScenManager
    Public ReadOnly Property ErrorMessageManager As New ErrorMessageManager
    Public ReadOnly Property CurrentSolver As Solver
    Public Property CurrentScenario As Scenario
    Public Property PropertySource As Common.en_PropertySource = Common.en_PropertySource.comp_Automatic
    Friend Property Units As Common.en_Units = Common.en_Units.SI

    Friend Sub New()
        UnitOpManager = New UnitOpManager(Me)
        ScenManager = New ScenManager(Me)
        CurrentSolver = New Solver(Me)
    End Sub

    Public Function GetUnitOperations(Of T As UnitOperationBase)() As IEnumerable(Of T)
        Return UnitOperations.OfType(Of T)()
    End Function

    ''' <summary>The live list of the components of the case's property source.</summary>
    Public Function GetComponents() As IList(Of Component)
        Return CompManager.Components(PropertySource)
    End Function

    ''' <summary>The live list of the case's scenarios.</summary>
    Public Function GetScenarios() As IList(Of Scenario)
        Return ScenManager.Scenarios
    End Function

    Public Function GetCurrentUnit() As Common.en_Units
        Return Units
    End Function
End Class

Public Class CompManager
    Private ReadOnly m_Lists As New Dictionary(Of Common.en_PropertySource, List(Of Component))

    Public ReadOnly Property Components(ByVal source As Common.en_PropertySource) As List(Of Component)
        Get
            If Not m_Lists.ContainsKey(source) Then m_Lists(source) = New List(Of Component)
            Return m_Lists(source)
        End Get
    End Property

    Public Sub AddComponent(ByVal source As Common.en_PropertySource, ByVal comp As Component)
        Components(source).Add(comp)
    End Sub

    Public Sub RemoveComponent(ByVal source As Common.en_PropertySource, ByVal comp As Component)
        Components(source).Remove(comp)
    End Sub
End Class

Public Class ScenManager
    Private ReadOnly m_Case As FlarenetCase
    Friend ReadOnly Scenarios As New List(Of Scenario)

    Friend Sub New(ByVal theCase As FlarenetCase)
        m_Case = theCase
    End Sub

    ''' <summary>Adds "Scenario N", N the next free number, without making it current.</summary>
    Friend Function CreateNewScenario() As Scenario
        Dim n = 1
        While Scenarios.Any(Function(s) String.Compare(s.Name, "Scenario " & n, True) = 0)
            n += 1
        End While
        Dim scen As New Scenario With {.Name = "Scenario " & n}
        Scenarios.Add(scen)
        Return scen
    End Function

    ''' <summary>Takes a scenario out; if it was current, the first one left becomes current.</summary>
    Public Sub RemoveScenario(ByVal scen As Scenario)
        Scenarios.Remove(scen)
        If m_Case.CurrentScenario Is scen Then m_Case.CurrentScenario = Scenarios.FirstOrDefault()
    End Sub
End Class

Public Class Scenario
    Inherits BaseObject

    Public Property Dirty As Boolean = True
    ''' <summary>Values set for this scenario, by object and property name.</summary>
    Friend ReadOnly Values As New Dictionary(Of BaseObject, Dictionary(Of String, Object))
    Public ReadOnly Property Results As New List(Of Result)

    ''' <summary>Copies the other scenario's per-scenario values, not its name or results.</summary>
    Public Sub CopyFrom(ByVal other As Scenario)
        Values.Clear()
        For Each entry In other.Values
            Values(entry.Key) = New Dictionary(Of String, Object)(entry.Value, StringComparer.OrdinalIgnoreCase)
        Next
    End Sub

    ''' <summary>The value this scenario holds for the object, else the object's own value.</summary>
    Friend Function GetValue(ByVal obj As BaseObject, ByVal name As String) As Object
        Dim own = obj.GetProperty(name)
        Dim kept As Dictionary(Of String, Object) = Nothing
        If Values.TryGetValue(obj, kept) AndAlso kept.ContainsKey(name) Then Return kept(name)
        Return own
    End Function

    Friend Sub SetValue(ByVal obj As BaseObject, ByVal name As String, ByVal value As Object)
        Dim converted = obj.Coerce(name, value)
        If Not Values.ContainsKey(obj) Then Values(obj) = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Values(obj)(name) = converted
    End Sub
End Class

''' <summary>One pipe segment's results; paired quantities are upstream (0) and downstream (1).</summary>
Public Class Result
    Public Property SegmentName As String
    Public ReadOnly Property MassFlow As New Quantity
    Public ReadOnly Property MolarFlow As New Quantity
    Public ReadOnly Property Pressure As Quantity() = Pair()
    Public ReadOnly Property PresTotal As Quantity() = Pair()
    Public ReadOnly Property Temperature As Quantity() = Pair()
    Public ReadOnly Property Velocity As Quantity() = Pair()
    Public ReadOnly Property MachNo As Quantity() = Pair()
    Public ReadOnly Property RhoV2 As Quantity() = Pair()
    Public ReadOnly Property SPL As Quantity() = Pair()

    Private Shared Function Pair() As Quantity()
        Return {New Quantity, New Quantity}
    End Function

    ''' <summary>Every quantity by name, for case files.</summary>
    Friend Function Quantities() As Dictionary(Of String, Quantity)
        Dim all As New Dictionary(Of String, Quantity) From {{"MassFlow", MassFlow}, {"MolarFlow", MolarFlow}}
        For Each p In {"Pressure", "PresTotal", "Temperature", "Velocity", "MachNo", "RhoV2", "SPL"}
            Dim q = DirectCast(GetType(Result).GetProperty(p).GetValue(Me), Quantity())
            all(p & "0") = q(0)
            all(p & "1") = q(1)
        Next
        Return all
    End Function
End Class

Public Class ErrorMessageManager
    Public ReadOnly Property Messages As New List(Of String)

    Public Sub Clear()
        Messages.Clear()
    End Sub
End Class
