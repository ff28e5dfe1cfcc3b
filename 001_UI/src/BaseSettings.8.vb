' Drives the base settings form's reaction to base hardware. It turns base-properties and
' acknowledge callbacks into text and checkbox state, routes each callback to a handler chosen by
' the base type, and keeps the per-type data tables and the device buttons in step. Shared fields
' tie the steps together: showLog lets one properties reply be written to the reply log after a
' base is picked, and showBaseType records the type of the last reported base so BaseDetected can
' pick the matching button. showAdvance stops BaseDetected from touching the buttons at all. Every
' method logs a Start and an End message, and the End message sits after the Try block, so it is
' written even when an exception was caught and logged.
Imports DraneTo
Imports DraneTo.EnumsSimple

Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

#Region " Public And Private Variables "

#End Region

#Region "       Select Base        "


    ''' <summary>
    ''' Arms showLog before repopulating the UI. The next Port_OnBaseProperties callback then
    ''' prepends its properties summary to the reply log once and clears the flag.
    ''' </summary>
    Private Sub SelectBaseComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectBaseComboBox.SelectedIndexChanged
        Try
            Log.WriteMessage(" BaseSettings.SelectBaseComboBox_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            showLog = True
            Cursor = Cursors.WaitCursor
            PopulateUIforSelectedBase()
            Cursor = Cursors.Default
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.SelectBaseComboBox_SelectedIndexChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.SelectBaseComboBox_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Looks up a base by its BaseID in the list from GetBases(False), ignoring case. If several
    ''' entries match, the last one decides. With no match, or on an exception, the result is False.
    ''' For example, portAddress "com3" matches a base whose BaseID is "COM3".
    ''' </summary>
    Private Function IsBaseEnabled(ByVal portAddress As String) As Boolean
        Dim ret As Boolean = False
        Try
            Log.WriteMessage(" BaseSettings.IsBaseEnabled -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim baseDatagrid As List(Of BaseSimple)
            baseDatagrid = BaseControllerObject.GetBases(False)

            For Each base As BaseSimple In baseDatagrid
                If base.BaseID.ToLower() = portAddress.ToLower Then
                    ret = base.IsEnabled
                End If
            Next


        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.IsBaseEnabled - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.IsBaseEnabled -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return ret

    End Function

    ''' <summary>
    ''' Does the same lookup as IsBaseEnabled, but keyed on SerialNumber instead of BaseID. The last
    ''' case-insensitive match wins, and False is returned when nothing matches or the lookup
    ''' throws.
    ''' </summary>
    Private Function IsEnjoyBaseEnabled(ByVal serialNumber As String) As Boolean
        Dim ret As Boolean = False
        Try
            Log.WriteMessage(" BaseSettings.IsEnjoyBaseEnabled -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim baseDatagrid As List(Of BaseSimple)
            baseDatagrid = BaseControllerObject.GetBases(False)

            For Each base As BaseSimple In baseDatagrid
                If base.SerialNumber.ToLower() = serialNumber.ToLower Then
                    ret = base.IsEnabled
                End If
            Next


        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.IsEnjoyBaseEnabled - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.IsEnjoyBaseEnabled -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return ret

    End Function

#Region "New Events"

    ''' <summary>
    ''' Handles a base-properties reply. When the form is visible, it mirrors the five polling-group
    ''' flags into the checkboxes and the base ID into its textbox. For every base type except
    ''' MyVote, it also shows the address and builds a summary for the reply log. Whether or not the
    ''' form is visible, it then records the base type and hands the reply to the handler for that
    ''' type.
    ''' </summary>
    Public Sub Port_OnBaseProperties(ByVal portAddress As String, _
                                  ByVal BaseID As Long, _
                                  ByVal BaseAddress As Long, _
                                  ByVal baseFirmwareMajor As Long, _
                                  ByVal baseFirmwareMinor As Long, _
                                  ByVal baseSerialNumber As String, _
                                  ByVal PollingMode As Long, _
                                  ByRef pollingGroups As PollingGroupsSimple)
        Dim pollingModeText As String = String.Empty
        Dim pollingGroupsText As String = String.Empty
        Dim basePropertiesText As String

        Try
            Log.WriteMessage(" BaseSettings.Port_OnBaseProperties -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim baseDatagrid As List(Of BaseSimple) = BaseControllerObject.GetBases(False)
            Control.CheckForIllegalCrossThreadCalls = False
            ' The type is looked up once here for the dispatch below, and showBaseType later
            ' receives this same value.
            Dim base As DraneTo.EnumsSimple.BaseType = BaseControllerObject.GetBaseType(portAddress)
            If Me.Visible Then
                ' Mode 0 maps to "Polling" and 1 maps to "Link". Any other value leaves the mode
                ' text empty in the summary.
                If PollingMode = 0 Then
                    pollingModeText = "Polling"
                ElseIf PollingMode = 1 Then
                    pollingModeText = "Link"
                End If

                ' Builds one line per group of 100, with indexes 0 to 4, each ended by CRLF. The
                ' summary therefore lists the groups from 1-100 up to 401-500 in order.
                pollingGroupsText = String.Format("{0}{1}{2}", _
                                      pollingGroupsText, PollingGroupStatus(0, pollingGroups.OneToHundred), vbCrLf)
                pollingGroupsText = String.Format("{0}{1}{2}", _
                                                  pollingGroupsText, PollingGroupStatus(1, pollingGroups.HundredOneToTwoHundred), vbCrLf)
                pollingGroupsText = String.Format("{0}{1}{2}", _
                                                  pollingGroupsText, PollingGroupStatus(2, pollingGroups.TwoHundredOneToThreeHundred), vbCrLf)
                pollingGroupsText = String.Format("{0}{1}{2}", _
                                                  pollingGroupsText, PollingGroupStatus(3, pollingGroups.ThreeHundredOneToFourHundred), vbCrLf)
                pollingGroupsText = String.Format("{0}{1}{2}", _
                                                  pollingGroupsText, PollingGroupStatus(4, pollingGroups.FourHundredOneToFiveHundred), vbCrLf)

                ' Resets CallerOfRequestBaseInfo to empty each time a reply is shown on the
                ' visible form.
                CallerOfRequestBaseInfo = ""
                OneToHundredCheckBox.Checked = pollingGroups.OneToHundred
                HundredToTwoHundredCheckBox.Checked = pollingGroups.HundredOneToTwoHundred
                TwoHundredToThreeHundredCheckBox.Checked = pollingGroups.TwoHundredOneToThreeHundred
                ThreeHundredToFourHundredCheckBox.Checked = pollingGroups.ThreeHundredOneToFourHundred
                FourHundredToFiveHundredCheckBox.Checked = pollingGroups.FourHundredOneToFiveHundred
                SetBaseIDTextBox.Text = BaseID.ToString

                ' MyVote bases skip the address textbox and the summary, so a MyVote reply never
                ' writes to the reply log here.
                If Not BaseControllerObject.GetBaseType(portAddress) = EnumsSimple.BaseType.MyVote Then
                    SetBaseAddressTextBox.Text = BaseAddress.ToString
                    basePropertiesText = "Base Properties:" & vbCrLf & _
                                    "Base ID: " & BaseID & vbCrLf & _
                                    "Base Address: " & BaseAddress & vbCrLf & _
                                    "Polling Mode: " & pollingModeText & vbCrLf & _
                                    "PollingGroups: " & vbCrLf & _
                                    pollingGroupsText & vbCrLf
                    ' The summary is prepended only once per arming of showLog, so repeated
                    ' replies don't pile up. Newest text stays on top of the log.
                    If showLog Then
                        ReplyFromBaseTextBox.Text = basePropertiesText & ReplyFromBaseTextBox.Text
                        showLog = False
                    End If

                End If
            End If

            ' Stored for BaseDetected, which only selects a button whose type equals this value.
            showBaseType = base

            If base = EnumsSimple.BaseType.COM Then
                SerialPortAdapter_OnBaseProperties_Base(portAddress, _
                                          BaseID, _
                                          BaseAddress, _
                                          baseFirmwareMajor, _
                                          baseFirmwareMinor, _
                                          baseSerialNumber, _
                                          PollingMode, _
                                          pollingGroups)
            ElseIf base = EnumsSimple.BaseType.EthernetIP Then

                ' The Ethernet, MyVote and Enjoy handlers receive only the port, ID, address,
                ' serial number and polling groups. Firmware and polling mode go only to the COM
                ' handler.
                EthernetPortAdapter_OnBaseProperties_Base(portAddress, _
                                                          BaseID, _
                                                          BaseAddress, _
                                                          baseSerialNumber, _
                                                          pollingGroups)

            ElseIf base = EnumsSimple.BaseType.MyVote Then
                ' For MyVote with an empty base list, the reply goes straight to the MyVote
                ' handler. Otherwise it is forwarded only when the connection check below ends
                ' False.
                If baseDatagrid.Count > 0 Then
                    Try
                        Dim usbMyVoteConnected As Boolean
                        usbMyVoteConnected = False
                        ' Each base whose BaseID contains "COM" overwrites the flag, so the last
                        ' such entry decides. For example, with COM3 connected and COM5 not,
                        ' listed in that order, the flag ends False and the reply is forwarded.
                        For Each baseInDataTable As BaseSimple In baseDatagrid
                            If (baseInDataTable.BaseID.Contains("COM")) Then
                                If baseInDataTable.IsConnected Then
                                    usbMyVoteConnected = True

                                Else
                                    usbMyVoteConnected = False
                                End If
                            End If
                        Next

                        If Not usbMyVoteConnected Then
                            MyVote_OnBaseProperties_Base(portAddress, _
                                                         BaseID, _
                                                         BaseAddress, _
                                                         baseSerialNumber, _
                                                         pollingGroups)
                        End If

                    Catch ex As Exception
                        Throw ex
                    End Try
                Else
                    MyVote_OnBaseProperties_Base(portAddress, _
                                                         BaseID, _
                                                         BaseAddress, _
                                                         baseSerialNumber, _
                                                         pollingGroups)
                End If

            ElseIf base = EnumsSimple.BaseType.Enjoy Then
                Enjoy_OnBaseProperties_Base(portAddress, _
                                            BaseID, _
                                            BaseAddress, _
                                            baseSerialNumber, _
                                            pollingGroups)
            End If

            ' Raised after every reply, whether or not the form is visible, including for base
            ' types that match no branch above.
            RaiseEvent UpdateButtonStatus()

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.Port_OnBaseProperties - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" BaseSettings.Port_OnBaseProperties -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Removes the row for portAddress from the table of its base type, then reruns BaseDetected so
    ''' the buttons and panels reflect the smaller table. Each table is searched on a different
    ''' column: IPAddress for Ethernet, BaseName for COM and BaseID for MyVote. No branch handles
    ''' Enjoy, so the Enjoy table is left as it is.
    ''' </summary>
    Private Sub RemoveBaseFromDataTable(ByVal portAddress As String)
        Try
            Log.WriteMessage(" BaseSettings.RemoveBaseFromDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If BaseControllerObject.GetBaseType(portAddress) = DraneTo.EnumsSimple.BaseType.EthernetIP Then
                If EthernetBaseSettingsDataTable.Rows.Count > 0 Then

                    ' Takes the first row whose IPAddress equals portAddress. The filter is a
                    ' DataTable expression with the address quoted as a string literal.
                    Dim baseRemove As DataRow = EthernetBaseSettingsDataTable.Select("IPAddress ='" & portAddress & "'")(0)
                    If baseRemove IsNot Nothing Then
                        EthernetBaseSettingsDataTable.Rows.Remove(baseRemove)
                        BaseDetected()
                    End If

                End If
            ElseIf BaseControllerObject.GetBaseType(portAddress) = DraneTo.EnumsSimple.BaseType.COM Then
                If COMBaseSettingsDataTable.Rows.Count > 0 Then
                    Dim baseRemove As DataRow = COMBaseSettingsDataTable.Select("BaseName ='" & portAddress & "'")(0)
                    If baseRemove IsNot Nothing Then
                        COMBaseSettingsDataTable.Rows.Remove(baseRemove)
                        BaseDetected()
                    End If

                End If
            ElseIf BaseControllerObject.GetBaseType(portAddress) = DraneTo.EnumsSimple.BaseType.MyVote Then
                If MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                    Dim baseRemove As DataRow = MyVoteBaseSettingsDataTable.Select("BaseID ='" & portAddress & "'")(0)
                    If baseRemove IsNot Nothing Then
                        MyVoteBaseSettingsDataTable.Rows.Remove(baseRemove)
                        BaseDetected()
                    End If
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.RemoveBaseFromDataTable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.RemoveBaseFromDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Prepends an acknowledge line to the reply log while the form is visible. When the form is
    ''' hidden, the callback only logs.
    ''' </summary>
    Public Sub SerialPortAdapter_OnBaseAcknowledge()
        Try

            Log.WriteMessage(" BaseSettings.SerialPortAdapter_OnBaseAcknowledge -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            If Me.Visible Then
                Control.CheckForIllegalCrossThreadCalls = False
                ReplyFromBaseTextBox.Text = "Base Acknowldge" & vbCrLf & ReplyFromBaseTextBox.Text
            End If

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.SerialPortAdapter_OnBaseAcknowledge - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.SerialPortAdapter_OnBaseAcknowledge -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region

#End Region

#Region "        Button Check       "

    Private Sub BaseSettings_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Try
            Log.WriteMessage(" BaseSettings.BaseSettings_KeyPress -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Escape closes the form; other keys pass through unhandled.
            If e.KeyChar = Chr(Keys.Escape) Then
                Me.Close()
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.BaseSettings_KeyPress - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" BaseSettings.BaseSettings_KeyPress -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLog.Click
        Try
            Log.WriteMessage(" BaseSettings.btnLog_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Clears only the reply log text; tables and base connections are untouched.
            ReplyFromBaseTextBox.Clear()
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.btnLog_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" BaseSettings.btnLog_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnRefreshAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshAll.Click
        Try
            Log.WriteMessage(" BaseSettings.btnRefreshAll_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Runs detection first, then reconnects according to the previously selected type.
            ' MyVote disables Advanced and USB and passes False to ShowEthernetButton. Ethernet or
            ' COM also disables them but passes True. Enjoy leaves the buttons as they are.
            DetectingBase()

            If selectedBaseType = EnumsSimple.BaseType.MyVote Then
                AutoConnectMyVote()
                EnableButton(False, False)
            ElseIf selectedBaseType = EnumsSimple.BaseType.Enjoy Then
                AutoConnectEnjoy()
            ElseIf selectedBaseType = EnumsSimple.BaseType.EthernetIP OrElse selectedBaseType = EnumsSimple.BaseType.COM Then
                AutoConnectProVote()
                EnableButton(False, True)

            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.btnRefreshAll_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" BaseSettings.btnRefreshAll_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Sets Advanced and USB together from enable. showEthernet is passed to ShowEthernetButton on
    ''' its own and defaults to True, so one-argument callers always pass True for it.
    ''' </summary>
    Private Sub EnableButton(ByVal enable As Boolean, Optional ByVal showEthernet As Boolean = True)
        Try
            Log.WriteMessage(" BaseSettings.EnableButton -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ShowEthernetButton(showEthernet)
            btnAdvanced.Enabled = enable
            btnUSB.Enabled = enable
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.EnableButton - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.EnableButton -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

#End Region

    ''' <summary>
    ''' Picks the one device button to select, using the grids and showBaseType. Each test needs a
    ''' non-empty grid and a matching showBaseType, so at most one test can succeed. COM is tried
    ''' first, then Ethernet, MyVote and Enjoy. For example, with showBaseType EthernetIP and two
    ''' Ethernet rows, selectedButton becomes "ProVoteEthernet". Only the two ProVote choices update
    ''' lastProVoteSelection.
    ''' </summary>
    Private Sub BaseDetected()

        Try
            Log.WriteMessage(" BaseSettings.BaseDetected -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Control.CheckForIllegalCrossThreadCalls = False
            If Me.Visible Then
                Dim connected As Boolean = False
                Dim selectedButton As String = String.Empty


                If dgvCOM.Rows.Count > 0 AndAlso showBaseType = BaseType.COM Then
                    connected = True
                    selectedButton = "ProVoteUsb"
                    lastProVoteSelection = "ProVoteUsb"


                End If

                If EthernetDataGridView.Rows.Count > 0 And Not connected AndAlso showBaseType = BaseType.EthernetIP Then
                    connected = True
                    selectedButton = "ProVoteEthernet"
                    lastProVoteSelection = "ProVoteEthernet"
                End If

                If dgvMyVote.Rows.Count > 0 And Not connected AndAlso showBaseType = DraneTo.EnumsSimple.BaseType.MyVote Then
                    connected = True
                    selectedButton = "MyVoteUsb"
                End If

                If dgvEnjoy.Rows.Count > 0 And Not connected AndAlso showBaseType = BaseType.Enjoy Then
                    connected = True
                    selectedButton = "EnjoyUsb"
                End If

                ' While showAdvance is True, the buttons and panels are left alone. Otherwise the
                ' colours are reset and Advanced and USB are enabled only when a button was
                ' chosen. Then either that button's controls are updated or all panels are hidden.
                If Not showAdvance Then
                    ResetBtnBackColor()
                    EnableButton(connected)
                    If connected Then
                        UpdateControls(selectedButton)
                    Else
                        HideAllPanels()
                    End If

                End If

            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.BaseDetected - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" BaseSettings.BaseDetected -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Rebuilds the base lists from scratch. All four tables are cleared and every base is
    ''' disconnected before reconnecting, so rows for bases no longer present don't survive a
    ''' refresh.
    ''' </summary>
    Public Sub RefreshAllBases()
        Try
            Log.WriteMessage(" BaseSettings.RefreshAllBases -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            EthernetBaseSettingsDataTable.Clear()
            COMBaseSettingsDataTable.Clear()
            MyVoteBaseSettingsDataTable.Clear()
            EnjoyBaseSettingsDataTable.Clear()
            BaseControllerObject.DisconnectAllBases()

            'if no serial port even if there is ethernet than enable ethernet button
            Dim serialPorts As String()
            serialPorts = UtilitySimple.GetAllSerialPorts()

            ' With zero serial ports, the event is raised before any base is reconnected.
            If serialPorts.Count = 0 Then
                RaiseEvent UpdateButtonStatus()
            End If

            BaseControllerObject.ConnectAllBases()
            ' Both flags are cleared right here, so ReadXMLForEthernet runs on every refresh.
            ' UpdateButtonStatus is raised again only if ethernetBaseConnected is True once that
            ' call returns.
            ethernetBaseConnected = False
            readXmlCalled = False

            If Not readXmlCalled Then
                ReadXMLForEthernet()
            End If

            If ethernetBaseConnected Then
                RaiseEvent UpdateButtonStatus()
            End If

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.RefreshAllBases - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.RefreshAllBases -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    Private Sub btnEnjoy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnjoy.Click
        Try
            Log.WriteMessage(" BaseSettings.btnEnjoy_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Only a True result from EnjoyUsb goes on to highlight the button and hide the
            ' panels. It then runs the connect handler directly with the same sender and event
            ' arguments.
            If EnjoyUsb() Then
                HighLightEnjoyButton()
                HideAllPanels()
                btnEnjoyConnect_Click(sender, e)
            End If

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.btnEnjoy_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.btnEnjoy_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub


    ''' <summary>
    ''' Passes the literal "Enable" to EnableOrDisableEnjoy. Unlike most handlers here, there is no
    ''' Try, so an exception from that call leaves the handler without writing the End log line.
    ''' </summary>
    Private Sub btnEnjoyEnable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnjoyEnable.Click
        Log.WriteMessage(" BaseSettings.btnEnjoyEnable_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        EnableOrDisableEnjoy("Enable")
        Log.WriteMessage(" BaseSettings.btnEnjoyEnable_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Mirrors the Enable handler with the literal "Disable", with the same lack of a Try block.
    ''' </summary>
    Private Sub btnEnjoyDisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnjoyDisable.Click
        Log.WriteMessage(" BaseSettings.btnEnjoyDisable_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        EnableOrDisableEnjoy("Disable")
        Log.WriteMessage(" BaseSettings.btnEnjoyDisable_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


End Class
