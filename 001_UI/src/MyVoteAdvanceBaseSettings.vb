' Drives a settings form for radio bases. It lists the bases held in the shared base-settings
' DataTable, asks the base controller for the selected base's configuration, and shows the replies
' in a log box. The constructor subscribes to two events on the shared controller object, and
' FormClosed removes those same handlers, so the two must stay paired. Replies come in through
' Port_OnBaseProperties and MyVote_BaseConfig, which update the edit fields and the table; when a
' request is pending through the showLog flag, they also prepend a summary to the reply box.
' Applying a changed base ID sends it to the controller, empties the table and reconnects all
' bases.
Imports DraneTo
Public Class MyVoteAdvanceBaseSettings
    ''' <summary>
    ''' Set True whenever a request goes out, on a selection change or the info button. Whichever
    ''' reply handler runs next prepends its summary and sets this back to False, so events nobody
    ''' asked for do not add to the log.
    ''' </summary>
    Dim showLog As Boolean
    ''' <summary>
    ''' Set True when the typed base ID differs from the selected one. Only a BaseConfig event for
    ''' the selected base sets it back to False, so a later Apply still prompts even if the original
    ''' ID has been typed back in.
    ''' </summary>
    Dim baseIDUpdated As Boolean = False
    ''' <summary>
    ''' Holds the newest detection worker so that DetectingBase can stop a still-running earlier one
    ''' before starting another.
    ''' </summary>
    Dim threadDetectBase As Threading.Thread

#Region "Constructors"
    Public Sub New()

        ' The designer setup runs before the handlers are attached because both handlers write to
        ' controls it creates. An exception here is logged and the form is still built, possibly
        ' without its subscriptions.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.Constructor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' This call is required by the designer.
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            AddHandler Common_Functions.BaseControllerObject.OnBaseProperties, AddressOf Port_OnBaseProperties
            ' Both subscriptions are on a shared controller object and keep a reference to this
            ' form until FormClosed removes them.
            AddHandler Common_Functions.BaseControllerObject.BaseConfig, AddressOf MyVote_BaseConfig
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.Constructor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.Constructor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

#End Region

#Region "Code"

    ' Load event of MyVoteAdvanceBaseSettings form
    Private Sub MyVoteAdvanceBaseSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVoteAdvanceBaseSettings_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        ' Order matters here. Filling the list selects the first base, which raises
        ' SelectedIndexChanged and requests its configuration. The Enable/Disable caption is then
        ' read from that base's row, and the control states follow from the caption.
        PopulateBasesInComboBox()
        UpdateEnableDisableButton()
        UpdateControlsOnEnableDisable()
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVoteAdvanceBaseSettings_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' add Bases in Bases ComboBox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopulateBasesInComboBox()
        Dim strMessage As String = String.Empty
        Dim rowFound As DataRow() = Nothing
        Dim rowBases As DataRow = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.PopulateBasesInComboBox -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Disable setting control to prevent user input when performing this function. 
            EnableOrDisableButtons(False)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.PopulateBasesInComboBox - Exception 1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        Try
            ' The list is rebuilt from scratch on each call. The controls are re-enabled only if
            ' at least one base makes it into the list, so an empty table leaves the whole form
            ' disabled.
            cbSelectBase.Items.Clear()

            ' Rows are listed only when the table has a Status column. A row whose Status equals
            ' Needs Activation is left out, while a row with a DBNull Status is listed, because
            ' Equals returns False for it.
            If CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Columns.Contains("Status") Then
                rowFound = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Select()
                If rowFound.Length > 0 Then
                    For Each rowBases In rowFound
                        If Not rowBases("Status").Equals("Needs Activation") Then
                            ' Items are the raw BaseID cell values. Later code compares them
                            ' through ToString, or through Equals against text-box strings.
                            cbSelectBase.Items.Add(rowBases("BaseID"))
                        End If
                    Next
                End If
            End If
            ' Items.Clear resets the index to -1, so this assignment raises SelectedIndexChanged
            ' on every rebuild that finds a base. That issues a fresh GetConfig for the first base
            ' unless the caller has detached the handler, as btnMyVoteKeyPad_Click does.
            If cbSelectBase.Items.Count > 0 Then
                cbSelectBase.SelectedIndex = 0
                EnableOrDisableButtons(True)
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.PopulateBasesInComboBox - Exception 2: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(rowFound)
            ReleaseObject(rowBases)
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.PopulateBasesInComboBox -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Enable and Disable Textbox,Numeric updown and Buttons
    ''' </summary>
    ''' <param name="value">True or False</param>
    ''' <remarks></remarks>
    Private Sub EnableOrDisableButtons(value As Boolean)
        ' Sets the same flag on the base list as well as on the edit fields, action buttons and
        ' log box. btnEnable is left alone. Unlike UpdateControlsOnEnableDisable, this also covers
        ' cbSelectBase.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.EnableOrDisableButtons -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            btnBaseInformation.Enabled = value
            btnApplySettings.Enabled = value
            btnClearLog.Enabled = value
            cbSelectBase.Enabled = value
            txtReplyFromBase.Enabled = value
            txtBaseID.Enabled = value
            txtBaseAddress.Enabled = value
            nudKPFrom.Enabled = value
            nudKPTo.Enabled = value
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.EnableOrDisableButtons - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.EnableOrDisableButtons -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This method will be fired from MyVote Base when Press the set button on base
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MyVote_BaseConfig(BaseID As Long, BaseChannel As Long, KeyIDMin As Long, KeyIDMax As Long, RFPower As Long)
        ' Handles a configuration report from the controller. It copies the report into the shared
        ' table, into the edit fields when the report is for the selected base, and into the reply
        ' log when a request is pending.
        Dim rowsFound() As DataRow = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVote_BaseConfig -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            'Update datatable
            Dim Expression As String = String.Format("BaseID='{0}'", BaseID.ToString())
            ' The filter quotes the ID as text, which matches the string BaseID values written by
            ' MyVote_OnBaseProperties_Base. Only the first matching row is changed.
            rowsFound = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Select(Expression)

            If rowsFound.Length > 0 Then
                ' The keypad range is stored as one string; for example, KeyIDMin 1 and KeyIDMax
                ' 100 give 1-100. The channel number goes into the BaseAddress column.
                rowsFound(0)("PollingGroup") = String.Format("{0}-{1}", KeyIDMin, KeyIDMax)
                rowsFound(0)("BaseAddress") = BaseChannel.ToString()
                ' AcceptChanges makes the edited values the row's original values, so no pending
                ' row states remain.
                CommonVariableDeclaration.MyVoteBaseSettingsDataTable.AcceptChanges()
            End If
            Dim text As String = String.Empty

            Dim bId = cbSelectBase.SelectedItem
            ' The fields are refilled only for the base currently selected. Refilling them clears
            ' baseIDUpdated because txtBaseID matches the selection again. If a key ID falls
            ' outside a NumericUpDown's Minimum and Maximum, setting Value throws, and the Catch
            ' skips the rest, including the log entry.
            If bId IsNot Nothing AndAlso bId.ToString() = BaseID.ToString() Then
                baseIDUpdated = False
                txtBaseID.Text = BaseID.ToString()
                txtBaseAddress.Text = BaseChannel.ToString()
                nudKPFrom.Value = KeyIDMin
                nudKPTo.Value = KeyIDMax
            End If
            ' The newest entry goes on top because the summary is placed before the existing box
            ' text. It ends with a blank line that separates it from the entry below.
            text = "Base Properties:" & vbNewLine & "Base ID: " & BaseID & vbNewLine & "Base Channel: " & BaseChannel & vbNewLine & _
                         "KeyID Min: " & KeyIDMin & vbNewLine & "KeyID Max: " & KeyIDMax & vbNewLine & vbNewLine
            If showLog Then
                txtReplyFromBase.Text = text & txtReplyFromBase.Text
                showLog = False
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVote_BaseConfig - Exception: " & ex.Message & "     Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVote_BaseConfig -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ' Form close event of MyVoteAdvanceBaseSettings Form 
    Private Sub MyVoteAdvanceBaseSettings_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Removing the handlers on close detaches the form from the shared controller, so later
        ' base events no longer reach this form's controls.
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVoteAdvanceBaseSettings_FormClosed -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        RemoveHandler Common_Functions.BaseControllerObject.OnBaseProperties, AddressOf Port_OnBaseProperties
        RemoveHandler Common_Functions.BaseControllerObject.BaseConfig, AddressOf MyVote_BaseConfig
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVoteAdvanceBaseSettings_FormClosed -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ' Setting button click
    Private Sub btnMyVoteKeyPad_Click(sender As Object, e As EventArgs)
        ' This is called from btnApplySettings_Click and is not wired with Handles. The selected
        ' item is read before the Try, so with nothing selected the NullReferenceException goes to
        ' the caller unlogged.
        Dim baseId As String = cbSelectBase.SelectedItem.ToString()
        Dim text As String
        Dim bID As Long
        Dim bAddress As Long
        Dim druntDelete As DataRow
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnMyVoteKeyPad_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The TryParse results are ignored, so text that is not a whole number leaves bID at
            ' 0. An empty ID box then counts as a changed ID unless the selected ID is 0. The
            ' address box text itself is what gets sent.
            Long.TryParse(txtBaseID.Text.Trim(), bID)
            text = txtBaseAddress.Text
            Long.TryParse(txtBaseAddress.Text.Trim(), bAddress)
            ' Equal bounds are accepted and only From greater than To is rejected. For example, 50
            ' to 40 shows the error and nothing is sent.
            If nudKPFrom.Value > nudKPTo.Value Then
                MessageBox.Show("Ending Keypad ID must be greater then Starting Keypad ID", CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            ' The comparison is done on text after parsing. A selected 12 and a typed 012 both
            ' give 12, so no change is flagged.
            If baseId <> bID.ToString() Then
                baseIDUpdated = True
            End If

            ' Nothing is sent unless the ID has changed and the user answers Yes; otherwise Apply
            ' ends without any message.
            If baseIDUpdated Then
                If MessageBox.Show("Base ID has been updated. Do you want to continue? It will refresh the MyVote Base.", GetResourceObject("APPLICATION_NAME"), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    ' The new ID is sent to the controller under the old ID, with the address box
                    ' text as entered and RF power 0.
                    Common_Functions.BaseControllerObject.SetBaseProperties(baseId, bID, text, CType(0, EnumsSimple.RFPower))
                    ' The UI thread is blocked for 500 ms between sending the new properties and
                    ' editing the table.
                    System.Threading.Thread.Sleep(500)
                    If CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                        ' The row for the old ID is found by exact text. If no row matches,
                        ' indexing with (0) throws, and the Catch skips the reconnect and the
                        ' rebuild.
                        druntDelete = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Select("BaseID ='" & baseId & "'")(0)
                        If druntDelete IsNot Nothing Then
                            CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Remove(druntDelete)
                        End If
                    End If
                    ' btnMyVoteConnect_Click removes every row, so the table is empty when it
                    ' returns. Rows are added back only as bases report in through
                    ' MyVote_OnBaseProperties_Base.
                    btnMyVoteConnect_Click()
                    CommonVariableDeclaration.MyVoteBaseSettingsDataTable.AcceptChanges()
                    ' The selection handler is detached while the list is rebuilt. This way,
                    ' refilling the list and selecting the new ID send no GetConfig requests and
                    ' do not set showLog.
                    If baseIDUpdated = True Then
                        RemoveHandler cbSelectBase.SelectedIndexChanged, AddressOf SelectBaseComboBox_SelectedIndexChanged
                        PopulateBasesInComboBox()
                        cbSelectBase.SelectedItem = txtBaseID.Text
                        AddHandler cbSelectBase.SelectedIndexChanged, AddressOf SelectBaseComboBox_SelectedIndexChanged
                    End If
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnMyVoteKeyPad_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnMyVoteKeyPad_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub btnApplySettings_Click(sender As Object, e As EventArgs) Handles btnApplySettings.Click
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnApplySettings_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        ' Apply passes its own sender and event args to the keypad-settings handler.
        btnMyVoteKeyPad_Click(sender, e)
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnApplySettings_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub SelectBaseComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectBase.SelectedIndexChanged
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.SelectBaseComboBox_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Marks a request as pending so the next reply is logged. It then asks for the
            ' selected base's configuration and recomputes the caption and control states for the
            ' new selection.
            showLog = True

            ' The wait cursor is shown only while the request is being sent.
            Me.Cursor = Cursors.WaitCursor
            PopulateUIforSelectedBase()
            Me.Cursor = Cursors.Default

            UpdateEnableDisableButton()
            UpdateControlsOnEnableDisable()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.SelectBaseComboBox_SelectedIndexChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.SelectBaseComboBox_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    Private Sub PopulateUIforSelectedBase()
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.PopulateUIforSelectedBase -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        ' Reuses the Base Information button handler, with this form as the sender.
        RequestBaseInfoSendButton_Click(Me, New System.EventArgs())
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.PopulateUIforSelectedBase -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub RequestBaseInfoSendButton_Click(sender As Object, e As EventArgs) Handles btnBaseInformation.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.RequestBaseInfoSendButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' showLog is also set here, so pressing the info button logs the next reply even when
            ' the selection has not changed.
            showLog = True
            ValidateBasesWithSerial()
            ' The request is addressed by the selected item's text. With nothing selected,
            ' ToString throws, and the Catch logs it at Enhanced level rather than Errors.
            Common_Functions.BaseControllerObject.GetConfig(cbSelectBase.SelectedItem.ToString())
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings Class - In RequestBaseInfoSendButton_Click Exception: " & ex.Message + "Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.RequestBaseInfoSendButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ' Press ESC to close the form
    Private Sub BaseManager_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.BaseManager_KeyPress -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Chr(Keys.Escape) turns the key code into the character KeyPress reports for Escape.
            If e.KeyChar = Chr(Keys.Escape) Then
                Me.Close()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.BaseManager_KeyPress - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.BaseManager_KeyPress -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ' Click event of Clear log button
    Private Sub btnClearLog_Click(sender As Object, e As EventArgs) Handles btnClearLog.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnClearLog_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Only the reply box is cleared; the table and the fields keep their values.
            txtReplyFromBase.Clear()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnClearLog_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnClearLog_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

#Region "Base_Coding"

    ''' <summary>
    ''' Handles the controller's base-properties event for any port. For a MyVote base shown on a
    ''' visible form, it fills the ID and address boxes and logs a summary. It then registers the
    ''' base in the table unless a COM-named live base is found connected.
    ''' </summary>
    Public Sub Port_OnBaseProperties(ByVal portAddress As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal baseFirmwareMajor As Long, ByVal baseFirmwareMinor As Long, ByVal baseSerialNumber As String, ByVal PollingMode As Long, ByRef pollingGroups As PollingGroupsSimple)
        Dim LiveBases As List(Of BaseSimple)
        Dim bPollingMode As String = String.Empty
        Dim strPollingGroups As String = String.Empty
        Dim text As String
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.Port_OnBaseProperties -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Dim baseTypeInfo As EnumsSimple.BaseType
            ' The live-base list is taken before any UI work and is used only for the registration
            ' check below.
            LiveBases = Common_Functions.BaseControllerObject.GetBases(False)
            ' This property is shared by all controls, so switching it off lets this handler write
            ' to text boxes from whichever thread raises the event.
            Control.CheckForIllegalCrossThreadCalls = False
            baseTypeInfo = Common_Functions.BaseControllerObject.GetBaseType(portAddress)
            ' UI updates happen only while the form is shown. The table registration further down
            ' runs whether the form is visible or not.
            If Visible = True Then
                If baseTypeInfo = EnumsSimple.BaseType.MyVote Then

                    ' Mode 0 reads as Polling and 1 as Link; any other value leaves the label
                    ' empty in the summary.
                    If PollingMode = 0 Then
                        bPollingMode = "Polling"
                    ElseIf PollingMode = 1 Then
                        bPollingMode = "Link"
                    End If

                    ' Five polling-group lines are built, one for each band property of
                    ' pollingGroups, indexed 0 to 4. Each line is formatted by
                    ' Common_Functions.PollingGroupStatus and ends with CRLF.
                    strPollingGroups = String.Format("{0}{1}{2}", strPollingGroups, Common_Functions.PollingGroupStatus(0, pollingGroups.OneToHundred), Chr(13) & Chr(10))

                    strPollingGroups = String.Format("{0}{1}{2}", strPollingGroups, Common_Functions.PollingGroupStatus(1, pollingGroups.HundredOneToTwoHundred), Chr(13) & Chr(10))

                    strPollingGroups = String.Format("{0}{1}{2}", strPollingGroups, Common_Functions.PollingGroupStatus(2, pollingGroups.TwoHundredOneToThreeHundred), Chr(13) & Chr(10))

                    strPollingGroups = String.Format("{0}{1}{2}", strPollingGroups, Common_Functions.PollingGroupStatus(3, pollingGroups.ThreeHundredOneToFourHundred), Chr(13) & Chr(10))

                    strPollingGroups = String.Format("{0}{1}{2}", strPollingGroups, Common_Functions.PollingGroupStatus(4, pollingGroups.FourHundredOneToFiveHundred), Chr(13) & Chr(10))

                    txtBaseID.Text = BaseID.ToString()
                    txtBaseAddress.Text = BaseAddress.ToString()

                    ' The summary is built only for MyVote bases on a visible form and is logged
                    ' only when a request is pending.
                    text = "Base Properties:" & vbNewLine & "Base ID: " & BaseID & vbNewLine & _
                        "Base Address: " & BaseAddress & vbNewLine & "Polling Mode: " & bPollingMode & vbNewLine & "PollingGroups: " & vbNewLine & _
                        strPollingGroups & vbNewLine

                    If showLog Then
                        txtReplyFromBase.Text = text & txtReplyFromBase.Text
                        showLog = False
                    End If
                End If
            End If

            ' With no live bases, the base is registered directly. Otherwise flag ends up holding
            ' the IsConnected value of the last base whose ID contains COM, or False if none does,
            ' and the base is registered only when flag is False. For example, COM3 connected
            ' followed by COM5 not connected leaves flag False, so the base is registered.
            If baseTypeInfo = EnumsSimple.BaseType.MyVote Then
                If LiveBases.Count > 0 Then
                    Try
                        Dim flag As Boolean = False
                        For Each [myBase] As BaseSimple In LiveBases
                            If [myBase].BaseID.Contains("COM") Then
                                If [myBase].IsConnected Then
                                    flag = True
                                Else
                                    flag = False
                                End If
                            End If
                        Next
                        If Not flag Then
                            MyVote_OnBaseProperties_Base(portAddress, BaseID, BaseAddress, baseSerialNumber, pollingGroups)
                        End If
                    Catch ex As Exception
                        Throw ex
                    End Try
                Else
                    MyVote_OnBaseProperties_Base(portAddress, BaseID, BaseAddress, baseSerialNumber, pollingGroups)
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.Port_OnBaseProperties - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.Port_OnBaseProperties -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub
    ''' <summary>
    ''' Adds a newly reported base to the shared table, or drops a known base that reports an
    ''' address of 0 or less, and then rebuilds the base list. All of this is skipped while a
    ''' PowerPoint slide show is running.
    ''' </summary>
    Public Sub MyVote_OnBaseProperties_Base(ByVal portName As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal baseSerialNumber As String, ByVal PollingGroups As PollingGroupsSimple)
        Dim bIsBaseExists As Boolean = False
        Dim drBases As DataRow = Nothing
        Dim ExpressionBase As String = String.Empty
        Dim slideShowRunning As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVote_OnBaseProperties_Base -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' A failure while reading the slide-show state, such as having no active presentation
            ' or no show window, is logged and treated as not running.
            Dim currentPowerPointApplication As Microsoft.Office.Interop.PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim dataRowsFound As DataRow()

            Try
                If currentPowerPointApplication.ActivePresentation.SlideShowWindow.View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowRunning Then
                    slideShowRunning = True
                End If
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage("MyVoteAdvanceBaseSettings.MyVote_OnBaseProperties_Base - Exception 1: " & ex.Message & "        Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try

            If Not slideShowRunning Then

                ' Sometimes, this is getting trigger in the middle of the power point session and throwing error
                ' before it skips a slide. 
                ExpressionBase = String.Format("BaseID='{0}'", BaseID.ToString())

                ' The ID is looked up as text, in the same form as the BaseID values written
                ' below.
                dataRowsFound = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Select(ExpressionBase)
                If dataRowsFound.Length > 0 Then
                    bIsBaseExists = True
                End If
                If Not bIsBaseExists Then
                    ' For the first seed(for adding  the first keypad)
                    BaseControllerObject.SetBasicFeature(BaseID.ToString(), 0, 60, 0, 0, 1)
                    ' IsBaseEnabled compares the controller's base IDs with this numeric ID
                    ' converted to text. A new row starts as Enabled only if a controller entry
                    ' with matching text reports IsEnabled; otherwise it starts as Disabled.
                    Dim bIsEnabled = IsBaseEnabled(BaseID)
                    ' The row is built and added under a lock on the table, the same lock
                    ' btnMyVoteConnect_Click takes when it removes rows. KeyPads starts empty and
                    ' PollingGroup is not set here.
                    SyncLock CommonVariableDeclaration.MyVoteBaseSettingsDataTable
                        drBases = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.NewRow()
                        drBases("BaseID") = BaseID.ToString()
                        drBases("BaseAddress") = BaseAddress
                        drBases("BaseSerial") = baseSerialNumber
                        drBases("KeyPads") = ""
                        If bIsEnabled Then
                            drBases("Status") = "Enabled"
                        Else
                            drBases("Status") = "Disabled"
                        End If
                        CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Add(drBases)
                    End SyncLock
                    ' Configuration is requested right after the row is added. When a BaseConfig
                    ' event for this ID arrives, MyVote_BaseConfig fills the row's PollingGroup
                    ' column and sets BaseAddress to the channel.
                    BaseControllerObject.GetConfig(BaseID.ToString())
                ElseIf BaseAddress <= 0 Then
                    CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Remove(dataRowsFound(0))
                End If

            Else
                ' only reason we are returning here is because slideshow gonna skip the certain slide and run 
                ' addslide codes ultimeatly making host crash.
                CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVote_OnBaseProperties_Base -  Exit in Middle ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                ' Returning here also skips the list rebuild, so the combo box keeps its current
                ' items.
                Exit Sub
            End If

            ' When at least one base is listed, rebuilding resets the selection to the first base
            ' and, through SelectedIndexChanged, requests its configuration.
            PopulateBasesInComboBox()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("MyVoteAdvanceBaseSettings.MyVote_OnBaseProperties_Base - Exception 2: " & ex.Message & "        Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.MyVote_OnBaseProperties_Base -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Function IsBaseEnabled(ByVal portAddress As String) As Boolean
        ' Returns the IsEnabled flag of the last controller base whose ID matches, ignoring case,
        ' so COM3 and com3 match. It returns False when nothing matches or the lookup throws.
        Dim value As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.IsBaseEnabled -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Dim baseList As List(Of BaseSimple) = Common_Functions.BaseControllerObject.GetBases(False)
            For Each [myBase] As BaseSimple In baseList
                If [myBase].BaseID.ToLower() = portAddress.ToLower() Then
                    value = [myBase].IsEnabled
                End If
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.IsBaseEnabled - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.IsBaseEnabled -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return value
    End Function
    Private Sub btnMyVoteConnect_Click()
        ' Resets the base table and reconnects every base. Each row is marked Enabled and then
        ' removed.
        Dim rowAll As DataRow
        Me.TopLevelControl.Cursor = Cursors.WaitCursor
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnMyVoteConnect_Click - Start", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' DoEvents lets the wait cursor paint and lets pending messages run, which includes
            ' other event handlers of this form.
            Application.DoEvents()
            ' The loop walks from the last index down, so each removal leaves the rows still to be
            ' visited in place. With three rows, indexes 2, 1 and 0 are removed in turn; counting
            ' upward would skip rows as later ones slid down.
            For i As Integer = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Count - 1 To 0 Step -1
                rowAll = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows(i)
                rowAll("Status") = "Enabled"
                SyncLock CommonVariableDeclaration.MyVoteBaseSettingsDataTable
                    CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Remove(rowAll)
                End SyncLock
                rowAll = Nothing
            Next
            CommonVariableDeclaration.MyVoteBaseSettingsDataTable.AcceptChanges()

            ' The detection worker is started first. The UI thread then pauses 200 ms before the
            ' controller connects all MyVote bases.
            DetectingBase()
            System.Threading.Thread.Sleep(200)

            BaseControllerObject.ConnectAllMyVoteBases()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnMyVoteConnect_Click - Exception: " & ex.Message & "     Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Me.TopLevelControl.Cursor = Cursors.Default
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnMyVoteConnect_Click - End ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub DetectingBase()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.DetectingBase -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Control.CheckForIllegalCrossThreadCalls = False

            ' A previous worker that is still alive is aborted before a new one is created, so the
            ' field always refers to the newest thread.
            If threadDetectBase IsNot Nothing AndAlso threadDetectBase.IsAlive Then
                threadDetectBase.Abort()
            End If
            threadDetectBase = New Threading.Thread(AddressOf DetectingBaseThread)

            threadDetectBase.Start()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.DetectingBase - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.DetectingBase -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub DetectingBaseThread()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.DetectingBaseThread -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Control.CheckForIllegalCrossThreadCalls = False

            ' The worker only sleeps for 15 seconds and logs its start and end. An abort from
            ' DetectingBase lands in the Catch, the runtime rethrows ThreadAbortException once the
            ' Catch ends, and the Finally still logs the end.
            Threading.Thread.Sleep(15000)
        Catch ex As Threading.ThreadAbortException
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.DetectingBaseThread - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            'example :  Thread was being aborted.
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.DetectingBaseThread -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Enable button is Disabled, locking the screen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnEnable_Click(sender As Object, e As EventArgs) Handles btnEnable.Click
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnEnable_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        ' The button's current caption is the command to carry out. Afterwards, the caption and
        ' the control states are recomputed from the updated row.
        EnableOrDisableBase(btnEnable.Text)
        UpdateEnableDisableButton()
        UpdateControlsOnEnableDisable()
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.btnEnable_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub EnableOrDisableBase(message As String)
        Dim dgvrSelectedBase As DataGridViewRow = Nothing
        Dim rowEnableDisable() As DataRow = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.EnableOrDisableBase -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The base is identified by the combo box text, and only the first matching row's
            ' Status is changed. The Status is written before the controller is called.
            Dim baseID As String = cbSelectBase.Text
            rowEnableDisable = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Select("BaseID='" + baseID + "'")
            If (Not rowEnableDisable Is Nothing AndAlso rowEnableDisable.Length > 0) Then
                ' Caption comparisons ignore case. Any caption other than Enable or Disable
                ' changes nothing.
                If (message.Equals("Disable", StringComparison.InvariantCultureIgnoreCase)) Then
                    rowEnableDisable(0)("Status") = "Disabled"
                    BaseControllerObject.DisableBase(baseID)
                ElseIf (message.Equals("Enable", StringComparison.InvariantCultureIgnoreCase)) Then
                    rowEnableDisable(0)("Status") = "Enabled"
                    BaseControllerObject.EnableBase(baseID)
                End If

            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("MyVoteAdvanceBaseSettings.EnableOrDisableCOMPort - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(dgvrSelectedBase)
            ReleaseObject(rowEnableDisable)
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.EnableOrDisableBase -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    Private Sub UpdateEnableDisableButton()

        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.UpdateEnableDisableButton -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The caption shows the opposite of the selected row's Status. Disabled shows Enable,
            ' and any other Status, including Enabled or empty, shows Disable. With no matching
            ' row, the caption stays as it was.
            Dim rowEnableDisable() As DataRow = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Select("BaseID='" + cbSelectBase.Text + "'")
            If Not rowEnableDisable Is Nothing Then
                If (rowEnableDisable.Length > 0) Then
                    If (rowEnableDisable(0)("Status").ToString().Equals("Disabled", StringComparison.InvariantCultureIgnoreCase)) Then
                        btnEnable.Text = "Enable"
                    Else
                        btnEnable.Text = "Disable"
                    End If
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("MyVoteAdvanceBaseSettings.UpdateEnableDisableButton - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.UpdateEnableDisableButton -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Enable/Disable Base related controls
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateControlsOnEnableDisable()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.UpdateControlsOnEnableDisable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' This method reads the caption rather than the table. Enable means the base is
            ' disabled, so the edit fields, action buttons and log box are locked. cbSelectBase
            ' and btnEnable are not changed here, so another base can still be chosen or this one
            ' enabled again.
            If Me.btnEnable.Text.Equals("Enable", StringComparison.InvariantCultureIgnoreCase) Then
                txtBaseID.Enabled = False
                txtBaseAddress.Enabled = False
                nudKPFrom.Enabled = False
                nudKPTo.Enabled = False
                btnBaseInformation.Enabled = False
                btnApplySettings.Enabled = False
                btnClearLog.Enabled = False
                txtReplyFromBase.Enabled = False
            Else
                txtBaseID.Enabled = True
                txtBaseAddress.Enabled = True
                nudKPFrom.Enabled = True
                nudKPTo.Enabled = True
                btnBaseInformation.Enabled = True
                btnApplySettings.Enabled = True
                btnClearLog.Enabled = True
                txtReplyFromBase.Enabled = True
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("MyVoteAdvanceBaseSettings.UpdateEnableDisableButton - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MyVoteAdvanceBaseSettings.UpdateControlsOnEnableDisable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

#End Region

End Class
