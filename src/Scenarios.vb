''' <summary>
''' Exposes a case's scenarios to COM clients and lets them read or switch the case's current
''' scenario, either by name or by wrapper object. Add creates a scenario through the application,
''' copies an existing one into it and wraps it. Delete removes a scenario from the base lists and
''' then from the case's ScenManager.
''' </summary>
Friend Class Scenarios : Inherits BaseObjectCollection(Of FlarenetFramework.Scenario, FlareSystemComServer.Scenario) : Implements FlareSystemComServer.IScenarios

    Public Sub New(ByVal frameworkCase As FlarenetFramework.FlarenetCase)
        MyBase.New(frameworkCase)
    End Sub
    Public Property Active() As String Implements FlareSystemComServer.IScenarios.Active
        Get
            Return Me.CurrentCase.CurrentScenario.Name
        End Get
        Set(ByVal value As String)
            ' Names match ignoring case. No match sets CurrentScenario to Nothing, and two names
            ' that are equal ignoring case make SingleOrDefault throw InvalidOperationException.
            Me.CurrentCase.CurrentScenario = Me.FrameworkCollection.SingleOrDefault(Function(scen As FlarenetFramework.Scenario) String.Compare(scen.Name, value, True) = 0)
        End Set
    End Property
    Public Property ActiveScenario() As FlareSystemComServer.IScenario Implements FlareSystemComServer.IScenarios.ActiveScenario
        Get
            ' Matched by reference, so only the wrapper built around that exact framework scenario
            ' is found; otherwise the result is Nothing.
            Return Me.InterfaceCollection.SingleOrDefault(Function(scen As FlareSystemComServer.Scenario) scen.FrameworkObject Is Me.CurrentCase.CurrentScenario)
        End Get
        Set(ByVal value As FlareSystemComServer.IScenario)
            ' Only this class's Scenario wrapper is accepted; any other IScenario implementation
            ' throws InvalidCastException.
            Me.CurrentCase.CurrentScenario = DirectCast(value, FlareSystemComServer.Scenario).FrameworkObject
        End Set
    End Property
    Public Sub Add(Optional ByVal Name As String = Nothing, Optional ByVal CloneIdx As Integer = 1) Implements FlareSystemComServer.IScenarios.Add
        Dim NewScn As FlarenetFramework.Scenario = FlarenetFramework.FlarenetApplication.Instance.CreateNewScenario
        If Not String.IsNullOrEmpty(Name) Then NewScn.Name = Name
        ' CloneIdx is 1-based: the default of 1 copies list index 0, and CloneIdx 3 copies index
        ' 2.
        NewScn.CopyFrom(Me.FrameworkCollection.Item(CloneIdx - 1))
        Me.InterfaceCollection.Add(Me.CreateInterfaceObject(NewScn))
    End Sub
    Protected Overrides Function GetFrameworkCollection() As System.Collections.Generic.IList(Of FlarenetFramework.Scenario)
        Return Me.CurrentCase.GetScenarios()
    End Function
    Public ReadOnly Property Count() As Integer Implements FlareSystemComServer.IScenarios.Count
        Get
            Return Me.CountInternal
        End Get
    End Property
    Public Sub Delete(ByVal What As Object) Implements FlareSystemComServer.IScenarios.Delete
        Dim removed As FlareSystemComServer.Scenario
        removed = MyBase.DeleteInternal(What)
        Me.CurrentCase.ScenManager.RemoveScenario(removed.FrameworkObject)
    End Sub
    Public Shadows ReadOnly Property Item(ByVal What As Object) As FlareSystemComServer.IScenario Implements FlareSystemComServer.IScenarios.Item
        Get
            Return MyBase.ItemInternal(What)
        End Get
    End Property
End Class
