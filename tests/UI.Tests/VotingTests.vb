' Runs slide shows over question slides whose votes come from the keypads file named by
' TALRONO_KEYPADS_FILE, then checks what the add-in kept. It looks at the responses stored in a
' custom XML part, the chart data of question and result slides, and the files exported when the
' show ends. StartWithKeypads writes the file and starts the session, and AddQuestionSlides adds
' and fills the slides through the ribbon. RunShow, or a show written out inside a test, steps
' through the slides with pauses that pump messages so votes can arrive. Every dialog goes through
' TestSupport.WithDialogs, and each test quits its session in a Finally.
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' A slide show over question slides, with the keypads' answers sent by the keypad stand-in from a
''' keypads file, run through the host's Slide Show commands as a presenter runs it.
''' </summary>
Public Class VotingTests

    ''' <summary>
    ''' Six keypads on one base: keypad 5 answers 1, then 3; keypad 6 presses 9, outside the three answers.
    ''' </summary>
    Friend Shared Function StartWithKeypads() As Host.HostSession
        ' Keypads 1 to 4 vote once each. Keypad 5 is kept at its last answer and keypad 6's 9 is
        ' dropped, so each slide should end with 1, 2, 2, 3, 3 for keypads 1 to 5. These are the
        ' numbers CheckAnswers and the chart test expect.
        Dim keys As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(keys, {"delay 20", "base COM3 ProVotePort 1 10001", "key COM3 1 100001 * 1", "key COM3 2 100002 * 2", "key COM3 3 100003 * 2",
                                     "key COM3 4 100004 * 3", "key COM3 5 100005 * 1", "key COM3 5 100005 * 3", "key COM3 6 100006 * 9"})
        Environment.SetEnvironmentVariable("TALRONO_KEYPADS_FILE", keys)
        Return Host.HostSession.Start()
    End Function

    ''' <summary>Two question slides with three answers each.</summary>
    Friend Shared Sub AddQuestionSlides(ByVal session As Host.HostSession)
        ' Both clicks run inside one WithDialogs, so any dialog either click opens is cancelled.
        TestSupport.WithDialogs(
            Sub()
                TestSupport.Click(session, "btnNewSlide")
                TestSupport.Click(session, "btnNewSlide")
            End Sub)
        For Each slide As PowerPoint.Slide In session.Application.ActivePresentation.Slides
            ' vbCr separates paragraphs in a PowerPoint text range, which gives three answers.
            ' Every slide must have a Q&A_answers shape at this point, so this runs before any
            ' other kind of slide is added.
            slide.Shapes("Q&A_answers").TextFrame.TextRange.Text = "Red" & vbCr & "Green" & vbCr & "Blue"
        Next
    End Sub

    ''' <summary>The show polls each slide in turn, then ends.</summary>
    Friend Shared Sub RunShow(ByVal session As Host.HostSession)
        TestSupport.WithDialogs(
            Sub()
                ' Each Wait gives the open poll about 600 ms of pumped messages for votes to
                ' arrive. Ending right after the second wait closes the last poll.
                session.SlideShowBegin()
                Wait()
                session.SlideShowNext()
                Wait()
                session.SlideShowEnd()
            End Sub)
    End Sub

    Private Shared Sub Wait()
        Dim until As DateTime = DateTime.Now.AddMilliseconds(600)
        ' Runs to a deadline rather than a step count: each turn pumps messages, then sleeps 10
        ' ms.
        While DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>The session's responses kept in the presentation: slide ID, then keypad serial and answer.</summary>
    Friend Shared Function SavedAnswers(ByVal pres As PowerPoint.Presentation) As Dictionary(Of String, Dictionary(Of String, String))
        ' Single fails unless exactly one custom XML part starts with the SessionResponseData
        ' element.
        Dim part As Office.CustomXMLPart = pres.CustomXMLParts.Cast(Of Office.CustomXMLPart)().Single(Function(p) p.XML.StartsWith("<SessionResponseData>"))
        ' Rows are split on "~" and fields on "|". Field 2 is the slide ID, field 1 the keypad
        ' serial and field 6 the answer. ToDictionary throws if one slide holds two rows for the
        ' same serial, so a keypad stored twice on a slide fails the test.
        Return part.SelectSingleNode("//SessionResponseData").Text.Split({"~"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(row) row.Split("|"c)) _
            .GroupBy(Function(f) f(2)).ToDictionary(Function(g) g.Key, Function(g) g.ToDictionary(Function(f) f(1), Function(f) f(6)))
    End Function

    <Fact>
    Public Sub EachSlideKeepsEachKeypadsLastValidAnswer()
        Dim session As Host.HostSession = StartWithKeypads()
        Try
            AddQuestionSlides(session)
            RunShow(session)
            CheckAnswers(session)
        Finally
            session.Quit()
        End Try
    End Sub

    <Fact>
    Public Sub EachSlidesChartCountsTheVotesPerAnswer()
        Dim session As Host.HostSession = StartWithKeypads()
        Try
            AddQuestionSlides(session)
            RunShow(session)
            For Each slide As PowerPoint.Slide In session.Application.ActivePresentation.Slides
                ' Of the five kept votes, answer 1 has keypad 1 (0.2), answer 2 has keypads 2 and
                ' 3 (0.4), and answer 3 has keypads 4 and 5 (0.4). Listed bottom up, rows 2 to 4
                ' of column 2 read 0.4, 0.4, 0.2.
                Dim sheet = slide.Shapes("Q&A_Charts").Chart.ChartData.Workbook.Worksheets(1)
                ' The default horizontal chart lists the answers bottom up, as percentages of the five voters.
                Assert.Equal({0.4, 0.4, 0.2}, {sheet.Cells(2, 2).Value, sheet.Cells(3, 2).Value, sheet.Cells(4, 2).Value}.Select(Function(v) CDbl(v)))
            Next
        Finally
            session.Quit()
        End Try
    End Sub

    <Fact>
    Public Sub TheShowsEndExportsEachKeypadsAnswersAndACopyOfTheDeckToTheExportPath()
        ' The export runs with the keypads above and no participant list.
        Dim export As String = ExportAtShowEnd()
        ' The All-Data report as CSV: each keypad's answer on each slide; and the copy of the deck.
        Dim csv As String = IO.Directory.GetFiles(export, "Presentation1_*.csv").Single()
        ' The first seven lines are skipped and quotes removed before comparing. Only the five
        ' keypads with a kept answer appear, each with its answer on both slides; keypad 6 is
        ' absent.
        Assert.Equal({"0186A1,1,1", "0186A2,2,2", "0186A3,2,2", "0186A4,3,3", "0186A5,3,3"}, IO.File.ReadAllLines(csv).Skip(7).Select(Function(l) l.Replace("""", "")))
        ' The deck copy sits beside the CSV, with the same name and a .pptx extension.
        Assert.True(IO.File.Exists(IO.Path.ChangeExtension(csv, ".pptx")))
    End Sub

    <Fact>
    Public Sub TheShowsEndWithAParticipantListExportsEachParticipantsAnswersInTheGradedReport()
        ' Keypad 5 is no participant: its answers are not kept.
        Dim export As String = ExportAtShowEnd("Keypad ID,Name", "0186A1,Ann", "0186A2,Bob", "0186A3,Cid", "0186A4,Dee")
        ' The graded report is told apart by its name, and Single fails unless exactly one file
        ' matches. The All-Data report is then the only other CSV.
        Dim graded As String = IO.Directory.GetFiles(export, "Presentation1_Graded_*.csv").Single()
        Dim allData As String = IO.Directory.GetFiles(export, "*.csv").Single(Function(f) f <> graded)
        ' Keypad 5 has no participant row, so each report has four lines, one per listed
        ' participant.
        Assert.Equal({"0186A1,Ann,1,1,2,0%,0", "0186A2,Bob,2,2,2,0%,0", "0186A3,Cid,2,2,2,0%,0", "0186A4,Dee,3,3,2,0%,0"}, IO.File.ReadAllLines(graded).Skip(7).Select(Function(l) l.Replace("""", "")))
        Assert.Equal({"0186A1,Ann,1,1", "0186A2,Bob,2,2", "0186A3,Cid,2,2", "0186A4,Dee,3,3"}, IO.File.ReadAllLines(allData).Skip(7).Select(Function(l) l.Replace("""", "")))
        Assert.True(IO.File.Exists(IO.Path.ChangeExtension(allData, ".pptx")))
        ' No participant answered: the reports have no responses, the copy of the deck is still written.
        Assert.Single(IO.Directory.GetFiles(ExportAtShowEnd("Keypad ID,Name", "0186B1,Zed"), "*.pptx"))
    End Sub

    ''' <summary>A show over the two question slides and a plain slide, exported at its end to a new folder, returned.</summary>
    Private Shared Function ExportAtShowEnd(ParamArray participants As String()) As String
        ' Each call uses a new folder for both app data (through XDG_CONFIG_HOME) and exports, so
        ' settings and files from earlier calls cannot mix.
        Dim appData As String = IO.Path.Combine(IO.Path.GetTempPath(), "w12c-" & Guid.NewGuid().ToString("N"))
        Dim export As String = IO.Directory.CreateDirectory(IO.Path.Combine(appData, "export")).FullName
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", appData)
        Dim session As Host.HostSession = StartWithKeypads()
        Try
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnNewSettings"),
                Function(dialog)
                    ' The settings start from the computer default, then the export type is set to
                    ' save a copy and export data.
                    SettingsTests.Find(Of Button)(dialog, "btnComputerDefault").PerformClick()
                    SettingsTests.ClickLabel(dialog, "ExportType")
                    SettingsTests.Find(Of ComboBox)(dialog, "cmbControl").SelectedItem = "Save Powerpoint copy and export data"
                    SettingsTests.Find(Of Button)(dialog, "btnSave").PerformClick()
                    Return DialogResult.OK
                End Function)
            ' The folder the Export Path's folder dialog would give, written with the add-in's own key.
            Dim settingsFile As String = IO.Path.Combine(appData, "EZ-VOTE", "Settings", "Settings2.mer")
            ' The settings file is decrypted with the add-in's EncryptDecryptString and its
            ' ExportPath element set. It is then encrypted again with the same function and key,
            ' so the add-in reads the folder as if its folder dialog had chosen it.
            Dim settings = System.Xml.Linq.XDocument.Parse(New UI.PublicFunctions().EncryptDecryptString(IO.File.ReadAllText(settingsFile), "ENCRYPTION_KEY_PLACEHOLDER"))
            settings.Root.SetElementValue("ExportPath", export)
            IO.File.WriteAllText(settingsFile, New UI.PublicFunctions().EncryptDecryptString(settings.ToString(), "ENCRYPTION_KEY_PLACEHOLDER"))

            ' The order matters. The question slides come first, so AddQuestionSlides fills only
            ' them; then the participant list is imported; then a blank slide is added at position
            ' 3, after the question slides.
            AddQuestionSlides(session)
            If participants.Length > 0 Then ImportParticipants(session, participants)
            session.Application.ActivePresentation.Slides.Add(3, PowerPoint.PpSlideLayout.ppLayoutBlank)
            TestSupport.WithDialogs(
                Sub()
                    session.SlideShowBegin()
                    Wait()
                    session.SlideShowNext()
                    Wait()
                    ' The second SlideShowNext moves onto the plain slide before the show ends.
                    ' The export is then awaited for up to 8 seconds, checking for a .pptx file in
                    ' the export folder between waits.
                    session.SlideShowNext()
                    session.SlideShowEnd()
                    Dim until As DateTime = DateTime.Now.AddSeconds(8)
                    While IO.Directory.GetFiles(export, "*.pptx").Length = 0 AndAlso DateTime.Now < until
                        Wait()
                    End While
                End Sub)
            ' Returning inside Try still runs the Finally, so the session is quit before the
            ' caller reads the folder.
            Return export
        Finally
            session.Quit()
        End Try
    End Function

    <Fact>
    Public Sub SimulatedDataGivesEachSlideItsSimulatedVotes()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        Try
            AddQuestionSlides(session)
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnNewSettings"),
                Function(dialog)
                    ' The settings are set for this presentation only, with the input source
                    ' switched to simulated data.
                    SettingsTests.Find(Of Button)(dialog, "btnPresentation").PerformClick()
                    SettingsTests.ClickLabel(dialog, "InputSource")
                    SettingsTests.Find(Of ComboBox)(dialog, "cmbControl").SelectedItem = "Simulated Data"
                    SettingsTests.Find(Of Button)(dialog, "btnSave").PerformClick()
                    Return DialogResult.OK
                End Function)
            RunShow(session)
            ' Each slide holds the votes the simulation sent while its poll was open, each one of the three answers, and charts them.
            Dim saved = SavedAnswers(session.Application.ActivePresentation)
            Assert.Equal(2, saved.Count)
            ' Each slide must hold more than five votes, each of them "1", "2" or "3".
            Assert.All(saved.Values, Sub(votes) Assert.True(votes.Count > 5 AndAlso votes.Values.All(Function(a) "123".Contains(a))))
            For Each slide As PowerPoint.Slide In session.Application.ActivePresentation.Slides
                Dim sheet = slide.Shapes("Q&A_Charts").Chart.ChartData.Workbook.Worksheets(1)
                ' The three answers' shares must sum to 1.0, to two decimal places.
                Assert.Equal(1.0, {2, 3, 4}.Sum(Function(r) CDbl(sheet.Cells(r, 2).Value)), 2)
            Next
        Finally
            session.Quit()
        End Try
    End Sub

    ''' <summary>Tools > Manage participant list > Import > from a CSV file of these lines > fields > Finish.</summary>
    Private Shared Sub ImportParticipants(ByVal session As Host.HostSession, ByVal lines As String())
        Dim csv As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(csv, lines)
        ' Maps each step's dialog to the button that moves on. The source dialog and the file
        ' dialog get their choice filled in before the click.
        Dim steps As New Dictionary(Of String, String) From {{"ParticipantListSourceDialog", "btnNext"}, {"ImportParticipantListFromCSVFileDialog", "NextButton"},
                                                            {"ParticipantListFieldsMappingDialog", "btnNext"}, {"ViewParticipantsFromCSVDialog", "FinishButton"}}
        Dim manage As Integer = 0
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnManageParticipantList"),
            Function(dialog)
                ' The Manage dialog's first appearance starts the import. When it appears again
                ' after Finish, it matches no step and is cancelled, which ends the job.
                If dialog.Name = "ManageParticipantListDialog" Then manage += 1
                If manage = 1 AndAlso dialog.Name = "ManageParticipantListDialog" Then
                    dialog.BeginInvoke(Sub() CType(dialog.GetType().GetField("_ImportListToolStripButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), ToolStripButton).PerformClick())
                ElseIf steps.ContainsKey(dialog.Name) Then
                    dialog.BeginInvoke(Sub()
                                           If dialog.Name = "ParticipantListSourceDialog" Then SettingsTests.Find(Of RadioButton)(dialog, "rdobtnImportFromCSV").Checked = True
                                           If dialog.Name = "ImportParticipantListFromCSVFileDialog" Then SettingsTests.Find(Of TextBox)(dialog, "FileNameTextBox").Text = csv
                                           SettingsTests.Find(Of Button)(dialog, steps(dialog.Name)).PerformClick()
                                       End Sub)
                Else
                    Return DialogResult.Cancel
                End If
                ' None keeps a step's dialog open until its queued button click moves on.
                Return DialogResult.None
            End Function)
    End Sub

    ''' <summary>Clicks the dialog's OK button once it is up (its Click does the dialog's work), else answers OK.</summary>
    Private Shared Function ClickOK(ByVal dialog As Form) As DialogResult
        Dim ok As Button = AllControls(dialog).OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "OK")
        ' AndAlso binds tighter than OrElse here. OK is returned when there is no OK button, or
        ' when the dialog is neither a DataSlicingDialog nor a ComparingResponsesSlide. Only those
        ' two dialogs have their OK button clicked, so their Click handlers do their work.
        If ok Is Nothing OrElse Not TypeOf dialog Is UI.DataSlicingDialog AndAlso Not TypeOf dialog Is UI.ComparingResponsesSlide Then Return DialogResult.OK
        dialog.BeginInvoke(Sub() ok.PerformClick())
        Return DialogResult.None
    End Function

    ''' <summary>
    ''' Depth first: each control is yielded before its own children.
    ''' </summary>
    Private Shared Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild As Control In AllControls(child)
                Yield grandChild
            Next
        Next
    End Function

    <Fact>
    Public Sub ResultSlidesReachedInTheShowShowTheirComputedResults()
        Dim session As Host.HostSession = StartWithKeypads()
        Try
            AddQuestionSlides(session)
            ' Red is the correct answer of slide 2; keypad 1 alone answers it.
            session.Application.ActiveWindow.View.GotoSlide(2)
            ' Only the SetAnswerDialog is worked: its first answer, Red, is marked correct and
            ' saved. Any other dialog gets OK.
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnAssignCorrctPoints"),
                Function(dialog)
                    If Not TypeOf dialog Is UI.SetAnswerDialog Then Return DialogResult.OK
                    dialog.BeginInvoke(Sub()
                                           SettingsTests.Find(Of ListBox)(dialog, "AnswersListbox").SelectedIndex = 0
                                           SettingsTests.Find(Of ComboBox)(dialog, "SetCorrectCombobox").SelectedItem = "Yes"
                                           SettingsTests.Find(Of Button)(dialog, "SaveButton").PerformClick()
                                       End Sub)
                    Return DialogResult.None
                End Function)
            ' Slides 3 to 6; Data Filtering keeps its first choices: slide 2's answers of those who answered Red on slide 1.
            For Each button As String In {"btnFastRespondSlide", "btnLeadingPartSlide", "btnDataFilterSlide", "btnCompareResSlide"}
                ' Each result slide is added while the last slide is current, so they land as
                ' slides 3 to 6 in button order. The assertions below index them in that order.
                session.Application.ActiveWindow.View.GotoSlide(session.Application.ActivePresentation.Slides.Count)
                TestSupport.WithDialogs(Sub() TestSupport.Click(session, button), AddressOf ClickOK)
            Next
            TestSupport.WithDialogs(
                Sub()
                    session.SlideShowBegin()
                    Wait()
                    ' Skip(1) gives one SlideShowNext per slide after the first, each followed by
                    ' a pause for polling.
                    For Each slide As PowerPoint.Slide In session.Application.ActivePresentation.Slides.Cast(Of PowerPoint.Slide)().Skip(1)
                        session.SlideShowNext()
                        Wait()
                    Next
                    session.SlideShowEnd()
                End Sub, Function(dialog) DialogResult.OK)

            Dim slides As PowerPoint.Slides = session.Application.ActivePresentation.Slides
            ' cell reads a table cell's text; sheet reads rows 2 to 4 of one chart-data column as
            ' doubles.
            Dim cell = Function(slide As Integer, shape As String, row As Integer, column As Integer) slides(slide).Shapes(shape).Table.Cell(row, column).Shape.TextFrame.TextRange.Text
            Dim sheet = Function(slide As Integer, shape As String, column As Integer) {2, 3, 4}.Select(Function(row) CDbl(slides(slide).Shapes(shape).Chart.ChartData.Workbook.Worksheets(1).Cells(row, column).Value))
            ' Keypad 1 alone answered Red on slide 2. It is the fastest responder, and it leads
            ' with 100 while the second row reads 2 and 0.
            Assert.Equal("1", cell(3, "FastestResponderTable", 2, 1))
            Assert.Equal({"1 100", "2 0"}, {2, 3}.Select(Function(row) cell(4, "LeadingParticipantsTable", row, 1) & " " & cell(4, "LeadingParticipantsTable", row, 2)))
            ' The filter keeps those who chose Red on slide 1, which is only keypad 1. Its slide 2
            ' answer is Red, so the bottom row, answer 1, gets the whole 1.0.
            Assert.Equal({0.0, 0.0, 1.0}, sheet(5, "DataFilteringChart", 2))
            ' Comparing responses charts both question slides, each with the same 0.4, 0.4, 0.2
            ' spread as the chart test.
            Assert.Equal({0.4, 0.4, 0.2}, sheet(6, "ComparingResponsesChart", 2))
            Assert.Equal({0.4, 0.4, 0.2}, sheet(6, "ComparingResponsesChart", 3))
        Finally
            session.Quit()
        End Try
    End Sub

    <Fact>
    Public Sub TheTeamScoresSlideShowsTheScoresOfTheTeamsTheFirstQuestionSlideAssigns()
        Dim session As Host.HostSession = StartWithKeypads()
        Try
            AddQuestionSlides(session)
            ' Slide 1 makes the teams Red (keypad 1), Green (2, 3) and Blue (4, 5); Red is slide 2's correct answer.
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnNewSettings"),
                Function(dialog)
                    ' Teams are taken from a question slide, here the first, whose answers split
                    ' the keypads into the teams the comment above names.
                    SettingsTests.ClickLabel(dialog, "TeamIdentificationType")
                    SettingsTests.Find(Of ComboBox)(dialog, "cmbControl").SelectedItem = "Question Slide"
                    SettingsTests.Find(Of Button)(dialog, "btnSave").PerformClick()
                    Return DialogResult.OK
                End Function)
            session.Application.ActiveWindow.View.GotoSlide(2)
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnAssignCorrctPoints"),
                Function(dialog)
                    If Not TypeOf dialog Is UI.SetAnswerDialog Then Return DialogResult.OK
                    dialog.BeginInvoke(Sub()
                                           SettingsTests.Find(Of ListBox)(dialog, "AnswersListbox").SelectedIndex = 0
                                           SettingsTests.Find(Of ComboBox)(dialog, "SetCorrectCombobox").SelectedItem = "Yes"
                                           SettingsTests.Find(Of Button)(dialog, "SaveButton").PerformClick()
                                       End Sub)
                    Return DialogResult.None
                End Function)
            ' The team score slide is added after the current slide 2, so it becomes slide 3, the
            ' one read below.
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnTeamScoreSlide"))
            TestSupport.WithDialogs(
                Sub()
                    session.SlideShowBegin()
                    Wait()
                    session.SlideShowNext()
                    Wait()
                    session.SlideShowNext()
                    Wait()
                    session.SlideShowEnd()
                End Sub, Function(dialog) DialogResult.OK)
            Dim sheet = session.Application.ActivePresentation.Slides(3).Shapes("TeamScoreChart").Chart.ChartData.Workbook.Worksheets(1)
            ' Red's only member, keypad 1, answered slide 2 correctly and scores 100. None of
            ' Green's or Blue's members did, so both score 0.
            Assert.Equal({"Red 100", "Green 0", "Blue 0"}, {2, 3, 4}.Select(Function(row) sheet.Cells(row, 1).Value & " " & sheet.Cells(row, 2).Value))
        Finally
            session.Quit()
        End Try
    End Sub

    Private Shared Sub CheckAnswers(ByVal session As Host.HostSession)

        ' Keypad 5 keeps its last answer, 3. Keypad 6's 9 is not kept at all, so keypad 6 is
        ' missing from the expected map.
        Dim expected As New Dictionary(Of String, String) From {{"0186A1", "1"}, {"0186A2", "2"}, {"0186A3", "2"}, {"0186A4", "3"}, {"0186A5", "3"}}
        Dim saved = SavedAnswers(session.Application.ActivePresentation)
        ' There is one entry per question slide, and every slide must also be tagged IsPolled
        ' "Yes" once the show has run.
        Assert.Equal(2, saved.Count)
        For Each slideAnswers In saved.Values
            Assert.Equal(expected, slideAnswers)
        Next
        Assert.All(session.Application.ActivePresentation.Slides.Cast(Of PowerPoint.Slide)(), Sub(s) Assert.Equal("Yes", s.Tags("IsPolled")))
    End Sub

End Class
