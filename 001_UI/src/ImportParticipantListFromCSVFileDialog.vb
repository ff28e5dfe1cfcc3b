''' <summary>
''' Class ImportParticipantListFromCSVFileDialog
''' </summary>
Public Class ImportParticipantListFromCSVFileDialog

    Public Sub New()
        ' Copying the formatting culture into the UI culture before InitializeComponent makes the
        ' designer resources and later My.Resources messages load for the user's regional setting.
        ' If this ran after InitializeComponent, the controls would already be built from the old
        ' culture's resources.
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sub for setting the parameters when form is loading
    ''' </summary>
    Private Sub ImportParticipantListFromCSVFileDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A failure to load the icon is only logged, so the dialog still opens with its default
        ' icon. Start and End log entries bracket every handler in this class, and End is written
        ' outside the Try so it appears even after an error.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.ImportParticipantListFromCSVFileDialog_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Me.Icon = Common_Functions.GetResourceObject("TalronoIcon")
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.ImportParticipantListFromCSVFileDialog_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.ImportParticipantListFromCSVFileDialog_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Lets the user pick a CSV file and copies its full path into the text box, which
    ''' btnNext_Click later validates. The text box can also be typed into directly, so the path is
    ''' never treated as already checked.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        Dim OFDPPPTFile As New OpenFileDialog()
        Dim participantListFolderLocation As String = String.Empty
        Try
            'Open a new file browser
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.btnBrowse_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The starting folder is the ExportedParticipantLists subfolder of the application's
            ' documents location, so lists saved there are offered first.
            participantListFolderLocation = System.IO.Path.Combine(Constants.TALRONO_MYDOCUMENT, "ExportedParticipantLists")
            ' CreateDirectory does nothing when the folder already exists. Creating it on first
            ' use keeps InitialDirectory pointing at a real path.
            System.IO.Directory.CreateDirectory(participantListFolderLocation)
            OFDPPPTFile.InitialDirectory = participantListFolderLocation
            OFDPPPTFile.Filter = "Comma Delimited (*.csv) | *.csv"
            ' The dialog result is not checked; a cancel is detected below by the file name
            ' staying empty, since this dialog object is new and starts with no name.
            OFDPPPTFile.ShowDialog()

            If OFDPPPTFile.FileName.Equals("") = False Then
                FileNameTextBox.Text = OFDPPPTFile.FileName
                ' The chosen file's folder, not its full path, goes into shared state, e.g.
                ' C:\Data\list.csv stores C:\Data\.
                CommonVariableDeclaration.BrowsePPTFileLocation = GetFilePath(OFDPPPTFile.FileName)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.btnBrowse_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' Runs whether or not the selection succeeded, so the dialog object reaches
            ' ReleaseObject on every path.
            Common_Functions.ReleaseObject(OFDPPPTFile)
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.btnBrowse_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the path in three steps and only on success publishes it to shared state and
    ''' closes this dialog.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextButton.Click
        Dim dlgReslt As System.Windows.Forms.DialogResult
        Try
            'click on next in import menu
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.btnNext_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Trim makes a path of only spaces count as blank, so it gets the blank-name message
            ' rather than the file-not-found one.
            If Trim(FileNameTextBox.Text) = String.Empty Then
                'Message shown when Browse button is used to search the location and file name is not selected
                MessageBox.Show(My.Resources.BlankFileNameMessage, CStr(Common_Functions.GetResourceObject("APPLICATION_NAME")), MessageBoxButtons.OK, MessageBoxIcon.Error)
                FileNameTextBox.Focus()
            ElseIf System.IO.File.Exists(FileNameTextBox.Text) = False Then
                'Message shown when Browse button is used to search the location and file name does not exists
                dlgReslt = MessageBox.Show(My.Resources.FileNotExistsMessage, CStr(Common_Functions.GetResourceObject("APPLICATION_NAME")), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' OK is the only button offered, so this normally returns focus to the text box
                ' for correction.
                If dlgReslt = System.Windows.Forms.DialogResult.OK Then
                    FileNameTextBox.Focus()
                End If
            Else
                'Mapping form shown to map columns between talrono and CSV file
                Try
                    ' Opening and immediately closing the file tests whether it can be opened at
                    ' all. File.Open with only a mode asks for read-write access with no sharing,
                    ' so a file held open by another program raises IOException and reaches the
                    ' message below. Other failures, such as access denied, fall to the outer
                    ' handler and are only logged.
                    System.IO.File.Open(FileNameTextBox.Text, IO.FileMode.Open).Close()
                    CommonVariableDeclaration.CSVFilePathForParticipantListImportString = FileNameTextBox.Text
                    ' Only the bare name is kept, e.g. C:\Data\list.csv gives list.
                    CommonVariableDeclaration.ImportedCSVFileNameString = System.IO.Path.GetFileNameWithoutExtension(FileNameTextBox.Text)
                    ' The form is disposed before the flag is raised. The assignments above and
                    ' the flag below are shared members, so they stay valid after this instance is
                    ' gone, and the next DefInstance call builds a fresh form.
                    Dispose()
                    ' Raised only after the file passed every check above, so it signals that the
                    ' stored path is ready for the column mapping step named in the comment above.
                    CommonVariableDeclaration.ParticipantListMappingBoolean = True
                Catch ex As System.IO.IOException
                    ' Nothing is stored and the dialog stays open, so the user can close the other
                    ' program and press Next again.
                    MsgBox("Participant List file is in use. Please close all other applications and try again.", MsgBoxStyle.Information, CommonVariableDeclaration.APPLICATION_NAME)

                End Try

            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFile.btnNext_Click - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(dlgReslt)
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.btnNext_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Returns to the source selection step. It closes this dialog and preselects the CSV option
    ''' there, so the user lands back on the choice that led here.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackButton.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.btnBack_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            'Back to the various source menu window
            Dispose()
            ' This targets the other dialog's shared instance, so it still works after this form
            ' has been disposed.
            ParticipantListSourceDialog.DefInstance.rdobtnImportFromCSV.Checked = True
            CommonVariableDeclaration.ParticipantListSourceBoolean = True
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.btnBack_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.btnBack_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Escape repeats btnBack_Click step for step; changing one without the other would make the
    ''' key and the button lead to different places.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' The base call comes first so KeyDown event handlers still run for every key, including
        ' Escape.
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Escape Then
            Try
                CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.OnKeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                'Back to the various source menu window
                Dispose()
                ParticipantListSourceDialog.DefInstance.rdobtnImportFromCSV.Checked = True
                CommonVariableDeclaration.ParticipantListSourceBoolean = True
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.OnKeyDown - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.OnKeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End If
    End Sub

    ''' <summary>
    ''' Go back to the Talrono menu panel
    ''' </summary>
    Private Sub MainMenuToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuToolStripButton.Click
        Try
            ' The log text here names a Deactivate handler; search the log for that name when
            ' tracing this button.
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.ImportParticipantListFromCSVFileDialog_Deactivate -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Me.Dispose()
            ' Unlike Back and Escape, this sets ManageParticipantListBoolean instead of
            ' ParticipantListSourceBoolean and leaves the source dialog untouched.
            CommonVariableDeclaration.ManageParticipantListBoolean = True
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.ImportParticipantListFromCSVFileDialog_Deactivate - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.ImportParticipantListFromCSVFileDialog_Deactivate -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Function for the getting the file path of the file from its name
    ''' </summary>
    ''' <param name="strFileName">String specifying the name of the file to be searched for</param>
    ''' <returns>String specifying the file path of the chosen file</returns>
    Private Function GetFilePath(ByVal strFileName As String) As String
        Dim strFilePath As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.GetFilePath -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' InStrRev gives the 1-based position of the last backslash, and Mid keeps that many
            ' characters, so the folder comes back with its trailing separator. For example,
            ' C:\Data\list.csv has its last backslash at 8 and yields C:\Data\, while a name with
            ' no backslash gives 0 and an empty result.
            strFilePath = Mid(strFileName, 1, InStrRev(strFileName, "\"))
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.GetFilePath - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ImportParticipantListFromCSVFileDialog.GetFilePath -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        ' Any exception leaves the empty string set at the start, so callers receive String.Empty
        ' rather than an error.
        Return strFilePath
    End Function

#Region "Set Form Definition"

    ''' <summary>
    ''' Holds the one shared form instance handed out by DefInstance.
    ''' </summary>
    Dim Shared m_vb6FormDefInstance As ImportParticipantListFromCSVFileDialog
    Dim Shared m_InitializingDefInstance As Boolean


    'Set's the Form Definition Instance
    Public Shared Property DefInstance() As ImportParticipantListFromCSVFileDialog
        Get
            ' A disposed form cannot be shown again, and every exit path in this class disposes
            ' the form. The getter therefore builds a new one whenever the stored instance is
            ' missing or disposed, and repeated calls in between return the same object.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ImportParticipantListFromCSVFileDialog
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal value As ImportParticipantListFromCSVFileDialog)
            ' The setter stores the given form as is, without disposing the previous one;
            ' assigning Nothing makes the next Get create a fresh form.
            m_vb6FormDefInstance = value
        End Set
    End Property


#End Region

End Class
