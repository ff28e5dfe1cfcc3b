''' <summary>
''' Shows the single participant list stored for the active PowerPoint presentation in the shared
''' GlobalDataSet, and lets the user start a new list, import, view, rename, delete or export it to
''' CSV. Load derives every table name from the presentation's "PresentationID" custom document
''' property plus a fixed suffix, so it must run before any other handler touches the data set.
''' Activated re-reads those tables each time it runs and fills the labels, tooltips, toolbar state
''' and serial-number warning. Delete removes the tables, resets presentation and slide settings,
''' marks the presentation changed and then calls Activated directly to refresh. The New, Import,
''' View, OK and Escape paths only set a flag in CommonVariableDeclaration and dispose the form,
''' leaving the follow-up work to whichever caller reads those flags.
''' </summary>
Public Class ManageParticipantListDialog

#Region " Private Data Members"

    ''' <summary>
    ''' Presentation ID read from the "PresentationID" custom document property, in Load and again
    ''' in ResetParticipantListSettings. It prefixes every data set table name this form uses, so
    ''' two open presentations keep separate tables in the one shared data set.
    ''' </summary>
    Private _presentationIDString As String
    ''' <summary>
    ''' PowerPoint application handle. Load, DeleteListToolStripButton_Click,
    ''' ResetParticipantListSettings and ChangeGridTextStyle each fetch it again from
    ''' PowerPointWrapper before use instead of relying on the value Load stored.
    ''' </summary>
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
    ''' <summary>
    ''' Name of the list summary table. Activated reads column 0 as the list name, column 1 as the
    ''' description and column 2 as the participant count. When no table of this name exists, the
    ''' form treats the presentation as having no list.
    ''' </summary>
    Private _participantInfoTableName As String

    ''' <summary>
    ''' Add references to other tables
    ''' </summary>
    ''' <remarks></remarks>
    Private _teamMembersTableName As String
    ''' <summary>
    ''' Name of the custom field table. Its rows carry FieldName and FieldValue, one row per allowed
    ''' value, and the CSV header lists those values after any team-member column whose name matches
    ''' a FieldName.
    ''' </summary>
    Private _customFieldInfoTableName As String


#End Region

    ''' <summary>
    ''' String to hold the name of Descriptors table
    ''' </summary>
    ''' <remarks></remarks>
    Dim descriptorsTableName As String = String.Empty

    ''' <summary>
    ''' Set only in Load, and only under the election license with oldElectionFunctionalityFlag off.
    ''' Under every other combination it keeps its initial value. It names the table whose
    ''' DescriptorValue and Weight rows the CSV header writes for close-ended descriptors.
    ''' </summary>
    Dim closeEndedDescriptorTableName As String = String.Empty

    ''' <summary>
    ''' Copies the thread's formatting culture into its UI culture before InitializeComponent runs,
    ''' so that localized resources the designer code reads follow the same culture the user formats
    ''' numbers and dates with.
    ''' </summary>
    Public Sub New()
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub

#Region "Event Handlers"

    ''' <summary>
    ''' Sets default Instance
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property DefInstance() As ManageParticipantListDialog
        Get
            ' A new form is built whenever none exists or the previous one was disposed. Every
            ' closing path in this class calls Dispose, so each reopening after a close gets a
            ' fresh form and a fresh Load.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ManageParticipantListDialog()
            End If
            ' Assigning to the property name sets the Get's return value, which is the usual VB
            ' form of Return.
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As ManageParticipantListDialog)
            ' Lets callers replace the shared instance. Setting Nothing makes the next Get build a
            ' new form.
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' VB6 Helper for default form instance
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared m_vb6FormDefInstance As ManageParticipantListDialog

    ''' <summary>
    ''' Handles the Load event of the ManageParticipantListDialog control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub ManageParticipantListDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Load only prepares table names and checkbox layout. The list contents are filled
            ' later by Activated, which runs once the form is shown.
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ManageParticipantListDialog_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Me.Icon = GetResourceObject("TalronoIcon")
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' If the presentation lacks the "PresentationID" property or no presentation is
            ' active, this throws into the Catch below. The table names then stay unset, and the
            ' checkbox layout steps that follow are skipped.
            _presentationIDString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString()
            ' Each name is the ID plus a fixed suffix. For example, ID "P1" gives
            ' "P1_ParticipantInfoDataTable", "P1_TeamMembersDataTable" and
            ' "P1_CustomFieldInfoDataTable".
            _participantInfoTableName = _presentationIDString & "_ParticipantInfoDataTable"
            _teamMembersTableName = _presentationIDString & "_TeamMembersDataTable"
            _customFieldInfoTableName = _presentationIDString & "_CustomFieldInfoDataTable"


            ' Four layouts are chosen here. Election license with the old flag shows the three
            ' vote checkboxes mirroring the global flags. Election license without it hides them
            ' and forces the show-election-fields flag on. Other licenses with the old flag show
            ' them disabled, and other licenses without it hide them. Every branch hides
            ' cbShowElectionFields.
            If (CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense) Then

                ' The descriptors table name is built only under the election license.
                ' CreateAndWriteCSVContents reads it only on paths that also require the election
                ' license with the old flag, and Delete removes the table when it exists.
                descriptorsTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString() + "_DescriptorsDataTable"

                If (CommonVariableDeclaration.oldElectionFunctionalityFlag = True) Then

                    ' Setting Checked raises each box's CheckedChanged handler when the value
                    ' actually changes. That handler writes the same value back to the global
                    ' flag, so the flag and box stay equal.
                    cbUseMaxVotes.Checked = CommonVariableDeclaration.useMaxVotesPerKPFlag
                    cbUseMinVotes.Checked = CommonVariableDeclaration.useMinVotesPerKPFlag
                    cbUseWeights.Checked = CommonVariableDeclaration.useWeightFlag

                    cbShowElectionFields.Visible = False

                Else

                    closeEndedDescriptorTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString() + "_CloseEndedDescriptorsDataTable"

                    cbUseMaxVotes.Visible = False
                    cbUseMinVotes.Visible = False
                    cbUseWeights.Visible = False

                    cbShowElectionFields.Visible = False
                    ' Forcing this flag on makes CreateAndWriteCSVContents take its close-ended
                    ' descriptor branch for every column in this mode, even though the user never
                    ' sees the checkbox that would control it.
                    CommonVariableDeclaration.showElectionFieldsPLFlag = True
                    ' Recentres the checkbox from the current form width, although every branch
                    ' above leaves it hidden.
                    RePositionShowElectionFieldControl()

                End If

            Else

                If (CommonVariableDeclaration.oldElectionFunctionalityFlag = True) Then

                    ' Under other licenses the old-election checkboxes stay visible but greyed, so
                    ' the user can see them yet not change the vote flags.
                    cbUseMaxVotes.Enabled = False
                    cbUseMinVotes.Enabled = False
                    cbUseWeights.Enabled = False

                    cbShowElectionFields.Visible = False

                Else

                    cbUseMaxVotes.Visible = False
                    cbUseMinVotes.Visible = False
                    cbUseWeights.Visible = False
                    cbShowElectionFields.Visible = False

                End If

            End If

        Catch ex As Exception
            ' Failures are only logged. The form still opens, with whatever layout steps ran
            ' before the exception.
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ManageParticipantListDialog_Load - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        ' Sits outside the Try, so the End entry is logged on both the normal and the exception
        ' path.
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ManageParticipantListDialog_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Positioning the show Election Fields checkbox in the center of the form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RePositionShowElectionFieldControl()

        ' Width is an Integer, and / gives a Double that is converted back to Integer on
        ' assignment with banker's rounding. For a form 401 wide and a box 120 wide: 200.5 − 60 =
        ' 140.5, which becomes 140.
        cbShowElectionFields.Left = Me.Width / 2 - (cbShowElectionFields.Width / 2)

    End Sub

    ''' <summary>
    ''' Handles the Activated event of the ManageParticipantListDialog control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub ManageParticipantListDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs each time the form is activated, and is also called directly by
        ' DeleteListToolStripButton_Click. Every call rebuilds the labels, tooltips, toolbar state
        ' and checkboxes from the data set as it stands now.
        Dim TeamMemberDataRow As DataRow = Nothing
        Dim ParticipantInfoDataRow As DataRow
        Dim i As Integer

        Dim DescriptionString As String = String.Empty
        Dim ListNameString As String = String.Empty
        ' Tooltip descriptions are broken into lines roughly every 50 characters. This is the
        ' first break position, and it advances by 50 after each insert.
        Dim InsertPosition As Integer = 50

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ManageParticipantListDialog_Activated -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Tables(name) returns Nothing when no table has that name. In that case the toolbar
            ' actions needing a list are disabled, the "no list" label is shown, and the handler
            ' returns early, skipping both the label refresh and the End log entry.
            If (IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_participantInfoTableName))) Then

                'There are no participant info and hence the participant lists.
                lbNoList.Visible() = True
                DeleteListToolStripButton.Enabled = False
                ExportListToolStripButton.Enabled = False
                RenameListToolStripButton.Enabled = False
                ViewParticipantsToolStripButton.Enabled = False
                lblWarning.Visible = False
                Exit Sub
            Else
                DeleteListToolStripButton.Enabled = True
                ExportListToolStripButton.Enabled = True
                RenameListToolStripButton.Enabled = True
                ViewParticipantsToolStripButton.Enabled = True
                lbNoList.Visible() = False

                ' The team members table is optional. Without it there are no vote flags to infer
                ' and no keypad serials to check, and the summary labels are still filled.
                If (Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName))) Then
                    ' Under the old election rules, any row with a non-empty Min Votes, Max Votes
                    ' or Weight value turns that global flag on and ticks its box. Flags are only
                    ' ever turned on here, never off.
                    If (CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense) Then
                        For Each TeamMemberDataRow In CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).Rows
                            ' A missing column, or a value that cannot convert to String, raises
                            ' an exception that is swallowed here. The rest of that row's checks
                            ' are skipped, and the loop moves on to the next row.
                            Try
                                If (CommonVariableDeclaration.oldElectionFunctionalityFlag = True) Then

                                    If (String.IsNullOrEmpty(TeamMemberDataRow("Min Votes Per Keypad"))) = False Then
                                        CommonVariableDeclaration.useMinVotesPerKPFlag = True
                                        cbUseMinVotes.Checked = CommonVariableDeclaration.useMinVotesPerKPFlag
                                    End If

                                    If (String.IsNullOrEmpty(TeamMemberDataRow("Max Votes Per Keypad"))) = False Then
                                        CommonVariableDeclaration.useMaxVotesPerKPFlag = True
                                        cbUseMaxVotes.Checked = CommonVariableDeclaration.useMaxVotesPerKPFlag
                                    End If

                                    If (String.IsNullOrEmpty(TeamMemberDataRow("Weight"))) = False Then
                                        CommonVariableDeclaration.useWeightFlag = True
                                        cbUseWeights.Checked = CommonVariableDeclaration.useWeightFlag
                                    End If

                                End If

                            Catch ex As Exception

                            End Try
                        Next
                    End If
                    ' Shows lblWarning when any row's KeypadSerialNumber is empty or null, or has
                    ' a character outside the hex digits and the backspace character. For example,
                    ' "1A2F" passes and "12G4" triggers the warning. This loop never hides the
                    ' label again; only Load's initial state and Delete do that.
                    For Each TeamMemberDataRow In CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).Rows
                        ' Equals("") comes first. For a null cell, DBNull.Equals("") is False, so
                        ' the second test is what catches DBNull before the conversion to String
                        ' below.
                        If TeamMemberDataRow("KeypadSerialNumber").Equals("") OrElse TeamMemberDataRow("KeypadSerialNumber") Is DBNull.Value Then 'If any keypad serial number is empty then show the lblWarning
                            lblWarning.Visible = True
                            ' An empty serial ends the scan of all rows, since the warning is
                            ' already shown.
                            Exit For
                        Else
                            Dim serialNum As String = TeamMemberDataRow("KeypadSerialNumber")
                            For i = 0 To serialNum.Length() - 1
                                ' InStr returns the 1-based position of the character in the
                                ' allowed set, or 0 when it is absent. So any value above zero
                                ' means the character is allowed.
                                If (InStr("0123456789ABCDEFabcdef" & Chr(8), serialNum(i)) > 0) Then
                                    'All Allowed Characters
                                Else
                                    lblWarning.Visible = True
                                    ' Leaves only the character loop. The outer loop keeps
                                    ' checking the remaining rows, although the warning is already
                                    ' on.
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End If

                ' Each row overwrites the same labels and strings, so only the last row's name,
                ' description and count remain on screen and in the tooltips.
                For Each ParticipantInfoDataRow In CommonVariableDeclaration.GlobalDataSet.Tables(_participantInfoTableName).Rows

                    ' CType to String raises on a null list name and sends the whole refresh to
                    ' the outer Catch. The other columns use ToString, which turns null into an
                    ' empty string.
                    LblListName.Text = CType(ParticipantInfoDataRow(0), String)
                    ListNameString = ParticipantInfoDataRow(0).ToString()
                    LblDescription.Text = ParticipantInfoDataRow(1).ToString()
                    DescriptionString = ParticipantInfoDataRow(1).ToString()
                    LblNumberofParticipants.Text = ParticipantInfoDataRow(2).ToString()
                Next
                Try
                    ' Integer division gives the number of line breaks. For a 120-character
                    ' description, 120 \ 50 = 2: one break goes in at 50, then one at 100 in the
                    ' lengthened text. Because the first vbCrLf shifted the text by two
                    ' characters, the second break lands 48 original characters after the first.
                    Dim charstoadd As Integer = DescriptionString.Length \ 50
                    For i = 1 To charstoadd
                        DescriptionString = DescriptionString.Insert(InsertPosition, vbCrLf)
                        InsertPosition = InsertPosition + 50
                    Next
                Catch

                End Try

                ' The tooltips carry the full wrapped description and list name.
                Me.ListNameToolTip.SetToolTip(Me.LblDescription, DescriptionString)
                Me.ListNameToolTip.SetToolTip(Me.LblListName, ListNameString)

                ' Shows the list labels and their captions. Delete hides them again after removing
                ' the list.
                LblListName.Visible = True
                LblDescription.Visible = True
                LblNumberofParticipants.Visible = True
                Label1.Visible = True
                Label2.Visible = True
                Label3.Visible = True
            End If

        Catch ex As Exception
            ' Any failure in the refresh is only logged, so the form can stay partly refreshed.
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ManageParticipantListDialog_Activated - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ManageParticipantListDialog_Activated -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Handles the FormClosed event of the ManageParticipantListDialog control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.FormClosedEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub ManageParticipantListDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Disposing on close means DefInstance sees IsDisposed on its next call and builds a new
        ' form, instead of reusing this one.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ManageParticipantListDialog_FormClosed -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            Me.Dispose()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ManageParticipantListDialog_FormClosed - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ManageParticipantListDialog_FormClosed -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnOK control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.btnOK_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Clears the flag the caller reads to decide whether this dialog should keep being
            ' shown. Dispose then closes and releases the form.
            CommonVariableDeclaration.ManageParticipantListBoolean = False
            Me.Dispose()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.btnOK_Click - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.btnOK_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Raises the <see cref="E:System.Windows.Forms.Control.KeyDown" /> event.
    ''' </summary>
    ''' <param name="e">A <see cref="T:System.Windows.Forms.KeyEventArgs" /> that contains the event data.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.OnKeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The base call runs first, so other KeyDown subscribers still see every key before
            ' Escape closes the form.
            MyBase.OnKeyDown(e)
            ' Escape follows the same path as OK: it clears the same flag and then disposes.
            If e.KeyCode = Keys.Escape Then
                CommonVariableDeclaration.ManageParticipantListBoolean = False
                Me.Dispose()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.OnKeyDown - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.OnKeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Handles the Click event of the NewListToolStripButton control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub NewListToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewListToolStripButton.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.NewListToolStripButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The overwrite prompt appears only when a list table exists and has at least one row.
            ' A missing or empty table goes straight to setting the flag.
            If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_participantInfoTableName)) Then
                If Not CommonVariableDeclaration.GlobalDataSet.Tables(_participantInfoTableName).Rows.Count.Equals(0) Then
                    ' Yes removes the list, team member and custom field tables before handing
                    ' control back. Unlike Delete, it leaves the descriptor tables and the
                    ' presentation and slide settings untouched.
                    If (System.Windows.Forms.MessageBox.Show(My.Resources.ListOverwriteMessage, GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then

                        If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_participantInfoTableName)) Then
                            CommonVariableDeclaration.GlobalDataSet.Tables.Remove(_participantInfoTableName)
                        End If
                        If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName)) Then
                            CommonVariableDeclaration.GlobalDataSet.Tables.Remove(_teamMembersTableName)
                        End If
                        If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName)) Then
                            CommonVariableDeclaration.GlobalDataSet.Tables.Remove(_customFieldInfoTableName)
                        End If

                    Else
                        ' Answering No returns with the data unchanged and this dialog still open.
                        Exit Sub
                    End If
                End If
            End If

            ' The new list itself is built by whichever caller reads NewParticipantListBoolean
            ' after this form is disposed.
            CommonVariableDeclaration.NewParticipantListBoolean = True
            Me.Dispose()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.NewListToolStripButton_Click - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.NewListToolStripButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Handles the Click event of the ImportListToolStripButton control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub ImportListToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportListToolStripButton.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ImportListToolStripButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Uses the same overwrite prompt as New, but removes no tables here. Replacing the
            ' list is left to whoever reads ParticipantListSourceBoolean.
            If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_participantInfoTableName)) Then
                If Not CommonVariableDeclaration.GlobalDataSet.Tables(_participantInfoTableName).Rows.Count.Equals(0) Then
                    ' Yes sets the import flag and disposes, as the no-list path below also does.
                    ' No returns with the dialog open.
                    If (System.Windows.Forms.MessageBox.Show(My.Resources.ListOverwriteMessage, GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then

                        CommonVariableDeclaration.ParticipantListSourceBoolean = True
                        Me.Dispose()
                    Else
                        Exit Sub
                    End If
                End If
            End If

            CommonVariableDeclaration.ParticipantListSourceBoolean = True
            Me.Dispose()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ImportListToolStripButton_Click - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ImportListToolStripButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Handles the Click event of the VeiwParticipantsToolStripButton control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub VeiwParticipantsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewParticipantsToolStripButton.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.VeiwParticipantsToolStripButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Viewing and editing happen in another form, which the caller opens when it finds
            ' this flag set.
            CommonVariableDeclaration.ViewEditParticipantBoolean = True
            Me.Dispose()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.VeiwParticipantsToolStripButton_Click - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.VeiwParticipantsToolStripButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Handles the Click event of the RenameListToolStripButton control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub RenameListToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameListToolStripButton.Click

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.RenameListToolStripButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Opens the rename dialog modally, owned by the shared owner form. This dialog stays
            ' open, and control returns here once the rename dialog closes.
            RenameParticipantListDialog.DefInstance.ShowDialog(CommonVariableDeclaration.OwnerForParticipantListDialogs)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.RenameListToolStripButton_Click - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.RenameListToolStripButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Handles the Click event of the DeleteListToolStripButton control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub DeleteListToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteListToolStripButton.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.DeleteListToolStripButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' After confirmation, removes up to five tables: the list summary, team members and
            ' custom fields, plus the descriptor tables whose names Load set. Each is removed only
            ' when a table of that name exists, so a missing table is skipped without error.
            If (System.Windows.Forms.MessageBox.Show(My.Resources.DeleteListMessage, GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then

                If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_participantInfoTableName)) Then
                    CommonVariableDeclaration.GlobalDataSet.Tables.Remove(_participantInfoTableName)
                End If
                If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName)) Then
                    CommonVariableDeclaration.GlobalDataSet.Tables.Remove(_teamMembersTableName)
                End If
                If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName)) Then
                    CommonVariableDeclaration.GlobalDataSet.Tables.Remove(_customFieldInfoTableName)
                End If

                'Delete descriptor table as well when a participant list will be deleted.
                If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(descriptorsTableName)) Then
                    CommonVariableDeclaration.GlobalDataSet.Tables.Remove(descriptorsTableName)
                End If

                ' Delete CloseEnded Data Table

                If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(closeEndedDescriptorTableName)) Then
                    CommonVariableDeclaration.GlobalDataSet.Tables.Remove(closeEndedDescriptorTableName)
                End If
                ' Hides the warning and the list labels so nothing stale stays on screen before
                ' Activated runs again below.
                lblWarning.Visible = False
                LblListName.Visible = False
                LblDescription.Visible = False
                LblNumberofParticipants.Visible = False
                Label1.Visible = False
                Label2.Visible = False
                Label3.Visible = False

                ' Must follow the table removal. It resets the presentation and slide settings
                ' that pointed at the list, and clears response grids on every slide.
                ResetParticipantListSettings()

                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                ' Marks the presentation as changed, so PowerPoint treats the deletion as an
                ' unsaved change.
                _powerpointApplicationObject.ActivePresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse

                ' Calls the Activated handler directly, with the delete button as sender. Since
                ' the list table is now gone, it takes the early path that disables the toolbar
                ' and shows the "no list" label.
                ManageParticipantListDialog_Activated(DeleteListToolStripButton, e)


            End If


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.DeleteListToolStripButton_Click - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.DeleteListToolStripButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Handles the Click event of the ExportListToolStripButton control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub ExportListToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportListToolStripButton.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ExportListToolStripButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            Dim ExportPathString As String

            ' CreateDirectory does nothing when the folder already exists, so every export can
            ' call it.
            ExportPathString = IO.Path.Combine(TALRONO_MYDOCUMENT, "ExportedParticipantLists")
            IO.Directory.CreateDirectory(ExportPathString)

            ' The suggested file name is the list name from the first summary row. A missing table
            ' or an empty one raises here, and the exception is caught and logged below.
            ExportListSaveFileDialog.FileName = CType(CommonVariableDeclaration.GlobalDataSet.Tables(_participantInfoTableName).Rows(0)(0), String)
            ExportListSaveFileDialog.InitialDirectory = ExportPathString
            ' Limits the dialog to .csv files. The chosen name is written exactly as returned by
            ' the dialog.
            ExportListSaveFileDialog.Filter = "Comma Delimited (*.csv) | *.csv"

            ' The file is written only when the user confirms. Cancel leaves no file and changes
            ' nothing.
            If (ExportListSaveFileDialog.ShowDialog() = DialogResult.OK) Then
                ExportPathString = ExportListSaveFileDialog.FileName
                CreateAndWriteCSVContents(ExportPathString)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ExportListToolStripButton_Click - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ExportListToolStripButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Creates and writes CSV contents.
    ''' </summary>
    ''' <param name="ExportListPathString">The string containing file path for export participant list.</param>
    ''' <remarks></remarks>
    Private Sub CreateAndWriteCSVContents(ByVal ExportListPathString As String)
        ' Writes the list as text. The first line is "Description=" plus the label text, then an
        ' optional flag line for the new election mode, then one header entry per team member
        ' column except RowId, then one line per member. For example, a custom field "Dept" with
        ' values HR and IT gives the header entry "Dept::HR:IT,", and a plain column "Name" gives
        ' "Name,".
        Dim ExportListStreamWriter As IO.StreamWriter = Nothing
        Dim CustomFieldDataRow As DataRow

        Dim ColumnDataColumn As DataColumn

        Dim TeamMemberDataRow As DataRow

        ''' <summary>
        ''' String which holds the content for header line to be written in CSV file.
        ''' </summary>
        ''' <remarks></remarks>
        Dim DataString As String = String.Empty

        ''' <summary>
        ''' String which holds the content for a record line to be written in CSV file.
        ''' </summary>
        ''' <remarks></remarks>
        Dim RecordString As String = String.Empty


        Try

            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.CreateAndWriteCSVContents -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' CreateText replaces any existing file at this path.
            ExportListStreamWriter = IO.File.CreateText(ExportListPathString)

            ' Takes the description from the label Activated filled, not from the table, so it
            ' matches what the dialog shows.
            ExportListStreamWriter.WriteLine("Description=" & LblDescription.Text)

            ' Write ShowElectionFields Flag [Weight & MaxVotesPerDescriptor]
            If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                If (CommonVariableDeclaration.oldElectionFunctionalityFlag = False) Then

                    ' Only the new election mode writes this extra line, placed before the header
                    ' line.
                    ElectionSlideManager.WriteShowElectionFieldFlag(ExportListStreamWriter)

                End If

            End If

            ' The custom field table is looked up for each column. Without that table, every
            ' column except RowId becomes a plain "Name," header entry.
            For Each ColumnDataColumn In CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).Columns
                If Not (IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName))) Then

                    Dim i As Integer = 0
                    Dim FilterExpression As String = String.Empty

                    ' Doubling single quotes keeps the Select expression valid. For example, the
                    ' column O'Neil becomes FieldName='O''Neil'.
                    FilterExpression = String.Format("FieldName='{0}'", Replace(ColumnDataColumn.ColumnName, "'", "''"))
                    Dim SingleColumnRowsCollection() As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName).Select(FilterExpression)
                    Dim length As Integer = SingleColumnRowsCollection.Length
                    ' Any matching custom field row makes this column a custom field. Its header
                    ' entry ends with "::" followed by the allowed values.
                    If Not length.Equals(0) Then
                        If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then

                            If (CommonVariableDeclaration.oldElectionFunctionalityFlag = True) Then

                                Dim drDescriptors() As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(descriptorsTableName).Select(String.Format("DescriptorName='{0}'", Replace(ColumnDataColumn.ColumnName, "'", "''")))

                                If (drDescriptors.Length > 0) Then
                                    ' The old election rules append the first matching
                                    ' descriptor's MaxVotesPerDescriptor. For example, "Region"
                                    ' with 3 becomes "Region|3::" before the values.
                                    DataString = DataString & ColumnDataColumn.ColumnName & "|" & drDescriptors(0)("MaxVotesPerDescriptor") & "::"

                                Else
                                    DataString += ColumnDataColumn.ColumnName + "::"
                                End If

                            Else

                                If (CommonVariableDeclaration.showElectionFieldsPLFlag = True) Then

                                    Dim rowsDescriptor() As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(closeEndedDescriptorTableName).Select(String.Format("DescriptorName='{0}'", Replace(ColumnDataColumn.ColumnName, "'", "''")))

                                    If (rowsDescriptor.Length > 0) Then

                                        ' Close-ended descriptors list each value and weight. For
                                        ' example, rows (Yes, 2) and (No, 1) give
                                        ' "Vote|Yes#2;No#1" once the last semicolon is removed,
                                        ' and then "::" is added.
                                        DataString += ColumnDataColumn.ColumnName + "|"

                                        For Each rowDescriptor As DataRow In rowsDescriptor
                                            DataString &= rowDescriptor("DescriptorValue") + "#" + rowDescriptor("Weight") + ";"
                                        Next

                                        DataString = DataString.Remove(DataString.Length - 1, 1)
                                        DataString += "::"

                                    Else

                                        DataString += ColumnDataColumn.ColumnName + "::"

                                    End If
                                Else
                                    DataString += ColumnDataColumn.ColumnName + "::"
                                End If

                            End If


                        Else
                            DataString += ColumnDataColumn.ColumnName + "::"
                        End If

                        ' Values are joined with ":" and the last one gets no colon. i counts only
                        ' rows passing the name check, so it decides which value is treated as the
                        ' last.
                        For Each CustomFieldDataRow In SingleColumnRowsCollection
                            If CustomFieldDataRow("FieldName") = ColumnDataColumn.ColumnName Then
                                If (i < SingleColumnRowsCollection.Length - 1) Then
                                    DataString = DataString & CustomFieldDataRow("FieldValue") & ":"
                                Else
                                    DataString &= CustomFieldDataRow("FieldValue")
                                End If
                                i = i + 1
                            End If
                        Next
                        ' The comma closes this column's whole header entry, values included.
                        DataString += ","

                    ElseIf (Not (ColumnDataColumn.ColumnName = "RowId")) Then

                        ' Columns without custom field rows and other than RowId get just their
                        ' name, or name plus descriptor data under the election license, followed
                        ' by a separator.
                        If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then

                            If (CommonVariableDeclaration.oldElectionFunctionalityFlag = True) Then

                                Dim drDescriptors() As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(descriptorsTableName).Select(String.Format("DescriptorName='{0}'", Replace(ColumnDataColumn.ColumnName, "'", "''")))

                                If (drDescriptors.Count > 0) Then
                                    ' Same MaxVotesPerDescriptor suffix as the custom field
                                    ' branch, but the entry ends with "," because no value list
                                    ' follows.
                                    DataString = DataString & ColumnDataColumn.ColumnName & "|" & drDescriptors(0)("MaxVotesPerDescriptor") & ","
                                Else
                                    DataString += ColumnDataColumn.ColumnName + ","
                                End If

                            Else
                                If (CommonVariableDeclaration.showElectionFieldsPLFlag = True) Then

                                    Dim drDescriptors() As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(closeEndedDescriptorTableName).Select(String.Format("DescriptorName='{0}'", Replace(ColumnDataColumn.ColumnName, "'", "''")))

                                    If (drDescriptors.Length > 0) Then

                                        ' The close-ended descriptor list is built the same way as
                                        ' in the custom field branch, and the entry ends with
                                        ' "::".
                                        DataString += ColumnDataColumn.ColumnName + "|"

                                        For Each rowDescriptor As DataRow In drDescriptors
                                            DataString &= rowDescriptor("DescriptorValue") + "#" + rowDescriptor("Weight") + ";"
                                        Next

                                        DataString = DataString.Remove(DataString.Length - 1, 1)
                                        DataString += "::"

                                    Else

                                        DataString += ColumnDataColumn.ColumnName + ","

                                    End If
                                Else
                                    DataString += ColumnDataColumn.ColumnName + ","
                                End If
                            End If

                        Else
                            DataString += ColumnDataColumn.ColumnName + ","
                        End If
                    End If
                Else
                    ' RowId is left out of the export in every branch, so the header and the
                    ' records skip the same column.
                    If Not (ColumnDataColumn.ColumnName = "RowId") Then    ' Excluding "Row id" from the Export list 
                        DataString += ColumnDataColumn.ColumnName + ","
                    End If
                End If
            Next

            ''''The below code remove the last ',' from the Data string and prints to the Export list text file.
            If DataString.Length > 0 Then
                ' Drops the final separator character before the header is written. An empty
                ' header is written as an empty line.
                DataString = DataString.Substring(0, DataString.Length - 1)
            End If
            ExportListStreamWriter.WriteLine(DataString)
            ''' Writing in CSV file contents.
            For Each TeamMemberDataRow In CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).Rows
                RecordString = String.Empty
                For Each ColumnDataColumn In CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).Columns
                    If Not ColumnDataColumn.ColumnName = "RowId" Then
                        ' Numeric values and non-null text are both wrapped in double quotes. Null
                        ' cells are skipped entirely, with no empty placeholder, so such a row has
                        ' fewer fields than the header.
                        If (IsNumeric(TeamMemberDataRow(ColumnDataColumn.ColumnName))) Then
                            RecordString = RecordString & """" & TeamMemberDataRow(ColumnDataColumn.ColumnName) & """"c & ","
                        ElseIf Not (IsDBNull(TeamMemberDataRow(ColumnDataColumn.ColumnName))) Then
                            ' Both branches write the value in the same quoted form, whether or
                            ' not it contains a percent sign.
                            If Not (InStr(CType(TeamMemberDataRow(ColumnDataColumn.ColumnName), String), "%") = 0) Then
                                RecordString = RecordString & """" & TeamMemberDataRow(ColumnDataColumn.ColumnName) & """"c & ","
                            Else
                                RecordString = RecordString & """" & TeamMemberDataRow(ColumnDataColumn.ColumnName) & """"c & ","
                            End If
                        End If
                    End If
                Next
                ' Removes the trailing comma. A row whose cells are all null is written as an
                ' empty line.
                If RecordString.Length > 0 Then
                    RecordString = RecordString.Substring(0, RecordString.Length - 1)
                End If
                ExportListStreamWriter.WriteLine(RecordString)
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.CreateAndWriteCSVContents - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' Runs after both success and failure, so the file handle is closed even when writing
            ' stopped part way through.
            ExportListStreamWriter.Close()
            ReleaseObject(ExportListStreamWriter)
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.CreateAndWriteCSVContents -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the participant list settings.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetParticipantListSettings()

        ''' <summary>
        ''' String to hold the name of Presentation Settings table
        ''' </summary>
        ''' <remarks></remarks>
        Dim PresentationSettingsTableNameString As String = String.Empty

        ''' <summary>
        ''' String to hold the name of Slide Settings table
        ''' </summary>
        ''' <remarks></remarks>
        Dim SlideSettingsTableNameString As String = String.Empty

        ''' <summary>
        ''' The data row
        ''' </summary>
        ''' <remarks></remarks>
        Dim DataRow As DataRow = Nothing

        ' Undoes settings that depend on the list. Team identification by participant list reverts
        ' to the default, gridTextStyle becomes "Keypad #" in the slide and presentation settings,
        ' and then every slide's response grid is cleared.
        Try

            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ResetParticipantListSettings -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Re-reads the presentation ID so the settings table names match the active
            ' presentation at this moment.
            _presentationIDString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString()
            PresentationSettingsTableNameString = String.Format("{0}{1}", _presentationIDString, "_PresentationSettingsDataTable")
            SlideSettingsTableNameString = String.Format("{0}{1}", _presentationIDString, "_SlideSettingsDataTable")
            ' Expects the presentation settings table to have at least one row. A missing table or
            ' row raises into the Catch below, and all later reset steps are skipped.
            If (CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsTableNameString).Rows(0)("teamIdentificationType") = "Participant List") Then
                CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsTableNameString).Rows(0)("teamIdentificationItem") = String.Empty
                CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsTableNameString).Rows(0)("teamIdentificationType") = TEAMIDENTIFICATIONTYPE_DEFAULTVALUE
            End If

            For Each DataRow In CommonVariableDeclaration.GlobalDataSet.Tables(SlideSettingsTableNameString).Rows
                ' Only rows whose SettingName is gridTextStyle are touched. Rows already holding
                ' "Keypad #" are left as they are.
                If DataRow("SettingName") = "gridTextStyle" Then
                    If DataRow("SettingValue") <> "Keypad #" Then
                        DataRow("SettingValue") = "Keypad #"
                    End If
                End If
            Next

            If CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsTableNameString).Rows(0)("gridTextStyle") <> "Keypad #" Then
                CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsTableNameString).Rows(0)("gridTextStyle") = "Keypad #"
            End If

            ' The loop variable holds a Slide, despite its name. Each slide ID is passed along
            ' with the presentation-level style just forced to "Keypad #".
            For Each CurrentShape As Microsoft.Office.Interop.PowerPoint.Slide In _powerpointApplicationObject.ActivePresentation.Slides
                ChangeGridTextStyle(CurrentShape.SlideID, CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsTableNameString).Rows(0)("gridTextStyle"))
            Next


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ResetParticipantListSettings - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ResetParticipantListSettings -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Changes the grid text style.
    ''' </summary>
    ''' <param name="SlideIDInteger">An integer containing the ID of slide</param>
    ''' <param name="GridTextStyleString">The string containing value for grid text style.</param>
    ''' <remarks></remarks>
    Private Sub ChangeGridTextStyle(ByVal SlideIDInteger As Integer, ByVal GridTextStyleString As String)

        ' Finds the slide by its ID, then empties the text of every cell in the shape named
        ' "ResponseTable" when the slide has one. For the Office versions listed below, it also
        ' adds and immediately deletes a 1 by 1 table.
        Dim CurrentSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim ResponseGridShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim RowsInteger As Integer = 1
        Dim ColumnsInteger As Integer = 1

        Try

            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ChangeGridTextStyle -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            CurrentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)

            ' Looking up a shape name that does not exist throws. The empty Catch turns that into
            ' "no grid" so such slides are skipped without logging.
            Try
                ResponseGridShape = CurrentSlide.Shapes("ResponseTable")
            Catch ex As Exception
                ' Sometimes responsegridShape remains nothing... so no error message needs to be given here.
            End Try

            If ResponseGridShape IsNot Nothing Then
                ' PowerPoint table rows, columns and cells are 1-based, so both loops run from 1
                ' up to the count inclusive.
                For RowsInteger = 1 To ResponseGridShape.Table.Rows.Count
                    For ColumnsInteger = 1 To ResponseGridShape.Table.Columns.Count
                        ResponseGridShape.Table.Cell(RowsInteger, ColumnsInteger).Shape.TextFrame.TextRange.Text = String.Empty
                    Next
                Next
            End If

            ' officeVersion is compared as an exact string against the four listed values. Any
            ' other value skips this step.
            If CommonVariableDeclaration.officeVersion = "12.0" OrElse CommonVariableDeclaration.officeVersion = "14.0" OrElse CommonVariableDeclaration.officeVersion = "15.0" OrElse CommonVariableDeclaration.officeVersion = "16.0" Then
                ' The throwaway table is placed at -300, -300 and deleted in the same statement,
                ' so the slide ends with the same shapes it had.
                CurrentSlide.Shapes.AddTable(1, 1, -300, -300, 1, 1).Delete()
            End If


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ChangeGridTextStyle - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.ChangeGridTextStyle -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Copies the box state into the global flag used elsewhere. It also fires when Load or
    ''' Activated set Checked in code, writing back the value they just copied from that flag.
    ''' </summary>
    Private Sub cbUseMaxVotes_CheckedChanged(sender As Object, e As EventArgs) Handles cbUseMaxVotes.CheckedChanged

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.cbUseMaxVotes_CheckedChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            CommonVariableDeclaration.useMaxVotesPerKPFlag = cbUseMaxVotes.Checked
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.cbUseMaxVotes_CheckedChanged - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.cbUseMaxVotes_CheckedChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Keeps useMinVotesPerKPFlag equal to the checkbox, whether the user changes the box or Load
    ''' or Activated set it.
    ''' </summary>
    Private Sub cbUseMinVotes_CheckedChanged(sender As Object, e As EventArgs) Handles cbUseMinVotes.CheckedChanged

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.cbUseMinVotes_CheckedChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            CommonVariableDeclaration.useMinVotesPerKPFlag = cbUseMinVotes.Checked
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.cbUseMinVotes_CheckedChanged - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.cbUseMinVotes_CheckedChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Keeps useWeightFlag equal to the checkbox. Activated can only turn this flag on, while the
    ''' user can turn it off here.
    ''' </summary>
    Private Sub cbUseWeights_CheckedChanged(sender As Object, e As EventArgs) Handles cbUseWeights.CheckedChanged

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.cbUseWeights_CheckedChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            CommonVariableDeclaration.useWeightFlag = cbUseWeights.Checked
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.cbUseWeights_CheckedChanged - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ManageParticipantListDialog.cbUseWeights_CheckedChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

#End Region


End Class
