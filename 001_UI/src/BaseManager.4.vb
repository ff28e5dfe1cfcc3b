' Tracks which response-system bases are attached, with one DataTable per base kind (COM "Base",
' MyVote and Enjoy), and keeps the detected-bases grid and the three toolbar icons in step with
' those tables. Port_OnBaseProperties is the entry point when a port reports a base. It asks the
' controller for the base type and hands off to the matching per-type handler, which adds a row
' for a base not yet listed, rebinds the grid and calls BaseDetected when the first row appears.
' OnBaseDisconnectHandler does the reverse: GetBaseTypeToDisconnect finds which table holds the
' base, and the row is removed from it. Both paths end by calling UpdateBaseIcons and raising
' UpdateButtonStatus, so icons and buttons follow the table contents. Most methods log a start and
' end message and write any exception to the log instead of passing it on.
Imports DraneTo
Imports System.Threading
Imports UI.PowerPointTaskPane
Imports UI.CommonVariableDeclaration
Imports UI.Common_Functions
Imports UI.FormShadowClass
Imports UI.clsAssemblyData
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Partial Public Class BaseManager
    Inherits System.Windows.Forms.Form

#Region "MyVote Button Click"
    ''' <summary>
    ''' Maps an exact keypad count to a grid cell font size, and larger counts get smaller fonts: 64
    ''' or 128 give 8.25, 256 gives 5 and 512 gives 1.21. Only the listed multiples of 64 match. Any
    ''' other count, for example 300 or 0, falls to Case Else and returns 1.25, the same value the
    ''' variable starts with.
    ''' </summary>
    Private Function GetKeypadsCellFontSize(ByVal keypadsCount As Integer) As Single
        Dim cellFontSize As Single = 1.25
        Try
            Log.WriteMessage(" BaseManager.GetKeypadsCellFontSize -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Select Case keypadsCount
                Case 64
                    cellFontSize = 8.25
                Case 128
                    cellFontSize = 8.25
                Case 192
                    cellFontSize = 8
                Case 256
                    cellFontSize = 5
                Case 320
                    cellFontSize = 3.5
                Case 384
                    cellFontSize = 2.55
                Case 448
                    cellFontSize = 1.8
                Case 512
                    cellFontSize = 1.21
                Case Else
                    cellFontSize = 1.25
            End Select
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.GetKeypadsCellFontSize - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.GetKeypadsCellFontSize -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return cellFontSize
    End Function


    ''' <summary>
    ''' Rebuilds the keypad ID grid whenever the user picks another count. It relies on the combo
    ''' box text being a whole number, because CInt converts it and this handler has no Try of its
    ''' own.
    ''' </summary>
    Private Sub cbKeypadsSelection_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbxKeypadsSelection.SelectedValueChanged
        Log.WriteMessage(" BaseManager.cbKeypadsSelection_SelectedValueChanged -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        PopulateKeypadIDsGrid(CInt(cmbxKeypadsSelection.Text))
        Log.WriteMessage(" BaseManager.cbKeypadsSelection_SelectedValueChanged -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#End Region
    ''' <summary>
    ''' Receives the properties a port reports for a base and routes them by base type. Only the COM
    ''' "Base" handler uses the firmware fields and PollingMode. The MyVote and Enjoy handlers get
    ''' just the port, ID, address, serial and polling groups. A type that matches none of the three
    ''' adds no row, but the icons and button status are still refreshed.
    ''' </summary>
    Public Sub Port_OnBaseProperties(ByVal portAddress As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal baseFirmwareMajor As Long, ByVal baseFirmwareMinor As Long, ByVal baseSerialNumber As String, ByVal PollingMode As Long, ByRef pollingGroups As PollingGroupsSimple)
        Dim baseModel As String = String.Empty
        Dim firmwareVersion As String = String.Empty
        Dim detectBasesCollection As List(Of BaseSimple)
        Dim baseType As EnumsSimple.BaseType
        Dim assemblyVersion As String = String.Empty

        ' This call sits before the Try, so an exception raised by GetBases goes to the caller
        ' instead of into this method's log.
        detectBasesCollection = BaseControllerObject.GetBases(False)

        Try
            Log.WriteMessage(" BaseManager.Port_OnBaseProperties -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Turns off the WinForms cross-thread check for every control. This lets the grid and
            ' icon updates further down touch controls directly even when this callback runs on a
            ' thread other than the UI thread.
            Control.CheckForIllegalCrossThreadCalls = False

            baseType = BaseControllerObject.GetBaseType(portAddress)
            If Me.Visible AndAlso PollingMode <> 0 Then
            End If
            ' Stores the detected type in the form-level field before dispatching, so other code
            ' can read the kind of the last reported base.
            showBaseType = baseType
            If baseType = EnumsSimple.BaseType.Base Then
                SerialPortAdapter_OnBaseProperties_Base(portAddress, BaseID, BaseAddress, baseFirmwareMajor, baseFirmwareMinor, baseSerialNumber, PollingMode, pollingGroups)
            ElseIf baseType = EnumsSimple.BaseType.MyVote Then
                If detectBasesCollection.Count > 0 Then
                    Try

                        MyVote_OnBaseProperties_Base(portAddress, BaseID, BaseAddress, baseSerialNumber, pollingGroups)

                    Catch ex As Exception

                        Throw ex

                    End Try
                Else
                    MyVote_OnBaseProperties_Base(portAddress, BaseID, BaseAddress, baseSerialNumber, pollingGroups)
                End If
            ElseIf baseType = EnumsSimple.BaseType.Enjoy Then
                Enjoy_OnBaseProperties_Base(portAddress, BaseID, BaseAddress, baseSerialNumber, pollingGroups)
            End If
            ' Runs for every base type, after the handler has changed its table, so the icons
            ' reflect the new row counts.
            UpdateBaseIcons()
            RaiseEvent UpdateButtonStatus()

        Catch ex As Exception
            Log.WriteMessage(" BaseManager.Port_OnBaseProperties - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.Port_OnBaseProperties -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Sets each icon on its own from its own table: a table that is Nothing or has no rows greys
    ''' the icon, and any rows highlight it. For example, two COM rows, a Nothing MyVote table and
    ''' an empty Enjoy table leave only the ProVote icon highlighted.
    ''' </summary>
    Private Sub UpdateBaseIcons()
        Try
            Log.WriteMessage(" BaseManager.UpdateBaseIcons -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If COMBaseSettingsDataTable Is Nothing OrElse COMBaseSettingsDataTable.Rows.Count < 1 Then
                GreyOutProVoteIcon()
            Else
                HighLightProVoteIcon()
            End If

            If MyVoteBaseSettingsDataTable Is Nothing OrElse MyVoteBaseSettingsDataTable.Rows.Count < 1 Then
                GreyOutMyVoteIcon()
            Else
                HighLightMyVoteIcon()
            End If

            If EnjoyBaseSettingsDataTable Is Nothing OrElse EnjoyBaseSettingsDataTable.Rows.Count < 1 Then
                GreyOutEnjoyIcon()
            Else
                HighLightEnjoyIcon()
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.UpdateBaseIcons - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.UpdateBaseIcons -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Applies a MyVote configuration report to the row with the same BaseID. The key range is
    ''' stored in PollingGroup as "min-max", so KeyIDMin 1 and KeyIDMax 64 become "1-64", and the
    ''' channel is written into the BaseAddress column. When no row matches, the table is left
    ''' unchanged, but the icons are still refreshed.
    ''' </summary>
    Private Sub MyVote_BaseConfig(ByVal BaseID As Long, ByVal BaseChannel As Long, ByVal KeyIDMin As Long, ByVal KeyIDMax As Long, ByVal RFPower As Long)
        Try
            Log.WriteMessage(" BaseManager.MyVote_BaseConfig -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The value is quoted, so the filter compares the BaseID column as text, in the same
            ' way the rows are written with BaseID.ToString.
            Dim query As String = String.Format("BaseID='{0}'", BaseID.ToString)
            Dim dr() As DataRow = MyVoteBaseSettingsDataTable.Select(query)
            If dr.Length > 0 Then
                dr(0).Item("PollingGroup") = String.Format("{0}-{1}", KeyIDMin, KeyIDMax)
                dr(0).Item("BaseAddress") = BaseChannel.ToString
                ' Commits the edits so the row returns to the Unchanged state before the table is
                ' rebound to the grid.
                MyVoteBaseSettingsDataTable.AcceptChanges()
                CheckAndSetDetectedBasesDataSource(MyVoteBaseSettingsDataTable)
                tdgvDetectedBases.Refresh()
            End If
            Dim statusText As String = String.Empty

            Dim baseconfigStsui As String = "Base Properties:" & Environment.NewLine & _
                                            "Base ID: " & BaseID & Environment.NewLine & _
                                            "Base Channel: " & BaseChannel & Environment.NewLine & _
                                            "KeyID Min: " & KeyIDMin & Environment.NewLine & _
                                            "KeyID Max: " & KeyIDMax & Environment.NewLine & _
                                            Environment.NewLine
            UpdateBaseIcons()

        Catch ex As Exception
            Log.WriteMessage(" BaseManager.MyVote_BaseConfig - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.MyVote_BaseConfig -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Removes a disconnected base from the table that holds it. MyVote rows are matched by BaseID
    ''' and Enjoy rows by serial, and the COM table is not touched here. An empty serial skips the
    ''' lookup, but the icons and button status are still refreshed. A serial of Nothing fails on
    ''' Length and ends up in the Catch.
    ''' </summary>
    Private Sub OnBaseDisconnectHandler(ByVal BaseID As Long, ByVal baseSerial As String)
        Dim baseToRemove As DataRow
        Try
            Log.WriteMessage(" BaseManager.OnBaseDisconnectHandler -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If baseSerial.Length > 0 Then
                ' The result is kept in the shared selectedBaseType field, so other code sees
                ' which kind of base was last disconnected.
                selectedBaseType = GetBaseTypeToDisconnect(BaseID, baseSerial)
                If selectedBaseType = EnumsSimple.BaseType.Unknown Then
                    Exit Sub

                ElseIf selectedBaseType = EnumsSimple.BaseType.MyVote Then
                    If MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                        ' Takes the first row whose BaseID matches, and only that one row is
                        ' removed even if several share the ID.
                        baseToRemove = MyVoteBaseSettingsDataTable.Select("BaseID ='" & BaseID & "'")(0)
                        If baseToRemove IsNot Nothing Then
                            MyVoteBaseSettingsDataTable.Rows.Remove(baseToRemove)
                            If MyVoteBaseSettingsDataTable.Rows.Count < 1 Then
                                selectedBaseType = EnumsSimple.BaseType.MyVote
                            End If
                        End If
                    End If

                ElseIf selectedBaseType = EnumsSimple.BaseType.Enjoy Then
                    If EnjoyBaseSettingsDataTable.Rows.Count > 0 Then
                        ' Enjoy bases are removed by serial instead of ID, which matches how
                        ' GetBaseTypeToDisconnect found them.
                        baseToRemove = EnjoyBaseSettingsDataTable.Select("BaseSerial ='" & baseSerial & "'")(0)
                        If baseToRemove IsNot Nothing Then
                            EnjoyBaseSettingsDataTable.Rows.Remove(baseToRemove)
                        End If
                    End If
                End If
            End If
            UpdateBaseIcons()
            RaiseEvent UpdateButtonStatus()
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.MyVote_BaseStatusChange - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.OnBaseDisconnectHandler -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Runs once hardware initialization finishes. It stops the base detection thread if that
    ''' thread is still running and then records that initialization completed. Thread.Abort raises
    ''' a ThreadAbortException inside that thread, so detection stops wherever it happens to be.
    ''' </summary>
    Private Sub HardwareInitializationComplete()
        Try
            Log.WriteMessage(" BaseManager.HardwareInitializationComplete -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Control.CheckForIllegalCrossThreadCalls = False
            If (threadDetectBase IsNot Nothing) AndAlso threadDetectBase.IsAlive Then
                threadDetectBase.Abort()
            End If
            ' The flag is set before the event is raised, so handlers of UpdateButtonStatus
            ' already see the completed state.
            hardwInitCompletedAfterIndicatorBtnClick = True
            RaiseEvent UpdateButtonStatus()
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.HardwareInitializationComplete - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.HardwareInitializationComplete -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Records or refreshes a COM-port base, keyed by the port name in the BaseName column. A base
    ''' already listed only has its PollingGroups and Status updated, and its ID, address and serial
    ''' keep their first values. A new base gets a full row.
    ''' </summary>
    Public Sub SerialPortAdapter_OnBaseProperties_Base(ByVal COMPortName As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal BaseFirmwareMajor As Long, ByVal BaseFirmwareMinor As Long, ByVal BaseSerialNumber As String, ByVal PollingMode As Long, ByVal PollingGroups As PollingGroupsSimple)
        Dim app As PowerPoint.Application
        Dim flag As Boolean = False
        Dim dataRowFound As DataRow = Nothing
        Dim status As String = String.Empty
        Dim isSlideshowOn As Boolean = False

        Try
            Log.WriteMessage(" BaseManager.SerialPortAdapter_OnBaseProperties_Base -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            app = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Any exception while reading the slide show state, for example when no presentation
            ' or slide show window is open, leaves isSlideshowOn False, and detection carries on.
            Try
                If app.ActivePresentation.SlideShowWindow.View.State = PowerPoint.PpSlideShowState.ppSlideShowRunning Then
                    isSlideshowOn = True
                End If
            Catch e As Exception
                'do nothing
            End Try
            ' A table with no columns is rebuilt with its schema. This happens before the slide
            ' show exit, so the schema is in place even when the rest of the method is skipped.
            If (COMBaseSettingsDataTable.Columns.Count = 0) Then
                COMBaseSettingsDataTable = Nothing
                CreateCOMBaseSettingsDataTable()
            End If
            If isSlideshowOn Then
                Exit Sub
            End If
            status = String.Format("BaseName='{0}'", COMPortName.ToString)

            Dim dr As DataRow()
            dr = COMBaseSettingsDataTable.Select(status)
            Dim baseEnabled As Boolean = IsBaseEnabled(COMPortName)

            If dr.Length > 0 Then
                dr(0).Item("PollingGroups") = PollingGroupString(PollingGroups)
                flag = True
                If baseEnabled Then
                    dr(0).Item("Status") = "Enabled"
                Else
                    dr(0).Item("Status") = "Disabled"
                End If
            End If
            If flag = False Then
                ' Locks the table while the new row is built and added, so other code that locks
                ' the same table can't interleave its own changes.
                SyncLock COMBaseSettingsDataTable
                    dataRowFound = COMBaseSettingsDataTable.NewRow
                    dataRowFound.Item("BaseName") = COMPortName
                    dataRowFound.Item("BaseID") = BaseID.ToString
                    dataRowFound.Item("BaseAddress") = BaseAddress.ToString
                    dataRowFound.Item("PollingGroups") = PollingGroupString(PollingGroups)
                    dataRowFound.Item("BaseSerial") = BaseSerialNumber
                    If baseEnabled Then
                        dataRowFound.Item("Status") = "Enabled"
                    Else
                        dataRowFound.Item("Status") = "Disabled"
                    End If
                    COMBaseSettingsDataTable.Rows.Add(dataRowFound)
                End SyncLock
                COMBaseSettingsDataTable.AcceptChanges()
                CheckAndSetDetectedBasesDataSource(COMBaseSettingsDataTable)
                tdgvDetectedBases.Refresh()
                If Me.Visible Then
                    ' BaseDetected runs only when this add took the table from 0 rows to 1. A
                    ' second port makes Rows.Count 2, so it is not called again. Me.Invoke runs it
                    ' on the form's UI thread.
                    If COMBaseSettingsDataTable.Rows.Count = 1 Then
                        Me.Invoke(New UpdateUI(AddressOf BaseDetected))
                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("BaseManager.SerialPortAdapter_OnBaseProperties_Base - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.SerialPortAdapter_OnBaseProperties_Base -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Records a MyVote base keyed by BaseID. It does nothing while a slide show is running. A new
    ''' ID gets a row with an empty PollingGroup, and the base is sent SetBasicFeature before the
    ''' row is added and GetConfig afterwards. A repeated ID is left alone unless it reports a
    ''' non-positive address.
    ''' </summary>
    Public Sub MyVote_OnBaseProperties_Base(ByVal portName As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal baseSerialNumber As String, ByVal PollingGroups As PollingGroupsSimple)
        Dim flag As Boolean = False
        Dim dataRowFound As DataRow = Nothing
        Dim status As String = String.Empty
        Dim isSlideshowOn As Boolean = False
        Dim app As PowerPoint.Application
        Try
            Log.WriteMessage(" BaseManager.MyVote_OnBaseProperties_Base -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            app = PowerPointWrapper.GetPowerPointApplicationObject()
            Try
                If app.ActivePresentation.SlideShowWindow.View.State = PowerPoint.PpSlideShowState.ppSlideShowRunning Then
                    isSlideshowOn = True
                End If
            Catch e As Exception
                'do nothing
            End Try
            If isSlideshowOn Then
                Exit Sub
            End If
            status = String.Format("BaseID='{0}'", BaseID.ToString)
            Dim dr As DataRow() = MyVoteBaseSettingsDataTable.Select(status)
            If dr.Length > 0 Then
                flag = True
            End If

            If flag = False Then
                BaseControllerObject.SetBasicFeature(BaseID.ToString, 0, 60, 0, 0, 1)
                ' Enabled state is looked up by the numeric BaseID here, whereas the COM handler
                ' uses the port name and the Enjoy handler uses the serial.
                Dim baseEnabled As Boolean = IsBaseEnabled(BaseID)
                SyncLock MyVoteBaseSettingsDataTable
                    dataRowFound = MyVoteBaseSettingsDataTable.NewRow
                    dataRowFound.Item("BaseID") = BaseID.ToString
                    dataRowFound.Item("BaseAddress") = BaseAddress.ToString
                    dataRowFound.Item("BaseSerial") = baseSerialNumber
                    dataRowFound.Item("PollingGroup") = ""
                    If baseEnabled Then
                        dataRowFound.Item("Status") = "Enabled"
                    Else
                        dataRowFound.Item("Status") = "Disabled"
                    End If
                    MyVoteBaseSettingsDataTable.Rows.Add(dataRowFound)
                End SyncLock
                ' GetConfig is called only after the row exists. PollingGroup stays empty until
                ' MyVote_BaseConfig writes the "min-max" range into it.
                BaseControllerObject.GetConfig(BaseID.ToString)
                CheckAndSetDetectedBasesDataSource(MyVoteBaseSettingsDataTable)
                tdgvDetectedBases.Refresh()
                If Me.Visible Then
                    If MyVoteBaseSettingsDataTable.Rows.Count = 1 Then
                        Me.Invoke(New UpdateUI(AddressOf BaseDetected))
                    End If
                End If
            Else
                ' An already listed base that reports an address of 0 or less, for example 0, has
                ' its row removed. BaseDetected is then called directly rather than through
                ' Invoke.
                If BaseAddress <= 0 Then
                    MyVoteBaseSettingsDataTable.Rows.Remove(dr(0))
                    If Me.Visible Then
                        BaseDetected()
                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("BaseManager.MyVote_OnBaseProperties_Base - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.MyVote_OnBaseProperties_Base -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Records an Enjoy base in the Enjoy table, storing port name, ID, address, polling groups,
    ''' serial and enabled state. As in the other handlers, it skips everything while a slide show
    ''' is running, and it shows the detected view only when this row is the table's first.
    ''' </summary>
    Public Sub Enjoy_OnBaseProperties_Base(ByVal portAddress As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal baseSerialNumber As String, ByVal PollingGroups As PollingGroupsSimple)
        Dim app As PowerPoint.Application
        Dim flag As Boolean = False
        Dim dataRowFound As DataRow = Nothing
        Dim status As String = String.Empty
        Dim isSlideshowOn As Boolean = False

        Try
            Log.WriteMessage(" BaseManager.Enjoy_OnBaseProperties_Base -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            app = PowerPointWrapper.GetPowerPointApplicationObject()
            Try
                If app.ActivePresentation.SlideShowWindow.View.State = PowerPoint.PpSlideShowState.ppSlideShowRunning Then
                    isSlideshowOn = True
                End If
            Catch ex As Exception
                'do nothing
            End Try
            If isSlideshowOn Then
                Exit Sub
            End If
            status = String.Format("BaseID='{0}'", BaseID.ToString)
            Dim dr As DataRow() = MyVoteBaseSettingsDataTable.Select(status)
            If dr.Length > 0 Then
                flag = True
            End If
            If flag = False Then

                ' Enabled state for Enjoy bases is looked up by serial number, which is also the
                ' key OnBaseDisconnectHandler uses to remove them.
                Dim enjoyBaseEnabled As Boolean = IsEnjoyBaseEnabled(baseSerialNumber)
                SyncLock EnjoyBaseSettingsDataTable
                    dataRowFound = EnjoyBaseSettingsDataTable.NewRow
                    dataRowFound.Item("BaseName") = portAddress
                    dataRowFound.Item("BaseID") = BaseID.ToString
                    dataRowFound.Item("BaseAddress") = BaseAddress.ToString
                    dataRowFound.Item("PollingGroups") = PollingGroupString(PollingGroups)
                    dataRowFound.Item("BaseSerial") = baseSerialNumber
                    If enjoyBaseEnabled Then
                        dataRowFound.Item("Status") = "Enabled"
                    Else
                        dataRowFound.Item("Status") = "Disabled"
                    End If

                    EnjoyBaseSettingsDataTable.Rows.Add(dataRowFound)

                End SyncLock
                EnjoyBaseSettingsDataTable.AcceptChanges()
                CheckAndSetDetectedBasesDataSource(EnjoyBaseSettingsDataTable)
                tdgvDetectedBases.Refresh()
                If Me.Visible Then
                    If EnjoyBaseSettingsDataTable.Rows.Count = 1 Then
                        Me.Invoke(New UpdateUI(AddressOf BaseDetected))

                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("BaseManager.Enjoy_OnBaseProperties_Base - Exception: " & ex.Message & "        Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.Enjoy_OnBaseProperties_Base -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Checks the MyVote table by ID first and the Enjoy table by serial second, and returns the
    ''' first match. A base found in both is reported as MyVote. An exception is swallowed without
    ''' logging and the result is Unknown. The end log line is written only on the Unknown path,
    ''' because the earlier Returns skip it. The Long ID passed by the caller arrives here as a
    ''' String.
    ''' </summary>
    Private Function GetBaseTypeToDisconnect(ByVal baseID As String, ByVal baseSerial As String) As EnumsSimple.BaseType
        Try
            Log.WriteMessage(" BaseManager.GetBaseTypeToDisconnect -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                Dim myVoteRows() As DataRow = MyVoteBaseSettingsDataTable.Select("BaseID ='" & baseID & "'")
                If myVoteRows.Length > 0 AndAlso Not myVoteRows(0) Is Nothing Then
                    Return EnumsSimple.BaseType.MyVote
                End If
            End If
            If EnjoyBaseSettingsDataTable.Rows.Count > 0 Then
                Dim enjoyRows() As DataRow = EnjoyBaseSettingsDataTable.Select("BaseSerial ='" & baseSerial & "'")
                If enjoyRows.Length > 0 AndAlso Not enjoyRows(0) Is Nothing Then
                    Return EnumsSimple.BaseType.Enjoy
                End If
            End If
        Catch ex As Exception
        End Try
        Log.WriteMessage(" BaseManager.GetBaseTypeToDisconnect -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return EnumsSimple.BaseType.Unknown
    End Function
    ''' <summary>
    ''' Clone gives the button its own copy of the resource image instead of the shared resource
    ''' instance.
    ''' </summary>
    Private Sub HighLightMyVoteIcon()
        Try
            Log.WriteMessage(" BaseManager.HighLightMyVoteIcon -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            btnMyVote.Image = My.Resources.MyVOTE___MYVOTE_LCD_selected.Clone()
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.HighLightMyVoteIcon - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.HighLightMyVoteIcon -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

End Class
