' Manages the base-settings dialog: it loads saved Ethernet base entries from an encrypted
' settings file, connects each one through the shared Common_Functions.BaseControllerObject, and
' records it in CommonVariableDeclaration.EthernetBaseSettingsDataTable. AutoConnect is the entry
' point, and ReadXMLForEthernet writes the file straight back through WriteXMLForEthernet. The
' data table and the tdgvDetectedBases grid are kept in step by row position: cell 1 of grid row n
' pairs with the AutoEnable field of table row n. WriteXMLForEthernet copies the grid into the
' table, and PopulateAutoEnable copies the other way when the dialog is activated. The file also
' tests keypads by opening a poll and colouring a label for each keypad that answers, and it
' starts base detection on a background thread.
Imports System.IO
Imports System.Management
Imports System.Threading
Imports System.Xml
Imports DraneTo

Partial Public Class BaseManager
    Inherits System.Windows.Forms.Form

#Region "Global Declarations"
#End Region

#Region "Variables"

#End Region

#Region "Auto Connect Dialog"
    ''' <summary>
    ''' Autoconnects to the EMB
    ''' </summary>
    Public Sub AutoConnect()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AutoConnect -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The shared controller is asked to connect every base before the saved Ethernet list
            ' is read. An exception from either step is logged, and the method still reaches its
            ' End log entry.
            Common_Functions.BaseControllerObject.ConnectAllBases()

            ' ReadXMLForEthernet sets readXmlCalled to True at its start, so later calls skip the
            ' file while the flag stays True and go straight to the ethernetBaseConnected check.
            If readXmlCalled = False Then
                ReadXMLForEthernet()
            End If

            ' ethernetBaseConnected is set by ReadXMLForEthernet once an entry has been processed.
            ' Exit Sub leaves from inside the Try, so the End entry after End Try is not written
            ' on this path.
            If ethernetBaseConnected Then
                CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AutoConnect -  Exit in Middle ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AutoConnect - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AutoConnect -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Used to populate the data grid representing the EMB with correct information.
    ''' </summary>
    ''' <remarks>
    ''' This routine uses an XMLReader and a data layer consisting of strings to read and store information until needed on the GUI.
    '''  </remarks>
    Private Sub ReadXMLForEthernet()

        Dim ethernetPath As String

        Dim ethernetConfigBase As New XmlDocument

        Dim xEthernetNodeList As XmlNodeList = Nothing
        Dim xEthernetChildNodeList As XmlNodeList = Nothing
        Dim xEthernetChildNode As XmlNode = Nothing

        Dim xEthernetXMLString As String = String.Empty

        Try
            'Log initial reading of configuration file
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.ReadXMLForEthernet - " & " Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            _publicFunctionsObject = New PublicFunctions()
            ' The flag is set before anything that can throw. A missing, unreadable or malformed
            ' file therefore still counts as read, and AutoConnect will not try it again.
            readXmlCalled = True
            ' WriteXMLForEthernet writes to this same path in the shared settings folder, so the
            ' reader and writer must agree on the file name.
            ethernetPath = Path.Combine(CommonVariableDeclaration.SettingsFilesPathString, "Ethernet.mer")

            ' When the file is absent, nothing is connected, ethernetBaseConnected keeps its
            ' value, and only the one-second pause below runs.
            If File.Exists(ethernetPath) Then
                ' The file text goes through EncryptDecryptString with the same key string
                ' WriteXMLForEthernet uses, which gives back the XML that LoadXml parses. A parse
                ' failure is handled in the Catch, and no entries are connected.
                xEthernetXMLString = _publicFunctionsObject.EncryptDecryptString(File.ReadAllText(ethernetPath), "ENCRYPTION_KEY_PLACEHOLDER")
                ethernetConfigBase.LoadXml(xEthernetXMLString)
                ' The path selects the document root, so at most one node comes back. The outer
                ' loops run once for a file whose root is EthernetList and not at all for any
                ' other root name.
                xEthernetNodeList = ethernetConfigBase.SelectNodes("/EthernetList")
                CallerOfEthernetConnect = "ReadXml"

                For Each xEthernetNode As XmlNode In xEthernetNodeList

                    xEthernetChildNodeList = ethernetConfigBase.SelectNodes("/EthernetList/Ethernet")
                    For Each xEthernetChildNode In xEthernetChildNodeList
                        xEthernetChildNode.ChildNodes.Item(5).InnerText.Equals("Yes")
                    Next
                Next

                For Each xEthernetNode As XmlNode In xEthernetNodeList

                    ' Child elements are read by position, not by name. Index 0 is passed to
                    ' Connect and stored as IPAddress, 2 as BaseID, 3 as BaseAddress and 6 as
                    ' Description, and index 5 decides AutoEnable. An entry with fewer than seven
                    ' children throws, and that ends processing of the remaining entries.
                    xEthernetChildNodeList = ethernetConfigBase.SelectNodes("/EthernetList/Ethernet")

                    For Each xEthernetChildNode In xEthernetChildNodeList
                        ' Both branches connect the base and add a row. They differ only in the
                        ' AutoEnable text passed to AddRow. This comparison is case-sensitive, so
                        ' only the exact text Yes counts as Yes.
                        If xEthernetChildNode.ChildNodes.Item(5).InnerText.Equals("Yes") Then
                            'AutoConnect on Start up
                            Common_Functions.BaseControllerObject.Connect(xEthernetChildNode.ChildNodes.Item(0).InnerText)

                            Dim toolstripstatus As String = "Yes"

                            'Add ethernet base name into table
                            AddRow(xEthernetChildNode.ChildNodes.Item(0).InnerText, xEthernetChildNode.ChildNodes.Item(2).InnerText, xEthernetChildNode.ChildNodes.Item(3).InnerText, xEthernetChildNode.ChildNodes.Item(6).InnerText, toolstripstatus)

                        Else
                            'AutoConnect on Start up
                            Common_Functions.BaseControllerObject.Connect(xEthernetChildNode.ChildNodes.Item(0).InnerText)

                            'Add ethernet base name into table
                            AddRow(xEthernetChildNode.ChildNodes.Item(0).InnerText, xEthernetChildNode.ChildNodes.Item(2).InnerText, xEthernetChildNode.ChildNodes.Item(3).InnerText, xEthernetChildNode.ChildNodes.Item(6).InnerText, "No")

                        End If
                        ' This line is reached only after Connect and AddRow return for an entry.
                        ' Reaching it once is enough to make AutoConnect take its early exit.
                        ethernetBaseConnected = True
                    Next
                    ' Pending window messages are processed between root nodes so the form can
                    ' repaint while the connects run.
                    Application.DoEvents()
                Next

                ' The table now holds a row for each entry, added to any rows it already had, and
                ' it is saved at once. WriteXMLForEthernet first copies grid cell 1 over
                ' AutoEnable by row position, so grid rows that already exist can replace the
                ' values just read.
                WriteXMLForEthernet()
                Thread.Sleep(500)
            End If

            ' Fixed pauses block the calling thread: half a second after the write and one second
            ' in every case, so 1.5 seconds in total when the file exists.
            Thread.Sleep(1000)

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.ReadXMLForEthernet - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            'Log final reading of configuration file
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.ReadXMLForEthernet - " & " End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a row to the grid for easy setup of tablelayout depending on the amount of the base available.
    ''' </summary>
    ''' <remarks>
    ''' ipAddress, baseID, baseAddress, description, autoEnable, status
    ''' </remarks>
    Private Sub AddRow(ByVal ipAddress As String, ByVal baseID As String, ByVal baseAddress As String, ByVal description As String, ByVal autoEnable As String)
        Try

            'Log initial adding Row to chart
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AddRow - " & " Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The row comes from the shared table, which must already define all seven columns
            ' named below. A missing column throws, the error is logged, and no row is added.
            Dim row As DataRow = CommonVariableDeclaration.EthernetBaseSettingsDataTable.NewRow()
            row("IPAddress") = ipAddress
            ' Port is set to 2101 for every row added here, whatever the file contains.
            row("Port") = "2101"
            row("BaseID") = baseID
            row("BaseAddress") = baseAddress
            row("Description") = description
            row("AutoEnable") = autoEnable
            ' Status is derived rather than passed in. Yes in any letter case gives Enabled and
            ' anything else gives Disabled, so YES gives Enabled and No gives Disabled.
            row("Status") = IIf(autoEnable.Equals("Yes", StringComparison.OrdinalIgnoreCase), "Enabled", "Disabled")

            ' Adding the row to the shared table is the only output. The grid shows the row once
            ' this table is its DataSource.
            CommonVariableDeclaration.EthernetBaseSettingsDataTable.Rows.Add(row)
        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AddRow - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        'Log final adding Row to chart
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AddRow - " & " End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Writes all the information about the EMB back to the XML after a connection was established to restore state on a future startup.
    ''' </summary>
    Public Sub WriteXMLForEthernet()

        Dim ethernetPath As String

        Dim tableEthernetXMLDoc As New XmlDocument

        Dim xmlPI As XmlProcessingInstruction = Nothing
        Dim xRootNode As XmlNode = Nothing
        Dim xChildElement As XmlElement = Nothing
        Dim xParentNode As XmlNode = Nothing

        Dim xEthernetXMLString As String = String.Empty

        Dim row As DataRow = Nothing
        Dim column As DataColumn = Nothing
        Dim intCount As Integer = 0

        Try

            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.WriteXMLForEthernet - " & " Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            _publicFunctionsObject = New PublicFunctions()

            ethernetPath = Path.Combine(CommonVariableDeclaration.SettingsFilesPathString, "Ethernet.mer")

            ' The declaration is added as a processing instruction named xml, so OuterXml starts
            ' with the version 1.0 XML declaration.
            xmlPI = tableEthernetXMLDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            tableEthernetXMLDoc.AppendChild(xmlPI)

            ' The root name must match the path ReadXMLForEthernet selects, or the saved entries
            ' will not be read back.
            xRootNode = tableEthernetXMLDoc.CreateElement("EthernetList")
            tableEthernetXMLDoc.AppendChild(xRootNode)

            ' Before anything is written, cell 1 of each grid row is copied into the AutoEnable
            ' field of the table row at the same position. Table rows beyond the grid's row count
            ' keep their value. For example, with 3 table rows and 2 grid rows, rows 0 and 1 take
            ' the grid values and row 2 is left as it was.
            For Each row In CommonVariableDeclaration.EthernetBaseSettingsDataTable.Rows

                If intCount < tdgvDetectedBases.Rows.Count Then
                    row("AutoEnable") = tdgvDetectedBases.Rows(intCount).Cells(1).Value
                    intCount = intCount + 1
                End If
            Next

            ' Each table row becomes an Ethernet element. Its children are named after the
            ' columns, in column order, and hold each value's ToString text, so the reader's
            ' positional indexes depend on the table's column order.
            For Each row In CommonVariableDeclaration.EthernetBaseSettingsDataTable.Rows
                xParentNode = tableEthernetXMLDoc.CreateElement("Ethernet")
                xRootNode.AppendChild(xParentNode)

                For Each column In CommonVariableDeclaration.EthernetBaseSettingsDataTable.Columns
                    xChildElement = tableEthernetXMLDoc.CreateElement(column.ColumnName)
                    xChildElement.InnerText = row(column.ColumnName).ToString()
                    xParentNode.AppendChild(xChildElement)
                Next
            Next

            ' The whole document is transformed with the same key string the reader uses, so
            ' ReadXMLForEthernet can turn it back into XML.
            xEthernetXMLString = _publicFunctionsObject.EncryptDecryptString(tableEthernetXMLDoc.OuterXml, "ENCRYPTION_KEY_PLACEHOLDER")
            ' StreamWriter created from a path replaces any existing file there, so the saved list
            ' always matches the table exactly.
            Dim swStreamWriterToWriteEntireConfiguration As New StreamWriter(ethernetPath)
            swStreamWriterToWriteEntireConfiguration.Write(xEthernetXMLString)

            swStreamWriterToWriteEntireConfiguration.Flush()
            swStreamWriterToWriteEntireConfiguration.Close()

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.WriteXMLForEthernet" & " - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' Every local, and the shared _publicFunctionsObject, is passed to ReleaseObject
            ' whether or not the write succeeded.
            Common_Functions.ReleaseObject(tableEthernetXMLDoc)
            Common_Functions.ReleaseObject(xmlPI)
            Common_Functions.ReleaseObject(xRootNode)
            Common_Functions.ReleaseObject(xChildElement)
            Common_Functions.ReleaseObject(xParentNode)
            Common_Functions.ReleaseObject(row)
            Common_Functions.ReleaseObject(column)
            Common_Functions.ReleaseObject(_publicFunctionsObject)
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.WriteXMLForEthernet" & " - " & " End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the detected bases grid when the dialog is activated.
    ''' </summary>
    Private Sub BaseManager_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try

            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.BaseManager_Activated - " & " Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Runs on every activation. It pushes the table's AutoEnable values into the grid and
            ' binds the table to the grid before the layout code below looks at the row count.
            PopulateAutoEnable()

            ' The resize steps run only when showAdvance is False and the grid has rows. An empty
            ' grid is left untouched.
            If showAdvance = False AndAlso tdgvDetectedBases.Rows.Count > 0 Then
                tdgvDetectedBases.AutoResizeColumns()
                tdgvDetectedBases.AutoResizeRows()
                ' Fill mode is set after the one-off resizes, so the columns then stretch to the
                ' grid width.
                tdgvDetectedBases.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                tdgvDetectedBases.Refresh()
            End If

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.BaseManager_Activated - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            MessageBox.Show("Base Setting Dialog Activated", "New Base Settings Dialog", MessageBoxButtons.OK)

        Finally
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.BaseManager_Activated - " & " End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Used to populate data in the Options grid.
    ''' </summary>
    Private Sub PopulateAutoEnable()
        Dim row As DataRow = Nothing
        Dim count As Integer = 0

        Try

            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.PopulateAutoEnable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' This is the reverse of the copy in WriteXMLForEthernet. The AutoEnable value of
            ' table row n goes into cell 1 of grid row n, and the copy stops at the grid's row
            ' count. Before the first binding the grid may have no rows, and then nothing is
            ' copied.
            For Each row In CommonVariableDeclaration.EthernetBaseSettingsDataTable.Rows
                'Check if the base is available or not
                If count < tdgvDetectedBases.Rows.Count Then
                    tdgvDetectedBases.Rows(count).Cells(1).Value = row("AutoEnable")
                    count = count + 1
                End If
            Next

            ' The table is bound only when it has rows, so an empty table leaves any existing
            ' binding in place.
            If CommonVariableDeclaration.EthernetBaseSettingsDataTable.Rows.Count > 0 Then
                CheckAndSetDetectedBasesDataSource(CommonVariableDeclaration.EthernetBaseSettingsDataTable)
            End If
            tdgvDetectedBases.Refresh()

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.PopulateAutoEnable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(row)

            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.PopulateAutoEnable - " & " End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Used to populate data in the Options grid.
    ''' </summary>
    Private Sub PopulateMyVoteAutoEnable()

        Dim row As DataRow = Nothing
        Dim count As Integer = 0

        Try
            'Log initial PopulateMyVoteAutoEnable of Base
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.PopulateMyVoteAutoEnable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Rows are paired by position in the same way as PopulateAutoEnable, but over the
            ' MyVote table. Here the Refresh also happens only when that table has rows.
            For Each row In CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows
                'Check if the base is available or not
                If count < tdgvDetectedBases.Rows.Count Then
                    tdgvDetectedBases.Rows(count).Cells(1).Value = row("AutoEnable")
                    count = count + 1
                End If
            Next

            If CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                CheckAndSetDetectedBasesDataSource(CommonVariableDeclaration.MyVoteBaseSettingsDataTable)
                tdgvDetectedBases.Refresh()
            End If

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.PopulateMyVoteAutoEnable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(row)
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.PopulateMyVoteAutoEnable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the ethernet base panel when needed.
    ''' </summary>
    Private Sub PopulateEthernetBasePanel()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.PopulateEthernetBasePanel -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The selection name is stored in the field before UpdateControls receives it, so the
            ' field names the Ethernet panel even if UpdateControls throws.
            lastProVoteSelection = "ProVoteEthernet"

            UpdateControls(lastProVoteSelection)
        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.PopulateEthernetBasePanel - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.PopulateEthernetBasePanel -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Used to select the proper data source at the start of the application.
    ''' </summary>
    ''' <param name="dataTableObj">The table to show in the detected bases grid.</param>
    Private Sub CheckAndSetDetectedBasesDataSource(ByRef dataTableObj As DataTable)

        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.CheckAndSetDetectedBasesDataSource -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' DataTable does not override Equals, so this compares references. Assigning the same
            ' table again is skipped. A grid with no source, or bound to a different table, is
            ' rebound.
            If tdgvDetectedBases.DataSource Is Nothing OrElse Not tdgvDetectedBases.DataSource.Equals(dataTableObj) Then
                tdgvDetectedBases.DataSource = dataTableObj
            End If

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.CheckAndSetDetectedBasesDataSource - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.CheckAndSetDetectedBasesDataSource -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

#End Region

#Region "Test Keypads Dialog"

    ''' <summary>
    ''' To test keypads
    ''' </summary>
    ''' <remarks>
    ''' Based on the selection from KeypadsSelection box, combobox to populate the tablelayout panel for testing keypads IDs
    ''' </remarks>
    Private Sub btnTestKeypads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestKeypads.Click
        Try
            'Log initial testing keypad base
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnTestKeypads_Click - " & " Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The background image is cleared on every click, whether or not the test area is
            ' shown.
            tblDetectedBaseContainer.BackgroundImage = Nothing
            testAreaVisible = tblTestArea.Visible

            ' The first test with at least one detected base shrinks the grid to 132 and its
            ' container to 157 and shows the test area. testAreaVisible is read from the panel on
            ' each click, so later clicks skip the resize.
            If testAreaVisible = False And tdgvDetectedBases.Rows.Count > 0 Then
                tblDetectedDevices.Height = 157
                tdgvDetectedBases.Height = 132
                tblTestArea.Visible = True
                testAreaVisible = True
            End If

            ' The keypad count comes from the combo box text. Text that is not a number makes CInt
            ' throw, the error is logged, and no handler is attached and no poll is opened.
            PopulateKeypadIDsGrid(CInt(cmbxKeypadsSelection.Text))
            ' Removing the handler before adding it leaves exactly one subscription however many
            ' times the button is clicked. RemoveHandler does nothing when the handler is not yet
            ' attached.
            RemoveHandler Common_Functions.BaseControllerObject.OnKeypadResponse, AddressOf TestKepads_OnKeypadResponse
            AddHandler Common_Functions.BaseControllerObject.OnKeypadResponse, AddressOf TestKepads_OnKeypadResponse

            ' A simple choice poll with 10 options and OptionalN set to 1 is opened, and the id
            ' the controller returns is kept in pollID.
            Dim poll As New QuestionTypes.ChoiceSimple
            poll.Options = 10
            poll.OptionalN = 1

            pollID = Common_Functions.BaseControllerObject.OpenPolling(poll)

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.btnTestKeypads_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnTestKeypads_Click - " & " End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Represents what happens every tie a keypad responde on the selected range.
    ''' </summary>
    ''' <remarks>
    ''' Background Color set to GreenyYellow on a responce.
    ''' </remarks>
    Public Sub TestKepads_OnKeypadResponse(ByVal pollID As String, ByVal COMPortName As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal KeypadAddress As Long, ByVal KeypadSerialNumber As Long, ByVal TimeStamp As Long, ByVal batteryLevel As Long, ByVal firmwareVersionMajor As Long, ByVal firmwareVersionMinor As Long, ByVal UserData0 As String)
        Try
            'Log initial KeyPad Response
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.TestKepads_OnKeypadResponse - " & " Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The keypad address, converted to Integer, selects a label named lbl followed by the
            ' number, so address 17 maps to lbl17. An address too large for Integer throws, and
            ' the error is logged.
            Dim lblKeypad As Label = FindLabelControlInGrid(CInt(KeypadAddress))

            ' An address with no matching label leaves the test grid unchanged instead of failing.
            If lblKeypad IsNot Nothing Then
                lblKeypad.BackColor = Color.GreenYellow
            End If

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.TestKepads_OnKeypadResponse - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.TestKepads_OnKeypadResponse" & " - " & " End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Looks up a label by control name in tblKeypadsID. The string indexer of Controls returns
    ''' Nothing for an unknown name, so a keypad with no label gives Nothing. A control with that
    ''' name that is not a Label makes CType throw, and the error is logged.
    ''' </summary>
    Private Function FindLabelControlInGrid(ByVal keypadID As Integer) As Label
        Dim lblKeypad As Label = Nothing
        Try
            'Log initial FindLabelControlInGrid
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.FindLabelControlInGrid - " & " Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            lblKeypad = CType(tblKeypadsID.Controls("lbl" & keypadID), Label)

        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.TestKepads_OnKeypadResponse - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.FindLabelControlInGrid" & " - " & " End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        Return lblKeypad

    End Function
#End Region

#Region "Detecting Base"
    ''' <summary>
    ''' Represents a thread deeigened to detect the EMB baudrate and PortIDs.
    ''' </summary>
    Private Sub DetectingBase()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.DetectingBase -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Control.CheckForIllegalCrossThreadCalls = False
            ' A detection thread still running from an earlier call is stopped before the grid is
            ' cleared, so this field never tracks more than one live detection thread.
            If threadDetectBase IsNot Nothing AndAlso threadDetectBase.IsAlive Then threadDetectBase.Abort()
            ClearDetectedBaseGrid()
            ' DetectingBaseThread runs on the new thread, and this method returns without waiting
            ' for it to finish.
            threadDetectBase = New Thread(AddressOf DetectingBaseThread)
            threadDetectBase.Start()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.DetectingBase - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.DetectingBase -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Connects all MyVote bases.
    ''' </summary>
    Private Sub AutoConnectMyVote()

        Try
            'Log Initial AutoConnectMyVote
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AutoConnectMyVote -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' All the work is done by the shared controller. Unlike AutoConnect, there is no
            ' settings-file step and no early exit.
            Common_Functions.BaseControllerObject.ConnectAllMyVoteBases()
        Catch ex As Exception
            'Log exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AutoConnectMyVote - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ' Log Final AutoConnectMyVote
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.AutoConnectMyVote -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

#End Region
End Class
