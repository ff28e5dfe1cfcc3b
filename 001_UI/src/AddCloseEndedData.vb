''' <summary>
''' A dialog that edits the fixed list of allowed values for one descriptor, named by
''' DescriptorName, and writes that list back into the drop-down of either ModifyDescriptorDialog or
''' CustomFieldCaptionDialog, depending on FormNameForAddCloseEndedData. Callers set DescriptorName
''' and the mode before the form loads, because the Load handler reads both to choose where the
''' starting values come from. When the election flags hold, each value can also carry a weight,
''' kept in a per-presentation DataTable in GlobalDataSet that the Load, selection, weight and
''' button handlers all share. OK accepts or rejects those table edits, Cancel can reject them, and
''' all three button paths end by disposing the form, so DefInstance builds a fresh one next time.
''' </summary>
Public Class AddCloseEndedData
    Private Shared m_vb6FormDefInstance As AddCloseEndedData
    Public DescriptorName As String = String.Empty
    Private _formName As FormName
    Private _teamMembersTableName As String = String.Empty
    Private _customFieldInfoTableName As String = String.Empty
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
    ''' <summary>
    ''' The table name is the presentation's "PresentationID" custom property plus a fixed suffix.
    ''' It is resolved in Load or btnAdd_Click and then read by the delete, selection and weight
    ''' handlers.
    ''' </summary>
    Dim closeEndedDescriptorTableName As String = Nothing
    ''' <summary>
    ''' Shared weight table for this presentation. It stays Nothing unless Load or btnAdd_Click has
    ''' resolved it, so handlers that use it depend on one of those running first under the same
    ''' flags.
    ''' </summary>
    Dim closeEndedDescriptorTable As DataTable = Nothing

    Public Sub New()
        ' The UI culture is copied from the current culture before InitializeComponent, so the
        ' designer's resource lookups follow the user's regional setting.
        Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Selects which calling dialog this form reads its starting values from and writes the edited
    ''' list back to.
    ''' </summary>
    Public Enum FormName
        ModifyDescriptorValues
        CustomFieldCaption
    End Enum
    ''' <summary>
    ''' Must be set before the form is shown, since Load, OK, Cancel and Delete all branch on it. An
    ''' unset value defaults to ModifyDescriptorValues, the enum's first member.
    ''' </summary>
    Public Property FormNameForAddCloseEndedData() As FormName
        Get
            Return _formName
        End Get
        Set(ByVal Value As FormName)
            _formName = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates the form and recreates it once it is disposed. Because every close path calls
    ''' Dispose, each new use gets a clean instance with an empty list.
    ''' </summary>
    Public Shared Property DefInstance() As AddCloseEndedData
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New AddCloseEndedData()
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As AddCloseEndedData)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds the typed value to the list, then selects it so its weight can be entered next.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            Log.WriteMessage(" AddCloseEndedData.btnAdd_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' An empty text box is ignored, and focus goes back to the box without any message.
            If String.IsNullOrEmpty(txtDescriptorValue.Text) Then
                txtDescriptorValue.Focus()
                Log.WriteMessage(" AddCloseEndedData.btnAdd_Click -  Exit In Middle ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                Exit Sub
            End If
            ' FindStringExact ignores case, so "Yes" is rejected as a duplicate when "yes" is
            ' already listed.
            If Not lstDescriptorData.FindStringExact(txtDescriptorValue.Text) = ListBox.NoMatches Then
                MessageBox.Show(My.Resources.DuplicateValuesMessage, GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtDescriptorValue.Text = ""
                txtDescriptorValue.Focus()
                Exit Sub
            End If
            lstDescriptorData.Items.Add(txtDescriptorValue.Text)
            lstDescriptorData.SelectedItems.Clear()
            ' Selecting the new item raises SelectedIndexChanged, which may load a stored weight
            ' into txtWeight. The Clear a few lines below then empties the box again, so a newly
            ' added value always starts without a weight.
            lstDescriptorData.SelectedItem = txtDescriptorValue.Text
            txtDescriptorValue.Text = ""
            txtDescriptorValue.Focus()
            txtWeight.Clear()
            txtWeight.Focus()
            ' This condition uses Xor, unlike the AndAlso form in the other handlers, so it can be
            ' true when those are false. It then resolves the table itself rather than relying on
            ' Load.
            If ((appVersion = VersionType.ElectionLicense) Xor oldElectionFunctionalityFlag) AndAlso Not showElectionFieldsPLFlag Then
                closeEndedDescriptorTableName = PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CloseEndedDescriptorsDataTable"
                closeEndedDescriptorTable = GlobalDataSet.Tables(closeEndedDescriptorTableName)
                ' A row is added with name and value only. Its weight is filled in later by
                ' txtWeight_Leave, which finds this row and updates it.
                If Not String.IsNullOrEmpty(lstDescriptorData.Text) Then
                    Dim CloseEndSelectRow As DataRow = closeEndedDescriptorTable.NewRow()
                    CloseEndSelectRow("DescriptorName") = DescriptorName
                    CloseEndSelectRow("DescriptorValue") = lstDescriptorData.Text
                    closeEndedDescriptorTable.Rows.Add(CloseEndSelectRow)
                End If
            End If
        Catch ExceptionObj As Exception
            Log.WriteMessage(" AddCloseEndedData.lstDescriptorData_SelectedIndexChanged - Exception: " & ExceptionObj.Message & "    Details: " & ExceptionObj.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" AddCloseEndedData.btnAdd_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Discards the dialog's work. In ModifyDescriptorValues mode under the election flags, the
    ''' weight rows are rolled back to their last accepted state before the form is disposed.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Log.WriteMessage(" AddCloseEndedData.btnCancel_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) AndAlso showElectionFieldsPLFlag Then
                If FormNameForAddCloseEndedData = FormName.ModifyDescriptorValues Then
                    ' RejectChanges undoes every add, delete and weight edit since the last
                    ' AcceptChanges, including ones from earlier dialog sessions that were never
                    ' accepted.
                    closeEndedDescriptorTable.RejectChanges()
                End If
                ReleaseObject(closeEndedDescriptorTable)
                txtWeight.Clear()
            End If
            txtDescriptorValue.Text = ""
            Me.Dispose()
        Catch ExceptionObj As Exception
            Log.WriteMessage(" AddCloseEndedData.btnCancel_Click - Exception: " & ExceptionObj.Message & "    Details: " & ExceptionObj.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" AddCloseEndedData.btnCancel_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Commits the edited list to the calling dialog's combo box. Every path that gets past the
    ''' empty-list check ends in Dispose.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Log.WriteMessage(" AddCloseEndedData.btnOk_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' An empty list is refused with a message, so the target combo can never be left
            ' holding only its blank entry.
            If lstDescriptorData.Items.Count.Equals(0) Then
                MessageBox.Show(My.Resources.BlankValuesMessage, GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtDescriptorValue.Focus()
                Log.WriteMessage(" AddCloseEndedData.btnOk_Click -  Exit in Middle ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                Exit Sub
            End If
            If FormNameForAddCloseEndedData = FormName.CustomFieldCaption Then
                ' The target combo is rebuilt with a blank first item. Load depends on this,
                ' skipping index 0 when it copies the items back into the list.
                CustomFieldCaptionDialog.DefInstance.cmbDescriptorData.Items.Clear()
                CustomFieldCaptionDialog.DefInstance.cmbDescriptorData.Items.Add("")
                For Each DescriptorValueFromList As Object In lstDescriptorData.Items
                    If CustomFieldCaptionDialog.DefInstance.cmbDescriptorData.FindStringExact(DescriptorValueFromList) = ListBox.NoMatches Then
                        CustomFieldCaptionDialog.DefInstance.cmbDescriptorData.Items.Add(DescriptorValueFromList)
                    End If
                Next
            Else
                ' Any answer other than Yes takes the Else branch, which rolls back the weight
                ' edits. The form is still disposed afterwards, so the list changes are lost too.
                If MessageBox.Show("Data that do not match will be discarded. Do you want to continue?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                    If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) AndAlso showElectionFieldsPLFlag Then
                        closeEndedDescriptorTable.AcceptChanges()
                    End If
                    ModifyDescriptorDialog.DefInstance.cmbDescriptorData.Items.Clear()
                    ModifyDescriptorDialog.DefInstance.cmbDescriptorData.Items.Add("")
                    Dim DescriptorValueFromList As Object
                    ' Every listed value is collected here, even ones the combo rejects as
                    ' case-insensitive duplicates. The full list is what gets passed to
                    ' ModifyTeamsOnModifingValuesToDescriptor below.
                    Dim lstDescriptorValues As New List(Of String)
                    For Each DescriptorValueFromList In lstDescriptorData.Items
                        lstDescriptorValues.Add(DescriptorValueFromList.ToString)
                        ' Lowercasing does not change the result because FindStringExact already
                        ' ignores case. Values that differ only in case keep just their first
                        ' spelling in the combo.
                        If ModifyDescriptorDialog.DefInstance.cmbDescriptorData.FindStringExact(DescriptorValueFromList.ToString.ToLower) = ListBox.NoMatches Then
                            ModifyDescriptorDialog.DefInstance.cmbDescriptorData.Items.Add(DescriptorValueFromList.ToString)
                        End If
                    Next

                    ModifyDescriptorDialog.DefInstance.OpenToClose()
                    _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                    ' Marking the presentation as not saved makes PowerPoint treat it as changed,
                    ' so the user is prompted to save it.
                    _powerpointApplicationObject.ActivePresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse
                    MessageBox.Show((String.Format("'{0}' {1}", DescriptorName, GetResourceObject("DescriptorModifyToCloseMessage"))), GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Dim PublicFunctionsObject As New PublicFunctions
                    PublicFunctionsObject.ModifyTeamsOnModifingValuesToDescriptor(DescriptorName, lstDescriptorValues)
                Else
                    If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) AndAlso showElectionFieldsPLFlag Then
                        closeEndedDescriptorTable.RejectChanges()
                    End If
                End If
            End If

            ' The weight table is released on both OK branches, after it has been accepted or
            ' rejected above.
            If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) AndAlso showElectionFieldsPLFlag Then
                ReleaseObject(closeEndedDescriptorTable)
                txtWeight.Clear()
            End If

            Me.Dispose()

        Catch ExceptionObj As Exception
            Log.WriteMessage(" AddCloseEndedData.btnOk_Click - Exception: " & ExceptionObj.Message & "    Details: " & ExceptionObj.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" AddCloseEndedData.btnOk_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Deletes every selected value from the list and, under the election flags, also deletes its
    ''' matching weight row.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim ItemToSelectIndex As Integer
        Dim CurrentSelectedIndex As Integer
        Dim ResultOption As DialogResult
        Try
            Log.WriteMessage(" AddCloseEndedData.btnDelete_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' The index computed here, one above the current selection or 0, is not used again in
            ' this method.
            CurrentSelectedIndex = lstDescriptorData.SelectedIndex

            If CurrentSelectedIndex.Equals(0) Then
                ItemToSelectIndex = lstDescriptorData.SelectedIndex
            Else
                ItemToSelectIndex = lstDescriptorData.SelectedIndex - 1
            End If
            ' Confirmation is only asked in ModifyDescriptorValues mode. In CustomFieldCaption
            ' mode the selected values are removed at once.
            If FormNameForAddCloseEndedData = FormName.ModifyDescriptorValues Then
                If lstDescriptorData.SelectedIndices.Count > 1 Then
                    ResultOption = MessageBox.Show((String.Format("{0}?", My.Resources.DeleteMessageAll)), GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Else
                    ' With nothing selected, SelectedItem is Nothing, so this call throws. The
                    ' catch logs it and nothing is removed.
                    ResultOption = MessageBox.Show((String.Format("{0} '{1}'?", My.Resources.DeleteMessage, lstDescriptorData.SelectedItem.ToString)), GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                End If

                If ResultOption = DialogResult.No Then
                    Log.WriteMessage(" AddCloseEndedData.btnDelete_Click -  Exit in Middle ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Exit Sub
                End If
            End If
            If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) AndAlso showElectionFieldsPLFlag Then
                For Each DescriptorValue As String In lstDescriptorData.SelectedItems
                    Dim condition As String = ""
                    ' Single quotes are doubled because DataTable.Select uses quoted string
                    ' literals. For example, a value of O'Neil becomes 'O''Neil' in the filter.
                    condition = String.Format("DescriptorName='{0}' and DescriptorValue='{1}'", Replace(DescriptorName, "'", "''"), Replace(DescriptorValue, "'", "''"))
                    Dim rows() As DataRow = closeEndedDescriptorTable.Select(condition)
                    If rows.Length > 0 Then
                        ' Only the first matching row is removed. Any duplicate rows for the same
                        ' pair remain.
                        closeEndedDescriptorTable.Rows.Remove(rows(0))
                    End If
                Next
                txtWeight.Clear()
            End If
            Dim intIndexCounter As Integer = -1
            Dim thisSelectedIndex As Integer = -1
            ' The upper bound is fixed at the starting selection count, but the counter is pushed
            ' back after each removal, so SelectedIndices(0) is always read next. For example,
            ' with items 1 and 3 selected: item 1 is removed and the other selection shifts to 2,
            ' which is then read and removed. Once the count reaches 0, the Count check skips the
            ' remaining passes until the counter exceeds the fixed bound.
            For intIndexCounter = 0 To lstDescriptorData.SelectedIndices.Count
                If lstDescriptorData.SelectedIndices.Count > 0 Then
                    thisSelectedIndex = lstDescriptorData.SelectedIndices(intIndexCounter)
                    If Not thisSelectedIndex.Equals(-1) Then
                        lstDescriptorData.Items.RemoveAt(thisSelectedIndex)
                        intIndexCounter = intIndexCounter - 1
                    End If
                End If
            Next
        Catch ExceptionObj As Exception
            Log.WriteMessage(" AddCloseEndedData.btnDelete_Click - Exception: " & ExceptionObj.Message & "    Details: " & ExceptionObj.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" AddCloseEndedData.btnDelete_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    Private Sub lstDescriptorData_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDescriptorData.GotFocus
        Log.WriteMessage(" AddCloseEndedData.lstDescriptorData_GotFocus -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Try
            ' Delete is re-enabled whenever the list gets focus, even when the list is empty.
            btnDelete.Enabled = True
        Catch ExceptionObj As Exception
            Log.WriteMessage(" AddCloseEndedData.lstDescriptorData_GotFocus - Exception: " & ExceptionObj.Message & "    Details: " & ExceptionObj.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" AddCloseEndedData.lstDescriptorData_GotFocus -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Builds the starting list from the calling dialog's combo box, or from the presentation's
    ''' data when that combo is empty. It also shows or hides the weight controls according to the
    ''' election flags.
    ''' </summary>
    Private Sub AddCloseEndedData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rowsCustomFieldInfo() As DataRow = Nothing
        Dim rowSingleRow As DataRow = Nothing
        Dim condition As String = String.Empty
        Try
            Log.WriteMessage(" AddCloseEndedData.AddCloseEndedData_Load -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Me.Icon = GetResourceObject("TalronoIcon")

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' Both table names depend on the active presentation's "PresentationID" property. If
            ' that property is missing, the catch below logs the error and the list stays empty.
            _teamMembersTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
            _customFieldInfoTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CustomFieldInfoDataTable"
            lstDescriptorData.Items.Clear()
            If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) AndAlso showElectionFieldsPLFlag Then
                lblWeight.Visible = True
                txtWeight.Visible = True
                closeEndedDescriptorTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CloseEndedDescriptorsDataTable"
                closeEndedDescriptorTable = GlobalDataSet.Tables(closeEndedDescriptorTableName)
            Else
                lblWeight.Visible = False
                txtWeight.Visible = False
            End If
            If Me.FormNameForAddCloseEndedData = FormName.ModifyDescriptorValues Then
                If ModifyDescriptorDialog.DefInstance.cmbDescriptorData.Items.Count > 0 Then
                    ' Copying starts at index 1 because index 0 is the blank entry that
                    ' btnOk_Click always puts first in the combo.
                    For cmbDescriptorDataItemCounter As Integer = 1 To ModifyDescriptorDialog.DefInstance.cmbDescriptorData.Items.Count - 1
                        lstDescriptorData.Items.Add(ModifyDescriptorDialog.DefInstance.cmbDescriptorData.Items(cmbDescriptorDataItemCounter))
                    Next
                Else
                    ' With an empty combo, values are taken from the team-members column named
                    ' after the descriptor, and then from the custom-field rows whose FieldName
                    ' matches it.
                    condition = String.Format("FieldName='{0}'", Replace(DescriptorName, "'", "''"))
                    rowsCustomFieldInfo = GlobalDataSet.Tables(_customFieldInfoTableName).Select(condition)
                    For Each rowSingleRow In GlobalDataSet.Tables(_teamMembersTableName).Rows
                        ' DBNull cells, empty strings and values already listed are skipped.
                        ' Contains compares the stored objects, so this de-duplication is
                        ' case-sensitive, unlike the checks done with FindStringExact.
                        If Not TypeOf rowSingleRow(DescriptorName) Is DBNull AndAlso (Not lstDescriptorData.Items.Contains(rowSingleRow(DescriptorName)) And Not rowSingleRow(DescriptorName).Equals("")) Then
                            lstDescriptorData.Items.Add(rowSingleRow(DescriptorName))
                        End If
                    Next
                    If rowsCustomFieldInfo.Length > 0 Then
                        For Each rowSingleRow In rowsCustomFieldInfo
                            If Not TypeOf rowSingleRow("FieldValue") Is DBNull And Not lstDescriptorData.Items.Contains(rowSingleRow("FieldValue")) And Not rowSingleRow("FieldValue").Equals("") Then
                                lstDescriptorData.Items.Add(rowSingleRow("FieldValue"))
                            End If
                        Next
                    End If
                End If
                rowSingleRow = Nothing
                rowsCustomFieldInfo = Nothing
            Else
                If CustomFieldCaptionDialog.DefInstance.cmbDescriptorData.Items.Count > 0 Then
                    For cmbDescriptorDataItemCounter As Integer = 1 To CustomFieldCaptionDialog.DefInstance.cmbDescriptorData.Items.Count - 1
                        lstDescriptorData.Items.Add(CustomFieldCaptionDialog.DefInstance.cmbDescriptorData.Items(cmbDescriptorDataItemCounter))
                    Next
                End If
            End If

            ' Selecting the first item raises SelectedIndexChanged, which loads that value's
            ' weight when the election flags hold.
            If lstDescriptorData.Items.Count > 0 Then lstDescriptorData.SelectedIndex = 0
        Catch ExceptionObj As Exception
            Log.WriteMessage(" AddCloseEndedData.AddCloseEndedData_Load - Exception: " & ExceptionObj.Message & "    Details: " & ExceptionObj.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" AddCloseEndedData.AddCloseEndedData_Load -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Keeps the Delete button and the weight box in line with the current selection. In election
    ''' mode it looks up the stored weight for the selected value.
    ''' </summary>
    Private Sub lstDescriptorData_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDescriptorData.SelectedIndexChanged
        Try
            Log.WriteMessage(" AddCloseEndedData.lstDescriptorData_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If lstDescriptorData.Items.Count > 0 Then
                btnDelete.Enabled = True
            Else
                btnDelete.Enabled = False
            End If
            If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) AndAlso showElectionFieldsPLFlag Then
                txtWeight.Enabled = True
                txtWeight.Clear()
                Dim condition As String = ""
                ' lstDescriptorData.Text is the text of the selected item. With several items
                ' selected, the weight shown belongs to only one of them.
                condition = String.Format("DescriptorName='{0}' and DescriptorValue='{1}'", Replace(DescriptorName, "'", "''"), Replace(lstDescriptorData.Text, "'", "''"))
                Dim rows() As DataRow = closeEndedDescriptorTable.Select(condition)
                If rows.Length > 0 Then
                    ' A DBNull weight is not Nothing, so this test passes. Assigning DBNull to
                    ' Text then throws, the catch logs it, and the weight box stays empty.
                    If Not rows(0)("Weight") Is Nothing Then
                        txtWeight.Text = rows(0)("Weight")
                    End If
                End If
                ' Focus moves to the weight box, so the next Leave event from it writes back the
                ' weight for this value.
                txtWeight.Select()
            End If
        Catch ExceptionObj As Exception
            Log.WriteMessage(" AddCloseEndedData.lstDescriptorData_SelectedIndexChanged - Exception: " & ExceptionObj.Message & "    Details: " & ExceptionObj.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" AddCloseEndedData.lstDescriptorData_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Runs after every close, including the ones caused by the Dispose calls in the button
    ''' handlers, and releases the weight table under the same flags.
    ''' </summary>
    Private Sub AddCloseEndedData_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Log.WriteMessage(" AddCloseEndedData.AddCloseEndedData_FormClosed -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) AndAlso showElectionFieldsPLFlag Then
                ReleaseObject(closeEndedDescriptorTable)
            End If
            txtDescriptorValue.Text = ""
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" AddCloseEndedData.AddCloseEndedData_FormClosed -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" AddCloseEndedData.AddCloseEndedData_FormClosed -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Saves the entered weight when focus leaves the weight box. It updates the row for the
    ''' selected value, or adds one if none exists.
    ''' </summary>
    Private Sub txtWeight_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWeight.Leave
        Try
            Log.WriteMessage(" AddCloseEndedData.txtWeight_Leave -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If ((appVersion = VersionType.ElectionLicense) Xor oldElectionFunctionalityFlag) AndAlso showElectionFieldsPLFlag Then
                ' An invalid weight pulls focus back into the box and saves nothing, so the user
                ' cannot leave it until the value passes IsValidWeight.
                If Not ElectionSlideManager.IsValidWeight(txtWeight.Text) Then
                    txtWeight.Focus()
                    Log.WriteMessage(" AddCloseEndedData.txtWeight_Leave -  Exit in Middle ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    Exit Sub
                End If
                Dim condition As String = ""
                condition = String.Format("DescriptorName='{0}' and DescriptorValue='{1}'", Replace(DescriptorName, "'", "''"), Replace(lstDescriptorData.Text, "'", "''"))
                Dim rows() As DataRow = closeEndedDescriptorTable.Select(condition)
                If rows.Length > 0 Then
                    ' The lowercase "weight" still reaches the Weight column, because DataRow
                    ' lookup by name falls back to a case-insensitive match.
                    rows(0)("weight") = txtWeight.Text

                ElseIf Not String.IsNullOrEmpty(lstDescriptorData.Text) Then
                    Dim CloseEndSelectRow As DataRow = closeEndedDescriptorTable.NewRow()
                    CloseEndSelectRow("DescriptorName") = DescriptorName
                    CloseEndSelectRow("DescriptorValue") = lstDescriptorData.Text
                    CloseEndSelectRow("Weight") = txtWeight.Text
                    closeEndedDescriptorTable.Rows.Add(CloseEndSelectRow)
                End If
            End If
        Catch ExceptionObj As Exception
            Log.WriteMessage(" AddCloseEndedData.txtWeight_Leave - Exception: " & ExceptionObj.Message & "    Details: " & ExceptionObj.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" AddCloseEndedData.txtWeight_Leave -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
End Class
