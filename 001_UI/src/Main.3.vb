' Ribbon click handlers for the Main ribbon, in the manner of the other Main partial files: each
' one logs a Start entry, does a small piece of ribbon work or hands the request to thisAddin,
' logs any exception with its stack trace instead of rethrowing it, and then logs an End entry.
' Most handlers only delegate. The graph-type and statistics handlers first record the clicked
' button's label and image in shared state (lastBtnChart, lastBtnObjects and the menu images). The
' base settings handler rebuilds validBaseSerialList before opening its screen, then refreshes the
' base buttons and runs VersionDiscrimination on TabGFNew. The base status handler chooses its
' action from the status button's label text and from an internet check.
Imports Microsoft.Office.Interop
Imports System
Imports System.Linq
Imports UI.TalronoEnum
Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Partial Public Class Main
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase


#Region "Global Variables"

#End Region
#Region "Object Group Button Click Events"

    ''' <summary>
    ''' To display the settings screen from clicking the settings button on the EZVote2 tab of ribbon
    ''' </summary>
    ''' <param name="sender">event sender</param>
    ''' <param name="e">event argument</param>
    ''' <remarks></remarks>
    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        ' The Try covers both the Start log and the add-in call, so a failure in either is caught
        ' here and never reaches the ribbon host.
        Try
            ' Every log call in this class passes the same Target.Text.ToString() and eventLogging
            ' values, and each message starts with " Main.<handler> - Start/Exception/End", so one
            ' click can be followed through the log by its handler name.
            Log.WriteMessage(" Main.btnSettings_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' To display the setting screen
            thisAddin.SettingsBtn()

        Catch ex As Exception
            ' The exception is logged with its message and stack trace, and then execution falls
            ' through. The user sees nothing from this handler, and the End entry below is still
            ' written.
            Log.WriteMessage(" Main.btnSettings_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        ' This sits after End Try, so the End entry is logged on both the normal path and the
        ' exception path.
        Log.WriteMessage(" Main.btnSettings_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' On clicking base setting button from EZVOTE2 - EZVOTE2(in GF New). This is the base setting button with all options
    ''' </summary>
    ''' <param name="sender">event sender</param>
    ''' <param name="e">event arguments</param>
    Private Sub btnBaseSettings_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnBaseSettings.Click
        Dim tabObj As RibbonTab
        ' The local tabObj is filled further down; declaring it outside the Try keeps it to one
        ' declaration for the whole method.
        Try
            ' validBaseSerialList is a shared field and is replaced before the settings screen
            ' opens, so anything that runs during BaseSettingBtn sees the list as of this click.
            ' If GetValidBaseSerialList throws, the screen is never shown.
            Log.WriteMessage(" Main.btnBaseSettings_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            'To get the list of valid base serials
            validBaseSerialList = GetValidBaseSerialList()

            ' To display the base option setting screen
            thisAddin.BaseSettingBtn()

            ' Runs only once BaseSettingBtn has returned, so the ribbon's base buttons are updated
            ' from whatever the screen left behind. If this throws, the version step below is
            ' skipped as well.
            UpdateBaseButtonChanges()

            ' TabGFNew is copied into a local so it can be passed as an ordinary variable to
            ' VersionDiscrimination.
            tabObj = TabGFNew

            ' Whatever VersionDiscrimination does to the tab happens on the tab object reached
            ' through tabObj, which is the same object TabGFNew held at the time.
            VersionDiscrimination(tabObj)

            ' The local is written back. If VersionDiscrimination takes its argument ByRef and
            ' swaps in another tab, TabGFNew picks up that tab. If the argument is ByVal, this
            ' just puts back the same reference.
            TabGFNew = tabObj

        Catch ex As Exception
            ' A failure at any step skips every step after it. For example, an exception in
            ' UpdateBaseButtonChanges means VersionDiscrimination never runs for this click.
            Log.WriteMessage(" Main.btnBaseSettings_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnBaseSettings_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To click Paste special button from EZVOTE2 - Update(in GF New). This is related to paste data from EZVOTE2 text file.
    ''' </summary>
    ''' <param name="sender">event sender</param>
    ''' <param name="e">event argument</param>
    Private Sub btnPasteSpecial_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnPasteSpecial.Click
        Try
            Log.WriteMessage(" Main.btnPasteSpecial_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' To paste data from EZVOTE2 text file
            thisAddin.PasteSpecialBtn()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnPasteSpecial_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnPasteSpecial_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To search Product user guide from Box Help (In GF New)
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnSearchUserGuide_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSearchUserGuide.Click
        Try
            Log.WriteMessage(" Main.btnSearchUserGuide_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            'To realted the user guide from box help
            thisAddin.SearchUserGuideHelp()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnSearchUserGuide_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnSearchUserGuide_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To click check update button from The options menu on the Main screen GF New
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnCheckUpdate_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnCheckUpdate.Click
        Try
            Log.WriteMessage(" Main.btnCheckUpdate_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The update check is delegated entirely to the add-in, which is given False as its
            ' only argument.
            thisAddin.AutoUpdate(False)

        Catch ex As Exception
            Log.WriteMessage(" Main.btnCheckUpdate_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnCheckUpdate_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To click about button  from The options menu on the Main screen
    ''' </summary>
    ''' <param name="sender">event sender</param>
    ''' <param name="e">event argument</param>
    Private Sub btnAboutGF_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnAboutGF.Click
        Try
            Log.WriteMessage(" Main.btnAboutGF_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            'To display the about information
            thisAddin.AboutGFHelp()

        Catch ex As Exception
            Log.WriteMessage(" Main.btnAboutGF_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnAboutGF_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To click About EZVOTE 2 button  from The options menu on the Main screen
    ''' </summary>
    ''' <param name="sender">event sender</param>
    ''' <param name="e">event argument</param>
    Private Sub btnGFOnline_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Try
            Log.WriteMessage(" Main.btnGFOnline_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' To show the online help
            thisAddin.GFOnlineHelp()

        Catch ex As Exception
            Log.WriteMessage(" Main.btnGFOnline_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnGFOnline_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Has no doc comment. Unlike most handlers here, it does not go through thisAddin; it calls
    ''' ShowRibbonControls with True directly on this ribbon.
    ''' </summary>
    Private Sub btnGFLoad_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnGFLoad.Click
        Try
            Log.WriteMessage(" Main.btnGFLoad_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' To show option menu screeen button trigger
            ShowRibbonControls(True)
        Catch ex As Exception
            Log.WriteMessage(" Main.btnGFLoad_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnGFLoad_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To avail the objects - New folder
    ''' </summary>
    ''' <param name="sender">event sender</param>
    ''' <param name="e">event argument</param>
    Private Sub btnNewSettings_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnNewSettings.Click
        ' Hands the current TabGFNew straight to NewSettingBtn, without the copy-and-write-back
        ' that btnBaseSettings_Click uses around VersionDiscrimination.
        Try
            Log.WriteMessage(" Main.btnNewSettings_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            'To display the object option screen 
            thisAddin.NewSettingBtn(TabGFNew)
        Catch ex As Exception
            Log.WriteMessage(" Main.btnNewSettings_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnNewSettings_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Graph Tyle Group Button Click Events"
    ''' <summary>
    ''' To click horizontal Graph button 
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnHorizantalGType_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnHorizantalGType.Click
        Try
            Log.WriteMessage(" Main.btnHorizantalGType_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The clicked button's label is stored as the last chosen chart type before the add-in
            ' is called, so it is recorded even if ChangeGraphTypeButton throws.
            lastBtnChart = btnHorizantalGType.Label
            ' The graph-type menu takes on the clicked button's image, so the menu shows the
            ' current choice on the ribbon.
            menuGraphType.Image = btnHorizantalGType.Image
            ' The chart kind is passed as a fixed string, not taken from the label. The four graph
            ' handlers pass "Horizontal", "Vertical", "Pie" and "Doughnut".
            thisAddin.ChangeGraphTypeButton("Horizontal")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnHorizantalGType_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnHorizantalGType_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To click vertical Graph button 
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnVerticalGType_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnVerticalGType.Click
        Try
            Log.WriteMessage(" Main.btnVerticalGType_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Same three steps as the horizontal handler, in the same order: store the label, copy
            ' the image, then call the add-in with "Vertical".
            lastBtnChart = btnVerticalGType.Label
            menuGraphType.Image = btnVerticalGType.Image
            thisAddin.ChangeGraphTypeButton("Vertical")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnVerticalGType_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnVerticalGType_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To click Pie Graph button 
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnPieGtype_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnPieGtype.Click
        Try
            Log.WriteMessage(" Main.btnPieGtype_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Worked case: clicking Pie sets lastBtnChart to btnPieGtype.Label, shows the pie
            ' image on menuGraphType, and then sends "Pie". If that call throws, the ribbon still
            ' shows pie as chosen.
            lastBtnChart = btnPieGtype.Label
            menuGraphType.Image = btnPieGtype.Image
            thisAddin.ChangeGraphTypeButton("Pie")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnPieGtype_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnPieGtype_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To click Doughnut Graph button 
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnDoughnutGType_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnDoughnutGType.Click
        Try
            Log.WriteMessage(" Main.btnDoughnutGType_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Same pattern again, with the doughnut label, the doughnut image and "Doughnut".
            lastBtnChart = btnDoughnutGType.Label
            menuGraphType.Image = btnDoughnutGType.Image
            thisAddin.ChangeGraphTypeButton("Doughnut")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnDoughnutGType_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnDoughnutGType_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Computer Group Button Click Events"
    ''' <summary>
    ''' Has no doc comment. The action depends on the exact text of the button's own label, so other
    ''' code that sets that label controls what this click does.
    ''' </summary>
    Private Sub btnBaseStatus_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnBaseStatus.Click
        Try
            Log.WriteMessage(" Main.btnBaseStatus_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' A connected base gets only the sound and no further checks. The other three branches
            ' are reached only when the label is not "Base Connected".
            If btnBaseStatus.Label = "Base Connected" Then
                ' Background mode returns as soon as playback starts, so the click handler does
                ' not wait for the sound to finish.
                My.Computer.Audio.Play(My.Resources.woohoo, AudioPlayMode.Background)
            ElseIf Not IsInternetAvailable() Then
                ' The internet check comes before the "Base Disconnected" test. A disconnected
                ' base while offline therefore gets this message, and base detection is not
                ' attempted.
                System.Windows.Forms.MessageBox.Show("Curious. I can't connect to the internet, are you online? Please get online and try again. If it still doesn't work, please check with the good folks in the IT department. Or, if you're unable to go online, consult the User Manual (under Help) on how to activate your license", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf btnBaseStatus.Label = "Base Disconnected" Then
                ' A new Progress object is created on every such click and stored in the shared
                ' progressBarObj field, replacing any earlier one.
                progressBarObj = New Progress
                ' The shared flag is cleared before detection starts, so a True value afterwards
                ' can only come from a change made after this click.
                hardwInitCompletedAfterIndicatorBtnClick = False
                progressBarObj.WaitMessage = "Please wait while Base(s) are being detected."
                ' The wait message is shown before RefreshAllBases is called, so it is visible
                ' while detection runs. Nothing in this handler closes it.
                progressBarObj.ShowWaitMessage()
                ' Detection of all bases is handed to baseManagerObj. Its result is not read here.
                baseManagerObj.RefreshAllBases()
            Else
                ' Reached when the label is neither "Base Connected" nor "Base Disconnected" and
                ' the internet check passed. It opens a fixed web page through the shell's default
                ' handler.
                Process.Start("https://www.audience-response.example/ezvotebutton")
            End If

        Catch ex As Exception
            Log.WriteMessage(" Main.btnBaseStatus_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnBaseStatus_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "ExcelStatistic Group Button Click Events"

    ''' <summary>
    ''' To click upgrade to pro Button 
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnUpgradePro_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnUpgradePro.Click
        Try
            Log.WriteMessage(" Main.btnUpgradePro_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            MessageBox.Show("Not Implemented", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Log.WriteMessage(" Main.btnUpgradePro_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnUpgradePro_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub


    ''' <summary>
    ''' To click EZVote Mean button 
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnMean_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMean.Click
        Try
            Log.WriteMessage(" Main.btnMean_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The statistics handlers keep the same label-then-image-then-call order as the graph
            ' handlers, but record into lastBtnObjects and menuObjects instead.
            lastBtnObjects = btnMean.Label
            menuObjects.Image = btnMean.Image
            ' The mean is produced entirely by the add-in. This handler only records the selection
            ' on the ribbon beforehand.
            thisAddin.StatisticalMeanObject()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnMean_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnMean_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To click mode button  
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnMode_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMode.Click
        Try
            Log.WriteMessage(" Main.btnMode_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Mode follows the mean pattern: store btnMode.Label, mirror its image, then ask the
            ' add-in for the mode object.
            lastBtnObjects = btnMode.Label
            menuObjects.Image = btnMode.Image
            thisAddin.StatisticalModeObject()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnMode_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnMode_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' To click median button 
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event argument</param>
    Private Sub btnMedian_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnMedian.Click
        Try
            Log.WriteMessage(" Main.btnMedian_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Median is the last statistics choice; it records btnMedian's label and image before
            ' StatisticalMedianObject is called, so the menu reflects median even if that call
            ' fails.
            lastBtnObjects = btnMedian.Label
            menuObjects.Image = btnMedian.Image
            thisAddin.StatisticalMedianObject()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnMedian_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Main.btnMedian_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

End Class
