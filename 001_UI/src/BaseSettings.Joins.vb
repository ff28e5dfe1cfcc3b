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

End Class
