' Keeps the in-memory tables behind the four base grids (COM, Ethernet, MyVote and Enjoy), binds
' those tables to their DataGridViews, and updates them when a base is detected. The COM and Enjoy
' creators build a table only while its shared field is Nothing, so a later call keeps the rows
' already collected. The detection handlers look up a row by its key (port name or base ID). They
' then either refresh that row or add a new one under a SyncLock on the table, and enable the
' grid's buttons when the form is visible. The enable/disable methods walk the checked grid rows,
' write Status into the matching table row and send the same command to BaseControllerObject. Each
' method catches its own exceptions and writes them to the log instead of rethrowing.
#Region "Imports"
Imports DraneTo
Imports System.ComponentModel
Imports System.Runtime.InteropServices.Marshal
Imports UI.CommonVariableDeclaration
Imports TalronoEnum
Imports UI.Common_Functions
Imports log4net
Imports TalronoSystemInfo
#End Region

Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The below method creates the data table to store the COM Port details
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateCOMBaseSettingsDataTable()
        ' The columns are created before the Try so that the Finally block can hand them to
        ' ReleaseObject whether or not the table build succeeds.
        Dim oBaseNameColumn As DataColumn = New DataColumn
        Dim oBaseIDColumn As DataColumn = New DataColumn()
        Dim oBaseAddressColumn As DataColumn = New DataColumn
        Dim oBaseSerialColumn As DataColumn = New DataColumn
        Dim oPollingGroupsColumn As DataColumn = New DataColumn
        Dim oConnectionStatsColumn As DataColumn = New DataColumn
        Dim oStatusColumn As DataColumn = New DataColumn

        Try
            Log.WriteMessage(" BaseSettings.CreateCOMBaseSettingsDataTable -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The table is built only once; if it already exists the method does nothing, so
            ' detected ports stay in it. The serial handler sets the field to Nothing when the
            ' table has no columns, which forces this block to run again.
            If COMBaseSettingsDataTable Is Nothing Then
                COMBaseSettingsDataTable = New DataTable
                COMBaseSettingsDataTable.TableName = "COMBaseSettingsDataTable"

                ' BaseName holds the port name and is the lookup key used by Select in
                ' EnableOrDisableCOMPort and in the serial detection handler, so its values must
                ' be unique per row.
                oBaseNameColumn.ColumnName = "BaseName"
                oBaseNameColumn.Caption = "COM Port"

                oBaseIDColumn.ColumnName = "BaseID"

                oBaseAddressColumn.ColumnName = "BaseAddress"

                oBaseSerialColumn.ColumnName = "BaseSerial"

                oPollingGroupsColumn.ColumnName = "PollingGroups"

                oStatusColumn.ColumnName = "Status"

                ' The bound columns appear in the grid in the order added here. IntialiseDataGrids
                ' leaves grid column 0 editable, and EnableOrDisableCOMPort casts Cells(0) to a
                ' check-box cell, so the grid's first column must be a check-box column.
                COMBaseSettingsDataTable.Columns.Add(oBaseNameColumn)
                COMBaseSettingsDataTable.Columns.Add(oBaseIDColumn)
                COMBaseSettingsDataTable.Columns.Add(oBaseAddressColumn)
                COMBaseSettingsDataTable.Columns.Add(oBaseSerialColumn)
                COMBaseSettingsDataTable.Columns.Add(oPollingGroupsColumn)
                COMBaseSettingsDataTable.Columns.Add(oStatusColumn)

            End If
        Catch ex As Exception
            Log.WriteMessage("BaseSettings.CreateCOMBaseSettingsDataTable - Exception: " + ex.Message + "         Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' Finally runs on both the success and the exception path, so the End log entry is
            ' always written.
            Common_Functions.ReleaseObject(oBaseNameColumn)
            Common_Functions.ReleaseObject(oBaseIDColumn)
            Common_Functions.ReleaseObject(oBaseAddressColumn)
            Common_Functions.ReleaseObject(oStatusColumn)
            Common_Functions.ReleaseObject(oConnectionStatsColumn)
            Log.WriteMessage(" BaseSettings.CreateCOMBaseSettingsDataTable -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' The below method creates the data table to store the enjoy base details
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateEnjoyBaseSettingsDataTable()

        Dim oBaseNameColumn As DataColumn = New DataColumn
        Dim oBaseIDColumn As DataColumn = New DataColumn()
        Dim oBaseAddressColumn As DataColumn = New DataColumn
        Dim oBaseSerialColumn As DataColumn = New DataColumn
        Dim oPollingGroupsColumn As DataColumn = New DataColumn
        Dim oConnectionStatsColumn As DataColumn = New DataColumn
        Dim oStatusColumn As DataColumn = New DataColumn

        Try
            Log.WriteMessage(" BaseSettings.CreateEnjoyBaseSettingsDataTable -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Uses the same guard and the same six-column layout as the COM table, keyed by
            ' BaseName, so calling it again keeps the existing rows.
            If EnjoyBaseSettingsDataTable Is Nothing Then
                EnjoyBaseSettingsDataTable = New DataTable
                EnjoyBaseSettingsDataTable.TableName = "EnjoyBaseSettingsDataTable"

                oBaseNameColumn.ColumnName = "BaseName"
                oBaseNameColumn.Caption = "COM Port"

                oBaseIDColumn.ColumnName = "BaseID"

                oBaseAddressColumn.ColumnName = "BaseAddress"

                oBaseSerialColumn.ColumnName = "BaseSerial"

                oPollingGroupsColumn.ColumnName = "PollingGroups"

                oStatusColumn.ColumnName = "Status"

                EnjoyBaseSettingsDataTable.Columns.Add(oBaseNameColumn)
                EnjoyBaseSettingsDataTable.Columns.Add(oBaseIDColumn)
                EnjoyBaseSettingsDataTable.Columns.Add(oBaseAddressColumn)
                EnjoyBaseSettingsDataTable.Columns.Add(oBaseSerialColumn)
                EnjoyBaseSettingsDataTable.Columns.Add(oPollingGroupsColumn)
                EnjoyBaseSettingsDataTable.Columns.Add(oStatusColumn)
            End If

        Catch ex As Exception
            Log.WriteMessage("NewBaseSettingsDialod.CreateEnjoyBaseSettingsDataTable - Exception: " + ex.Message + "         Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Common_Functions.ReleaseObject(oBaseNameColumn)
            Common_Functions.ReleaseObject(oBaseIDColumn)
            Common_Functions.ReleaseObject(oBaseAddressColumn)
            Common_Functions.ReleaseObject(oStatusColumn)
            Common_Functions.ReleaseObject(oConnectionStatsColumn)
            Log.WriteMessage(" BaseSettings.CreateEnjoyBaseSettingsDataTable -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' This method assign the data source to the data grid view and apply
    ''' formatting to the same
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub IntialiseDataGrids()

        Try
            Log.WriteMessage(" BaseSettings.IntialiseDataGrids -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' Columns are auto-sized once here and again at the end, after binding and the
            ' read-only settings have changed the column set.
            Me.EthernetDataGridView.AutoResizeColumns()
            Me.dgvCOM.AutoResizeColumns()
            Me.dgvMyVote.AutoResizeColumns()
            Me.dgvEnjoy.AutoResizeColumns()

            Me.EthernetDataGridView.RowHeadersVisible = False
            Me.dgvCOM.RowHeadersVisible = False
            Me.dgvMyVote.RowHeadersVisible = False
            Me.dgvEnjoy.RowHeadersVisible = False

            ' The tables must exist before the DataSource assignments below. The COM and Enjoy
            ' creators return early when their table already exists, so a repeat call rebinds the
            ' same table instances.
            CreateCOMBaseSettingsDataTable()
            CreateEthernetBaseSettingsDataTable()
            CreateMyVoteBaseSettingsDataTable()
            CreateEnjoyBaseSettingsDataTable()

            Me.EthernetDataGridView.DataSource = EthernetBaseSettingsDataTable
            Me.dgvCOM.DataSource = COMBaseSettingsDataTable
            Me.dgvMyVote.DataSource = MyVoteBaseSettingsDataTable
            Me.dgvEnjoy.DataSource = EnjoyBaseSettingsDataTable

            ' The loop starts at 1, so column 0 (the selection check box read by the
            ' enable/disable methods) stays editable. For example, with 5 columns, indexes 1 to 4
            ' are locked; with one column or none, the loop does not run.
            For i As Integer = 1 To Me.dgvMyVote.Columns.Count - 1
                Me.dgvMyVote.Columns.Item(i).ReadOnly = True
            Next

            For i As Integer = 1 To Me.dgvEnjoy.Columns.Count - 1
                Me.dgvEnjoy.Columns.Item(i).ReadOnly = True
            Next

            ' The Ethernet columns are looked up by name. If any of them is missing, the lookup
            ' yields Nothing and the exception jumps to the first Catch. That skips the COM
            ' read-only loop and the final resize below.
            EthernetDataGridView.Columns("AutoEnable").Visible = False
            ' DisplayIndex moves only the column's on-screen position to slot 7; its index in the
            ' Columns collection is unchanged.
            EthernetDataGridView.Columns("AutoEnableInDataGrid").DisplayIndex = 7
            EthernetDataGridView.Columns("IPAddress").ReadOnly = True
            EthernetDataGridView.Columns("BaseID").ReadOnly = True
            EthernetDataGridView.Columns("BaseAddress").ReadOnly = True
            EthernetDataGridView.Columns("BaseSerial").ReadOnly = True
            EthernetDataGridView.Columns("PollingGroups").ReadOnly = True
            EthernetDataGridView.Columns("Status").ReadOnly = True
            EthernetDataGridView.Columns("Description").ReadOnly = False
            EthernetDataGridView.Columns("AutoEnableInDataGrid").ReadOnly = False

            ' The same rule as the MyVote and Enjoy grids: every COM column except the check box
            ' at index 0 is read-only.
            For i As Integer = 1 To Me.dgvCOM.Columns.Count - 1
                Me.dgvCOM.Columns.Item(i).ReadOnly = True
            Next

            Me.EthernetDataGridView.AutoResizeColumns()
            Me.dgvCOM.AutoResizeColumns()
            Me.dgvMyVote.AutoResizeColumns()
            Me.dgvEnjoy.AutoResizeColumns()

        Catch ex As Exception
            Log.WriteMessage("BaseSettings.IntialiseDataGrids - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        ' Colouring runs in its own Try, so the backgrounds are still set when binding or column
        ' setup failed above.
        Try
            EthernetDataGridView.BackgroundColor = System.Drawing.Color.FromArgb(248, 250, 251)
            dgvCOM.BackgroundColor = System.Drawing.Color.FromArgb(248, 250, 251)
            dgvMyVote.BackgroundColor = System.Drawing.Color.FromArgb(248, 250, 251)
            dgvEnjoy.BackgroundColor = System.Drawing.Color.FromArgb(248, 250, 251)
        Catch ex As Exception
            Log.WriteMessage("BaseSettings.IntialiseDataGrids - Exception2: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.IntialiseDataGrids -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' This method after first base got populated in to the grid
    ''' and begin of configuration, enables the control for the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateCOMPortDataGrid()
        ' Called by the serial detection handler after it inserts a new row while the form is
        ' visible. It unlocks the COM enable/disable buttons and shows and resizes the grid, so
        ' the new row is laid out correctly.
        Try
            Log.WriteMessage(" BaseSettings.UpdateCOMPortDataGrid -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Me.EnableCOMPortButton.Enabled = True
            Me.DisableCOMPortButton.Enabled = True
            dgvCOM.Visible = True
            dgvCOM.AutoResizeColumns()
            dgvCOM.AutoResizeRows()
        Catch ex As Exception
            Log.WriteMessage("BaeSettings.UpdateCOMPortDataGrid - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.UpdateCOMPortDataGrid -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' This method after enjoy poll is finished, enables the control for the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateEnjoyDataGrid()
        ' Follows the same pattern as the COM version: it enables both Enjoy buttons, makes the
        ' grid visible and resizes its rows and columns.
        Try
            Log.WriteMessage(" BaseSettings.UpdateEnjoyDataGrid -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Me.btnEnjoyEnable.Enabled = True
            Me.btnEnjoyDisable.Enabled = True
            dgvEnjoy.Visible = True
            dgvEnjoy.AutoResizeColumns()
            dgvEnjoy.AutoResizeRows()
        Catch ex As Exception
            Log.WriteMessage("BaseSettings.UpdateEnjoyDataGrid - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.UpdateEnjoyDataGrid -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' This method after my vote base is detected, enables the control for the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateMyVotetDataGrid()
        ' Called by the MyVote detection handler after each new row. Unlike the COM and Enjoy
        ' versions, it enables the buttons and resizes the grid but does not change the grid's
        ' Visible setting.
        Try
            Log.WriteMessage(" BaseSettings.UpdateMyVotetDataGrid -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Me.btnMyVoteDisable.Enabled = True
            Me.btnMyVoteEnable.Enabled = True
            dgvMyVote.AutoResizeColumns()
            dgvMyVote.AutoResizeRows()
        Catch ex As Exception
            Log.WriteMessage("BaseSettings.UpdateCOMPortDataGrid - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.UpdateMyVotetDataGrid -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' This this method real base enable / disable of base which
    ''' come / serial port
    ''' </summary>
    ''' <param name="sender">Name of the sender object</param>
    ''' <remarks></remarks>
    Private Sub EnableOrDisableCOMPort(ByVal sender As String)

        Dim oRow As DataGridViewRow = Nothing
        Dim oRows As DataRow = Nothing
        Dim i As Integer = 0

        Try
            Log.WriteMessage(" BaseSettings.EnableOrDisableCOMPort -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Walks the grid rows from last to first; with 3 rows, i takes the values 2, 1 and 0.
            ' A check-box cell whose Value is Nothing converts to False, so rows the user never
            ' ticked are skipped.
            For i = (Me.dgvCOM.Rows.Count - 1) To 0 Step -1
                If CBool(DirectCast((Me.dgvCOM.Rows.Item(i).Cells(0)), DataGridViewCheckBoxCell).Value) Then
                    Dim COMPortName As String = Me.dgvCOM.Rows.Item(i).Cells("BaseName").Value.ToString

                    ' The first match is taken because the serial handler adds a row only when no
                    ' row with that BaseName exists, so each port name occurs at most once.
                    oRows = COMBaseSettingsDataTable.Select("BaseName='" + Me.dgvCOM.Rows.Item(i).Cells("BaseName").Value.ToString + "'")(0)
                    ' The sender is compared in lower case, so "DisableCOMPort" and
                    ' "disablecomport" both match. Any other string leaves both the row and the
                    ' base unchanged. The status is written to the table before the controller is
                    ' called.
                    If sender.ToLower.Equals("disablecomport") Then
                        oRows.Item("Status") = "Disabled"
                        BaseControllerObject.DisableBase(COMPortName)
                    ElseIf sender.ToLower.Equals("enablecomport") Then
                        oRows.Item("Status") = "Enabled"
                        BaseControllerObject.EnableBase(COMPortName)
                    End If
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage("BaseSettings.EnableOrDisableCOMPort - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Common_Functions.ReleaseObject(oRow)
            Common_Functions.ReleaseObject(oRows)
            Log.WriteMessage(" BaseSettings.EnableOrDisableCOMPort -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This this method real base enable / disable of base which
    ''' come / serial port
    ''' </summary>
    ''' <param name="sender">Name of the sender object</param>
    ''' <remarks></remarks>
    Private Sub EnableOrDisableMyVote(ByVal sender As String)

        Dim oRow As DataGridViewRow = Nothing
        Dim oRows As DataRow = Nothing
        Dim i As Integer = 0

        Try
            Log.WriteMessage(" BaseSettings.EnableOrDisableMyVote -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Uses the same backwards walk and check-box test as the COM version, but matches rows
            ' by BaseID instead of by port name.
            For i = (MyVoteBaseSettingsDataTable.Rows.Count - 1) To 0 Step -1
                If CBool(DirectCast((Me.dgvMyVote.Rows.Item(i).Cells(0)), DataGridViewCheckBoxCell).Value) Then
                    Dim BaseID As String = Me.dgvMyVote.Rows.Item(i).Cells("BaseID").Value.ToString

                    oRows = MyVoteBaseSettingsDataTable.Select("BaseID='" + Me.dgvMyVote.Rows.Item(i).Cells("BaseID").Value.ToString + "'")(0)
                    ' This method expects "enable" or "disable" (in any case), not the COM
                    ' method's "enablecomport" and "disablecomport" strings.
                    If sender.ToLower.Equals("disable") Then
                        oRows.Item("Status") = "Disabled"
                        BaseControllerObject.DisableBase(BaseID)
                    ElseIf sender.ToLower.Equals("enable") Then
                        ' Enabling a MyVote base takes several steps in this order. The base is
                        ' enabled and its configuration requested. A polling question is opened
                        ' under currentPollID, the base is enabled again, and then gets the same
                        ' SetBasicFeature arguments the detection handler sends.
                        oRows.Item("Status") = "Enabled"
                        BaseControllerObject.EnableBase(BaseID)
                        BaseControllerObject.GetConfig(BaseID)
                        ' The question is built fresh for each checked base, with the start,
                        ' modify, option and secrecy modes and the optional counts set below
                        ' before it is passed to OpenPolling.
                        Dim oQuestion As New QuestionTypes.SequenceSimple

                        oQuestion.StartMode = EnumsSimple.StartMode.Continuous
                        oQuestion.lessEnabled = EnumsSimple.LessEnabled.Enabled
                        oQuestion.ModifyMode = EnumsSimple.ModifyMode.Enabled
                        oQuestion.OptionMode = EnumsSimple.OptionsMode.Enabled
                        oQuestion.SecracyMode = EnumsSimple.SecrecyMode.Disabled

                        oQuestion.OptionalN = 9
                        oQuestion.OptionalCount = 1

                        BaseControllerObject.OpenPolling(oQuestion, currentPollID)
                        BaseControllerObject.EnableBase(BaseID)
                        BaseControllerObject.SetBasicFeature(BaseID, 0, 60, 0, 0, 1)

                    End If
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage("BaseSettings.EnableOrDisableMyVote - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Common_Functions.ReleaseObject(oRow)
            Common_Functions.ReleaseObject(oRows)
            Log.WriteMessage(" BaseSettings.EnableOrDisableMyVote -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method check whether Ethernet base connected
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CheckIfEthernetConnected() As Boolean
        ' The result is preset to False, so it stays False when the table is Nothing, has no rows,
        ' or an exception is caught. It becomes True only when the Ethernet table exists and holds
        ' at least one row.
        CheckIfEthernetConnected = False
        Try
            Log.WriteMessage(" BaseSettings.CheckIfEthernetConnected -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If EthernetBaseSettingsDataTable IsNot Nothing Then
                If EthernetBaseSettingsDataTable.Rows.Count > 0 Then
                    CheckIfEthernetConnected = True
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("BaseSettings.CheckIfEthernetConnected - Exception: " + ex.Message + "        Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.CheckIfEthernetConnected -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Function
    ''' <summary>
    ''' This event calls on event where there will be direct connection on through serial port
    ''' This method will add the Base values to grid and enable the UI for interaction of user
    ''' </summary>
    ''' <param name="COMPortName">Hold Name of the connected comport</param>
    ''' <param name="BaseID">Base Id</param>
    ''' <param name="BaseAddress">Address of the base</param>
    ''' <param name="BaseFirmwareMajor">Firmware major version number</param>
    ''' <param name="BaseFirmwareMinor">Firmware minor version nunber</param>
    ''' <param name="BaseSerialNumber">Serial number of the base</param>
    ''' <param name="PollingMode">PollingMode constant variable value of base</param>
    ''' <param name="PollingGroups">Polling group which enabled on the base</param>
    ''' <remarks></remarks>
    Public Sub SerialPortAdapter_OnBaseProperties_Base(ByVal COMPortName As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal BaseFirmwareMajor As Long, ByVal BaseFirmwareMinor As Long, ByVal BaseSerialNumber As String, ByVal PollingMode As Long, ByVal PollingGroups As PollingGroupsSimple)

        Dim oPowerPointApplication As Microsoft.Office.Interop.PowerPoint.Application
        Dim bDuplicate As Boolean = False
        Dim oRow As DataRow = Nothing
        Dim sWhereBase As String = String.Empty
        Dim isSlideRunning As Boolean = False

        Try
            Log.WriteMessage(" BaseSettings.SerialPortAdapter_OnBaseProperties_Base -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' The PowerPoint application object is used only to check whether a slide show is in
            ' progress before the detection is handled.
            oPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()

            ' The inner Catch swallows failures such as having no active presentation or no
            ' slide-show window. In that case isSlideRunning stays False and the detection is
            ' processed normally.
            Try
                If (oPowerPointApplication.ActivePresentation.SlideShowWindow.View.State = 1) Then
                    isSlideRunning = True
                End If
            Catch ex As Exception
            End Try

            ' A table with no columns is discarded and rebuilt through
            ' CreateCOMBaseSettingsDataTable, whose Nothing guard needs the field cleared first.
            ' This runs before the slide-show check, so it happens even when the event is ignored.
            If COMBaseSettingsDataTable.Columns.Count = 0 Then
                COMBaseSettingsDataTable = Nothing
                CreateCOMBaseSettingsDataTable()
            End If

            ' When the slide-show view state is 1, the detection is dropped entirely: no row is
            ' added or updated, and the End log entry is not written.
            If isSlideRunning Then
                Exit Sub
            End If

            ' The filter is keyed by port name; for COMPortName "COM3" it reads BaseName='COM3'.
            sWhereBase = String.Format("BaseName='{0}'", COMPortName.ToString)

            Dim oROws As DataRow() = COMBaseSettingsDataTable.Select(sWhereBase)
            ' The enabled state is read once, before the branch, so both the update path and the
            ' insert path use the same value.
            Dim IsBaseActive As Boolean = IsBaseEnabled(COMPortName)
            ' For a port already in the table, only PollingGroups and Status are refreshed.
            ' BaseID, BaseAddress and BaseSerial keep the values from the first detection, and no
            ' grid or button update follows.
            If oROws.Length > 0 Then
                oROws(0).Item("PollingGroups") = BaseManager.PollingGroupString(PollingGroups)
                bDuplicate = True
                If IsBaseActive Then
                    oROws(0).Item("Status") = "Enabled"
                Else
                    oROws(0).Item("Status") = "Disabled"
                End If

            End If

            If Not bDuplicate Then
                ' The table object is locked so that inserting this row is serialised with any
                ' other code that locks the same table. AcceptChanges then marks the new row as
                ' unchanged.
                SyncLock COMBaseSettingsDataTable
                    oRow = COMBaseSettingsDataTable.NewRow
                    oRow.Item("BaseName") = COMPortName
                    oRow.Item("BaseID") = BaseID.ToString
                    oRow.Item("BaseAddress") = BaseAddress.ToString
                    oRow.Item("PollingGroups") = BaseManager.PollingGroupString(PollingGroups)
                    oRow.Item("BaseSerial") = BaseSerialNumber
                    If IsBaseActive Then
                        oRow.Item("Status") = "Enabled"
                    Else
                        oRow.Item("Status") = "Disabled"
                    End If
                    COMBaseSettingsDataTable.Rows.Add(oRow)
                End SyncLock
                COMBaseSettingsDataTable.AcceptChanges()
                Me.dgvCOM.Refresh()
                ' The UI is updated only while the form is visible. BaseDetected is marshalled
                ' through Invoke only when this is the first row; a second port makes the count 2
                ' and skips it. UpdateCOMPortDataGrid runs for every new row.
                If Me.Visible Then
                    If COMBaseSettingsDataTable.Rows.Count = 1 Then
                        Me.Invoke(New UpdateUI(AddressOf BaseDetected))
                    End If
                    UpdateCOMPortDataGrid()
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("objSerialPortNetworkManager_OnBaseProperties_Base - Exception: " + ex.Message + "        Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.SerialPortAdapter_OnBaseProperties_Base -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Handles a MyVote base report keyed by BaseID. An unknown base is configured and added as a
    ''' row. A known base with a BaseAddress of zero or less is removed, and a known base with a
    ''' positive address is left as it is. Like the serial handler, it ignores reports while the
    ''' slide-show view state is 1.
    ''' </summary>
    Public Sub MyVote_OnBaseProperties_Base(ByVal portName As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal baseSerialNumber As String, ByVal PollingGroups As PollingGroupsSimple)

        Dim oPowerPointApplication As Microsoft.Office.Interop.PowerPoint.Application
        Dim bDuplicate As Boolean = False
        Dim oRow As DataRow = Nothing
        Dim sWhereBase As String = String.Empty
        Dim isSlideRunning As Boolean = False

        Try
            Log.WriteMessage(" BaseSettings.MyVote_OnBaseProperties_Base -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            oPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            Try
                If (oPowerPointApplication.ActivePresentation.SlideShowWindow.View.State = 1) Then
                    isSlideRunning = True
                End If
            Catch ex As Exception
            End Try

            If isSlideRunning Then
                Exit Sub
            End If
            ' For a BaseID of 12, the filter reads BaseID='12'.
            sWhereBase = String.Format("BaseID='{0}'", BaseID.ToString)
            Dim oROws As DataRow() = MyVoteBaseSettingsDataTable.Select(sWhereBase)
            If oROws.Length > 0 Then
                bDuplicate = True
            End If

            If Not bDuplicate Then
                ' The basic features are sent before the row is created and before the enabled
                ' state is read, so the status shown reflects the base after this call.
                BaseControllerObject.SetBasicFeature(BaseID.ToString, 0, 60, 0, 0, 1)
                Dim bBaseIsEnabled As Boolean = IsBaseEnabled(CStr(BaseID))
                SyncLock MyVoteBaseSettingsDataTable
                    oRow = MyVoteBaseSettingsDataTable.NewRow
                    oRow.Item("BaseID") = BaseID.ToString
                    oRow.Item("BaseSerial") = baseSerialNumber
                    ' The row writes a KeyPads column, so the MyVote table must have been created
                    ' with that column or adding the row fails into the Catch.
                    oRow.Item("KeyPads") = ""
                    If bBaseIsEnabled Then
                        oRow.Item("Status") = "Enabled"
                    Else
                        oRow.Item("Status") = "Disabled"
                    End If
                    MyVoteBaseSettingsDataTable.Rows.Add(oRow)
                End SyncLock
                ' The configuration is requested only after the row exists in the table.
                BaseControllerObject.GetConfig(BaseID.ToString())
                If Me.Visible Then
                    UpdateMyVotetDataGrid()
                    ' Only the first MyVote row triggers BaseDetected through Invoke. The base
                    ' combo box is repopulated on every new base while the form is visible.
                    If MyVoteBaseSettingsDataTable.Rows.Count = 1 Then
                        Me.Invoke(New UpdateUI(AddressOf BaseDetected))
                    End If

                    PopulateBasesInComboBox()
                End If
            ElseIf BaseAddress <= 0 Then
                ' A base that is already known and reports an address of 0 or less has its first
                ' matching row removed. For example, an address of 0 removes the row, while an
                ' address of 5 leaves it untouched.
                MyVoteBaseSettingsDataTable.Rows.Remove(oROws(0))

                If Me.Visible Then
                    ' Here BaseDetected is called directly rather than through Invoke, and only
                    ' while the form is visible.
                    BaseDetected()
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("objSerialPortNetworkManager_OnBaseProperties_Base - Exception: " + ex.Message + "        Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.MyVote_OnBaseProperties_Base -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

End Class
