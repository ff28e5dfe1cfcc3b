' Switches a settings form between base-type and connection views. Click handlers call the
' selection helpers or UpdateControls, which sets button states, selectedBaseType and the address
' label, then calls UpdatePanel. UpdatePanel hides every panel, clears the tab images, and shows
' and highlights at most one panel. The form-level fields selectedBaseType, lastProVoteSelection
' and showAdvance carry the current choice between clicks: btnProVote_Click reads
' lastProVoteSelection to reopen the last recorded USB or Ethernet view, and the Advance view
' reads selectedBaseType to pick a keypad group. Most methods log Start and End lines and send any
' exception to the log instead of raising it.
Imports DraneTo
Imports System.Threading
Partial Public Class BaseSettings
    Inherits System.Windows.Forms.Form

#Region "Class Variables"

    'Selection

    Private Const BASE_ADDRESS_TEXT As String = "Base Address:"
    ''' <summary>
    ''' Caption for lblBaseAddress in the MyVoteUsb and EnjoyUsb cases of UpdateControls; both
    ''' ProVote cases use BASE_ADDRESS_TEXT instead.
    ''' </summary>
    Private Const BASE_CHANNEL_TEXT As String = "Base Channel:"
    ''' <summary>
    ''' Written by the Finally block of DetectingBaseThread, so the label shows this text at the end
    ''' of every run of that method, whether the wait finished or was aborted.
    ''' </summary>
    Private Const BASE_NOT_DETECTED As String = "No base(s) detected, please check the base connection and click 'Refresh' button."
    ''' <summary>
    ''' Shown for the whole fifteen-second wait in DetectingBaseThread.
    ''' </summary>
    Private Const BASE_DETECTING As String = "Detecting base(s)..."
#End Region

#Region "New Base Setting UI Control Event Manager"

    'Used to show the detecting status while the base(s) are being detected
    Private Sub DetectingBaseThread()
        ' The whole method is a timed status display: it clears the panels, locks the refresh and
        ' Ethernet buttons, shows BASE_DETECTING, sleeps 15000 ms, and then the Finally block
        ' restores both buttons and the not-detected text.
        Try
            Log.WriteMessage(" BaseSettings.DetectingBaseThread -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            'Disable cross thread exception
            Control.CheckForIllegalCrossThreadCalls = False

            ' No settings panel stays visible while the detecting status is shown.
            HideAllPanels()

            '' Disable button.
            btnRefreshAll.Enabled = False
            btnEthernet.Enabled = False

            ' The status text stays until the Finally block below replaces it.
            lblBaseDetectingStatus.Text = BASE_DETECTING

            'Wait for 15 secs.
            System.Threading.Thread.Sleep(15000)

        Catch e As System.Threading.ThreadAbortException
            ' An abort interrupts the sleep and is logged as an error here; the Finally block
            ' still runs afterwards and restores the controls.
            Log.WriteMessage(" BaseSettings.DetectingBaseThread - Exception: " & e.Message & "   -    Details: " & e.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on both the normal and the aborted path, so the buttons are never left disabled
            ' by this method.
            lblBaseDetectingStatus.Text = BASE_NOT_DETECTED
            btnRefreshAll.Enabled = True
            btnEthernet.Enabled = True
            Log.WriteMessage(" BaseSettings.DetectingBaseThread -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    'Used to update the labels,textbox and datagrid
    Private Sub UpdateControls(ByVal selection As String)
        ' Central switch for the selection strings "MyVoteUsb", "EnjoyUsb", "ProVoteUsb",
        ' "ProVoteEthernet" and "Advance". Any other string matches no case, so only the
        ' showAdvance reset and the EnableButton call below take effect and the visible panel is
        ' left unchanged.
        Try
            Log.WriteMessage(" BaseSettings.UpdateControls -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Reset on every call so that only the Advance case leaves showAdvance True.
            showAdvance = False

            ' Sets a baseline first; each case below then overrides individual buttons, so this
            ' call must stay ahead of the Select Case.
            EnableButton(True, True)

            Select Case selection
                ' The USB tab is disabled because it is the current view. btnEthernet is enabled
                ' here, but ShowEthernetButton(False) then hides it; if it was visible, that call
                ' also disables it.
                Case "MyVoteUsb"
                    btnAdvanced.Visible = True
                    btnAdvanced.Enabled = True
                    btnUSB.Enabled = False
                    btnEthernet.Enabled = True
                    HighLightMyVoteButton()
                    selectedBaseType = EnumsSimple.BaseType.MyVote

                    lblBaseAddress.Text = BASE_CHANNEL_TEXT

                    ShowEthernetButton(False)   ' Hide Ethernet button
                    UpdatePanel("MyVoteUsb")

                ' Unlike the other base types, the Advanced button is both hidden and disabled.
                ' btnEthernet is only hidden through ShowEthernetButton.
                Case "EnjoyUsb"
                    btnAdvanced.Enabled = False
                    btnAdvanced.Visible = False
                    btnUSB.Enabled = False
                    selectedBaseType = EnumsSimple.BaseType.EnjoyVote
                    HighLightEnjoyButton()
                    lblBaseAddress.Text = BASE_CHANNEL_TEXT
                    ShowEthernetButton(False)   ' Hide Ethernet button
                    UpdatePanel("EnjoyUsb")

                ' Same button layout as MyVoteUsb, but it uses the address caption and keeps the
                ' Ethernet tab visible.
                Case "ProVoteUsb"
                    btnAdvanced.Visible = True
                    btnAdvanced.Enabled = True
                    btnUSB.Enabled = False
                    btnEthernet.Enabled = True
                    HighLightProVoteButton()
                    lblBaseAddress.Text = BASE_ADDRESS_TEXT
                    selectedBaseType = EnumsSimple.BaseType.ProVote
                    ShowEthernetButton(True)    'Display Ethernet button 
                    UpdatePanel("ProVoteUsb")

                ' Mirrors ProVoteUsb with the USB and Ethernet enabled states swapped, and records
                ' the Ethernet base type.
                Case "ProVoteEthernet"
                    btnAdvanced.Visible = True
                    btnAdvanced.Enabled = True
                    btnUSB.Enabled = True
                    btnEthernet.Enabled = False
                    HighLightProVoteButton()
                    lblBaseAddress.Text = BASE_ADDRESS_TEXT
                    selectedBaseType = EnumsSimple.BaseType.ProVoteEthernet
                    ShowEthernetButton(True)    'Display Ethernet button
                    UpdatePanel("ProVoteEthernet")

                ' Leaves selectedBaseType unchanged and uses it to choose the keypad group. Any
                ' type other than MyVote, including EnjoyVote, takes the Else branch and shows the
                ' ProVote group.
                Case "Advance"
                    showAdvance = True
                    ' The reply box starts empty each time the advanced view is opened.
                    ReplyFromBaseTextBox.Clear()
                    btnAdvanced.Visible = True
                    btnAdvanced.Enabled = False
                    btnUSB.Enabled = True
                    btnEthernet.Enabled = True

                    'Reload available base based on which key pad is selected
                    If selectedBaseType = EnumsSimple.BaseType.MyVote Then
                        ShowEthernetButton(False)   ' Hide Ethernet button
                        HighLightMyVoteButton()
                        pnlMyVoteKeyPadGroup.BringToFront()
                        pnlProVoteKeyPadGroup.SendToBack()
                    Else
                        ShowEthernetButton(True)    'Display Ethernet button 
                        HighLightProVoteButton()
                        pnlMyVoteKeyPadGroup.SendToBack()
                        pnlProVoteKeyPadGroup.BringToFront()
                    End If

                    ' Runs after the keypad group is brought to the front and before UpdatePanel
                    ' shows the advanced panel.
                    PopulateBasesInComboBox()
                    UpdatePanel("Advance")
            End Select
        Catch ex As Exception
            ' An exception in any case stops the remaining steps of that case. The End log line
            ' sits outside the Try, so it is still written.
            Log.WriteMessage(" BaseSettings.UpdateControls - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.UpdateControls -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ' The panel of each base type is shown through UpdateControls, as in BaseManager. The serial
    ' and ethernet panels also record themselves as the last ProVote selection.
    Private Sub PopulateMyVotePanel()
        Log.WriteMessage(" BaseSettings.PopulateMyVotePanel -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        UpdateControls("MyVoteUsb")
        Log.WriteMessage(" BaseSettings.PopulateMyVotePanel -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub PopulateEnjoyPanel()
        Log.WriteMessage(" BaseSettings.PopulateEnjoyPanel -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        UpdateControls("EnjoyUsb")
        Log.WriteMessage(" BaseSettings.PopulateEnjoyPanel -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub PopulateSerialBasePanel()
        Log.WriteMessage(" BaseSettings.PopulateSerialBasePanel -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Recorded before UpdateControls so that a later btnProVote_Click reopens the serial view.
        lastProVoteSelection = "ProVoteUsb"
        UpdateControls(lastProVoteSelection)
        Log.WriteMessage(" BaseSettings.PopulateSerialBasePanel -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub PopulateEthernetBasePanel()
        Log.WriteMessage(" BaseSettings.PopulateEthernetBasePanel -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Any value other than empty or "ProVoteUsb" makes btnProVote_Click take its Ethernet
        ' branch.
        lastProVoteSelection = "ProVoteEthernet"
        UpdateControls(lastProVoteSelection)
        Log.WriteMessage(" BaseSettings.PopulateEthernetBasePanel -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ' Shows each ethernet base's AutoEnable value in the combo column (cell 1) of its grid row.
    Private Sub PopulateAutoEnable()
        ' Table rows are matched to grid rows by position: table row 0 goes to grid row 0, and so
        ' on.
        Dim count As Integer = 0
        Try
            Log.WriteMessage(" BaseSettings.PopulateAutoEnable -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            For Each row As DataRow In EthernetBaseSettingsDataTable.Rows
                ' Table rows beyond the grid's row count are skipped. For example, with 3 table
                ' rows and 2 grid rows, rows 0 and 1 are set and the third is ignored. Grid rows
                ' with no matching table row keep their previous value.
                If count < EthernetDataGridView.Rows.Count Then
                    EthernetDataGridView.Rows(count).Cells(1).Value = row("AutoEnable")
                    count = count + 1
                End If
            Next
            ' Repaints the grid so the new cell values appear at once.
            EthernetDataGridView.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.PopulateAutoEnable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.PopulateAutoEnable -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    'Used to Change highlight for MyVote Button
    Private Sub HighLightMyVoteButton()
        Try
            Log.WriteMessage(" BaseSettings.HighLightMyVoteButton -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Each highlight method assigns the image of all three base-type buttons, so the image
            ' of the previous selection is always overwritten. Clone gives the button its own copy
            ' of the resource image.
            btnMyVote.Image = CType(My.Resources.MyVOTE___MYVOTE_LCD_selected.Clone(), Drawing.Image)
            btnProVote.Image = CType(My.Resources.ProVOTE_Classic_faded.Clone(), Drawing.Image)
            btnEnjoy.Image = CType(My.Resources.ProVOTE___ProVOTE_TXT, Drawing.Image)

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.HighLightMyVoteButton - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.HighLightMyVoteButton -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    'Used to Change highlight for EnjoyVote Button
    Private Sub HighLightEnjoyButton()
        Try
            Log.WriteMessage(" BaseSettings.HighLightEnjoyButton -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Only btnEnjoy gets its selected image; the other two get their unselected images.
            btnProVote.Image = CType(My.Resources.ProVOTE_Classic_faded.Clone(), Drawing.Image)
            btnMyVote.Image = CType(My.Resources.MyVOTE___MyVOTE_LCD.Clone(), Drawing.Image)
            btnEnjoy.Image = CType(My.Resources.EnjoyVOTE_selected, Drawing.Image)
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.HighLightEnjoyButton - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.HighLightEnjoyButton -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    'Used to Change highlight for ProVote Button
    Private Sub HighLightProVoteButton()
        Try
            Log.WriteMessage(" BaseSettings.HighLightProVoteButton -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' ProVote stays highlighted for both its USB and Ethernet views, since both
            ' UpdateControls cases call this method.
            btnMyVote.Image = CType(My.Resources.MyVOTE___MyVOTE_LCD.Clone(), Drawing.Image)
            btnProVote.Image = CType(My.Resources.ProVote_Classic_selected.Clone, Drawing.Image)
            btnEnjoy.Image = CType(My.Resources.ProVOTE___ProVOTE_TXT, Drawing.Image)
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.HighLightProVoteButton - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.HighLightProVoteButton -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    'Used to display or hide ethernet button
    Private Sub ShowEthernetButton(ByVal isVisible As Boolean)
        Try
            Log.WriteMessage(" BaseSettings.ShowEthernetButton -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Acts only when the requested visibility differs from the current one. Calling it
            ' twice with the same value therefore does not move btnAdvanced twice. It also keeps
            ' the Enabled state UpdateControls just set: in the ProVoteEthernet case, an already
            ' visible btnEthernet stays disabled.
            If btnEthernet.Visible Then
                If Not isVisible Then
                    btnEthernet.Enabled = False
                    btnEthernet.Visible = False
                    ' btnAdvanced takes over the Ethernet button's position while the Ethernet
                    ' button is hidden.
                    btnAdvanced.Location = btnEthernet.Location
                End If
            Else
                If isVisible Then
                    btnEthernet.Enabled = True
                    btnEthernet.Visible = True
                    ' btnAdvanced returns to the x position held in advanceBtnX and keeps its
                    ' current y.
                    btnAdvanced.Location = New Point(advanceBtnX, btnAdvanced.Location.Y)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.ShowEthernetButton - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.ShowEthernetButton -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    'Used to Update the respective panels based on the button clicked
    Private Sub UpdatePanel(ByVal pnlName As String)
        ' Hides all panels and clears the tab images first, then shows the panel for pnlName and
        ' marks its tab. An unmatched name leaves every panel hidden and no tab marked.
        Dim orglBackGround As Object

        Try
            Log.WriteMessage(" BaseSettings.UpdatePanel -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            'Hide all panel first
            HideAllPanels()
            'Reset buttons background back color
            ResetBtnBackColor()

            ' One copy of the hover image is made per call and assigned to at most one tab button.
            orglBackGround = My.Resources.hover_tab.Clone

            Select Case pnlName
                Case "MyVoteUsb"
                    'Set highligh color to image
                    btnUSB.Image = CType(orglBackGround, Drawing.Image)
                    'Set appropriate panel
                    pnlMyVote.Visible = True
                    pnlMyVote.BringToFront()


                Case "EnjoyUsb"
                    'Set highligh color to image
                    btnUSB.Image = CType(orglBackGround, Drawing.Image)
                    'Set appropriate panel
                    pnlEnjoy.Visible = True
                    pnlEnjoy.BringToFront()

                ' Only the COM port panel is made visible here; no tab image is set and its
                ' z-order is left as it is.
                Case "ProVoteUsb"
                    'Set appropriate panel
                    pnlComPort.Visible = True

                Case "ProVoteEthernet"
                    'Set highligh color to image
                    btnEthernet.Image = CType(orglBackGround, Drawing.Image)

                    'Set appropriate panel
                    pnlEthernet.Visible = True
                    pnlEthernet.BringToFront()

                Case "Advance"
                    'Set highligh color to image
                    btnAdvanced.Image = CType(orglBackGround, Drawing.Image)

                    'Set appropriate panel
                    pnlAdvanceSetting.Visible = True
                    pnlAdvanceSetting.BringToFront()
            End Select

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.UpdatePanel - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.UpdatePanel -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    'Reset button back color
    Private Sub ResetBtnBackColor()
        ' UpdatePanel relies on this to clear every tab before marking one. btnUSB_Click also
        ' calls it so that no tab looks active after detection starts.
        Try
            Log.WriteMessage(" BaseSettings.ResetBtnBackColor -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            btnUSB.Image = Nothing
            btnEthernet.Image = Nothing
            btnAdvanced.Image = Nothing
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.ResetBtnBackColor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.ResetBtnBackColor -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    'Used to Hide all panels
    Private Sub HideAllPanels()
        Try
            Log.WriteMessage(" BaseSettings.HideAllPanels -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Every panel is hidden, so the caller then decides which single panel to show.
            pnlComPort.Visible = False
            pnlEthernet.Visible = False
            pnlMyVote.Visible = False
            pnlEnjoy.Visible = False
            pnlAdvanceSetting.Visible = False

            ' All panels are moved to the same top-left spot, so whichever panel is shown next
            ' sits in the same place regardless of its designer position.
            Dim panelLocation As New Point(0, 0)

            pnlComPort.Location = panelLocation
            pnlEthernet.Location = panelLocation
            pnlMyVote.Location = panelLocation
            pnlEnjoy.Location = panelLocation
            pnlAdvanceSetting.Location = panelLocation
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.HideAllPanels - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.HideAllPanels -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnProVote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProVote.Click
        Try
            Log.WriteMessage(" BaseSettings.btnProVote_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Restores the last ProVote transport. An empty or "ProVoteUsb" selection opens the
            ' USB view; any other value opens the Ethernet view.
            If lastProVoteSelection = String.Empty OrElse lastProVoteSelection = "ProVoteUsb" Then
                lastProVoteSelection = "ProVoteUsb"
                ' Lets pending UI messages run before ProVoteUsb starts.
                Application.DoEvents()
                ' The base type, highlight and COM port refresh are applied only when ProVoteUsb
                ' returns True.
                If ProVoteUsb() Then
                    selectedBaseType = EnumsSimple.BaseType.ProVote
                    HighLightProVoteButton()
                    RefreshCOMPortButton_Click(sender, e)
                End If
            Else
                ' Normalises any other stored value to "ProVoteEthernet".
                lastProVoteSelection = "ProVoteEthernet"
                If ProVoteEthernet() Then
                    HighLightProVoteButton()
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.btnProVote_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.btnProVote_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnMyVote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMyVote.Click
        Try
            Log.WriteMessage(" BaseSettings.btnMyVote_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Only when MyVoteUsb returns True are the button highlighted, all panels hidden and
            ' the connect handler called directly with the same sender and event arguments.
            If MyVoteUsb() Then
                HighLightMyVoteButton()
                HideAllPanels()
                btnMyVoteConnect_Click(sender, e)
            End If

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.btnMyVote_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.btnMyVote_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnUSB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUSB.Click
        Try
            Log.WriteMessage(" BaseSettings.btnUSB_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' MyVote keeps its own USB path. Every other base type, EnjoyVote included, takes the
            ' Else branch.
            If selectedBaseType = EnumsSimple.BaseType.MyVote Then
                MyVoteUsb()
            Else
                'When USB button clicked, automatically detecting base!
                If COMBaseSettingsDataTable.Rows.Count = 0 Then

                    ' Detection runs only when no COM base rows exist. For example, with 2 rows
                    ' already in COMBaseSettingsDataTable this block is skipped and ProVoteUsb
                    ' runs at once.
                    DetectingBase()

                    ' Applied after detection starts, together with clearing the tab images, so no
                    ' tab looks active; DoEvents then lets the form repaint.
                    EnableButton(False, True)
                    ResetBtnBackColor()

                    Application.DoEvents()
                End If

                ' Recorded so that btnProVote_Click later reopens the USB view.
                lastProVoteSelection = "ProVoteUsb"

                ProVoteUsb()
            End If

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.btnUSB_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseSettings.btnUSB_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnEthernet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEthernet.Click
        Log.WriteMessage(" BaseSettings.btnEthernet_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

        ' The return value is not used here, unlike in btnProVote_Click, where it decides whether
        ' the button is highlighted.
        ProVoteEthernet()

        Log.WriteMessage(" BaseSettings.btnEthernet_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvanced.Click
        Log.WriteMessage(" BaseSettings.btnAdvanced_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

        ' Opens the advanced view for whichever base type is already in selectedBaseType.
        UpdateControls("Advance")

        Log.WriteMessage(" BaseSettings.btnAdvanced_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub AddEthernetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEthernetButton.Click
        Log.WriteMessage(" BaseSettings.AddEthernetButton_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

        AddEthernetBase()

        Log.WriteMessage(" BaseSettings.AddEthernetButton_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Adds an Ethernet base from the address typed in IPAddressTextbox, showing the wait cursor
    ''' while it runs.
    ''' </summary>
    Private Sub AddEthernetBase()
        Try
            Log.WriteMessage(" BaseSettings.AddEthernetBase -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            TopLevelControl.Cursor = Cursors.WaitCursor

            ' Only an exactly empty string counts as blank; text of spaces goes on to
            ' IsValidIPAddress. Exit Sub still runs the Finally block, so the cursor is restored.
            If IPAddressTextbox.Text = "" Then
                MessageBox.Show(My.Resources.BlankIPMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If IsValidIPAddress(IPAddressTextbox.Text) Then

                ' The valid serial list is refreshed before each connect attempt.
                validBaseSerialList = GetValidBaseSerialList()

                ' Set before Connect is called, so any code reading CallerOfEthernetConnect during
                ' the connection sees "AddEthernet".
                CallerOfEthernetConnect = "AddEthernet"

                Log.WriteMessage(" Ready to call SetEthernetProperties", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

                BaseControllerObject.Connect(IPAddressTextbox.Text)

            Else
                MessageBox.Show(My.Resources.InvalidIPMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.AddEthernetBase - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on every path, including the early exit and the invalid-address message, so the
            ' wait cursor never stays on.
            TopLevelControl.Cursor = Cursors.Arrow
            Log.WriteMessage(" BaseSettings.AddEthernetBase -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    Private Sub RemoveEthernetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveEthernetButton.Click
        Try
            Log.WriteMessage(" BaseSettings.RemoveEthernetButton_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The same routine handles remove, enable and disable, selected by the action string.
            RemoveOrDisableOrEnableEthernet("RemoveEthernet")

            'Enable or Disable those UI button after Removing Ethernet device in EthernetDataGridView
            If EthernetDataGridView.Rows.Count > 0 Then
                EnableOrDisableButtons(True, "Ethernet")
            Else
                EnableOrDisableButtons(False, "Ethernet")
            End If
        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.RemoveEthernetButton_Click - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Besides the log entry, the user sees a message box naming the action that failed.
            MessageBox.Show("Remove Ethernet Button Click", "New Base Settings Dialog", MessageBoxButtons.OK)
        End Try
        Log.WriteMessage(" BaseSettings.RemoveEthernetButton_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub EnableEthernetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableEthernetButton.Click
        Try
            Log.WriteMessage(" BaseSettings.EnableEthernetButton_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Only the enable action runs here; the button states are not recalculated as they are
            ' after a removal.
            RemoveOrDisableOrEnableEthernet("EnableEthernet")

        Catch ex As Exception
            Log.WriteMessage(" BaseSettings.EnableEthernetButton_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            MessageBox.Show("Enable Ethernet Button Click", "New Base Settings Dialog", MessageBoxButtons.OK)
        End Try
        Log.WriteMessage(" BaseSettings.EnableEthernetButton_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region

End Class
