''' <summary>
''' Asks for the name of a custom descriptor while a CSV participant list is mapped
''' (ParticipantListFieldsMappingDialog). OK returns DialogResult.OK with the name in TextBox1.
''' </summary>
Public Class AddCustomFieldToComboBoxCellDialog

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        TextBox1.Text = TextBox1.Text.Trim()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
