''' <summary>
''' Advanced settings for ProVote bases, the twin of MyVoteAdvanceBaseSettings: pick one of the
''' ProVote bases listed by the Base Manager (COMBaseSettingsDataTable), see its details and enable or disable
''' it through the keypad controller (which knows these bases by BaseName). EnjoyAdvancedSettings is the same
''' dialog over the Enjoy bases.
''' </summary>
Public Class ProvoteAdvanceSettings

    ''' <summary>The Base Manager's table of the bases this dialog offers.</summary>
    Protected Overridable Function BasesTable() As DataTable
        Return COMBaseSettingsDataTable
    End Function

    Private Sub ProvoteAdvanceSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" " & Me.Name & ".ProvoteAdvanceSettings_Load -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            cbSelectBase.Items.Clear()
            If BasesTable() IsNot Nothing AndAlso BasesTable().Columns.Contains("Status") Then
                For Each rowBases As DataRow In BasesTable().Select()
                    ' Bases that still need activation are not offered.
                    If Not rowBases("Status").Equals("Needs Activation") Then
                        cbSelectBase.Items.Add(rowBases("BaseID"))
                    End If
                Next
            End If
            btnEnable.Enabled = cbSelectBase.Items.Count > 0
            If cbSelectBase.Items.Count > 0 Then
                cbSelectBase.SelectedIndex = 0
            End If
        Catch ex As Exception
            Log.WriteMessage(" " & Me.Name & ".ProvoteAdvanceSettings_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" " & Me.Name & ".ProvoteAdvanceSettings_Load -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    Private Sub cbSelectBase_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSelectBase.SelectedIndexChanged
        Try
            Dim rowFound() As DataRow = BasesTable().Select("BaseID='" + cbSelectBase.Text + "'")
            If rowFound.Length > 0 Then
                txtBaseSerial.Text = rowFound(0)("BaseSerial").ToString()
                txtBaseAddress.Text = rowFound(0)("BaseAddress").ToString()
                txtStatus.Text = rowFound(0)("Status").ToString()
                btnEnable.Text = If(rowFound(0)("Status").ToString().Equals("Disabled", StringComparison.InvariantCultureIgnoreCase), "Enable", "Disable")
            End If
        Catch ex As Exception
            Log.WriteMessage(" " & Me.Name & ".cbSelectBase_SelectedIndexChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the selected base, in the table and in the controller.
    ''' </summary>
    Private Sub btnEnable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnable.Click
        Try
            Dim rowFound() As DataRow = BasesTable().Select("BaseID='" + cbSelectBase.Text + "'")
            If rowFound.Length > 0 Then
                If btnEnable.Text.Equals("Disable", StringComparison.InvariantCultureIgnoreCase) Then
                    rowFound(0)("Status") = "Disabled"
                    BaseControllerObject.DisableBase(rowFound(0)("BaseName").ToString())
                Else
                    rowFound(0)("Status") = "Enabled"
                    BaseControllerObject.EnableBase(rowFound(0)("BaseName").ToString())
                End If
            End If
            cbSelectBase_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            Log.WriteMessage(" " & Me.Name & ".btnEnable_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
