''' <summary>
''' Offers the user a new version and, if they accept, downloads it in the background. On Load the
''' form hides itself and calls StartUpdate, which asks the user through a custom message box. A Yes
''' answer shows the form and calls DownloadUpgrade, and any other answer calls PostponedUpdate and
''' closes the form. DownloadUpgrade creates a fresh WebClient, wires up the progress and completion
''' handlers, and starts an asynchronous download from _downloadFilePath. The handlers and btnCancel
''' share the client and the cancelClicked flag. A cancel disposes the client and closes the form,
''' while a normal completion clears downloadInProgress, raises ShowButtonUpdateAndShowInFolder and
''' closes the form.
''' </summary>
Public Class AutoUpdate
    ''' <summary>
    ''' Current download client, replaced on each DownloadUpgrade call; btnCancel and both download
    ''' handlers cancel and dispose it.
    ''' </summary>
    Dim client As System.Net.WebClient
    ''' <summary>
    ''' Set only by btnCancel_Click; once True, later progress events stop the transfer and the
    ''' completion handler returns before raising its event.
    ''' </summary>
    Dim cancelClicked As Boolean = False
    Private Const CONFIGURE_URL As String = "http://updates.example/support/upgrade/NS5/"
    Private Const CONFIGURE_FILE As String = "nutriscan.upg"
    Dim fileSavePath As String = Nothing
    ''' <summary>
    ''' Raised by client_DownloadFileCompleted only when the download ends without a cancel, just
    ''' before the form closes.
    ''' </summary>
    Public Event ShowButtonUpdateAndShowInFolder()
    ''' <summary>
    ''' Last positive download percentage, from 0 to 100; it is reset to 0 on completion only if it
    ''' reached exactly 100.
    ''' </summary>
    Dim autoUpgradeValue As Double = 0

    ''' <summary>
    ''' Builds the designer controls; if that fails, the exception is logged and construction still
    ''' completes.
    ''' </summary>
    Public Sub New()
        Try
            Log.WriteMessage(" AutoUpdate.Constructor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            InitializeComponent()

        Catch ex As Exception
            Log.WriteMessage(" AutoUpdate.Constructor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" AutoUpdate.Constructor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub AutoUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" AutoUpdate.AutoUpdate_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Icon = My.Resources.TalronoIcon
            ' Turns off the WinForms check that throws when a control is used from a thread other
            ' than the one that created it, which covers the label updates and Me.Close done from
            ' the download handlers.
            Control.CheckForIllegalCrossThreadCalls = False
            ' Keeps the form out of sight while StartUpdate's prompt is open; the form is shown
            ' only if the user accepts the update.
            Me.Hide()
            StartUpdate()
        Catch ex As Exception
            Log.WriteMessage(" AutoUpdate.AutoUpdate_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" AutoUpdate.AutoUpdate_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Records progress into autoUpgradeValue, and on each event first checks whether cancel was
    ''' pressed so it can stop the transfer instead.
    ''' </summary>
    Private Sub client_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        Try
            Log.WriteMessage(" AutoUpdate.client_DownloadProgressChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If (cancelClicked) Then
                If (client IsNot Nothing) Then
                    client.CancelAsync()
                    client.Dispose()
                End If
                Return
            End If
            ' Converts both byte counts through strings to Double so the division is done in
            ' floating point; for example, 2,500,000 of 10,000,000 bytes gives 25.
            Dim bytesIn As Double = Double.Parse(e.BytesReceived.ToString())
            Dim totalBytes As Double = Double.Parse(e.TotalBytesToReceive.ToString())
            Dim percentage As Double = (bytesIn / totalBytes) * 100
            ' Only positive percentages are stored, so an early event with nothing received does
            ' not overwrite the last value.
            If percentage > 0 Then
                autoUpgradeValue = percentage
            End If
        Catch ex As Exception
            Log.WriteMessage(" AutoUpdate.client_DownloadProgressChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" AutoUpdate.client_DownloadProgressChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub client_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        Try
            Log.WriteMessage(" AutoUpdate.client_DownloadFileCompleted -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The transfer is over whether it succeeded, failed or was cancelled, so the client is
            ' released before anything else.
            If client IsNot Nothing Then
                client.CancelAsync()
                client.Dispose()
            End If
            ' After a cancel, the update event is not raised and downloadInProgress is left as it
            ' is, but the Finally block below still closes the form.
            If (cancelClicked) Then
                Log.WriteMessage(" AutoUpdate.client_DownloadFileCompleted -  Return due to cancel ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return
            End If
            If autoUpgradeValue = 100 Then
                autoUpgradeValue = 0
            End If
            ' Clears the flag set by DownloadUpgrade so that other code sees no download running.
            downloadInProgress = False
            RaiseEvent ShowButtonUpdateAndShowInFolder()

        Catch ex As Exception
            Log.WriteMessage(" ÁutoUpdate.client_DownloadFileCompleted - Exception 1: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' The form is closed on every path, including a cancel or an exception; a failure of
            ' Close is logged on its own so it cannot hide the first error.
            Try
                Me.Close()
            Catch ex1 As Exception
                Log.WriteMessage(" AutoUpdate.client_DownloadFileCompleted - Exception 2: " & ex1.Message & "   -    Details: " & ex1.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
            Log.WriteMessage(" AutoUpdate.client_DownloadFileCompleted -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Sets cancelClicked before disposing the client, so that any progress or completion event
    ''' still arriving sees the flag and returns early.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Log.WriteMessage(" AutoUpdate.btnCancel_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            cancelClicked = True
            If (client IsNot Nothing) Then
                client.CancelAsync()
                client.Dispose()
            End If
            Me.Close()
        Catch ex As Exception
            Log.WriteMessage(" AutoUpdate.btnCancel_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" AutoUpdate.btnCancel_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Only a Yes result from the dialog starts the download; any other result, including
    ''' dismissing the dialog, postpones the update and closes this form.
    ''' </summary>
    Public Sub StartUpdate()
        Try
            Log.WriteMessage(" AutoUpdate.StartUpdate -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim msgBox As New CustomMessageBox("EZ-VOTE", "New version of EZ-VOTE is available, do you want to update now, or later?", "&Update Now", "&Remind Me Later", System.Drawing.SystemIcons.Information.ToBitmap(), 525)
            If (msgBox.ShowDialog() = DialogResult.Yes) Then
                ' Reveals the form hidden in Load so the user can watch its status label during
                ' the download.
                MyBase.Show()
                Me.Focus()
                DownloadUpgrade()
            Else
                PostponedUpdate()
                Me.Close()
            End If
        Catch ex As Exception
            Log.WriteMessage(" AutoUpdate.StartUpdate - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" AutoUpdate.StartUpdate -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Public Sub DownloadUpgrade(Optional filePath As String = "")
        Dim aboutQA As New About_QA
        Try
            Log.WriteMessage(" AutoUpdate.DownloadUpgrade -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Refresh repaints the label at once, so the text appears before the download call
            ' runs.
            txtAutoUpgrade.Text = "Downloading..."
            txtAutoUpgrade.Refresh()
            ' When _downloadFilePath is Nothing or empty, only the label changes: no client is
            ' created and downloadInProgress keeps its value.
            If String.IsNullOrEmpty(_downloadFilePath) = False Then
                ' Stops and disposes any earlier client, so a previous transfer is not left
                ' running beside the new one.
                If (client IsNot Nothing) Then
                    client.CancelAsync()
                    client.Dispose()
                End If
                client = New System.Net.WebClient()
                AddHandler client.DownloadProgressChanged, AddressOf client_DownloadProgressChanged
                AddHandler client.DownloadFileCompleted, AddressOf client_DownloadFileCompleted
                ' Saves into a Talrono\Downloads folder under the user's Personal (Documents)
                ' folder, with the file named only by buildNumber and no extension.
                Dim locSaveFile = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\Talrono\Downloads\" & CStr(buildNumber)
                client.DownloadFileAsync(New Uri(_downloadFilePath), locSaveFile)
                ' Set after DownloadFileAsync returns and cleared by client_DownloadFileCompleted
                ' when the transfer ends without a cancel.
                downloadInProgress = True
            End If
        Catch ex As Exception
            Log.WriteMessage(ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" AutoUpdate.DownloadUpgrade -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
