''' <summary>
''' Dialog that asks where a participant list should come from: an existing presentation or a CSV
''' file. It reports the choice by setting one of three shared Boolean flags and then disposing
''' itself, not through a DialogResult. Back, the main-menu button and Escape all set
''' ManageParticipantListBoolean. Next sets the import flag that matches the checked radio button.
''' DefInstance keeps one lazily created shared instance and replaces it once that instance has been
''' disposed.
''' </summary>
Public Class ParticipantListSourceDialog

    'This code allows VB 6 code to work as if in run-time.
    Private Shared m_vb6FormDefInstance As ParticipantListSourceDialog
    Public Sub New()
        MyBase.New()
        ' The UI culture is copied from the regional culture before InitializeComponent, so any
        ' culture-specific resources it loads follow the user's regional settings.
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As ParticipantListSourceDialog
        Get
            ' Every exit path disposes the form, so the IsDisposed check is what lets the next
            ' access get a fresh, usable dialog instead of a dead one.
            If m_vb6FormDefInstance Is Nothing OrElse _
                   m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ParticipantListSourceDialog()
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As ParticipantListSourceDialog)
            ' Assigning Nothing here makes the next Get build a new instance.
            m_vb6FormDefInstance = value
        End Set
    End Property


    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            Log.WriteMessage(" ParticipantListSourceDialog.btnBack_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Back does not undo a choice; it sets the same flag as the main-menu button and
            ' Escape, so all three lead to the same place.
            ManageParticipantListBoolean = True
            ' Dispose, not Close, ends the dialog; afterwards IsDisposed is true, so DefInstance
            ' will create a new form next time.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListSourceDialog.btnBack_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        ' This End entry sits outside the Try, so it is written even after an exception has been
        ' logged.
        Log.WriteMessage(" ParticipantListSourceDialog.btnBack_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub MainMenuToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainMenuToolStripButton.Click
        Try
            Log.WriteMessage(" ParticipantListSourceDialog.MainMenuToolStripButton_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ManageParticipantListBoolean = True
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListSourceDialog.MainMenuToolStripButton_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ParticipantListSourceDialog.MainMenuToolStripButton_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            Log.WriteMessage(" ParticipantListSourceDialog.btnNext_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' If neither radio button is checked, no flag is set and the dialog stays open.
            If rdobtnImportFromQA.Checked Then
                ImportParticipantListFromPresentationBoolean = True
                Me.Dispose()
            ElseIf rdobtnImportFromCSV.Checked Then
                ImportParticipantListFromCSVBoolean = True
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListSourceDialog.btnNext_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ParticipantListSourceDialog.btnNext_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    Private Sub ParticipantListSourceDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" ParticipantListSourceDialog.ParticipantListSourceDialog_Load -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Me.Icon = GetResourceObject("TalronoIcon")
            ' The option label is built at load time from APPLICATION_NAME; the double space comes
            ' from the literal.
            rdobtnImportFromQA.Text = "Import from an  Existing " & APPLICATION_NAME & " Presentation"
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListSourceDialog.ParticipantListSourceDialog_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ParticipantListSourceDialog.ParticipantListSourceDialog_Load -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub


    ''' <summary>
    ''' Keyboard events handler
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Log.WriteMessage(" ParticipantListSourceDialog.OnKeyDown -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The base call runs first so that KeyDown subscribers still see the key. A form's
            ' OnKeyDown only gets keys while a child control has focus if KeyPreview is on.
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then
                ' Escape acts exactly like Back.
                ManageParticipantListBoolean = True
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ParticipantListSourceDialog.OnKeyDown - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ParticipantListSourceDialog.OnKeyDown -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

End Class
