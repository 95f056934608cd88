' Stand-in for the host framework's property wrappers: each reads and writes an object's property
' bag by name; the scenario-aware ones keep values per scenario.

Public Class Wrappers
    Public Shared Function GetWrapper(ByVal obj As BaseObject) As Object
        If TypeOf obj Is Pipe Then Return New PipeWrapper(DirectCast(obj, Pipe))
        If TypeOf obj Is ControlValve Then Return New ControlValveWrapper(DirectCast(obj, ControlValve))
        If TypeOf obj Is ReliefValve Then Return New ReliefValveWrapper(DirectCast(obj, ReliefValve))
        If TypeOf obj Is HorizontalSeparator Then Return New HorizontalSeparatorWrapper(DirectCast(obj, HorizontalSeparator))
        If TypeOf obj Is VerticalSeparator Then Return New VerticalSeparatorWrapper(DirectCast(obj, VerticalSeparator))
        Return Activator.CreateInstance(GetType(WrapperBase(Of )).MakeGenericType(obj.GetType()), obj)
    End Function
End Class

Public Class WrapperBase(Of T As BaseObject)
    Protected ReadOnly Obj As T

    Public Sub New(ByVal obj As T)
        Me.Obj = obj
    End Sub

    Public ReadOnly Property PropertyNames As String()
        Get
            Return Obj.PropertyNames()
        End Get
    End Property

    Default Public Property PropertyValue(ByVal name As String) As Object
        Get
            Return Obj.GetProperty(name)
        End Get
        Set(ByVal value As Object)
            Obj.SetProperty(name, value)
        End Set
    End Property
End Class

''' <summary>Scen 0 or Nothing is the current scenario, a positive number the scenario at that
''' 1-based position, a String the scenario of that name.</summary>
Public Class ScenarioWrapper(Of T As UnitOperationBase)
    Inherits WrapperBase(Of T)

    Public Sub New(ByVal obj As T)
        MyBase.New(obj)
    End Sub

    Default Public Overloads Property PropertyValue(ByVal name As String, ByVal scen As Object) As Object
        Get
            Return FindScenario(scen).GetValue(Obj, name)
        End Get
        Set(ByVal value As Object)
            FindScenario(scen).SetValue(Obj, name, value)
        End Set
    End Property

    Private Shared Function FindScenario(ByVal scen As Object) As Scenario
        Dim theCase = FlarenetApplication.Instance.CurrentCase
        If TypeOf scen Is String Then
            Dim found = theCase.GetScenarios().FirstOrDefault(Function(s) String.Compare(s.Name, CStr(scen), True) = 0)
            If found Is Nothing Then Throw New ArgumentException("No scenario named " & CStr(scen), "scen")
            Return found
        End If
        If scen Is Nothing OrElse CInt(scen) = 0 Then Return theCase.CurrentScenario
        Return theCase.GetScenarios()(CInt(scen) - 1)
    End Function
End Class

Public Class PipeWrapper
    Inherits ScenarioWrapper(Of Pipe)
    Public Sub New(ByVal obj As Pipe)
        MyBase.New(obj)
    End Sub

    ''' <summary>A pipe's bag holds one value for both ends and every phase.</summary>
    Public Overloads ReadOnly Property PropertyValue(ByVal name As String, ByVal scen As Object, ByVal pipeEnd As Integer, ByVal phase As Integer) As Object
        Get
            Return MyBase.PropertyValue(name, scen)
        End Get
    End Property
End Class

Public Class ControlValveWrapper
    Inherits ScenarioWrapper(Of ControlValve)
    Public Sub New(ByVal obj As ControlValve)
        MyBase.New(obj)
    End Sub
End Class

Public Class ReliefValveWrapper
    Inherits ScenarioWrapper(Of ReliefValve)
    Public Sub New(ByVal obj As ReliefValve)
        MyBase.New(obj)
    End Sub
End Class

Public Class HorizontalSeparatorWrapper
    Inherits ScenarioWrapper(Of HorizontalSeparator)
    Public Sub New(ByVal obj As HorizontalSeparator)
        MyBase.New(obj)
    End Sub
End Class

Public Class VerticalSeparatorWrapper
    Inherits ScenarioWrapper(Of VerticalSeparator)
    Public Sub New(ByVal obj As VerticalSeparator)
        MyBase.New(obj)
    End Sub
End Class
