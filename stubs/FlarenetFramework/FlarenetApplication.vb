' Stand-in for the host framework's application object and its database utility. One process holds
' one framework. The licence check (Initialize) always refuses: no licence can be granted here.

Public Class FlarenetApplication
    Private Shared s_Instance As FlarenetApplication

    Public Shared ReadOnly Property Instance As FlarenetApplication
        Get
            If s_Instance Is Nothing Then s_Instance = New FlarenetApplication()
            Return s_Instance
        End Get
    End Property

    ''' <summary>The start-up licence check. This stand-in grants no licence.</summary>
    Public Shared Function Initialize() As Boolean
        Return False
    End Function

    ''' <summary>Closes the current case and drops the instance, so that the next use starts afresh.</summary>
    Public Shared Sub Terminate(ByVal closeAll As Boolean)
        If s_Instance IsNot Nothing Then s_Instance.CloseFile()
        s_Instance = Nothing
    End Sub

    Public Property CurrentCase As FlarenetCase

    Public ReadOnly Property IsCaseExists As Boolean
        Get
            Return CurrentCase IsNot Nothing
        End Get
    End Property

    Public Sub CreateNewCase(ByVal showCase As Boolean)
        CurrentCase = New FlarenetCase()
        CurrentCase.CurrentScenario = CurrentCase.ScenManager.CreateNewScenario()
    End Sub

    Public Sub CloseFile()
        CurrentCase = Nothing
    End Sub

    Public Sub OpenFile(ByVal fileName As String)
        CurrentCase = CaseFile.Read(fileName)
    End Sub

    Public Sub SaveToFile(ByVal fileName As String)
        CaseFile.Write(CurrentCase, fileName, CaseFile.AllKinds, "Case")
    End Sub

    Public Function GetSolver() As Solver
        Return CurrentCase.CurrentSolver
    End Function

    Public Function GetCurrentScenario() As Scenario
        Return CurrentCase.CurrentScenario
    End Function

    ''' <summary>Adds "Scenario N" to the current case without making it current.</summary>
    Public Function CreateNewScenario() As Scenario
        Return CurrentCase.ScenManager.CreateNewScenario()
    End Function
End Class

Public Class XmlUtility
    ''' <summary>There is one kind of data access here, so it always fits.</summary>
    Public Shared Function Test64BitDBConnectivity() As Boolean
        Return True
    End Function

    Public Shared Sub SwitchTo32BitDataAccess()
    End Sub

    Public Shared Sub AddAllDatabaseConnections()
        ComponentLibrary.Load()
    End Sub

    Public Shared Sub CloseAllDatabaseConnections()
        ComponentLibrary.Entries = Nothing
    End Sub
End Class
