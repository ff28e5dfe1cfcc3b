' The Settings dialog is opened from the ribbon in a session whose config folder is new. Values
' are edited the way the dialog expects: clicking a value label brings up the shared editor
' (textBoxConrol or cmbControl), which is filled before Save. Settings2.mer is then read back
' through PublicFunctions.EncryptDecryptString. Nested dialogs (colour, file, chart colour) reach
' the same WithDialogs callback and are told apart by type or Name. Clicks that open further
' dialogs are posted with BeginInvoke so the callback can return None first, and
' ChooseInCommonDialog answers the colour and file dialogs.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>The Settings dialog (ribbon btnNewSettings): computer defaults saved to Settings2.mer and read back.</summary>
Public Class SettingsTests

    ''' <summary>Clicks the dialog's value label of that key, as the user clicks it.</summary>
    Friend Shared Sub ClickLabel(ByVal dialog As Form, ByVal key As String)
        ' OnClick is protected on Control, so it is invoked by reflection to raise Click as a real
        ' click does. The search is recursive, and (0) throws if no control is named "lbl" plus
        ' the key.
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog.Controls.Find("lbl" & key, True)(0), {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Takes the first match of a recursive search. It throws on indexing if nothing has that name,
    ''' and on the cast if the match is of another type.
    ''' </summary>
    Friend Shared Function Find(Of T As Control)(ByVal dialog As Form, ByVal name As String) As T
        Return CType(dialog.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>A session whose AppData (XDG_CONFIG_HOME) is a new folder; returns the settings file it writes.</summary>
    Friend Shared Function StartWithOwnAppData(ByRef session As Host.HostSession) As String
        ' A new folder per call, so no settings file from an earlier run exists; the out-of-range
        ' test relies on that.
        Dim appData As String = Path.Combine(Path.GetTempPath(), "w11-" & Guid.NewGuid().ToString("N"))
        ' Set before Start so the new session reads it. It stays set for the whole test process
        ' until the next call replaces it.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", appData)
        session = Host.HostSession.Start()
        ' Only the path is built here; the file exists once the dialog saves.
        Return Path.Combine(appData, "EZ-VOTE", "Settings", "Settings2.mer")
    End Function

    <Fact>
    Public Sub SavedDefaultsAreWrittenWithTheKeyShownOnReopenAndRestoreBringsTheDefaultsBack()
        Dim session As Host.HostSession = Nothing
        Dim settingsFile As String = StartWithOwnAppData(session)
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnNewSettings"),
            Function(dialog)
                ' Every edit follows btnComputerDefault, and the values saved that way are the
                ' ones checked in Settings2.mer.
                Find(Of Button)(dialog, "btnComputerDefault").PerformClick()
                ClickLabel(dialog, "CountdownSeconds")
                ' After ClickLabel the shared text box edits the value of the label that was
                ' clicked, so each label click comes before its text.
                Find(Of TextBox)(dialog, "textBoxConrol").Text = "25"
                ClickLabel(dialog, "AnswerNowText")
                Find(Of TextBox)(dialog, "textBoxConrol").Text = "Vote now"
                ClickLabel(dialog, "ChartType")
                Find(Of ComboBox)(dialog, "cmbControl").SelectedItem = "Vertical"
                Find(Of Button)(dialog, "btnSave").PerformClick()
                Return DialogResult.OK
            End Function)

        ' Reading the file through EncryptDecryptString gives the saved settings as XML text.
        Dim xml As String = New UI.PublicFunctions().EncryptDecryptString(File.ReadAllText(settingsFile), "ENCRYPTION_KEY_PLACEHOLDER")
        Assert.Contains("<CountdownSeconds>25</CountdownSeconds>", xml)
        Assert.Contains("<AnswerNowText>Vote now</AnswerNowText>", xml)
        Assert.Contains("<ChartType>Vertical</ChartType>", xml)

        Dim shown As New List(Of String)
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnNewSettings"),
            Function(dialog)
                ' Any other dialog raised while the settings dialog opens is answered No.
                If Not TypeOf dialog Is UI.NewSettingsDialog Then Return DialogResult.No
                Find(Of Button)(dialog, "btnComputerDefault").PerformClick()
                ' The labels show the saved values, "25|Vertical", before Restore.
                shown.Add(Find(Of Label)(dialog, "lblCountdownSeconds").Text & "|" & Find(Of Label)(dialog, "lblChartType").Text)
                ' Restore puts the defaults back on the labels ("10|Horizontal"), and the
                ' following Save writes 10 to the file.
                Find(Of Button)(dialog, "btnRestore").PerformClick()
                shown.Add(Find(Of Label)(dialog, "lblCountdownSeconds").Text & "|" & Find(Of Label)(dialog, "lblChartType").Text)
                Find(Of Button)(dialog, "btnSave").PerformClick()
                Return DialogResult.OK
            End Function)
        Assert.Equal({"25|Vertical", "10|Horizontal"}, shown)
        Assert.Contains("<CountdownSeconds>10</CountdownSeconds>", New UI.PublicFunctions().EncryptDecryptString(File.ReadAllText(settingsFile), "ENCRYPTION_KEY_PLACEHOLDER"))
        session.Quit()
    End Sub

    <Fact>
    Public Sub ANumberOutOfRangeIsRefusedAndNotSaved()
        Dim session As Host.HostSession = Nothing
        Dim settingsFile As String = StartWithOwnAppData(session)
        Dim stillOpen As Boolean
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnNewSettings"),
            Function(dialog)
                If Not TypeOf dialog Is UI.NewSettingsDialog Then Return DialogResult.No
                Find(Of Button)(dialog, "btnComputerDefault").PerformClick()
                ClickLabel(dialog, "CountdownSeconds")
                ' 1001 is outside the accepted range for the countdown.
                Find(Of TextBox)(dialog, "textBoxConrol").Text = "1001"
                Find(Of Button)(dialog, "btnSave").PerformClick()
                ' Read before the callback returns: the dialog and its editor still showing means
                ' Save refused the value and did not close.
                stillOpen = dialog.Visible AndAlso Find(Of TextBox)(dialog, "textBoxConrol").Visible
                ' An in-range value is put back before Cancel closes the dialog.
                Find(Of TextBox)(dialog, "textBoxConrol").Text = "10"
                Return DialogResult.Cancel
            End Function)
        Assert.True(stillOpen)
        ' Nothing was saved, so the new config folder still has no settings file.
        Assert.False(File.Exists(settingsFile))
        session.Quit()
    End Sub

    ''' <summary>
    ''' The colour or file dialog (a CommonDialog's form) the add-in opened: the colour or the file name is chosen
    ''' in it, as the user picks one, and it closes with OK (Open or Save). Nothing for another dialog.
    ''' </summary>
    Friend Shared Function ChooseInCommonDialog(ByVal form As Form, ByVal colour As Drawing.Color, ByVal fileName As String) As DialogResult?
        ' A form that holds a non-public instance field of a CommonDialog type is treated as that
        ' dialog's form. Any other form returns Nothing, and the caller chooses the result through
        ' GetValueOrDefault.
        Dim owner = form.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).FirstOrDefault(Function(f) GetType(CommonDialog).IsAssignableFrom(f.FieldType))
        If owner Is Nothing Then Return Nothing
        Dim dialog As Object = owner.GetValue(form)
        ' A colour dialog only needs its Color set; returning OK closes it with that colour
        ' chosen.
        If TypeOf dialog Is ColorDialog Then
            CType(dialog, ColorDialog).Color = colour
            Return DialogResult.OK
        End If
        ' A file dialog (Mono's): the name typed in its name box, then its Open or Save button, again until the
        ' dialog, still filling itself in when first shown, takes it and closes.
        Dim nameBox As Control = CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dialog), Control)
        ' A Windows Forms timer ticks on the UI thread every 300 ms. It retypes the name and
        ' clicks the accept button until the form is closed or disposed, then disposes itself.
        ' Returning None keeps the form open meanwhile.
        Dim press As New Timer With {.Interval = 300}
        AddHandler press.Tick, Sub()
                                   If form.IsDisposed OrElse Not form.Visible Then
                                       press.Dispose()
                                   Else
                                       nameBox.Text = fileName
                                       CType(form.AcceptButton, Button).PerformClick()
                                   End If
                               End Sub
        press.Start()
        Return DialogResult.None
    End Function

    <Fact>
    Public Sub AColourAndASoundFileChosenInTheirDialogsAreSavedAndShownOnReopen()
        Dim session As Host.HostSession = Nothing
        StartWithOwnAppData(session)
        ' An empty file is enough, since only its name is chosen and shown.
        Dim sound As String = Path.Combine(Path.GetTempPath(), "w11-beep.wav")
        File.WriteAllBytes(sound, {})
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnNewSettings"),
            Function(dialog)
                ' A dialog that is not the settings dialog goes to ChooseInCommonDialog; if that
                ' returns Nothing, the dialog is cancelled.
                If Not TypeOf dialog Is UI.NewSettingsDialog Then Return ChooseInCommonDialog(dialog, Drawing.Color.FromArgb(10, 20, 30), sound).GetValueOrDefault(DialogResult.Cancel)
                ' Both label clicks open nested dialogs. Posting them lets this callback return
                ' None first, so each nested dialog comes back through the same callback.
                dialog.BeginInvoke(Sub()
                                       Find(Of Button)(dialog, "btnComputerDefault").PerformClick()
                                       ClickLabel(dialog, "GridColor")
                                       ClickLabel(dialog, "CountdownSound")
                                       Find(Of Button)(dialog, "btnSave").PerformClick()
                                   End Sub)
                Return DialogResult.None
            End Function)
        Dim shown As String = Nothing
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnNewSettings"),
            Function(dialog)
                Find(Of Button)(dialog, "btnComputerDefault").PerformClick()
                ' The colour shows as "R,G,B" and the sound as the file name alone, without its
                ' folder.
                shown = Find(Of Label)(dialog, "lblGridColor").Text & "|" & Find(Of Label)(dialog, "lblCountdownSound").Text
                ' Cancel, because this open only reads the labels.
                Return DialogResult.Cancel
            End Function)
        Assert.Equal("10,20,30|w11-beep.wav", shown)
        session.Quit()
    End Sub

    <Fact>
    Public Sub UserDefinedChartColoursArePickedInTheChartColourDialogAndSaved()
        Dim session As Host.HostSession = Nothing
        Dim settingsFile As String = StartWithOwnAppData(session)
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnNewSettings"),
            Function(dialog)
                If TypeOf dialog Is UI.NewSettingsDialog Then
                    dialog.BeginInvoke(Sub()
                                           Find(Of Button)(dialog, "btnComputerDefault").PerformClick()
                                           ClickLabel(dialog, "ChartColor")
                                           ' Choosing "User Defined" opens the dialog named
                                           ' ChartColorDialog, handled in the next branch.
                                           Find(Of ComboBox)(dialog, "cmbControl").SelectedItem = "User Defined"
                                           Find(Of Button)(dialog, "btnSave").PerformClick()
                                       End Sub)
                ElseIf dialog.Name = "ChartColorDialog" Then
                    ' The first swatch opens a colour dialog; then Save.
                    dialog.BeginInvoke(Sub()
                                           ' Clicking the first swatch opens a colour dialog,
                                           ' answered in the last branch before SaveButton runs.
                                           GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Find(Of PictureBox)(dialog, "ChartColorPictureBox1"), {EventArgs.Empty})
                                           Find(Of Button)(dialog, "SaveButton").PerformClick()
                                       End Sub)
                Else
                    ' No file name is needed here; a dialog that is not a common dialog is closed
                    ' with OK.
                    Return ChooseInCommonDialog(dialog, Drawing.Color.FromArgb(10, 20, 30), Nothing).GetValueOrDefault(DialogResult.OK)
                End If
                Return DialogResult.None
            End Function)
        Dim xml As String = New UI.PublicFunctions().EncryptDecryptString(File.ReadAllText(settingsFile), "ENCRYPTION_KEY_PLACEHOLDER")
        Assert.Contains("<ChartColor>User Defined</ChartColor>", xml)
        ' The colour picked for the first swatch is saved as ChartColors1.
        Assert.Contains("<ChartColors1>10,20,30</ChartColors1>", xml)
        session.Quit()
    End Sub

End Class
