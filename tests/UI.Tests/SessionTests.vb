Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The votes of a show kept with the presentation across Save, Close and Open in the host. A new deck is
''' closed in between, which drops the first deck's session from memory, so Open has to read it back.
''' </summary>
Public Class SessionTests

    ''' <summary>
    ''' Runs the show and saves the deck (show after the Save: the votes are then only in the MRD file, kept as when
    ''' PowerPoint stops before the next Save), closes it, then reopens it and saves what the add-in loaded.
    ''' </summary>
    Private Shared Sub ReopenAfterShow(ByVal showAfterSave As Boolean)
        Dim session As Host.HostSession = VotingTests.StartWithKeypads()
        Try
            ReopenAfterShow(session, showAfterSave)
        Finally
            session.Quit()
        End Try
    End Sub

    Private Shared Sub ReopenAfterShow(ByVal session As Host.HostSession, ByVal showAfterSave As Boolean)
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pptx")
        Dim mrdFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Talrono", "MrdFiles")
        VotingTests.AddQuestionSlides(session)
        If showAfterSave Then TestSupport.WithDialogs(Sub() session.SavePresentation(file))
        VotingTests.RunShow(session)
        If Not showAfterSave Then TestSupport.WithDialogs(Sub() session.SavePresentation(file))
        Dim before = VotingTests.SavedAnswers(session.Application.ActivePresentation)
        Dim id As String = CStr(session.Application.ActivePresentation.CustomDocumentProperties("PresentationID").Value)
        Dim mrdFiles = IO.Directory.GetFiles(mrdFolder, id & "_*").Where(Function(f) showAfterSave).ToDictionary(Function(f) f, Function(f) IO.File.ReadAllBytes(f))

        TestSupport.WithDialogs(Sub()
                                    session.ClosePresentation()
                                    For Each mrd In mrdFiles
                                        IO.File.WriteAllBytes(mrd.Key, mrd.Value)
                                    Next
                                    session.NewPresentation()
                                    session.ClosePresentation()
                                    session.OpenPresentation(file)
                                    session.SavePresentation()
                                    ' A show over the reopened slides redraws the charts the Open marked for it.
                                    session.SlideShowBegin()
                                    session.SlideShowNext()
                                    session.SlideShowEnd()
                                End Sub, Function(d) DialogResult.No)

        Assert.Equal(2, before.Count)
        Assert.Equal(before, VotingTests.SavedAnswers(session.Application.ActivePresentation))
    End Sub

    <Fact>
    Public Sub VotesComeBackFromTheCustomXmlPartsAfterSaveCloseAndOpen()
        ReopenAfterShow(False)
    End Sub

    <Fact>
    Public Sub VotesComeBackFromTheMrdFileWhenTheDeckWasNotSavedAfterTheShow()
        ReopenAfterShow(True)
    End Sub

    <Fact>
    Public Sub AutoRecoveryOfAnOpenedDeckRunsAtAFifthOfPowerPointsIntervalAndSavesTheSession()
        Dim session As Host.HostSession = VotingTests.StartWithKeypads()
        Dim options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\16.0\PowerPoint\Options", True)
        Try
            ' The user's AutoRecover every 15 minutes: the add-in saves every 3.
            options.SetValue("FrequencyToSaveAutoRecoveryInfo", 15)
            Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pptx")
            VotingTests.AddQuestionSlides(session)
            VotingTests.RunShow(session)
            TestSupport.WithDialogs(Sub()
                                        session.SavePresentation(file)
                                        session.ClosePresentation()
                                        session.OpenPresentation(file)
                                    End Sub, Function(d) DialogResult.No)
            Dim timer As Timers.Timer = CType(session.AddIn.GetType().GetProperty("_objAutoRecvryTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(session.AddIn), Timers.Timer)
            Assert.True(timer.Enabled)
            Assert.Equal(180000.0, timer.Interval)

            ' Its tick writes the session's MRD file again.
            Dim id As String = CStr(session.Application.ActivePresentation.CustomDocumentProperties("PresentationID").Value)
            Dim mrdFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Talrono", "MrdFiles")
            Array.ForEach(IO.Directory.GetFiles(mrdFolder, id & "_*"), AddressOf IO.File.Delete)
            session.AddIn.GetType().GetMethod("RecoverPresentation", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(session.AddIn, {timer, Nothing})
            Assert.Single(IO.Directory.GetFiles(mrdFolder, id & "_*"))
        Finally
            options.DeleteValue("FrequencyToSaveAutoRecoveryInfo")
            session.Quit()
        End Try
    End Sub

End Class
