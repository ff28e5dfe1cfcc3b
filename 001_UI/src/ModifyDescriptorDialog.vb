' Provides a dialog that lets the user switch a participant descriptor, meaning a column of the
' presentation's team-members table, between open-ended and close-ended values, and in one
' election mode edit its max votes per descriptor. On load it reads the PresentationID custom
' property of the active PowerPoint presentation to name the shared GlobalDataSet tables, then
' fills the descriptor combo from the team-member columns. Selecting a descriptor works out its
' current type from whether the custom-field-info table holds rows for it, and records that in
' _originalType, which the Modify button later compares with the type the user picked. Cancel,
' Escape and closing all dispose the form, so DefInstance builds a fresh one with freshly loaded
' data next time.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Public Class ModifyDescriptorDialog
    ''' <summary>
    ''' Variable to store Teammembers DataTable name
    ''' </summary>
    ''' <remarks></remarks>
    Dim _teammembersTableName As String = String.Empty

    ''' <summary>
    ''' Variable to store field info DataTable name
    ''' </summary>
    ''' <remarks></remarks>
    Dim _customFieldInfoTableName As String = String.Empty

    ''' <summary>
    ''' Variable created to reference PowerPoint Application object
    ''' </summary>
    ''' <remarks></remarks>
    Dim _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

    ''' <summary>
    ''' Set by cmbDescriptorName_SelectedIndexChanged to Close when the descriptor has rows in the
    ''' custom-field-info table and to Open otherwise; btnModify_Click compares the chosen type
    ''' against it to decide whether a conversion is needed.
    ''' </summary>
    Private _originalType As OriginalDescriptorType
    ''' <summary>
    ''' Filled only under the election license in Load; outside that mode it stays empty and is only
    ''' read on paths guarded by the same license check.
    ''' </summary>
    Dim descriptorsTableName As String = String.Empty
    Dim closeEndedDescriptorsTableName As String = String.Empty
    ''' <summary>
    ''' Holds a reference to the close-ended descriptors table from GlobalDataSet, set only when the
    ''' election license is active without the old election flag; every use of it sits behind that
    ''' same condition, because it is Nothing in every other mode.
    ''' </summary>
    Dim closeEndedDescriptorTable As DataTable = Nothing

    Private Enum OriginalDescriptorType
        Open
        Close
    End Enum

    Private Shared m_vb6FormDefInstance As ModifyDescriptorDialog
    ''' <summary>
    ''' Returns one shared form instance, created lazily and created again whenever the previous one
    ''' has been disposed, which the Cancel, Escape and FormClosed handlers all do.
    ''' </summary>
    Public Shared Property DefInstance() As ModifyDescriptorDialog
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ModifyDescriptorDialog()
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal value As ModifyDescriptorDialog)
            m_vb6FormDefInstance = value
        End Set
    End Property

    ''' <summary>
    ''' The UI culture is aligned with the current culture before InitializeComponent so that the
    ''' designer's localized resources load in the user's regional culture.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            Log.WriteMessage(" ModifyDescriptorDialog.btnCancel_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Only the newer election mode loaded closeEndedDescriptorTable, so it is touched only
            ' under that condition; AcceptChanges commits any pending row edits before the
            ' reference is handed to ReleaseObject.
            If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) Then
                closeEndedDescriptorTable.AcceptChanges()
                ReleaseObject(closeEndedDescriptorTable)
            End If

            ' Disposing rather than hiding makes DefInstance create a new form on its next use.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ModifyDescriptorDialog.btnCancel_Click - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ModifyDescriptorDialog.btnCancel_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Log.WriteMessage(" ModifyDescriptorDialog.OnKeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            MyBase.OnKeyDown(e)

            ' Escape closes the dialog by disposing it, the same way Cancel does.
            If e.KeyCode = Keys.Escape Then
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ModifyDescriptorDialog.OnKeyDown - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ModifyDescriptorDialog.OnKeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub ModifyDescriptorDialog_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Log.WriteMessage(" ModifyDescriptorDialog.ModifyDescriptorDialog_FormClosed -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Only the newer election mode loaded closeEndedDescriptorTable, so its reference is
            ' released only under that condition.
            If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) Then
                ReleaseObject(closeEndedDescriptorTable)
            End If

            ' The participant dialog is told which descriptor was last selected so it can rebuild
            ' the matching control; if nothing is selected, ToString throws and the exception is
            ' logged by the Catch below.
            ViewEditParticipantDialog.DefInstance.RefreshCustomControl(cmbDescriptorName.SelectedItem.ToString())
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ModifyDescriptorDialog.ModifyDescriptorDialog_FormClosed - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ModifyDescriptorDialog.ModifyDescriptorDialog_FormClosed -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Builds the table names, sets up the election-specific vote and weight controls, and fills
    ''' the descriptor combo; the handlers below all depend on the names set here.
    ''' </summary>
    Private Sub ModifyDescriptorDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" ModifyDescriptorDialog.ModifyDescriptorDialog_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Icon = CType(GetResourceObject("TalronoIcon"), System.Drawing.Icon)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Every table is keyed by the presentation's PresentationID custom property plus a
            ' fixed suffix, so each open presentation has its own set of tables inside
            ' GlobalDataSet.
            _teammembersTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
            _customFieldInfoTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CustomFieldInfoDataTable"

            ' Three modes are handled: election with the old flag shows max votes and hides
            ' weight; election without the flag hides both and loads the close-ended table; any
            ' other license leaves max votes visible but disabled and hides weight.
            If appVersion = VersionType.ElectionLicense Then
                descriptorsTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString + "_DescriptorsDataTable"
                If oldElectionFunctionalityFlag Then
                    lblMaxVotesPerDescriptor.Visible = True
                    txtMaxVotesPerDescriptor.Visible = True
                    lblWeightPerDescriptor.Visible = False
                    txtWeightPerDescriptor.Visible = False
                Else
                    ' AcceptChanges right after fetching the table gives a clean baseline, so
                    ' later edits can be committed or compared against the state at load time.
                    closeEndedDescriptorsTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString + "_CloseEndedDescriptorsDataTable"
                    closeEndedDescriptorTable = GlobalDataSet.Tables(closeEndedDescriptorsTableName)
                    closeEndedDescriptorTable.AcceptChanges()

                    lblMaxVotesPerDescriptor.Visible = False
                    txtMaxVotesPerDescriptor.Visible = False
                    lblWeightPerDescriptor.Visible = False
                    txtWeightPerDescriptor.Visible = False
                End If
            Else
                lblMaxVotesPerDescriptor.Enabled = False
                txtMaxVotesPerDescriptor.Enabled = False
                lblWeightPerDescriptor.Visible = False
                txtWeightPerDescriptor.Visible = False
            End If

            ' Columns 0 and 1 of the team-members table are skipped and only indexes 2 through
            ' Count-1 become descriptors; with 6 columns, for example, indexes 2 to 5 are offered.
            Dim columnCount As Integer = GlobalDataSet.Tables(_teammembersTableName).Columns.Count - 1
            For copyTeamIndex As Integer = 2 To columnCount

                Dim columnName As String = GlobalDataSet.Tables(_teammembersTableName).Columns(copyTeamIndex).ColumnName

                'if it is a default election descriptor then do not add it to the combo box
                If IsDefaultElectionDescriptor(columnName) Then
                    ' Default election descriptors are left out of the combo, so the user cannot
                    ' change their type here.
                    Continue For
                End If

                cmbDescriptorName.Items.Add(columnName)
            Next
            ' Selecting index 0 raises SelectedIndexChanged, which sets the type combo and
            ' _originalType for the first descriptor; if no column qualified, the assignment
            ' throws and the Catch logs it.
            cmbDescriptorName.SelectedIndex = 0
            cmbDescriptorName.Focus()
        Catch ex As Exception
            Log.WriteMessage(" ModifyDescriptorDialog.ModifyDescriptorDialog_Load - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ModifyDescriptorDialog.ModifyDescriptorDialog_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Refreshes the type combo, the known values list and, in old election mode, the max-votes
    ''' field for the newly chosen descriptor.
    ''' </summary>
    Private Sub cmbDescriptorName_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbDescriptorName.SelectedIndexChanged
        Dim findString As String = String.Empty
        Dim rowCollectionDescriptor As DataRow()
        Dim row As DataRow

        Try
            Log.WriteMessage(" ModifyDescriptorDialog.cmbDescriptorName_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The value list is cleared first so that values from the previously selected
            ' descriptor never carry over.
            cmbDescriptorData.Items.Clear()

            ' The custom-field-info table is created on demand when GlobalDataSet does not hold it
            ' yet, so the Select below has a table to query.
            If IsNothing(GlobalDataSet.Tables(_customFieldInfoTableName)) Then
                CreateDataTableObject.CreateCustomFieldInfoTable()
            End If

            ' Single quotes are doubled for the DataTable filter syntax; a descriptor named
            ' O'Brien becomes the filter FieldName='O''Brien'.
            findString = String.Format("FieldName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
            rowCollectionDescriptor = GlobalDataSet.Tables(_customFieldInfoTableName).Select(findString)

            ' The first branch is empty on purpose; only the old election mode reads a max-votes
            ' value from the descriptors table.
            If Not (appVersion = VersionType.ElectionLicense AndAlso oldElectionFunctionalityFlag) Then
                ' No need to proceed further if neither of above conditions are true: 
                ' Case 1: appVersion is not election license version
                ' Case 2: appVersion is election license version but oldElectionFunctionalityFlag is not set 
            ElseIf (appVersion = VersionType.ElectionLicense AndAlso oldElectionFunctionalityFlag) Then
                Dim descriptorTable As DataTable = GlobalDataSet.Tables(descriptorsTableName)
                findString = String.Format("DescriptorName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
                Dim rows = descriptorTable.Select(findString)
                ' When the descriptor has no row in the descriptors table, all vote and weight
                ' controls are hidden instead of showing stale values.
                If rows.Count > 0 Then
                    lblMaxVotesPerDescriptor.Visible = True
                    txtMaxVotesPerDescriptor.Visible = True
                    txtMaxVotesPerDescriptor.Text = rows(0)("MaxVotesPerDescriptor").ToString()
                    If oldElectionFunctionalityFlag Then
                        lblWeightPerDescriptor.Visible = False
                        txtWeightPerDescriptor.Visible = False
                    Else
                        txtWeightPerDescriptor.Text = rows(0)("WeightPerDescriptor").ToString()
                        lblWeightPerDescriptor.Visible = True
                        txtWeightPerDescriptor.Visible = True
                    End If
                Else
                    lblMaxVotesPerDescriptor.Visible = False
                    txtMaxVotesPerDescriptor.Visible = False
                    lblWeightPerDescriptor.Visible = False
                    txtWeightPerDescriptor.Visible = False
                End If
            End If

            ' Any matching field-info row means the descriptor is close-ended; the list starts
            ' with a blank entry and then adds each stored FieldValue, skipping a value when the
            ' list already holds its lowercased text.
            If rowCollectionDescriptor.Length > 0 Then
                cmbDescriptorType.SelectedItem = "Close Ended"
                cmbDescriptorData.Items.Add("")
                For Each row In rowCollectionDescriptor
                    If Not (cmbDescriptorData.Items.Contains(row("FieldValue").ToString().ToLower)) Then
                        cmbDescriptorData.Items.Add(row("FieldValue"))
                    End If
                Next
                _originalType = OriginalDescriptorType.Close
            Else
                cmbDescriptorType.SelectedItem = "Open Ended"
                ' No field-info rows means the descriptor accepts free text, so it is marked as
                ' open-ended.
                _originalType = OriginalDescriptorType.Open
            End If

        Catch ex As Exception
            Log.WriteMessage(" ModifyDescriptorDialog.cmbDescriptorName_SelectedIndexChanged - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ModifyDescriptorDialog.cmbDescriptorName_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Check if a max votes per descriptor value is a valid value
    ''' </summary>
    ''' <param name="maxVotesPerDesc"></param>
    ''' <returns>True if the value is valid, false if the value is invalid</returns>
    ''' <remarks></remarks>
    Private Function IsValidMaxVotesPerDesc(maxVotesPerDesc As String) As Boolean
        ' Accepts only whole numbers from 0 through 10 inclusive; each rejection shows its own
        ' message and returns False.
        Try
            Log.WriteMessage(" ModifyDescriptorDialog.IsValidMaxVotesPerDesc -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If String.IsNullOrEmpty(maxVotesPerDesc) Then
                MessageBox.Show("Max votes per descriptor field can not be blank", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" ModifyDescriptorDialog.IsValidMaxVotesPerDesc -  Return in Middle 1", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            End If

            Dim maxVotesPerDescriptor As Integer = 0
            'validate users max vote per descriptor input
            Try
                ' Convert.ToInt32 rejects text such as "2.5" or "abc" by throwing, which is caught
                ' here and reported as not being a whole number.
                maxVotesPerDescriptor = Convert.ToInt32(maxVotesPerDesc)
            Catch
                MessageBox.Show("Max votes per descriptor field must be a whole number", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" ModifyDescriptorDialog.IsValidMaxVotesPerDesc -  Return in Middle 2", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            End Try

            ' The upper bound is checked before the lower one, so "11" fails with the "less than
            ' or equal to 10" message while "-1" reaches the non-negative check.
            If maxVotesPerDescriptor > 10 Then
                MessageBox.Show("Max votes per descriptor field must be less than or equal to 10", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" ModifyDescriptorDialog.IsValidMaxVotesPerDesc -  Return in Middle 3", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            End If

            If maxVotesPerDescriptor < 0 Then
                MessageBox.Show("Max votes per descriptor field must be a non negative value", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" ModifyDescriptorDialog.IsValidMaxVotesPerDesc -  Return in Middle 4", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            End If
        Catch ex As Exception
            Log.WriteMessage(" ModifyDescriptorDialog.IsValidMaxVotesPerDesc - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ModifyDescriptorDialog.IsValidMaxVotesPerDesc -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return True
    End Function

    ''' <summary>
    ''' Saves max votes first in old election mode, then acts on the type transition: close-ended to
    ''' open-ended after confirmation, open-ended to open-ended with a notice, or close-ended
    ''' through the AddCloseEndedData dialog.
    ''' </summary>
    Private Sub btnModify_Click(sender As System.Object, e As System.EventArgs) Handles btnModify.Click
        Try
            Log.WriteMessage(" ModifyDescriptorDialog.btnModify_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'if application version is election license and old election functionality flag is used for election license then update the max votes per descriptor value
            If (appVersion = VersionType.ElectionLicense AndAlso oldElectionFunctionalityFlag) Then
                ' An invalid max-votes value stops the whole modify action, so no type change
                ' happens either.
                If Not IsValidMaxVotesPerDesc(txtMaxVotesPerDescriptor.Text) Then
                    Log.WriteMessage(" ModifyDescriptorDialog.btnModify_Click -  Exit in Middle 2 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return
                End If

                If Not oldElectionFunctionalityFlag AndAlso (Not ElectionSlideManager.IsValidWeightPerDesc(txtWeightPerDescriptor.Text)) Then
                    Log.WriteMessage(" ModifyDescriptorDialog.btnModify_Click -  Exit in Middle 1 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return
                End If

                Dim findString As String = String.Empty
                Dim descriptorTable As DataTable = GlobalDataSet.Tables(descriptorsTableName)
                findString = String.Format("DescriptorName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
                Dim rows = descriptorTable.Select(findString)
                ' Takes the first row matching the descriptor name; the descriptors table is
                ' expected to hold one for each descriptor shown in this mode.
                Dim row = rows(0)
                row("MaxVotesPerDescriptor") = Convert.ToInt32(txtMaxVotesPerDescriptor.Text)
                ' Inside this block the old election flag is set, so the Else branch runs and
                ' stores 0 as the weight.
                If Not oldElectionFunctionalityFlag Then
                    row("WeightPerDescriptor") = Convert.ToInt32(txtWeightPerDescriptor.Text)
                Else
                    'This is to remove error in upgraded presentations in old election functionality flag where the 
                    'new column does not have values
                    row("WeightPerDescriptor") = 0
                End If

                ' AcceptChanges commits the new max votes straight away, before the type-change
                ' logic below runs.
                descriptorTable.AcceptChanges()
            End If

            ' Open-ended was chosen while the descriptor was close-ended, so its stored value list
            ' has to be removed, and that is confirmed with the user first.
            If (cmbDescriptorType.SelectedItem.Equals("Open Ended")) And (Not _originalType = OriginalDescriptorType.Open) Then
                If MessageBox.Show(My.Resources.TeamSettingResetMessage, GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    'Call function to change close ended descriptor to open ended 
                    CloseToOpen()

                    'Remove Close Ended Descriptor From Descriptor List
                    If (appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag) Then
                        ' In the newer election mode the descriptor's row is also removed from the
                        ' close-ended descriptors list, and a missing row is tolerated.
                        Dim findString As String = String.Format("DescriptorName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
                        Dim row = closeEndedDescriptorTable.Select(findString)
                        If row.Length > 0 Then
                            closeEndedDescriptorTable.Rows.Remove(row(0))
                        End If
                        closeEndedDescriptorTable.AcceptChanges()
                    End If

                    ' Setting Saved to msoFalse marks the active presentation as modified, so
                    ' PowerPoint asks to save the changed data when it closes.
                    _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                    _powerpointApplicationObject.ActivePresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse
                    _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                    _powerpointApplicationObject.ActivePresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse

                    Dim obj As New PublicFunctions
                    ' Teams built on this descriptor's values are deleted, because the descriptor
                    ' no longer has a fixed set of values.
                    obj.DeleteTeams(cmbDescriptorName.Text)
                End If
            ElseIf (cmbDescriptorType.SelectedItem.Equals("Open Ended")) And (_originalType.Equals(OriginalDescriptorType.Open)) Then
                ' Choosing open-ended for a descriptor that is already open-ended only shows a
                ' notice and returns focus to the type combo so the user can pick again.
                If MessageBox.Show(String.Format("'{0}' {1}", cmbDescriptorName.SelectedItem, My.Resources.OpenEndedDescriptorMessage), GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                    cmbDescriptorType.Focus()
                    Log.WriteMessage(" ModifyDescriptorDialog.btnModify_Click -  Exit in Middle 3 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return
                End If

            ElseIf cmbDescriptorType.SelectedItem.Equals("Close Ended") Then
                'Add Close Ended Data to the descriptor
                AddCloseEndedData.DefInstance.FormNameForAddCloseEndedData = AddCloseEndedData.FormName.ModifyDescriptorValues
                ' Close-ended always goes through AddCloseEndedData in its modify-values mode,
                ' whatever the original type, and is shown modally with the descriptor name
                ' preset.
                AddCloseEndedData.DefInstance.DescriptorName = cmbDescriptorName.SelectedItem.ToString()
                AddCloseEndedData.DefInstance.ShowDialog(OwnerForParticipantListDialogs)
            End If

        Catch ex As Exception
            Log.WriteMessage(" ModifyDescriptorDialog.btnModify_Click - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ModifyDescriptorDialog.btnModify_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    '''Name	                    -	CloseToOpen
    '''Inputs	                    -	None
    '''Output	                    -	None    
    '''Processing	                -	Deletes the selected descriptor's values from the custom field info table in the dataset 
    Public Sub CloseToOpen()
        ' Removes every field-info row for the selected descriptor, which is what makes it count
        ' as open-ended on the next selection.
        Dim findString As String = String.Empty
        Dim rowCollection As DataRow()
        Dim intRowCount As Integer
        Try
            Log.WriteMessage(" ModifyDescriptorDialog.CloseToOpen -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            findString = String.Format("FieldName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
            rowCollection = GlobalDataSet.Tables(_customFieldInfoTableName).Select(findString)

            ' The matching rows are collected by Select before any removal, so deleting them one
            ' by one does not disturb the loop.
            For intRowCount = 0 To rowCollection.Length - 1
                GlobalDataSet.Tables(_customFieldInfoTableName).Rows.Remove(rowCollection(intRowCount))
            Next

            ' Committing here makes the deletions permanent, so a later RejectChanges cannot bring
            ' the old values back.
            GlobalDataSet.Tables(_customFieldInfoTableName).AcceptChanges()

            MessageBox.Show(String.Format("'{0}' {1}", cmbDescriptorName.SelectedItem, My.Resources.DescriptorModifyToOpenMessage), GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Log.WriteMessage(" ModifyDescriptorDialog.CloseToOpen - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ModifyDescriptorDialog.CloseToOpen -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    '''Name	                    -	OpenToClose
    '''Inputs	                    -	None
    '''Output	                    -	None
    '''Processing	                -	Replaces the selected descriptor's values in the custom field info table with the listed values  
    '''     	                    -	Clears team member values that are not in the list
    Public Sub OpenToClose()
        ' Replaces the descriptor's stored values with the entries in cmbDescriptorData and blanks
        ' any team member value that is not among them.
        Dim findString As String = String.Empty
        Dim rowCollection As DataRow()
        Dim intRowCount As Integer
        Dim newFieldRow As DataRow
        Dim modifyFieldRow As DataRow

        Try
            Log.WriteMessage(" ModifyDescriptorDialog.OpenToClose -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' An empty value list returns early with nothing changed, since otherwise every team
            ' member's value would be cleared.
            If cmbDescriptorData.Items.Count <= 0 Then
                Log.WriteMessage(" ModifyDescriptorDialog.OpenToClose -  Exit in Middle ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return
            End If
            findString = String.Format("FieldName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
            rowCollection = GlobalDataSet.Tables(_customFieldInfoTableName).Select(findString)

            ' Existing values are removed first, so the table ends up holding exactly the listed
            ' entries with no leftovers.
            If rowCollection.Length > 0 Then
                For intRowCount = 0 To rowCollection.Length - 1
                    GlobalDataSet.Tables(_customFieldInfoTableName).Rows.Remove(rowCollection(intRowCount))
                Next
            End If

            ' One field-info row is added for each list entry, the blank entry included when it is
            ' present.
            For intRowCount = 0 To cmbDescriptorData.Items.Count - 1
                newFieldRow = GlobalDataSet.Tables(_customFieldInfoTableName).NewRow()
                newFieldRow.Item("FieldName") = cmbDescriptorName.SelectedItem.ToString()
                newFieldRow.Item("FieldValue") = cmbDescriptorData.Items(intRowCount)
                GlobalDataSet.Tables(_customFieldInfoTableName).Rows.Add(newFieldRow)
            Next

            For Each modifyFieldRow In GlobalDataSet.Tables(_teammembersTableName).Rows
                ' A member whose value is missing from the list has it cleared; with the list "",
                ' "Red", "Blue", a member holding "Green" becomes "" while "Red" stays.
                If Not cmbDescriptorData.Items.Contains((modifyFieldRow.Item(cmbDescriptorName.SelectedItem)).ToString) Then
                    modifyFieldRow.Item((cmbDescriptorName.SelectedItem).ToString) = ""
                End If
            Next

            ' Both tables are committed only after every step has succeeded, so the Catch below
            ' can still undo the whole conversion.
            GlobalDataSet.Tables(_customFieldInfoTableName).AcceptChanges()
            GlobalDataSet.Tables(_teammembersTableName).AcceptChanges()
        Catch ex As Exception
            Log.WriteMessage(" ModifyDescriptorDialog.OpenToClose - Exception1: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' RejectChanges restores both tables to their last committed state, undoing the
            ' removed and added field rows and the cleared member values.
            GlobalDataSet.Tables(_customFieldInfoTableName).RejectChanges()
            GlobalDataSet.Tables(_teammembersTableName).RejectChanges()
        Finally
            Try
                ' Runs on success and on failure alike: the value list is emptied and the
                ' descriptor is marked close-ended.
                cmbDescriptorData.Items.Clear()
                _originalType = OriginalDescriptorType.Close
            Catch ex As Exception
                Log.WriteMessage(" ModifyDescriptorDialog.OpenToClose - Exception2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
        End Try
        Log.WriteMessage(" ModifyDescriptorDialog.OpenToClose -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Class
