' Stand-in for the desktop program that LaunchFlarenet starts: it appends the command line it was
' given to NorneRex.log beside itself, and exits.
Module NorneRex
    Sub Main()
        IO.File.AppendAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NorneRex.log"), Command() & Environment.NewLine)
    End Sub
End Module
