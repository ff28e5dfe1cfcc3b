Imports DraneTo

Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A click on a check box or choice in the Ethernet grid is committed at once, so the grid's
    ''' table holds it before the next action reads it.
    ''' </summary>
    Private Sub EthernetDataGridView_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EthernetDataGridView.CurrentCellDirtyStateChanged
        Try
            If EthernetDataGridView.IsCurrentCellDirty Then
                EthernetDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.EthernetDataGridView_CurrentCellDirtyStateChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Only digits, the dot and editing keys can be typed into the IP address.
    ''' </summary>
    Private Sub IPAddressTextbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles IPAddressTextbox.KeyPress
        If Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c OrElse Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Asks the selected base for its information; the reply comes through Port_OnBaseProperties,
    ''' and for a MyVote base through MyVote_BaseConfig, as in MyVoteAdvanceBaseSettings.
    ''' </summary>
    Private Sub RequestBaseInfoSendButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RequestBaseInfoSendButton.Click
        Try
            Log.WriteMessage(" BaseSettings.RequestBaseInfoSendButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            showLog = True
            If SelectBaseComboBox.SelectedItem IsNot Nothing Then
                If BaseControllerObject.GetBaseType(SelectBaseComboBox.SelectedItem.ToString()) = EnumsSimple.BaseType.MyVote Then
                    BaseControllerObject.GetConfig(SelectBaseComboBox.SelectedItem.ToString())
                Else
                    BaseControllerObject.RequestBaseInformation(SelectBaseComboBox.SelectedItem.ToString())
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.RequestBaseInfoSendButton_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.RequestBaseInfoSendButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Enables or disables the action buttons of one base family's panel: "Ethernet" or "COMPort".
    ''' </summary>
    Private Sub EnableOrDisableButtons(ByVal value As Boolean, ByVal baseFamily As String)
        Try
            Log.WriteMessage(" BaseSettings.EnableOrDisableButtons(" & baseFamily & ") -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If baseFamily = "Ethernet" Then
                EnableEthernetButton.Enabled = value
                DisableEthernetButton.Enabled = value
                RemoveEthernetButton.Enabled = value
            ElseIf baseFamily = "COMPort" Then
                EnableCOMPortButton.Enabled = value
                DisableCOMPortButton.Enabled = value
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.EnableOrDisableButtons - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.EnableOrDisableButtons -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Sends a MyVote base its new ID and address, as the MyVote advanced dialog does: the base is
    ''' addressed by its old ID (the selected one), its old row is dropped and the MyVote bases
    ''' are reconnected, so the base reports itself again under the new ID.
    ''' </summary>
    Private Sub btnMyVoteKeyPad_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Log.WriteMessage(" BaseSettings.btnMyVoteKeyPad_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim baseId As String = SelectBaseComboBox.SelectedItem.ToString()
            Dim bID As Long
            Long.TryParse(SetBaseIDTextBox.Text.Trim(), bID)
            baseIDUpdated = (baseId <> bID.ToString())
            If baseIDUpdated AndAlso MessageBox.Show("Base ID has been updated. Do you want to continue? It will refresh the MyVote Base.", APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                BaseControllerObject.SetBaseProperties(baseId, bID, SetBaseAddressTextBox.Text, CType(0, EnumsSimple.RFPower))
                System.Threading.Thread.Sleep(500)
                For Each oldRow As DataRow In MyVoteBaseSettingsDataTable.Select("BaseID ='" & baseId & "'")
                    MyVoteBaseSettingsDataTable.Rows.Remove(oldRow)
                Next
                btnMyVoteConnect_Click(sender, e)
                MyVoteBaseSettingsDataTable.AcceptChanges()
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.btnMyVoteKeyPad_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.btnMyVoteKeyPad_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

End Class
