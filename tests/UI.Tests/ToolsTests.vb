' Drives the add-in's Tools and Help ribbon jobs end to end. Each test starts a session, clicks a
' ribbon control inside TestSupport.WithDialogs, and answers every modal dialog the job opens from
' its answer function. A dialog that needs work done while it is up goes through NextStep, which
' queues that work on the dialog's own message loop and keeps the dialog open. The queued clicks
' may open further dialogs, which the same answer function handles. Keypad tests write a keypads
' file and set TALRONO_KEYPADS_FILE before the session starts. Participant-list tests read the
' add-in's shared data set through reflection (Members) to check what an import, rename or delete
' left behind.
Imports System.Windows.Forms
Imports Xunit

''' <summary>The Tools and Help menus of the ribbon, each job through its ribbon control.</summary>
Public Class ToolsTests

    ''' <summary>
    ''' Message boxes are told apart from other dialogs by their private msgbox_text field, read by
    ''' reflection. A form type without that field gives Nothing, so callers treat Nothing as "not a
    ''' message box".
    ''' </summary>
    Private Shared Function MessageText(ByVal dialog As Form) As String
        Dim field = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(dialog)))
    End Function

    ''' <summary>
    ''' The keypads file is written and the variable set before StartWithOwnAppData starts the
    ''' session; every keypad test here keeps that order. The file declares one base, so the Base
    ''' Manager's grid should show a row for it.
    ''' </summary>
    <Fact>
    Public Sub BaseManagerListsTheKeypadBases()
        Dim session As Host.HostSession = Nothing
        Dim keys As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(keys, {"base 12 MyVote 12 20002"})
        Environment.SetEnvironmentVariable("TALRONO_KEYPADS_FILE", keys)
        SettingsTests.StartWithOwnAppData(session)
        Dim rows As New List(Of String)
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnBaseSettings"),
            Function(dialog)
                ' Each grid row is flattened to its cells' formatted values joined by "|". A row
                ' for base 12 then reads "12|...|Needs Activation", which the assertion matches by
                ' its prefix, the serial and its suffix.
                For Each row As DataGridViewRow In SettingsTests.Find(Of DataGridView)(dialog, "tdgvDetectedBases").Rows
                    rows.Add(String.Join("|", row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.FormattedValue)))
                Next
                ' Cancel closes the Base Manager once its rows are read. That lets the Click, and
                ' so WithDialogs, return.
                Return DialogResult.Cancel
            End Function)
        ' The file's MyVote base 12 (serial 20002); the stand-in refuses every licence.
        Assert.Contains(rows, Function(r) r.StartsWith("12|") AndAlso r.Contains("20002") AndAlso r.EndsWith("Needs Activation"))
        session.Quit()
    End Sub

    ''' <summary>Pumps the dialog's messages while the stand-in's bases answer on their own threads.</summary>
    Private Shared Sub Wait(ByVal milliseconds As Integer)
        ' Sleeps in 50 ms steps and pumps messages after each step, so the wait is rounded down to
        ' a multiple of 50. For example, 500 gives ten steps, and anything under 50 gives none.
        For i As Integer = 1 To milliseconds \ 50
            Threading.Thread.Sleep(50)
            Application.DoEvents()
        Next
    End Sub

    <Fact>
    Public Sub BaseSettingsFromBaseManagerShowsTheSelectedBasesInformation()
        Dim session As Host.HostSession = Nothing
        Dim keys As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(keys, {"base COM3 ProVotePort 4 10004"})
        Environment.SetEnvironmentVariable("TALRONO_KEYPADS_FILE", keys)
        SettingsTests.StartWithOwnAppData(session)
        Dim reply As String = Nothing
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnBaseSettings"),
            Function(dialog)
                ' Both dialogs are driven from queued actions. Clicking btnAdvOption in the Base
                ' Manager opens Base Settings as a nested modal dialog, and the still-running
                ' timer hands that dialog back to this same function.
                If dialog.Name = "BaseManager" Then
                    Return NextStep(dialog, Sub()
                                                SettingsTests.Find(Of Button)(dialog, "btnProVote").PerformClick()
                                                SettingsTests.Find(Of Button)(dialog, "btnAdvOption").PerformClick()
                                                dialog.Close()
                                            End Sub)
                ElseIf dialog.Name = "BaseSettings" Then
                    Return NextStep(dialog, Sub()
                                                ' The half-second waits before and after the request
                                                ' give the base's reply time to arrive while
                                                ' messages are pumped. The reply box is cleared
                                                ' first, so the text read afterwards is only the
                                                ' answer to this request.
                                                Wait(500)
                                                SettingsTests.Find(Of Button)(dialog, "btnAdvanced").PerformClick()
                                                SettingsTests.Find(Of ComboBox)(dialog, "SelectBaseComboBox").SelectedItem = "COM3"
                                                SettingsTests.Find(Of TextBox)(dialog, "ReplyFromBaseTextBox").Clear()
                                                SettingsTests.Find(Of Button)(dialog, "RequestBaseInfoSendButton").PerformClick()
                                                Wait(500)
                                                reply = SettingsTests.Find(Of TextBox)(dialog, "ReplyFromBaseTextBox").Text
                                                dialog.Close()
                                            End Sub)
                End If
                ' Any other dialog, or one of these two reached again after its step was queued,
                ' is closed with No.
                Return DialogResult.No
            End Function)
        Assert.Contains("Base ID: 4", reply)
        session.Quit()
    End Sub

    <Fact>
    Public Sub TestKeypadsLightsTheKeypadsThatAnswer()
        Dim session As Host.HostSession = Nothing
        Dim keys As String = IO.Path.GetTempFileName()
        ' The key line makes keypad 3 of base 12 answer, so lbl3 should turn GreenYellow. Keypad 4
        ' has no line, so its label keeps another colour.
        IO.File.WriteAllLines(keys, {"delay 50", "base 12 MyVote 12 20002", "key 12 3 200003 * 1"})
        Environment.SetEnvironmentVariable("TALRONO_KEYPADS_FILE", keys)
        SettingsTests.StartWithOwnAppData(session)
        Dim colours As New List(Of Drawing.Color)
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnBaseSettings"),
            Function(dialog) NextStep(dialog, Sub()
                                                  SettingsTests.Find(Of Button)(dialog, "btnTestKeypads").PerformClick()
                                                  Wait(500)
                                                  colours.Add(SettingsTests.Find(Of Label)(dialog, "lbl3").BackColor)
                                                  colours.Add(SettingsTests.Find(Of Label)(dialog, "lbl4").BackColor)
                                                  dialog.Close()
                                              End Sub))
        Assert.Equal(Drawing.Color.GreenYellow, colours(0))
        Assert.NotEqual(Drawing.Color.GreenYellow, colours(1))
        session.Quit()
    End Sub

    <Fact>
    Public Sub PasteSpecialMakesAQuestionSlideOfEachPastedBlock()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        ' A blank line (two line feeds in a row) separates blocks, so this text holds two
        ' questions with two answers each. Two new slides are expected, and the last one carries
        ' the second block's question.
        Clipboard.SetText("Best colour?" & vbLf & "Red" & vbLf & "Blue" & vbLf & vbLf & "Best day?" & vbLf & "Monday" & vbLf & "Friday")
        Dim before As Integer = session.Application.ActivePresentation.Slides.Count
        ' No answer function is given, so any dialog the paste opens is cancelled.
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnPasteSpecial"))
        Dim slides = session.Application.ActivePresentation.Slides
        Assert.Equal(before + 2, slides.Count)
        Assert.Equal("Best day?", slides(slides.Count).Shapes("Q&A_questions").TextFrame.TextRange.Text)
        session.Quit()
    End Sub

    <Fact>
    Public Sub EmailLogsRefusesToSendWithoutSerialAndScreenshot()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        Dim message As String = Nothing
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnEmailLogs"),
            Function(dialog)
                ' A message box is answered OK and its text kept. Any other dialog is taken to be
                ' the email form itself.
                If MessageText(dialog) IsNot Nothing Then
                    message = MessageText(dialog)
                    Return DialogResult.OK
                End If
                ' Send opens a message box of its own: clicked once this answer has returned.
                dialog.BeginInvoke(Sub()
                                       SettingsTests.Find(Of Button)(dialog, "btnSend").PerformClick()
                                       dialog.Close()
                                   End Sub)
                ' None keeps the email form open for the queued Send click; Send's refusal then
                ' arrives here as a message box.
                Return DialogResult.None
            End Function)
        Assert.Equal("Base Serial Number ,S/N Path  missing", message)
        session.Quit()
    End Sub

    ''' <summary>Each participant-list dialog in turn: the list's next step is clicked once the dialog is up.</summary>
    Private Shared Function NextStep(ByVal dialog As Form, ByVal action As Action) As DialogResult
        ' BeginInvoke queues the action on the dialog's message loop, so it runs after the timer's
        ' Tick handler returns and while the dialog is up. Returning None leaves the dialog open,
        ' since setting any other DialogResult on a modal form closes it.
        dialog.BeginInvoke(action)
        Return DialogResult.None
    End Function

    ''' <summary>The dialog's tool-strip button of that name, clicked.</summary>
    Private Shared Sub ClickTool(ByVal dialog As Form, ByVal name As String)
        ' A ToolStripButton is not a Control, so it cannot be found among the dialog's controls.
        ' It is read instead from the dialog's private field whose name is the button's name with
        ' a leading underscore. An unknown name gives no field and fails at GetValue.
        CType(dialog.GetType().GetField("_" & name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), ToolStripButton).PerformClick()
    End Sub

    ''' <summary>Manage Participant Lists from the ribbon: the first Manage dialog gets firstStep, each later dialog of a name in answers its answer.</summary>
    Private Shared Function ManageLists(ByVal session As Host.HostSession, ByVal firstStep As Action(Of Form), ByVal answers As Dictionary(Of String, Action(Of Form))) As Integer
        ' Counts each time the Manage dialog appears. Only its first appearance gets firstStep; a
        ' later one is cancelled, which ends the ribbon job, and the count is returned.
        Dim manageShown As Integer = 0
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnManageParticipantList"),
            Function(dialog)
                If dialog.Name = "ManageParticipantListDialog" Then
                    manageShown += 1
                    If manageShown = 1 Then Return NextStep(dialog, Sub() firstStep(dialog))
                ElseIf answers.ContainsKey(dialog.Name) Then
                    Return NextStep(dialog, Sub() answers(dialog.Name)(dialog))
                End If
                ' Cancel goes to any dialog not named in answers and to every reappearance of the
                ' Manage dialog.
                Return DialogResult.Cancel
            End Function)
        Return manageShown
    End Function

    ''' <summary>Imports a list of two participants from a CSV file, through Manage Participant Lists.</summary>
    Private Shared Function ImportCsvList(ByVal session As Host.HostSession) As Integer
        ' The fixed file name becomes the list's name, which is why the rename test expects
        ' "w11-participants" before the rename.
        Dim csv As String = IO.Path.Combine(IO.Path.GetTempPath(), "w11-participants.csv")
        IO.File.WriteAllText(csv, "Keypad Serial,First Name,Last Name" & vbCrLf & "100001,Ann,Lee" & vbCrLf & "100002,Bob,Ray" & vbCrLf)
        ' Each step's dialog is opened by the previous step's button, so the steps are keyed by
        ' dialog name rather than by order. The import test expects a count of 2, meaning the
        ' Manage dialog shows once more after Finish and is cancelled there.
        Return ManageLists(session, Sub(d) ClickTool(d, "ImportListToolStripButton"), New Dictionary(Of String, Action(Of Form)) From {
            {"ParticipantListSourceDialog", Sub(d)
                                                SettingsTests.Find(Of RadioButton)(d, "rdobtnImportFromCSV").Checked = True
                                                SettingsTests.Find(Of Button)(d, "btnNext").PerformClick()
                                            End Sub},
            {"ImportParticipantListFromCSVFileDialog", Sub(d)
                                                           SettingsTests.Find(Of TextBox)(d, "FileNameTextBox").Text = csv
                                                           SettingsTests.Find(Of Button)(d, "NextButton").PerformClick()
                                                       End Sub},
            {"ParticipantListFieldsMappingDialog", Sub(d) SettingsTests.Find(Of Button)(d, "btnNext").PerformClick()},
            {"ViewParticipantsFromCSVDialog", Sub(d) SettingsTests.Find(Of Button)(d, "FinishButton").PerformClick()}})
    End Function

    ''' <summary>Keypad serials and first names of the active presentation's participant list.</summary>
    Private Shared Function Members(ByVal session As Host.HostSession) As String()
        ' The data set is read by reflection from the shared GlobalDataSet field of
        ' UI.CommonVariableDeclaration. This lets the test see the add-in's in-memory lists
        ' without opening a dialog.
        Dim dataSet As Data.DataSet = GetType(UI.ThisAddIn).Assembly.GetType("UI.CommonVariableDeclaration").GetField("GlobalDataSet").GetValue(Nothing)
        ' Lists are keyed by the active presentation's PresentationID. A presentation without a
        ' list of its own has no table, so Members gives an empty array.
        Dim table As Data.DataTable = dataSet.Tables(CStr(session.Application.ActivePresentation.CustomDocumentProperties("PresentationID").Value) & "_TeamMembersDataTable")
        If table Is Nothing Then Return {}
        ' Each row keeps only the values equal to the two serials or the two first names, in
        ' column order, joined by a space. For example, the CSV's first participant gives "100001
        ' Ann".
        Return table.Rows.Cast(Of Data.DataRow)().Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) v.ToString()).Where(Function(v) v = "100001" OrElse v = "100002" OrElse v = "Ann" OrElse v = "Bob"))).ToArray()
    End Function

    <Fact>
    Public Sub ManageParticipantListsImportsAListFromACsvFile()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        Assert.Equal(2, ImportCsvList(session))
        Assert.Equal({"100001 Ann", "100002 Bob"}, Members(session))
        session.Quit()
    End Sub

    <Fact>
    Public Sub ManageParticipantListsImportsTheListOfAnotherPresentation()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        ' The list is imported into the first presentation and that presentation is saved, so the
        ' second presentation can import from the saved file.
        ImportCsvList(session)
        Dim saved As String = IO.Path.Combine(IO.Path.GetTempPath(), "w11-" & Guid.NewGuid().ToString("N") & ".pptx")
        session.Application.SaveActivePresentation(saved)
        ' The new presentation gets its own PresentationID, so Members finds no table until the
        ' import below copies the list across.
        session.Application.NewPresentationFromHost()
        Assert.Empty(Members(session))
        ManageLists(session, Sub(d) ClickTool(d, "ImportListToolStripButton"), New Dictionary(Of String, Action(Of Form)) From {
            {"ParticipantListSourceDialog", Sub(d)
                                                SettingsTests.Find(Of RadioButton)(d, "rdobtnImportFromQA").Checked = True
                                                SettingsTests.Find(Of Button)(d, "btnNext").PerformClick()
                                            End Sub},
            {"ImportParticipantListFromPresentationDialog", Sub(d)
                                                                SettingsTests.Find(Of TextBox)(d, "txtFileName").Text = saved
                                                                SettingsTests.Find(Of Button)(d, "btnNext").PerformClick()
                                                            End Sub},
            {"ViewExistingParticipantsDialog", Sub(d) SettingsTests.Find(Of Button)(d, "btnFinish").PerformClick()}})
        Assert.Equal({"100001 Ann", "100002 Bob"}, Members(session))
        session.Quit()
    End Sub

    ''' <summary>The dialog's Activated, which fills the list's labels: a window system raises it when the dialog comes up; none does under Xvfb.</summary>
    Private Shared Sub Activated(ByVal dialog As Form)
        ' OnActivated is protected on Form, so it is invoked by reflection with empty event
        ' arguments to fill the labels the test reads.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(dialog, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ManageParticipantListsRenamesViewsAndDeletesTheList()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        ImportCsvList(session)
        Dim seen As New List(Of String)
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnManageParticipantList"),
            Function(dialog)
                Select Case dialog.Name
                    Case "ManageParticipantListDialog"
                        ' Rename opens over this dialog; View once it is closed; the second time, Delete.
                        If seen.Count = 0 Then Return NextStep(dialog, Sub()
                                                                           Activated(dialog)
                                                                           ' The label is read after Activated fills it. The
                                                                           ' first read gives the imported list's name; the
                                                                           ' read on the second appearance gives the name
                                                                           ' Rename set.
                                                                           seen.Add(SettingsTests.Find(Of Label)(dialog, "LblListName").Text)
                                                                           ClickTool(dialog, "RenameListToolStripButton")
                                                                           ' Rename's dialog is modal, so View is clicked only
                                                                           ' after Rename's OK has closed it and the new name
                                                                           ' is in place.
                                                                           ClickTool(dialog, "ViewParticipantsToolStripButton")
                                                                       End Sub)
                        Return NextStep(dialog, Sub()
                                                    Activated(dialog)
                                                    seen.Add(SettingsTests.Find(Of Label)(dialog, "LblListName").Text)
                                                    ClickTool(dialog, "DeleteListToolStripButton")
                                                    ' After Delete, the no-list label's visibility is
                                                    ' recorded as "True" or "False", and the assertion
                                                    ' expects "True".
                                                    seen.Add(SettingsTests.Find(Of Label)(dialog, "lbNoList").Visible.ToString())
                                                    dialog.Close()
                                                End Sub)
                    Case "RenameParticipantListDialog"
                        Return NextStep(dialog, Sub()
                                                    SettingsTests.Find(Of TextBox)(dialog, "txtListName").Text = "Staff"
                                                    SettingsTests.Find(Of Button)(dialog, "OKButton").PerformClick()
                                                End Sub)
                    Case "ViewEditParticipantDialog"
                        ' The grid's row count is recorded, "2" for the two imported participants;
                        ' the Yes below then closes the view dialog.
                        seen.Add(SettingsTests.Find(Of DataGridView)(dialog, "dgvParticipants").Rows.Count.ToString())
                End Select
                ' Yes closes ViewEditParticipantDialog and answers any other dialog not handled
                ' above.
                Return DialogResult.Yes
            End Function)
        Assert.Equal({"w11-participants", "2", "Staff", "True"}, seen)
        ' Delete removed the presentation's list, so Members finds nothing.
        Assert.Empty(Members(session))
        session.Quit()
    End Sub

    ''' <summary>A question slide, made as Paste Special makes it; the current slide.</summary>
    Private Shared Function QuestionSlide(ByVal session As Host.HostSession) As PowerPoint.Slide
        ' One block, so Paste Special adds one slide at the end, and that last slide is returned.
        Clipboard.SetText("Best colour?" & vbLf & "Red" & vbLf & "Blue")
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnPasteSpecial"))
        Return session.Application.ActivePresentation.Slides(session.Application.ActivePresentation.Slides.Count)
    End Function

    <Fact>
    Public Sub RebuildChartRedrawsTheChartOnceTheWarningIsAnsweredYes()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        Dim slide As PowerPoint.Slide = QuestionSlide(session)
        ' Yes answers every dialog. Single fails unless exactly one dialog, the warning, was
        ' shown.
        Dim shown = TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnRebuildChart"), Function(dialog) DialogResult.Yes)
        Assert.StartsWith("WARNING!", shown.Single())
        ' A shape named TB_Datalabel on the slide is taken as the sign that the chart was redrawn.
        Assert.Contains("TB_Datalabel", slide.Shapes.Cast(Of PowerPoint.Shape)().Select(Function(s) s.Name))
        session.Quit()
    End Sub

    <Fact>
    Public Sub ClearResponsesOfTheCurrentSlideMakesItUnpolled()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        Dim slide As PowerPoint.Slide = QuestionSlide(session)
        ' The slide is tagged as polled first, so the clear has a state to undo; the test then
        ' checks the tag became "No".
        slide.Tags.Add("IsPolled", "Yes")
        ' Clear Current Slide is the box's Retry button; then Yes to the confirmation.
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnClearResponce"),
            Function(dialog) If(TypeOf dialog Is UI.CustomMessageBoxForClearResponse, DialogResult.Retry, DialogResult.Yes))
        Assert.Equal("No", slide.Tags("IsPolled"))
        session.Quit()
    End Sub

    <Fact>
    Public Sub ResetArsDataSavesThePresentationUnderTheNameChosenInTheSaveDialog()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        QuestionSlide(session)
        Dim saved As String = IO.Path.Combine(IO.Path.GetTempPath(), "w11-reset-" & Guid.NewGuid().ToString("N") & ".pptx")
        Dim messages As New List(Of String)
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnResetARSData"),
            Function(dialog)
                ' Each dialog's message text is recorded, Nothing for a dialog that is not a
                ' message box. The last one recorded must be the repair notice.
                messages.Add(MessageText(dialog))
                ' When ChooseInCommonDialog returns no value, the dialog is answered Yes.
                Return SettingsTests.ChooseInCommonDialog(dialog, Nothing, saved).GetValueOrDefault(DialogResult.Yes)
            End Function)
        ' The active presentation's full name must now be the path typed into the save dialog, and
        ' the file must exist there.
        Assert.Equal(saved, session.Application.ActivePresentation.FullName)
        Assert.True(IO.File.Exists(saved))
        Assert.Contains("removed some unrepairable data", messages.Last())
        session.Quit()
    End Sub

End Class
