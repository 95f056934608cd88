Imports System.Globalization
Imports FlarenetFramework
Imports Xunit

Public Class SolverTests

    ''' <summary>RV (1000 kg/h, MolWt 20, 300 K) -> P1 -> tee; CV (500, 50, 400 K) -> P2 -> tee branch;
    ''' tee -> P3 -> tip; P4 fed by nothing. Two scenarios.</summary>
    Private Shared Function BuildNetwork() As V120Application
        Dim app = OpenNewModel()
        app.Scenarios.Add()
        app.ReliefValves.Add("RV")
        app.ControlValves.Add("CV")
        app.Tees.Add("T")
        app.Tips.Add("Tip")
        For Each name In {"P1", "P2", "P3", "P4"}
            app.Pipes.Add(name)
        Next
        Dim rv = app.ReliefValves.Item("RV")
        Dim cv = app.ControlValves.Item("CV")
        ' Written without a scenario argument, these values land only in the current scenario,
        ' Scenario 1. Scenario 2 keeps its own values.
        rv.PropertyByName("MassFlow") = 1000.0 : rv.PropertyByName("MolWt") = 20.0 : rv.PropertyByName("Temperature") = 300.0
        cv.PropertyByName("MassFlow") = 500.0 : cv.PropertyByName("MolWt") = 50.0 : cv.PropertyByName("Temperature") = 400.0
        rv.Connect(fntNodeEnd.fntDownstream, app.Pipes.Item("P1"), fntPipeEnd.fntUpstream)
        cv.Connect(fntNodeEnd.fntDownstream, app.Pipes.Item("P2"), fntPipeEnd.fntUpstream)
        ' Solver walks each source's downstream links. RV reaches P1, the tee, P3 and the tip. CV
        ' reaches P2, the tee (through its branch), P3 and the tip. P3 is thus fed by both valves
        ' and P4 by neither.
        app.Tees.Item("T").Connect(fntNodeEnd.fntUpstream, app.Pipes.Item("P1"), fntPipeEnd.fntDownstream)
        app.Tees.Item("T").Connect(fntNodeEnd.fntBranch, app.Pipes.Item("P2"), fntPipeEnd.fntDownstream)
        app.Tees.Item("T").Connect(fntNodeEnd.fntDownstream, app.Pipes.Item("P3"), fntPipeEnd.fntUpstream)
        app.Tips.Item("Tip").Connect(fntNodeEnd.fntUpstream, app.Pipes.Item("P3"), fntPipeEnd.fntDownstream)
        Return app
    End Function

    Private Shared Function Value(ByVal pipe As XElement, ByVal quantity As String) As Double
        ' Parsing with the invariant culture keeps the decimal point independent of the machine's
        ' locale.
        Return Double.Parse(pipe.Element(quantity).@Value, CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub ATeeMixesWhatTwoValvesFeed()
        Dim app = BuildNetwork()
        app.RunModel()

        Dim file = app.GetAVCAXML()
        Dim scenario = XDocument.Load(file).Root.Elements("ScenarioResult").Single()
        Assert.Equal("Scenario 1", scenario.@Name)
        ' Results follow the order the pipes were added. P4 is left out because no source reaches
        ' it, so its mass flow stays unknown.
        Assert.Equal({"P1", "P2", "P3"}, scenario.Elements("PipeResult").Select(Function(p) p.@Name))
        Dim p3 = scenario.Elements("PipeResult").Last()
        Assert.Equal(1500.0, Value(p3, "MassFlow"))
        ' Molar flow is 1000/20 + 500/50 = 60. Temperature is (300000 + 200000)/1500 ≈ 333.33,
        ' written to both ends.
        Assert.Equal(1000.0 / 20 + 500.0 / 50, Value(p3, "MolarFlow"), 9)
        Assert.Equal((1000.0 * 300 + 500.0 * 400) / 1500, Value(p3, "UpstrmTemp"), 9)
        Assert.Equal(Value(p3, "UpstrmTemp"), Value(p3, "DnstrmTemp"))
        ' Solver computes no pressure, so UpstrmPres stays at -32767.0.
        Assert.Equal(-32767.0, Value(p3, "UpstrmPres"))
        ' The results list is 0-based in pipe order, so index 2 is P3.
        Assert.Equal(1500.0, FlarenetApplication.Instance.CurrentCase.CurrentScenario.Results(2).MassFlow.Value)
    End Sub

    <Fact>
    Public Sub OnlyScenariosThatRanHaveResults()
        Dim app = BuildNetwork()
        ' Before any run, the list is empty rather than Nothing. An empty or unknown scenario name
        ' gives Nothing instead.
        Assert.Empty(app.GetScenariosHavingResults())
        app.RunModel()
        Assert.Equal({"Scenario 1"}, app.GetScenariosHavingResults())
        Assert.Null(app.GetPipesInAScenario(""))
        Assert.Null(app.GetPipesInAScenario("Scenario 9"))

        app.Scenarios.Active = "Scenario 2"
        ' A run clears and refills only the current scenario's results, so Scenario 1 keeps its
        ' results after Scenario 2 runs.
        app.RunModel()
        Assert.Equal({"Scenario 1", "Scenario 2"}, app.GetScenariosHavingResults())
    End Sub

    <Fact>
    Public Sub TheNewCaseRunsBeforeAnyModelIsOpened()
        Dim app = NewApplication()
        ' The case made by NewApplication runs with no items at all and still gives Scenario 1
        ' results.
        app.RunModel()
        Assert.Equal({"Scenario 1"}, app.GetScenariosHavingResults())
    End Sub

    <Fact>
    Public Sub APipeNothingFeedsIsListedWithoutResultsAndReported()
        Dim app = BuildNetwork()
        ' The message list is taken before the runs. The asserts expect it to gain a P4 message
        ' from the first run and to be empty after the second.
        Dim messages = FlarenetApplication.Instance.CurrentCase.ErrorMessageManager.Messages
        app.RunModel()
        Assert.Equal({"P1", "P2", "P3", "P4"}, app.GetPipesInAScenario("Scenario 1"))
        Assert.DoesNotContain("P4", FedPipes(app))
        Assert.Contains(messages, Function(m) m.Contains("P4"))

        ' Linking the tip's downstream end to P4 extends both valves' walks to P4, so it is fed
        ' with the same 1500 as P3.
        app.Tips.Item("Tip").Connect(fntNodeEnd.fntDownstream, app.Pipes.Item("P4"), fntPipeEnd.fntUpstream)
        app.RunModel()
        Assert.Contains("P4", FedPipes(app))
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub TheSolverRunsInEachModeAndAHaltBetweenRunsChangesNothing()
        Dim app = BuildNetwork()
        Assert.Equal({"CalculationMode"}, app.Solver.PropertyNames)
        ' The solver shows a single property, which starts at cmRating.
        Assert.Equal(Common.en_CalculationMode.cmRating, app.Solver.PropertyByName("CalculationMode"))
        For Each mode In {Common.en_CalculationMode.cmDesign, Common.en_CalculationMode.cmDeBottleneck}
            FlarenetApplication.Instance.GetSolver().CalculationMode = mode
            ' Halt sets the abort flag, but each run clears that flag as it starts, so halting
            ' before Start changes nothing.
            app.Solver.Halt()
            app.Solver.Start()
            ' Start runs to completion before it returns, so the solver is no longer active. Every
            ' mode runs the same balance, so the fed pipes match each time.
            Assert.False(app.Solver.IsActive)
            ' The run cleared the Dirty flag that Start sets.
            Assert.Equal({"Scenario 1"}, app.GetScenariosHavingResults())
            Assert.Equal({"P1", "P2", "P3"}, FedPipes(app))
        Next
    End Sub
End Class
