' Runs a modal dialog that adds, renames or deletes a custom participant descriptor. It keeps
' three things in step: the label and input cells of AddParticipantDialog's TableLayoutPanel1, the
' per-presentation tables in CommonVariableDeclaration.GlobalDataSet, and, under the election
' license, the descriptor tables. The caller sets SelectedOperation, and ControlPositionIndex for
' an add, before the form loads. Load then builds table names from the presentation's
' PresentationID property, fills the name list from the existing labels and lays out the controls
' for that operation. On success btnOK_Click validates the entry, updates the data tables, changes
' the grid through AddCustomDescriptor, DeleteCustomDescriptor or EditCustomDescriptor, then
' disposes the form.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal
Imports System.Globalization.CultureInfo
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Threading
Imports DraneTo
''' <summary>
''' A form whose working state lives in the fields below and in shared globals. It is normally
''' reached through DefInstance, and the OK, Cancel, Escape and FormClosed paths all end in
''' MyBase.Dispose, so the next DefInstance read builds a new instance with clean fields.
''' </summary>
Public Class CustomFieldCaptionDialog
    ''' <summary>
    ''' The explicit values 0 and 1 keep the numbering stable even if members are reordered or new
    ''' ones are inserted.
    ''' </summary>
    Public Enum FormName
        AddParticipant = 0
        ViewEditParticipant = 1
    End Enum

    ''' <summary>
    ''' Chooses both the layout built in CustomFieldCaptionDialog_Load and the branch taken in
    ''' btnOK_Click. It has to be set before the form loads, because Load reads it only once when
    ''' deciding which controls to show.
    ''' </summary>
    Public Enum Operation
        add     'add custom descriptor
        edit    'edit custom descriptor
        delete  'delete custom descriptor
    End Enum

    ''' <summary>
    ''' Backing field for DefInstance. It is replaced by a new form whenever it is Nothing or the
    ''' cached form has already been disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As CustomFieldCaptionDialog

    Private _selectedOperation As Operation
    Private _formNameonCustomFields As FormName
    ''' <summary>
    ''' Slot number used by AddCustomDescriptor to pick lblCustomFieldN and txtCustomFieldN. Only 1
    ''' to 19 match a case there, so any other value makes an add change no grid control.
    ''' </summary>
    Private _controlIndexInteger As Integer

    ''' <summary>
    ''' Built in Load from the presentation's PresentationID custom property plus a fixed suffix;
    ''' for example, an ID of P7 gives P7_TeamMembersDataTable. These names stay empty until Load
    ''' runs.
    ''' </summary>
    Private _teamMembersTableName As String = String.Empty
    Private _customFieldInfoTableName As String = String.Empty
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

    ''' <summary>
    ''' Filled only under the election license. Outside it these names stay empty and
    ''' closeEndedDescriptorTable stays Nothing, and every use of the table below sits behind the
    ''' same license check.
    ''' </summary>
    Private descriptorsTableName As String = String.Empty
    Private closeEndedDescriptorsTableName As String = String.Empty
    ''' <summary>
    ''' A live reference into GlobalDataSet, so rows added, removed or renamed through it change the
    ''' shared table itself. Load calls AcceptChanges on it so that btnCancel_Click can
    ''' RejectChanges back to that point.
    ''' </summary>
    Private closeEndedDescriptorTable As DataTable = Nothing
    Public Sub New()

        ' Makes resource lookups such as the My.Resources titles follow the user's regional
        ' culture. It runs before InitializeComponent so that designer-loaded resources use the
        ' same culture.
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture

        ' This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub


#Region "Properties"

    ''' <summary>
    ''' Read by Load and by btnOK_Click. Changing it after the form has loaded alters which OK
    ''' branch runs, but not the layout that Load already built.
    ''' </summary>
    Property SelectedOperation() As Operation
        Get
            Return _selectedOperation
        End Get
        Set(ByVal value As Operation)
            _selectedOperation = value
        End Set
    End Property

    ''' <summary>
    ''' Must hold the target slot, 1 to 19, before btnOK_Click runs an add; edit and delete find
    ''' their slot by label text instead.
    ''' </summary>
    Property ControlPositionIndex() As Integer
        Get
            Return _controlIndexInteger
        End Get
        Set(ByVal value As Integer)
            _controlIndexInteger = value
        End Set
    End Property

    Property FormNameforCustomFieldCaptions() As FormName
        Get
            Return _formNameonCustomFields
        End Get
        Set(ByVal value As FormName)
            _formNameonCustomFields = value
        End Set
    End Property

    ''' <summary>
    ''' Lazy single-instance accessor. A form closed through Dispose reports IsDisposed, so the next
    ''' read creates a fresh dialog instead of handing back a dead one. The setter replaces the
    ''' cached instance directly, with no such check.
    ''' </summary>
    Public Shared Property DefInstance() As CustomFieldCaptionDialog
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New CustomFieldCaptionDialog()
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal value As CustomFieldCaptionDialog)
            m_vb6FormDefInstance = value
        End Set
    End Property

#End Region

#Region "Custom Field Caption Events Handlers"

    ''' <summary>
    ''' When this form loses activation, for example to a message box, the close-ended value list is
    ''' emptied outside the election license. btnOK_Click saves and restores that list around its
    ''' duplicate-name message for this reason.
    ''' </summary>
    Private Sub CustomFieldCaptionDialog_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CustomFieldCaptionDialog_Deactivate -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            If CommonVariableDeclaration.appVersion <> CommonVariableDeclaration.VersionType.ElectionLicense Then
                Me.cmbDescriptorData.Items.Clear()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CustomFieldCaptionDialog_Deactivate - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CustomFieldCaptionDialog_Deactivate -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Under the new election functionality, releases the close-ended table reference, then
    ''' disposes the form so DefInstance builds a fresh one on the next use.
    ''' </summary>
    Private Sub CustomFieldCaptionDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CustomFieldCaptionDialog_FormClosed -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                If (Not CommonVariableDeclaration.oldElectionFunctionalityFlag) Then
                    Common_Functions.ReleaseObject(closeEndedDescriptorTable)
                End If
            End If
            MyBase.Dispose()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CustomFieldCaptionDialog_FormClosed - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CustomFieldCaptionDialog_FormClosed -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    '''<summary>
    '''Handles the Load event of the CustomFieldCaptionDialog class.
    '''</summary>
    '''<param name="sender">Source of the event.</param>
    '''<param name="e">Event arguments.</param>
    Private Sub CustomFieldCaptionDialog_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles Me.Load
        ' Every step below sits in one Try. A failure, such as a missing PresentationID property
        ' or a missing close-ended table making AcceptChanges throw, is logged and leaves the rest
        ' of the layout unapplied.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CustomFieldCaptionDialog_Load -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Me.Icon = CType(Common_Functions.GetResourceObject("TalronoIcon"), Icon)

            ' PowerPoint interop: the active presentation's PresentationID custom document
            ' property prefixes every per-presentation table name, so all the names below share
            ' one prefix.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' Column names of the team-members table are the descriptor captions; delete removes a
            ' column and edit renames one.
            _teamMembersTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString() & "_TeamMembersDataTable"

            ' Holds rows whose FieldName is a descriptor caption; edit renames them and
            ' DeleteDescriptorData removes them.
            _customFieldInfoTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString() & "_CustomFieldInfoDataTable"
            If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                ' Holds one row per descriptor with MaxVotesPerDescriptor and WeightPerDescriptor,
                ' used only with the old election functionality.
                descriptorsTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString() & "_DescriptorsDataTable"

                closeEndedDescriptorsTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString() & "_CloseEndedDescriptorsDataTable"
                ' Fetches the shared close-ended table and marks its current rows as the baseline.
                ' Any change made while the dialog is open can then be undone by RejectChanges in
                ' btnCancel_Click, or committed by AcceptChanges in btnOK_Click.
                closeEndedDescriptorTable = CommonVariableDeclaration.GlobalDataSet.Tables(closeEndedDescriptorsTableName)
                closeEndedDescriptorTable.AcceptChanges()
            End If

            ' Both lists start empty on every load. Setting cmbDescriptorType to its first entry
            ' can raise cmbDescriptorValue_SelectedIndexChanged, which does nothing while the name
            ' box is blank.
            Me.cmbDescriptorName.Items.Clear()
            Me.cmbDescriptorData.Items.Clear()
            Me.cmbDescriptorType.SelectedIndex = 0

            ' Only edit and delete need the existing names. Slots labelled First Name or Last
            ' Name, or accepted by Common_Functions.IsDefaultElectionDescriptor, are left out, so
            ' built-in fields never appear in the list to be renamed or deleted.
            If Me.SelectedOperation = Operation.edit OrElse Me.SelectedOperation = Operation.delete Then

                ' Scans all 19 slots. Each lblCustomFieldN must exist in TableLayoutPanel1; a
                ' missing one makes the lookup return Nothing and the Text read throw into the
                ' Catch. Blank labels are dropped by AddCustomDescriptorToComboBox.
                For index = 1 To 19
                    If AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("lblCustomField" & index.ToString()).Text <> "First Name" And AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("lblCustomField" & index.ToString()).Text <> "Last Name" And Not Common_Functions.IsDefaultElectionDescriptor(AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("lblCustomField" & index.ToString()).Text) Then
                        AddCustomDescriptorToComboBox(AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("lblCustomField" & index.ToString()).Text)
                    End If
                Next
            End If
            ' The type picker is usable only when a non-blank name has been entered. The KeyUp and
            ' LostFocus handlers keep applying this rule afterwards.
            If Trim(txtDescriptorName.Text).Length > 0 Then
                cmbDescriptorType.Enabled = True
            Else
                cmbDescriptorType.Enabled = False
            End If

            ' For edit, the existing-name list is shown above a new-name box and the type picker
            ' is hidden, because a rename never touches the descriptor's type.
            If Me.SelectedOperation = Operation.edit Then

                If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                    ' Under the election license the label and input pair sits further right, at x
                    ' 53 and 161, instead of x 29 and 139 in the other layout.
                    Me.lblEnterFieldName.Location = New Point(53, 33)
                    Me.cmbDescriptorName.Location = New Point(161, 30)
                    Me.lblEnterNewFieldName.Location = New Point(53, 64)
                    Me.txtDescriptorName.Location = New Point(161, 64)
                    ' With the old election functionality, the max-votes box is shown so
                    ' btnOK_Click can validate and store it. Otherwise both the votes inputs and
                    ' the weight inputs are hidden. The weight inputs are hidden in both cases.
                    If CommonVariableDeclaration.oldElectionFunctionalityFlag Then
                        Me.lblWeightPerDescriptor.Visible = False
                        Me.txtWeightPerDescriptor.Visible = False
                        Me.lblVotesPerDescriptor.Visible = True
                        Me.txtMaxVotesPerDescriptor.Visible = True
                    Else
                        Me.lblWeightPerDescriptor.Visible = False
                        Me.txtWeightPerDescriptor.Visible = False
                        Me.lblVotesPerDescriptor.Visible = False
                        Me.txtMaxVotesPerDescriptor.Visible = False
                    End If

                Else
                    Me.lblEnterFieldName.Location = New Point(29, 33)
                    Me.cmbDescriptorName.Location = New Point(139, 30)
                    Me.lblEnterNewFieldName.Location = New Point(29, 64)
                    Me.txtDescriptorName.Location = New Point(139, 64)
                End If
                ' Clears text left from an earlier use so the new name always starts blank.
                Me.txtDescriptorName.Text = ""
                lblEnterNewFieldName.Visible = True
                cmbDescriptorName.Visible = True
                lblEnterFieldName.Visible = True
                Me.txtDescriptorName.Visible = True
                Me.lblDescriptorType.Visible = False
                Me.cmbDescriptorType.Visible = False

                ' Focus plus tab order put the user on the name list first, then the new name, OK
                ' and Cancel.
                Me.cmbDescriptorName.Focus()
                Me.cmbDescriptorName.TabIndex = 0
                Me.txtDescriptorName.TabIndex = 1
                Me.btnOK.TabIndex = 2
                Me.btnCancel.TabIndex = 3

                Me.Text = My.Resources.RENAME_DESCRIPTOR_TITLE
                Me.btnOK.Text = My.Resources.RENAME_DESCRIPTOR_BUTTON

                ' Preselecting the first name raises cmbDescriptorName_SelectedIndexChanged, which
                ' under the old election functionality loads that descriptor's max votes. With no
                ' custom descriptors the list stays unselected, so OK has no SelectedItem to work
                ' on.
                If Me.cmbDescriptorName.Items.Count > 0 Then
                    Me.cmbDescriptorName.SelectedIndex = 0
                End If
            ElseIf Me.SelectedOperation = Operation.delete Then

                Me.txtDescriptorName.Text = ""
                ' Delete shows only the name list. It takes the y 50 row because the new-name box
                ' is hidden.
                lblEnterFieldName.Location = New Point(29, 53)
                cmbDescriptorName.Location = New Point(139, 50)
                lblEnterFieldName.Visible = True
                cmbDescriptorName.Visible = True
                lblEnterNewFieldName.Visible = False
                txtDescriptorName.Visible = False
                Me.lblDescriptorType.Visible = False
                Me.cmbDescriptorType.Visible = False

                ' Delete tab order skips the hidden new-name box: list, OK, Cancel.
                Me.cmbDescriptorName.Focus()
                Me.cmbDescriptorName.TabIndex = 0
                Me.btnOK.TabIndex = 1
                Me.btnCancel.TabIndex = 2

                Me.Text = My.Resources.DELETE_DESCRIPTOR_TITLE
                Me.btnOK.Text = My.Resources.DELETE_DESCRIPTOR_BUTTON

                ' Raises cmbDescriptorName_SelectedIndexChanged just as the edit path does, which
                ' may make the votes inputs visible.
                If Me.cmbDescriptorName.Items.Count > 0 Then
                    Me.cmbDescriptorName.SelectedIndex = 0
                End If
                ' These lines must follow the preselection above, whose event handler may have
                ' shown the votes inputs. Delete never reads them.
                Me.lblVotesPerDescriptor.Visible = False
                Me.txtMaxVotesPerDescriptor.Visible = False
            ElseIf Me.SelectedOperation = Operation.add Then


                ' For add, the new-name box and the type picker replace the name list, with the
                ' same left and right offsets per license as the edit layout.
                If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                    Me.lblEnterNewFieldName.Location = New Point(53, 30)
                    Me.txtDescriptorName.Location = New Point(161, 30)
                    Me.lblDescriptorType.Location = New Point(62, 66)
                    Me.cmbDescriptorType.Location = New Point(161, 63)
                    If CommonVariableDeclaration.oldElectionFunctionalityFlag Then
                        Me.lblWeightPerDescriptor.Visible = False
                        Me.txtWeightPerDescriptor.Visible = False
                        Me.lblVotesPerDescriptor.Visible = True
                        Me.txtMaxVotesPerDescriptor.Visible = True
                    Else
                        Me.lblWeightPerDescriptor.Visible = False
                        Me.txtWeightPerDescriptor.Visible = False
                        Me.lblVotesPerDescriptor.Visible = False
                        Me.txtMaxVotesPerDescriptor.Visible = False
                    End If

                Else
                    Me.lblEnterNewFieldName.Location = New Point(29, 30)
                    Me.txtDescriptorName.Location = New Point(139, 30)
                    Me.lblDescriptorType.Location = New Point(37, 66)
                    Me.cmbDescriptorType.Location = New Point(139, 63)
                End If

                ' Clears any earlier name. The type picker then stays disabled until a name is
                ' typed.
                Me.txtDescriptorName.Text = ""
                Me.lblEnterNewFieldName.Visible = True
                Me.txtDescriptorName.Visible = True
                Me.cmbDescriptorName.Visible = False
                Me.lblEnterFieldName.Visible = False
                Me.lblDescriptorType.Visible = True
                Me.cmbDescriptorType.Visible = True
                ' Resets the type so that every new descriptor starts at the first entry.
                cmbDescriptorType.SelectedIndex = 0
                Me.txtDescriptorName.Focus()
                Me.txtDescriptorName.TabIndex = 0
                Me.cmbDescriptorType.TabIndex = 1
                Me.btnOK.TabIndex = 2
                Me.btnCancel.TabIndex = 3

                Me.Text = My.Resources.ADD_DESCRIPTOR_TITLE
                Me.btnOK.Text = My.Resources.ADD_DESCRIPTOR_BUTTON
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CustomFieldCaptionDialog_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CustomFieldCaptionDialog_Load -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnCancel control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Under the new election functionality, Cancel discards every change to
        ' closeEndedDescriptorTable made since Load's AcceptChanges, then disposes the form. No
        ' other table is touched on this path.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnCancel_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                If (Not CommonVariableDeclaration.oldElectionFunctionalityFlag) Then
                    Me.closeEndedDescriptorTable.RejectChanges()
                    Common_Functions.ReleaseObject(closeEndedDescriptorTable)
                End If
            End If

            MyBase.Dispose()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnCancel_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnCancel_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Raises the <see cref="E:System.Windows.Forms.Form.KeyDown" /> event.
    ''' </summary>
    ''' <param name="e">A <see cref="T:System.Windows.Forms.KeyEventArgs" /> that contains the event data.</param>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Escape closes the dialog by disposing it, after the base class has raised KeyDown for
        ' any listeners.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.OnKeyDown -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then
                MyBase.Dispose()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.OnKeyDown - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.OnKeyDown -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub
    ''' <summary>
    ''' Accepts whole numbers from 0 to 10 inclusive and shows a message for the first rule broken,
    ''' in this order: blank, not an integer, above 10, below 0. For example, "10" and "0" pass,
    ''' "11" and "-1" fail, and "2.5" fails at the parse. Any unexpected exception also gives False.
    ''' </summary>
    Private Function IsValidMaxVotesPerDesc(ByVal maxVotesPerDesc As String) As Boolean
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.IsValidMaxVotesPerDesc -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Null and empty text are rejected before parsing, so the parse below only ever sees
            ' non-empty text.
            If String.IsNullOrEmpty(maxVotesPerDesc) Then
                MessageBox.Show(("Max votes per descriptor field can not be blank"), Common_Functions.GetResourceObject("APPLICATION_NAME"))
                CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.IsValidMaxVotesPerDesc -  Return in Middle 1 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Return False
            End If

            Dim intMaxVotesPerDesc As Integer = 0
            Try
                ' Convert.ToInt32 parses with the current culture and allows surrounding white
                ' space, so " 7 " passes. Text outside the Int32 range throws as well and is
                ' reported as not a whole number.
                intMaxVotesPerDesc = Convert.ToInt32(maxVotesPerDesc)
            Catch
                MessageBox.Show(("Max votes per descriptor field must be a whole number"), Common_Functions.GetResourceObject("APPLICATION_NAME"))
                CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.IsValidMaxVotesPerDesc -  Return in Middle 2 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Return False
            End Try
            If intMaxVotesPerDesc > 10 Then
                MessageBox.Show(("Max votes per descriptor field must be less than or equal to 10"), Common_Functions.GetResourceObject("APPLICATION_NAME"))
                CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.IsValidMaxVotesPerDesc -  Return in Middle 3 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Return False
            End If
            ' Only reached for values already known to be 10 or less, so this check catches values
            ' from -1 down to Int32.MinValue.
            If intMaxVotesPerDesc < 0 Then
                MessageBox.Show(("Max votes per descriptor field must be a non negative value"), Common_Functions.GetResourceObject("APPLICATION_NAME"))
                CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.IsValidMaxVotesPerDesc -  Return in Middle 4 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Return False
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.IsValidMaxVotesPerDesc - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.IsValidMaxVotesPerDesc -  Return after Exception ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Return False
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.IsValidMaxVotesPerDesc -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return True
    End Function
    ''' <summary>
    ''' Handles the Click event of the btnOK control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try

            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' An add of type Close Ended needs its values first. While cmbDescriptorData holds one
            ' item or none, the AddCloseEndedData dialog opens and OK does nothing else, so the
            ' user clicks OK again once values exist. This also keeps CreateControl's
            ' SelectedIndex = 0 on the new combo box in range.
            If Me.SelectedOperation = Operation.add AndAlso cmbDescriptorType.SelectedItem.Equals("Close Ended") AndAlso cmbDescriptorData.Items.Count <= 1 Then
                AddCloseEndedData.DefInstance.FormNameForAddCloseEndedData = AddCloseEndedData.FormName.CustomFieldCaption
                AddCloseEndedData.DefInstance.ShowDialog(CommonVariableDeclaration.OwnerForParticipantListDialogs)
                CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click -  Exit in Middle 1 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Exit Sub
            ElseIf Me.SelectedOperation = Operation.add OrElse Me.SelectedOperation = Operation.edit Then
                ' Add and edit both reject a blank or all-space name. Delete takes its name from
                ' the list, so it skips this check.
                If (Trim(txtDescriptorName.Text) = "") Then
                    MessageBox.Show(My.Resources.ValidDescriptorNameMessage, Common_Functions.GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtDescriptorName.Focus()
                    CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click -  Exit in Middle 2 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                    Exit Sub
                End If
            End If

            ' Both collections are used as name sets: each entry's key is a caption, and only
            ' Contains by key is read below.
            Dim index As Integer
            Dim preloadedCustomField As Collection = New Collection
            Dim customFields As New Collection

            ' Collects existing captions and stops at the first blank label, since DrawControls
            ' keeps the used slots contiguous from slot 1.
            For index = 1 To 19
                If AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("lblCustomField" & index.ToString).Text.Equals("") Then
                    Exit For
                End If
                ' Microsoft.VisualBasic.Collection keys ignore case, so every duplicate check
                ' below is case-insensitive. The stored value is the slot's caption-property name.
                customFields.Add("CustomField" & index.ToString & "Caption", AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("lblCustomField" & index.ToString).Text)
            Next

            ' Reserved names no descriptor may take. They are checked the same way, so "rowid" or
            ' "keypad id" is refused too.
            preloadedCustomField.Add("Keypad ID", "Keypad ID")
            preloadedCustomField.Add("RowId", "RowId")

            If Me.SelectedOperation = Operation.add Then

                ' Duplicate check on the trimmed name. For example, entering "region" while a
                ' field "Region" exists is refused.
                If (preloadedCustomField.Contains(Trim(txtDescriptorName.Text))) OrElse (customFields.Contains(Trim(txtDescriptorName.Text))) Then
                    ' Showing the message box deactivates this form, and
                    ' CustomFieldCaptionDialog_Deactivate may then clear cmbDescriptorData. The
                    ' items are copied first and added back afterwards, so the close-ended values
                    ' survive for a corrected name.
                    Dim cmbDescriptorDataItems As ArrayList = New ArrayList
                    For index = 0 To cmbDescriptorData.Items.Count - 1
                        cmbDescriptorDataItems.Add(cmbDescriptorData.Items(index))
                    Next
                    MessageBox.Show(String.Format("{0} '{1}' {2}", My.Resources.DescriptorNameMessage, Trim(txtDescriptorName.Text), My.Resources.DescriptorExistsMessage), Common_Functions.GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtDescriptorName.Focus()
                    For index = 0 To cmbDescriptorDataItems.Count - 1
                        cmbDescriptorData.Items.Add(cmbDescriptorDataItems(index))
                    Next
                    ' Drops the temporary copy once its items are back in the list.
                    cmbDescriptorDataItems = Nothing
                    CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click -  Exit in Middle 3 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                    Exit Sub
                End If
                ' Election-license data is written before the grid changes. With the old
                ' functionality, a descriptor row is added only after max votes validates; a
                ' failed weight check returns at once and leaves the dialog open.
                If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                    If CommonVariableDeclaration.oldElectionFunctionalityFlag Then
                        If IsValidMaxVotesPerDesc(txtMaxVotesPerDescriptor.Text) Then
                            If (Not ElectionSlideManager.IsValidWeightPerDesc(txtWeightPerDescriptor.Text)) Then
                                CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click -  Exit in Middle 4 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                                Return
                            End If
                            ' The new row gets the name as typed, max votes from the validated
                            ' text and a weight of 0 in this branch.
                            Dim descriptorsTable As System.Data.DataTable = CommonVariableDeclaration.GlobalDataSet.Tables(descriptorsTableName)
                            Dim dr As System.Data.DataRow = descriptorsTable.NewRow()
                            dr("DescriptorName") = txtDescriptorName.Text
                            dr("MaxVotesPerDescriptor") = Convert.ToInt32(txtMaxVotesPerDescriptor.Text)
                            If CommonVariableDeclaration.oldElectionFunctionalityFlag Then
                                dr("WeightPerDescriptor") = 0
                            Else
                                dr("WeightPerDescriptor") = Convert.ToInt32(txtWeightPerDescriptor.Text)
                            End If
                            descriptorsTable.Rows.Add(dr)
                            ' Committed at once, so no later RejectChanges can remove the new row.
                            descriptorsTable.AcceptChanges()
                        End If
                    ElseIf ElectionSlideManager.IsCloseEndedDescriptor(txtDescriptorName.Text, closeEndedDescriptorTable) Then
                        closeEndedDescriptorTable.AcceptChanges()
                    End If
                End If
                ' Builds the grid control in slot ControlPositionIndex only after all the checks
                ' above, so a refused entry leaves AddParticipantDialog unchanged.
                AddCustomDescriptor()
            ElseIf Me.SelectedOperation = Operation.delete Then
                ' Delete asks for confirmation first. Answering No changes nothing and keeps the
                ' dialog open.
                If (MessageBox.Show(String.Format("{0} '{1}' {2}", My.Resources.DeleteMessage, Trim(cmbDescriptorName.Text), My.Resources.CustomDescriptorMessage), Common_Functions.GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)) = Windows.Forms.DialogResult.Yes Then
                    ' DataColumnCollection returns Nothing for an unknown name, so a descriptor
                    ' with no team-member column only loses its grid slot and its descriptor rows.
                    Dim col As DataColumn = CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).Columns(cmbDescriptorName.SelectedItem.ToString)

                    If Not IsNothing(col) Then
                        ' Removing the column drops that descriptor's value from every participant
                        ' row. AcceptChanges then commits the table's state.
                        CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).Columns.Remove(col)
                        CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).AcceptChanges()
                    End If
                    If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                        If CommonVariableDeclaration.oldElectionFunctionalityFlag Then
                            Dim descriptorsTable As System.Data.DataTable = CommonVariableDeclaration.GlobalDataSet.Tables(descriptorsTableName)
                            ' Single quotes are doubled for DataTable filter syntax; for example,
                            ' the name Team's becomes DescriptorName='Team''s'.
                            Dim select_statement As String = String.Format("DescriptorName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
                            ' Takes the first matching row and marks it Deleted, and AcceptChanges
                            ' then removes it for good. If no row matches, the index throws, the
                            ' outer Catch logs it and the form stays open.
                            descriptorsTable.Select(select_statement)(0).Delete()
                            descriptorsTable.AcceptChanges()
                            Common_Functions.ReleaseObject(descriptorsTable)
                        ElseIf ElectionSlideManager.IsCloseEndedDescriptor(cmbDescriptorName.SelectedItem, closeEndedDescriptorTable) Then
                            Dim select_statement As String = String.Format("DescriptorName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
                            ' Every close-ended row for the name is removed directly with
                            ' Rows.Remove, so nothing is left pending for RejectChanges.
                            Dim drs As DataRow() = closeEndedDescriptorTable.Select(select_statement)
                            For Each dr As DataRow In drs
                                closeEndedDescriptorTable.Rows.Remove(dr)
                            Next
                            closeEndedDescriptorTable.AcceptChanges()
                        End If
                    End If
                    ' Runs while cmbDescriptorName still holds the deleted name.
                    ' DeleteCustomDescriptor finds the slot by matching that text against the
                    ' labels, and DeleteTeams below receives the same name.
                    DeleteCustomDescriptor()

                    Dim publicFunctionsObject As PublicFunctions = New PublicFunctions()
                    ' Hands the deleted name to PublicFunctions.DeleteTeams, then releases the
                    ' helper object.
                    publicFunctionsObject.DeleteTeams(cmbDescriptorName.SelectedItem.ToString())
                    Common_Functions.ReleaseObject(publicFunctionsObject)
                Else
                    CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click -  Exit in Middle 5 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                    Exit Sub
                End If
            ElseIf Me.SelectedOperation = Operation.edit Then
                Dim select_statement = String.Empty

                ' Renaming to any existing caption is refused with an information message. This
                ' includes the descriptor's own current name or a case variant of it, since that
                ' name is also in customFields.
                If preloadedCustomField.Contains(Trim(txtDescriptorName.Text)) OrElse (customFields.Contains(Trim(txtDescriptorName.Text))) Then
                    MessageBox.Show(String.Format("{0} '{1}' {2}", My.Resources.DescriptorNameMessage, Trim(txtDescriptorName.Text), My.Resources.DescriptorExistsMessage), Common_Functions.GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtDescriptorName.Focus()
                    CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click -  Exit in Middle 6 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                    Exit Sub
                End If
                ' Inner Try: if the rename fails, the Catch rolls back the pending changes in the
                ' custom-field-info and team-members tables. The method then still continues to
                ' EditTeamIdentificationItem and Dispose below.
                Try

                    If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                        If CommonVariableDeclaration.oldElectionFunctionalityFlag Then
                            If IsValidMaxVotesPerDesc(txtMaxVotesPerDescriptor.Text) Then
                                If (Not ElectionSlideManager.IsValidWeightPerDesc(txtMaxVotesPerDescriptor.Text)) Then
                                    CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click -  Exit in Middle 7 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                                    Return
                                End If
                                Dim descriptorsTable As System.Data.DataTable = CommonVariableDeclaration.GlobalDataSet.Tables(descriptorsTableName)
                                select_statement = String.Format("DescriptorName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))

                                ' Finds the row by the old name and renames it in place. Max votes
                                ' come from the box and weight is reset to 0; AcceptChanges
                                ' commits the result.
                                Dim dr As DataRow = descriptorsTable.Select(select_statement)(0)

                                dr("DescriptorName") = txtDescriptorName.Text
                                dr("MaxVotesPerDescriptor") = Convert.ToInt32(txtMaxVotesPerDescriptor.Text)
                                dr("WeightPerDescriptor") = 0
                                descriptorsTable.AcceptChanges()
                            End If
                        ElseIf ElectionSlideManager.IsCloseEndedDescriptor(cmbDescriptorName.SelectedItem, closeEndedDescriptorTable) Then
                            ' Every close-ended row of the old name is renamed, so the values
                            ' follow the descriptor to its new name.
                            select_statement = String.Format("DescriptorName='{0}'", Replace(CStr(cmbDescriptorName.SelectedItem), "'", "''"))
                            Dim drs As DataRow() = closeEndedDescriptorTable.Select(select_statement)
                            For Each dr As DataRow In drs
                                dr("DescriptorName") = txtDescriptorName.Text
                            Next
                            closeEndedDescriptorTable.AcceptChanges()
                        End If
                    End If

                    ' The filter uses the old name. The matching FieldName rows are renamed but
                    ' not accepted, so the Catch below can still revert them.
                    select_statement = String.Format("FieldName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
                    If _customFieldInfoTableName Is Nothing Then
                        Dim powerpointApp As Microsoft.Office.Interop.PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject()

                        _customFieldInfoTableName = powerpointApp.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString & "_CustomFieldInfoDataTable"
                    End If

                    ' The table may not exist, in which case no FieldName rows are renamed.
                    If Not (CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName) Is Nothing) Then
                        Dim customfieldRows() As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName).Select(select_statement)
                        If Not customfieldRows Is Nothing AndAlso customfieldRows.Length > 0 Then
                            For index = 0 To customfieldRows.Length - 1
                                customfieldRows(index).Item("FieldName") = txtDescriptorName.Text
                            Next
                        End If
                    End If
                    ' Order matters here. EditCustomDescriptor and the column rename both look up
                    ' by the old name in cmbDescriptorName.SelectedItem, so that selection must
                    ' not change before they run.
                    EditCustomDescriptor()
                    If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).Columns(cmbDescriptorName.SelectedItem.ToString)) Then
                        ' Renaming the DataColumn keeps every participant's stored value under the
                        ' trimmed new caption.
                        CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).Columns(cmbDescriptorName.SelectedItem.ToString).ColumnName = Trim(txtDescriptorName.Text)
                    End If
                Catch ex As Exception
                    ' Rolls back the FieldName renames still pending in the custom-field-info
                    ' table, when that table exists.
                    If (Not _customFieldInfoTableName Is Nothing) Then
                        If (Not (CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName) Is Nothing)) Then
                            CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName).RejectChanges()
                        End If
                    End If
                    ' Rolls back pending row changes in the team-members table.
                    CommonVariableDeclaration.GlobalDataSet.Tables(_teamMembersTableName).RejectChanges()
                End Try

                ' Runs whether or not the inner block succeeded, passing the old name and the
                ' trimmed new name to PublicFunctions.EditTeamIdentificationItem.
                Dim publicFunctionsObject As PublicFunctions = New PublicFunctions()
                publicFunctionsObject.EditTeamIdentificationItem(cmbDescriptorName.SelectedItem.ToString(), Trim(txtDescriptorName.Text))
                Common_Functions.ReleaseObject(publicFunctionsObject)
            End If
            ' Reached on every completed add, delete or edit. It closes the dialog so that
            ' DefInstance recreates it next time.
            MyBase.Dispose()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.btnOK_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cmbDescriptorValue control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub cmbDescriptorValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbDescriptorType.SelectedIndexChanged
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.cmbDescriptorValue_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Choosing Close Ended while a name is present opens AddCloseEndedData for that name.
            ' Because of the empty-name check, index resets made while the name is blank, as in
            ' the KeyUp and LostFocus handlers, never open it.
            If Not String.IsNullOrEmpty(Trim(txtDescriptorName.Text)) AndAlso cmbDescriptorType.SelectedItem.Equals("Close Ended") Then
                AddCloseEndedData.DefInstance.FormNameForAddCloseEndedData = AddCloseEndedData.FormName.CustomFieldCaption
                ' The descriptor name is handed over before ShowDialog, so the values dialog knows
                ' which descriptor it is filling.
                AddCloseEndedData.DefInstance.DescriptorName = txtDescriptorName.Text
                AddCloseEndedData.DefInstance.ShowDialog(CommonVariableDeclaration.OwnerForParticipantListDialogs)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.cmbDescriptorValue_SelectedIndexChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.cmbDescriptorValue_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Handles the LostFocus event of the txtCustomFieldValue control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub txtCustomFieldValue_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtDescriptorName.LostFocus
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.txtCustomFieldValue_LostFocus -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Keeps the type picker in step with the name. It is enabled when a non-blank name is
            ' present; otherwise it is reset to the first entry and disabled, so a Close Ended
            ' choice never outlives its name.
            If Trim(txtDescriptorName.Text).Length > 0 Then
                cmbDescriptorType.Enabled = True
            Else
                cmbDescriptorType.SelectedIndex = 0
                cmbDescriptorType.Enabled = False
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.txtCustomFieldValue_LostFocus - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.txtCustomFieldValue_LostFocus -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Handles the KeyUp event of the txtCustomFieldValue_KeyUp1 control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="KeyEventArgs"/> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub txtCustomFieldValue_KeyUp1(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtDescriptorName.KeyUp
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.txtCustomFieldValue_KeyUp1 -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Same rule as the LostFocus handler, applied on every key release, so the picker
            ' enables as soon as the first visible character is typed.
            If Trim(txtDescriptorName.Text).Length > 0 Then
                cmbDescriptorType.Enabled = True
            Else
                cmbDescriptorType.SelectedIndex = 0
                cmbDescriptorType.Enabled = False
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.txtCustomFieldValue_KeyUp1 - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.txtCustomFieldValue_KeyUp1 -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the cmbDescriptorName control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub cmbDescriptorName_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbDescriptorName.SelectedIndexChanged
        Dim select_statement As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.cmbDescriptorName_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Only the old election functionality keeps max votes per descriptor. The selected
            ' name's row fills and shows the votes box; a name with no row hides it.
            If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.ElectionLicense Then
                If CommonVariableDeclaration.oldElectionFunctionalityFlag Then
                    Dim descriptorsTable As System.Data.DataTable = CommonVariableDeclaration.GlobalDataSet.Tables(descriptorsTableName)
                    ' Same quote-doubling as the other filters, so names containing an apostrophe
                    ' still match.
                    select_statement = String.Format("DescriptorName='{0}'", Replace(cmbDescriptorName.SelectedItem.ToString(), "'", "''"))
                    Dim descriptorsRows() As System.Data.DataRow = descriptorsTable.Select(select_statement)
                    If (descriptorsRows.Count > 0) Then
                        lblVotesPerDescriptor.Visible = True
                        txtMaxVotesPerDescriptor.Visible = True
                        ' Shows the stored value as text, ready for edit to validate and write
                        ' back.
                        txtMaxVotesPerDescriptor.Text = descriptorsRows(0)("MaxVotesPerDescriptor").ToString()
                        If (Not CommonVariableDeclaration.oldElectionFunctionalityFlag) Then
                            txtWeightPerDescriptor.Text = descriptorsRows(0)("WeightPerDescriptor").ToString()
                        End If
                    Else
                        lblVotesPerDescriptor.Visible = False
                        txtMaxVotesPerDescriptor.Visible = False
                        If (Not CommonVariableDeclaration.oldElectionFunctionalityFlag) Then
                            lblWeightPerDescriptor.Visible = False
                            txtWeightPerDescriptor.Visible = False
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.cmbDescriptorName_SelectedIndexChanged - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.cmbDescriptorName_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

#End Region

#Region "Custom Field Caption Methods"

    ''' <summary>
    ''' Adds the custom caption.
    ''' </summary>
    Private Sub AddCustomDescriptor()
        ' Keeps the type as text. CreateControl builds a drop-down list for "Close Ended" and a
        ' text box for anything else.
        Dim customdescriptorTypeString As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.AddCustomDescriptor -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            customdescriptorTypeString = cmbDescriptorType.SelectedItem
            ' Each case passes the slot's label, the matching txtCustomFieldN name and the slot
            ' number as tab index. Values outside 1 to 19 match no case, so nothing is created.
            Select Case Me._controlIndexInteger
                Case 1
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField1, txtDescriptorName.Text, "txtCustomField1", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 1)
                    ' Runs after CreateControl, which reads the current leftMarginCustomDescriptor
                    ' and topMarginCustomDescriptor values to place the label.
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 2
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField2, txtDescriptorName.Text, "txtCustomField2", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 2)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 3
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField3, txtDescriptorName.Text, "txtCustomField3", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 3)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 4
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField4, txtDescriptorName.Text, "txtCustomField4", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 4)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 5
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField5, txtDescriptorName.Text, "txtCustomField5", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 5)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 6
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField6, txtDescriptorName.Text, "txtCustomField6", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 6)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 7
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField7, txtDescriptorName.Text, "txtCustomField7", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 7)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 8
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField8, txtDescriptorName.Text, "txtCustomField8", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 8)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 9
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField9, txtDescriptorName.Text, "txtCustomField9", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 9)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 10
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField10, txtDescriptorName.Text, "txtCustomField10", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 10)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 11
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField11, txtDescriptorName.Text, "txtCustomField11", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 11)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 12
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField12, txtDescriptorName.Text, "txtCustomField12", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 12)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 13
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField13, txtDescriptorName.Text, "txtCustomField13", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 13)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 14
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField14, txtDescriptorName.Text, "txtCustomField14", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 14)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 15
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField15, txtDescriptorName.Text, "txtCustomField15", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 15)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 16
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField16, txtDescriptorName.Text, "txtCustomField16", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 16)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 17
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField17, txtDescriptorName.Text, "txtCustomField17", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 17)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 18
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField18, txtDescriptorName.Text, "txtCustomField18", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 18)
                    Common_Functions.UpdateTopLeftMargin(False, False)
                Case 19
                    CreateControl(AddParticipantDialog.DefInstance.lblCustomField19, txtDescriptorName.Text, "txtCustomField19", customdescriptorTypeString, New Point(CommonVariableDeclaration.leftMarginCustomDescriptor, CommonVariableDeclaration.topMarginCustomDescriptor), 19)
                    Common_Functions.UpdateTopLeftMargin(False, False)
            End Select
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.AddCustomDescriptor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.AddCustomDescriptor -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Creates the control.
    ''' </summary>
    ''' <param name="CustomLabel">The custom label.</param>
    ''' <param name="LabelCaption">The label caption.</param>
    ''' <param name="Name">The name.</param>
    ''' <param name="Type">The type.</param>
    ''' <param name="Location">The location.</param>
    ''' <param name="TabIndexInteger">The tab index integer.</param>
    Private Sub CreateControl(ByRef CustomLabel As Label, ByVal LabelCaption As String, ByVal Name As String, ByVal Type As String, ByVal Location As Point, ByVal TabIndexInteger As Integer)
        ' Maps the slot number to a TableLayoutPanel1 cell. The row is the units digit; the column
        ' is 1 for slots 1 to 9 and 3 for slots 10 to 19. For example, slot 7 goes to column 1,
        ' row 7; slot 12 to column 3, row 2; slot 10 to column 3, row 0.
        Dim rowInteger As UInteger = 1
        Dim columnInteger As UInteger = 1
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CreateControl -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            rowInteger = TabIndexInteger Mod 10
            ' Math.Floor returns a Double. It is narrowed to Integer here, which is exact for
            ' these small values: 12 / 10 = 1.2 floors to 1.
            Dim rowDivisionInteger As Integer = Math.Floor(TabIndexInteger / 10)
            columnInteger += IIf(rowDivisionInteger > 0, rowDivisionInteger + 1, rowDivisionInteger)

            ' Close Ended values become a read-only drop-down list copied from cmbDescriptorData.
            ' Both kinds of control take the size of txtKeypadSerial, so every input matches that
            ' box.
            If Type.Equals("Close Ended") Then
                Dim TextCombobox As ComboBox = New ComboBox()
                TextCombobox.Size = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtKeypadSerial").Size
                TextCombobox.Name = Name
                For Each Item As Object In Me.cmbDescriptorData.Items
                    TextCombobox.Items.Add(Item)
                Next
                TextCombobox.DropDownStyle = ComboBoxStyle.DropDownList
                TextCombobox.Visible = True
                ' Needs at least one item. btnOK_Click only lets a Close Ended add through with
                ' two or more.
                TextCombobox.SelectedIndex = 0
                ' The tab index equals the slot number, so tabbing visits custom fields in slot
                ' order.
                TextCombobox.TabIndex = TabIndexInteger
                AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls.Add(TextCombobox, columnInteger, rowInteger)
            Else
                Dim TextBox1 As TextBox = New TextBox()
                TextBox1.Size = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtKeypadSerial").Size
                TextBox1.Name = Name
                TextBox1.Visible = True
                TextBox1.TabIndex = TabIndexInteger
                AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls.Add(TextBox1, columnInteger, rowInteger)
            End If

            ' The existing slot label is updated in place rather than created. Left sits 139 to
            ' the left of the shared left margin, and Top takes the shared top margin.
            CustomLabel.Text = LabelCaption
            CustomLabel.Visible = True
            CustomLabel.Left = CommonVariableDeclaration.leftMarginCustomDescriptor - 139
            CustomLabel.Top = CommonVariableDeclaration.topMarginCustomDescriptor
            ' Increased by one here and decreased by one in DeleteDescriptorData, so it tracks the
            ' number of custom inputs on the panel.
            AddParticipantDialog.DefInstance.ControlCountInteger += 1
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CreateControl - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.CreateControl -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Deletes the custom caption.
    ''' </summary>
    Private Sub DeleteCustomDescriptor()
        Dim locationString As String
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DeleteCustomDescriptor -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Finds the slot whose label text equals the selected name. Select Case takes the
            ' first matching case, so slot order decides when two labels match. The list never
            ' holds a blank name, so the empty labels of unused slots never match.
            locationString = String.Empty
            Select Case cmbDescriptorName.SelectedItem.ToString
                Case AddParticipantDialog.DefInstance.lblCustomField1.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField1")
                    ' Records the removed control's cell as "column,row", for example "1,3" for
                    ' slot 3. DrawControls parses it to move the next field into the vacated cell.
                    ' It is read before DeleteDescriptorData removes the control from the panel.
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField1, TextBoxControl)
                    ' DrawControls starts from this slot number and shifts every later slot up by
                    ' one.
                    DrawControls(1, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField2.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField2")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField2, TextBoxControl)
                    DrawControls(2, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField3.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField3")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField3, TextBoxControl)
                    DrawControls(3, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField4.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField4")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField4, TextBoxControl)
                    DrawControls(4, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField5.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField5")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField5, TextBoxControl)
                    DrawControls(5, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField6.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField6")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField6, TextBoxControl)
                    DrawControls(6, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField7.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField7")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField7, TextBoxControl)
                    DrawControls(7, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField8.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField8")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField8, TextBoxControl)
                    DrawControls(8, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField9.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField9")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField9, TextBoxControl)
                    DrawControls(9, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField10.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField10")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField10, TextBoxControl)
                    DrawControls(10, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField11.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField11")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField11, TextBoxControl)
                    DrawControls(11, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField12.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField12")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField12, TextBoxControl)
                    DrawControls(12, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField13.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField13")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField13, TextBoxControl)
                    DrawControls(13, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField14.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField14")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField14, TextBoxControl)
                    DrawControls(14, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField15.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField15")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField15, TextBoxControl)
                    DrawControls(15, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField16.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField16")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField16, TextBoxControl)
                    DrawControls(16, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField17.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField17")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField17, TextBoxControl)
                    DrawControls(17, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField18.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField18")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField18, TextBoxControl)
                    DrawControls(18, locationString)
                Case AddParticipantDialog.DefInstance.lblCustomField19.Text
                    Dim TextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls("txtCustomField19")
                    locationString = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl) & ","
                    locationString &= AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)

                    DeleteDescriptorData(AddParticipantDialog.DefInstance.lblCustomField19, TextBoxControl)
                    DrawControls(19, locationString)
            End Select
            ' Runs once after the Select Case, even when no label matched.
            Common_Functions.UpdateTopLeftMargin(True, False)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DeleteCustomDescriptor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DeleteCustomDescriptor -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Deletes the custom caption.
    ''' </summary>
    ''' <param name="CustomLabel">The custom label.</param>
    ''' <param name="CustomControl">The custom control.</param>
    Private Sub DeleteDescriptorData(ByRef CustomLabel As System.Windows.Forms.Label, ByRef CustomControl As Control)
        ' Removes every custom-field-info row whose FieldName equals the label's text and accepts
        ' the change. The Finally then clears the label and removes the input control, so the grid
        ' is updated whether or not the data step succeeded.
        Dim descriptorRows As System.Data.DataRow()
        Dim select_statement As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DeleteDescriptorData -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            If Not IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName)) Then
                select_statement = String.Format("FieldName='{0}'", Replace(CustomLabel.Text, "'", "''"))
                descriptorRows = CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName).Select(select_statement)
                ' Select returns an empty array when nothing matches; then the loop does nothing
                ' and only AcceptChanges runs.
                If Not IsNothing((descriptorRows)) Then
                    Dim descriptorRow As System.Data.DataRow
                    For Each descriptorRow In descriptorRows
                        CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName).Rows.Remove(descriptorRow)
                    Next
                    CommonVariableDeclaration.GlobalDataSet.Tables(_customFieldInfoTableName).AcceptChanges()
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DeleteDescriptorData - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' Clearing the label marks the slot as unused. btnOK_Click's caption scan stops at the
            ' first empty label, and DrawControls then fills this label from the next slot.
            CustomLabel.Text = ""

            Try
                AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls.Remove(CustomControl)
                ' Pairs with the increment in CreateControl. It is skipped if Remove throws.
                AddParticipantDialog.DefInstance.ControlCountInteger -= 1
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DeleteDescriptorData - Exception2: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            End Try

            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DeleteDescriptorData -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the custom caption.
    ''' </summary>
    ''' <param name="ControlInteger">The control integer.</param>
    ''' <param name="PreviousControlLocation">The previous control location.</param>
    Private Sub DrawControls(ByVal ControlInteger As Integer, ByVal PreviousControlLocation As String)
        ' Closes the gap left by a deleted slot by moving every later field up by one.
        ' txtCustomField(N+1) is renamed txtCustomFieldN and moved into the cell that N's control
        ' held, and lblCustomFieldN takes the next label's text, which is then cleared. For
        ' example, after slot 3 at "1,3" is deleted, field 4 moves to 1,3, field 5 to 1,4, and so
        ' on until a slot has no control.
        Dim NewTextBoxName As String = String.Empty
        Dim OldTextBoxname As String = String.Empty
        Dim newLabelName As String = String.Empty
        Dim oldLabelName As String = String.Empty
        Dim RedrawBool As Boolean = True
        Dim TextBoxControl As Control = Nothing
        Dim columnInteger As Integer = 0
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DrawControls -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' PreviousControlLocation must be "column,row" as built in DeleteCustomDescriptor. Any
            ' other form throws into the Catch, and then nothing moves.
            Dim PreviousControlColumn As Integer = PreviousControlLocation.Split(",")(0)
            Dim PreviousControlRow As Integer = PreviousControlLocation.Split(",")(1)
            ' Loops until the next slot number has no control, which keeps the used slots
            ' contiguous from slot 1.
            While RedrawBool
                NewTextBoxName = "txtCustomField" & (ControlInteger + 1).ToString
                OldTextBoxname = "txtCustomField" & ControlInteger.ToString
                newLabelName = "lblCustomField" & (ControlInteger + 1).ToString
                oldLabelName = "lblCustomField" & (ControlInteger).ToString

                ' ControlCollection's string indexer returns Nothing for a missing name, which is
                ' what ends the loop.
                TextBoxControl = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls(NewTextBoxName)
                Dim OldTextBoxControl As Control = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls(OldTextBoxname)

                If Not IsNothing(TextBoxControl) Then
                    columnInteger = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetColumn(TextBoxControl)
                    Dim rowInteger = AddParticipantDialog.DefInstance.TableLayoutPanel1.GetRow(TextBoxControl)
                    ' The new name is free at this point: on the first pass DeleteDescriptorData
                    ' removed that control, and on later passes the previous iteration renamed it
                    ' one slot lower.
                    AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls(NewTextBoxName).Name = OldTextBoxname
                    ' Labels stay in their cells; only their text moves up one slot, and the label
                    ' that gave up its text is left empty.
                    AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls(oldLabelName).Text = AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls(newLabelName).Text
                    AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls(newLabelName).Text = ""
                    ' The moved control takes the vacated cell, and its own old cell becomes the
                    ' target for the next field. Crossing from slot 10 (column 3, row 0) into slot
                    ' 9's cell (column 1, row 9) works the same way, because cells are read from
                    ' the panel rather than computed.
                    AddParticipantDialog.DefInstance.TableLayoutPanel1.SetCellPosition(TextBoxControl, New TableLayoutPanelCellPosition(PreviousControlColumn, PreviousControlRow))
                    ControlInteger += 1
                    PreviousControlColumn = columnInteger
                    PreviousControlRow = rowInteger
                Else
                    RedrawBool = False
                End If
            End While
            ' Repaints the participant dialog once after all the moves.
            AddParticipantDialog.DefInstance.Refresh()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DrawControls - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.DrawControls -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Edits the descriptor.
    ''' </summary>
    Private Sub EditCustomDescriptor()
        Dim customLabel As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.EditCustomDescriptor -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Renames the first of the 19 labels whose text equals the old name to the trimmed new
            ' name, then stops. The input keeps its txtCustomFieldN name, so only the caption
            ' changes.
            For i As Integer = 1 To 19
                customLabel = "lblCustomField" & i
                ' Exact, case-sensitive comparison, unlike the Collection-based duplicate check in
                ' btnOK_Click.
                If AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls(customLabel).Text.Equals(cmbDescriptorName.SelectedItem.ToString) Then
                    AddParticipantDialog.DefInstance.TableLayoutPanel1.Controls(customLabel).Text = Trim(txtDescriptorName.Text)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.EditCustomDescriptor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.EditCustomDescriptor -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Adds the custom caption to combo box.
    ''' </summary>
    ''' <param name="CustomDescriptoName">Name of the custom descriptor.</param>
    Private Sub AddCustomDescriptorToComboBox(ByVal CustomDescriptoName As String)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.AddCustomDescriptorToComboBox -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Skips blank or whitespace-only names so unused slots never appear in the list. Names
            ' are added with their original spacing.
            If Not String.IsNullOrEmpty(Trim(CustomDescriptoName)) Then
                cmbDescriptorName.Items.Add(CustomDescriptoName)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.AddCustomDescriptorToComboBox - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomFieldCaptionDialog.AddCustomDescriptorToComboBox -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub
#End Region

End Class
