''' <summary>
''' Adds one participant to the presentation's participant list (&lt;PresentationID&gt;_TeamMembersDataTable):
''' a keypad ID and a value for each descriptor. The descriptors are the labels lblCustomField1..19
''' with inputs txtCustomField1..19 in TableLayoutPanel1; CustomFieldCaptionDialog adds and removes
''' them (ControlCountInteger counts the added inputs).
''' </summary>
Public Class AddParticipantDialog

    Private Shared m_vb6FormDefInstance As AddParticipantDialog
    Public ControlCountInteger As Integer = 0

    ''' <summary>
    ''' One shared form, rebuilt after it has been disposed.
    ''' </summary>
    Public Shared Property DefInstance() As AddParticipantDialog
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New AddParticipantDialog()
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As AddParticipantDialog)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Saves the participant: the keypad ID must be given and not yet in the list. A descriptor
    ''' column missing from the table is added.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim teamMembersTableName As String = String.Empty
        Try
            Log.WriteMessage(" AddParticipantDialog.btnOK_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim keypadSerial As String = txtKeypadSerial.Text.Trim()
            If keypadSerial = String.Empty Then
                MessageBox.Show("Please enter the Keypad ID.", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            teamMembersTableName = PowerPointWrapper.GetActivePresentationID() & "_TeamMembersDataTable"
            If GlobalDataSet.Tables(teamMembersTableName) Is Nothing Then
                Dim newTable As New DataTable(teamMembersTableName)
                Dim rowIdColumn As New DataColumn("RowId")
                rowIdColumn.AutoIncrement = True
                rowIdColumn.AutoIncrementStep = 1
                newTable.Columns.Add(rowIdColumn)
                newTable.Columns.Add("KeypadSerialNumber")
                GlobalDataSet.Tables.Add(newTable)
            End If
            Dim teamMembersTable As DataTable = GlobalDataSet.Tables(teamMembersTableName)
            For Each existingRow As DataRow In teamMembersTable.Rows
                If existingRow("KeypadSerialNumber").ToString().Equals(keypadSerial, StringComparison.InvariantCultureIgnoreCase) Then
                    MessageBox.Show("Keypad ID " & keypadSerial & " is already in the participant list.", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next
            Dim participantRow As DataRow = teamMembersTable.NewRow()
            participantRow("KeypadSerialNumber") = keypadSerial
            For index As Integer = 1 To 19
                Dim caption As String = TableLayoutPanel1.Controls("lblCustomField" & index.ToString()).Text
                Dim input As Control = TableLayoutPanel1.Controls("txtCustomField" & index.ToString())
                If caption <> String.Empty AndAlso input IsNot Nothing Then
                    If Not teamMembersTable.Columns.Contains(caption) Then
                        teamMembersTable.Columns.Add(caption)
                    End If
                    participantRow(caption) = input.Text
                End If
            Next
            teamMembersTable.Rows.Add(participantRow)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Log.WriteMessage(" AddParticipantDialog.btnOK_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" AddParticipantDialog.btnOK_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

End Class
