' Enables or disables each Enjoy base ticked in the dgvEnjoy grid, keeping the Status column of
' EnjoyBaseSettingsDataTable in step with the calls made on BaseControllerObject. On enable it
' also opens polling under currentPollID with a SequenceSimple configuration set to default modes.
' Any exception is logged and ends the pass, and the Finally block logs the end message whether or
' not an error occurred.
Imports Talrono.CommonVariableDeclaration
Imports System.IO.Ports
Imports Talrono.DataModule
Imports System.Data.SqlClient

Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

    Delegate Sub AddToMessageLoghandler()
    Delegate Sub UpdateUI()
    Delegate Sub COMPortDataGridHandler()
    Delegate Sub UpdateButtonStatusEventHandler()

    ' ---------------------------------------------------------------------------
    '
    ' EnableOrDisableEnjoy() - Enable or disable the checked Enjoy bases
    '
    ' ---------------------------------------------------------------------------
    Private Sub EnableOrDisableEnjoy(ByVal sender As String)
        Dim dataGridRow As DataGridViewRow = Nothing
        Dim bsDataRow As DataRow = Nothing
        Dim iTraverse As Integer = 0

        Try
            Log.WriteMessage(" BaseSettings.EnableOrDisableEnjoy -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' The loop counts the table's rows but reads grid rows at the same index, so the grid
            ' must hold at least as many rows as the table; it runs from the last index down to 0.
            For iTraverse = EnjoyBaseSettingsDataTable.Rows.Count - 1 To 0 Step -1
                ' Rows whose checkbox in column 0 is not ticked are skipped.
                If CType(dgvEnjoy.Rows(iTraverse).Cells(0), DataGridViewCheckBoxCell).Value Then
                    Dim baseName As String = dgvEnjoy.Rows(iTraverse).Cells("BaseName").Value.ToString
                    ' Single quotes in the serial are doubled so the filter expression stays
                    ' valid, e.g. A'1 becomes 'A''1'. Taking element (0) throws when no row
                    ' matches, which jumps to the Catch and leaves the remaining rows unprocessed.
                    bsDataRow = EnjoyBaseSettingsDataTable.Select("BaseSerial='" & dgvEnjoy.Rows(iTraverse).Cells("BaseSerial").Value.ToString().Replace("'", "''") & "'")(0)
                    ' sender is compared in lower case, so "Disable" and "DISABLE" both match; any
                    ' other value changes nothing for the row.
                    If sender.ToLower.Equals("disable") Then
                        bsDataRow("Status") = "Disabled"
                        BaseControllerObject.DisableBase(baseName)
                    ElseIf sender.ToLower.Equals("enable") Then
                        bsDataRow("Status") = "Enabled"
                        BaseControllerObject.EnableBase(baseName)
                        ' Every mode is set to its Default value, with OptionalN 9 and
                        ' OptionalCount 1, before the object is passed to OpenPolling.
                        Dim SSP As New DraneTo.QuestionTypes.SequenceSimple
                        SSP.StartMode = DraneTo.EnumsSimple.StartMode.Default
                        SSP.lessEnabled = DraneTo.EnumsSimple.LessEnabled.Default
                        SSP.ModifyMode = DraneTo.EnumsSimple.ModifyMode.Default
                        SSP.OptionMode = DraneTo.EnumsSimple.OptionsMode.Default
                        SSP.SecracyMode = DraneTo.EnumsSimple.SecrecyMode.Default
                        SSP.OptionalN = 9
                        SSP.OptionalCount = 1
                        BaseControllerObject.OpenPolling(SSP, currentPollID)
                        ' EnableBase is called both before and after OpenPolling for the same
                        ' base.
                        BaseControllerObject.EnableBase(baseName)
                    End If
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage("NewBaseSettingsDialog.EnableOrDisableEnjoy - Exception: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Common_Functions.ReleaseObject(dataGridRow)
            Common_Functions.ReleaseObject(bsDataRow)
            Log.WriteMessage(" BaseSettings.EnableOrDisableEnjoy -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

End Class
