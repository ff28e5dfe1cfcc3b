' Handles base detection and settings for this form: Enjoy base rows are added as bases report
' their properties, MyVote rows are updated from base configuration replies, and the Ethernet base
' list is saved to an encrypted XML file and reloaded at connect time. The Ethernet, MyVote, Enjoy
' and COM DataTables back the grids, and rows in the Enjoy and MyVote tables are added or removed
' under SyncLock on the table. ReadXMLForEthernet connects each saved Ethernet base, adds it
' through AddRow, sets ethernetBaseConnected and then rewrites the file through
' WriteXMLForEthernet. The readXmlCalled flag lets AutoConnect and AutoConnectProVote read the
' file only once. Closing the form or pressing Escape commits grid edits back into the table and
' saves it.
Imports System.Windows.Forms
Imports DraneTo


Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One-shot flag read by MyVote_BaseConfig: while True, the next configuration reply is
    ''' prepended to ReplyFromBaseTextBox and the flag is reset to False, so only that one reply is
    ''' shown.
    ''' </summary>
    Private showLog As Boolean


    ''' <summary>
    ''' Called with the properties a base reports. Nothing is added while a PowerPoint slide show is
    ''' running. Otherwise, if no matching row is found, one Enjoy row is built from the reported
    ''' values, with its Status taken from IsEnjoyBaseEnabled for the serial number.
    ''' </summary>
    Public Sub Enjoy_OnBaseProperties_Base(ByVal portAddress As String, _
                                                     ByVal BaseID As Long, _
                                                    ByVal BaseAddress As Long, _
                                                    ByVal baseSerialNumber As String, _
                                                    ByVal PollingGroups As DraneTo.PollingGroupsSimple)
        Dim ppApplication As Microsoft.Office.Interop.PowerPoint.Application
        Dim BaseExists As Boolean = False
        Dim newBaseRow As DataRow = Nothing
        Dim rowQuery As String = String.Empty
        Dim slideShowRunning As Boolean = False

        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.Enjoy_OnBaseProperties_Base -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ppApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Any exception while reading the slide show state, such as when no presentation or
            ' slide show window exists, is swallowed and leaves slideShowRunning False, so
            ' detection goes ahead.
            Try
                If Not (ppApplication.ActivePresentation.SlideShowWindow.View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowRunning) Then
                Else
                    slideShowRunning = True
                End If
            Catch ex As Exception

            End Try

            ' Leaving here also skips the End log entry written after the Try block.
            If slideShowRunning Then
                Exit Sub
            End If

            ' BaseID is stored as text in the row, so the filter quotes it; for example, BaseID 7
            ' gives the filter BaseID='7'.
            rowQuery = String.Format("BaseID='{0}'", BaseID.ToString())

            ' The existence check runs a Select on MyVoteBaseSettingsDataTable with this filter;
            ' any match means no row is added below.
            If MyVoteBaseSettingsDataTable.Select(rowQuery).Length > 0 Then
                BaseExists = True
            End If

            If BaseExists = False Then
                Dim monitoringState As Boolean
                monitoringState = IsEnjoyBaseEnabled(baseSerialNumber)

                'Add New Row
                SyncLock EnjoyBaseSettingsDataTable
                    newBaseRow = EnjoyBaseSettingsDataTable.NewRow()
                    newBaseRow.Item("BaseName") = portAddress
                    newBaseRow.Item("BaseID") = BaseID.ToString()
                    newBaseRow.Item("BaseAddress") = BaseAddress.ToString()
                    ' The polling groups object is stored as the string form that
                    ' BaseManager.PollingGroupString produces.
                    newBaseRow.Item("PollingGroups") = BaseManager.PollingGroupString(PollingGroups)
                    newBaseRow.Item("BaseSerial") = baseSerialNumber
                    If monitoringState Then
                        newBaseRow.Item("Status") = "Enabled"
                    Else
                        newBaseRow.Item("Status") = "Disabled"
                    End If
                    EnjoyBaseSettingsDataTable.Rows.Add(newBaseRow)

                End SyncLock
                ' AcceptChanges marks the new row as unchanged, so the table holds no pending
                ' additions after each detection.
                EnjoyBaseSettingsDataTable.AcceptChanges()
                dgvEnjoy.Refresh()
                ' Grid updates happen only while the form is shown. BaseDetected is marshalled to
                ' the form's thread with Invoke and runs only when this row is the first in the
                ' table, so it runs once each time the table fills from empty.
                If (Me.Visible = True) Then
                    If EnjoyBaseSettingsDataTable.Rows.Count = 1 Then
                        Me.Invoke(New UpdateUI(AddressOf BaseDetected))
                    End If
                    UpdateEnjoyDataGrid()
                End If
            End If
        Catch ex As Exception

            ' Errors are logged and not rethrown; the End entry below is still written.
            CommonVariableDeclaration.Log.WriteMessage("Enjoy_OnBaseProperties_Base - " & _
                            "Exception: " & ex.Message & "        Details: " & ex.StackTrace, _
                            TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.Enjoy_OnBaseProperties_Base -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Each time the form is activated, the auto-enable values are repopulated. Unless showAdvance
    ''' is set, each button group is enabled when its grid has rows and disabled when it has none.
    ''' The MyVote and Enjoy panels are filled only when a base of that kind is connected and its
    ''' table has rows.
    ''' </summary>
    Private Sub BaseSettings_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.BaseSettings_Activated -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            PopulateAutoEnable()

            If Not showAdvance Then
                If EthernetDataGridView.Rows.Count > 0 Then
                    EnableOrDisableButtons(True, "Ethernet")
                    EthernetDataGridView.AutoResizeColumns()
                    EthernetDataGridView.AutoResizeRows()
                Else
                    EnableOrDisableButtons(False, "Ethernet")
                End If

                If CheckIfMyVoteBaseConnected() Then
                    If (MyVoteBaseSettingsDataTable.Rows.Count > 0) Then
                        PopulateMyVotePanel()
                        dgvMyVote.AutoResizeColumns()
                        dgvMyVote.AutoResizeRows()
                    End If
                End If

                If CheckIfEnjoyBaseConntected() Then
                    If (EnjoyBaseSettingsDataTable.Rows.Count > 0) Then
                        PopulateEnjoyPanel()
                        dgvEnjoy.AutoResizeColumns()
                        dgvEnjoy.AutoResizeRows()
                    End If
                End If

                If dgvCOM.Rows.Count > 0 Then

                    EnableOrDisableButtons(True, "COMPort")
                    dgvCOM.AutoResizeColumns()
                    dgvCOM.Visible = True
                    dgvCOM.AutoResizeRows()

                Else
                    EnableOrDisableButtons(False, "COMPort")
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.BaseSettings_Activated - " & _
                "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Besides being logged, an error here also shows a message box to the user.
            MessageBox.Show("Base Setting Dialog Activated", "New Base Settings Dialog", MessageBoxButtons.OK)

        End Try

        CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.BaseSettings_Activated -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' SelectionMode is switched and EndEdit is called first, so a pending cell edit such as an
    ''' AutoEnable checkbox is committed before WriteXMLForEthernet copies the grid values into the
    ''' table. The form is hidden before the file is written, and UpdateButtonStatus is raised last
    ''' so listeners see the saved state. The close itself is not cancelled here.
    ''' </summary>
    Private Sub NewBaseSettingsDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try

            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.NewBaseSettingsDialog_FormClosing -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            EthernetDataGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
            EthernetDataGridView.EndEdit()

            Me.Visible = False
            WriteXMLForEthernet()
            RaiseEvent UpdateButtonStatus()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.NewBaseSettingsDialog_FormClosing - " & _
                "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.NewBaseSettingsDialog_FormClosing -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' The base handler runs first so any KeyDown subscribers still fire. Escape commits edits,
    ''' hides the form and saves the Ethernet list like FormClosing does, but it does not raise
    ''' UpdateButtonStatus.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.OnKeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then
                EthernetDataGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
                EthernetDataGridView.EndEdit()
                Me.Visible = False
                WriteXMLForEthernet()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.OnKeyDown - " & _
                "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.OnKeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Clears ethernetBaseConnected, asks the controller to connect all bases, then loads the saved
    ''' Ethernet list on the first call only. When the file has already been read,
    ''' ReadXMLForEthernet is skipped and this method does not set the flag itself, so the ProVote
    ''' button is highlighted only if something else set it.
    ''' </summary>
    Public Sub AutoConnect()

        ethernetBaseConnected = False
        BaseControllerObject.ConnectAllBases()
        If Not readXmlCalled Then
            ReadXMLForEthernet()
        End If

        If ethernetBaseConnected Then

            HighLightProVoteButton()

        End If

    End Sub

    ''' <summary>
    ''' Connects all MyVote bases through the controller; any exception is logged and not rethrown.
    ''' </summary>
    Private Sub AutoConnectMyVote()

        Try


            BaseControllerObject.ConnectAllMyVoteBases()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.AutoConnectMyVote - " & _
                "Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try

    End Sub

    ''' <summary>
    ''' Connects all Enjoy bases through the controller; any exception is logged and not rethrown.
    ''' </summary>
    Private Sub AutoConnectEnjoy()

        Try


            BaseControllerObject.ConnectAllEnjoyBases()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.AutoConnectEnjoy - " & _
                "Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try

    End Sub

    ''' <summary>
    ''' Serial ProVote bases are connected only when no Ethernet base was loaded from the saved file
    ''' and the machine has at least one serial port. The COM table is cleared first so its rows are
    ''' rebuilt by the connection. For example, a saved file with two Ethernet entries sets the flag
    ''' and skips the serial path.
    ''' </summary>
    Private Sub AutoConnectProVote()

        Dim baseDataTable As DataTable
        baseDataTable = New DataTable()
        ethernetBaseConnected = False

        If Not readXmlCalled Then
            ReadXMLForEthernet()
        End If

        If Not ethernetBaseConnected Then

            If UtilitySimple.GetAllSerialPorts().Length > 0 Then

                COMBaseSettingsDataTable.Clear()

                BaseControllerObject.ConnectAllProVoteBases()

            End If

        End If


    End Sub

    ''' <summary>
    ''' Saves EthernetBaseSettingsDataTable as an EthernetList document with one Ethernet element
    ''' per row and one child element per column. Each child is named after its column, and the
    ''' children follow the table's column order.
    ''' </summary>
    Public Sub WriteXMLForEthernet()

        Dim settingsFile As String
        Dim document As New System.Xml.XmlDocument()
        Dim declaration As System.Xml.XmlProcessingInstruction
        Dim element As System.Xml.XmlElement
        Dim root, objParent As System.Xml.XmlNode
        Dim encryptedString As String = String.Empty
        Dim dataRow As DataRow = Nothing
        Dim dataColumn As DataColumn = Nothing
        Dim rowIndex As Integer = 0

        Try
            _publicFunctionsObject = New PublicFunctions()

            settingsFile = System.IO.Path.Combine(SettingsFilesPathString, "Ethernet.mer")

            'Header<?xml version = "1.0"?>
            declaration = document.CreateProcessingInstruction("xml", "version=""1.0""")
            document.AppendChild(declaration)

            'Create Root
            root = document.CreateElement("EthernetList")
            document.AppendChild(root)

            ' Grid rows and table rows are paired by position. With 3 grid rows and 4 table rows,
            ' only the first three rows get their AutoEnable value from cell 1, and the fourth
            ' keeps its old value.
            For Each dataRow In EthernetBaseSettingsDataTable.Rows
                If rowIndex < EthernetDataGridView.Rows.Count Then
                    dataRow.Item("AutoEnable") = EthernetDataGridView.Rows(rowIndex).Cells(1).Value
                    rowIndex = rowIndex + 1
                End If
            Next

            For Each dataRow In EthernetBaseSettingsDataTable.Rows

                objParent = document.CreateElement("Ethernet")
                root.AppendChild(objParent)

                ' ReadXMLForEthernet reads these children by position (0, 2, 3, 5 and 6), so
                ' reordering or inserting columns in the table changes what it reads back.
                For Each dataColumn In EthernetBaseSettingsDataTable.Columns
                    element = document.CreateElement(dataColumn.ColumnName)
                    element.InnerText = dataRow(dataColumn.ColumnName).ToString()
                    objParent.AppendChild(element)

                Next
            Next
            ' The whole XML text goes through EncryptDecryptString before it is written, and
            ' ReadXMLForEthernet decodes the file with the same method and key, so the two must
            ' stay in step.
            encryptedString = _publicFunctionsObject.EncryptDecryptString(document.OuterXml, "ENCRYPTION_KEY_PLACEHOLDER")

            ' The StreamWriter replaces any existing file with the encoded text.
            Dim sw As New System.IO.StreamWriter(settingsFile)
            sw.Write(encryptedString)
            sw.Flush()
            sw.Close()
        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" NewBaseSettingsDialog.WriteXMLForEthernet - " & _
                "Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Each local is handed to ReleaseObject whether or not the write succeeded.
            ReleaseObject(document)
            ReleaseObject(declaration)
            ReleaseObject(root)
            ReleaseObject(element)
            ReleaseObject(objParent)
            ReleaseObject(dataRow)
            ReleaseObject(dataColumn)
            ReleaseObject(_publicFunctionsObject)
        End Try


    End Sub

    ''' <summary>
    ''' readXmlCalled is set before anything else, so a later AutoConnect or AutoConnectProVote will
    ''' not read the file again even if this read fails. When the file is missing, nothing is
    ''' connected and the flag stays as the caller left it.
    ''' </summary>
    Private Sub ReadXMLForEthernet()
        Dim settingsFile As String
        Dim document As New System.Xml.XmlDocument()
        Dim selectedNodes, nodeDetails As System.Xml.XmlNodeList
        Dim node As System.Xml.XmlNode
        Dim encryptedString As String = String.Empty

        Try
            _publicFunctionsObject = New PublicFunctions()
            readXmlCalled = True
            settingsFile = System.IO.Path.Combine(SettingsFilesPathString, "Ethernet.mer")
            If System.IO.File.Exists(settingsFile) Then
                ' The file text is decoded with the same call WriteXMLForEthernet used to encode
                ' it, and then parsed as XML.
                encryptedString = _publicFunctionsObject.EncryptDecryptString(System.IO.File.ReadAllText(settingsFile), "ENCRYPTION_KEY_PLACEHOLDER")
                document.LoadXml(encryptedString)
                selectedNodes = document.SelectNodes("/EthernetList")

                ' CallerOfEthernetConnect is set before any Connect call, so connection handling
                ' can tell that these connects come from loading the file.
                CallerOfEthernetConnect = "ReadXml"

                For Each listNode As System.Xml.XmlNode In selectedNodes
                    nodeDetails = document.SelectNodes("/EthernetList/Ethernet")
                    For Each node In nodeDetails
                        If node.ChildNodes.Item(5).InnerText.Equals("Yes") Then
                        End If
                    Next
                Next

                ' For each saved Ethernet element, the base is connected by child 0 and a row is
                ' added whether or not auto-enable is set. Only the AutoEnable value differs:
                ' "Yes" when child 5 is exactly "Yes", which is a case-sensitive check, and "No"
                ' otherwise.
                For Each listNode As System.Xml.XmlNode In selectedNodes
                    nodeDetails = document.SelectNodes("/EthernetList/Ethernet")
                    For Each node In nodeDetails
                        If node.ChildNodes.Item(5).InnerText.Equals("Yes") Then

                            BaseControllerObject.Connect(node.ChildNodes.Item(0).InnerText)

                            AddRow(node.ChildNodes.Item(0).InnerText, node.ChildNodes.Item(2).InnerText, node.ChildNodes.Item(3).InnerText, node.ChildNodes.Item(6).InnerText, "Yes")
                        Else
                            BaseControllerObject.Connect(node.ChildNodes.Item(0).InnerText)
                            AddRow(node.ChildNodes.Item(0).InnerText, node.ChildNodes.Item(2).InnerText, node.ChildNodes.Item(3).InnerText, node.ChildNodes.Item(6).InnerText, "No")
                        End If
                        ' Set for every saved entry, so one entry in the file is enough for
                        ' callers to skip serial ProVote detection.
                        ethernetBaseConnected = True

                    Next
                    Application.DoEvents()
                Next
                ' The file is rewritten from the table at once, including the rows just added and
                ' any grid values paired with them by position.
                WriteXMLForEthernet()
                Threading.Thread.Sleep(500)
            End If
            ' The calling thread blocks for 1.5 seconds in total when the file exists and for 1
            ' second when it does not.
            Threading.Thread.Sleep(1000)
        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" In NewBaseSettingsDialog.ReadXMLForEthernet - " & _
                    "Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one Ethernet row with the fixed port 2101. Status is derived from autoEnable without
    ''' regard to case, so "yes" or "YES" gives Enabled and any other value gives Disabled.
    ''' </summary>
    Private Sub AddRow(ByVal ipAddress As String, ByVal baseID As String, ByVal baseAddress As String, ByVal description As String, ByVal autoEnable As String)

        Dim row As DataRow = EthernetBaseSettingsDataTable.NewRow()
        row.Item("IPAddress") = ipAddress
        row.Item("Port") = "2101"
        row.Item("BaseID") = baseID
        row.Item("BaseAddress") = baseAddress
        row.Item("Description") = description
        row.Item("AutoEnable") = autoEnable
        row.Item("Status") = IIf(autoEnable.Equals("Yes", StringComparison.OrdinalIgnoreCase), "Enabled", "Disabled")
        EthernetBaseSettingsDataTable.Rows.Add(row)

    End Sub

    ''' <summary>
    ''' Applies a MyVote base's configuration reply. The row with this BaseID gets the key range and
    ''' channel, and the edit controls are filled only when this base is selected in
    ''' SelectBaseComboBox.
    ''' </summary>
    Private Sub MyVote_BaseConfig(ByVal BaseID As Long, ByVal BaseChannel As Long, ByVal KeyIDMin As Long, ByVal KeyIDMax As Long, ByVal RFPower As Long)

        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.MyVote_BaseConfig -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim rowQuery As String = String.Format("BaseID='{0}'", BaseID.ToString())
            Dim selectedRows() As DataRow = MyVoteBaseSettingsDataTable.Select(rowQuery)

            If selectedRows.Length > 0 Then

                ' The key range is stored as min-max; for example, KeyIDMin 1 and KeyIDMax 100 are
                ' stored as "1-100".
                selectedRows(0).Item("KeyPads") = String.Format("{0}-{1}", KeyIDMin, KeyIDMax)

                ' The reported channel is stored in the BaseAddress column.
                selectedRows(0).Item("BaseAddress") = BaseChannel.ToString()

                MyVoteBaseSettingsDataTable.AcceptChanges()
                dgvMyVote.Refresh()
            End If

            Dim myVoteExtendedMessage As String = String.Empty
            Dim FocusBase As Object

            FocusBase = SelectBaseComboBox.SelectedItem

            If FocusBase IsNot Nothing Then
                If FocusBase.ToString() = BaseID.ToString() Then
                    baseIDUpdated = False

                    SetBaseIDTextBox.Text = BaseID.ToString()
                    SetBaseAddressTextBox.Text = BaseChannel.ToString()
                    ' A NumericUpDown throws when a value falls outside its Minimum and Maximum.
                    ' That exception lands in the catch below, so the reply is then not added to
                    ' the log box.
                    numupMin.Value = KeyIDMin
                    numupMax.Value = KeyIDMax

                End If
            End If

            myVoteExtendedMessage = "Base Properties:" & vbCrLf & _
                                    "Base ID: " & BaseID & vbCrLf & _
                                    "Base Channel: " & BaseChannel & vbCrLf & _
                                    "KeyID Min: " & KeyIDMin & vbCrLf & _
                                    "KeyID Max: " & KeyIDMax & vbCrLf & _
                                    vbCrLf


            If showLog = True Then
                ReplyFromBaseTextBox.Text = myVoteExtendedMessage & ReplyFromBaseTextBox.Text
                showLog = False
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.MyVote_BaseConfig - " & _
                "Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.MyVote_BaseConfig -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Handles the MyVote refresh button. All MyVote rows are removed and the bases are reconnected
    ''' through the controller. Buttons are disabled during the refresh, and the cursor is restored
    ''' in Finally whether or not it succeeds.
    ''' </summary>
    Private Sub btnMyVoteConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMyVoteRefresh.Click
        Try

            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.btnMyVoteConnect_Click - " & _
                "Start ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.TopLevelControl.Cursor = Cursors.WaitCursor
            lblBaseDetectingStatus.Text = BASE_DETECTING


            btnRefreshAll.Enabled = False
            HideAllPanels()
            Application.DoEvents()

            btnMyVoteRefresh.Enabled = False
            ShowEthernetButton(False)
            EnableButton(False, False)
            Dim selectedRow As DataRow
            ' Rows are removed from last to first so the indexes of the rows still to be removed
            ' do not shift. Each removal takes the same table lock used elsewhere for MyVote rows.
            For i As Integer = MyVoteBaseSettingsDataTable.Rows.Count - 1 To 0 Step -1
                selectedRow = MyVoteBaseSettingsDataTable.Rows(i)
                selectedRow.Item("Status") = "Enabled"
                SyncLock MyVoteBaseSettingsDataTable
                    MyVoteBaseSettingsDataTable.Rows.Remove(selectedRow)
                End SyncLock

                selectedRow = Nothing
            Next
            MyVoteBaseSettingsDataTable.AcceptChanges()

            DetectingBase()

            ' A short pause after DetectingBase and before the controller reconnects all MyVote
            ' bases.
            Threading.Thread.Sleep(200)

            BaseControllerObject.ConnectAllMyVoteBases()

            ' The refresh button is enabled again only when the sequence finishes without an
            ' exception.
            btnMyVoteRefresh.Enabled = True

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.btnMyVoteConnect_Click - " & _
                "Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Me.TopLevelControl.Cursor = Cursors.Default
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.btnMyVoteConnect_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the Enjoy refresh button. It clears every Enjoy row and reconnects all Enjoy bases
    ''' through the controller, like the MyVote refresh but without the EnableButton call.
    ''' </summary>
    Private Sub btnEnjoyConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEnjoyRefresh.Click
        Try

            CommonVariableDeclaration.Log.WriteMessage(" BaseSeetings.btnEnjoyConnect_Click - " & _
                "Start ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.TopLevelControl.Cursor = Cursors.WaitCursor
            lblBaseDetectingStatus.Text = BASE_DETECTING
            btnRefreshAll.Enabled = False
            HideAllPanels()
            Application.DoEvents()

            btnEnjoyRefresh.Enabled = False
            ShowEthernetButton(False)
            Dim selectedRow As DataRow
            ' Rows are removed from last to first so indexes stay valid. The lock matches the one
            ' Enjoy_OnBaseProperties_Base holds while it adds rows.
            For i As Integer = EnjoyBaseSettingsDataTable.Rows.Count - 1 To 0 Step -1
                selectedRow = EnjoyBaseSettingsDataTable.Rows(i)
                selectedRow.Item("Status") = "Enabled"
                SyncLock EnjoyBaseSettingsDataTable
                    EnjoyBaseSettingsDataTable.Rows.Remove(selectedRow)
                End SyncLock

                selectedRow = Nothing
            Next
            EnjoyBaseSettingsDataTable.AcceptChanges()

            DetectingBase()

            Threading.Thread.Sleep(200)

            BaseControllerObject.ConnectAllEnjoyBases()

            btnEnjoyRefresh.Enabled = True

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.btnMyVoteConnect_Click - " & _
                "Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Me.TopLevelControl.Cursor = Cursors.Default
            CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.btnMyVoteConnect_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the action name "Enable" to EnableOrDisableMyVote, which does the work.
    ''' </summary>
    Private Sub btnMyVoteEnable_Click(sender As Object, e As EventArgs) Handles btnMyVoteEnable.Click

        CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.btnMyVoteEnable_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        EnableOrDisableMyVote("Enable")
        CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.btnMyVoteEnable_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Passes the action name "Disable" to EnableOrDisableMyVote, which does the work.
    ''' </summary>
    Private Sub btnMyVoteDisable_Click(sender As Object, e As EventArgs) Handles btnMyVoteDisable.Click

        CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.btnMyVoteDisable_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        EnableOrDisableMyVote("Disable")
        CommonVariableDeclaration.Log.WriteMessage(" BaseSettings.btnMyVoteDisable_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

End Class
