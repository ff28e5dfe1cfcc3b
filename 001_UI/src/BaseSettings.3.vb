' Partial form code that switches which family of voting bases the base controller serves:
' USB-attached bases of two kinds, ProVote bases on serial ports, and ProVote bases on Ethernet.
' Each switch function first asks the user before turning off bases of another family that are
' enabled. If the user agrees, it marks that family's DataTable rows "Disabled", disconnects
' through BaseControllerObject and connects the rows of the newly chosen family. Finally it
' refreshes that family's panel or grid. The functions read the shared selectedBaseType and write
' lastProVoteSelection, and a declined prompt returns False. RefreshBaseSettings and
' RemoveOrDisableOrEnableEthernet are helpers that rebuild the serial list or act on the checked
' Ethernet grid rows.
Imports DraneTo
Imports DraneTo.EnumsSimple

Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

#Region "Members"

#End Region

#Region "MyVote Events"

#Region "Ethernet"

    ''' <summary>
    ''' The action name passed here is lower-cased inside RemoveOrDisableOrEnableEthernet, so only
    ''' the letters matter, not their case; it selects the disable branch, which acts on every
    ''' checked grid row.
    ''' </summary>
    Private Sub DisableEthernetButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisableEthernetButton.Click
        Try
            ' Start and End log lines frame the handler so a log reader can pair them; the End
            ' line is written after the Try block, so it appears whether or not an exception
            ' occurred.
            Log.WriteMessage(" BaseSettings.DisableEthernetButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.RemoveOrDisableOrEnableEthernet("DisableEthernet")
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.DisableEthernetButton_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            MessageBox.Show("Disable Ethernet Button Click", "New Base Settings Dialog", MessageBoxButtons.OK)
        End Try
        Log.WriteMessage(" BaseSettings.DisableEthernetButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region

#Region "Serial / USB"

    ''' <summary>
    ''' Returns True only when the switch ran to the end; a declined prompt or an exception returns
    ''' False, so the caller can tell whether to keep the new selection.
    ''' </summary>
    Private Function MyVoteUsb() As Boolean
        Dim isComboEnabled As Boolean = False

        TopLevelControl.Cursor = Cursors.WaitCursor
        Dim actionCompleted As Boolean = False
        Try
            Log.WriteMessage(" BaseSettings.MyVoteUsb -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' action keeps its default (DialogResult.None) when no other family is enabled, but it
            ' is then never read, because isComboEnabled stays False.
            Dim action As DialogResult
            'ProVote com ports connected
            If (CheckIfCOMPortConnected()) Then
                ' The hard-coded application name inside the resource text is swapped for
                ' APPLICATION_NAME, so the prompt shows the name this build runs under.
                action = MessageBox.Show(My.Resources.ConfirmCOMPotDisableMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                isComboEnabled = True
            ElseIf (CheckIfEthernetConnected()) Then
                'ProVote ethernet connected
                action = MessageBox.Show(My.Resources.ConfirmEthernetDisableMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                isComboEnabled = True
            ElseIf (CheckIfEnjoyBaseConntected()) Then
                'Enjoy bases connected
                action = MessageBox.Show("EZ-VOTE has previously detected enabled Enjoy bases. This action will disable all Enjoy bases. Continue?", APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                isComboEnabled = True
            End If

            If isComboEnabled Then
                If (action = DialogResult.Yes) Then
                    ' Disconnect happens before the status change, so no other-family base stays
                    ' connected while its row already reads "Disabled".
                    BaseControllerObject.DisconnectAllBases()
                    For Each row As DataRow In EthernetBaseSettingsDataTable.Rows
                        row("Status") = "Disabled"
                    Next
                    For Each row As DataRow In COMBaseSettingsDataTable.Rows
                        row("Status") = "Disabled"
                    Next
                    For Each row As DataRow In EnjoyBaseSettingsDataTable.Rows
                        row("Status") = "Disabled"
                    Next
                Else
                    Log.WriteMessage(" BaseSettings.MyVoteUsb -  Return ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    ' Returning here leaves every table and connection untouched; only the cursor
                    ' reset and End log in Finally still run.
                    Return False
                End If
            End If

            ' Reconnection is skipped when this family is already selected, so clicking the
            ' current choice again only repopulates the panel.
            If selectedBaseType <> BaseType.MyVoteUsb Then
                BaseControllerObject.DisconnectAllBases()

                For Each row As DataRow In MyVoteBaseSettingsDataTable.Rows
                    ' Bases of this family are connected by their BaseID column; the other
                    ' families use BaseName or IPAddress.
                    BaseControllerObject.Connect(row("BaseID").ToString())
                    ' The stored status is normalised: "Enabled" stays "Enabled" and any other
                    ' value, including an empty one, becomes "Disabled".
                    If row("Status") = "Enabled" Then
                        row("Status") = "Enabled"
                    Else
                        row("Status") = "Disabled"
                    End If
                Next
            End If
            PopulateMyVotePanel()
            actionCompleted = True
        Catch ex As Exception
            ' The cursor is reset here before the modal error box, so the user does not see a wait
            ' cursor while reading the message; Finally resets it again.
            TopLevelControl.Cursor = Cursors.Default
            Log.WriteMessage(" BaseSettings.MyVoteUsb - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            MessageBox.Show("MyVotePictureBox Click", "Base Settings Dialog", MessageBoxButtons.OK)
        Finally
            TopLevelControl.Cursor = Cursors.Default
            Log.WriteMessage(" BaseSettings.MyVoteUsb -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Return actionCompleted
    End Function

    ''' <summary>
    ''' Same flow as MyVoteUsb with the roles of the two USB families swapped. On a confirmed prompt
    ''' only the Ethernet and COM tables are marked "Disabled" here, and the MyVote table keeps its
    ''' statuses.
    ''' </summary>
    Private Function EnjoyUsb() As Boolean
        Dim isComboEnabled As Boolean = False

        TopLevelControl.Cursor = Cursors.WaitCursor
        Dim actionCompleted As Boolean = False
        Try
            Log.WriteMessage(" BaseSettings.EnjoyUsb -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim action As DialogResult
            'ProVote com ports connected
            If (CheckIfCOMPortConnected()) Then
                action = MessageBox.Show(My.Resources.ConfirmCOMPotDisableMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                isComboEnabled = True
            ElseIf (CheckIfEthernetConnected()) Then
                'ProVote ethernet connected
                action = MessageBox.Show(My.Resources.ConfirmEthernetDisableMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                isComboEnabled = True
            ElseIf (CheckIfMyVoteBaseConnected()) Then
                'Myvote connected
                action = MessageBox.Show("EZ-VOTE has previously detected enabled MyVote bases. This action will disable all MyVote bases. Continue?".Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                isComboEnabled = True
            End If

            If isComboEnabled Then
                If (action = DialogResult.Yes) Then
                    BaseControllerObject.DisconnectAllBases()
                    For Each row As DataRow In EthernetBaseSettingsDataTable.Rows
                        row("Status") = "Disabled"
                    Next
                    For Each row As DataRow In COMBaseSettingsDataTable.Rows
                        row("Status") = "Disabled"
                    Next
                Else
                    Log.WriteMessage(" BaseSettings.EnjoyUsb -  Return ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If
            End If

            ' Comparing with selectedBaseType avoids dropping and reopening connections when this
            ' family is already the selected one.
            If selectedBaseType <> BaseType.EnjoyUsb Then
                BaseControllerObject.DisconnectAllBases()
                For Each row As DataRow In EnjoyBaseSettingsDataTable.Rows
                    ' Each row is connected by BaseID before its status is normalised, so a row
                    ' stays listed even if its status ends up "Disabled".
                    BaseControllerObject.Connect(row("BaseID").ToString())
                    If (row("Status") = "Enabled") Then
                        row("Status") = "Enabled"
                    Else
                        row("Status") = "Disabled"
                    End If
                Next
            End If
            PopulateEnjoyPanel()
            actionCompleted = True
        Catch ex As Exception
            TopLevelControl.Cursor = Cursors.Default
            Log.WriteMessage(" BaseSettings.EnjoyUsb - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            MessageBox.Show("EnjoyPictureBox Click", "Base Settings Dialog", MessageBoxButtons.OK)
        Finally
            TopLevelControl.Cursor = Cursors.Default
            Log.WriteMessage(" BaseSettings.EnjoyUsb -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Return actionCompleted
    End Function

#End Region


#End Region

#Region "ProVote Events"

#Region "Serial / COM"

    ''' <summary>
    ''' Unlike the USB switches, these checks are separate If blocks, so the user can be asked up to
    ''' three times in turn. Declining any one returns False, but tables disabled by earlier Yes
    ''' answers keep their "Disabled" status and no reconnect happens. The cursor is not changed
    ''' here.
    ''' </summary>
    Private Function ProVoteUsb() As Boolean

        Try
            Log.WriteMessage(" BaseSettings.ProVoteUsb -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Everything that disables or reconnects runs only when the selection changes;
            ' lastProVoteSelection and the panel are updated either way.
            If selectedBaseType <> BaseType.ProVoteUsb Then
                If (CheckIfEthernetConnected()) Then
                    ' This prompt passes the resource text unchanged, without substituting
                    ' APPLICATION_NAME.
                    If MessageBox.Show(My.Resources.ConfirmEthernetDisableMessage, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        For Each row As DataRow In EthernetBaseSettingsDataTable.Rows
                            row("Status") = "Disabled"
                        Next
                    Else
                        ' The numbered Return log lines let a log reader tell which exit was
                        ' taken: 1 to 3 are declined prompts, 4 is success and 5 is an exception.
                        Log.WriteMessage(" BaseSettings.ProVoteUsb -  Return 1 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Return False
                    End If

                End If

                If (CheckIfMyVoteBaseConnected()) Then
                    If (MessageBox.Show("EZ-VOTE has previously detected enabled MyVote bases. This action will disable all MyVote bases. Continue?".Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
                        For Each row As DataRow In MyVoteBaseSettingsDataTable.Rows
                            row("Status") = "Disabled"
                        Next
                    Else
                        Log.WriteMessage(" BaseSettings.ProVoteUsb -  Return 2 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Return False
                    End If
                End If

                If CheckIfEnjoyBaseConntected() Then
                    If (MessageBox.Show("EZ-VOTE has previously detected enabled Enjoy bases. This action will disable all Enjoy bases. Continue?".Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
                        For Each row As DataRow In EnjoyBaseSettingsDataTable.Rows
                            row("Status") = "Disabled"
                        Next
                    Else
                        Log.WriteMessage(" BaseSettings.ProVoteUsb -  Return 3 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Return False
                    End If

                End If

                ' All bases are disconnected after the prompts, so a declined prompt leaves
                ' existing connections as they were.
                BaseControllerObject.DisconnectAllBases()
                ' Serial bases are connected by BaseName. With no serial rows, RefreshBaseSettings
                ' clears the table and asks the controller to connect ProVote bases, instead of
                ' looping over an empty table.
                If COMBaseSettingsDataTable.Rows.Count > 0 Then
                    For Each row As DataRow In COMBaseSettingsDataTable.Rows
                        BaseControllerObject.Connect(row("BaseName").ToString())
                        If row("Status") = "Enabled" Then
                            row("Status") = "Enabled"
                        Else
                            row("Status") = "Disabled"
                        End If
                    Next
                Else
                    RefreshBaseSettings()
                End If

            End If
            ' Recorded before the panel refresh, so later code sees serial as the last ProVote
            ' choice even when the table is empty and no panel is built.
            lastProVoteSelection = "ProVoteUsb"
            ' The panel is built only when rows exist. The count is read again here because
            ' RefreshBaseSettings may have run in between.
            If COMBaseSettingsDataTable.Rows.Count > 0 Then

                PopulateSerialBasePanel()

            End If
            Log.WriteMessage(" BaseSettings.ProVoteUsb -  Return 4 End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Return True
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.ProVoteUsb - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" BaseSettings.ProVoteUsb -  Return 5 from Exception ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Exceptions are only logged, with no message box. The caller gets False, the same as
            ' a declined prompt.
            Return False
        End Try
    End Function

#End Region


#Region "Ethernet"

    ''' <summary>
    ''' Switches to Ethernet ProVote bases after clearing serial and MyVote bases with the user's
    ''' consent. Enjoy bases are not checked in this path. On an exception the Catch block does not
    ''' return a value, so the function ends with the Boolean default, False.
    ''' </summary>
    Private Function ProVoteEthernet() As Boolean
        TopLevelControl.Cursor = Cursors.WaitCursor
        Try
            Log.WriteMessage(" BaseSettings.ProVoteEthernet -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If selectedBaseType <> BaseType.ProVoteEthernet Then

                If (CheckIfCOMPortConnected()) Then
                    ' Declining returns at once. No disconnect has happened yet, so existing
                    ' connections are unchanged.
                    If MessageBox.Show(My.Resources.ConfirmCOMPotDisableMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        For Each row As DataRow In COMBaseSettingsDataTable.Rows
                            row("Status") = "Disabled"
                        Next

                    Else
                        Log.WriteMessage(" BaseSettings.ProVoteEthernet -  Return 1 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Return False
                    End If
                End If

                If (CheckIfMyVoteBaseConnected()) Then
                    If (MessageBox.Show("EZ-VOTE has previously detected enabled MyVote bases. This action will disable all MyVote bases. Continue?".Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
                        For Each row As DataRow In MyVoteBaseSettingsDataTable.Rows
                            row("Status") = "Disabled"
                        Next
                    Else
                        Log.WriteMessage(" BaseSettings.ProVoteEthernet -  Return 2 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        Return False
                    End If
                End If

                ' Disconnecting everything first means only the Ethernet rows below end up
                ' connected.
                BaseControllerObject.DisconnectAllBases()

                For Each row As DataRow In EthernetBaseSettingsDataTable.Rows
                    ' Ethernet bases are addressed by IPAddress. Here the new status comes from
                    ' the AutoEnable column ("Yes" gives "Enabled", anything else gives
                    ' "Disabled"), not from the previous status.
                    BaseControllerObject.Connect(row("IPAddress").ToString())
                    If (row("AutoEnable") = "Yes") Then
                        row("Status") = "Enabled"
                    Else
                        row("Status") = "Disabled"
                    End If
                Next

                ' Rebinding and refreshing the grid makes it show the statuses just written,
                ' before PopulateAutoEnable updates the related controls.
                EthernetDataGridView.DataSource = EthernetBaseSettingsDataTable
                EthernetDataGridView.Refresh()
                PopulateAutoEnable()

            End If
            lastProVoteSelection = "ProVoteEthernet"
            ' UpdateControls gets the selection string just stored, and it runs even when Ethernet
            ' was already selected.
            UpdateControls(lastProVoteSelection)
            Log.WriteMessage(" BaseSettings.ProVoteEthernet -  Return 3 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Return True
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.ProVoteEthernet - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            MessageBox.Show("Ethernet Click", "Base Settings Dialog", MessageBoxButtons.OK)
        Finally
            ' The cursor goes back to Arrow on every path, including the early Return False exits,
            ' because Finally always runs.
            TopLevelControl.Cursor = Cursors.Arrow
            Log.WriteMessage(" BaseSettings.ProVoteEthernet -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Function

#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' Disconnst all base and performs a Refresh
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshBaseSettings()
        ' Removes every serial base row, disconnecting each one first. The table is then committed
        ' and the controller is asked to connect all ProVote bases again.
        Me.Cursor = Cursors.WaitCursor
        Dim baseIdName As String = String.Empty
        Dim i As Integer = 0

        Dim row As DataRow = Nothing
        Try

            Log.WriteMessage(" BaseSettings.RefreshBaseSettings -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The loop walks from the last index down to 0, so removing row i does not shift the
            ' rows still to be visited. With 3 rows it removes indexes 2, 1 and 0.
            For i = COMBaseSettingsDataTable.Rows.Count - 1 To 0 Step -1
                row = COMBaseSettingsDataTable.Rows(i)
                ' Disconnect uses BaseName, the same key that ProVoteUsb uses to connect serial
                ' bases.
                BaseControllerObject.DisconnectBase(row("BaseName").ToString())
                ' The lock is taken on the table object itself, so it only excludes other code
                ' that also locks COMBaseSettingsDataTable.
                SyncLock COMBaseSettingsDataTable
                    COMBaseSettingsDataTable.Rows.Remove(row)
                End SyncLock
                row = Nothing
            Next
            ' AcceptChanges commits the removals so the table holds no pending deleted-row state.
            COMBaseSettingsDataTable.AcceptChanges()
            BaseControllerObject.ConnectAllProVoteBases()

        Catch ex As Exception
            ' Errors are only logged, with no message box, so callers such as ProVoteUsb carry on
            ' after a failed refresh.
            Log.WriteMessage("RefreshBaseSettings - Exception: " & ex.Message & "        Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Me.Cursor = Cursors.Default
            Log.WriteMessage(" BaseSettings.RefreshBaseSettings -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try


    End Sub


    ''' <summary>
    ''' Fucntion that will remove/disable/enable ethernet bases
    ''' </summary>
    ''' <param name="sender">name of the ethernet control invoking this function</param>
    ''' <remarks></remarks>
    Private Sub RemoveOrDisableOrEnableEthernet(ByVal sender As String)

        ' Acts on every grid row whose first column checkbox is ticked, using the lower-cased
        ' action name: removeethernet, disableethernet or enableethernet. Any other name changes
        ' nothing but still commits and rebinds the grid for each checked row.
        Dim row As DataGridViewRow = Nothing
        Dim dtBaseRow As DataRow = Nothing
        Dim i As Integer = 0

        Dim ethernetCell As DataGridViewCheckBoxCell
        Dim IpAddress As String

        ' The progress form is created once per call; it is shown only for enable actions and
        ' closed in Finally.
        Dim progressStatus As New Progress

        Try

            Log.WriteMessage(" BaseSettings.RemoveOrDisableOrEnableEthernet -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The loop runs from the bottom up because removing a bound data row can drop its grid
            ' row. Going in reverse keeps the indexes of rows not yet visited valid.
            For i = EthernetDataGridView.Rows.Count - 1 To 0 Step -1
                ethernetCell = CType(EthernetDataGridView.Rows(i).Cells.Item(0), DataGridViewCheckBoxCell)

                ' The cell value is used directly as a Boolean, so only ticked rows are acted on.
                If ethernetCell.Value Then
                    IpAddress = EthernetDataGridView.Rows(i).Cells("IPAddress").Value.ToString()
                    ' Single quotes in the address are doubled to keep the Select filter
                    ' expression valid. If no row matches, taking element 0 throws, the Catch ends
                    ' the whole loop, and later rows are not processed.
                    dtBaseRow = EthernetBaseSettingsDataTable.Select("IPAddress ='" & IpAddress.Replace("'", "''") & "'")(0)

                    If sender.ToLower.Equals("removeethernet") Then 'removes ethernet bases
                        ' The data row is removed before the base is disconnected, and the address
                        ' is held in IpAddress so it is still available after removal.
                        EthernetBaseSettingsDataTable.Rows.Remove(dtBaseRow)

                        'disconnect base
                        BaseControllerObject.DisconnectBase(IpAddress)

                    ElseIf sender.ToLower.Equals("disableethernet") Then 'disables ethernet bases
                        dtBaseRow.Item("Status") = "Disabled"

                        'disable base
                        BaseControllerObject.DisableBase(IpAddress)

                    ElseIf sender.ToLower.Equals("enableethernet") Then
                        ' Showing the form and calling DoEvents lets the wait message paint before
                        ' EnableBase blocks the UI thread.
                        progressStatus.WaitMessage = "Detecting Ethernet receiver(s). Please wait…"
                        progressStatus.Show()
                        progressStatus.TopMost = True
                        System.Windows.Forms.Application.DoEvents()

                        'enable base
                        If (BaseControllerObject.EnableBase(IpAddress)) Then
                            ' The status becomes "Enabled" only when the controller reports
                            ' success. On failure the tick is cleared, so the row is not seen as
                            ' selected again.
                            dtBaseRow.Item("Status") = "Enabled"
                        Else
                            MessageBox.Show("Could not connect to the selected Ethernet receiver. Please check your connection.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            EthernetDataGridView.Rows(i).Cells(0).Value = False
                        End If

                    End If
                    ' The table is committed and rebound after each checked row, so the grid
                    ' reflects every change as the loop goes.
                    EthernetBaseSettingsDataTable.AcceptChanges()
                    EthernetDataGridView.DataSource = EthernetBaseSettingsDataTable
                    EthernetDataGridView.Refresh()
                End If

                ReleaseObject(ethernetCell)
            Next

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.RemoveOrDisableOrEnableEthernet - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            MessageBox.Show("Remove OrElse Disable OrElse Enable Ethernet", "New Base Settings Dialog", MessageBoxButtons.OK)
        Finally
            ReleaseObject(row)
            ReleaseObject(dtBaseRow)
            ' EndWaitMessage runs on every path, including exceptions, so the progress form does
            ' not stay open after a failed enable.
            progressStatus.EndWaitMessage()
            Log.WriteMessage(" BaseSettings.RemoveOrDisableOrEnableEthernet -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

#End Region

End Class
