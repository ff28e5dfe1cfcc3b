' Runs the base settings form, which reacts to base-controller events and fills its panels from
' the shared base data tables. The constructor subscribes to base property, config, disconnect and
' hardware-initialization events. The disconnect handler finds which table holds the base, removes
' that row, and resets the buttons and panels once the table is empty. The load handler chooses
' the ethernet, MyVote, Enjoy or serial panel from the ethernetOrUsb mode and the tables' row
' counts. DetectingBase and HardwareInitializationComplete share threadDetectBase: the first
' replaces any running detection thread and the second aborts it once hardware setup finishes.
Imports System.Threading
Imports System.Linq.Enumerable
Imports DraneTo
Imports System.Windows.Forms

Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnProVote As System.Windows.Forms.Button
    Friend WithEvents pnlProVoteKeyPadGroup As System.Windows.Forms.Panel
    Friend WithEvents pnlMyVoteKeyPadGroup As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnLog As System.Windows.Forms.Button
    Friend WithEvents lblBaseDetectingStatus As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents btnRefreshAll As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pnlEnjoy As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents btnEnjoyDisable As System.Windows.Forms.Button
    Friend WithEvents btnEnjoyEnable As System.Windows.Forms.Button
    Friend WithEvents btnEnjoyRefresh As System.Windows.Forms.Button
    Friend WithEvents lblEnjoy As System.Windows.Forms.Label
    Friend WithEvents dgvEnjoy As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCheckBoxColumn3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents btnEnjoy As System.Windows.Forms.Button

#Region " Class Variable Declaration "
    Private CallerOfRequestBaseInfo As String = String.Empty
    Private EthernetObjectCount As Integer = 0
    Private _Description As String = String.Empty
    Private _TabSelected As String = String.Empty
    Private CallerOfEthernetConnect As String = String.Empty
    Private ethernetBaseConnected As Boolean = False
    Private readXmlCalled As Boolean = False
    Private readMyVoteXmlCalled As Boolean = False
    Private baseIDUpdated As Boolean = False

    Public Event UpdateButtonStatus As UpdateButtonStatusEventHandler
    Private showAdvance As Boolean = False
    Private advanceBtnX As Integer = 0
    Private lastProVoteSelection As String = String.Empty
    ''' <summary>
    ''' Records which base type the last disconnect matched, and GetBaseTypeToDisconnect chooses it.
    ''' </summary>
    Private selectedBaseType As DraneTo.EnumsSimple.BaseType
    Private btnBackColor As Color
    ''' <summary>
    ''' Holds the most recent detection thread so that DetectingBase and
    ''' HardwareInitializationComplete can stop it if it is still alive.
    ''' </summary>
    Dim threadDetectBase As Thread

    ''' <summary>
    ''' Set or Get which base type should be shown on the UI.
    ''' </summary>
    ''' <remarks></remarks>
    Private showBaseType As DraneTo.EnumsSimple.BaseType = DraneTo.EnumsSimple.BaseType.PRO_VOTE

#End Region

#Region " New Base Settings Constructor "
    Public Sub New()
        Try
            Log.WriteMessage(" BaseSettings.Constructor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            InitializeComponent()
            ' The Advanced button's position and colour are read here, after InitializeComponent
            ' has created the control, so the original values can be restored later.
            advanceBtnX = btnAdvanced.Location.X
            btnBackColor = btnAdvanced.BackColor
            ' All the controller subscriptions are added inside the Try, so an exception logged
            ' here leaves only the handlers attached before the failure.
            AddHandler BaseControllerObject.OnBaseProperties, AddressOf Port_OnBaseProperties


            AddHandler BaseControllerObject.BaseConfig, AddressOf MyVote_BaseConfig

            ' In case of base disconnect, remove base info from "Base Connection Quick View" datagridview
            AddHandler BaseControllerObject.OnBaseDisconnect, AddressOf OnBaseDisconnectHandler

            ' The handler is attached as a lambda, so a RemoveHandler naming
            ' HardwareInitializationComplete directly would not detach it.
            AddHandler BaseControllerObject.HardwareInitializationComplete, Sub() HardwareInitializationComplete()
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.Constructor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.Constructor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region " Events "

    ''' <summary>
    ''' Handles the base disconnect event and update the data tables for Enjoy Vote and MyVote
    ''' </summary>
    ''' <param name="BaseID"></param>
    ''' <remarks></remarks>
    Private Sub OnBaseDisconnectHandler(ByVal BaseID As Long, ByVal baseSerial As String)
        Try
            Log.WriteMessage(" BaseSettings.OnBaseDisconnectHandler -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' An empty serial skips the table lookup, but UpdateButtonStatus is still raised
            ' below.
            If baseSerial.Length > 0 Then
                selectedBaseType = GetBaseTypeToDisconnect(BaseID, baseSerial)
                ' A base found in neither table leaves through Exit Sub, so UpdateButtonStatus is
                ' not raised and the End log line is not written.
                If selectedBaseType = DraneTo.EnumsSimple.BaseType.NONE Then Exit Sub
                If selectedBaseType = DraneTo.EnumsSimple.BaseType.MY_VOTE Then
                    If CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                        ' MyVote rows are matched on BaseID. The Long is concatenated into the
                        ' filter, so base 12 becomes the expression BaseID ='12'.
                        Dim row As DataRow = CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Select("BaseID ='" & BaseID & "'")(0)
                        If Not row Is Nothing Then
                            CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Remove(row)
                            ' The UI is reset only when the last MyVote row goes. It is left on
                            ' the MyVote tab with the ethernet button hidden and only Refresh
                            ' enabled.
                            If CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Count < 1 Then
                                btnRefreshAll.Text = "Refresh"
                                HideAllPanels()
                                HighLightMyVoteButton()
                                ShowEthernetButton(False)
                                selectedBaseType = DraneTo.EnumsSimple.BaseType.MY_VOTE
                                EnableButton(False, False)
                                btnRefreshAll.Enabled = True
                            End If
                        End If
                    End If
                ElseIf selectedBaseType = DraneTo.EnumsSimple.BaseType.ENJOY_VOTE Then
                    If CommonVariableDeclaration.EnjoyBaseSettingsDataTable.Rows.Count > 0 Then
                        ' Enjoy rows are matched on BaseSerial rather than BaseID, which mirrors
                        ' the check in GetBaseTypeToDisconnect.
                        Dim row As DataRow = CommonVariableDeclaration.EnjoyBaseSettingsDataTable.Select("BaseSerial ='" & baseSerial & "'")(0)

                        If Not row Is Nothing Then
                            CommonVariableDeclaration.EnjoyBaseSettingsDataTable.Rows.Remove(row)
                            ' When the last Enjoy row is removed, the UI falls back to the Enjoy
                            ' tab with only Refresh enabled.
                            If CommonVariableDeclaration.EnjoyBaseSettingsDataTable.Rows.Count < 1 Then
                                btnRefreshAll.Text = "Refresh"
                                HideAllPanels()
                                HighLightEnjoyButton()
                                ShowEthernetButton(False)
                                EnableButton(False, False)
                                btnRefreshAll.Enabled = True
                            End If
                        End If
                    End If


                End If

            End If
            ' Lets listeners update their button states after any change to the tables.
            RaiseEvent UpdateButtonStatus()
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.OnBaseDisconnectHandlere - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.OnBaseDisconnectHandler -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Gets Base type to be disconnects.
    ''' </summary>
    ''' <param name="baseID"></param>
    ''' <param name="baseSerial"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetBaseTypeToDisconnect(ByVal baseID As String, ByVal baseSerial As String) As DraneTo.EnumsSimple.BaseType
        ' The MyVote table is checked first, so a base whose ID matches a MyVote row and whose
        ' serial matches an Enjoy row is reported as MY_VOTE. Finding no match, or throwing an
        ' exception, falls through to NONE.
        Try
            Log.WriteMessage(" BaseSettings.GetBaseTypeToDisconnect -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Rows.Count > 0 Then
                ' The baseID parameter is a String while the caller passes a Long, so VB converts
                ' it implicitly before it goes into the filter text.
                If Not CommonVariableDeclaration.MyVoteBaseSettingsDataTable.Select("BaseID ='" & baseID & "'").FirstOrDefault() Is Nothing Then
                    Log.WriteMessage(" BaseSettings.GetBaseTypeToDisconnect -  Return 1 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return DraneTo.EnumsSimple.BaseType.MY_VOTE
                End If
            End If
            If CommonVariableDeclaration.EnjoyBaseSettingsDataTable.Rows.Count > 0 Then
                If Not CommonVariableDeclaration.EnjoyBaseSettingsDataTable.Select("BaseSerial ='" & baseSerial & "'").FirstOrDefault() Is Nothing Then
                    Log.WriteMessage(" BaseSettings.GetBaseTypeToDisconnect -  Return 2 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return DraneTo.EnumsSimple.BaseType.ENJOY_VOTE
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.GetBaseTypeToDisconnect - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try


        Log.WriteMessage(" BaseSettings.GetBaseTypeToDisconnect -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return DraneTo.EnumsSimple.BaseType.NONE
    End Function

    ''' <summary>
    ''' Handles the hardware initialization complete event.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HardwareInitializationComplete()
        Try
            Log.WriteMessage(" BaseSettings.HardwareInitializationComplete -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Turns off the WinForms cross-thread check, so this handler can set labels and
            ' buttons when the controller raises the event from a non-UI thread.
            Control.CheckForIllegalCrossThreadCalls = False
            If threadDetectBase IsNot Nothing Then
                ' Stop the detect base thread
                If threadDetectBase.IsAlive Then
                    threadDetectBase.Abort()
                    ' The status label is reset only when a detection thread was actually
                    ' interrupted. Refresh is re-enabled in every case just below.
                    lblBaseDetectingStatus.Text = BASE_NOT_DETECTED
                    btnRefreshAll.Enabled = True
                End If
            End If
            btnRefreshAll.Enabled = True
            ' Sets the shared flag that records hardware initialization finishing after an
            ' indicator button click.
            hardwInitCompletedAfterIndicatorBtnClick = True

            RaiseEvent UpdateButtonStatus()
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.HardwareInitializationComplete - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.HardwareInitializationComplete -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#Region "Form Load"
    Private Sub BaseSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try

            Log.WriteMessage(" BaseSettings.BaseSettings_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            HideAllPanels()
            Control.CheckForIllegalCrossThreadCalls = False
            lblBaseDetectingStatus.Text = BASE_NOT_DETECTED
            EnableButton(False, True)
            showAdvance = False
            ' The list of valid base serials is reloaded each time the form loads.
            validBaseSerialList = GetValidBaseSerialList()
            ' ethernetOrUsb 0 picks a panel automatically from the tables, 1 forces the ethernet
            ' panel and 2 forces the serial panel.
            If (ethernetOrUsb = 0) Then

                ' AndAlso binds tighter than OrElse, so this reads as ethernet connected OrElse
                ' (ethernet rows > 0 AndAlso COM rows = 0). For example, with no live ethernet
                ' link, 2 ethernet rows and 0 COM rows, the ethernet panel is still chosen.
                If CheckIfEthernetConnected() OrElse EthernetBaseSettingsDataTable.Rows.Count > 0 AndAlso (COMBaseSettingsDataTable.Rows.Count = 0) Then
                    ' Purpose is to select the ethernet base if both base MV & EV and PV is enabled and ethernet is connected
                    ' in the base connection quickview tab.
                    PopulateEthernetBasePanel()
                ElseIf MyVoteBaseSettingsDataTable.Rows.Count > 0 And CheckIfMyVoteBaseConnected() Then
                    HighLightMyVoteButton()
                    PopulateMyVotePanel()
                ElseIf EnjoyBaseSettingsDataTable.Rows.Count > 0 And CheckIfEnjoyBaseConntected() Then
                    HighLightEnjoyButton()
                    PopulateEnjoyPanel()
                ElseIf COMBaseSettingsDataTable.Rows.Count > 0 And (CheckIfCOMPortConnected() OrElse CheckIfEthernetConnected()) Then
                    ' To avoid COM base disconnect problem
                    HighLightProVoteButton()
                    PopulateSerialBasePanel()
                    ' Refreshing and detecting here can change the COM table, so it is checked
                    ' again after a half-second pause.
                    RefreshBaseSettings()
                    BaseDetected()

                    Thread.Sleep(500)

                    ' For example, if the refresh removed every COM row, the count is now 0 and
                    ' all panels are hidden instead of an empty serial panel being shown.
                    If COMBaseSettingsDataTable.Rows.Count > 0 Then
                        PopulateSerialBasePanel()
                    Else
                        HideAllPanels()
                    End If

                End If
            ElseIf ethernetOrUsb = 1 Then

                EthernetDataGridView.DataSource = EthernetBaseSettingsDataTable
                dgvCOM.DataSource = COMBaseSettingsDataTable
                ' The AutoEnable column is hidden only when ethernet is forced; the automatic
                ' branch does not touch it.
                EthernetDataGridView.Columns("AutoEnable").Visible = False
                PopulateEthernetBasePanel()

                ' Sets the mode back to automatic, so the next load picks the panel from the
                ' tables again.
                ethernetOrUsb = 0

            ElseIf ethernetOrUsb = 2 Then

                EthernetDataGridView.DataSource = EthernetBaseSettingsDataTable
                dgvCOM.DataSource = COMBaseSettingsDataTable
                PopulateSerialBasePanel()
                ' Also returns to automatic selection after forcing the serial panel.
                ethernetOrUsb = 0

            End If

            Me.Icon = My.Resources.TalronoIcon

        Catch ex As Exception
            Log.WriteMessage("BaseSettings.Load - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Shows the inner exception's message when there is one, so the user sees the
            ' underlying cause instead of a wrapper message.
            MessageBox.Show("Base Settings Load" & If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ex.Message), "New Base Settings Dialog", MessageBoxButtons.OK)
        End Try


        Log.WriteMessage(" BaseSettings.BaseSettings_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

    ''' <summary>
    ''' Shared by the ProVote and MyVote buttons; it shows a hand cursor over the whole form while
    ''' the pointer is on either button.
    ''' </summary>
    Private Sub RoundEdgeButton1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles btnProVote.MouseEnter, btnMyVote.MouseEnter
        Log.WriteMessage(" BaseSettings.RoundEdgeButton1_MouseEnter -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Me.Cursor = Cursors.Hand
        Log.WriteMessage(" BaseSettings.RoundEdgeButton1_MouseEnter -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Puts back the arrow cursor that MouseEnter replaced.
    ''' </summary>
    Private Sub RoundEdgeButton1_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnProVote.MouseLeave, btnMyVote.MouseLeave
        Log.WriteMessage(" BaseSettings.RoundEdgeButton1_MouseLeave -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Me.Cursor = Cursors.Arrow
        Log.WriteMessage(" BaseSettings.RoundEdgeButton1_MouseLeave -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Detects base and handles the relevent action for base type tab.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DetectingBase()
        ' Starts base detection on a background thread so the form stays responsive while
        ' detection runs.
        Try
            Log.WriteMessage(" BaseSettings.DetectingBase -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Control.CheckForIllegalCrossThreadCalls = False
            ' Any thread still running is aborted before the new one starts, so the field always
            ' refers to the latest detection thread.
            If threadDetectBase IsNot Nothing AndAlso threadDetectBase.IsAlive Then
                threadDetectBase.Abort()
            End If
            threadDetectBase = New Thread(AddressOf DetectingBaseThread)
            threadDetectBase.Start()
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.DetectingBase - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.DetectingBase -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


#End Region

End Class
