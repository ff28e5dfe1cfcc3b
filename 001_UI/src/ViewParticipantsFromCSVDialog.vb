''' <summary>
''' A Windows Forms dialog shows the participant rows from an imported CSV in a grid whose first
''' column is a checkbox, and lets the user untick rows before importing. On Finish it builds three
''' tables in the shared GlobalDataSet, each named after the active PowerPoint presentation's
''' "PresentationID" custom property: ticked participant rows, one summary row, and custom field
''' rows. The three import methods must run in the order Finish calls them, because the summary row
''' counts the rows of the participant table built just before, found through the
''' _teamMembersTableName field. Navigation happens only by setting the shared flags
''' ManageParticipantListBoolean or ParticipantListMappingBoolean and hiding or disposing forms. A
''' shared DefInstance keeps one live instance and creates a new one once the old one is disposed.
''' </summary>
Public Class ViewParticipantsFromCSVDialog

    ''' <summary>
    ''' Backing field for DefInstance, holding the one shared form instance.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As ViewParticipantsFromCSVDialog
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>
    ''' Table-name fields are set in FinishButton_Click; ImportParticipantsInfoData reads
    ''' _teamMembersTableName directly, so it only works after Finish has assigned it.
    ''' </summary>
    Dim _teamMembersTableName As String
    Dim _participantInfoTableName As String
    Dim _customFieldInfoTableName As String
    Dim _descriptorsTableName As String
    ''' <summary>
    ''' These row, column, data-row and checkbox fields serve as loop variables in several methods
    ''' (For Each over a field), so their last values outlive each method and are handed to
    ''' ReleaseObject in Finally blocks.
    ''' </summary>
    Dim _participantDataRow As DataGridViewRow
    Dim _dataGridViewColumn As DataGridViewColumn
    Dim _tempDataRow As DataRow
    Dim _dataRowArray() As DataRow
    Dim _checkBoxCell As DataGridViewCheckBoxCell
    ''' <summary>
    ''' Fetched on Finish to read PresentationID and to flag the presentation as changed.
    ''' </summary>
    Dim _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

    Public Sub New()
        ' Setting the UI culture before InitializeComponent makes localized form resources follow
        ' the thread's regional culture.
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As ViewParticipantsFromCSVDialog
        Get
            ' A disposed instance is replaced, so DefInstance after MainMenu or Finish (both call
            ' Dispose) returns a new, empty form.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ViewParticipantsFromCSVDialog()
            End If
            ' Assigning to the property name inside Get sets the value the getter returns.
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As ViewParticipantsFromCSVDialog)
            ' Lets callers replace the shared instance or clear it with Nothing.
            m_vb6FormDefInstance = value
        End Set
    End Property

    ''' <summary>
    ''' Runs every time the form is activated, so all rows are ticked again whenever it regains
    ''' focus, including when it is shown again after Back.
    ''' </summary>
    Private Sub ViewParticipantsFromCSVDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'This method is used to mark checkboxes for all the rows

        Try
            'Logging Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_Activated -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' Cells(0) is taken as the checkbox column; if that cell is not a
            ' DataGridViewCheckBoxCell, the cast throws and the catch below logs it.
            For Each _participantDataRow In ParticipantistDataGridView.Rows
                _checkBoxCell = _participantDataRow.Cells(0)
                _checkBoxCell.Value = True
                _checkBoxCell = Nothing
            Next

        Catch ex As Exception
            'Logging Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_Activated - Exception: " & ex.Message & _
                             "   -    Details: " & ex.StackTrace, _
                             LogType.Errors.ToString, _
                             Target.Text.ToString, eventLogging)
        End Try

        'Logging Code
        Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_Activated -  End ", _
                         LogType.Information.ToString, _
                         Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Closing this form also disposes the mapping dialog's shared instance, so neither form
    ''' survives the close.
    ''' </summary>
    Private Sub ViewParticipantsFromCSVDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'This method is used to dispose form - ParticipantListFieldsMappingDialog 
        Try

            'LoggingCode
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_FormClosed -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' If the mapping dialog is already disposed, DefInstance creates a fresh instance here
            ' only for it to be disposed at once.
            ParticipantListFieldsMappingDialog.DefInstance.Dispose()

        Catch ex As Exception
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_FormClosed - Exception: " & ex.Message & _
                            "   -    Details: " & ex.StackTrace, _
                            LogType.Errors.ToString, _
                            Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_FormClosed -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Styles the grid filled before the form loads: checkbox column editable, all other columns
    ''' read-only and unsortable, every row ticked.
    ''' </summary>
    Private Sub ViewParticipantsFromCSVDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'This method is used to populate participants data grid view with the data from imported csv file
        Try

            'Logging Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_Load -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' The form icon is loaded by name from the application's resources.
            Me.Icon = Common_Functions.GetResourceObject("TalronoIcon")

            ' Fewer than two columns means only the checkbox column exists, with no descriptor
            ' columns; the grid is disposed and a label shown instead. Exit Sub inside Try still
            ' runs the Finally block.
            If ParticipantistDataGridView.Columns.Count < 2 Then
                ParticipantistDataGridView.Dispose()
                lbNoDescriptors.Visible = True
                lbNoDescriptors.Text = "No descriptors were mapped"
                Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_Load -  Exit in Middle ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                Exit Sub
            End If

            'set the background color of datagridview and column header
            Me.ParticipantistDataGridView.BackgroundColor = Color.FromArgb(240, 244, 252)
            ' Header background matches the grid background so headers and body share one colour.
            Me.ParticipantistDataGridView.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(240, 244, 252)

            ' Sizes each column to its content once, before rows are ticked.
            ParticipantistDataGridView.AutoResizeColumns()

            'Set read only property to true for all the columns except checkbox column
            Dim columnIndex As Integer
            ' Starts at 1 to skip the checkbox column; with 4 columns, indexes 1 to 3 become
            ' read-only.
            For columnIndex = 1 To ParticipantistDataGridView.Columns.Count - 1
                ParticipantistDataGridView.Columns(columnIndex).ReadOnly = True
            Next

            'Set the value of check box column to true for all the rows
            For Each _participantDataRow In ParticipantistDataGridView.Rows
                ' Same Cells(0) cast as in the Activated handler.
                _checkBoxCell = _participantDataRow.Cells(0)
                _checkBoxCell.Value = True
                _checkBoxCell = Nothing
            Next

            'Change the read only property of check box column to false
            ParticipantistDataGridView.Columns(0).ReadOnly = False

            'Disable sorting on the cloumns
            For Each _dataGridViewColumn In ParticipantistDataGridView.Columns
                ' NotSortable keeps rows in their imported order.
                _dataGridViewColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

        Catch ex As Exception
            'LoggingCode
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_Load - Exception: " & ex.Message & _
                             "   -    Details: " & ex.StackTrace, _
                             LogType.Errors.ToString, _
                             Target.Text.ToString, eventLogging)
        Finally
            ' Releases the loop fields left holding the last row and column.
            ReleaseObject(_participantDataRow)
            ReleaseObject(_dataGridViewColumn)
            'Logging Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ViewParticipantsFromCSVDialog_Load -  End ", _
                             LogType.Information.ToString, _
                             Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Returns toward the main menu only by setting the shared flag and disposing this form; no
    ''' other form is opened here.
    ''' </summary>
    Private Sub MainMenuToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuToolStripButton.Click
        'This Method is used to redirect user to Main Menu
        Try

            'LoggingCode
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.MainMenuToolStripButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ManageParticipantListBoolean = True
            ' Dispose means the next DefInstance access builds a new form.
            Me.Dispose()

        Catch ex As Exception
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.MainMenuToolStripButton_Click - Exception: " & ex.Message & _
                             "   -    Details: " & ex.StackTrace, _
                             LogType.Errors.ToString, _
                             Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ViewParticipantsFromCSVDialog.MainMenuToolStripButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Builds the table names, runs the three imports in dependency order, marks the presentation
    ''' unsaved, then disposes both dialogs.
    ''' </summary>
    Private Sub FinishButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishButton.Click
        'This method is used to import data from imported csvfile in database
        Try

            'LoggingCode
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.FinishButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Each name is the PresentationID value plus a suffix. For example, ID "P7" gives
            ' "P7_TeamMembersDataTable", so each presentation keeps its own tables in
            ' GlobalDataSet.
            _teamMembersTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString & "_TeamMembersDataTable"
            _participantInfoTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString & "_ParticipantInfoDataTable"
            _customFieldInfoTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CustomFieldInfoDataTable"
            _descriptorsTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_DescriptorsDataTable"

            'Call a method to import data in database
            ImportParticipantsData(_teamMembersTableName)

            'Call a method to copy Participants info data table
            ImportParticipantsInfoData(_participantInfoTableName)

            'import custom field data into database
            ImportCustomFieldData(_customFieldInfoTableName)

            'Set powerpoint application object saved property to false
            _powerpointApplicationObject.ActivePresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse

            'Dispose the current form and form ParticipantListFieldsMappingDialog
            Me.Dispose()
            ' Each import method logs and swallows its own exceptions, so these disposals and the
            ' flag still run even when an import failed partway.
            ParticipantListFieldsMappingDialog.DefInstance.Dispose()

            'redirect this form to the MainMenuDialog
            ManageParticipantListBoolean = True

        Catch ex As Exception
            'Logging Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.FinishButton_Click - Exception: " & ex.Message & _
                             "   -    Details: " & ex.StackTrace, _
                             LogType.Errors.ToString, _
                             Target.Text.ToString, eventLogging)
        End Try
        'Logging Code
        Log.WriteMessage(" ViewParticipantsFromCSVDialog.FinishButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Hide rather than Dispose keeps this instance and its grid alive for a later return.
    ''' </summary>
    Private Sub BackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackButton.Click
        'This method is used to redirect to ParticipantListMappingDialog
        Try

            'LoggingCode
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.BackButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            Me.Hide()
            ' Shared flag for moving back to the mapping step; this form opens nothing itself.
            ParticipantListMappingBoolean = True

        Catch ex As Exception
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.BackButton_Click - Exception: " & ex.Message & _
                             "   -    Details: " & ex.StackTrace, _
                             LogType.Errors.ToString, _
                             Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ViewParticipantsFromCSVDialog.BackButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' The parameter has no declared type, so it is Object. The table is dropped and rebuilt with
    ''' RowId, KeypadSerialNumber and one column per grid header except "Keypad ID". Each ticked
    ''' grid row is then copied as strings.
    ''' </summary>
    Private Sub ImportParticipantsData(ByVal TeamMembersTableName)
        'This method is used to import participants data into the database
        Try
            'LoggingCode
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ImportParticipantsData -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            'Check if already have a TeamMemberData table available in message dataset. If already exist then remove it.
            If Not IsNothing(GlobalDataSet.Tables.Item(TeamMembersTableName)) Then
                ' Removing the old table first makes a repeated Finish replace the earlier import
                ' instead of adding to it.
                GlobalDataSet.Tables.Remove(TeamMembersTableName)
            End If

            'Add TeamMembersData table to GolbalDataSet
            GlobalDataSet.Tables.Add(New DataTable(TeamMembersTableName))

            'Add column 'RowID' to table - TeamMembersDataTable 
            Dim RowID As New DataColumn
            RowID.ColumnName = "RowId"
            ' AutoIncrementSeed keeps its default of 0, so added rows get RowId 0, 1, 2 and so on.
            RowID.AutoIncrement = True
            RowID.AutoIncrementStep = 1
            GlobalDataSet.Tables.Item(TeamMembersTableName).Columns.Add(RowID)

            ' The table still holds the column after this call; only the local reference is handed
            ' to ReleaseObject.
            ReleaseObject(RowID)

            'Add column 'KeypadID' to table - TeamMembersDataTable 
            Dim KeypadID As New DataColumn
            ' The grid's "Keypad ID" column is stored under this name instead of its header text.
            KeypadID.ColumnName = "KeypadSerialNumber"
            GlobalDataSet.Tables.Item(TeamMembersTableName).Columns.Add(KeypadID)
            ReleaseObject(KeypadID)

            'Add remaining columns to table - TeamMembersDataTable
            Dim columnindex As Integer
            ' Columns are named by HeaderText. Two grid columns with the same header make
            ' Columns.Add throw, and the catch leaves a partly built table.
            For columnindex = 1 To ParticipantistDataGridView.ColumnCount - 1
                If ParticipantistDataGridView.Columns(columnindex).HeaderText <> "Keypad ID" Then
                    Dim columnName As New DataColumn
                    columnName.ColumnName = ParticipantistDataGridView.Columns(columnindex).HeaderText
                    GlobalDataSet.Tables.Item(TeamMembersTableName).Columns.Add(columnName)
                End If
            Next

            'Enter rows in TeamMembersDataTable
            For Each _participantDataRow In ParticipantistDataGridView.Rows() 'Loop through all the rows in data grid view
                _checkBoxCell = _participantDataRow.Cells(0)
                ' The cell value is Object and is converted to Boolean; unticked rows and cells
                ' holding Nothing are skipped.
                If _checkBoxCell.Value Then
                    _tempDataRow = GlobalDataSet.Tables.Item(TeamMembersTableName).NewRow()

                    'Loop through the datgrid view and enter corresponding value in the temp data row
                    For Each _dataGridViewColumn In ParticipantistDataGridView.Columns
                        ' "ChkColumn" is the checkbox column's Name and is not copied.
                        If _dataGridViewColumn.Name <> "ChkColumn" Then
                            ' Data cells are matched by column Name, while the table columns above
                            ' come from HeaderText, so each grid column's Name and HeaderText must
                            ' agree or the DataRow indexer throws.
                            If (_dataGridViewColumn.Name.Equals("Keypad ID")) Then
                                ' A cell whose Value is Nothing makes ToString throw. The catch
                                ' logs it, no later rows are imported, and rows already added stay
                                ' in the table.
                                _tempDataRow("KeypadSerialNumber") = _participantDataRow.Cells(_dataGridViewColumn.Name).Value.ToString
                            Else
                                _tempDataRow(_dataGridViewColumn.Name) = _participantDataRow.Cells(_dataGridViewColumn.Name).Value.ToString()
                            End If
                        End If
                    Next

                    'Add  row in TeamMembersDataTable 
                    GlobalDataSet.Tables.Item(TeamMembersTableName).Rows.Add(_tempDataRow)
                    ' Cleared after each add so the next ticked row starts from a fresh NewRow.
                    _tempDataRow = Nothing
                End If
                _checkBoxCell = Nothing
            Next
            _tempDataRow = Nothing

        Catch ex As Exception
            'Logging Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ImportParticipantsData - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, _
                             LogType.Errors.ToString, _
                             Target.Text.ToString, eventLogging)
        Finally
            ' Releases the fields the loops left set; the table keeps the rows it was given.
            ReleaseObject(_tempDataRow)
            ReleaseObject(_dataRowArray)
            ReleaseObject(_checkBoxCell)
            'Logging Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ImportParticipantsData -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds a one-row summary table with Name, Description and Count. Count is read from the
    ''' table built by ImportParticipantsData, so this method must run after it.
    ''' </summary>
    Private Sub ImportParticipantsInfoData(ByVal ParticipantInfoTableName)
        'This method is used to import particpantsInfoData table in dataset
        Dim rowParticipantsInfoDataTable As DataRow = Nothing
        ' Any failure, including a missing team members table, is caught here, and the summary row
        ' is then not added.
        Try
            'LoggingCode
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ImportParticipantsInfoData -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            'Check if already have a ParticipantsInfo table available in message dataset. If already exist then remove it.
            If Not IsNothing(GlobalDataSet.Tables.Item(ParticipantInfoTableName)) Then
                ' Dropping and recreating keeps exactly one summary row per import.
                GlobalDataSet.Tables.Remove(ParticipantInfoTableName)
            End If

            'Add ParticipantsInfoData to GolbalDataSet
            GlobalDataSet.Tables.Add(New DataTable(ParticipantInfoTableName))

            'Add column 'Name' to table - ParticipantInfoDataTable 
            Dim nameColumn As New DataColumn
            nameColumn.ColumnName = "Name"
            GlobalDataSet.Tables.Item(ParticipantInfoTableName).Columns.Add(nameColumn)

            ReleaseObject(nameColumn)

            'Add column 'Description' to table - ParticipantInfoDataTable
            Dim description As New DataColumn
            description.ColumnName = "Description"
            GlobalDataSet.Tables.Item(ParticipantInfoTableName).Columns.Add(description)

            ReleaseObject(description)

            'Add column 'Count' to table - ParticipantInfoDataTable
            Dim count As New DataColumn
            count.ColumnName = "Count"
            GlobalDataSet.Tables.Item(ParticipantInfoTableName).Columns.Add(count)
            ReleaseObject(count)

            'Enter row in ParticipantInfoDataTable to populate value 'Name', 'Description' and 'Count' column
            rowParticipantsInfoDataTable = GlobalDataSet.Tables.Item(ParticipantInfoTableName).NewRow()

            ' Name comes from ImportedCSVFileNameString and Description from plDescription, both
            ' shared values.
            rowParticipantsInfoDataTable("Name") = ImportedCSVFileNameString
            rowParticipantsInfoDataTable("Description") = plDescription
            ' Counts only ticked rows. For example, 10 grid rows with 3 unticked give a Count of
            ' 7. The lookup uses the _teamMembersTableName field, not this method's parameter.
            rowParticipantsInfoDataTable("Count") = GlobalDataSet.Tables(_teamMembersTableName).Rows.Count
            GlobalDataSet.Tables.Item(ParticipantInfoTableName).Rows.Add(rowParticipantsInfoDataTable)

        Catch ex As Exception
            'Logging Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ImportParticipantsInfoData - Exception: " & ex.Message & _
                             "   -    Details: " & ex.StackTrace, _
                             LogType.Errors.ToString, _
                             Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(rowParticipantsInfoDataTable)
            'Logging Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ImportParticipantsInfoData -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

        End Try
    End Sub

    ''' <summary>
    ''' Copies each row of TempCloseEndedFieldInfoDataTable into a fresh FieldName/FieldValue table.
    ''' The local _tempDataRow shadows the class field, so this loop leaves that field untouched.
    ''' </summary>
    Private Sub ImportCustomFieldData(ByVal CustomFieldInfoTableName)
        'This method is used to Import CustomFieldData
        Dim _tempDataRow As DataRow = Nothing

        Try
            'Log Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ImportCustomFieldData -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            'Check whether Custom_Field table added prviously. If exists then remove the table
            If Not IsNothing(GlobalDataSet.Tables.Item(CustomFieldInfoTableName)) Then
                ' A rerun replaces the custom field rows instead of appending to them.
                GlobalDataSet.Tables.Remove(CustomFieldInfoTableName)
            End If

            GlobalDataSet.Tables.Add(New System.Data.DataTable(CustomFieldInfoTableName))
            GlobalDataSet.Tables.Item(CustomFieldInfoTableName).Columns.Add(New DataColumn("FieldName"))
            GlobalDataSet.Tables.Item(CustomFieldInfoTableName).Columns.Add(New DataColumn("FieldValue"))
            ' AcceptChanges on the whole DataSet commits pending changes in every table, so rows
            ' added to the two tables above become Unchanged as well.
            GlobalDataSet.AcceptChanges()

            'Add row in CustomFieldInfoTable with field name and field value
            For Each _tempDataRow In TempCloseEndedFieldInfoDataTable.Rows
                Dim _dataRow As DataRow = GlobalDataSet.Tables.Item(CustomFieldInfoTableName).NewRow
                ' Under ElectionLicense only the text before the first "|" is kept: "Region|2"
                ' becomes "Region", and a name without "|" stays whole.
                If appVersion = VersionType.ElectionLicense Then
                    _dataRow("FieldName") = CType(_tempDataRow("FieldName").ToString, String).Split("|")(0)
                Else
                    _dataRow("FieldName") = _tempDataRow("FieldName")
                End If
                _dataRow("FieldValue") = _tempDataRow("FieldValue")
                GlobalDataSet.Tables.Item(CustomFieldInfoTableName).Rows.Add(_dataRow)
                ' Cleared so each pass gets its own NewRow.
                _dataRow = Nothing
            Next

        Catch ex As Exception
            'Log Code
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ImportCustomFieldData - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, _
                                 LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' Releases the local row left from the last loop pass.
            ReleaseObject(_tempDataRow)
            Log.WriteMessage(" ViewParticipantsFromCSVDialog.ImportCustomFieldData -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
End Class
