''' <summary>
''' Entry point: runs the ExeCOMServer singleton on a single-threaded COM apartment thread.
''' </summary>
Module MainModule
    <STAThread()> _
    Public Sub Main()
        ExeCOMServer.Instance.Run()
    End Sub
End Module
