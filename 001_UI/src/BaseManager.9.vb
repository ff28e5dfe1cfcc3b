' Windows Forms handlers and helpers for the base manager window, working on the shared base
' controller in Common_Functions and the settings tables in CommonVariableDeclaration.
' RefreshAllBases empties those tables, disconnects and reconnects every base, then raises
' UpdateButtonStatus. The button handlers open Device Manager, choose an advanced-settings dialog
' from selectedBaseType, turn ProVote Classic off, or replace a crashed API controller. Paint and
' RowsAdded keep the detected-bases grid sized and its Status cells coloured. Each Sub logs Start
' and End around a Try block whose exceptions are written to the log and not rethrown, so callers
' never see a failure.
Imports DraneTo.EnumsSimple
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.IO

Partial Public Class BaseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the Device Manager snap-in by file name and relies on the shell to resolve it; only
    ''' when that start throws is the full path under the system folder tried.
    ''' </summary>
    Private Sub btnDeviceMgr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeviceMgr.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnDeviceMgr_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            Process.Start("devmgmt.msc")

        Catch exp As Exception
            ' Fallback start with an explicit path, used only after the bare name failed.
            Try
                Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.System) + "\devmgmt.msc")
            Catch ex As Exception
                ' Runs only when both starts failed, and it writes the message and stack trace of
                ' the first failure, not the second.
                CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.btnDeviceMgr_Click - inner Exception: " & exp.Message & "   -    Details: " & exp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
            ' This error entry is written whenever the first start threw, even if the fallback
            ' then opened Device Manager, so an error here doesn't prove the window failed to
            ' open.
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.btnDeviceMgr_Click - Exception: " & exp.Message & "   -    Details: " & exp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ' Outside the Try, so the End entry is written on success and on failure alike.
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnDeviceMgr_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Refresh All Bases
    ''' </summary>
    Public Sub RefreshAllBases()
        ' Order: empty the four settings tables, disconnect all bases, reconnect them, then probe
        ' for Ethernet bases; a throw at any step skips the rest, so a failed disconnect leaves
        ' the tables empty and nothing reconnected.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.RefreshAllBases -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            CommonVariableDeclaration.EthernetBaseSettingsDataTable.Clear()
            CommonVariableDeclaration.COMBaseSettingsDataTable.Clear()
            CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Clear()
            CommonVariableDeclaration.EnjoyBaseSettingsDataTable.Clear()

            'disconnect all bases
            Common_Functions.BaseControllerObject.DisconnectAllBases()

            ' With no serial ports, button state is refreshed before reconnecting, so one refresh
            ' can raise UpdateButtonStatus twice: here and again once an Ethernet base is found.
            If DraneTo.UtilitySimple.GetAllSerialPorts().Count = 0 Then
                RaiseEvent UpdateButtonStatus()
            End If

            'connect all bases
            Common_Functions.BaseControllerObject.ConnectAllBases()

            'Check If Ethernet Base Connected
            ethernetBaseConnected = False
            ' readXmlCalled is set to False right before the test, so the If always passes and
            ' ReadXMLForEthernet runs on every refresh.
            readXmlCalled = False
            If Not readXmlCalled Then
                ReadXMLForEthernet()
            End If
            ' ethernetBaseConnected was reset to False just above, so this reads only what it
            ' holds after ReadXMLForEthernet returns.
            If ethernetBaseConnected = True Then
                RaiseEvent UpdateButtonStatus()
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.RefreshAllBases - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.RefreshAllBases -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' btn Adv Option Click
    ''' </summary>
    Private Sub btnAdvOption_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdvOption.Click

        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnAdvOption_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' A non-empty grid picks the dialog from selectedBaseType; a type matching none of the
            ' four branches shows nothing.
            If tdgvDetectedBases.RowCount > 0 Then
                If selectedBaseType = BaseType.MyVote Then
                    Dim myVoteAdvanceBaseSettingsObject As New MyVoteAdvanceBaseSettings
                    myVoteAdvanceBaseSettingsObject.ShowDialog()
                ElseIf selectedBaseType = BaseType.Enjoy Then
                    Dim enjoyAdvancedSettingsObject As New EnjoyAdvancedSettings
                    enjoyAdvancedSettingsObject.ShowDialog()
                ElseIf selectedBaseType = BaseType.Provote Then
                    ' ProVote bases have the full base settings dialog: USB or Ethernet (add by IP) and its Advanced panel.
                    If BaseSettingsObj Is Nothing OrElse BaseSettingsObj.IsDisposed Then
                        ' The ProVote settings form is reused across clicks and rebuilt only when
                        ' missing or disposed, so IntialiseDataGrids runs only for a new instance
                        ' and a reopened dialog keeps its grids.
                        BaseSettingsObj = New BaseSettings
                        BaseSettingsObj.IntialiseDataGrids()
                    End If
                    ' Must be assigned before ShowDialog, which is modal and returns only when the
                    ' dialog closes; a value set after it would reach the dialog too late.
                    ethernetOrUsb = 2
                    BaseSettingsObj.ShowDialog()
                ElseIf selectedBaseType = BaseType.ProvoteClassic Then
                    Dim provoteAdvanceSettingsObject As New ProvoteAdvanceSettings
                    provoteAdvanceSettingsObject.ShowDialog()
                End If
            Else
                ' With an empty grid, the controller is asked for its bases; the ProVote Classic
                ' dialog opens only when it reports none, otherwise the click does nothing.
                Dim baseList As New List(Of DraneTo.BaseSimple)
                baseList = Common_Functions.BaseControllerObject.GetBases(True)
                If baseList.Count.Equals(0) Then
                    Dim provoteAdvanceSettingsObject As New ProvoteAdvanceSettings
                    provoteAdvanceSettingsObject.ShowDialog()
                End If
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.btnAdvOption_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnAdvOption_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub


    ''' <summary>
    ''' Base Manager Paint
    ''' </summary>
    Private Sub BaseManager_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.BaseManager_Paint -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Runs on every repaint of the form, so the grid is auto-sized, refreshed and logged
            ' each time the window is drawn.
            ResizeSelectedDGVCols()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.BaseManager_Paint - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.BaseManager_Paint -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Base Manager  Key Press
    ''' </summary>
    Private Sub BaseManager_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.BaseManager_KeyPress -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' The Escape key gives character code 27, the value of Keys.Escape, so pressing Escape
            ' closes the form.
            If AscW(e.KeyChar) = Keys.Escape Then
                Me.Close()
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.BaseManager_KeyPress - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.BaseManager_KeyPress -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Enable Disable Advance And Test Btns
    ''' </summary>
    Private Sub EnableDisableAdvanceAndTestBtns()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.EnableDisableAdvanceAndTestBtns -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Test Keypads follows only whether the grid has rows; Advanced also needs the Enjoy
            ' table to be empty. Example: 2 grid rows and 1 Enjoy row give Advanced off and Test
            ' on; 0 grid rows turn both off.
            If tdgvDetectedBases.RowCount > 0 Then
                If CommonVariableDeclaration.EnjoyBaseSettingsDataTable.Rows.Count < 1 Then
                    btnAdvOption.Enabled = True
                Else
                    btnAdvOption.Enabled = False
                End If

                btnTestKeypads.Enabled = True
            Else
                btnAdvOption.Enabled = False
                btnTestKeypads.Enabled = False
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.EnableDisableAdvanceAndTestBtns - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.EnableDisableAdvanceAndTestBtns -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Resize Selected DGV Cols
    ''' </summary>
    Private Sub ResizeSelectedDGVCols()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.ResizeSelectedDGVCols -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Columns are sized first, then rows, and Refresh repaints the grid with the new
            ' sizes.
            tdgvDetectedBases.AutoResizeColumns()
            tdgvDetectedBases.AutoResizeRows()
            tdgvDetectedBases.Refresh()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.ResizeSelectedDGVCols - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.ResizeSelectedDGVCols -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub tdgvDetectedBases_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles tdgvDetectedBases.RowsAdded
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.tdgvDetectedBases_RowsAdded -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Rescans every row rather than only the added range, so each addition recolours the
            ' whole grid.
            For i As Integer = 0 To tdgvDetectedBases.Rows.Count - 1
                ' Exact, case-sensitive match on the Status text. "Needs Activation" and
                ' "Disabled" turn red, "Enabled" light green, and any other value keeps its
                ' colour. A cell whose value is Nothing throws, which ends the loop and leaves
                ' later rows uncoloured.
                If tdgvDetectedBases.Rows(i).Cells("Status").Value.Equals("Needs Activation") Then
                    tdgvDetectedBases.Rows(i).Cells("Status").Style.BackColor = Color.Red
                    ' The help icon is only ever shown here, never hidden, so it stays visible
                    ' after the row that needed activation changes or goes away.
                    pbxActivationHelp.Visible = True
                ElseIf tdgvDetectedBases.Rows(i).Cells("Status").Value.Equals("Disabled") Then
                    tdgvDetectedBases.Rows(i).Cells("Status").Style.BackColor = Color.Red
                ElseIf tdgvDetectedBases.Rows(i).Cells("Status").Value.Equals("Enabled") Then
                    tdgvDetectedBases.Rows(i).Cells("Status").Style.BackColor = Color.LightGreen
                End If
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" In BaseManager.tdgvDetectedBases_RowsAdded - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.tdgvDetectedBases_RowsAdded -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Only turns the refresh button back on; nothing here stops the timer or disables the button
    ''' again.
    ''' </summary>
    Private Sub timerRefreshEnable_Tick(sender As Object, e As EventArgs)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.timerRefreshEnable_Tick -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            btnRefreshList.Enabled = True

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.timerRefreshEnable_Tick - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.timerRefreshEnable_Tick -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub btnDisablePVC_Click(sender As Object, e As EventArgs) Handles btnDisablePVC.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnDisablePVC_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' The application folder under common application data is created if absent, and the
            ' ProvoteClicked.txt marker inside it is deleted.
            Dim folder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Meridia"
            If Not Directory.Exists(folder) Then
                Directory.CreateDirectory(folder)
            End If
            Dim filePath As String = Path.Combine(folder, "ProvoteClicked.txt")
            If File.Exists(filePath) Then
                File.Delete(filePath)
            End If

            ' Turn-off order: clear the COM settings table, disconnect ProVote bases, then show
            ' the faded image, clear the activation flag and disable this button. If the
            ' disconnect throws, the marker is already gone and the table cleared, but the image,
            ' flag and button stay unchanged.
            CommonVariableDeclaration.COMBaseSettingsDataTable.Clear()

            Common_Functions.BaseControllerObject.DisconnectAllProVoteBases()

            ' The faded image and proVoteClassicisActivated = False together mark ProVote Classic
            ' as turned off.
            btnProVote.Image = My.Resources.ProVOTE_Classic_faded.Clone()
            CommonVariableDeclaration.proVoteClassicisActivated = False

            btnDisablePVC.Enabled = False
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" In Basemanager.btnDisablePVC_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnDisablePVC_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub btnRecoverAPI_Click(sender As Object, e As EventArgs) Handles btnRecoverAPI.Click
        Try
            ' The add-in instance is captured first because its crash handler is re-subscribed at
            ' the end.
            Dim thisAddInObj As ThisAddIn = Globals.ThisAddIn
            CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnRecoverAPI_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            'base controler object needs to set to new obj
            Common_Functions.BaseControllerObject = Common_Functions.APIRecoveryAgentObj.RecoverMeridiaAPI()

            'rebind events
            Common_Functions.baseManagerObj.BindMeridiaAPIEvents()
            ' The controller must be replaced before rebinding, so the events attach to the new
            ' object; baseManagerObj is the shared manager instance, not necessarily this form. If
            ' recovery throws, the old controller stays and the button stays enabled.
            btnRecoverAPI.Enabled = False

            'bind event newly created object
            RemoveHandler Common_Functions.APIRecoveryAgentObj.OnTalronoAPICrashed, AddressOf thisAddInObj.OnAPICrashedHandler
            ' The RemoveHandler just before is a no-op when no subscription exists, and it keeps
            ' repeated recoveries from attaching the handler twice, which would run it twice per
            ' crash.
            AddHandler Common_Functions.APIRecoveryAgentObj.OnTalronoAPICrashed, AddressOf thisAddInObj.OnAPICrashedHandler
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" In Basemanager.btnRecoverAPI_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" BaseManager.btnRecoverAPI_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Parameterless delegate types; UpdateButtonStatusEventHandler has the shape of the
    ''' UpdateButtonStatus event raised in RefreshAllBases, which passes no arguments.
    ''' </summary>
    Public Delegate Sub UpdateButtonStatusEventHandler()
    Public Delegate Sub UpdateUI()

End Class
