Imports System.IO
Imports System.Threading
Imports Xunit

Public Class ApplicationTests

    <Fact>
    Public Sub LaunchFlarenetEndsTheFrameworkAndStartsTheDesktopProgramWithTheFile()
        ' The model path has a space in its name, so the log line matches only if the path reaches
        ' NorneRex as one first argument and is not split at the space.
        Dim app = OpenNewModel()
        Dim model = TempFile(" copy.fnwx")
        app.LaunchFlarenet(model)
        ' The test reads a Nothing result here as the sign that LaunchFlarenet has ended the
        ' framework.
        Assert.Null(app.GetScenariosHavingResults())

        Dim log = Path.Combine(Path.GetDirectoryName(GetType(V120Application).Assembly.Location), "NorneRex.log")
        ' NorneRex runs as a separate process and appends to the log in its own time, so the loop
        ' checks up to 300 times, 100 ms apart (about 30 seconds), before the final assert.
        For i = 1 To 300
            If File.Exists(log) AndAlso File.ReadAllText(log).Contains(model) Then Exit For
            Thread.Sleep(100)
        Next
        Assert.Contains(model, File.ReadAllLines(log))
    End Sub

    <Fact>
    Public Sub QuitClosesTheCaseOnce()
        Dim app = OpenNewModel()
        app.Visible = True
        ' Setting Visible to True is expected to leave it False.
        Assert.False(app.Visible)
        app.Quit()
        Assert.Null(app.GetScenariosHavingResults())

        ' After the first Quit, a new case is made directly in the framework. The second Quit and
        ' Dispose must leave it open, so only the first Quit closes a case.
        FlarenetFramework.FlarenetApplication.Instance.CreateNewCase(False)
        app.Quit()
        app.Dispose()
        Assert.NotNull(app.GetScenariosHavingResults())
    End Sub
End Class
