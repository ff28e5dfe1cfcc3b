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
        ' The keypad API refuses every licence: start-up maps that to no licence, shown on the base-status button.
        Assert.Equal("Activation Needed", TestSupport.FindControl(session, "btnBaseStatus").Label)
        ' NewPresentation reached its handler, which gives the presentation its PresentationID.
        Assert.False(String.IsNullOrEmpty(CStr(session.Application.ActivePresentation.CustomDocumentProperties("PresentationID").Value)))
        session.Quit()
    End Sub

    <Fact>
    Public Sub SaveCloseAndOpenReachTheAddInAndKeepThePresentationID()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Dim id As String = CStr(session.Application.ActivePresentation.CustomDocumentProperties("PresentationID").Value)
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".pptx")
        Dim logStart As Long = AddInLog().Length

        session.SavePresentation(fileName)
        session.ClosePresentation()
        Dim reopened As PowerPoint.Presentation = session.OpenPresentation(fileName)

        Assert.Equal(id, CStr(reopened.CustomDocumentProperties("PresentationID").Value))
        ' The add-in's PresentationSave marks the presentation before it is written.
        Assert.Equal("Yes", CStr(reopened.CustomDocumentProperties("IsExistingPresentation").Value))
        Dim logged As String = AddInLog().Substring(CInt(logStart))
        For Each handler As String In {"PresentationBeforeSave", "PresentationSave", "PresentationClose", "PresentationCloseFinal", "PresentationOpen", "AfterPresentationOpen"}
            Assert.Contains("Connect.PowerPointApplication_" & handler & " - Start", logged)
        Next
        session.Quit()
        IO.File.Delete(fileName)
    End Sub

    ''' <summary>The add-in's log of today (Documents\Talrono\Log\EzVote\EZVOTELog_Y-M-D.txt).</summary>
    Friend Shared Function AddInLog() As String
        Dim day As Date = Date.Now
        Return IO.File.ReadAllText(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Talrono", "Log", "EzVote",
                                                   "EZVOTELog_" & day.Year & "-" & day.Month & "-" & day.Day & ".txt"))
    End Function

End Class
