Imports System.IO
Imports Xunit

Public Class FileTests

    ''' <summary>A relief valve feeding P1, a second pipe P2, a tip with a curve, one component,
    ''' two scenarios with their own flows, and scenario 1 run.</summary>
    Private Shared Function BuildModel() As V120Application
        Dim app = OpenNewModel()
        app.ReliefValves.Add("RV")
        app.Pipes.Add("P1")
        app.Pipes.Add("P2")
        app.Tips.Add("Tip")
        app.Components.AddLibrary("Propane")
        app.Pipes.Item("P1").AddFitting("Elbow")
        ' Only P1 is linked, with its upstream end on RV's downstream end. P2 has no source, so
        ' after a run only P1 has a known mass flow.
        app.Pipes.Item("P1").Connect(fntPipeEnd.fntUpstream, app.ReliefValves.Item("RV"), fntNodeEnd.fntDownstream)
        app.Tips.Item("Tip").AddCurve()
        app.Tips.Item("Tip").CurveMolWt(1) = 20.0
        app.Scenarios.Add()
        app.ReliefValves.Item("RV").PropertyByName("MassFlow", 1) = 1000.0
        app.ReliefValves.Item("RV").PropertyByName("MassFlow", 2) = 500.0
        ' RunModel runs only the current scenario, so only Scenario 1 has results, although both
        ' scenarios carry flows.
        app.RunModel()
        Return app
    End Function

    <Fact>
    Public Sub SavedModelOpensWithItsItemsLinksValuesAndResults()
        Dim file = TempFile(".fnwx")
        BuildModel().SaveModel(file)

        ' The file is opened over a separately opened empty model, so everything asserted below
        ' must come from the file.
        Dim app = OpenNewModel()
        app.OpenModel(file)
        Assert.Equal(2, app.Pipes.Count)
        Assert.Equal("Elbow", app.Pipes.Item("P1").GetFittingName(1))
        Assert.Equal(20.0, app.Tips.Item("Tip").CurveMolWt(1))
        Assert.Equal("Propane", app.Components.Item(1).PropertyByName("Name"))
        Assert.Equal(500.0, app.ReliefValves.Item("RV").PropertyByName("MassFlow", "Scenario 2"))
        Assert.Equal({"Scenario 1"}, app.GetScenariosHavingResults())
        ' Every pipe is listed for the scenario, P2 included, but FedPipes keeps only those with a
        ' known mass flow, so it gives P1 alone.
        Assert.Equal({"P1", "P2"}, app.GetPipesInAScenario("Scenario 1"))
        Assert.Equal({"P1"}, FedPipes(app))

        ' TempFile makes a fresh random name that was never written, so the open must fail with
        ' FileNotFoundException.
        Assert.Throws(Of FileNotFoundException)(Sub() app.OpenModel(TempFile(".fnwx")))
    End Sub

    <Fact>
    Public Sub EachExportTypeImportsBackIntoANewCase()
        Dim types = {(exportType.etExcel, importType.itExcel, ".xlsx"), (exportType.etAccess, importType.itAccess, ".mdb"), (exportType.etXML, importType.itXML, ".xml")}
        For Each t In types
            Dim file = TempFile(t.Item3)
            ' DoExport returns 0 here for every type. The last argument of DoImport, True, loads
            ' into a new case.
            Assert.Equal(0, BuildModel().DoExport(t.Item1, file, Nothing, 0))

            Dim app = OpenNewModel()
            app.DoImport(t.Item2, file, "", 0, True)
            Assert.Equal(2, app.Pipes.Count)
            Assert.Equal(1, app.ReliefValves.Count)
            Assert.Equal(1, app.Components.Count)
            ' Results are not asserted straight after import. The model is run again, and P1 comes
            ' out fed only if the RV-to-P1 link was carried through the export.
            app.RunModel()
            Assert.Equal({"P1"}, FedPipes(app))
        Next
    End Sub

    <Fact>
    Public Sub ADefinitionChoosesTheKindsExported()
        Dim definition = TempFile(".xml")
        ' The definition names only the Pipe kind. The relief valve, the tip and the component are
        ' then absent after import, which the two zero counts check.
        IO.File.WriteAllText(definition, "<Definition><Item Kind=""Pipe"" /></Definition>")
        Dim file = TempFile(".xml")
        BuildModel().DoExport(exportType.etXML, file, definition, 0)

        Dim app = OpenNewModel()
        app.DoImport(importType.itXML, file, Nothing, 0, True)
        Assert.Equal(2, app.Pipes.Count)
        Assert.Equal(0, app.Nodes.Count)
        Assert.Equal(0, app.Components.Count)
    End Sub

    <Fact>
    Public Sub AnImportIntoTheCurrentCaseUpdatesItemsByName()
        Dim app = BuildModel()
        Dim file = TempFile(".xlsx")
        ' The export is taken before the changes below. An import with False updates the current
        ' case by name.
        app.DoExport(exportType.etExcel, file, Nothing, 0)
        app.Pipes.Delete("P2")
        app.Pipes.Add("P3")
        app.Pipes.Item("P1").AddFitting("Tee")

        app.DoImport(importType.itExcel, file, Nothing, 0, False)
        ' P3 stays and P2 comes back from the file, giving 3 pipes. P1's fittings come from the
        ' file, so the added Tee is gone and one fitting remains. "p1" is looked up without regard
        ' to case.
        Assert.Equal(3, app.Pipes.Count)
        Assert.Equal(1, app.Pipes.Item("p1").GetFittingCount())
        Assert.Equal(1, app.ReliefValves.Count)
        Assert.Equal(1, app.Components.Count)
    End Sub

    <Fact>
    Public Sub AnExportResolvesRelativeNamesAndNeedsAnExtension()
        Dim app = BuildModel()
        ' A TempFile name with an empty extension serves as a fresh folder, which becomes the
        ' current directory.
        Dim folder = Directory.CreateDirectory(TempFile("")).FullName
        Dim previous = Environment.CurrentDirectory
        Environment.CurrentDirectory = folder
        Try
            ' A relative name without an extension writes no file. With ".xml" the same name is
            ' resolved against the current directory.
            app.DoExport(exportType.etXML, "model", Nothing, 0)
            Assert.Empty(Directory.GetFiles(folder))
            app.DoExport(exportType.etXML, "model.xml", Nothing, 0)
            Assert.True(IO.File.Exists(Path.Combine(folder, "model.xml")))
        Finally
            ' The previous directory is restored even if an assert fails, so later tests see the
            ' usual current directory.
            Environment.CurrentDirectory = previous
        End Try
    End Sub
End Class
