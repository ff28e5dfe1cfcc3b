' Part of the base manager form that finds connected bases, connects them and lists them, and
' handles the buttons that pick a base type. The auto-connect routines pass the connection work to
' the shared Common_Functions.BaseControllerObject. For ProVote, the Ethernet configuration is
' tried before any serial port. Refresh closes polling, detects bases and reconnects everything,
' then rebuilds the MyVote, Enjoy and COM settings tables: it removes their old "Needs Activation"
' rows and adds one new row for each unlicensed base of that type. The type buttons fill their
' panel and the keypad grid, then rebind the detected-bases grid; they share lastProVoteSelection,
' selectedBaseType, proVoteClassicisActivated and a marker file under common application data.
Imports System.Data.SqlClient
Imports System.Windows.Forms.Cursors
Imports DraneTo
Imports Base_Settings
Imports log4net
Imports System.IO

Imports Base_Manager
Imports System.Threading

Partial Public Class BaseManager
    Inherits System.Windows.Forms.Form

#Region "Instance variables"

#End Region

#Region "Sub for Auto connecting bases"
    ''' <summary>
    ''' Hands all Enjoy connection work to the shared controller. Any exception is logged and
    ''' swallowed, so the caller continues and the End entry is written in every case.
    ''' </summary>
    Private Sub AutoConnectEnjoy()

        Try
            Log.WriteMessage(" BaseManager.AutoConnectEnjoy -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Common_Functions.BaseControllerObject.ConnectAllEnjoyBases()
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.AutoConnectEnjoy - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.AutoConnectEnjoy -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Connects ProVote bases, trying the Ethernet configuration first and the serial ports only
    ''' when no Ethernet base was connected.
    ''' </summary>
    Private Sub AutoConnectProVote()
        Dim returnedData As New DataTable

        Try
            Log.WriteMessage(" BaseManager.AutoConnectProVote -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' The flag is reset before the read, so the check below sees only a value set during
            ' this call. When readXmlCalled is already True, the read is skipped, the flag stays
            ' False and the method always goes on to the serial ports.
            ethernetBaseConnected = False
            If readXmlCalled = False Then
                ReadXMLForEthernet()
            End If
            If ethernetBaseConnected = True Then
                'Ethernet base only means nothing else required to be done here
                Log.WriteMessage(" BaseManager.AutoConnectProVote -  Exit in Middle ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                ' Leaving here skips the serial path entirely, but the End log line below is not
                ' written on this path.
                Exit Sub
            End If
            ' Serial connection is tried only when at least one serial port exists. With zero
            ' ports the COM table keeps its rows; otherwise it is emptied just before the
            ' controller connects.
            If UtilitySimple.GetAllSerialPorts.Length > 0 Then
                COMBaseSettingsDataTable.Clear()
                Common_Functions.BaseControllerObject.ConnectAllProVoteBases()
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.AutoConnectProVote - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.AutoConnectProVote -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
#End Region


    ''' <summary>
    ''' Rebuilds the detected-bases lists. It fetches the base list, stops polling, runs detection,
    ''' updates the ProVote marker state and reconnects all bases. It then refreshes the "Needs
    ''' Activation" rows of each type's table from that list.
    ''' </summary>
    Private Sub btnRefreshList_Click(sender As System.Object, e As System.EventArgs) Handles btnRefreshList.Click
        Dim RowToAdd As DataRow

        Dim baseSimpleList As List(Of BaseSimple)               'Has BaseID from serial enumeration
        Dim lastIndex As Integer

        Try
            Log.WriteMessage(" BaseManager.btnRefreshList_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            baseSimpleList = New List(Of BaseSimple)
            ' Replaces the empty list made on the line above. Each entry's BaseID, SerialNumber
            ' and Licensed flag drive the three sections below, and the list is taken before
            ' polling is closed and bases are reconnected.
            baseSimpleList = Common_Functions.BaseControllerObject.GetBases(True)

            ' Polling is closed only when it is open for the "EnjoyKey" key, so detection and
            ' reconnection start with no polling running.
            If Common_Functions.BaseControllerObject.IsPollingOpened("EnjoyKey") Then
                Common_Functions.BaseControllerObject.ClosePolling()
            End If

            DetectingBase()

            ' Cleared so that after a refresh the ProVote button's "No" answer may connect the
            ' serial bases once more.
            proVoteClassicisActivated = False
            ' The marker folder is created if missing, so the File.Exists check here and the
            ' marker written by the ProVote button use the same existing path.
            Dim fileName As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) + "\Talrono"
            If Not Directory.Exists(fileName) Then
                Directory.CreateDirectory(fileName)
            End If

            ' btnDisablePVC is enabled exactly when the marker file exists, i.e. after a user has
            ' answered Yes to saving ProVote Classic settings.
            If File.Exists(Path.Combine(fileName, "ProvoteClicked.txt")) Then
                btnDisablePVC.Enabled = True
            Else
                btnDisablePVC.Enabled = False
            End If

            ' All base types are reconnected before the tables are rebuilt from the list taken
            ' above.
            Common_Functions.BaseControllerObject.ConnectAllBases()

            'this code is merely for myvote bases
            Try
                ' Removes every row whose columns contain the text "Needs Activation". After a
                ' removal, both lastIndex and loopIndex drop by one, so the row that shifts into
                ' the freed slot is checked next. Example: rows A, N, B with N marked: index 0
                ' keeps A; index 1 removes N, lastIndex becomes 1 and loopIndex returns to 1; B,
                ' now at index 1, is kept, and the loop ends at 2.
                If MyVoteBaseSettingsDataTable.Rows.Count > 0 Then 'Deleting all non activate devices
                    lastIndex = MyVoteBaseSettingsDataTable.Rows.Count - 1
                    Dim loopIndex As Integer = 0
                    While loopIndex <= lastIndex
                        If MyVoteBaseSettingsDataTable.Rows(loopIndex).ItemArray.Contains("Needs Activation") Then
                            MyVoteBaseSettingsDataTable.Rows.RemoveAt(loopIndex)
                            lastIndex -= 1
                            loopIndex -= 1
                        End If
                        loopIndex += 1
                    End While
                End If

                For Each myVoteBase As BaseSimple In baseSimpleList
                    ' Only unlicensed MyVote bases get a row; licensed ones are not added by this
                    ' loop. The MyVote table stores the ID in BaseID and uses a PollingGroup
                    ' column, while the Enjoy and COM tables below put it in BaseName and use
                    ' PollingGroups.
                    If Common_Functions.BaseControllerObject.GetBaseType(myVoteBase.BaseID) = EnumsSimple.BaseType.MyVote And myVoteBase.Licensed = False Then
                        RowToAdd = MyVoteBaseSettingsDataTable.NewRow()
                        RowToAdd.Item("BaseID") = myVoteBase.BaseID   'Populating GUID
                        RowToAdd.Item("BaseAddress") = ""
                        RowToAdd.Item("BaseSerial") = myVoteBase.SerialNumber   'Populating serial number
                        RowToAdd.Item("PollingGroup") = ""
                        RowToAdd.Item("Status") = "Needs Activation"

                        MyVoteBaseSettingsDataTable.Rows.Add(RowToAdd)         'adding row to data table 
                        ' The grid is rebound on every added row. After all three sections it
                        ' shows the last table that received a row, and if no row was added it
                        ' keeps its earlier binding.
                        tdgvDetectedBases.DataSource = MyVoteBaseSettingsDataTable
                    End If
                Next
            Catch ex As Exception
                Log.WriteMessage(" BaseManager.btnRefreshList_Click - Exception1: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try

            'this code is merely for enjoy bases
            Try
                ' Same removal pass as for MyVote, applied to the Enjoy table.
                If EnjoyBaseSettingsDataTable.Rows.Count > 0 Then 'Deleting all non activated devices
                    lastIndex = EnjoyBaseSettingsDataTable.Rows.Count - 1
                    Dim loopIndex As Integer = 0
                    While loopIndex <= lastIndex
                        If EnjoyBaseSettingsDataTable.Rows(loopIndex).ItemArray.Contains("Needs Activation") Then
                            EnjoyBaseSettingsDataTable.Rows.RemoveAt(loopIndex)
                            lastIndex -= 1
                            loopIndex -= 1
                        End If
                        loopIndex += 1
                    End While
                End If

                For Each eajoyBase As BaseSimple In baseSimpleList
                    ' Unlicensed Enjoy bases are added with their ID in BaseName and an empty
                    ' BaseID.
                    If Common_Functions.BaseControllerObject.GetBaseType(eajoyBase.BaseID) = EnumsSimple.BaseType.Enjoy And eajoyBase.Licensed = False Then

                        RowToAdd = EnjoyBaseSettingsDataTable.NewRow()
                        RowToAdd.Item("BaseName") = eajoyBase.BaseID   'Populating GUID
                        RowToAdd.Item("BaseID") = ""
                        RowToAdd.Item("BaseAddress") = ""
                        RowToAdd.Item("BaseSerial") = eajoyBase.SerialNumber 'Populating serial number
                        RowToAdd.Item("PollingGroups") = ""
                        RowToAdd.Item("Status") = "Needs Activation"

                        EnjoyBaseSettingsDataTable.Rows.Add(RowToAdd)         'adding row to data table
                        tdgvDetectedBases.DataSource = EnjoyBaseSettingsDataTable
                    End If
                Next
            Catch ex As Exception
                Log.WriteMessage(" BaseManager.btnRefreshList_Click - Exception2: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try

            Try
                ' Same removal pass, applied to the COM table that holds serial ProVote bases.
                If COMBaseSettingsDataTable.Rows.Count > 0 Then 'Deleting all non activate devices
                    lastIndex = COMBaseSettingsDataTable.Rows.Count - 1
                    Dim loopIndex As Integer = 0
                    While loopIndex <= lastIndex
                        If COMBaseSettingsDataTable.Rows(loopIndex).ItemArray.Contains("Needs Activation") Then
                            COMBaseSettingsDataTable.Rows.RemoveAt(loopIndex)
                            lastIndex -= 1
                            loopIndex -= 1
                        End If
                        loopIndex += 1
                    End While
                End If

                For Each ProVoteBase As BaseSimple In baseSimpleList
                    ' Only bases whose type is ProVoteClassic go into the COM table, laid out the
                    ' same way as the Enjoy rows.
                    If Common_Functions.BaseControllerObject.GetBaseType(ProVoteBase.BaseID) = EnumsSimple.BaseType.ProVoteClassic And ProVoteBase.Licensed = False Then
                        RowToAdd = COMBaseSettingsDataTable.NewRow()
                        RowToAdd.Item("BaseName") = ProVoteBase.BaseID   'Populating GUID
                        RowToAdd.Item("BaseID") = ""
                        RowToAdd.Item("BaseAddress") = ""
                        RowToAdd.Item("BaseSerial") = ProVoteBase.SerialNumber 'Populating serial number
                        RowToAdd.Item("PollingGroups") = ""
                        RowToAdd.Item("Status") = "Needs Activation"

                        COMBaseSettingsDataTable.Rows.Add(RowToAdd)         'adding row to data table
                        tdgvDetectedBases.DataSource = COMBaseSettingsDataTable
                    End If
                Next
            Catch ex As Exception
                Log.WriteMessage(" BaseManager.btnRefreshList_Click - Exception3: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try

            'Add non licensed devices 
            AddNonLicensedDevicesInBaseManager()
        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.btnRefreshList_Click - Exception4: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" BaseManager.btnRefreshList_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Keeps the refresh button disabled for 15000 ms (15 seconds) while detection runs on this
    ''' thread. Setting CheckForIllegalCrossThreadCalls to False turns off, for the whole process,
    ''' the WinForms check that throws when a control is touched from a thread other than its
    ''' creator, which lets this thread change the button.
    ''' </summary>
    Private Sub DetectingBaseThread()
        Try
            Log.WriteMessage(" BaseManager.DetectingBaseThread -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
            btnRefreshList.Enabled = False

            Thread.Sleep(15000)
        Catch t As ThreadAbortException
            Log.WriteMessage(" BaseManager.DetectingBaseThread - Thread abort Exception: " + t.Message + "   -    Details: " + t.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            btnRefreshList.Enabled = True
            Log.WriteMessage(" BaseManager.DetectingBaseThread -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Empties all four settings tables and unbinds the grid. DataTable.Clear removes rows but
    ''' keeps the columns, so later NewRow calls still work.
    ''' </summary>
    Private Sub ClearDetectedBaseGrid()

        Try
            Log.WriteMessage(" BaseManager.ClearDetectedBaseGrid -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            MyVoteBaseSettingsDataTable.Clear()
            COMBaseSettingsDataTable.Clear()
            EnjoyBaseSettingsDataTable.Clear()
            EthernetBaseSettingsDataTable.Clear()

            tdgvDetectedBases.DataSource = Nothing
        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.ClearDetectedBaseGrid - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.ClearDetectedBaseGrid -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

#Region "ProVote Code "
    ''' <summary>
    ''' The value of lastProVoteSelection picks the path: empty or "ProVoteUsb" leads to the serial
    ''' path, and any other value leads to the Ethernet path. Once Ethernet has been chosen, later
    ''' clicks keep taking it, because both paths only write their own name back.
    ''' </summary>
    Private Sub btnProVote_Click(sender As System.Object, e As System.EventArgs) Handles btnProVote.Click

        Try
            Log.WriteMessage(" BaseManager.btnProVote_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            If lastProVoteSelection = String.Empty OrElse lastProVoteSelection = "ProVoteUsb" Then
                lastProVoteSelection = "ProVoteUsb"
                ' DoEvents lets pending window messages be handled before the serial panel is
                ' filled.
                Application.DoEvents()

                If ProVoteUsb() = True Then
                    Dim fileName As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) + "\Talrono"
                    If Not Directory.Exists(fileName) Then
                        Directory.CreateDirectory(fileName)
                    End If

                    Dim path2 As String = Path.Combine(fileName, "ProvoteClicked.txt")
                    ' The save prompt appears only while the marker file is missing. After a Yes,
                    ' later clicks go straight to the keypad grid.
                    If Not File.Exists(path2) Then
                        Dim box As New CustomMessageBox("WARNING!", "ProVote Classic settings are changed. Would you like to save changes?", "&Yes", "&No", SystemIcons.Exclamation.ToBitmap, 300)

                        If box.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then
                            ' On Yes, the marker is written and hidden, then serial bases are
                            ' connected if any port exists.
                            Dim fileName2 As StreamWriter = File.CreateText(path2) 'This will create the file
                            fileName2.Write("Provote Classic Activated")
                            fileName2.Close()

                            File.SetAttributes(path2, FileAttributes.Hidden)
                            If UtilitySimple.GetAllSerialPorts.Length > 0 Then
                                Common_Functions.BaseControllerObject.ConnectAllProVoteBases()
                            End If
                        Else
                            ' On No, no marker is written, so the prompt returns on the next
                            ' click. Serial bases are connected at most once until a refresh
                            ' clears proVoteClassicisActivated, and the flag is set only when a
                            ' port existed.
                            If proVoteClassicisActivated = False Then
                                If UtilitySimple.GetAllSerialPorts.Length > 0 Then
                                    Common_Functions.BaseControllerObject.ConnectAllProVoteBases()
                                    proVoteClassicisActivated = True
                                End If
                            End If
                        End If
                        ' Enabled after either answer, since the prompt was shown on this click.
                        btnDisablePVC.Enabled = True
                    End If
                    ' If the combo text is not numeric, CInt throws and control jumps to the Catch
                    ' block, which skips selectedBaseType and the icon update.
                    PopulateKeypadIDsGrid(CInt(cmbxKeypadsSelection.Text))
                    selectedBaseType = EnumsSimple.BaseType.ProVoteClassic
                    ProVoteIconSelected()

                End If

            Else  'for ethernet base

                lastProVoteSelection = "ProVoteEthernet"

                If ProVoteEthernet() = True Then
                    PopulateKeypadIDsGrid(CInt(cmbxKeypadsSelection.Text))
                    ProVoteIconSelected()
                End If
            End If
            ' Reached on both paths, including when ProVoteUsb or ProVoteEthernet returned False.
            FindIfNonLicensedBaseExist()
        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.ClearDetectedBaseGrid - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Runs on both paths and after errors, so the COM table is always what gets passed to
            ' CheckAndSetDetectedBasesDataSource at the end.
            CheckAndSetDetectedBasesDataSource(COMBaseSettingsDataTable)
            Log.WriteMessage(" BaseManager.btnProVote_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when PopulateMyVotePanel completes without throwing. On error it shows a
    ''' message box and returns False, so the caller skips its grid and icon steps. The wait cursor
    ''' is reset in both the Catch block and the Finally block.
    ''' </summary>
    Private Function MyVoteUsb() As Boolean
        Me.TopLevelControl.Cursor = Cursors.WaitCursor
        Dim opSuccessful As Boolean = False

        Try
            Log.WriteMessage(" BaseManager.MyVoteUsb -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            PopulateMyVotePanel()
            opSuccessful = True
        Catch ex As Exception
            Me.TopLevelControl.Cursor = Cursors.Default  'Must have here in case end was not excuted due to errors
            Log.WriteMessage(" BaseManager.MyVoteUsb - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            MessageBox.Show("MyVotePictureBox Click", "Base Settings Dialog", System.Windows.Forms.MessageBoxButtons.OK)
        Finally
            Me.TopLevelControl.Cursor = Cursors.Default
            Log.WriteMessage(" BaseManager.MyVoteUsb -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return opSuccessful
    End Function

    ''' <summary>
    ''' Same pattern as MyVoteUsb, filling the Enjoy panel and returning False only when
    ''' PopulateEnjoyPanel throws.
    ''' </summary>
    Private Function EnjoyUsb() As Boolean

        Me.TopLevelControl.Cursor = Cursors.WaitCursor
        Dim opSuccessful As Boolean = False

        Try
            Log.WriteMessage(" BaseManager.EnjoyUsb -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            PopulateEnjoyPanel()

            opSuccessful = True
        Catch ex As Exception
            Me.TopLevelControl.Cursor = Cursors.Default  'Must have here in case end was not excuted due to errors
            Log.WriteMessage(" BaseManager.EnjoyUsb - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            MessageBox.Show("EnjoyPictureBox Click", "Base Settings Dialog", System.Windows.Forms.MessageBoxButtons.OK)
        Finally
            Me.TopLevelControl.Cursor = Cursors.Default
            Log.WriteMessage(" BaseManager.EnjoyUsb -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Return opSuccessful
    End Function

    ''' <summary>
    ''' The serial panel is filled only when the COM table has rows. An empty table still returns
    ''' True, so the caller goes on to the save prompt and the keypad grid. Errors are logged and
    ''' return False.
    ''' </summary>
    Private Function ProVoteUsb() As Boolean
        Dim opSuccessful As Boolean = False

        Try
            Log.WriteMessage(" BaseManager.ProVoteUsb -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            lastProVoteSelection = "ProVoteUsb"
            If COMBaseSettingsDataTable.Rows.Count > 0 Then
                PopulateSerialBasePanel()
            End If

            opSuccessful = True
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.ProVoteUsb - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.ProVoteUsb -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return opSuccessful
    End Function

    ''' <summary>
    ''' The grid is switched to the Ethernet table only when selectedBaseType is not already
    ''' ProVoteEthernet, so repeated clicks do not rebind. The selection name and UpdateControls run
    ''' every time. An error shows a message box without logging and returns False, and the Finally
    ''' block restores the Arrow cursor.
    ''' </summary>
    Private Function ProVoteEthernet() As Boolean
        Me.TopLevelControl.Cursor = Cursors.WaitCursor
        Dim opSuccessful As Boolean = False

        Try
            Log.WriteMessage(" BaseManager.ProVoteEthernet -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If selectedBaseType <> EnumsSimple.BaseType.ProVoteEthernet Then
                CheckAndSetDetectedBasesDataSource(EthernetBaseSettingsDataTable)
                tdgvDetectedBases.Refresh()
                PopulateAutoEnable()
            End If
            lastProVoteSelection = "ProVoteEthernet"
            UpdateControls(lastProVoteSelection)
            opSuccessful = True
        Catch ex As Exception
            MessageBox.Show("Ethernet Click", "Base Settings Dialog", System.Windows.Forms.MessageBoxButtons.OK)
        Finally
            Me.TopLevelControl.Cursor = System.Windows.Forms.Cursors.Arrow
            Log.WriteMessage(" BaseManager.ProVoteEthernet -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Return opSuccessful
    End Function

#End Region

#Region "MyVote Code"
    ''' <summary>
    ''' The keypad grid, icon and licence check run only when MyVoteUsb reports success. The Finally
    ''' block still passes the MyVote table to CheckAndSetDetectedBasesDataSource after a failure or
    ''' an exception.
    ''' </summary>
    Private Sub btnMyVote_Click(sender As System.Object, e As System.EventArgs) Handles btnMyVote.Click
        Try
            Log.WriteMessage(" BaseManager.btnMyVote_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            If MyVoteUsb() = True Then
                PopulateKeypadIDsGrid(CInt(cmbxKeypadsSelection.Text))
                MyVoteIconSelected()
                FindIfNonLicensedBaseExist()
            End If

        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.btnMyVote_Click - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            CheckAndSetDetectedBasesDataSource(MyVoteBaseSettingsDataTable)
            Log.WriteMessage(" BaseManager.btnMyVote_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

#End Region

#Region "AppCenter Button Code"
    ''' <summary>
    ''' Process.Start hands the resource string to the shell, which opens it with its default
    ''' handler. A failure such as no registered handler is logged and the form keeps running.
    ''' </summary>
    Private Sub btnAppCenter_Click(sender As System.Object, e As System.EventArgs) Handles btnAppCenter.Click
        Try
            Log.WriteMessage(" BaseManager.btnAppCenter_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Process.Start(My.Resources.TalronoAppCenterURL)
        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.btnAppCenter_Click - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.btnAppCenter_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
#End Region

End Class
