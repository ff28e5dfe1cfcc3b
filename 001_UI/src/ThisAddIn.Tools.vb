' Handles the Tools and Help menu commands, several of which first check that a presentation is
' open and do nothing otherwise. The base manager is kept in Common_Functions.baseManagerObj and
' reused between clicks. Paste special turns clipboard text into question slides through
' InsertHorizontalSlide. The participant-list command chains modal dialogs that talk to it only
' through shared step flags. Handlers with a Try block log their errors and do not rethrow them,
' so a failure ends quietly at the button. The Ribbon import supplies the RibbonTab type taken by
' NewSettingBtn.
Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' The Tools and Help menu calls of the ribbon (Main): base manager, settings, paste special,
''' participant lists, user manual and email logs.
''' </summary>
Partial Public Class ThisAddIn

#Region "Tools Menu Handlers"
    ''' <summary>
    ''' Shows the base manager made at startup, or a new one when it was never made or is disposed.
    ''' </summary>
    Public Sub BaseSettingBtn()
        Try
            Log.WriteMessage(" Connect.BaseSettingBtn - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' A form shown with ShowDialog is hidden, not disposed, when it closes, so the same
            ' instance and its grid contents come back on the next click.
            If Common_Functions.baseManagerObj Is Nothing OrElse Common_Functions.baseManagerObj.IsDisposed Then
                Common_Functions.baseManagerObj = New BaseManager
                ' Grids are filled only for a new instance; a reused manager keeps the rows it
                ' already has.
                Common_Functions.baseManagerObj.IntialiseDataGrids()
            End If
            Common_Functions.baseManagerObj.ShowDialog(OwnerForBaseSettings)
        Catch ex As Exception
            Log.WriteMessage(" Connect.BaseSettingBtn - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.BaseSettingBtn - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Shows the settings dialog of the active presentation, as a double click on a chart does.
    ''' </summary>
    Public Sub NewSettingBtn(ByVal tabObj As RibbonTab)
        Dim settings As NewSettingsDialog = Nothing
        Try
            Log.WriteMessage(" Connect.NewSettingBtn - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                ' The dialog is bound to the PresentationID document property; if that property is
                ' absent, the exception is logged and no dialog appears.
                settings = New NewSettingsDialog(Me.PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value)
                settings.ShowDialog()
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.NewSettingBtn - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' The release runs in Finally, so it also happens after a failure inside the dialog.
            Common_Functions.ReleaseObject(settings)
        End Try
        Log.WriteMessage(" Connect.NewSettingBtn - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' The settings button of the older ribbon; btnNewSettings took its place.
    ''' </summary>
    Public Sub SettingsBtn()
        ' Passes Nothing for the tab, which NewSettingBtn does not read.
        NewSettingBtn(Nothing)
    End Sub

    ''' <summary>
    ''' Pastes the copied text as question slides: blocks parted by a
    ''' blank line, each a question line followed by its answer lines.
    ''' </summary>
    Public Sub PasteSpecialBtn()
        Try
            Log.WriteMessage(" Connect.PasteSpecialBtn - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                Dim blocks As New List(Of List(Of String))
                Dim block As List(Of String) = Nothing
                ' CRLF is replaced before lone CR, so each line break counts once. For example,
                ' "Q\r\nA\rB" gives the three lines Q, A and B, and no empty line appears that
                ' would wrongly split a block.
                For Each line As String In Clipboard.GetText().Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ControlChars.Lf)
                    If line.Trim() = String.Empty Then
                        ' A blank or whitespace-only line closes the current block. Several blank
                        ' lines in a row leave block as Nothing, so no empty blocks are made.
                        block = Nothing
                    Else
                        If block Is Nothing Then
                            block = New List(Of String)
                            blocks.Add(block)
                        End If
                        ' Lines are stored trimmed, so indentation in the copied text is dropped.
                        block.Add(line.Trim())
                    End If
                Next
                ' A block needs a question and at least one answer. For example, "Q1/A/B, blank,
                ' Q2, blank, Q3/C" keeps [Q1,A,B] and [Q3,C] and drops Q2.
                blocks.RemoveAll(Function(b) b.Count < 2)
                ' After this message the loop below has nothing to insert.
                If blocks.Count = 0 Then
                    MessageBox.Show("The clipboard holds no question with answers to paste.", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                For Each b As List(Of String) In blocks
                    ' Slides are inserted in clipboard order, with the answers joined by vbCr as
                    ' separate paragraphs. For example, [Q1,A,B] becomes question "Q1" and answers
                    ' "A" and "B".
                    InsertHorizontalSlide(b(0), String.Join(vbCr, b.GetRange(1, b.Count - 1)))
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.PasteSpecialBtn - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.PasteSpecialBtn - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Runs the participant-list dialogs. Each dialog sets the flag of the step chosen in it and
    ''' disposes itself; the loop shows the dialog of that step, and ends when a dialog closes
    ''' without naming one.
    ''' </summary>
    Public Sub ManageParticipantListBtn()
        Try
            Log.WriteMessage(" Connect.ManageParticipantListBtn - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If PowerPointWrapper.IsPresentationExist() Then
                ' The chain always opens on the manage dialog.
                ManageParticipantListBoolean = True
                Do
                    If ManageParticipantListBoolean Then
                        ' Each flag is cleared before its dialog opens, so the dialog is shown
                        ' again only if something sets the flag anew. The flags are tested in this
                        ' fixed order, so when several are set, the earliest one wins this pass
                        ' and the rest wait for later passes.
                        ManageParticipantListBoolean = False
                        ManageParticipantListDialog.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
                    ElseIf NewParticipantListBoolean Then
                        NewParticipantListBoolean = False
                        AddParticipantDialog.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
                        ' Only the add and view/edit steps return to the manage dialog by
                        ' themselves. The other steps continue with whatever flag their dialog
                        ' sets.
                        ManageParticipantListBoolean = True
                    ElseIf ViewEditParticipantBoolean Then
                        ViewEditParticipantBoolean = False
                        ViewEditParticipantDialog.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
                        ManageParticipantListBoolean = True
                    ElseIf ParticipantListSourceBoolean Then
                        ParticipantListSourceBoolean = False
                        ParticipantListSourceDialog.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
                    ElseIf ImportParticipantListFromCSVBoolean Then
                        ImportParticipantListFromCSVBoolean = False
                        ImportParticipantListFromCSVFileDialog.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
                    ElseIf ParticipantListMappingBoolean Then
                        ParticipantListMappingBoolean = False
                        ParticipantListFieldsMappingDialog.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
                    ElseIf ViewParticipantsFromCSVBoolean Then
                        ViewParticipantsFromCSVBoolean = False
                        ViewParticipantsFromCSVDialog.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
                    ElseIf ImportParticipantListFromPresentationBoolean Then
                        ImportParticipantListFromPresentationBoolean = False
                        ImportParticipantListFromPresentationDialog.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
                    ElseIf ViewExistingParticipantsBoolean Then
                        ViewExistingParticipantsBoolean = False
                        ViewExistingParticipantsDialog.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
                    Else
                        Exit Do
                    End If
                Loop
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.ManageParticipantListBtn - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.ManageParticipantListBtn - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Help Menu Handlers"
    ''' <summary>
    ''' The user manual is the online help page.
    ''' </summary>
    Public Sub SearchUserGuideHelp()
        ' No Try block surrounds this call, so any error from GFOnlineHelp reaches the caller.
        GFOnlineHelp()
    End Sub

    Public Sub EmailLogsManually()
        ' The dialog is made outside the Try, so a constructor failure is not logged here. The
        ' Finally block releases the dialog once it closes.
        Dim emailLogsObject As New EmailLogs
        Try
            Log.WriteMessage(" Connect.EmailLogsManually - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            emailLogsObject.ShowDialog()
        Catch ex As Exception
            Log.WriteMessage(" Connect.EmailLogsManually - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Common_Functions.ReleaseObject(emailLogsObject)
        End Try
        Log.WriteMessage(" Connect.EmailLogsManually - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

End Class
