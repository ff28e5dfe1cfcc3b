' Keeps track of detected voting bases for the BaseManager form, holding each kind (Ethernet,
' serial COM, MyVote, Enjoy) in its own DataTable and binding one of them to the tdgvDetectedBases
' grid. Helpers here answer whether a kind has any rows, find or remove an entry by that kind's
' key column, and read a stored Ethernet description from the encrypted Ethernet.mer settings
' file. RefreshBaseSettings disconnects every serial base through BaseControllerObject before
' asking it to reconnect all ProVote bases. Panel switching goes through UpdateControls, which
' shares the selectedBaseType, showAdvance and lastProVoteSelection fields with the rest of the
' form. Every method writes Start and End log entries and logs exceptions instead of rethrowing
' them, so callers get the default result on failure.
Imports System.IO
Imports System.Xml
Imports DraneTo.APIWrapper
Imports DraneTo.EnumsSimple
Imports System.Security.Cryptography
Imports Microsoft.Office.Interop
Imports System.Management
Imports System.ComponentModel

Partial Public Class BaseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks if the Ethernet base being connected has already been connected.
    ''' </summary>
    '''<param name="IPAddresstoConnect">IP Address of Base to be connected.</param>
    '''<returns>(Boolean) Indicating whether Ethernet Base is already connected.</returns>
    Private Function CheckForAlreadyConnectedEthernet(ByVal IPAddresstoConnect As String) As Boolean
        ' Stays False unless a matching row is found, so any exception during the scan also yields
        ' False.
        Dim isEthernetConnected As Boolean = False
        Dim EthernetDataRow As DataGridViewRow = Nothing

        Try
            Log.WriteMessage(" BaseManager.CheckForAlreadyConnectedEthernet -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Scans the rows currently shown in the grid, which may come from whichever settings
            ' table IntialiseDataGrids bound; the first exact, case-sensitive match on the
            ' IPAddress cell ends the loop.
            For Each EthernetDataRow In tdgvDetectedBases.Rows
                If tdgvDetectedBases.Rows.Count <> 0 Then
                    ' If the bound table has no IPAddress column, or a cell value is Nothing, this
                    ' throws; the Catch logs it and the method returns False.
                    If EthernetDataRow.Cells("IPAddress").Value.ToString = IPAddresstoConnect Then
                        isEthernetConnected = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.CheckForAlreadyConnectedEthernet - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Log.WriteMessage(" BaseManager.CheckForAlreadyConnectedEthernet -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ReleaseObject(EthernetDataRow)
        End Try
        Return isEthernetConnected
    End Function

    ''' <summary>
    ''' Populates the Base Description with the Description set by the user in Ethernet form
    ''' </summary>
    Private Function PopulateDescription(ByVal ConnectedIPAddress As String) As String
        Dim EthernetFilePath As String = String.Empty
        Dim EthernetXMLDocument As XmlDocument = Nothing
        Dim ProjectNodes As XmlNodeList = Nothing
        Dim Project As XmlNode = Nothing
        Dim XMLNodesList As XmlNodeList = Nothing
        Dim objectNode As XmlNode = Nothing
        Dim Description As String = String.Empty
        Dim EthernetFileData As String = String.Empty
        Try
            Log.WriteMessage(" BaseManager.PopulateDescription -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' A new PublicFunctions instance replaces the shared field on every call before it is
            ' used for decryption.
            _publicFunctionsObject = New PublicFunctions()

            'Load the existing XML if it already exists
            EthernetFilePath = Path.Combine(SettingsFilesPathString, "Ethernet.mer")
            ' With no settings file the result is an empty string; the Finally block still runs
            ' and logs End.
            If Not File.Exists(EthernetFilePath) Then
                Return Description
            End If

            EthernetXMLDocument = New XmlDocument
            ' The file holds encrypted text, which is passed through EncryptDecryptString before
            ' parsing; if the result is not well-formed XML, LoadXml throws and an empty
            ' description is returned.
            EthernetFileData = _publicFunctionsObject.EncryptDecryptString(File.ReadAllText(EthernetFilePath), "ENCRYPTION_KEY_PLACEHOLDER")
            EthernetXMLDocument.LoadXml(EthernetFileData)

            ' A document has a single root, so this outer loop runs once when the root is
            ' EthernetList and not at all otherwise, which leaves the description empty.
            ProjectNodes = EthernetXMLDocument.SelectNodes("/EthernetList")
            For Each Project In ProjectNodes
                XMLNodesList = EthernetXMLDocument.SelectNodes("/EthernetList/" & "Ethernet")
                For Each objectNode In XMLNodesList
                    ' Fields are read by position: the first child element is compared with the IP
                    ' address and the seventh (index 6) holds the description. If several entries
                    ' share an IP, the first one wins. An entry with fewer than seven children
                    ' that matches throws, and the empty default is returned.
                    If objectNode.ChildNodes.Item(0).InnerText.Equals(ConnectedIPAddress) Then
                        Description = objectNode.ChildNodes.Item(6).InnerText
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.PopulateDescription - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Returning inside the Catch still runs the Finally block before the caller receives
            ' the value.
            Return Description
        Finally
            ReleaseObject(EthernetXMLDocument)
            ReleaseObject(ProjectNodes)
            ReleaseObject(Project)
            ReleaseObject(XMLNodesList)
            ReleaseObject(objectNode)
            Log.WriteMessage(" BaseManager.PopulateDescription -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Return Description
    End Function

    ''' <summary>
    ''' Removes a Base entry from the respective datatable
    ''' </summary>
    Private Sub RemoveBaseFromDataTable(ByVal portAddress As String)
        Dim RowDeleting As DataRow
        Try
            Log.WriteMessage(" BaseManager.RemoveBaseFromDataTable -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Each base type is keyed on a different column: IPAddress for Ethernet, BaseName for
            ' serial and BaseID for MyVote. Any other type from GetBaseType leaves every table
            ' unchanged.
            If BaseControllerObject.GetBaseType(portAddress) = BaseType.ProVoteEthernet Then
                If EthernetBaseSettingsDataTable.Rows.Count > 0 Then
                    ' Select builds a filter from the address and takes the first match. With no
                    ' match, indexing the empty array throws, the Catch logs it, nothing is
                    ' removed and BaseDetected is not called.
                    RowDeleting = EthernetBaseSettingsDataTable.Select("IPAddress ='" & portAddress & "'")(0)
                    If RowDeleting IsNot Nothing Then
                        EthernetBaseSettingsDataTable.Rows.Remove(RowDeleting)
                        ' BaseDetected runs only after a row has actually been removed from a
                        ' table.
                        BaseDetected()
                    End If
                End If
            ElseIf BaseControllerObject.GetBaseType(portAddress) = BaseType.ProVoteSerial Then
                If COMBaseSettingsDataTable.Rows.Count > 0 Then
                    RowDeleting = COMBaseSettingsDataTable.Select("BaseName ='" & portAddress & "'")(0)
                    If RowDeleting IsNot Nothing Then
                        COMBaseSettingsDataTable.Rows.Remove(RowDeleting)
                        BaseDetected()
                    End If
                End If
            ElseIf BaseControllerObject.GetBaseType(portAddress) = BaseType.MyVote Then
                If MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                    RowDeleting = MyVoteBaseSettingsDataTable.Select("BaseID ='" & portAddress & "'")(0)
                    If RowDeleting IsNot Nothing Then
                        MyVoteBaseSettingsDataTable.Rows.Remove(RowDeleting)
                        BaseDetected()
                    End If
                End If

            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.RemoveBaseFromDataTable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.RemoveBaseFromDataTable -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Determines the range of Polling groups. 1 Polling group is 100 Polling Steps, hence the range of polling groups covers
    ''' all the polling steps in them.
    ''' For example, Polling Group 1 offers the range of all polling steps from '1 to 100'.
    ''' </summary>
    ''' <param name="IndexInteger">Index of the Polling Group being checked, since it's a property</param>
    Private Shared Function PollingGroupRange(ByVal IndexInteger As Integer, ByVal BitValue As String) As String
        Dim rangeValue As String = String.Empty
        Try
            Log.WriteMessage(" BaseManager.PollingGroupRange -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The flag arrives as a string, and only the exact text "True" produces a range;
            ' "true", "False" or any other text gives an empty string, while Nothing throws and is
            ' logged, also giving an empty string.
            If BitValue.Equals("True") Then
                If IndexInteger = 0 Then
                    rangeValue = String.Format("{0}-{1}, ", "1", (IndexInteger + 1) * 100)
                Else
                    ' The group index is zero-based and covers 100 steps. For example, index 2
                    ' gives (2*100)+1 = 201 and (2+1)*100 = 300, so the result is "201-300, ", and
                    ' index 0 gives "1-100, ". The trailing comma and space let consecutive
                    ' results be concatenated into one list.
                    rangeValue = String.Format("{0}-{1}, ", (IndexInteger * 100) + 1, (IndexInteger + 1) * 100)
                End If
            Else
                rangeValue = ""
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.PollingGroupRange - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.PollingGroupRange -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return rangeValue
    End Function

    ''' <summary>
    ''' Updates the Controls when a Different TabPage is selected.
    ''' </summary>
    Private Sub UpdateControls(ByVal name As String)
        Try
            Log.WriteMessage(" BaseManager.UpdateControls -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Cleared on every call, so only the "Advance" case leaves the advanced view flag set;
            ' a name matching no case does nothing beyond this reset.
            showAdvance = False

            Select Case name
                Case "MyVoteUsb"
                    selectedBaseType = BaseType.MyVote
                    Call MyVoteIconSelected()
                Case "EnjoyUsb"
                    selectedBaseType = BaseType.Enjoy
                    Call EnjoyIconSelected()
                Case "ProVoteUsb"
                    selectedBaseType = BaseType.ProVoteSerial
                    ProVoteIconSelected()
                Case "ProVoteEthernet"
                    selectedBaseType = BaseType.ProVoteEthernet
                    ProVoteIconSelected()
                ' Advance keeps the current selectedBaseType and re-shows its panel with
                ' showAdvance set. MyVote gets the MyVote panel, and every other type, including
                ' Enjoy, gets the ProVote panel.
                Case "Advance"
                    showAdvance = True
                    If selectedBaseType = BaseType.MyVote Then
                        MyVoteIconSelected()
                    Else
                        ProVoteIconSelected()
                    End If
            End Select
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.UpdateControls - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.UpdateControls -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Checks the Ethernet Base Settings Data table if it contains any rows and returns a confirmation.
    ''' </summary>
    Public Function CheckIfEthernetConnected() As Boolean
        Dim isEthernetConnected As Boolean = False
        Try
            Log.WriteMessage(" BaseManager.CheckIfEthernetConnected -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' AndAlso short-circuits, so a table that has not been created yet reports False
            ' instead of throwing; the MyVote, Enjoy and COM checks below follow the same rule.
            If EthernetBaseSettingsDataTable IsNot Nothing AndAlso EthernetBaseSettingsDataTable.Rows.Count > 0 Then
                isEthernetConnected = True
            End If

        Catch ex As Exception
            Log.WriteMessage("BaseManager.CheckIfEthernetConnected - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.CheckIfEthernetConnected -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return isEthernetConnected
    End Function

    ''' <summary>
    ''' Checks the MyVote Base Settings Data table if it contains any rows and returns a confirmation.
    ''' </summary>
    Private Function CheckIfMyVoteBaseConnected() As Boolean
        Dim IsMyVoteBaseConnected As Boolean = False
        Try
            Log.WriteMessage(" BaseManager.CheckIfMyVoteBaseConnected -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If MyVoteBaseSettingsDataTable IsNot Nothing AndAlso MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                IsMyVoteBaseConnected = True
            End If

        Catch ex As Exception
            Log.WriteMessage("BaseManager.CheckIfMyVoteBaseConnected - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.CheckIfMyVoteBaseConnected -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return IsMyVoteBaseConnected
    End Function

    ''' <summary>
    ''' Checks the Enjoy Base Settings Data table if it contains any rows and returns a confirmation.
    ''' </summary>
    Private Function CheckIfEnjoyBaseConntected() As Boolean
        Dim IsEnjoyBaseConnected As Boolean = False
        Try
            Log.WriteMessage(" BaseManager.CheckIfEnjoyBaseConntected -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If EnjoyBaseSettingsDataTable IsNot Nothing AndAlso EnjoyBaseSettingsDataTable.Rows.Count > 0 Then
                IsEnjoyBaseConnected = True
            End If

        Catch ex As Exception
            Log.WriteMessage("BaseManager.CheckIfEnjoyBaseConntected - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.CheckIfEnjoyBaseConntected -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return IsEnjoyBaseConnected
    End Function

    ''' <summary>
    ''' Checks the COM Base Settings Data table if it contains any rows and returns a confirmation.
    ''' </summary>
    Private Function CheckIfCOMPortConnected() As Boolean
        Dim isCOMConnected As Boolean = False
        Try
            Log.WriteMessage(" BaseManager.CheckIfCOMPortConnected -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If COMBaseSettingsDataTable IsNot Nothing AndAlso COMBaseSettingsDataTable.Rows.Count > 0 Then
                isCOMConnected = True
            End If

        Catch ex As Exception
            Log.WriteMessage("BaseManager.CheckIfCOMPortConnected - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.CheckIfCOMPortConnected -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return isCOMConnected
    End Function

    ''' <summary>
    ''' Populates the MyVote Base Panel on Basemanager
    ''' </summary>
    Private Sub PopulateMyVotePanel()
        Try
            Log.WriteMessage(" BaseManager.PopulateMyVotePanel -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Panel population for MyVote is handled entirely by UpdateControls, which sets
            ' selectedBaseType before showing the panel.
            Call UpdateControls("MyVoteUsb")

        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.PopulateEthernetBasePanel - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        Log.WriteMessage(" BaseManager.PopulateMyVotePanel -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Populates the Enjoy Base Panel on Basemanager
    ''' </summary>
    Private Sub PopulateEnjoyPanel()
        Try
            Log.WriteMessage(" BaseManager.PopulateEnjoyPanel -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Like the MyVote panel, the Enjoy panel is shown only through UpdateControls, which
            ' records BaseType.Enjoy first.
            Call UpdateControls("EnjoyUsb")

        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.PopulateEthernetBasePanel - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        Log.WriteMessage(" BaseManager.PopulateEnjoyPanel -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Populates the SerialBase Panel on Basemanager
    ''' </summary>
    Private Sub PopulateSerialBasePanel()
        Try
            Log.WriteMessage(" BaseManager.PopulateSerialBasePanel -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The choice is stored in the shared lastProVoteSelection field, and that same value
            ' is then passed to UpdateControls, which maps it to BaseType.ProVoteSerial.
            lastProVoteSelection = "ProVoteUsb"

            Call UpdateControls(lastProVoteSelection)

        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.PopulateSerialBasePanel - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.PopulateSerialBasePanel -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Disconnects and removes all the COM bases from the COM Base Settings DataTable
    ''' and connects all the ProVote bases again.
    ''' </summary>
    Private Sub RefreshBaseSettings()
        ' The wait cursor is set before the Try, and the Finally block restores the default cursor
        ' even when an exception is logged.
        Me.Cursor = Cursors.WaitCursor
        Dim portAddress As String = String.Empty
        Dim index As Integer = 0
        Dim BaseRow As DataRow = Nothing

        Try
            Log.WriteMessage(" BaseManager.RefreshBaseSettings -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Rows are walked from the last index down, so removing the current row never shifts
            ' rows still to be visited. With three rows, the loop visits indices 2, 1 and 0.
            index = COMBaseSettingsDataTable.Rows.Count - 1

            While index >= 0
                BaseRow = COMBaseSettingsDataTable.Rows(index)
                ' The base name is read from the row and the base is disconnected before the row
                ' is removed from the table.
                BaseControllerObject.DisconnectBase(BaseRow("BaseName").ToString())
                ' Removal is serialised with any other code that locks on the same DataTable
                ' instance.
                SyncLock COMBaseSettingsDataTable
                    COMBaseSettingsDataTable.Rows.Remove(BaseRow)
                End SyncLock
                BaseRow = Nothing
                index = index - 1
            End While
            ' Changes are committed only after the loop has emptied the table, and the reconnect
            ' follows. An exception partway through leaves the remaining rows in place and skips
            ' ConnectAllProVoteBases.
            COMBaseSettingsDataTable.AcceptChanges()
            BaseControllerObject.ConnectAllProVoteBases()
        Catch ex As Exception
            Log.WriteMessage("BaseManager.RefreshBaseSettings - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Me.Cursor = Cursors.Default
            Log.WriteMessage(" BaseManager.RefreshBaseSettings -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the four settings tables and binds the grid to the first one that has rows, checking
    ''' in this order: COM, Ethernet, MyVote, Enjoy. If all of them are empty, the grid's existing
    ''' DataSource is left unchanged.
    ''' </summary>
    Public Sub IntialiseDataGrids()
        Try
            Log.WriteMessage(" BaseManager.IntialiseDataGrids -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            tdgvDetectedBases.AutoResizeColumns()
            tdgvDetectedBases.RowHeadersVisible = False
            CreateCOMBaseSettingsDataTable()
            CreateEthernetBaseSettingsDataTable()
            CreateMyVoteBaseSettingsDataTable()
            CreateEnjoyBaseSettingsDataTable()
            If COMBaseSettingsDataTable IsNot Nothing AndAlso COMBaseSettingsDataTable.Rows.Count > 0 Then
                tdgvDetectedBases.DataSource = COMBaseSettingsDataTable
            ElseIf EthernetBaseSettingsDataTable IsNot Nothing AndAlso EthernetBaseSettingsDataTable.Rows.Count > 0 Then
                tdgvDetectedBases.DataSource = EthernetBaseSettingsDataTable
            ElseIf MyVoteBaseSettingsDataTable IsNot Nothing AndAlso MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                tdgvDetectedBases.DataSource = MyVoteBaseSettingsDataTable
            ElseIf EnjoyBaseSettingsDataTable IsNot Nothing AndAlso EnjoyBaseSettingsDataTable.Rows.Count > 0 Then
                tdgvDetectedBases.DataSource = EnjoyBaseSettingsDataTable

            End If
            ' Column widths are recalculated after binding, because the chosen table decides which
            ' columns the grid shows.
            tdgvDetectedBases.AutoResizeColumns()
        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.IntialiseDataGrids - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.IntialiseDataGrids -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Adds the required columns in the created MyVote Detected Bases datatable
    ''' </summary>
    Private Sub CreateMyVoteBaseSettingsDataTable()
        Dim columnBaseID As New DataColumn
        Dim columnBaseSerial As New DataColumn
        Dim columnPollingGroup As New DataColumn
        Dim columnState As New DataColumn
        Dim LanguageColumn As New DataColumn
        Dim TimeZoneColumn As New DataColumn
        Dim IpAddress As New DataColumn

        Try
            Log.WriteMessage(" BaseManager.CreateMyVoteBaseSettingsDataTable -  Start ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The table is built only when it does not exist yet, so repeated calls keep its
            ' existing rows and columns.
            If MyVoteBaseSettingsDataTable Is Nothing Then
                MyVoteBaseSettingsDataTable = New DataTable()

                MyVoteBaseSettingsDataTable.TableName = "MyVoteBaseSettingsDataTable"
                ' The table has five columns, in the order BaseID, BaseAddress, BaseSerial,
                ' PollingGroup, Status, and each holds String values because no DataType is set.
                ' RemoveBaseFromDataTable looks up MyVote rows by the BaseID column.
                columnBaseID.ColumnName = "BaseID"
                IpAddress.ColumnName = "BaseAddress"
                columnBaseSerial.ColumnName = "BaseSerial"
                columnPollingGroup.ColumnName = "PollingGroup"
                columnState.ColumnName = "Status"

                MyVoteBaseSettingsDataTable.Columns.Add(columnBaseID)
                MyVoteBaseSettingsDataTable.Columns.Add(IpAddress)
                MyVoteBaseSettingsDataTable.Columns.Add(columnBaseSerial)
                MyVoteBaseSettingsDataTable.Columns.Add(columnPollingGroup)
                MyVoteBaseSettingsDataTable.Columns.Add(columnState)
            End If
            ' Runs on every call, whether or not the table was just created.
            tdgvDetectedBases.AutoResizeColumns()
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.CreateMyVoteBaseSettingsDataTable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' On failure the user sees a dialog in addition to the log entry, and
            ' MyVoteBaseSettingsDataTable may be left missing or only partly built.
            MessageBox.Show("Create MyVote DataTable", "New Base Settings Dialog", MessageBoxButtons.OK)

        Finally
            columnBaseID = Nothing
            columnState = Nothing
            Log.WriteMessage(" BaseManager.CreateMyVoteBaseSettingsDataTable -  End ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

End Class
