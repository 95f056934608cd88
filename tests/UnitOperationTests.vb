Imports Xunit

Public Class UnitOperationTests

    <Fact>
    Public Sub EveryCollectionAddsFindsAndDeletesItsItems()
        Dim app = OpenNewModel()
        ' The array is typed as Object, so every call in the loop is late-bound and each
        ' collection only has to expose members with these names and argument shapes.
        Dim collections As Object() = {app.Pipes, app.Bleeds, app.Connectors, app.ControlValves, app.HorizontalSeparators,
                                       app.OrificePlates, app.ReliefValves, app.Tees, app.Tips, app.VerticalSeparators}
        For Each items As Object In collections
            items.Add("First")
            ' With no name given, Add still supplies one, which the check on the second item
            ' relies on.
            items.Add()
            items.Add("Third")
            Assert.Equal(3, items.Count)
            Dim first = items.Item(1)
            ' Lookup by name ignores case, and Item also accepts the item itself, so all three
            ' forms must return the same instance.
            Assert.Same(first, items.Item("FIRST"))
            Assert.Same(first, items.Item(first))
            Dim second = items.Item(2)
            Assert.NotEqual("", second.PropertyByName("Name"))
            ' Indexing is 1-based, so with three items index 4 is past the end.
            Assert.Throws(Of ArgumentOutOfRangeException)(Function() items.Item(4))

            ' After index 1 goes, the old third item moves to index 2 and is deleted by name in
            ' any case, leaving the unnamed item at index 1.
            items.Delete(1)
            items.Delete("third")
            Assert.Equal(1, items.Count)
            Assert.Same(second, items.Item(1))
        Next
        ' Ten collections each keep one item, yet Nodes counts nine, so one collection's items are
        ' not among the nodes.
        Assert.Equal(9, app.Nodes.Count)

        ' Delete also takes the item object, and removing the tee from its own collection drops
        ' Nodes from 9 to 8.
        app.Tees.Delete(app.Tees.Item(1))
        Assert.Equal(0, app.Tees.Count)
        Assert.Equal(8, app.Nodes.Count)
    End Sub

    <Fact>
    Public Sub LinksAreMadeAndUndoneFromEitherSide()
        Dim app = OpenNewModel()
        app.ReliefValves.Add("RV")
        app.Pipes.Add("P1")
        app.ReliefValves.Item("RV").PropertyByName("MassFlow") = 1000.0
        Dim valve = app.ReliefValves.Item("RV")
        Dim pipe = app.Pipes.Item("P1")

        ' The same link is made from the pipe side here and from the valve side below, and it is
        ' undone from the opposite side each time.
        pipe.Connect(fntPipeEnd.fntUpstream, valve, fntNodeEnd.fntDownstream)
        app.RunModel()
        Assert.Equal({"P1"}, FedPipes(app))
        valve.Disconnect(fntNodeEnd.fntDownstream)
        app.RunModel()
        Assert.Empty(FedPipes(app))

        valve.Connect(fntNodeEnd.fntDownstream, pipe, fntPipeEnd.fntUpstream)
        app.RunModel()
        Assert.Equal({"P1"}, FedPipes(app))
        pipe.Disconnect(fntPipeEnd.fntUpstream)
        app.RunModel()
        Assert.Empty(FedPipes(app))
    End Sub

    <Fact>
    Public Sub ATeeBranchPassesItsFlowDownstream()
        Dim app = OpenNewModel()
        app.ReliefValves.Add("RV")
        app.ReliefValves.Item("RV").PropertyByName("MassFlow") = 1000.0
        app.Pipes.Add("In")
        app.Pipes.Add("Out")
        app.Tees.Add("T")
        Dim tee = app.Tees.Item("T")
        app.Pipes.Item("In").Connect(fntPipeEnd.fntUpstream, app.ReliefValves.Item("RV"), fntNodeEnd.fntDownstream)
        ' The In pipe reaches the tee only through the branch end, so cutting that link below
        ' leaves Out without In's upstream source.
        tee.Connect(fntNodeEnd.fntBranch, app.Pipes.Item("In"), fntPipeEnd.fntDownstream)
        tee.Connect(fntNodeEnd.fntDownstream, app.Pipes.Item("Out"), fntPipeEnd.fntUpstream)
        app.RunModel()
        Assert.Equal({"In", "Out"}, FedPipes(app))

        tee.Disconnect(fntNodeEnd.fntBranch)
        app.RunModel()
        Assert.Equal({"In"}, FedPipes(app))
    End Sub

    <Fact>
    Public Sub PipeFittingsAreCountedNamedAndDeletedFromOne()
        Dim app = OpenNewModel()
        app.Pipes.Add("P1")
        Dim pipe = app.Pipes.Item("P1")
        pipe.AddFitting("Gate valve")
        ' The count argument adds two fittings, so the total is 1 + 2 + 1 = 4, and each name is
        ' stored as written.
        pipe.AddFitting("Elbow", 2)
        pipe.AddFitting("elbow")
        Assert.Equal(4, pipe.GetFittingCount())
        Assert.Equal("Gate valve", pipe.GetFittingName(1))
        Assert.Equal("elbow", pipe.GetFittingName(4))
        Assert.True(pipe.UseFittings)

        ' Matching ignores case and removes the first two of the three elbows, so the list goes
        ' from Gate valve, Elbow, Elbow, elbow to Gate valve, elbow.
        pipe.DeleteFittingByName("ELBOW", 2)
        Assert.Equal({"Gate valve", "elbow"}, {pipe.GetFittingName(1), pipe.GetFittingName(2)})
        pipe.DeleteFittingByIndex(1)
        Assert.Equal("elbow", pipe.GetFittingName(1))
        ' Turning UseFittings off clears the list, and DeleteAllFittings in turn switches
        ' UseFittings off.
        pipe.UseFittings = False
        Assert.Equal(0, pipe.GetFittingCount())
        pipe.AddFitting("Elbow")
        pipe.DeleteAllFittings()
        Assert.False(pipe.UseFittings)
    End Sub

    <Fact>
    Public Sub TipCurvesHoldTheirMolWtAndPoints()
        Dim app = OpenNewModel()
        app.Tips.Add("Tip")
        Dim tip = app.Tips.Item("Tip")
        tip.AddCurve()
        tip.AddCurvePoint(1)
        tip.AddCurvePoint(1)
        ' An unset MolWt reads back as -32767.0, the same value an unset pipe Length gives below.
        Assert.Equal(-32767.0, tip.CurveMolWt(1))
        tip.CurveMolWt(1) = 20.0
        tip.CurvePointMassFlow(1, 2) = 5000.0
        tip.CurvePointPressureDrop(1, 2) = 12.5
        Assert.Equal(20.0, tip.CurveMolWt(1))
        Assert.Equal(5000.0, tip.CurvePointMassFlow(1, 2))
        Assert.Equal(12.5, tip.CurvePointPressureDrop(1, 2))

        ' Point 2 moves down to index 1, so index 2 no longer exists.
        tip.DeleteCurvePoint(1, 1)
        Assert.Equal(5000.0, tip.CurvePointMassFlow(1, 1))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() tip.CurvePointMassFlow(1, 2))
        tip.DeleteCurve(1)
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() tip.CurveMolWt(1))
    End Sub

    <Fact>
    Public Sub ItemsListAndReadTheirPropertiesByName()
        Dim app = OpenNewModel()
        app.Pipes.Add("P1")
        app.ControlValves.Add("CV")
        app.Bleeds.Add("B")
        Assert.Equal({"Name", "Length", "Diameter"}, app.Pipes.Item("P1").PropertyNames)
        Assert.Equal({"Name", "MassFlow", "MolWt", "Temperature"}, app.ControlValves.Item("CV").PropertyNames)
        Assert.Equal("B", app.Bleeds.Item(1).PropertyByName("Name"))
        Assert.Equal(-32767.0, app.Pipes.Item("P1").PropertyByName("Length"))

        Dim valve As IControlValve = app.ControlValves.Item("CV")
        ' The integer 28 is stored and read back as the Double 28.0.
        valve.PropertyByName("MolWt") = 28
        Assert.Equal(28.0, valve.PropertyByName("MolWt"))
        ' A name outside PropertyNames throws rather than returning a default.
        Assert.Throws(Of ArgumentException)(Function() valve.PropertyByName("Colour"))
    End Sub
End Class
