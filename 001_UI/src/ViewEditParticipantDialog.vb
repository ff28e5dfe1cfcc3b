''' <summary>
''' Shows the presentation's participant list (&lt;PresentationID&gt;_TeamMembersDataTable) in a grid
''' where values can be edited in place. The descriptor dialogs (ModifyDescriptorDialog,
''' ReplaceDescriptorValuesDialog) call RefreshCustomControl after they change a descriptor.
''' </summary>
Public Class ViewEditParticipantDialog

    Private Shared m_vb6FormDefInstance As ViewEditParticipantDialog

    Public Shared Property DefInstance() As ViewEditParticipantDialog
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ViewEditParticipantDialog()
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As ViewEditParticipantDialog)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub ViewEditParticipantDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshCustomControl(String.Empty)
    End Sub

    ''' <summary>
    ''' Binds the grid to the participant table again, so a renamed, added or changed descriptor
    ''' shows, and brings that descriptor's column into view.
    ''' </summary>
    Public Sub RefreshCustomControl(ByVal descriptorName As String)
        Try
            Log.WriteMessage(" ViewEditParticipantDialog.RefreshCustomControl -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            dgvParticipants.DataSource = Nothing
            dgvParticipants.DataSource = GlobalDataSet.Tables(PowerPointWrapper.GetActivePresentationID() & "_TeamMembersDataTable")
            If dgvParticipants.Columns.Contains("RowId") Then
                dgvParticipants.Columns("RowId").Visible = False
            End If
            If descriptorName <> String.Empty AndAlso dgvParticipants.Columns.Contains(descriptorName) AndAlso dgvParticipants.Rows.Count > 0 Then
                dgvParticipants.FirstDisplayedScrollingColumnIndex = dgvParticipants.Columns(descriptorName).Index
            End If
        Catch ex As Exception
            Log.WriteMessage(" ViewEditParticipantDialog.RefreshCustomControl - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ViewEditParticipantDialog.RefreshCustomControl -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        dgvParticipants.EndEdit()
        Me.Dispose()
    End Sub

End Class
