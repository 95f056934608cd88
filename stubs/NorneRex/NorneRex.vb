' Stand-in for the desktop program that LaunchFlarenet starts: it appends the file it was given,
' its first argument, to NorneRex.log beside itself, and exits.
Module NorneRex
    Sub Main(ByVal args As String())
        IO.File.AppendAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NorneRex.log"), If(args.Length > 0, args(0), "") & Environment.NewLine)
    End Sub
End Module
