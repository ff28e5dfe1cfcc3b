Imports Microsoft.Office.Tools.Ribbon
Imports Xunit

''' <summary>The add-in started through the host's own path (HostSession.Start), as Host.exe starts it.</summary>
Public Class StartupTests

    <Fact>
    Public Sub StartRunsStartupLoadsTheRibbonAndGivesTheNewPresentationItsID()
        Dim session As Host.HostSession = Host.HostSession.Start()

        ' Startup ran: ThisAddIn_Startup handed the Application to the add-in.
        Assert.Same(session.Application, session.AddIn.PowerPointApplication)
        ' The ribbon's Load ran: the licence gate shows the Help menu's items the designer hid.
        Dim helpMenu As RibbonMenu = session.Ribbons.SelectMany(Function(r) r.Tabs).SelectMany(Function(t) t.Groups) _
            .SelectMany(Function(g) g.Items).OfType(Of RibbonMenu)().Single(Function(m) m.Name = "menuHelp")
        Assert.True(helpMenu.Items.Single(Function(c) c.Name = "btnCheckUpdate").Visible)
        ' NewPresentation reached its handler, which gives the presentation its PresentationID.
        Assert.False(String.IsNullOrEmpty(CStr(session.Application.ActivePresentation.CustomDocumentProperties("PresentationID").Value)))
        session.Quit()
    End Sub

End Class
