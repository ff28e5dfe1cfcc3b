''' <summary>
''' A dialog that renames one value of a descriptor across several tables held in GlobalDataSet.
''' Load builds the table names from the active presentation's PresentationID property and lists
''' each distinct descriptor name; choosing a name fills the value list from the same custom field
''' table. Replace checks the input, refuses a value already used for that name, and rewrites the
''' matching custom field row, the matching team member cells and, under the election license, the
''' close-ended descriptor row. It then commits the tables, marks the presentation unsaved, notifies
''' other code and disposes the form. Cancel, Escape and a successful replace all dispose the form,
''' and DefInstance hands out one shared instance.
''' </summary>
Public Class ReplaceDescriptorValuesDialog
#Region "Global Variable"
    ''' <summary>
    ''' Table names are filled only in Load, so every lookup in GlobalDataSet by the handlers below
    ''' depends on Load having run first.
    ''' </summary>
    Private _customFieldInfoTableName As [String]
    Private _teamMembersTableName As [String]
    Private closeEndedDescriptorTableName As [String] = [String].Empty
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
#End Region

    ''' <summary>
    ''' Backing field for DefInstance, shared by all callers of this class.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As ReplaceDescriptorValuesDialog

    Sub New()
        ' This call is required by the Windows Form Designer.
        'The call to InitializeComponent() was moved to this location in order to mitigate the issue that on some machines VB may not be automatically choosing the 
        'language of the operating machine. That fact matters when multiple languages are installed in the OS. 
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As ReplaceDescriptorValuesDialog
        Get
            ' A disposed instance is replaced, because Cancel, Escape and a successful replace
            ' dispose the form; the next caller gets a fresh form whose Load runs again.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ReplaceDescriptorValuesDialog()
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As ReplaceDescriptorValuesDialog)
            ' Assigning Nothing here makes the next Get build a new dialog.
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnCancel_Click -  Start", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Dispose is used instead of Close, so the dialog cannot be shown again; DefInstance
            ' creates a new one when it is next asked for.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnCancel_Click - Exception: " + ex.Message() + "   -    Details: " + ex.StackTrace(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnCancel_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub ReplaceDescriptorValuesDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.ReplaceDescriptorValuesDialog_FormClosed -  Start", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Leaves no stale names, values or text behind when the form closes.
            cmbDescriptorName.Items.Clear()
            cmbDescriptorValue.Items.Clear()
            txtNewValue.Text = ""
        Catch ex As Exception
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.ReplaceDescriptorValuesDialog_FormClosed - Exception: " + ex.Message() + "   -    Details: " + ex.StackTrace(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ReplaceDescriptorValuesDialog.ReplaceDescriptorValuesDialog_FormClosed -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub ReplaceDescriptorValuesDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim row As DataRow
        Try
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.ReplaceDescriptorValuesDialog_Load -  Start", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Me.Icon = Common_Functions.GetResourceObject("TalronoIcon")
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' The name is the PresentationID value followed by a fixed suffix; for an ID of "42"
            ' this gives "42_CustomFieldInfoDataTable". If the property is missing, the exception
            ' is logged and the rest of Load is skipped, leaving both lists empty.
            _customFieldInfoTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CustomFieldInfoDataTable"
            _teamMembersTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
            closeEndedDescriptorTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CloseEndedDescriptorsDataTable"
            cmbDescriptorName.Items.Clear()
            ' A missing custom field table leaves the name list empty instead of failing.
            If GlobalDataSet.Tables(_customFieldInfoTableName) IsNot Nothing Then
                For Each row In GlobalDataSet.Tables(_customFieldInfoTableName).Rows
                    ' Each row holds one name and value pair, so a name repeats across rows; this
                    ' check keeps each name once in the list.
                    If cmbDescriptorName.Items.Contains(row("FieldName")) = False Then
                        cmbDescriptorName.Items.Add(row("FieldName"))
                    End If
                Next
            End If
            ' Setting the index raises SelectedIndexChanged, which fills the value list before the
            ' next line selects its first entry. With no names, or no non-empty values for the
            ' first name, the assignment throws and the exception is caught and logged.
            cmbDescriptorName.SelectedIndex = 0
            cmbDescriptorValue.SelectedIndex = 0
            cmbDescriptorName.Focus()
        Catch ex As Exception
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.ReplaceDescriptorValuesDialog_Load - Exception: " + ex.Message() + "   -    Details: " + ex.StackTrace(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ReplaceDescriptorValuesDialog.ReplaceDescriptorValuesDialog_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub cmbDescriptorName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDescriptorName.SelectedIndexChanged
        Dim row As DataRow
        Dim foundRow() As DataRow = Nothing
        Dim filterText As String = String.Empty
        Dim descriptorName As String = String.Empty
        Try
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.cmbDescriptorName_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Single quotes are doubled because DataTable.Select takes string literals in single
            ' quotes; a name such as O'Brien becomes O''Brien inside the filter.
            descriptorName = Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''")
            cmbDescriptorValue.Items.Clear()
            filterText = String.Format("FieldName='{0}'", descriptorName)
            foundRow = GlobalDataSet.Tables(_customFieldInfoTableName).Select(filterText)
            If foundRow.Length > 0 Then
                For Each row In foundRow
                    ' Rows whose FieldValue is an empty string are left out of the value list.
                    If row("FieldValue").Equals("") = False Then
                        cmbDescriptorValue.Items.Add(row("FieldValue"))
                    End If
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.cmbDescriptorName_SelectedIndexChanged - Exception: " + ex.Message() + "   -    Details: " + ex.StackTrace(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            foundRow = Nothing
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.cmbDescriptorName_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Dim row As DataRow
        Dim foundRow() As DataRow = Nothing
        Dim filterText As String = String.Empty
        Dim newValue As String = String.Empty
        Dim descriptorName As String = String.Empty
        Dim descriptorValue As String = String.Empty
        Try
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The escaped copy is used only inside filter expressions; the value actually stored
            ' later is the trimmed text without escaping.
            newValue = Replace(Trim(txtNewValue.Text), "'", "''")
            ' Without the custom field table there is nothing to replace, so the handler returns
            ' quietly and the dialog stays open.
            If IsNothing(GlobalDataSet.Tables(_customFieldInfoTableName)) Then
                Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click -  Exit in Middle 1 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If

            If cmbDescriptorName.SelectedItem Is Nothing Then
                MessageBox.Show(My.Resources.DescriptorNameToReplaceMessage, Common_Functions.GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                cmbDescriptorValue.Focus()
                Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click -  Exit in Middle 2 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If

            If cmbDescriptorValue.SelectedItem Is Nothing Then
                MessageBox.Show(My.Resources.DescriptorValueToReplaceMessage, Common_Functions.GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                cmbDescriptorValue.Focus()
                Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click -  Exit in Middle 3 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If

            ' Trimming first means text made only of spaces counts as empty and is refused.
            If Trim(txtNewValue.Text).Equals("") Then
                MessageBox.Show(My.Resources.NewDescriptorMessage, Common_Functions.GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtNewValue.Focus()
                Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click -  Exit in Middle 4 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If

            descriptorName = Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''")
            descriptorValue = Replace(cmbDescriptorValue.SelectedItem.ToString(), "'", "''")
            ' Refuses to merge two values into one: with values East and West under the name
            ' Region, replacing East with West finds the West row here and stops. Matching follows
            ' the table's CaseSensitive setting.
            filterText = String.Format("FieldValue='{0}' and FieldName='{1}'", newValue, descriptorName)
            foundRow = GlobalDataSet.Tables(_customFieldInfoTableName).Select(filterText)
            If foundRow.Length > 0 Then
                MessageBox.Show(String.Format("'{0}' {1} {2}", Trim(txtNewValue.Text), My.Resources.DuplicateDescriptorValueMessage, My.Resources.DuplicateValuesMessage), Common_Functions.GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The rejected text is cleared so the user can type another value while the dialog
                ' stays open.
                txtNewValue.Text = ""
                txtNewValue.Focus()
                Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click -  Exit in Middle 5 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If
            foundRow = Nothing

            ' Edits made inside this block are undone by RejectChanges on failure; control still
            ' continues to the AcceptChanges calls and notifications that follow.
            Try

                If IsNothing(GlobalDataSet.Tables(_customFieldInfoTableName)) = False Then
                    filterText = String.Format("FieldValue='{0}' and FieldName='{1}'", descriptorValue, descriptorName)
                    foundRow = GlobalDataSet.Tables(_customFieldInfoTableName).Select(filterText)
                    If foundRow.Length > 0 Then
                        ' Only the first row matching both the old value and the name is changed.
                        row = foundRow(0)
                    Else
                        Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click -  Exit in Middle 6 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                        ' If the old value is no longer present, the handler leaves before
                        ' touching the team members table, and the dialog stays open.
                        Exit Sub
                    End If
                    row("FieldValue") = Trim(txtNewValue.Text)
                    ' The close-ended descriptor table is updated only when the license is
                    ' ElectionLicense and oldElectionFunctionalityFlag is False.
                    If appVersion = VersionType.ElectionLicense AndAlso oldElectionFunctionalityFlag = False Then
                        Dim closeEndedDescriptorDataTable As DataTable = GlobalDataSet.Tables(closeEndedDescriptorTableName)
                        If closeEndedDescriptorDataTable IsNot Nothing Then
                            ' This table stores the same pair under DescriptorName and
                            ' DescriptorValue columns, so the filter uses those column names with
                            ' the same escaped strings.
                            filterText = String.Format("DescriptorName='{0}' and DescriptorValue='{1}'", descriptorName, descriptorValue)
                            foundRow = closeEndedDescriptorDataTable.Select(filterText)
                            If foundRow.Length > 0 Then
                                foundRow(0)("DescriptorValue") = Trim(txtNewValue.Text)
                            End If
                            ' Changes to this table are committed right away, so the RejectChanges
                            ' calls in the Catch below do not undo them.
                            closeEndedDescriptorDataTable.AcceptChanges()
                        End If
                        Common_Functions.ReleaseObject(closeEndedDescriptorDataTable)
                    End If

                End If

                ' The team members table has a column named after each descriptor; every member
                ' whose cell equals the old value gets the new value. The unescaped combo text is
                ' used here because no filter expression is built. A missing column throws and
                ' sends control to the Catch below.
                For Each row In GlobalDataSet.Tables(_teamMembersTableName).Rows
                    ' The cell is compared as an object, so a string cell must match exactly,
                    ' including case, and a DBNull cell never matches.
                    If row(cmbDescriptorName.SelectedItem.ToString()).Equals(cmbDescriptorValue.SelectedItem.ToString()) Then
                        row(cmbDescriptorName.SelectedItem.ToString()) = Trim(txtNewValue.Text)
                    End If
                Next

            Catch ex As Exception
                Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click - Exception1: " + ex.Message() + "   -    Details: " + ex.StackTrace(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                ' RejectChanges reverts both tables to their state at their last AcceptChanges,
                ' undoing partial edits from the block above.
                GlobalDataSet.Tables(_customFieldInfoTableName).RejectChanges()
                GlobalDataSet.Tables(_teamMembersTableName).RejectChanges()
            End Try

            ' After this commit the replacement can no longer be undone by RejectChanges.
            GlobalDataSet.Tables(_customFieldInfoTableName).AcceptChanges()
            GlobalDataSet.Tables(_teamMembersTableName).AcceptChanges()
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Setting Saved to msoFalse makes PowerPoint treat the presentation as having unsaved
            ' changes, since the edited tables belong to it.
            _powerpointApplicationObject.ActivePresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse
            ' Other code is told about the change only after the tables are committed, so it reads
            ' the new values.
            ViewEditParticipantDialog.DefInstance.RefreshCustomControl(cmbDescriptorName.SelectedItem.ToString())
            Dim objPublicFunctions As New PublicFunctions()
            ' The old and new values are passed as shown to the user, without the quote doubling
            ' used for filters.
            objPublicFunctions.ResetSettingsforChangedDescriptorsType(cmbDescriptorName.SelectedItem.ToString(), cmbDescriptorValue.SelectedItem.ToString(), Trim(txtNewValue.Text))
            Common_Functions.ReleaseObject(objPublicFunctions)
            ' The form is disposed only on this path; every validation exit above keeps the dialog
            ' open for correction.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click - Exception2: " + ex.Message() + "   -    Details: " + ex.StackTrace(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ReplaceDescriptorValuesDialog.btnReplace_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub ReplaceDescriptorValuesDialog_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.ReplaceDescriptorValuesDialog_KeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Escape acts like Cancel. The form's KeyDown sees keys pressed in child controls only
            ' when KeyPreview is enabled.
            If e.KeyCode = Keys.Escape Then
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ReplaceDescriptorValuesDialog.ReplaceDescriptorValuesDialog_KeyDown - Exception: " + ex.Message() + "   -    Details: " + ex.StackTrace(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ReplaceDescriptorValuesDialog.ReplaceDescriptorValuesDialog_KeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
End Class
