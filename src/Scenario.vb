' Presents a framework scenario through IScenario as a read-only set of named properties, all
' looked up through the base class's wrapper.
Imports FlarenetFramework

Friend Class Scenario
    Inherits BaseObject(Of FlarenetFramework.Scenario)
    Implements IScenario

#Region " Public Methods "

    Public Sub New(ByVal frameworkScenario As FlarenetFramework.Scenario)
        MyBase.New(frameworkScenario)
    End Sub

#End Region

#Region " IScenario Interface "

    Public ReadOnly Property PropertyByName( _
     ByVal What As String) As Object Implements IScenario.PropertyByName
        Get
            ' The read goes through the default indexer of BaseObject, so no scenario argument is
            ' involved.
            Return Me.PropertyByNameInternal(What)
        End Get
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements IScenario.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

#End Region

End Class
