''' <summary>
''' Splash screen form whose Load handler is empty, so it runs no setup of its own.
''' </summary>
Public NotInheritable Class QASplashScreen

    Private Sub QASplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
