' Keeps the base-settings tables that back this form's grids and reacts to base-property reports
' from the Ethernet adapter. When a base reports in, EthernetPortAdapter_OnBaseProperties_Base
' checks its serial against validBaseSerialList. For a listed serial it either updates the polling
' groups of the grid row already holding that IP or adds a new row to
' EthernetBaseSettingsDataTable, then marshals AddToMessageLog onto the form's thread. A base with
' an unlisted serial is disconnected and its row removed. Descriptions for bases restored from
' saved settings come from the encrypted Ethernet.mer XML file. Each method logs Start and End and
' logs exceptions instead of passing them on.
Imports System.Xml
Imports System.IO
Imports Microsoft.Office.Interop
Imports DraneTo
Imports System.Threading
Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

#Region "   Variables       "

    ''' <summary>
    ''' Created anew on each PopulateDescription call; in this code it is used only there, to run
    ''' EncryptDecryptString over the settings file text.
    ''' </summary>
    Private _publicFunctionsObject As PublicFunctions

#End Region

    ''' <summary>
    ''' Builds the Ethernet table only when it is Nothing, so a repeat call keeps existing rows. The
    ''' DataColumns get no DataType, so each defaults to String, which is why callers store numbers
    ''' with ToString.
    ''' </summary>
    Private Sub CreateEthernetBaseSettingsDataTable()
        Dim IPAddressColumn As New DataColumn
        Dim BaseIDColumn As New DataColumn
        Dim BaseAddressColumn As New DataColumn
        Dim StatusColumn As New DataColumn
        Dim AutoEnableColumn As New DataColumn
        Dim DescriptionColumn As New DataColumn
        Dim GroupsColumn As New DataColumn
        Dim BaseSerialColumn As New DataColumn

        Try
            Log.WriteMessage(" BaseSettings.CreateEthernetBaseSettingsDataTable -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Callers that need a fresh schema set the table to Nothing first, as the
            ' base-property handler does when the table has no columns.
            If EthernetBaseSettingsDataTable Is Nothing Then
                EthernetBaseSettingsDataTable = New DataTable
                EthernetBaseSettingsDataTable.TableName = "EthernetBaseSettingsDataTable"

                IPAddressColumn.ColumnName = "IPAddress"
                BaseIDColumn.ColumnName = "BaseID"
                BaseAddressColumn.ColumnName = "BaseAddress"
                BaseSerialColumn.ColumnName = "BaseSerial"
                GroupsColumn.ColumnName = "PollingGroups"
                StatusColumn.ColumnName = "Status"
                AutoEnableColumn.ColumnName = "AutoEnable"
                DescriptionColumn.ColumnName = "Description"

                EthernetBaseSettingsDataTable.Columns.Add(IPAddressColumn)
                EthernetBaseSettingsDataTable.Columns.Add(BaseIDColumn)
                EthernetBaseSettingsDataTable.Columns.Add(BaseAddressColumn)
                EthernetBaseSettingsDataTable.Columns.Add(BaseSerialColumn)
                EthernetBaseSettingsDataTable.Columns.Add(GroupsColumn)
                EthernetBaseSettingsDataTable.Columns.Add(StatusColumn)
                EthernetBaseSettingsDataTable.Columns.Add(AutoEnableColumn)
                EthernetBaseSettingsDataTable.Columns.Add(DescriptionColumn)
            End If
            ' Runs even when the table already existed, so calling this also refits the grid to
            ' its current contents.
            EthernetDataGridView.AutoResizeColumns()
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.CreateEthernetBaseSettingsDataTable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' The error is shown to the user and not rethrown, so the caller carries on with
            ' whatever table state exists.
            MessageBox.Show("Create Ethernet DataTable", "New Base Settings Dialog", MessageBoxButtons.OK)
        Finally
            IPAddressColumn = Nothing
            BaseIDColumn = Nothing
            BaseAddressColumn = Nothing
            StatusColumn = Nothing
            AutoEnableColumn = Nothing
            DescriptionColumn = Nothing
            Log.WriteMessage(" BaseSettings.CreateEthernetBaseSettingsDataTable -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the form's thread through Me.Invoke from the base-property handler. It enables the
    ''' Ethernet buttons once the grid has rows, refits the grid, refreshes the Ethernet panel and
    ''' clears the IP entry box for the next address.
    ''' </summary>
    Private Sub AddToMessageLog()
        Try
            Log.WriteMessage(" BaseSettings.AddToMessageLog -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If EthernetDataGridView.Rows.Count > 0 Then
                EnableOrDisableButtons(True, "Ethernet")
            End If
            EthernetDataGridView.AutoResizeColumns()
            EthernetDataGridView.AutoResizeRows()
            PopulateEthernetBasePanel()
            IPAddressTextbox.Text = ""
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.AddToMessageLog - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            MessageBox.Show("Add to Message Log", "New Base Settings Dialog", MessageBoxButtons.OK)
        End Try
        Log.WriteMessage(" BaseSettings.AddToMessageLog -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Same build-once pattern as the Ethernet table. Only five columns are added, in this order:
    ''' BaseID, BaseChannel, BaseSerial, KeyPads and Status.
    ''' </summary>
    Private Sub CreateMyVoteBaseSettingsDataTable()
        Dim BaseIDColumn As New DataColumn
        Dim BaseSerialColumn As New DataColumn
        Dim KeyPadsColumn As New DataColumn
        Dim StatusColumn As New DataColumn
        Dim DescriptionColumn As New DataColumn
        Dim AutoEnableColumn As New DataColumn
        Dim BaseChannnel As New DataColumn
        Try
            Log.WriteMessage(" BaseSettings.CreateMyVoteBaseSettingsDataTable -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If MyVoteBaseSettingsDataTable Is Nothing Then
                MyVoteBaseSettingsDataTable = New DataTable
                MyVoteBaseSettingsDataTable.TableName = "MyVoteBaseSettingsDataTable"

                BaseIDColumn.ColumnName = "BaseID"
                BaseChannnel.ColumnName = "BaseChannel"
                BaseSerialColumn.ColumnName = "BaseSerial"
                KeyPadsColumn.ColumnName = "KeyPads"
                StatusColumn.ColumnName = "Status"

                MyVoteBaseSettingsDataTable.Columns.Add(BaseIDColumn)
                MyVoteBaseSettingsDataTable.Columns.Add(BaseChannnel)
                MyVoteBaseSettingsDataTable.Columns.Add(BaseSerialColumn)
                MyVoteBaseSettingsDataTable.Columns.Add(KeyPadsColumn)
                MyVoteBaseSettingsDataTable.Columns.Add(StatusColumn)
            End If
            dgvMyVote.AutoResizeColumns()
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.CreateMyVoteBaseSettingsDataTable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            MessageBox.Show("Create MyVote DataTable", "New Base Settings Dialog", MessageBoxButtons.OK)
        Finally
            BaseIDColumn = Nothing
            StatusColumn = Nothing
            Log.WriteMessage(" BaseSettings.CreateMyVoteBaseSettingsDataTable -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    'To check if Ethernet base has already been connected
    Private Function CheckForAlreadyConnectedEthernet(ByVal IPAddresstoConnect As String) As Boolean
        ' The search runs over the grid rows, not the DataTable, and compares the IPAddress cell
        ' text exactly. If reading a cell throws, for example on a Nothing value, the exception is
        ' logged and the flag keeps its last value, which is False unless a match was already
        ' found.
        Dim IsBaseAlreadyConnected As Boolean = False

        Dim row As DataGridViewRow = Nothing
        Try
            Log.WriteMessage(" BaseSettings.CheckForAlreadyConnectedEthernet -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            For Each row In EthernetDataGridView.Rows
                'After PowerPoint is open for a long time, EthernetDataGridView.Rows.Count can be 0 when moving to Last Slide
                If EthernetDataGridView.Rows.Count <> 0 AndAlso row.Cells("IPAddress").Value.ToString = IPAddresstoConnect Then
                    IsBaseAlreadyConnected = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.CheckForAlreadyConnectedEthernet - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(row)
            Log.WriteMessage(" BaseSettings.CheckForAlreadyConnectedEthernet -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
        Return IsBaseAlreadyConnected
    End Function
    ''' <summary>
    ''' Returns True only when the COM table exists and holds at least one row. A table that is
    ''' Nothing, or one with no rows, gives False.
    ''' </summary>
    Private Function CheckIfCOMPortConnected() As Boolean
        Dim CheckIfCOMPortAdded As Boolean = False

        Try
            Log.WriteMessage(" BaseSettings.CheckIfCOMPortConnected -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If COMBaseSettingsDataTable IsNot Nothing AndAlso COMBaseSettingsDataTable.Rows.Count > 0 Then
                CheckIfCOMPortAdded = True
            End If
        Catch ex As Exception
            Log.WriteMessage("BaseSettings.CheckIfCOMPortConnected - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.CheckIfCOMPortConnected -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return CheckIfCOMPortAdded
    End Function
    ''' <summary>
    ''' Same test as the COM check, applied to the Enjoy table: it must exist and hold at least one
    ''' row.
    ''' </summary>
    Private Function CheckIfEnjoyBaseConntected() As Boolean
        Dim CheckIfEnjoyBaseAdded As Boolean = False

        Try
            Log.WriteMessage(" BaseSettings.CheckIfEnjoyBaseConntected -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If EnjoyBaseSettingsDataTable IsNot Nothing AndAlso EnjoyBaseSettingsDataTable.Rows.Count > 0 Then
                CheckIfEnjoyBaseAdded = True
            End If
        Catch ex As Exception
            Log.WriteMessage("BaseSettings.CheckIfEnjoyBaseConntected - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.CheckIfEnjoyBaseConntected -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return CheckIfEnjoyBaseAdded
    End Function
    ''' <summary>
    ''' Same test applied to the MyVote table. CreateMyVoteBaseSettingsDataTable must have run
    ''' before this can return True.
    ''' </summary>
    Private Function CheckIfMyVoteBaseConnected() As Boolean
        Dim CheckIfMyVoteBaseAdded As Boolean = False

        Try
            Log.WriteMessage(" BaseSettings.CheckIfMyVoteBaseConnected -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If MyVoteBaseSettingsDataTable IsNot Nothing AndAlso MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                CheckIfMyVoteBaseAdded = True
            End If
        Catch ex As Exception
            Log.WriteMessage("BaseSettings.CheckIfMyVoteBaseConnected - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.CheckIfMyVoteBaseConnected -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return CheckIfMyVoteBaseAdded
    End Function
    ''' <summary>
    ''' Looks up the saved description for an IP. The file text is passed through
    ''' EncryptDecryptString and parsed as XML. The first Ethernet element whose child 0 text equals
    ''' the IP supplies the text of its child 6. A missing file, no match, bad XML or an element
    ''' with fewer than seven children all give an empty string.
    ''' </summary>
    Private Function PopulateDescription(ByVal ConnectedIPAddress As String) As String
        Dim Path As String = String.Empty
        Dim xDoc As XmlDocument = Nothing
        Dim xNodeList As XmlNodeList = Nothing
        Dim xNode As XmlNode = Nothing
        Dim xBaseNodeList As XmlNodeList = Nothing
        Dim xBaseNode As XmlNode = Nothing
        Dim DescriptionStr As String = String.Empty
        Dim EthernetString As String = String.Empty
        Try
            Log.WriteMessage(" BaseSettings.PopulateDescription -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _publicFunctionsObject = New PublicFunctions()
            Path = System.IO.Path.Combine(SettingsFilesPathString, "Ethernet.mer")

            If Not File.Exists(Path) Then
                Log.WriteMessage(" BaseSettings.PopulateDescription -  Return in Middle ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                Return DescriptionStr
            End If

            xDoc = New XmlDocument()
            ' With no resolver, LoadXml does not fetch external DTDs or entities, so parsing uses
            ' only the decrypted text.
            xDoc.XmlResolver = Nothing
            EthernetString = _publicFunctionsObject.EncryptDecryptString(File.ReadAllText(Path), "ENCRYPTION_KEY_PLACEHOLDER")
            xDoc.LoadXml(EthernetString)
            ' An XML document has a single root, so this outer loop makes at most one pass. The
            ' inner query then scans every Ethernet element under that root, and Exit For ends the
            ' search at the first match.
            xNodeList = xDoc.SelectNodes("/EthernetList")
            For Each xNode In xNodeList
                xBaseNodeList = xDoc.SelectNodes("/EthernetList/Ethernet")
                For Each xBaseNode In xBaseNodeList
                    ' String.Equals here is ordinal and case-sensitive, so the stored IP text must
                    ' match the reported address character for character.
                    If xBaseNode.ChildNodes(0).InnerText.Equals(ConnectedIPAddress) Then
                        DescriptionStr = xBaseNode.ChildNodes.Item(6).InnerText
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.PopulateDescription - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            DescriptionStr = String.Empty
        Finally
            ReleaseObject(xDoc) : ReleaseObject(xNodeList) : ReleaseObject(xNode)
            ReleaseObject(xBaseNodeList) : ReleaseObject(xBaseNode)
            Log.WriteMessage(" BaseSettings.PopulateDescription -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
        Return DescriptionStr
    End Function
    ''' <summary>
    ''' Entry point for a base's properties, called from outside the form. BaseID and BaseAddress
    ''' arrive as Long and are stored as strings in the table. PollingGroups is turned into display
    ''' text by BaseManager.PollingGroupString both for new rows and for updates.
    ''' </summary>
    Public Sub EthernetPortAdapter_OnBaseProperties_Base(ByVal ConnectedIPAddress As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal baseSerialNumber As String, ByVal PollingGroups As PollingGroupsSimple)
        Dim drBaseSettings As DataRow = Nothing
        Dim DescriptionStr As String = String.Empty
        Dim CurrentSlideShape As PowerPoint.Shape
        Dim RowStr As String = String.Empty
        Try
            Log.WriteMessage(" BaseSettings.EthernetPortAdapter_OnBaseProperties_Base -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' While a slide show is running, the handler leaves at once and the tables stay
            ' untouched. Any error while reading the show state, such as there being no active
            ' presentation, is swallowed and processing continues.
            Dim _powerPointApp As PowerPoint.Application = GetPowerPointApplicationObject()
            Try
                If (_powerPointApp.ActivePresentation.SlideShowWindow.View.State = PowerPoint.PpSlideShowState.ppSlideShowRunning) Then
                    Exit Sub
                End If
            Catch
            End Try

            ' The serial is upper-cased before the lookup, so a base matches only if the list
            ' holds the upper-case form of its serial. A serial of Nothing throws here and ends up
            ' in the outer catch.
            If validBaseSerialList.Contains(baseSerialNumber.ToUpper()) Then
                ' A table that exists but has no columns is dropped and rebuilt. Setting it to
                ' Nothing is what lets CreateEthernetBaseSettingsDataTable build it again.
                If EthernetBaseSettingsDataTable.Columns.Count = 0 Then
                    EthernetBaseSettingsDataTable = Nothing
                    CreateEthernetBaseSettingsDataTable()
                End If
                ' Serializes concurrent property reports on the current table instance, so the
                ' check-then-add below cannot add the same IP twice when two reports race.
                SyncLock EthernetBaseSettingsDataTable
                    If CheckForAlreadyConnectedEthernet(ConnectedIPAddress) Then
                        ' For a base already listed, only the PollingGroups cell is refreshed.
                        ' Description, AutoEnable and the ID fields keep their first values.
                        For Each row In EthernetDataGridView.Rows
                            'After PowerPoint is open for a long time, EthernetDataGridView.Rows.Count can be 0 when moving to Last Slide
                            If EthernetDataGridView.Rows.Count <> 0 AndAlso row.Cells("IPAddress").Value.ToString = ConnectedIPAddress Then
                                row.Cells("PollingGroups").Value = BaseManager.PollingGroupString(PollingGroups)
                                Exit For
                            End If
                        Next
                    Else
                        drBaseSettings = EthernetBaseSettingsDataTable.NewRow()
                        drBaseSettings("IPAddress") = ConnectedIPAddress
                        drBaseSettings("BaseID") = BaseID.ToString()
                        drBaseSettings("BaseAddress") = BaseAddress.ToString()
                        drBaseSettings("BaseSerial") = baseSerialNumber
                        drBaseSettings("PollingGroups") = BaseManager.PollingGroupString(PollingGroups)
                        drBaseSettings("Status") = "Enabled"

                        ' The caller tag is compared case-insensitively. With "readxml" the
                        ' connection comes from saved settings, so the description is loaded and
                        ' AutoEnable is "Yes". For any other caller AutoEnable is "No" and the
                        ' description stays empty.
                        If CallerOfEthernetConnect.ToLower.Equals("readxml") Then
                            DescriptionStr = PopulateDescription(ConnectedIPAddress)
                            drBaseSettings("AutoEnable") = "Yes"
                        Else
                            drBaseSettings("AutoEnable") = "No"
                        End If
                        drBaseSettings("Description") = DescriptionStr
                        EthernetBaseSettingsDataTable.Rows.Add(drBaseSettings)
                        ' The DataSource is rebound after every add so the grid shows the new row.
                        ' The AutoEnable value is then also written into cell 1 of the grid's last
                        ' row, which is the row just added.
                        EthernetDataGridView.DataSource = EthernetBaseSettingsDataTable
                        EthernetDataGridView.Rows(EthernetDataGridView.Rows.Count - 1).Cells(1).Value = drBaseSettings("AutoEnable")
                        ' Invoke blocks until AddToMessageLog finishes on the form's thread. While
                        ' the form is hidden this step is skipped, so the panel refresh and the
                        ' clearing of the IP box do not happen.
                        If Me.Visible Then
                            Me.Invoke(New AddToMessageLoghandler(AddressOf AddToMessageLog))
                        End If

                        ' Reached only for a newly added base, never for a polling-group update.
                        BaseDetected()
                    End If
                End SyncLock
                ' Runs outside the lock, for both new and existing bases, so the Ethernet buttons
                ' are on whenever the grid has rows.
                If EthernetDataGridView.Rows.Count > 0 Then
                    EnableOrDisableButtons(True, "Ethernet")
                End If
            Else
                ' The base is disconnected through the controller first, and its row is then
                ' removed by IP. Together these keep unlisted bases both unconnected and out of
                ' the grid.
                Common_Functions.BaseControllerObject.DisconnectBase(ConnectedIPAddress)
                RemoveBaseFromDataTable(ConnectedIPAddress)
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.EthernetPortAdapter_OnBaseProperties_Base - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            drBaseSettings = Nothing
            Log.WriteMessage(" BaseSettings.EthernetPortAdapter_OnBaseProperties_Base -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Forwards the "EnableCOMPort" action string to EnableOrDisableCOMPort, which also handles the
    ''' Disable button.
    ''' </summary>
    Private Sub EnableCOMPortButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableCOMPortButton.Click
        Try
            Log.WriteMessage(" BaseSettings.EnableCOMPortButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            EnableOrDisableCOMPort("EnableCOMPort")
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.EnableCOMPortButton_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.EnableCOMPortButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Same shared handler as the Enable button, given the "DisableCOMPort" action string.
    ''' </summary>
    Private Sub DisableCOMPortButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisableCOMPortButton.Click
        Try
            Log.WriteMessage(" BaseSettings.DisableCOMPortButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            EnableOrDisableCOMPort("DisableCOMPort")
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.DisableCOMPortButton_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.DisableCOMPortButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    Private Sub RefreshCOMPortButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshCOMPortButton.Click
        Try
            Log.WriteMessage(" BaseSettings.RefreshCOMPortButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The serial list is reloaded first, so bases found during this refresh are checked
            ' against the current list by the base-property handler.
            validBaseSerialList = Common_Functions.GetValidBaseSerialList()
            EnableButton(False, True)
            DetectingBase()
            ' Lets pending UI messages run so that the button and detecting-state changes show
            ' before the blocking work below.
            Application.DoEvents()
            RefreshCOMPortButton.Enabled = False
            RefreshBaseSettings()
            ' RefreshBaseSettings and this half-second sleep both run on the UI thread, so the
            ' form stays unresponsive until the refresh button is enabled again.
            Thread.Sleep(500)
            RefreshCOMPortButton.Enabled = True
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.RefreshCOMPortButton_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.RefreshCOMPortButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
End Class
