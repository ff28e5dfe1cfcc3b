' Lets the user match each column of a participant-list CSV file to a descriptor before the
' participants are imported. On load it reads the top of the file into a shared
' FieldName/FieldValue table of closed-ended options. Toggling CheckBox1 rebuilds DataGridView1
' from the file: row 0 holds one combo-box cell per column for picking its descriptor, and the
' rows below show the file's data. Changing a row-0 pick goes through the dirty-state handler,
' which settles duplicate picks and custom descriptors. Next turns the columns that are not
' ignored into a DataTable for ViewParticipantsFromCSVDialog; Back and Main Menu dispose the form
' and raise shared flags that choose the next screen.
Option Strict Off
Option Explicit On

Imports System.IO
Imports DraneTo

Public Class ParticipantListFieldsMappingDialog
    ''' <summary>
    ''' Scratch objects shared by every method here and reused as For Each loop variables, so one
    ''' method's loop overwrites the value another method left behind.
    ''' </summary>
    Private _TempDataTable As DataTable
    Private _TempDataRow As DataRow
    Private _TempDataColumn As DataColumn
    Private _TempDataGridViewColumn As DataGridViewColumn
    ''' <summary>
    ''' Backing field for DefInstance; holds the one form that callers reach through the shared
    ''' property.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As ParticipantListFieldsMappingDialog
    Private Shared m_InitializingDefInstance As Boolean

#Region "Class constructor"

    ''' <summary>
    ''' Copies the thread's regional culture into its UI culture before InitializeComponent, so
    ''' resources loaded by the designer code follow the regional setting.
    ''' </summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Creates a fresh form whenever none exists or the stored one was disposed; because Back, Main
    ''' Menu and FormClosed all dispose the form, the next access after any of them returns a new,
    ''' unloaded dialog.
    ''' </summary>
    Public Shared Property DefInstance() As ParticipantListFieldsMappingDialog
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ParticipantListFieldsMappingDialog
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As ParticipantListFieldsMappingDialog)
            ' Replaces the stored instance without disposing the previous one.
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

#Region "Form Events"

    ''' <summary>
    ''' Runs on every activation, so the column widths are refitted each time the dialog comes back
    ''' to the front.
    ''' </summary>
    Private Sub ParticipantListFieldsMappingDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.ParticipantListFieldsMappingDialog_Activated -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Me.DataGridView1.BorderStyle = BorderStyle.None
            Me.DataGridView1.AutoResizeColumns()
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.ParticipantListFieldsMappingDialog_Activated - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.ParticipantListFieldsMappingDialog_Activated -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

    ''' <summary>
    ''' Disposing on close makes DefInstance build a new form next time instead of returning a
    ''' closed one.
    ''' </summary>
    Private Sub ParticipantListFieldsMappingDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.ParticipantListFieldsMappingDialog_FormClosed -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            'Dispose the form here.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.ParticipantListFieldsMappingDialog_FormClosed - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.ParticipantListFieldsMappingDialog_FormClosed -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

    ''' <summary>
    ''' Applies the grid rules that stop users from adding, deleting or reordering rows and columns,
    ''' then builds the closed-ended field table while the file is first opened.
    ''' </summary>
    Private Sub ParticipantListFieldsMappingDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.ParticipantListFieldsMappingDialog_Load -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Me.Icon = Common_Functions.GetResourceObject("TalronoIcon")

            Me.DataGridView1.AllowUserToAddRows = False
            Me.DataGridView1.AllowUserToDeleteRows = False
            Me.DataGridView1.AllowUserToOrderColumns = False
            Me.DataGridView1.RowHeadersVisible = False
            Me.DataGridView1.BackgroundColor = Color.FromArgb(240, 244, 252)
            Me.DataGridView1.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(240, 244, 252)
            ' Reads the CSV header area once per form; the result goes into the shared
            ' TempCloseEndedFieldInfoDataTable rather than into this form.
            Call CreateCustomClosedEndedFieldDataTable()
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.ParticipantListFieldsMappingDialog_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.ParticipantListFieldsMappingDialog_Load -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Builds the import table in two passes. First it renames each grid column to the descriptor
    ''' picked in its row-0 combo. Then it adds a DataTable column for each pick that is not
    ''' &lt;Ignore&gt; and copies every later grid row across by those names. Example: picks Keypad
    ''' ID, &lt;Ignore&gt;, Dept give a table with columns Keypad ID and Dept. Two columns with the
    ''' same pick make Columns.Add throw, and the exception handler below logs it.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim columnCounter As Integer
        Dim tempDataGridViewRow As DataGridViewRow = Nothing
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.btnNext_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            ' Stores the header-row choice in shared state so later import steps know whether the
            ' first line was treated as headers.
            FirstRowHeaderCheckboxChecked = CheckBox1.Checked
            For Each _TempDataGridViewColumn In DataGridView1.Columns
                ' columnCounter starts at 0 because Integer locals default to zero. The rename
                ' must come first, because the cell lookups at 101 and 114 use the descriptor name
                ' as the column name.
                _TempDataGridViewColumn.Name = DataGridView1.Rows(0).Cells(columnCounter).Value
                columnCounter += 1
            Next
            Common_Functions.ReleaseObject(_TempDataGridViewColumn)

            _TempDataTable = New DataTable 'Create DataTable.
            For Each _TempDataGridViewColumn In DataGridView1.Columns
                ' Option Strict Off lets the cell's Object value be compared to a string through
                ' late binding.
                If DataGridView1.Rows(0).Cells(_TempDataGridViewColumn.Name).Value <> "<Ignore>" Then
                    _TempDataColumn = New DataColumn 'New DataColumn() Object
                    _TempDataColumn.ColumnName = DataGridView1.Rows(0).Cells(_TempDataGridViewColumn.Name).Value
                    _TempDataTable.Columns.Add(_TempDataColumn)
                End If
            Next
            Common_Functions.ReleaseObject(_TempDataColumn)
            Common_Functions.ReleaseObject(_TempDataGridViewColumn)

            ' Index 0 is the combo row of descriptor picks, not participant data, so it is left
            ' out of the table.
            For Each tempDataGridViewRow In DataGridView1.Rows
                If tempDataGridViewRow.Index <> 0 Then
                    _TempDataRow = _TempDataTable.NewRow ' New DataRow() Object
                    For Each _TempDataColumn In _TempDataTable.Columns
                        _TempDataRow.Item(_TempDataColumn.ColumnName) = tempDataGridViewRow.Cells(_TempDataColumn.ColumnName).Value
                    Next
                    _TempDataTable.Rows.Add(_TempDataRow)
                End If
            Next
            Common_Functions.ReleaseObject(tempDataGridViewRow)
            Common_Functions.ReleaseObject(_TempDataRow)
            Common_Functions.ReleaseObject(_TempDataColumn)

            ' Hides the form rather than disposing it, then binds the built table to the next
            ' dialog's grid. The shared flag tells the calling code to show that dialog.
            Me.Hide()
            ViewParticipantsFromCSVDialog.DefInstance.ParticipantistDataGridView.DataSource = _TempDataTable
            Common_Functions.ReleaseObject(_TempDataTable)
            ViewParticipantsFromCSVBoolean = True
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.btnNext_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.btnNext_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

    ''' <summary>
    ''' Disposes this dialog, puts the current CSV path back into the import dialog's file box, and
    ''' sets the flag that reopens that dialog.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.btnBack_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            Me.Dispose()
            ImportParticipantListFromCSVFileDialog.DefInstance.FileNameTextBox.Text = CSVFilePathForParticipantListImportString
            ImportParticipantListFromCSVBoolean = True
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.btnBack_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.btnBack_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

    ''' <summary>
    ''' Disposes the dialog and sets the shared flag that returns the flow to participant-list
    ''' management.
    ''' </summary>
    Private Sub MainMenuToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuToolStripButton.Click
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.MainMenuToolStripButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            Me.Dispose()
            ManageParticipantListBoolean = True
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.MainMenuToolStripButton_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.MainMenuToolStripButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

    ''' <summary>
    ''' RefreshEdit throws away any uncommitted edit in the current cell and shows its stored value
    ''' again. The dirty-state check then runs directly, with the cell arguments passed as plain
    ''' EventArgs.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CellClick -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            Me.DataGridView1.RefreshEdit()
            DataGridView1_CurrentCellDirtyStateChanged(sender, e)
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CellClick - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CellClick -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

    ''' <summary>
    ''' Refits column widths when focus leaves a cell, because a new descriptor pick can be wider
    ''' than the old one.
    ''' </summary>
    Private Sub DataGridView1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellLeave
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CellLeave -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            Me.DataGridView1.AutoResizeColumns()
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CellLeave - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CellLeave -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

    ''' <summary>
    ''' Also fires when the dirty-state handler itself writes a cell value, which re-enters that
    ''' handler; the IsCurrentCellDirty guard there stops the chain once no edit is pending.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CellValueChanged -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            DataGridView1_CurrentCellDirtyStateChanged(sender, e)
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CellValueChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CellValueChanged -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

    ''' <summary>
    ''' Checks the value being picked in the current row-0 cell against the other row-0 cells.
    ''' Example: picks are Keypad ID, Dept, &lt;Ignore&gt; and the user turns the third to Dept.
    ''' Cell 0 does not match and the pick is not Custom Descriptor, so the loop goes on. Cell 1
    ''' matches and is not &lt;Ignore&gt;, so the user is asked. Yes sets cell 1 to &lt;Ignore&gt;,
    ''' keeping each descriptor unique; No reverts the edit.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CurrentCellDirtyStateChanged -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            If Me.DataGridView1.IsCurrentCellDirty Then
                Dim customFieldDialog As AddCustomFieldToComboBoxCellDialog
                ' Every cell in row 0 is cast to DataGridViewComboBoxCell; any other cell type
                ' there raises an InvalidCastException, which the handler below logs.
                For Each dataGridViewCell As DataGridViewComboBoxCell In DataGridView1.Rows(0).Cells
                    If dataGridViewCell.Value = DataGridView1.CurrentCell.EditedFormattedValue Then
                        ' A cell whose committed value already equals the new pick is the current
                        ' cell itself, so this condition skips it, along with any cell set to
                        ' <Ignore>.
                        If DataGridView1.CurrentCell.Value <> dataGridViewCell.Value And dataGridViewCell.Value <> "<Ignore>" Then
                            If MessageBox.Show(My.Resources.IgnoreDuplicateDescriptorMessage, GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                dataGridViewCell.Value = "<Ignore>"
                                Exit For
                            Else
                                Me.DataGridView1.RefreshEdit()
                                Exit For
                            End If
                        End If
                    Else
                        ' Choosing Custom Descriptor opens a dialog for a name. The loop stops
                        ' after the first cell that reaches this branch, so the dialog opens only
                        ' once per edit.
                        If DataGridView1.CurrentCell.EditedFormattedValue = "Custom Descriptor" Then
                            customFieldDialog = New AddCustomFieldToComboBoxCellDialog
                            If customFieldDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                ' A blank name shows a warning and re-runs this handler; the cell
                                ' is still dirty, so the name dialog opens again until the user
                                ' enters a name or cancels.
                                If customFieldDialog.TextBox1.Text = "" Then
                                    MessageBox.Show(My.Resources.BlankDescriptorNameMessage, GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    DataGridView1_CurrentCellDirtyStateChanged(sender, e) 'Recall the function
                                    Exit For
                                End If
                                ' The new name is added to every row-0 combo so it can be picked
                                ' in any column. A name that any combo already lists shows a
                                ' warning, reverts the edit and leaves the method early.
                                For Each dataGridViewCell1 As DataGridViewComboBoxCell In DataGridView1.Rows(0).Cells
                                    If Not dataGridViewCell1.Items.Contains(customFieldDialog.TextBox1.Text) Then
                                        dataGridViewCell1.Items.Add(customFieldDialog.TextBox1.Text)
                                    Else
                                        MessageBox.Show(My.Resources.DuplicateDescriptorMessage, GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                        Me.DataGridView1.RefreshEdit()
                                        Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CurrentCellDirtyStateChanged -  Exit in Middle ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                                        Exit Sub
                                    End If
                                Next
                                ' The value is set only after the name is in the cell's Items,
                                ' because a combo-box cell only displays values that are in its
                                ' list.
                                DataGridView1.CurrentCell.Value = customFieldDialog.TextBox1.Text
                                Me.DataGridView1.RefreshEdit()
                                Exit For
                            Else
                                ' Cancelling the name dialog reverts the cell to its previous
                                ' pick.
                                Me.DataGridView1.RefreshEdit()
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CurrentCellDirtyStateChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        End Try
        Log.WriteMessage(" ParticipantListFieldsMappingDialog.DataGridView1_CurrentCellDirtyStateChanged -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
    End Sub

    ''' <summary>
    ''' Unchecked means the file has no header row. The first line only sets the column count and
    ''' names, every column is offered just Keypad ID, Custom Descriptor and &lt;Ignore&gt;, and the
    ''' whole file, first line included, is shown as data. Checked clears the grid and rebuilds it
    ''' from the header through LoadDataGridView.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Dim CSVStreamReader As StreamReader = Nothing
        Dim StringRowData As String = String.Empty
        Dim delimiter As String = ","
        Dim splitRowData() As String
        Dim columnCounter As Integer
        Dim electionRowCounter As Integer
        Dim comboBoxCell As DataGridViewComboBoxCell = Nothing
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.CheckBox1_CheckedChanged -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            If CheckBox1.Checked = False Then
                ' This first read only takes the first line, skipping a ShowElectionFields line,
                ' to name the DataTable columns. The stream is disposed before the file is read
                ' again from the start.
                CSVStreamReader = File.OpenText(CSVFilePathForParticipantListImportString)
                StringRowData = CSVStreamReader.ReadLine
                If StringRowData.Contains("ShowElectionFields") Then
                    StringRowData = CSVStreamReader.ReadLine
                End If
                splitRowData = Strings.Split(StringRowData, delimiter)

                _TempDataTable = New DataTable 'Create DataTable.
                For columnCounter = 0 To UBound(splitRowData)
                    ' Empty header fields create no column, so the table can have fewer columns
                    ' than the line has fields.
                    If splitRowData(columnCounter) <> "" Then
                        _TempDataColumn = New DataColumn 'New DataColumn() Object
                        ' Only the text before "::" names the column; for example "Dept::Sales:HR"
                        ' gives the column "Dept".
                        If splitRowData(columnCounter).ToString.Contains("::") Then
                            Dim tmp_electionDescriptorsArray() As String = Strings.Split(splitRowData(columnCounter), "::")
                            _TempDataColumn.ColumnName = tmp_electionDescriptorsArray(0)
                        Else
                            _TempDataColumn.ColumnName = splitRowData(columnCounter)
                        End If
                        ' A repeated name gets its field index appended; two "Dept" fields at
                        ' indexes 1 and 3 become "Dept" and "Dept3".
                        If _TempDataTable.Columns.Contains(_TempDataColumn.ColumnName) Then
                            _TempDataColumn.ColumnName = String.Format("{0}{1}", _TempDataColumn.ColumnName, columnCounter)
                        End If
                        _TempDataTable.Columns.Add(_TempDataColumn)
                    End If
                Next
                Common_Functions.ReleaseObject(_TempDataColumn)
                CSVStreamReader.Dispose() 'Dispose the stream.

                columnCounter = 0

                ' Rewrites the existing row-0 combo of each grid column, so the grid must already
                ' have its combo row, as LoadDataGridView builds it.
                For Each _TempDataGridViewColumn In DataGridView1.Columns
                    comboBoxCell = DataGridView1.Rows(0).Cells(_TempDataGridViewColumn.Name)
                    comboBoxCell.Items.Clear()
                    comboBoxCell.Items.Add("Keypad ID")
                    comboBoxCell.Items.Add("Custom Descriptor")
                    comboBoxCell.Items.Add("<Ignore>")
                    ' columnCounter is only a first-column flag here: Items(0) is "Keypad ID", so
                    ' the first column maps to Keypad ID and every other column starts as
                    ' <Ignore>.
                    If columnCounter = 0 Then
                        comboBoxCell.Value = comboBoxCell.Items(columnCounter)
                        columnCounter += 1
                    Else
                        comboBoxCell.Value = "<Ignore>"
                    End If
                Next

                'Open a new stream to the CSV file.
                CSVStreamReader = File.OpenText(CSVFilePathForParticipantListImportString)
                columnCounter = 0
                'Get Data From csv.
                Do While CSVStreamReader.EndOfStream = False
                    Dim electionDescriptorArray() As String
                    StringRowData = CSVStreamReader.ReadLine
                    If StringRowData.Contains("ShowElectionFields") Then
                        StringRowData = CSVStreamReader.ReadLine
                    End If
                    splitRowData = Strings.Split(StringRowData, delimiter) ' Split the original string on delimiters
                    _TempDataRow = _TempDataTable.NewRow ' New DataRow() Object
                    For Each _TempDataColumn In _TempDataTable.Columns
                        ' Like the header, a "value::options" field keeps only the part before
                        ' "::".
                        If splitRowData(columnCounter).ToString.Contains("::") Then
                            electionDescriptorArray = Strings.Split(splitRowData(columnCounter), "::")
                            _TempDataRow.Item(_TempDataColumn.ColumnName) = electionDescriptorArray(0)
                        Else
                            _TempDataRow.Item(_TempDataColumn.ColumnName) = splitRowData(columnCounter)

                        End If
                        columnCounter += 1
                    Next
                    _TempDataTable.Rows.Add(_TempDataRow)
                    columnCounter = 0
                Loop
                Common_Functions.ReleaseObject(_TempDataColumn)
                Common_Functions.ReleaseObject(_TempDataRow)
                Me.DataGridView1.Rows.Add()
                ' Grid row 0 is the combo row, so data rows are written from index 1.
                electionRowCounter = 1 'Skip First Row
                For Each _TempDataRow In _TempDataTable.Rows
                    For Each _TempDataColumn In _TempDataTable.Columns
                        ' A cell holding the literal text KeypadSerialNumber is displayed as
                        ' "Keypad ID".
                        If _TempDataRow.Item(_TempDataColumn.ColumnName).ToString.Equals("KeypadSerialNumber") Then
                            Try
                                ' The grid column is found by the table column's name. If that
                                ' lookup throws, the Catch writes into the grid column named
                                ' "Keypad ID" instead.
                                DataGridView1.Rows(electionRowCounter).Cells(_TempDataColumn.ColumnName).Value = "Keypad ID"
                            Catch
                                DataGridView1.Rows(electionRowCounter).Cells("Keypad ID").Value = "Keypad ID"
                            End Try
                        Else
                            Try
                                DataGridView1.Rows(electionRowCounter).Cells(_TempDataColumn.ColumnName).Value = _TempDataRow.Item(_TempDataColumn.ColumnName).ToString
                            Catch
                                DataGridView1.Rows(electionRowCounter).Cells("Keypad ID").Value = _TempDataRow.Item(_TempDataColumn.ColumnName).ToString
                            End Try
                        End If
                    Next
                    electionRowCounter += 1
                Next

                Me.DataGridView1.AutoResizeColumns()
                Common_Functions.ReleaseObject(_TempDataColumn)
                Common_Functions.ReleaseObject(_TempDataRow)
                Common_Functions.ReleaseObject(_TempDataTable)
            ElseIf CheckBox1.Checked = True Then

                ' LoadDataGridView only builds the grid when it has no columns, so both rows and
                ' columns are cleared first.
                Me.DataGridView1.Rows.Clear()
                Me.DataGridView1.Columns.Clear()
                Call LoadDataGridView()
                Me.DataGridView1.AutoResizeColumns()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.CheckBox1_CheckedChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        Finally
            Common_Functions.ReleaseObject(CSVStreamReader)
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.CheckBox1_CheckedChanged -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from a file whose header row names the columns. It skips optional
    ''' Description and ShowElectionFields lines, turns each header field into a table column, and
    ''' under the election license records the field's options in a presentation-specific table in
    ''' GlobalDataSet. It then creates grid columns labelled "Descriptor n", a row-0 combo row and
    ''' read-only data rows.
    ''' </summary>
    Private Sub LoadDataGridView()
        Dim CSVStreamReader As StreamReader = Nothing
        Dim StringRowData As String = String.Empty
        Dim delimiter As String = ","
        Dim splitRowData() As String
        Dim dataRowValues As DataGridViewRow = New DataGridViewRow()
        Dim columnCounter As Integer
        Dim dataTable As DataTable
        Dim IsClassicFlow As Boolean
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.LoadDataGridView -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            Me.DataGridView1.AllowUserToAddRows = False
            Me.DataGridView1.AllowUserToDeleteRows = False
            Me.DataGridView1.AllowUserToOrderColumns = False
            Me.DataGridView1.RowHeadersVisible = False
            Me.DataGridView1.BackgroundColor = Color.FromArgb(240, 244, 252)
            Me.DataGridView1.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(240, 244, 252)

            CSVStreamReader = File.OpenText(CSVFilePathForParticipantListImportString)
            StringRowData = CSVStreamReader.ReadLine

            ' The Description line is checked before the ShowElectionFields line, so the header is
            ' found only when the two lines come in that order.
            If StringRowData.Contains("Description") Then
                StringRowData = CSVStreamReader.ReadLine
            End If

            If StringRowData.Contains("ShowElectionFields") Then
                StringRowData = CSVStreamReader.ReadLine
            End If

            splitRowData = Strings.Split(StringRowData, delimiter)

            _TempDataTable = New DataTable 'Create DataTable.

            dataTable = Nothing

            ' Only the election license fills dataTable. The older flow uses the presentation's
            ' _DescriptorsDataTable and the newer flow its _CloseEndedDescriptorsDataTable, each
            ' created by CreateDataTable for the active presentation's PresentationID property.
            ' Otherwise dataTable stays Nothing, and every use of it below is inside an
            ' election-license check.
            If appVersion = VersionType.ElectionLicense Then
                If oldElectionFunctionalityFlag Then
                    Dim pptPresentationID As String = CType(PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value, String)
                    Dim createDataTableObject As CreateDataTable = New CreateDataTable()
                    createDataTableObject.CreateDescriptorsDataTable(pptPresentationID)
                    dataTable = GlobalDataSet.Tables(pptPresentationID & "_DescriptorsDataTable")
                Else
                    Dim pptPresentationID As String = CType(PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value, String)
                    Dim createDataTableObject As CreateDataTable = New CreateDataTable()
                    createDataTableObject.CreateCloseEndedDescriptorsDataTable(pptPresentationID)
                    dataTable = GlobalDataSet.Tables(pptPresentationID & "_CloseEndedDescriptorsDataTable")
                End If
            End If

            For columnCounter = 0 To UBound(splitRowData)
                If splitRowData(columnCounter) <> "" Then
                    _TempDataColumn = New DataColumn 'New DataColumn() Object 
                    If splitRowData(columnCounter).ToString.Contains("::") Then
                        Dim electionDescriptorsArray() As String = Strings.Split(splitRowData(columnCounter), "::")
                        ' The column name is the part before "::", with dots removed, trimmed and
                        ' cut at "|". For example "Dept.|Sales#1;HR#2:::x" becomes "Dept".
                        _TempDataColumn.ColumnName = Strings.Split(Strings.Trim(electionDescriptorsArray(0).ToString.Replace(".", "")), "|")(0)

                        If appVersion = VersionType.ElectionLicense Then
                            If Strings.Trim(electionDescriptorsArray(0)).ToString.Contains("|") Then
                                Dim electionDescriptor As String = Strings.Split(Strings.Trim(electionDescriptorsArray(0).ToString.Replace(".", "")), "|")(0)

                                If oldElectionFunctionalityFlag Then
                                    Dim tmpDataRow As DataRow = dataTable.NewRow
                                    tmpDataRow.Item(0) = electionDescriptor
                                    tmpDataRow.Item(1) = Convert.ToInt16(Strings.Split(Strings.Trim(splitRowData(columnCounter).Replace(".", "")), "|")(1))
                                    tmpDataRow.Item(2) = 0
                                Else
                                    ' Newer flow: takes the text after the first "|", cuts it at
                                    ' ":::" and splits it on ";", and each "name#value" option
                                    ' becomes a row. "Dept|Sales#1;HR#2:::x" adds (Dept, Sales, 1)
                                    ' and (Dept, HR, 2). An option without "#" makes index 1 fail,
                                    ' and the outer handler catches it.
                                    Dim electionOptionsArray() As String = Strings.Split(Strings.Trim(Strings.Split(Strings.Trim(Strings.Split(Strings.Trim(splitRowData(columnCounter).Replace(".", "")), "|")(1)), ":::")(0)), ";")
                                    Dim electionOption As String
                                    For Each electionOption In electionOptionsArray
                                        Dim tmpDataRow As DataRow = dataTable.NewRow
                                        tmpDataRow.Item(0) = electionDescriptor

                                        tmpDataRow.Item(1) = Strings.Split(Strings.Trim(electionOption), "#")(0)
                                        tmpDataRow.Item(2) = Strings.Split(Strings.Trim(electionOption), "#")(1)
                                        dataTable.Rows.Add(tmpDataRow)
                                        ' AcceptChanges after each Add marks the new row as
                                        ' unchanged in the shared table.
                                        dataTable.AcceptChanges()
                                    Next
                                End If

                            Else
                                ' A field with options but no "|" uses ":::" and ":" separators:
                                ' "Dept:::A:B" adds the rows (Dept, A) and (Dept, B).
                                Dim electionDescriptor As String = Strings.Split(Strings.Trim(splitRowData(columnCounter)), ":::")(0)
                                Dim electionOptionsArray() As String = Strings.Split(Strings.Trim(Strings.Split(Strings.Trim(splitRowData(columnCounter)), ":::")(1)), ":")
                                Dim electionOption As String
                                For Each electionOption In electionOptionsArray
                                    Dim tmpDataRow As DataRow = dataTable.NewRow
                                    tmpDataRow.Item(0) = electionDescriptor
                                    tmpDataRow.Item(1) = electionOption
                                    dataTable.Rows.Add(tmpDataRow)
                                    dataTable.AcceptChanges()
                                Next
                            End If


                        End If


                    Else
                        ' A plain header keeps the text before "|" with dots removed, so
                        ' "Region.|3#1" names the column "Region".
                        _TempDataColumn.ColumnName = Strings.Split(Strings.Trim(splitRowData(columnCounter).Replace(".", "")), "|")(0)
                        If (appVersion = VersionType.ElectionLicense) AndAlso Strings.Trim(splitRowData(columnCounter)).ToString.Contains("|") Then
                            Dim tmpDataRow As DataRow = dataTable.NewRow
                            tmpDataRow.Item(0) = Strings.Split(Strings.Trim(splitRowData(columnCounter).Replace(".", "")), "|")(0)
                            ' Older flow stores the single number after "|", with 0 in the third
                            ' column. Newer flow splits "number#number": "Region|3#1" stores 3 and
                            ' 1. Convert.ToInt16 throws on text that is not a number.
                            If oldElectionFunctionalityFlag Then
                                tmpDataRow.Item(1) = Convert.ToInt16(Strings.Split(Strings.Trim(splitRowData(columnCounter).Replace(".", "")), "|")(1))
                                tmpDataRow.Item(2) = 0
                            Else
                                Dim electionThirdColumnValue As String = Strings.Split(Strings.Trim(splitRowData(columnCounter).Replace(".", "")), "|")(1)
                                tmpDataRow.Item(1) = Convert.ToInt16(Strings.Split(electionThirdColumnValue, "#")(0))
                                tmpDataRow.Item(2) = Convert.ToInt16(Strings.Split(electionThirdColumnValue, "#")(1))
                            End If
                            dataTable.Rows.Add(tmpDataRow)
                            dataTable.AcceptChanges()
                        End If
                    End If
                    ' Duplicate names get the field index appended, as in the unchecked branch,
                    ' because DataTable column names must be unique.
                    If _TempDataTable.Columns.Contains(_TempDataColumn.ColumnName) Then
                        _TempDataColumn.ColumnName = String.Format("{0}{1}", _TempDataColumn.ColumnName, columnCounter.ToString)
                    End If
                    _TempDataTable.Columns.Add(_TempDataColumn)
                End If
            Next

            ' Without the election license, a header that has Min Votes Per Keypad marks the
            ' classic layout; that column and the two after it in the list are dropped from the
            ' table and skipped when data lines are read.
            IsClassicFlow = False
            If appVersion <> VersionType.ElectionLicense Then
                If _TempDataTable.Columns.Contains("Min Votes Per Keypad") Then
                    _TempDataTable.Columns.Remove("Min Votes Per Keypad")
                    _TempDataTable.Columns.Remove("Max Votes Per Keypad")
                    _TempDataTable.Columns.Remove("Weight")
                    IsClassicFlow = True
                End If
            End If

            Common_Functions.ReleaseObject(_TempDataColumn)

            ' The grid is built only when it has no columns. Each grid column's Name is the table
            ' column name, which the cell lookups at 573 depend on, and its header shows a 1-based
            ' label.
            If Me.DataGridView1.Columns.Count = 0 Then
                columnCounter = 1
                'Generate Column Names
                For Each _TempDataColumn In _TempDataTable.Columns
                    Me.DataGridView1.Columns.Add(_TempDataColumn.ColumnName, "Descriptor " & columnCounter.ToString)
                    columnCounter = columnCounter + 1
                Next
                Common_Functions.ReleaseObject(_TempDataColumn)
                columnCounter = 0

                'Generate combobox for data grid header
                For Each _TempDataGridViewColumn In Me.DataGridView1.Columns
                    ' Each grid column gets its own combo listing every table column name, with
                    ' KeypadSerialNumber shown as Keypad ID, then Keypad ID if it is still
                    ' missing, <Ignore> and Custom Descriptor. The default pick is the item at the
                    ' column's position. For headers KeypadSerialNumber, Dept, Site, the picks
                    ' start as Keypad ID, Dept, Site.
                    Dim headerNamesComboBox As DataGridViewComboBoxCell = New DataGridViewComboBoxCell()
                    For Each _TempDataColumn In _TempDataTable.Columns
                        If _TempDataColumn.ColumnName.Equals("KeypadSerialNumber") Then
                            headerNamesComboBox.Items.Add("Keypad ID")
                        Else
                            headerNamesComboBox.Items.Add(_TempDataColumn.ColumnName)
                        End If
                    Next

                    Common_Functions.ReleaseObject(_TempDataColumn)
                    If Not headerNamesComboBox.Items.Contains("Keypad ID") Then
                        headerNamesComboBox.Items.Add("Keypad ID")
                    End If
                    headerNamesComboBox.Items.Add("<Ignore>")
                    headerNamesComboBox.Items.Add("Custom Descriptor")
                    headerNamesComboBox.Value = headerNamesComboBox.Items(columnCounter)
                    columnCounter = columnCounter + 1
                    ' All combo cells go into one DataGridViewRow, which is added in a single call
                    ' so it becomes row 0.
                    dataRowValues.Cells.Add(headerNamesComboBox)
                Next

                'Add the combobox row to the datagridview
                Me.DataGridView1.Rows.Add(dataRowValues)
                Common_Functions.ReleaseObject(_TempDataGridViewColumn)

                'Read the data rows of the CSV file
                Try
                    columnCounter = 0
                    Do While CSVStreamReader.EndOfStream = False
                        StringRowData = CSVStreamReader.ReadLine

                        ' The header lines were already read, so these checks only skip such lines
                        ' if they appear again among the data.
                        If StringRowData.Contains("Description") Then
                            StringRowData = CSVStreamReader.ReadLine
                        End If

                        If StringRowData.Contains("ShowElectionFields") Then
                            StringRowData = CSVStreamReader.ReadLine
                        End If

                        ' Double quotes are removed before splitting on commas, so quoted values
                        ' lose their quotes, and a comma inside quotes still splits the field.
                        StringRowData = StringRowData.Replace(Chr(34), String.Empty)
                        splitRowData = Strings.Split(StringRowData, delimiter) ' Split the original string on delimiters
                        ' A blank line splits into a single empty string and adds no row.
                        If Not (splitRowData.Length = 1 And splitRowData(0) = String.Empty) Then
                            _TempDataRow = _TempDataTable.NewRow ' New DataRow() Object
                            For Each _TempDataColumn In _TempDataTable.Columns
                                ' In the classic layout, when the read position reaches field
                                ' index 3 it jumps ahead by three, skipping the three dropped
                                ' fields. This only lines up when those columns are the fourth to
                                ' sixth fields of each line.
                                If IsClassicFlow = True AndAlso columnCounter = 3 Then
                                    columnCounter = columnCounter + 3
                                End If

                                ' Columns beyond the end of a short line keep no value, and
                                ' ToString turns them into empty text when they are shown.
                                If columnCounter < splitRowData.Length Then
                                    _TempDataRow.Item(_TempDataColumn.ColumnName) = splitRowData(columnCounter)
                                    columnCounter = columnCounter + 1
                                End If

                            Next
                            _TempDataTable.Rows.Add(_TempDataRow)
                            columnCounter = 0
                        End If
                    Loop
                Catch
                End Try
                Common_Functions.ReleaseObject(_TempDataRow)
                Common_Functions.ReleaseObject(_TempDataColumn)

                'Load Data into the datagridview
                columnCounter = 1 'Skip First Row
                For Each _TempDataRow In _TempDataTable.Rows
                    Me.DataGridView1.Rows.Add()
                    For Each _TempDataColumn In _TempDataTable.Columns
                        ' Keypad values are stored and shown in upper case.
                        If _TempDataColumn.ColumnName.Equals("KeypadSerialNumber") OrElse _TempDataColumn.ColumnName.Equals("Keypad ID") Then
                            _TempDataRow.Item(_TempDataColumn.ColumnName) = _TempDataRow.Item(_TempDataColumn.ColumnName).ToString.ToUpper()
                        End If
                        Me.DataGridView1.Rows(columnCounter).Cells(_TempDataColumn.ColumnName).Value = _TempDataRow.Item(_TempDataColumn.ColumnName).ToString
                    Next
                    columnCounter = columnCounter + 1
                Next

                Common_Functions.ReleaseObject(_TempDataColumn)

                'Make DataGridView Rows Non editable
                For columnCounter = 1 To (Me.DataGridView1.Rows.Count - 1)
                    Me.DataGridView1.Rows(columnCounter).ReadOnly = True
                Next

                'Disables Column Sorting in the Datagridview
                For Each _TempDataGridViewColumn In Me.DataGridView1.Columns
                    _TempDataGridViewColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                Common_Functions.ReleaseObject(_TempDataGridViewColumn)

                Me.DataGridView1.AutoResizeColumns()

            End If
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.LoadDataGridView - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        Finally
            ' Closes the reader on every path, including when the load fails.
            If CSVStreamReader IsNot Nothing Then CSVStreamReader.Close()
            Common_Functions.ReleaseObject(CSVStreamReader)
            Common_Functions.ReleaseObject(_TempDataTable)
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.LoadDataGridView -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared TempCloseEndedFieldInfoDataTable with one FieldName/FieldValue row for each
    ''' option of each "name::options" header field. It also captures the list description from the
    ''' first line and applies the ShowElectionFields flag from the second. The first line is always
    ''' consumed, so the header is taken from the second line, or from the third when the second is
    ''' a ShowElectionFields line.
    ''' </summary>
    Private Sub CreateCustomClosedEndedFieldDataTable()
        Dim CSVStreamReader As StreamReader = Nothing
        Dim StringRowData As String = String.Empty
        Dim delimiter As String = ","
        Dim fieldNameColumn As DataColumn = New DataColumn
        Dim fieldValueColumn As DataColumn = New DataColumn
        Dim customClosedEndedFieldRow As DataRow = Nothing
        Dim i As Integer
        Try
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.CreateCustomClosedEndedFieldDataTable -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write Start of functionality in log file.
            TempCloseEndedFieldInfoDataTable = New DataTable
            fieldNameColumn.ColumnName = "FieldName"
            fieldValueColumn.ColumnName = "FieldValue"
            TempCloseEndedFieldInfoDataTable.Columns.Add(fieldNameColumn) 'Add Column to datatable
            TempCloseEndedFieldInfoDataTable.Columns.Add(fieldValueColumn) 'Add Column to datatable

            CSVStreamReader = File.OpenText(CSVFilePathForParticipantListImportString)
            StringRowData = CSVStreamReader.ReadLine()

            Try
                If Not String.IsNullOrEmpty(StringRowData) AndAlso StringRowData.Contains("Description") Then
                    ' Keeps the text between the first and second "=", so "Description=Staff list"
                    ' stores "Staff list". The empty Catch leaves plDescription unchanged when the
                    ' line has no "=".
                    plDescription = StringRowData.Split("="c)(1) 'PL has a description so read it first
                End If
            Catch ex As Exception
            End Try

            StringRowData = CSVStreamReader.ReadLine() 'Show Election Fields Flag
            ' Only the election license in the newer flow passes the flag line on to
            ' ElectionSlideManager. When the line is absent, the flag is cleared and that same
            ' line is used as the header.
            If StringRowData.Contains("ShowElectionFields") Then
                If appVersion = VersionType.ElectionLicense AndAlso Not oldElectionFunctionalityFlag Then
                    Call ElectionSlideManager.SetShowElectionFieldFlag(StringRowData)
                End If
                StringRowData = CSVStreamReader.ReadLine() 'Data Row
            Else
                showElectionFieldsPLFlag = False
            End If

            Dim splitRowData() As String = Strings.Split(StringRowData, delimiter) ' Split the original string on delimiters
            For i = 0 To splitRowData.Length - 1
                ' Each "name::options" field adds one row per ":"-separated option:
                ' "Dept::Sales:HR" adds (Dept, Sales) and (Dept, HR). Fields without "::" add
                ' nothing.
                If splitRowData(i).ToString.Contains("::") Then
                    Dim electionDescriptorArray() As String = Strings.Split(splitRowData(i), "::")
                    Dim electionOptionsArray() As String = Strings.Split(electionDescriptorArray(1), ":") 'seperate the options
                    For j As Integer = 0 To electionOptionsArray.Length - 1
                        customClosedEndedFieldRow = TempCloseEndedFieldInfoDataTable.NewRow()
                        customClosedEndedFieldRow.Item("FieldName") = electionDescriptorArray(0)
                        customClosedEndedFieldRow.Item("FieldValue") = electionOptionsArray(j)
                        TempCloseEndedFieldInfoDataTable.Rows.Add(customClosedEndedFieldRow)
                    Next
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.CreateCustomClosedEndedFieldDataTable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging) 'Write Error in log file.
        Finally
            Common_Functions.ReleaseObject(fieldNameColumn)
            Common_Functions.ReleaseObject(fieldValueColumn)
            Log.WriteMessage(" ParticipantListFieldsMappingDialog.CreateCustomClosedEndedFieldDataTable -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging) 'Write End of functionality in log file.
        End Try
    End Sub

#End Region

End Class
