Imports System.IO
Imports System.Runtime.Serialization
Imports FlarenetFramework
Imports Xunit

' One process holds one framework: tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches V120Application behind the licence check, as design.md says: an object made without
''' its constructor, then what the constructor does after the check.
''' </summary>
Friend Module Client
    Friend Function NewApplication() As V120Application
        Dim app = DirectCast(FormatterServices.GetUninitializedObject(GetType(V120Application)), V120Application)
        ' It never took a server lock, so its finalizer must not release one.
        GC.SuppressFinalize(app)
        XmlUtility.AddAllDatabaseConnections()
        FlarenetApplication.Instance.CreateNewCase(False)
        Return app
    End Function

    ''' <summary>A new application whose collections are built, by opening a saved empty case.</summary>
    Friend Function OpenNewModel() As V120Application
        Dim app = NewApplication()
        Dim file = TempFile(".fnwx")
        app.SaveModel(file)
        app.OpenModel(file)
        Return app
    End Function

    Friend Function TempFile(ByVal extension As String) As String
        Return Path.Combine(Path.GetTempPath(), "fsc_" & Guid.NewGuid().ToString("N") & extension)
    End Function
End Module

Friend Module Results
    ''' <summary>The pipes that GetAVCAXML lists for a scenario: those with a known mass flow.</summary>
    Friend Function FedPipes(ByVal app As V120Application, Optional ByVal scenario As String = "Scenario 1") As String()
        Dim file = app.GetAVCAXML()
        Dim doc = XDocument.Load(file)
        IO.File.Delete(file)
        Return doc.Root.Elements("ScenarioResult").Where(Function(s) s.@Name = scenario).
            Elements("PipeResult").Select(Function(p) p.@Name).ToArray()
    End Function
End Module
