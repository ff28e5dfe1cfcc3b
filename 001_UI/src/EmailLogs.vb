' Lets a user email a chosen screenshot and the two current day's log files to support, and offers
' a second routine that mails only those logs without using the form. Choosing the image in the
' browse handler stores its path in a shared field. The send button checks that field and the
' serial-number box, then calls the manual send routine, which attaches all three files and clears
' the inputs after a successful send. Each handler writes Start and End entries to the shared log
' and logs any exception rather than rethrowing it.
Imports System.Net.Mail
Imports System.IO

Public Class EmailLogs
    ''' <summary>
    ''' Screenshot path set by the browse handler, checked by the send button, attached by the
    ''' manual send, and reset to empty after a successful send, so each send needs a fresh
    ''' selection.
    ''' </summary>
    Dim SNSavePath As String
    ''' <summary>
    ''' Log file prefixes are relative, so they resolve against the process's current working
    ''' directory; the date and ".txt" are appended when sending.
    ''' </summary>
    Dim ezVoteLogsPath As String = "..\Documents\Talrono\Log\EzVote\EZVOTELog_"
    Dim talronoAPILogsPath As String = "..\Documents\Talrono\Log\TalronoAPILog\TalronoAPILog_"
    ''' <summary>
    ''' Shared by both send routines and overwritten on each call; it only builds file names.
    ''' </summary>
    Dim currentDate As String

    ''' <summary>
    ''' Escape closes the form; every other key is ignored apart from the Start and End log entries.
    ''' </summary>
    Private Sub EmailLogs_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.EmailLogs_KeyPress -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If e.KeyChar() = Chr(Keys.Escape) Then
                Me.Close()
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.EmailLogs_KeyPress - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.EmailLogs_KeyPress -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Sends support a message built from the form's name, email and serial-number boxes with three
    ''' attachments. Any failure, such as a missing log file for today or an SMTP error, is caught
    ''' and logged with no message to the user, and the form is left unchanged.
    ''' </summary>
    Public Sub sendEmailManually()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.sendEmailManually -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            Dim smtp As New SmtpClient(My.Settings.SmtpHost)
            Dim msg As New MailMessage

            ' Relies on the send button having confirmed that SNSavePath is not empty.
            Dim SNScreenshot As New Attachment(SNSavePath)
            Dim year As String = DateTime.Now.Year
            Dim month As String = DateTime.Now.Month
            Dim day As String = DateTime.Now.Day

            ' Parts are not zero-padded, so month 3 and day 7 give "Y-3-7" for year Y; log file
            ' names must follow that form or the attachment fails.
            currentDate = year & "-" & month & "-" & day
            Dim ezVoteLogFile As String = ezVoteLogsPath & currentDate & ".txt"
            Dim talronoAPILogFile As String = talronoAPILogsPath & currentDate & ".txt"
            Dim EzVoteLogs As New Attachment(ezVoteLogFile)
            Dim talronoAPILogs As New Attachment(talronoAPILogFile)

            smtp.Host = My.Settings.SmtpHost

            msg = New MailMessage
            msg.From = New MailAddress("reportsender@gmail.com")
            msg.To.Add("support.one@helpdesk.example")
            msg.To.Add("support.two@helpdesk.example")

            ' The subject shows the date as month/day/year, while the file names use
            ' year-month-day.
            msg.Subject = "TalronoLogs: " & txtName.Text & " - " & txtBaseSerialNumber.Text & " - " & month & "/" & day & "/" & year
            msg.IsBodyHtml = False
            msg.Body = "Client: " & txtName.Text & ControlChars.NewLine & "Email address:   " & txtEmailAddress.Text & ControlChars.NewLine & "Base Serial Number: " & txtBaseSerialNumber.Text
            msg.Attachments.Add(SNScreenshot)
            msg.Attachments.Add(EzVoteLogs)
            msg.Attachments.Add(talronoAPILogs)

            ' Port and host come from application settings, with SSL turned on before sending.
            smtp.Port = My.Settings.SmtpPort
            smtp.Credentials = New System.Net.NetworkCredential("reportsender@gmail.com", "YOUR_SMTP_PASSWORD")
            smtp.EnableSsl = True

            smtp.Send(msg)
            ' The inputs and SNSavePath are cleared only here, after Send returns, because an
            ' exception skips straight to the Catch.
            MsgBox("Mail Sent")
            txtName.Text = ""
            txtEmailAddress.Text = ""
            txtSNPath.Text = ""
            SNSavePath = ""
            txtBaseSerialNumber.Text = ""
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("EmailLogs.sendEmailManually - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.sendEmailManually -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Lists each missing required input in errormsg and sends only when nothing is missing; the
    ''' name and email boxes are not required. Concatenating onto a Nothing errormsg simply yields
    ''' the added text.
    ''' </summary>
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim errormsg As String = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.btnSend_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If String.IsNullOrEmpty(txtBaseSerialNumber.Text) Then
                If String.IsNullOrEmpty(errormsg) Then
                    errormsg = errormsg & "Base Serial Number"
                Else
                    errormsg = errormsg & " ,Base Serial Number"
                End If
            End If

            If String.IsNullOrEmpty(SNSavePath) Then
                If String.IsNullOrEmpty(errormsg) Then
                    errormsg = errormsg & "S/N Path"
                Else
                    errormsg = errormsg & " ,S/N Path"
                End If
            End If

            If String.IsNullOrEmpty(errormsg) Then
                sendEmailManually()
            Else
                ' With both inputs missing, the user sees "Base Serial Number ,S/N Path  missing".
                errormsg = errormsg & "  missing"
                MsgBox(errormsg)
            End If


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.btnSend_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.btnSend_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.btnCancel_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            Me.Close()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.btnCancel_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.btnCancel_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Lets the user pick a png, gif or jpg image as the screenshot to attach.
    ''' </summary>
    Private Sub btnSNBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSNBrowse.Click
        Dim openFileDialog As New OpenFileDialog()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.btnSNBrowse_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            openFileDialog.DefaultExt = ".jpg"
            openFileDialog.Filter = "(*.png)|*.png|(*.gif)|*.gif|(*.jpg)|*.jpg"
            openFileDialog.FileName = ""
            ' On Cancel or an empty file name, any earlier selection stays in SNSavePath and
            ' txtSNPath.
            If openFileDialog.ShowDialog().Equals(DialogResult.OK) Then
                If Not String.IsNullOrEmpty(openFileDialog.FileName) Then
                    SNSavePath = openFileDialog.FileName
                    txtSNPath.Text = SNSavePath
                End If

            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.btnSNBrowse_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.btnSNBrowse_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Mails only the two daily log files, without the screenshot or any form input, using a fixed
    ''' host, port and account instead of the settings. The body carries the serial number held in
    ''' the local variable. Errors are logged but never shown to the user.
    ''' </summary>
    Public Sub sendEmailOnPowerPointCrash()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.sendEmailOnPowerPointCrash -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)


            Dim baseSerialNumber As String = "B123456789"
            Dim smtp As New SmtpClient("smtp.gmail.com")
            Dim msg As New MailMessage
            Dim year As String = DateTime.Now.Year
            Dim month As String = DateTime.Now.Month
            Dim day As String = DateTime.Now.Day

            ' Uses the same unpadded year-month-day naming as the manual send, so both look for
            ' the same files.
            currentDate = year & "-" & month & "-" & day
            Dim ezVoteLogFile As String = ezVoteLogsPath & currentDate & ".txt"
            Dim talronoAPILogFile As String = talronoAPILogsPath & currentDate & ".txt"
            Dim EzVoteLogs As New Attachment(ezVoteLogFile)
            Dim talronoAPILogs As New Attachment(talronoAPILogFile)

            smtp.Host = "smtp.gmail.com"

            msg = New MailMessage
            msg.From = New MailAddress("email@gmail.com")
            msg.To.Add("")
            msg.To.Add("")
            msg.Subject = "Logs of Powerpoint when crashed."
            msg.IsBodyHtml = False
            msg.Body = "Base Serial Number:  " & baseSerialNumber
            msg.Attachments.Add(EzVoteLogs)
            msg.Attachments.Add(talronoAPILogs)

            ' Port 587 with EnableSsl makes the client upgrade the connection with STARTTLS before
            ' it authenticates.
            smtp.Port = 587
            smtp.Credentials = New System.Net.NetworkCredential("emailHere@gmail.com", "passHere")
            smtp.EnableSsl = True

            smtp.Send(msg)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("EmailLogs.sendEmailOnPowerPointCrash - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" EmailLogs.sendEmailOnPowerPointCrash -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
End Class
