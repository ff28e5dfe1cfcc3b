' Runs the add-in's reports end to end on a presentation that was actually polled.
' PolledPresentation builds five slides through the ribbon, writes a keypads file whose key lines
' answer poll N on slide N, and runs the slide show. Each class declaring IClassFixture gets its
' own instance, built once before its tests and disposed, quitting the session, after them. A
' report is produced by clicking its ribbon button inside TestSupport.WithDialogs, whose handler,
' mostly ReportTests.Answer, fills and confirms each dialog. The saved file is then read back from
' Talrono\Reports under My Documents, deleted first each time. Refused reports are checked through
' the message texts Answer gathers in the shared Messages list.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' A presentation polled through the add-in's own slide show, votes from the keypad stand-in: two questions,
''' a texting, a sign-in and a multi-vote slide, polled in one show as a presenter runs it: each Next closes a slide's
''' poll and opens the next one's (poll N is slide N).
''' </summary>
Public Class PolledPresentation
    Implements IDisposable
    Public ReadOnly Session As Host.HostSession

    Public Sub Dispose() Implements IDisposable.Dispose
        Session.Quit()
    End Sub

    Public Sub New()
        ' The path is fixed, so each fixture build overwrites the same file. The variable is set
        ' before the session starts, the same order the controller tests keep before creating
        ' their controller.
        Dim keys As String = IO.Path.Combine(IO.Path.GetTempPath(), "report-keypads.txt")
        IO.File.WriteAllLines(keys, {"delay 20", "base COM3 ProVotePort 1 10001",
            "key COM3 1 100001 1 1", "key COM3 2 100002 1 2", "key COM3 3 100003 1 2", "key COM3 4 100004 1 1",
            "key COM3 1 100001 2 3", "key COM3 2 100002 2 1", "key COM3 4 100004 2 1",
            "key COM3 1 100001 3 hello there", "key COM3 2 100002 3 bye", "key COM3 1 100001 4 1234",
            "key COM3 1 100001 5 1", "key COM3 2 100002 5 2", "key COM3 4 100004 5 1"})
        Environment.SetEnvironmentVariable("TALRONO_KEYPADS_FILE", keys)
        Session = Host.HostSession.Start()
        ' The clicks make slides 1 and 2 question slides, then slides 3 (texting), 4 (sign-in) and
        ' 5 (multi-vote). This order makes each key line's fourth field match its slide number.
        For Each button As String In {"btnNewSlide", "btnNewSlide", "btnTextingSlide", "btnSignIn", "btnMultiVoteSlide"}
            TestSupport.WithDialogs(Sub() TestSupport.Click(Session, button), Function(f) ReportTests.Answer(f, "btnAddSlide"))
        Next
        Dim slides As PowerPoint.Slides = Session.Application.ActivePresentation.Slides
        ' Only slides 1, 2 and 5 get their own texts. Slides 3 and 4 keep the text they were
        ' created with, which the reports show as "Enter your question....." and "Please sign in".
        For Each texts As String() In {({"1", "Best colour?", "Red", "Blue", "Green"}), ({"2", "Best pet?", "Cat", "Dog", "Fish"}), ({"5", "Pick fruits", "Apple", "Pear", "Plum"})}
            slides(CInt(texts(0))).Shapes("Q&A_questions").TextFrame.TextRange.Text = texts(1)
            ' vbCr separates paragraphs in a PowerPoint text range, so each option becomes its own
            ' line. The reports then number them: 1) Red, 2) Blue, 3) Green.
            slides(CInt(texts(0))).Shapes("Q&A_answers").TextFrame.TextRange.Text = String.Join(vbCr, texts.Skip(2))
        Next
        TestSupport.WithDialogs(Sub()
                                    Session.SlideShowBegin()
                                    For i As Integer = 1 To slides.Count
                                        Dim started As DateTime = DateTime.Now
                                        ' Pumps Windows messages for 0.6 s per slide rather than
                                        ' sleeping, so that work delivered through the message
                                        ' loop still runs while the slide's votes arrive.
                                        While DateTime.Now < started.AddSeconds(0.6)
                                            Application.DoEvents()
                                        End While
                                        ' Next closes the current slide's poll and opens the next
                                        ' one's. The last slide ends the show instead.
                                        If i < slides.Count Then Session.SlideShowNext() Else Session.SlideShowEnd()
                                    Next
                                End Sub)
    End Sub
End Class

''' <summary>Each report clicked in the ribbon on the polled presentation, its saved .csv or .htm read back.</summary>
Public Class ReportTests
    Implements IClassFixture(Of PolledPresentation)

    Private ReadOnly _session As Host.HostSession

    Public Sub New(ByVal polled As PolledPresentation)
        _session = polled.Session
    End Sub

    ''' <summary>Answers a dialog as the user does: the format or control named, the first question (and the second
    ''' for the second list), then its OK button. A message box's text is kept in Messages.</summary>
    Friend Shared Function Answer(ByVal dialog As Form, ByVal choice As String) As DialogResult
        ' A dialog that has a non-public instance field msgbox_text has that text recorded in
        ' Messages. The participant tests read these texts instead of a report file.
        Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If message IsNot Nothing Then Messages.Add(CStr(message.GetValue(dialog)))
        ' Find searches nested controls too. Any match that is not a RadioButton is cast to
        ' Button, so choice must name one or the other.
        For Each control As Control In dialog.Controls.Find(choice, True)
            If TypeOf control Is RadioButton Then CType(control, RadioButton).Checked = True Else CType(control, Button).PerformClick()
        Next
        For Each name As String In {"QuestionDropDown", "FirstQuestionComboBox", "SecondQuestionComboBox"}
            For Each list As ComboBox In dialog.Controls.Find(name, True)
                ' The second question list gets index 1 and every other list index 0. Data
                ' Filtering and Compare Responses therefore pair questions 1 and 2.
                list.SelectedIndex = If(name.StartsWith("Second"), 1, 0)
            Next
        Next
        ' Either OK name is clicked, but only while the dialog is open. Clicking choice or an
        ' earlier OK may already have closed and disposed it.
        For Each ok As Button In dialog.Controls.Find("btnOK", True).Concat(dialog.Controls.Find("OKButton", True))
            If Not dialog.IsDisposed Then ok.PerformClick()
        Next
        ' The result is OK whatever was found, including when no control matched.
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Shared across all test classes and never cleared here. Callers that compare its contents
    ''' clear it first.
    ''' </summary>
    Friend Shared ReadOnly Messages As New List(Of String)

    ''' <summary>Clicks the report in the ribbon, choosing CSV or HTML, and returns the rows of the file it saved.</summary>
    Private Function Report(ByVal button As String, ByVal format As String) As List(Of String)
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Talrono", "Reports")
        ' The folder is deleted first so the Single below sees only the file this click saved.
        ' Single throws when there are none or several.
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        TestSupport.WithDialogs(Sub() TestSupport.Click(_session, button), Function(f) Answer(f, format & "RadioButton"))
        Dim text As String = IO.File.ReadAllText(IO.Directory.GetFiles(folder, "*." & If(format = "CSV", "csv", "htm")).Single())
        ' StringSplitOptions.None keeps empty lines, so rows keep fixed positions and the tests'
        ' Skip(6) lands on the same row each run.
        If format = "CSV" Then Return text.Split({vbCrLf}, StringSplitOptions.None).ToList()
        ' Each <tr> becomes one comma-joined row of decoded <td> texts, with trailing commas
        ' trimmed. A row or cell split across lines would not match, since "." excludes newlines
        ' without RegexOptions.Singleline.
        Return Regex.Matches(text, "<tr>(.*?)</tr>").Cast(Of Match)().Select(Function(row) String.Join(",",
            Regex.Matches(row.Value, "<td[^>]*>(.*?)</td>").Cast(Of Match)().Select(Function(cell) Net.WebUtility.HtmlDecode(cell.Groups(1).Value))).TrimEnd(","c)).ToList()
    End Function

    <Fact>
    Public Sub ResultByQuestionCountsEachAnswer()
        Dim rows As List(Of String) = Report("btnResultByQues", "CSV")
        ' Poll 1 has keypads 1 and 4 on option 1 and keypads 2 and 3 on option 2. That gives Red
        ' 2/4 = 50%, Blue 50% and Green 0, total 4.
        Assert.Equal({"1) Best colour?,,,", ",Responses,,Answer Options", ",(Percent),(Count),", ",50%,2,1) Red", ",50%,2,2) Blue", ",0%,0,3) Green", "Totals,100%,4,Comments:"}, rows.Skip(6).Take(7))
        ' Poll 2 has keypad 1 on option 3 and keypads 2 and 4 on option 1, so Cat is 2/3, rounded
        ' to 67%, and Fish 1/3, 33%.
        Assert.Equal({",67%,2,1) Cat", ",0%,0,2) Dog", ",33%,1,3) Fish", "Totals,100%,3,Comments:"}, rows.SkipWhile(Function(r) r <> "2) Best pet?,,,").Skip(3).Take(4))
    End Sub

    <Fact>
    Public Sub AllDataResultsHasEachKeypadsAnswers()
        Dim rows As List(Of String) = Report("btnAllDataResults", "HTML")
        ' The header is row 6 of the HTML table rows, listing all five slides by their numbered
        ' titles.
        Assert.Equal("Keypad ID,1) Best colour?,2) Best pet?,3) Enter your question.....,4) Please sign in,5) Pick fruits", rows(6))
        ' Keypad 100001, 0x186A1, answered every slide: 1, 3, both texts, then 1 on slide 5.
        Assert.Contains("""0186A1"",1,3,hello there,1234,1", rows)
        Assert.Contains("""0186A4"",1,1,,,1", rows)
        ' Keypad 3 answered only poll 1. Its empty cells are removed by TrimEnd, leaving just the
        ' 2.
        Assert.Contains("""0186A3"",2", rows)
    End Sub

    <Fact>
    Public Sub QuestionListListsQuestionsAndAnswers()
        Dim rows As List(Of String) = Report("btnQuestionList", "CSV")
        ' An empty ",," row separates one question's options from the next question.
        Assert.Equal({"1) Best colour?,,", ",,Red", ",,Blue", ",,Green", ",,", "2) Best pet?,,", ",,Cat"}, rows.Skip(6).Take(7))
    End Sub

    <Fact>
    Public Sub DataFilteringCountsAnswersOfTheVotersOfEachFilterAnswer()
        Dim rows As List(Of String) = Report("btnDataFiltering", "CSV")
        ' Red voters (keypads 1, 4) answered Fish and Cat; the Blue voters, Cat (keypad 2) and nothing (keypad 3).
        Assert.Equal({",Cat,,Dog,,Fish,,Total", "Red,50%,1,0%,0,50%,1,2", "Blue,100%,1,0%,0,0%,0,1", "Green,0%,0,0%,0,0%,0,0"}, rows.SkipWhile(Function(r) Not r.StartsWith("2) Best pet?")).Skip(1).Take(4))
    End Sub

    <Fact>
    Public Sub CompareResponsesShowsBothQuestions()
        Dim rows As List(Of String) = Report("btnCompareResp", "CSV")
        ' This report titles questions "1.)" rather than "1)", so the SkipWhile prefixes differ
        ' from the other tests'.
        Assert.Equal({",50%,2,Red", ",50%,2,Blue", ",0%,0,Green", "Totals,100%,4,"}, rows.SkipWhile(Function(r) Not r.StartsWith("1.) Best colour?")).Skip(3).Take(4))
        Assert.Equal({",67%,2,Cat", ",0%,0,Dog", ",33%,1,Fish", "Totals,100%,3,"}, rows.SkipWhile(Function(r) Not r.StartsWith("2.) Best pet?")).Skip(3).Take(4))
    End Sub

    <Fact>
    Public Sub TextingSignInAndMultiVoteReportsHoldTheirSlidesVotes()
        ' Each keypad shows as its serial in hex, in quotes.
        Assert.Equal({"""""""0186A1"""""",hello there", """""""0186A2"""""",bye"}, Report("btnTextingReport", "CSV").Skip(7).Take(2))
        ' In the raw CSV the serial is a quoted field whose own quote characters are doubled.
        Assert.Equal({"1) Please sign in,", "Keypad ID,Response", """""""0186A1"""""",1234"}, Report("btnSignInResult", "CSV").Skip(6).Take(3))
        Dim multiVote As List(Of String) = Report("btnMultiVote", "CSV")
        ' The Summary row counts one X per pick: Apple from keypads 1 and 4, Pear from keypad 2,
        ' Plum from none.
        Assert.Equal({"Keypad ID,1) Apple,2) Pear,3) Plum,Summary", """""""0186A1"""""",X,,,1", """""""0186A2"""""",,X,,1", """""""0186A4"""""",X,,,1", "Summary,2,1,0,"}, multiVote.Skip(9).Take(5))
    End Sub

    <Fact>
    Public Sub EscapeInTheReportsDialogsMakesNoReport()
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Talrono", "Reports")
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        For Each button As String In {"btnResultByQues", "btnAllDataResults"}
            Dim shown As List(Of String) = TestSupport.WithDialogs(Sub() TestSupport.Click(_session, button),
                Function(dialog)
                    ' OnKeyDown is protected, so it is invoked through reflection with an Escape
                    ' key, as a keypress would.
                    dialog.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dialog, {New KeyEventArgs(Keys.Escape)})
                    ' A disposed dialog reports None. Otherwise the handler passes on whatever
                    ' DialogResult the Escape left.
                    Return If(dialog.IsDisposed, DialogResult.None, dialog.DialogResult)
                End Function)
            ' WithDialogs is expected to report exactly one dialog per button, so the Escape ended
            ' the report before any further dialog.
            Assert.Equal(1, shown.Count)
        Next
        ' Neither report may have saved anything, so the folder must not exist.
        Assert.False(IO.Directory.Exists(folder))
    End Sub

End Class

''' <summary>The reports on the participants, before and after a participant list is imported from a CSV file.</summary>
Public Class ParticipantReportTests
    Implements IClassFixture(Of PolledPresentation)

    Private ReadOnly _session As Host.HostSession

    Public Sub New(ByVal polled As PolledPresentation)
        _session = polled.Session
    End Sub

    Private Function Report(ByVal button As String) As List(Of String)
        ' Messages is cleared so the list returned below holds only what this click showed.
        ReportTests.Messages.Clear()
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Talrono", "Reports")
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        TestSupport.WithDialogs(Sub() TestSupport.Click(_session, button), Function(f) ReportTests.Answer(f, "CSVRadioButton"))
        ' No folder means no report was saved, so the message texts are returned instead. This
        ' lets one function check both outcomes.
        If Not IO.Directory.Exists(folder) Then Return ReportTests.Messages.ToList()
        Return IO.File.ReadAllLines(IO.Directory.GetFiles(folder).Single()).ToList()
    End Function

    <Fact>
    Public Sub ParticipantReportsAskForAListThenListEachParticipantsAnswers()
        Const NoList As String = "Please select a participant list for this presentation first."
        ' Before any participant list is imported, these five reports each show a single message.
        Assert.Equal({NoList}, Report("btnGradedResults"))
        Assert.Equal({NoList}, Report("btnParticipantList"))
        Assert.Equal({NoList}, Report("btnStudentScore"))
        Assert.Equal({"Teams were not assigned"}, Report("btnGameScores"))
        Assert.Equal({"Please Insert Election Slide"}, Report("btnWeightedReportSummary"))

        ' Tools > Manage participant list > Import > from a CSV file > fields > Finish.
        Dim csv As String = IO.Path.Combine(IO.Path.GetTempPath(), "report-participants.csv")
        IO.File.WriteAllLines(csv, {"Keypad ID,Name,Team", "0186A1,Ann,Red", "0186A2,Bob,Blue", "0186A3,Cid,Red", "0186A4,Dee,Blue"})
        ' Counts the appearances of the manage dialog. Only the first starts an import; any later
        ' one is just returned OK, or None once disposed.
        Dim manage As Integer = 0
        TestSupport.WithDialogs(Sub() TestSupport.Click(_session, "btnManageParticipantList"),
            Function(dialog)
                Select Case dialog.Name
                    Case "ManageParticipantListDialog"
                        manage += 1
                        ' The Import tool-strip button is a non-public field, reached by
                        ' reflection and clicked as a user would.
                        If manage = 1 Then CType(dialog.GetType().GetField("_ImportListToolStripButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), ToolStripButton).PerformClick()
                    Case "ParticipantListSourceDialog"
                        ReportTests.Answer(dialog, "rdobtnImportFromCSV")
                        CType(dialog.Controls.Find("btnNext", True)(0), Button).PerformClick()
                    Case "ImportParticipantListFromCSVFileDialog"
                        dialog.Controls.Find("FileNameTextBox", True)(0).Text = csv
                        CType(dialog.Controls.Find("NextButton", True)(0), Button).PerformClick()
                    Case Else
                        ' Take(1) clicks only the first of btnNext and FinishButton, so each call
                        ' advances the wizard by a single step.
                        For Each button As Button In dialog.Controls.Find("btnNext", True).Concat(dialog.Controls.Find("FinishButton", True)).Take(1)
                            button.PerformClick()
                        Next
                End Select
                Return If(dialog.IsDisposed, DialogResult.None, DialogResult.OK)
            End Function)

        ' Keypad 2 answered slides 1, 2, 3 and 5 but not the sign-in, so its Total answers is 4
        ' where keypad 1 has 5.
        Assert.Equal({"KeypadSerialNumber,Name,Team,1) Best colour?,2) Best pet?,3) Enter your question.....,4) Please sign in,5) Pick fruits,Total answers,% Correct,Points",
                      """""""0186A1"""""",Ann,Red,1,3,hello there,1234,1,5,0%,0", """""""0186A2"""""",Bob,Blue,2,1,bye,,2,4,0%,0"}, Report("btnGradedResults").Skip(6).Take(3))
        Assert.Equal({"KeypadSerialNumber,Name,Team", """""""0186A1"""""",Ann,Red"}, Report("btnParticipantList").Skip(6).Take(2))
        ' Keypad 1's sheet: its picks marked X (Red, Fish, Apple), texting and sign-in scoring nothing.
        Assert.Equal({"0186A1,,Your Score= 0,", ",,,", ",1) Best colour?,,", ",,X,1. Red", ",,,2. Blue"}, Report("btnStudentScore").Skip(6).Take(5))
    End Sub

End Class

''' <summary>The reports on a presentation whose slides were never polled.</summary>
Public Class NoResponseReportTests

    <Fact>
    Public Sub EveryReportOnAPresentationWithNoPolledSlideSaysThereAreNoResponses()
        ' This test starts its own session with one new, never polled slide, apart from the shared
        ' fixture.
        Dim session As Host.HostSession = Host.HostSession.Start()
        Try
            TestSupport.Click(session, "btnNewSlide")
            ' The exact six-message comparison below needs this clear, since other classes' tests
            ' add to the shared list.
            ReportTests.Messages.Clear()
            ' Question List needs no votes: it lists the questions.
            For Each button As String In {"btnResultByQues", "btnAllDataResults", "btnGradedResults", "btnDataFiltering", "btnCompareResp", "btnBlockVoteResults"}
                TestSupport.WithDialogs(Sub() TestSupport.Click(session, button), Function(f) ReportTests.Answer(f, "CSVRadioButton"))
            Next
            ' One identical message is expected for each of the six buttons, in click order.
            Assert.Equal(Enumerable.Repeat("No responses have been received, so there is no report to show.", 6), ReportTests.Messages)
        Finally
            session.Quit()
        End Try
    End Sub
End Class
