Imports FlarenetFramework
Imports Xunit

Public Class ComponentScenarioTests

    <Fact>
    Public Sub LibraryComponentsAreAddedOnceByNameOrIdAndDeleted()
        Dim app = OpenNewModel()
        ' "methane" is added by a name in another case. Ids 3 and 5 follow. With only Methane and
        ' Propane in the list afterwards, one of the id adds repeats Methane and is dropped,
        ' giving the count of 2.
        app.Components.AddLibrary("methane")
        app.Components.AddLibrary(3)
        app.Components.AddLibrary(5)
        Assert.Equal(2, app.Components.Count)
        Assert.Equal("Methane", app.Components.Item(1).PropertyByName("Name"))
        ' PropertyNames must come back in exactly this order.
        Assert.Equal({"Name", "ID", "MolWt", "NBP"}, app.Components.Item(2).PropertyNames)
        Assert.Equal("Propane", app.Components.Item(2).PropertyByName("Name"))
        Assert.True(app.Components.Item(1).IsValid)

        ' Items are 1-based. Deleting item 1 shifts Propane into position 1, which the next line
        ' checks before deleting it by object.
        app.Components.Delete(1)
        Assert.Equal("Propane", app.Components.Item(1).PropertyByName("Name"))
        app.Components.Delete(app.Components.Item(1))
        Assert.Equal(0, app.Components.Count)
        ' An unknown library name throws rather than adding nothing.
        Assert.Throws(Of ArgumentException)(Sub() app.Components.AddLibrary("Unobtainium"))

        ' Script clients pass small numbers as Short or Double.
        app.Components.AddLibrary(CShort(5))
        ' This second Short 5 repeats Propane and is dropped. The Double 4.0 adds Ethane, so the
        ' list keeps the order of the adds.
        app.Components.AddLibrary(CShort(5))
        app.Components.AddLibrary(4.0)
        Assert.Equal({"Propane", "Ethane"}, {app.Components.Item(1).PropertyByName("Name"), app.Components.Item(2).PropertyByName("Name")})
    End Sub

    <Fact>
    Public Sub AHypotheticalIsValidOnceItsUnknownIsEstimated()
        Dim app = OpenNewModel()
        app.Components.AddHypothetical("C7 cut")
        Dim hypo = app.Components.Item(1)
        ' A fresh hypothetical is not valid, and EstimateUnknown returns False while its boiling
        ' point is unset.
        Assert.False(hypo.IsValid)
        Assert.False(hypo.EstimateUnknown())

        ' A client cannot set it: the boiling point is given through the framework.
        FlarenetApplication.Instance.CurrentCase.GetComponents()(0).NBP = 371.6
        ' The framework's component list is 0-based, so index 0 here is the client's item 1. With
        ' NBP 371.6 the estimate must succeed and give a MolWt between 95 and 105.
        Assert.True(hypo.EstimateUnknown())
        Assert.InRange(CDbl(hypo.PropertyByName("MolWt")), 95.0, 105.0)
        Assert.True(hypo.IsValid)

        hypo.Clear()
        Assert.False(hypo.IsValid)
        ' After Clear, NBP reads back as -32767.0, the same value the tests read for other unset
        ' quantities.
        Assert.Equal(-32767.0, hypo.PropertyByName("NBP"))
    End Sub

    <Fact>
    Public Sub ScenariosAreAddedByCloningAndChosenByNameOrObject()
        Dim app = OpenNewModel()
        app.ReliefValves.Add("RV")
        Dim valve = app.ReliefValves.Item("RV")
        ' This value is set in scenario 1 before any other scenario exists.
        valve.PropertyByName("MassFlow", 1) = 1000.0

        app.Scenarios.Add()
        ' Add with no name yields "Scenario 2". Add("Fire", 1) clones scenario 1, so Fire starts
        ' with 1000.
        app.Scenarios.Add("Fire", 1)
        Assert.Equal(3, app.Scenarios.Count)
        Assert.Equal("Scenario 2", app.Scenarios.Item(2).PropertyByName("Name"))
        Assert.Equal({"Name"}, app.Scenarios.Item(3).PropertyNames)
        Assert.Equal(1000.0, valve.PropertyByName("MassFlow", "Fire"))
        ' The scenario name is matched without regard to case. The write to Fire must leave
        ' scenario 1's 1000 untouched, so cloning copied the value.
        valve.PropertyByName("MassFlow", "fire") = 2000.0
        Assert.Equal(1000.0, valve.PropertyByName("MassFlow", 1))

        Assert.Equal("Scenario 1", app.Scenarios.Active)
        app.Scenarios.Active = "FIRE"
        Assert.Same(app.Scenarios.Item(3), app.Scenarios.ActiveScenario)
        ' With no scenario argument, the value comes from the active scenario, now Fire, so it
        ' reads 2000.
        Assert.Equal(2000.0, valve.PropertyByName("MassFlow"))
        app.Scenarios.ActiveScenario = app.Scenarios.Item(2)
        Assert.Equal("Scenario 2", app.Scenarios.Active)

        ' Scenario 2 is active when it is deleted, and the test expects Scenario 1 to become
        ' active.
        app.Scenarios.Delete(2)
        Assert.Equal(2, app.Scenarios.Count)
        Assert.Equal("Scenario 1", app.Scenarios.Active)
    End Sub

    <Fact>
    Public Sub ValvesAndSeparatorsKeepValuesPerScenario()
        Dim app = OpenNewModel()
        app.Scenarios.Add()
        app.ReliefValves.Add()
        app.ControlValves.Add()
        app.HorizontalSeparators.Add()
        app.VerticalSeparators.Add()
        Dim items As Object() = {app.ReliefValves.Item(1), app.ControlValves.Item(1), app.HorizontalSeparators.Item(1), app.VerticalSeparators.Item(1)}
        For Each item As Object In items
            ' The last property name of each kind is taken. Its current-scenario value decides
            ' whether a string or a number is written elsewhere.
            Dim what As String = item.PropertyNames(item.PropertyNames.Length - 1)
            Dim own = item.PropertyByName(what)
            Dim other As Object = If(TypeOf own Is String, "Elsewhere", 300.0)
            ' The scenario is written by lower-case name and read back by its 1-based position 2,
            ' both naming the same scenario. The last assert checks that the current scenario kept
            ' its own value.
            item.PropertyByName(what, "scenario 2") = other
            Assert.Equal(other, item.PropertyByName(what, 2))
            Assert.Equal(own, item.PropertyByName(what))
        Next
    End Sub
End Class
