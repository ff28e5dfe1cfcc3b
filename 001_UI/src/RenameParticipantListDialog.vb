' Lets the user edit the name and description of the participant list for the active PowerPoint
' presentation. On load it builds a table name from the presentation's "PresentationID" custom
' property and fills two text boxes from the first row of that table in GlobalDataSet. OK checks
' the name, writes both values back to the same row, and marks the presentation as unsaved. Cancel
' and Esc only dispose the form. Load must run before OK, because it sets the table name that OK
' writes to, and each handler logs its start and logs any exception its outer Try catches.
Imports log4net
Imports TalronoLib

Partial Public Class RenameParticipantListDialog

    ''' <summary>
    ''' Shared backing field for DefInstance, so all callers reuse one dialog object until it is
    ''' disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As RenameParticipantListDialog

    ''' <summary>
    ''' Variable   Name     : _powerpointApplicationObject
    ''' Type       : Microsoft.Office.Interop.PowerPoint.Application
    ''' Purpose             : Get the reference of PowerPoint object, what is returned from Common Function 
    ''' </summary>
    ''' <remarks></remarks>
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
    ''' <summary>
    ''' Set in Load and read in OK; if Load failed before assigning it, the table lookup in OK fails
    ''' and the error is logged by OK's outer Catch.
    ''' </summary>
    Private _participantInfoDataTableName As String = String.Empty

    ''' <summary>
    '''  Defalt Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ''''''''''''''''''''''''''''''''''''''''''
        ' This call is required by the Windows Form Designer.
        ''''''''''''''''''''''''''''''''''''''''''
        Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Creates a new dialog when none exists or the last one was disposed. Every closing path calls
    ''' Dispose, so the next use gets a fresh form that reloads its data in Load.
    ''' </summary>
    Public Shared Property DefInstance() As RenameParticipantListDialog
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then m_vb6FormDefInstance = New RenameParticipantListDialog
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal value As RenameParticipantListDialog)
            m_vb6FormDefInstance = value
        End Set
    End Property

    ''' <summary>
    '''  Handles click on Cancel button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">   System.EventArgs</param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Log.WriteMessage(" RenameParticipantListDialog.btnCancel_Click -  Start ", _
                                         TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Disposing closes the dialog without writing anything back to GlobalDataSet.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" RenameParticipantListDialog.btnCancel_Click - Exception: " & ex.Message & "   -    Details: " & _
                                         ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" RenameParticipantListDialog.btnCancel_Click -  End ", _
                                     TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' As user press "Esc" button the dialog exit as Cancel button work
    ''' </summary>
    ''' <param name="e">   System.Windows.Forms.KeyEventArgs </param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Log.WriteMessage(" RenameParticipantListDialog.OnKeyDown -  Start ", _
                                         TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The base call runs first so KeyDown subscribers still see every key; only Escape
            ' then closes the form, the same way Cancel does.
            MyBase.OnKeyDown(e)
            If (e.KeyCode = Keys.Escape) Then
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" RenameParticipantListDialog.OnKeyDown - Exception: " & ex.Message & "   -    Details: " & _
                                         ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" RenameParticipantListDialog.OnKeyDown -  End ", _
                                     TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    '''  Handles click on OK button
    ''' </summary>
    ''' <param name="sender">   Description of Input  Parameter  :  System.Object</param>
    ''' <param name="e">           Description of Input  Parameter  :  System.EventArgs</param>
    ''' <remarks></remarks>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            Log.WriteMessage(" RenameParticipantListDialog.OKButton_Click -  Start ", _
                            TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Trim removes surrounding spaces, so a name made only of spaces counts as blank; the
            ' message is shown and the dialog stays open with the text unchanged.
            If Trim(txtListName.Text).Equals("") Then
                MessageBox.Show(My.Resources.Resources.BlankParticipantListNameMessage, _
                            CStr(GetResourceObject("APPLICATION_NAME")), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                Try

                    Dim listNameString As String
                    Dim messageString As String
                    Dim isSpecialCharExist As Boolean
                    Dim index As Integer

                    listNameString = txtListName.Text
                    messageString = "Special character(s)  "
                    isSpecialCharExist = False
                    ' Each blocked character found in the name is removed from the working copy
                    ' and added to the message. For example, if blockChar held "/" and "*", the
                    ' name "A/B*" gives listNameString "AB" and a message that lists " / " and " *
                    ' ".
                    For index = 0 To blockChar.Length - 1
                        If txtListName.Text.Contains(blockChar(index)) Then
                            listNameString = listNameString.Replace(blockChar(index), "")
                            isSpecialCharExist = True
                            messageString = messageString & " " & blockChar(index) & " "
                        End If
                    Next

                    If (isSpecialCharExist) Then
                        messageString = messageString & "   are not allowed to use in List Name." & Environment.NewLine & "Press OK to eliminate such character(s) from List Name or, " & Environment.NewLine & "Press Cancel to rewrite List Name."

                        ' Choosing OK puts the cleaned name in the text box and continues to the
                        ' save below. Choosing Cancel returns focus to the name and leaves without
                        ' saving.
                        If (MessageBox.Show(messageString, "Warning Message", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK) Then
                            txtListName.Text = listNameString
                        Else
                            txtListName.Focus()
                            Exit Sub
                        End If

                    End If
                Catch ex As Exception

                End Try
                ' Reached after the check, or after any exception inside it, because the empty
                ' inner Catch ignores it. Column 0 of row 0 holds the name and column 1 holds the
                ' description, the same cells that Load read.
                GlobalDataSet.Tables(_participantInfoDataTableName).Rows(0).Item(0) = txtListName.Text
                GlobalDataSet.Tables(_participantInfoDataTableName).Rows(0).Item(1) = txtListDescription.Text
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' To manage Savepoint on PowerPoint we force PowerPoint to treat 
                ' ChangeList/Rename as a Change & therefore avoid the Savepoint warning 
                ' when PowerPoint is closed 
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                _powerpointApplicationObject.ActivePresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse
                ' The form is disposed only after both writes and the Saved flag succeed. If any
                ' of them throws, the dialog stays open and the error is logged.
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" RenameParticipantListDialog.OKButton_Click - Exception: " & ex.Message & "   -    Details: " & _
                                     ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' This End entry also runs after a caught exception. The Exit Sub paths for a blank name
        ' or a cancelled warning return before this line, so those paths log a Start with no End.
        Log.WriteMessage(" RenameParticipantListDialog.OKButton_Click -  End ", _
                            TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    '''  handles RenameParticipantListDialog Loads event 
    ''' </summary>
    ''' <param name="sender">   System.Object </param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RenameParticipantListDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Log.WriteMessage(" RenameParticipantListDialog.RenameParticipantListDialog_Load -  Start ", _
                            TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Icon = GetResourceObject("TalronoIcon")
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Ties the dialog to the active presentation: a PresentationID of "P42" gives the
            ' table "P42_ParticipantInfoDataTable". If the property or the presentation is
            ' missing, the exception is logged and the text boxes stay empty.
            _participantInfoDataTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString() & "_ParticipantInfoDataTable"
            ' Only row 0 is read, so the table needs at least one row. Otherwise the exception is
            ' logged and both fields stay blank.
            txtListName.Text = GlobalDataSet.Tables(_participantInfoDataTableName).Rows(0).Item(0).ToString()
            txtListDescription.Text = GlobalDataSet.Tables(_participantInfoDataTableName).Rows(0).Item(1).ToString()
            txtListName.Focus()

        Catch ex As Exception
            Log.WriteMessage(" RenameParticipantListDialog.RenameParticipantListDialog_Load - Exception: " & ex.Message & "   -    Details: " & _
                                     ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" RenameParticipantListDialog.RenameParticipantListDialog_Load -  End ", _
                            TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Class
