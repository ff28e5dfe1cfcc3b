' Entry of the stand-in PowerPoint host program (see HostSession): starts PowerPoint's part with
' the add-in and shows the host window until it is closed, then shuts the add-in down.
Public Module Program
    <STAThread>
    Public Sub Main()
        Dim session As HostSession = HostSession.Start()
        System.Windows.Forms.Application.Run(New HostForm(session))
        session.Quit()
    End Sub
End Module
