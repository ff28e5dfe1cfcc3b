' Backs the base settings form: it checks and sends a base's ID, address and polling groups, and
' lists the enabled bases of the selected type for the user to pick. A send first validates the
' inputs, with a 1–8 ID rule for WifiKeyPad bases and ValidateProVoteSettings for the others. It
' then pushes the values through BaseControllerObject and copies the new ID and address into the
' matching row of the Ethernet or COM settings table. The list of bases is rebuilt from the
' settings table for selectedBaseType, and the controls are turned on only when at least one base
' is listed. Small helpers filter key presses to digits, check value ranges and format
' polling-group bits and labels.
Imports System.Net.NetworkInformation
Imports System.Threading
Imports DraneTo
Imports TalronoEnum
Imports System.Timers

Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the target base from the combo box's selected item. For Ethernet bases that item is
    ''' the IP address, for COM bases the base name and for WifiKeyPad bases the base ID, as filled
    ''' in by PopulateBasesInComboBox.
    ''' </summary>
    Private Sub SetBaseIDAddressSendButton_Click(sender As System.Object, e As System.EventArgs) Handles SetBaseIDAddressSendButton.Click
        Try
            Log.WriteMessage(" BaseSettings.SetBaseIDAddressSendButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            'check if base id is valid
            If SetBaseIDTextBox.Text.Trim() = String.Empty Then
                MessageBox.Show(My.Resources.BlankBaseIDMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Throwing here skips the rest of the handler and lands in the Catch, which logs
                ' it as an error. The closing "End" log line after the Try still runs.
                Throw New Exception
            End If

            'check if base type is myvote
            If (BaseControllerObject.GetBaseType(SelectBaseComboBox.SelectedItem.ToString())) = EnumsSimple.BaseType.WifiKeyPad Then
                Dim baseID As Long
                ' If the text is not a number, TryParse leaves baseID at 0, and the range check
                ' below then rejects it.
                Long.TryParse(SetBaseIDTextBox.Text.Trim(), baseID)
                ' Accepts only 1 through 8. For example, "5" is passed on to
                ' btnMyVoteKeyPad_Click, while "9" or "0" shows the range message.
                If baseID > 0 AndAlso baseID < 9 Then
                    showLog = True
                    ' The same sender and event args are forwarded, so that handler runs as if its
                    ' own button had been clicked.
                    btnMyVoteKeyPad_Click(sender, e)
                Else
                    MessageBox.Show("Please enter a valid Base ID. (Range is 1-8)", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ' Leaves at once, so WifiKeyPad bases never reach the property, polling-group and
                ' table updates below.
                Exit Sub
            ElseIf ValidateProVoteSettings() Then
                ' showLog is set only after the inputs pass validation, just before the commands
                ' go out.
                showLog = True
                'validate set polling groups
                'and also set new base address and base id
                BaseControllerObject.SetBaseProperties(SelectBaseComboBox.SelectedItem.ToString(), SetBaseIDTextBox.Text.Trim, SetBaseAddressTextBox.Text.Trim, EnumsSimple.RFPower.Off)
                ' CreatePollingGroup gets the five group check boxes in ascending range order
                ' (1–100 up to 401–500). Each Checked state is read at the moment of the click.
                BaseControllerObject.SetPollingGroups(SelectBaseComboBox.SelectedItem.ToString(), BaseControllerObject.CreatePollingGroup(OneToHundredCheckBox.Checked, HundredToTwoHundredCheckBox.Checked, TwoHundredToThreeHundredCheckBox.Checked, ThreeHundredToFourHundredCheckBox.Checked, FourHundredToFiveHundredCheckBox.Checked))
                ' Leaves a 100 ms gap between sending the new settings and requesting the base
                ' information. The UI thread is blocked for that time.
                Thread.Sleep(100)
                BaseControllerObject.RequestBaseInformation(SelectBaseComboBox.SelectedItem.ToString())
                ' The base type is asked for again, so the local tables are updated for Ethernet
                ' and COM bases only.
                If (BaseControllerObject.GetBaseType(SelectBaseComboBox.SelectedItem.ToString())) = EnumsSimple.BaseType.EthernetBase Then
                    For Each ethControllerRow As DataRow In EthernetBaseSettingsDataTable.Rows
                        ' Ethernet rows are matched on their IPAddress column, because that is the
                        ' text the combo box shows for this base type.
                        If ethControllerRow.Item("IPAddress").ToString = SelectBaseComboBox.SelectedItem.ToString() Then
                            ' The untrimmed text box values are stored in the row, while the
                            ' trimmed ones were sent to the base.
                            ethControllerRow.Item("BaseID") = SetBaseIDTextBox.Text
                            ethControllerRow.Item("BaseAddress") = SetBaseAddressTextBox.Text
                        End If
                    Next
                    'accept any pending changes to the table
                    EthernetBaseSettingsDataTable.AcceptChanges()
                    ' Refresh redraws the grid so the new ID and address show without reloading
                    ' the table.
                    EthernetDataGridView.Refresh()
                ElseIf (BaseControllerObject.GetBaseType(SelectBaseComboBox.SelectedItem.ToString())) = EnumsSimple.BaseType.COMPortBase Then
                    For Each serContRow As DataRow In COMBaseSettingsDataTable.Rows
                        ' COM rows are matched on BaseName, which is the combo box text for COM
                        ' bases.
                        If serContRow.Item("BaseName").ToString = SelectBaseComboBox.SelectedItem.ToString() Then
                            serContRow.Item("BaseID") = SetBaseIDTextBox.Text
                            serContRow.Item("BaseAddress") = SetBaseAddressTextBox.Text
                        End If
                    Next
                    'accept any pending changes to the table
                    COMBaseSettingsDataTable.AcceptChanges()
                    ' Redraws the COM grid after its backing table changed.
                    dgvCOM.Refresh()
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.SetBaseIDAddressSendButton_Click - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.SetBaseIDAddressSendButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Checks the inputs in a fixed order: at least one polling group, a non-blank address, an ID
    ''' from 1 to 75, then an address of at most 15. Each failure shows its own message and returns
    ''' False. If an exception is caught, the function runs to its end without a Return and so
    ''' yields False.
    ''' </summary>
    Private Function ValidateProVoteSettings() As Boolean
        Try
            Log.WriteMessage(" BaseSettings.ValidateProVoteSettings -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            'check if atleast one Group is enabled
            If OneToHundredCheckBox.Checked = False And HundredToTwoHundredCheckBox.Checked = False And TwoHundredToThreeHundredCheckBox.Checked = False And ThreeHundredToFourHundredCheckBox.Checked = False And FourHundredToFiveHundredCheckBox.Checked = False Then
                ' The five checks use the non-short-circuit And, so all of them are read. Only the
                ' case where every box is unchecked gets here.
                MessageBox.Show(My.Resources.GroupActiveMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Log.WriteMessage(" BaseSettings.ValidateProVoteSettings -  Return 1 ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                Return False
            End If

            'check if base address is valid
            If SetBaseAddressTextBox.Text.Trim() = String.Empty Then
                MessageBox.Show(My.Resources.BlankBaseAddressMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Log.WriteMessage(" BaseSettings.ValidateProVoteSettings -  Return 2 ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                Return False
            End If

            'check if base id is valid
            If CheckIfBaseIDIsValid(SetBaseIDTextBox.Text) Then
                'check if baseAddress is valid once baseid is confirmed to be valid
                If CheckIfBaseAddressIsValid(SetBaseAddressTextBox.Text) Then
                    Log.WriteMessage(" BaseSettings.ValidateProVoteSettings -  Return 3 ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                    Return True
                Else
                    MessageBox.Show(My.Resources.InvalidBaseAddressMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Log.WriteMessage(" BaseSettings.ValidateProVoteSettings -  Return 4 ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                    Return False
                End If
            Else
                MessageBox.Show(My.Resources.InvalidBaseIDMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Log.WriteMessage(" BaseSettings.ValidateProVoteSettings -  Return 5 ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                Return False
            End If

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.ValidateProVoteSettings - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.ValidateProVoteSettings -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Function

    'set polling groups for selected keypad
    Private Sub SetKeypadPollingGroupsSendButton_Click(sender As System.Object, e As System.EventArgs)
        Try
            Log.WriteMessage(" BaseSettings.SetKeypadPollingGroupsSendButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'check if atleast one Group is enabled
            If OneToHundredCheckBox.Checked = False And HundredToTwoHundredCheckBox.Checked = False And TwoHundredToThreeHundredCheckBox.Checked = False And ThreeHundredToFourHundredCheckBox.Checked = False And FourHundredToFiveHundredCheckBox.Checked = False Then
                MessageBox.Show(My.Resources.GroupActiveMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                ' Uses the same CreatePollingGroup argument order as the ID/address send, so both
                ' paths encode the groups the same way.
                BaseControllerObject.SetPollingGroups(SelectBaseComboBox.SelectedItem.ToString(), BaseControllerObject.CreatePollingGroup(OneToHundredCheckBox.Checked, HundredToTwoHundredCheckBox.Checked, TwoHundredToThreeHundredCheckBox.Checked, ThreeHundredToFourHundredCheckBox.Checked, FourHundredToFiveHundredCheckBox.Checked))
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.SetKeypadPollingGroupsSendButton_Click Exception2: " & ex.Message & "    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.SetKeypadPollingGroupsSendButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    'enable/disable buttons based on parameter
    Private Sub EnableOrDisableButtons(value As Boolean)
        ' Turns the send buttons, log button, min/max spinners, base selector, reply box, ID and
        ' address boxes and all five group boxes on or off together. PopulateBasesInComboBox uses
        ' it to lock the form while no base is selectable.
        Try
            Log.WriteMessage(" BaseSettings.EnableOrDisableButtons -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            RequestBaseInfoSendButton.Enabled = value
            SetBaseIDAddressSendButton.Enabled = value
            btnLog.Enabled = value
            numupMax.Enabled = value
            numupMin.Enabled = value
            SelectBaseComboBox.Enabled = value
            ReplyFromBaseTextBox.Enabled = value
            SetBaseIDTextBox.Enabled = value
            SetBaseAddressTextBox.Enabled = value
            OneToHundredCheckBox.Enabled = value
            HundredToTwoHundredCheckBox.Enabled = value
            TwoHundredToThreeHundredCheckBox.Enabled = value
            ThreeHundredToFourHundredCheckBox.Enabled = value
            FourHundredToFiveHundredCheckBox.Enabled = value
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.EnableOrDisableButtons - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.EnableOrDisableButtons -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub PopulateUIforSelectedBase()
        Log.WriteMessage(" BaseSettings.PopulateUIforSelectedBase -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        ' The caller name is assigned before the request handler is invoked, so it is already set
        ' when that handler runs.
        CallerOfRequestBaseInfo = "PopulateUI"
        ' Calls the button handler directly with Me as sender, so the same request path runs
        ' without a user click.
        RequestBaseInfoSendButton_Click(Me, New EventArgs)
        Log.WriteMessage(" BaseSettings.PopulateUIforSelectedBase -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub


    ''' <summary>
    ''' Sets the given check box from a single bit string. Only the exact text "1" checks it; "0",
    ''' an empty string or any other text clears it.
    ''' </summary>
    Private Sub CheckOrUncheckPollingGroupsForSelectedBase(PollingGroupsBinaryBit As String, CheckBoxName As System.Windows.Forms.CheckBox)
        Try
            Log.WriteMessage(" BaseSettings.CheckOrUncheckPollingGroupsForSelectedBase -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'check the check box if the bit value is "1" else leave the check box unchecked
            If PollingGroupsBinaryBit.ToString.Equals("1") Then
                CheckBoxName.Checked = True
            Else
                CheckBoxName.Checked = False
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.CheckOrUncheckPollingGroupsForSelectedBase - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.CheckOrUncheckPollingGroupsForSelectedBase -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Used by both numeric text boxes. Backspace (code 8) is always allowed so the user can delete
    ''' text. Any key that is not a digit 0–9 is replaced with the null character, so the text box
    ''' does not insert it.
    ''' </summary>
    Private Sub CheckIfKeyPressIsValid(e As System.Windows.Forms.KeyPressEventArgs)
        Try
            Log.WriteMessage(" BaseSettings.CheckIfKeyPressIsValid -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If Asc(e.KeyChar) <> 8 Then
                ' InStr returns 0 when the typed character is not in the digit list, which marks
                ' the key as invalid.
                If InStr("0123456789", e.KeyChar) <= 0 Then
                    e.KeyChar = Chr(0)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.CheckIfKeyPressIsValid - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.CheckIfKeyPressIsValid -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub SetBaseIDTextBox_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles SetBaseIDTextBox.KeyPress
        Log.WriteMessage(" BaseSettings.SetBaseIDTextBox_KeyPress -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        CheckIfKeyPressIsValid(e)
        Log.WriteMessage(" BaseSettings.SetBaseIDTextBox_KeyPress -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub SetBaseAddressTextBox_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles SetBaseAddressTextBox.KeyPress
        Log.WriteMessage(" BaseSettings.SetBaseAddressTextBox_KeyPress -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        CheckIfKeyPressIsValid(e)
        Log.WriteMessage(" BaseSettings.SetBaseAddressTextBox_KeyPress -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Builds the binary text of a non-negative number, most significant bit first, and pads it on
    ''' the left to at least 8 characters.
    ''' </summary>
    Private Function IntToBin(Number As Integer) As String
        Dim temp As String = Nothing
        Try
            Log.WriteMessage(" BaseSettings.IntToBin -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim i As Integer
            ' i is doubled until it passes Number, so it starts one power of two above the highest
            ' set bit. For Number = 5, i goes 1, 2, 4, 8.
            i = 1
            While i <= Number
                i <<= 1
            End While
            ' Walks i back down to 1, writing "1" and subtracting i when it fits, otherwise "0".
            ' For 5 this gives "0101": the 8 gives 0, the 4 gives 1, the 2 gives 0 and the 1 gives
            ' 1.
            While i > 0
                If Number < i Then
                    ' The first digit is always "0" because i starts above Number. For 0 or a
                    ' negative number the result is just "0".
                    temp &= "0"
                Else
                    temp &= "1"
                    Number -= i
                End If
                i >>= 1
            End While
            ' PadLeft only adds characters, never trims. So 5 becomes "00000101", but 128 and
            ' above give more than eight characters.
            temp = temp.PadLeft(8, CChar("0"))
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.IntToBin - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.IntToBin -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return temp
    End Function

    ''' <summary>
    ''' Formats the range label for one polling group from its zero-based index. Index 0 gives "001
    ''' - 100 ON", and index 2 with "False" gives "201 - 300 OFF".
    ''' </summary>
    Private Function PollingGroupStatus(IndexInteger As Integer, BitValue As String) As String
        Dim temp As String = String.Empty
        Try
            Log.WriteMessage(" BaseSettings.PollingGroupStatus -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Only the exact text "True" counts as on. Any other text, including "1" or "true",
            ' produces OFF.
            If BitValue.Equals("True") Then
                ' Index 0 is handled apart so the start prints as "001", not "1", for the first
                ' group.
                If IndexInteger = 0 Then
                    temp = String.Format("{0} - {1} ON", "001", (IndexInteger + 1) * 100)
                Else
                    temp = String.Format("{0} - {1} ON", (IndexInteger * 100) + 1, (IndexInteger + 1) * 100)
                End If
            Else
                If IndexInteger = 0 Then
                    temp = String.Format("{0} - {1} OFF", "001", (IndexInteger + 1) * 100)
                Else
                    temp = String.Format("{0} - {1} OFF", (IndexInteger * 100) + 1, (IndexInteger + 1) * 100)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.PollingGroupStatus - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.PollingGroupStatus -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return temp
    End Function

    ''' <summary>
    ''' Accepts IDs from 1 to 75 inclusive. For example, 0 and 76 are False and 75 is True. If an
    ''' exception occurs, the function falls through to its end and returns the default False.
    ''' </summary>
    Private Function CheckIfBaseIDIsValid(BaseID As Integer) As Boolean
        Try
            Log.WriteMessage(" BaseSettings.CheckIfBaseIDIsValid -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If BaseID < 1 OrElse BaseID > 75 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.CheckIfBaseIDIsValid - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.CheckIfBaseIDIsValid -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Function

    ''' <summary>
    ''' Only an upper bound of 15 is checked. For example, 15 gives True and 16 gives False.
    ''' </summary>
    Private Function CheckIfBaseAddressIsValid(BaseAddress As Integer) As Boolean
        ' Starts as False, so an exception before the comparison also returns False.
        Dim temp As Boolean = False
        Try
            Log.WriteMessage(" BaseSettings.CheckIfBaseAddressIsValid -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If BaseAddress > 15 Then
                temp = False
            Else
                temp = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.CheckIfBaseAddressIsValid - " & "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.CheckIfBaseAddressIsValid -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return temp
    End Function

#Region "Bases' Status"

    'populate bases' status - enabled and disabled
    Private Sub PopulateBasesInComboBox()
        ' These locals are declared outside both Try blocks so the Finally can release them
        ' whatever path is taken.
        Dim filter As String = String.Empty
        Dim rowsFound As DataRow() = Nothing
        Dim row As DataRow = Nothing
        Dim baseFound As Boolean = False
        ' The controls are disabled in a Try of their own, so a failure there is logged as
        ' "Exception 1" and the list is still rebuilt.
        Try
            Log.WriteMessage(" BaseSettings.PopulateBasesInComboBox -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'disable buttons
            EnableOrDisableButtons(False)
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.PopulateBasesInComboBox - " & "Exception 1: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        Try
            'clear the list
            SelectBaseComboBox.Items.Clear()
            If selectedBaseType = EnumsSimple.BaseType.COMPortBase Then
                ' The Status column is checked first, because Select with this filter would throw
                ' on a table that lacks it.
                If COMBaseSettingsDataTable.Columns.Contains("Status") Then
                    'filter expression to select rows with status = enabled
                    filter = "Status = 'Enabled'"
                    rowsFound = COMBaseSettingsDataTable.Select(filter)
                    If rowsFound.Length > 0 Then
                        For Each row In rowsFound
                            'add the row if the base status is enabled
                            SelectBaseComboBox.Items.Add(row.Item("BaseName"))
                            baseFound = True
                        Next
                    End If
                End If
            End If

            ' The baseFound guard plus the type test means at most one table fills the list. Since
            ' selectedBaseType has one value, only its branch runs.
            If Not baseFound AndAlso selectedBaseType = EnumsSimple.BaseType.WifiKeyPad Then
                If MyVoteBaseSettingsDataTable.Columns.Contains("Status") Then
                    'filter expression to select rows with status = enabled
                    filter = "Status = 'Enabled'"
                    rowsFound = MyVoteBaseSettingsDataTable.Select(filter)
                    If rowsFound.Length > 0 Then
                        For Each row In rowsFound
                            'add the row if the base status is enabled
                            SelectBaseComboBox.Items.Add(row.Item("BaseID"))
                            baseFound = True
                        Next
                    End If
                End If
            End If

            If Not baseFound AndAlso selectedBaseType = EnumsSimple.BaseType.EthernetBase Then
                If EthernetBaseSettingsDataTable.Columns.Contains("Status") Then
                    'filter expression to select rows with status = enabled
                    filter = "Status = 'Enabled'"
                    rowsFound = EthernetBaseSettingsDataTable.Select(filter)
                    If rowsFound.Length > 0 Then
                        For Each row In rowsFound
                            'add the row if the base status is enabled
                            If Not SelectBaseComboBox.Items.Contains(row.Item("IPAddress").ToString) Then
                                SelectBaseComboBox.Items.Add(row.Item("IPAddress"))
                                baseFound = True
                            End If
                        Next
                    End If
                End If
            End If

            ' The first base is selected and the controls re-enabled only when something was
            ' listed. With no enabled base, the form stays disabled from the first step.
            If SelectBaseComboBox.Items.Count > 0 Then
                SelectBaseComboBox.SelectedIndex = 0
                'enable buttons
                EnableOrDisableButtons(True)
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.PopulateBasesInComboBox - " & "Exception 2: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' Runs after success or failure and releases the row array and the last row used by
            ' the loops.
            ReleaseObject(rowsFound)
            ReleaseObject(row)

            Log.WriteMessage(" BaseSettings.PopulateBasesInComboBox -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

#End Region

End Class
