' Runs the base manager window's lifecycle. On load it sizes the keypad test grid, fills labels
' with software, Office, Windows and API versions, and picks a base panel from the saved
' connection flag and whichever base tables hold rows. It then appends unlicensed bases to the
' COM, MyVote and Enjoy tables, and shows a help image when the grid lists any of them. On closing
' it commits grid edits, writes the Ethernet XML and raises UpdateButtonStatus. On closed it
' detaches the keypad response handler and stops the controller's polling thread.
Imports System.Management
Imports DraneTo.EnumsSimple
Imports DraneTo
Imports Microsoft.Office.Interop
Imports System.Timers

Partial Public Class BaseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Detaches the keypad response handler first, so polling results are no longer routed to this
    ''' form, and then stops the polling thread. An exception in either step is logged, and the End
    ''' message is still written.
    ''' </summary>
    Private Sub BaseManager_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Log.WriteMessage(" BaseManager.BaseManager_FormClosed -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            RemoveHandler BaseControllerObject.OnKeypadResponse, AddressOf TestKepads_OnKeypadResponse
            ''This is to close the polling worker thread
            BaseControllerObject.ClosePolling()
        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.BaseManager_FormClosed - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.BaseManager_FormClosed -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Runs before the form closes and never sets e.Cancel, so the close always goes ahead. Leaving
    ''' row selection and calling EndEdit commits any cell still being edited into the bound table
    ''' before WriteXMLForEthernet saves it. The form is hidden first, and subscribers to
    ''' UpdateButtonStatus are told afterwards.
    ''' </summary>
    Private Sub BaseManager_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Log.WriteMessage(" BaseManager.BaseManager_FormClosing -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            tdgvDetectedBases.SelectionMode = DataGridViewSelectionMode.CellSelect
            tdgvDetectedBases.EndEdit()
            Visible = False
            WriteXMLForEthernet()
            RaiseEvent UpdateButtonStatus()

        Catch ex As Exception
            Log.WriteMessage(" BaseManager.BaseManager_FormClosing - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.BaseManager_FormClosing -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Builds the product version label from the assembly's major and minor numbers plus the text
    ''' stored in Version.txt.
    ''' </summary>
    Private Sub PopulateEzVoteSpecsInfo()
        Try
            Log.WriteMessage(" BaseManager.PopulateEzVoteSpecsInfo -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim assemblyVersion As System.Version = My.Application.Info.Version
            ' The file's contents are appended as they stand, so assembly version 3.2 with a file
            ' holding "15" gives "3.2.15". If the file cannot be read, the exception is logged and
            ' the label keeps its old text.
            lblEzVoteVersion.Text = assemblyVersion.Major.ToString & "." & assemblyVersion.Minor.ToString & "." & My.Computer.FileSystem.ReadAllText(SupportPathString & "\Version.txt")
        Catch ex As Exception
            Log.WriteMessage("BaseManager.PopulateSystemSpecsInfo - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.PopulateEzVoteSpecsInfo -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub PopulateOfficeInfo()
        ' This fetch is outside the Try block, so a failure here goes to PopulateSystemProperties'
        ' handler. That also skips the Windows and API labels that run after it.
        Dim app As PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject
        Try
            Log.WriteMessage(" BaseManager.PopulateOfficeInfo -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            lblOfficeValue.Text = "Microsoft Office PowerPoint " & PowerPointWrapper.GetOfficeVersion() & vbCrLf
            ' The lookup key is officeVersion joined to the PowerPoint build with a dot, so
            ' officeVersion "16" and build "1234" give "16.1234". That same string is shown in
            ' brackets on the label's last line.
            Dim OfficeSpversion As String = Common_Functions.GetOfficeSPVersionInfo(officeVersion & "." & app.Build) & vbCrLf
            lblOfficeValue.Text += OfficeSpversion & "(" & officeVersion & "." & app.Build & ")"
        Catch ex As Exception
            Log.WriteMessage("BaseManager.PopulateOfficeInfo - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.PopulateOfficeInfo -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Reads the operating system name through WMI, then adds the service pack string from
    ''' Environment on a second line.
    ''' </summary>
    Private Sub PopulateSystemSpecsInfo()
        Try
            Log.WriteMessage(" BaseManager.PopulateSystemSpecsInfo -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim query As String = "Select Name from Win32_OperatingSystem"
            Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            Dim osName As String = String.Empty
            ' If the query returns several objects, the last one's Name is kept. If it returns
            ' none, osName stays empty and only the service pack line has text.
            For Each os As ManagementObject In searcher.Get
                osName = TryCast(os("Name"), String)
            Next os
            ' The WMI Name property joins the caption, Windows directory and boot partition with
            ' "|", so element 0 is the readable caption.
            lblWindowsValue.Text = osName.Split("|"c)(0)
            lblWindowsValue.Text += vbCrLf
            lblWindowsValue.Text += Environment.OSVersion.ServicePack
        Catch ex As Exception
            Log.WriteMessage("BaseManager.PopulateSystemSpecsInfo - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.PopulateSystemSpecsInfo -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub PopulateAPIVersionInfo()
        Try
            Log.WriteMessage(" BaseManager.PopulateAPIVersionInfo -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Shows the version of the assembly that defines DraneTo.ConfigSimple, the API library
            ' this form talks to.
            lblApiValue.Text = Convert.ToString(GetType(DraneTo.ConfigSimple).Assembly.GetName().Version)
        Catch ex As Exception
            Log.WriteMessage("BaseManager.PopulateAPIVersionInfo - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.PopulateAPIVersionInfo -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Each Populate call has its own Try, so one failing label does not stop the others. The
    ''' exception is PopulateOfficeInfo's application fetch, which throws into this handler.
    ''' </summary>
    Private Sub PopulateSystemProperties()
        Try
            Log.WriteMessage(" BaseManager.PopulateSystemProperties -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            PopulateEzVoteSpecsInfo()
            PopulateOfficeInfo()
            PopulateSystemSpecsInfo()
            PopulateAPIVersionInfo()
        Catch ex As Exception
            Log.WriteMessage("BaseManager.PopulateSystemProperties - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.PopulateSystemProperties -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Refreshes the "Needs Activation" rows. It removes every such row from the three base tables,
    ''' re-adds one row per unlicensed base from the controller, and then binds the grid to a table.
    ''' </summary>
    Private Sub AddNonLicensedDevicesInBaseManager()
        Dim lastRowIndex As Integer
        Dim row As DataRow
        Dim nonLicensedBasesToAdd = New List(Of BaseSimple)()
        Try
            Log.WriteMessage(" BaseManager.AddNonLicensedDevicesInBaseManager -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            '''''call the api function to get non licensed bases
            nonLicensedBasesToAdd = BaseControllerObject.GetBases(True)

            '''''removing the bases with status as "needs activation".
            If COMBaseSettingsDataTable.Rows.Count > 0 Then
                ' A row is removed if any of its columns holds "Needs Activation". RemoveAt shifts
                ' later rows up, so the index is stepped back to re-check the same slot and the
                ' last index shrinks. For rows A, N, N, B, index 1 is removed twice and the loop
                ' ends on B.
                lastRowIndex = COMBaseSettingsDataTable.Rows.Count - 1
                Dim baseCount As Integer = 0
                Do While baseCount <= lastRowIndex
                    Dim rowArry As DataRow = COMBaseSettingsDataTable.Rows(baseCount)
                    If (rowArry.ItemArray.Contains("Needs Activation")) Then
                        COMBaseSettingsDataTable.Rows.RemoveAt(baseCount)
                        lastRowIndex -= 1
                        baseCount -= 1
                    End If
                    baseCount += 1
                Loop
            End If
            If MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                lastRowIndex = MyVoteBaseSettingsDataTable.Rows.Count - 1
                Dim baseCount As Integer = 0
                Do While baseCount <= lastRowIndex
                    Dim rowArry As DataRow = MyVoteBaseSettingsDataTable.Rows(baseCount)
                    If (rowArry.ItemArray.Contains("Needs Activation")) Then
                        MyVoteBaseSettingsDataTable.Rows.RemoveAt(baseCount)
                        lastRowIndex -= 1
                        baseCount -= 1
                    End If
                    baseCount += 1
                Loop
            End If
            If EnjoyBaseSettingsDataTable.Rows.Count > 0 Then
                lastRowIndex = EnjoyBaseSettingsDataTable.Rows.Count - 1
                Dim baseCount As Integer = 0
                Do While baseCount <= lastRowIndex
                    Dim rowArry As DataRow = EnjoyBaseSettingsDataTable.Rows(baseCount)
                    If (rowArry.ItemArray.Contains("Needs Activation")) Then
                        EnjoyBaseSettingsDataTable.Rows.RemoveAt(baseCount)
                        lastRowIndex -= 1
                        baseCount -= 1
                    End If
                    baseCount += 1
                Loop
            End If

            ' Each base is routed by the type the controller reports for its ID. Bases of any
            ' other type get no row.
            For Each nonLicensedBase As BaseSimple In nonLicensedBasesToAdd
                If BaseControllerObject.GetBaseType(nonLicensedBase.BaseID) = BaseType.COM And nonLicensedBase.Licensed = False Then
                    'Fill the row with data
                    row = COMBaseSettingsDataTable.NewRow()
                    ' COM and Enjoy rows put the base ID in BaseName and leave BaseID blank. They
                    ' use a PollingGroups column.
                    row("BaseName") = nonLicensedBase.BaseID
                    row("BaseID") = ""
                    row("BaseAddress") = ""
                    row("BaseSerial") = nonLicensedBase.SerialNumber
                    row("PollingGroups") = ""
                    row("Status") = "Needs Activation"
                    'Add row to COM datatable
                    COMBaseSettingsDataTable.Rows.Add(row)
                ElseIf BaseControllerObject.GetBaseType(nonLicensedBase.BaseID) = BaseType.MyVote And nonLicensedBase.Licensed = False Then
                    'fill a empty row
                    row = MyVoteBaseSettingsDataTable.NewRow()
                    ' The MyVote table has no BaseName column, so the ID goes into BaseID. Its
                    ' polling column is named PollingGroup.
                    row("BaseID") = nonLicensedBase.BaseID
                    row("BaseAddress") = ""
                    row("BaseSerial") = nonLicensedBase.SerialNumber
                    row("PollingGroup") = ""
                    row("Status") = "Needs Activation"
                    'Add row to myvote table
                    MyVoteBaseSettingsDataTable.Rows.Add(row)

                ElseIf BaseControllerObject.GetBaseType(nonLicensedBase.BaseID) = BaseType.Ethernet_Enjoy And nonLicensedBase.Licensed = False Then
                    'Fill a empty row
                    row = EnjoyBaseSettingsDataTable.NewRow()
                    row("BaseName") = nonLicensedBase.BaseID
                    row("BaseID") = ""
                    row("BaseAddress") = ""
                    row("BaseSerial") = nonLicensedBase.SerialNumber
                    row("PollingGroups") = ""
                    row("Status") = "Needs Activation"
                    'Add row to Enjoy datatable
                    EnjoyBaseSettingsDataTable.Rows.Add(row)
                End If
            Next
            ' A known selectedBaseType decides the binding. Otherwise the first non-empty table in
            ' the order COM, MyVote, Enjoy is bound. If all are empty, the grid keeps its current
            ' data source.
            If selectedBaseType = BaseType.COM Then
                tdgvDetectedBases.DataSource = COMBaseSettingsDataTable
            ElseIf selectedBaseType = BaseType.MyVote Then
                tdgvDetectedBases.DataSource = MyVoteBaseSettingsDataTable
            ElseIf selectedBaseType = BaseType.Ethernet_Enjoy Then
                tdgvDetectedBases.DataSource = EnjoyBaseSettingsDataTable
            ElseIf COMBaseSettingsDataTable IsNot Nothing And COMBaseSettingsDataTable.Rows.Count > 0 Then
                tdgvDetectedBases.DataSource = COMBaseSettingsDataTable
            ElseIf MyVoteBaseSettingsDataTable IsNot Nothing And MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                tdgvDetectedBases.DataSource = MyVoteBaseSettingsDataTable
            ElseIf EnjoyBaseSettingsDataTable IsNot Nothing And EnjoyBaseSettingsDataTable.Rows.Count > 0 Then
                tdgvDetectedBases.DataSource = EnjoyBaseSettingsDataTable
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.AddNonLicensedDevicesInBaseManager - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.AddNonLicensedDevicesInBaseManager -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Sets up the window each time it loads. Failures are logged, and the Finally block still
    ''' updates the base icons.
    ''' </summary>
    Private Sub BaseManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" BaseManager.BaseManager_Load -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            tblDetectedBaseContainer.BackgroundImage = My.Resources.basemanager_watermark.Clone
            ' Turns off the WinForms check that throws when a control is used from a thread other
            ' than the one that created it. This lets code on other threads, such as polling
            ' callbacks, update these controls without an exception.
            Control.CheckForIllegalCrossThreadCalls = False
            ''To set the default selection value of keypads combobox as 64.
            cmbxKeypadsSelection.SelectedIndex = 0
            tblDetectedDevices.Height = 370

            'Setting the height of tdgv.
            tdgvDetectedBases.Height = 340
            tblTestArea.Visible = False
            ' Equal minimum and maximum sizes pin the keypad table to the test area, less 10
            ' pixels of width and 25 of height, so its contents cannot resize it.
            tblKeypadsID.MinimumSize = New System.Drawing.Size(CInt(tblTestArea.Width - 10), CInt(tblTestArea.Height - 25))
            tblKeypadsID.MaximumSize = New System.Drawing.Size(CInt(tblTestArea.Width - 10), CInt(tblTestArea.Height - 25))
            tblKeypadsID.Width = CInt(tblTestArea.Width - 10)
            tblKeypadsID.Height = CInt(tblTestArea.Height - 25)
            PopulateKeypadIDsGrid(CInt(cmbxKeypadsSelection.Text))
            ''''To populate the system properties.
            PopulateSystemProperties()
            showAdvance = False

            ' Loads the list of base serial numbers accepted by this installation into form state.
            validBaseSerialList = Common_Functions.GetValidBaseSerialList()

            ''the below code is to determine the last selected base type from the local database
            If True Then
                ' ethernetOrUsb selects the start-up panel. With 0, connection checks choose it.
                ' Values 1 and 2 force the Ethernet or serial panel and are reset to 0, so the
                ' next load goes back to detection.
                If ethernetOrUsb = 0 Then
                    ''''if it is serial connection then
                    If CheckIfEthernetConnected() OrElse (EthernetBaseSettingsDataTable.Rows.Count > 0 AndAlso COMBaseSettingsDataTable.Rows.Count = 0) Then
                        PopulateEthernetBasePanel()
                    ElseIf MyVoteBaseSettingsDataTable.Rows.Count > 0 And CheckIfMyVoteBaseConnected() = True Then
                        PopulateMyVotePanel()
                    ElseIf EnjoyBaseSettingsDataTable.Rows.Count > 0 And CheckIfEnjoyBaseConntected() = True Then
                        PopulateEnjoyPanel()
                    ElseIf COMBaseSettingsDataTable.Rows.Count > 0 And (CheckIfCOMPortConnected() OrElse CheckIfEthernetConnected() = True) Then
                        ' The serial panel is filled from the saved rows, then base settings are
                        ' refreshed and detection runs. After a half-second pause, the panel is
                        ' filled again only if the COM table still has rows.
                        PopulateSerialBasePanel()
                        RefreshBaseSettings()
                        BaseDetected()
                        Threading.Thread.Sleep(500)
                        If COMBaseSettingsDataTable.Rows.Count > 0 Then
                            PopulateSerialBasePanel()
                        End If
                    End If
                ElseIf ethernetOrUsb = 1 Then
                    ' The last assignment leaves the COM table bound. Its AutoEnable column is
                    ' hidden before the Ethernet panel is filled.
                    tdgvDetectedBases.DataSource = EthernetBaseSettingsDataTable

                    tdgvDetectedBases.DataSource = COMBaseSettingsDataTable
                    tdgvDetectedBases.Columns("AutoEnable").Visible = False
                    PopulateEthernetBasePanel()
                    ethernetOrUsb = 0
                ElseIf ethernetOrUsb = 2 Then
                    tdgvDetectedBases.DataSource = EthernetBaseSettingsDataTable
                    tdgvDetectedBases.DataSource = COMBaseSettingsDataTable
                    PopulateSerialBasePanel()
                    ethernetOrUsb = 0
                End If
            End If
            ' This must come after the panel choice, because it rebinds the grid. The check below
            ' then reads the rebound grid to decide whether the activation help image is shown.
            AddNonLicensedDevicesInBaseManager()
            'Set the Form Icon here
            Me.Icon = My.Resources.MeridiaIcon
            ''''''find the bases with status as "needs activation", in order to display the pbxActivationHelp image
            FindIfNonLicensedBaseExist()
        Catch ex As Exception
            Log.WriteMessage("BaseManager.Load - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' Runs even when loading throws, so the base icons always reflect the state reached.
            UpdateBaseIcons()
            Log.WriteMessage(" BaseManager.BaseManager_Load -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the activation help image only when some grid row's Status is "Needs Activation".
    ''' </summary>
    Private Sub FindIfNonLicensedBaseExist()
        Try
            Log.WriteMessage(" BaseManager.FindIfNonLicensedBaseExist -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If tdgvDetectedBases.Rows.Count > 0 Then
                ' Each non-matching row sets the image hidden until a match shows it and exits.
                ' The final state is therefore shown exactly when any row matches. Rows "Active"
                ' then "Needs Activation" end with the image visible.
                For i = 0 To (tdgvDetectedBases.Rows.Count - 1) Step 1
                    ' The null check comes first because a blank cell's Value can be Nothing, and
                    ' calling Equals on it would throw.
                    If tdgvDetectedBases.Rows(i).Cells("Status").Value IsNot Nothing AndAlso tdgvDetectedBases.Rows(i).Cells("Status").Value.Equals("Needs Activation") Then
                        pbxActivationHelp.Visible = True
                        Exit For
                    Else
                        pbxActivationHelp.Visible = False
                    End If
                Next
            Else
                pbxActivationHelp.Visible = False
            End If
        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.FindIfNonLicensedBaseExist - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.FindIfNonLicensedBaseExist -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Rebuilds the keypad number labels for the chosen keypad count. The table stays hidden while
    ''' controls are cleared and re-added, and is shown again at the end.
    ''' </summary>
    Private Sub PopulateKeypadIDsGrid(ByVal keypadsCount As Integer)
        Dim count As Integer = 1
        Dim fontSize As Single = 8.25
        Dim keypadLabel As Label = Nothing
        Try
            Log.WriteMessage(" BaseManager.PopulateKeypadIDsGrid -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            tblKeypadsID.Visible = False
            tblKeypadsID.Controls.Clear()
            ' Eight keypads per column, so 64 keypads give 8 columns. CInt rounds to even, so 100
            ' would give 12.
            tblKeypadsID.ColumnCount = CInt(keypadsCount / 8)
            tblKeypadsID.RowStyles.Clear()
            tblKeypadsID.ColumnStyles.Clear()
            ' Columns share the width equally in percent: 8 columns get 12.5% each.
            Dim columnwidths As Single = CSng(100 / tblKeypadsID.ColumnCount)
            fontSize = GetKeypadsCellFontSize(keypadsCount)
            For i As Integer = 0 To tblKeypadsID.ColumnCount - 1
                tblKeypadsID.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, columnwidths))
                tblKeypadsID.ColumnStyles(i).SizeType = SizeType.Percent
                tblKeypadsID.ColumnStyles(i).Width = columnwidths
            Next

            ' For 512 or 448 keypads, every even-indexed column is widened by a fifth. With 512
            ' there are 64 columns at 1.5625%, so columns 0, 2 and so on up to 62 become 1.875%.
            If (cmbxKeypadsSelection.Text.Equals("512") OrElse cmbxKeypadsSelection.Text.Equals("448")) Then
                Dim count1 As Integer = 0
                For i1 As Integer = 0 To CInt(tblKeypadsID.ColumnCount / 2 - 1)
                    tblKeypadsID.ColumnStyles(count1).Width += tblKeypadsID.ColumnStyles(count1).Width / 5
                    count1 += 2
                Next
            End If

            ' The row count is not set here and comes from the table's current RowCount. The
            ' number of labels is that count times the columns, numbered row by row, so with 8
            ' rows and 8 columns row 0 holds 1 to 8.
            For j As Integer = 0 To tblKeypadsID.RowCount - 1
                tblKeypadsID.RowStyles.Add(New RowStyle(SizeType.Percent, 8))
                For i As Integer = 0 To tblKeypadsID.ColumnCount - 1
                    keypadLabel = New Label()
                    keypadLabel.Text = CStr(count)
                    ' Each label is named from its keypad number, such as lbl17. The name is
                    ' unique within the table.
                    keypadLabel.Name = "lbl" & count
                    keypadLabel.Font = New Font("Arial", fontSize)
                    keypadLabel.Padding = New Padding(0)
                    keypadLabel.Margin = New Padding(0)
                    keypadLabel.Dock = DockStyle.Fill
                    ' Places the label at column i and row j of the table.
                    tblKeypadsID.Controls.Add(keypadLabel, i, j)
                    keypadLabel.TextAlign = ContentAlignment.MiddleCenter
                    count += 1
                Next
            Next
            tblKeypadsID.Visible = True
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.PopulateKeypadIDsGrid - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.PopulateKeypadIDsGrid -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

End Class
