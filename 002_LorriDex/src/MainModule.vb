''' <summary>
''' Starts the shared COM server instance on a single-threaded apartment thread.
''' </summary>
Module MainModule
    <STAThread()>
    Public Sub Main()
        ExeCOMServer.Instance.Run()
    End Sub
End Module
