' A settings dialog for one presentation: the constructor stores the presentation ID and turns on
' buffered painting, and Load picks a settings file and prepares the lookups the dialog edits.
' Load tries the user's Settings2.mer first and falls back to the copy under the install location.
' It then fetches defaults from a NewSettings instance, fills the integer and color key-name
' lists, and adds missing dictionary entries before running the presentation button's handler.
' Pressing Escape closes the form, and every close runs TabChanging unless closeResult is set,
' which can cancel the close. Each handler logs its start and end and logs exceptions instead of
' rethrowing them.
Partial Public Class NewSettingsDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelResponseGAuto As System.Windows.Forms.Label
    Friend WithEvents lblGridColor As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents lblGridAlternateColor As System.Windows.Forms.Label
    Friend WithEvents lblGridOpacity As System.Windows.Forms.Label
    Friend WithEvents lblGridFillColor As System.Windows.Forms.Label
    Friend WithEvents lblGridAutoInsert As System.Windows.Forms.Label
    Friend WithEvents lblGridFillStyle As System.Windows.Forms.Label
    Friend WithEvents cpResponseCounter As Salamander.Windows.Forms.CollapsiblePanel
    Friend WithEvents lblResponseCounterDisplayValue As System.Windows.Forms.Label
    Friend WithEvents LabelResponseCAuto As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents lblResponseCounterStyle As System.Windows.Forms.Label
    Friend WithEvents lblResponseCounterAutoInsert As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents btnComputerDefault As System.Windows.Forms.Button
    Friend WithEvents btnPresentation As System.Windows.Forms.Button
    Friend WithEvents btnSlide As System.Windows.Forms.Button
    Friend WithEvents lblSlideNotCompatible As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelEventLog As System.Windows.Forms.Label
    Friend WithEvents lblEventViewerLogging As System.Windows.Forms.Label
    Friend WithEvents LabelResponseCBorderColor As System.Windows.Forms.Label
    Friend WithEvents lblResponseCounterBorderColor As System.Windows.Forms.Label
    Friend WithEvents LabelResponseCFillColor As System.Windows.Forms.Label
    Friend WithEvents lblResponseCounterFillColor As System.Windows.Forms.Label
    Friend WithEvents LabelResponseCTextColor As System.Windows.Forms.Label
    Friend WithEvents lblResponseCounterTextColor As System.Windows.Forms.Label
    Friend WithEvents lblControlBarPosition As System.Windows.Forms.Label
    Friend WithEvents LabelControlBarPosition As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cpAnserNow As Salamander.Windows.Forms.CollapsiblePanel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lblAnswerNowStyle As System.Windows.Forms.Label
    Friend WithEvents LabelPointsToClock As System.Windows.Forms.Label
    Friend WithEvents lblPointsToClock As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSaveResultsToCloud As System.Windows.Forms.Label
    Friend WithEvents LabelScoreOrder As System.Windows.Forms.Label
    Friend WithEvents lblTeamScoreOrderType As System.Windows.Forms.Label

    ''' <summary>
    ''' Load points this at the user settings file, or at the install-location copy when the user
    ''' file is absent; if neither exists it keeps the user path.
    ''' </summary>
    Private _xmlPathString As String = Nothing
    Private _presentationIDString As String = String.Empty
    Private _changedSettingList As ArrayList = New ArrayList

    ''' <summary>
    ''' Filled during Load by LoadIntegerKeyNames, after the default collection has been fetched.
    ''' </summary>
    Private _integerKeyName As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private _colorKeyName As ArrayList = New ArrayList
    Private _questionSlideID As String = String.Empty
    Private _selectedTabIndex As Integer = 0
    Private _saveSettings As Boolean = True
    Private TeamIdentificationItem As String = String.Empty
    ''' <summary>
    ''' Replaced in Load by the collection from setObj, so the empty dictionary created here only
    ''' lasts until the form loads.
    ''' </summary>
    Private defaultCollection As New Dictionary(Of String, String())

    Private settingDictioneryObject As New Dictionary(Of String, SettingsDetails)

    ''' <summary>
    ''' Supplies the default collection through GetCollection during Load.
    ''' </summary>
    Dim setObj As NewSettings = New NewSettings
    'Flag which will avoid duplicate validation function calling while cancel button clikced
    Private closeResult As Boolean = False


    ''' <summary>
    ''' to close the New Settings page when escape button clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NewSettingsDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Although it is named like the closing handler, this method handles KeyPress and
        ' overloads the FormClosing handler by its argument type.
        Try
            Log.WriteMessage(" NewSettingsDialog.NewSettingsDialog_FormClosing -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'For Esc close the form.
            If e.KeyChar = Chr(Keys.Escape) Then
                ' Close raises FormClosing, so an Escape close goes through the same TabChanging
                ' check and can be cancelled there.
                Me.Close()
            End If
        Catch ex As Exception
            ' The exception is logged and not rethrown, so the key press is simply ignored on
            ' failure.
            Log.WriteMessage(" NewSettingsDialog.NewSettingsDialog_FormClosing - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.NewSettingsDialog_FormClosing -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


    Private Sub NewSettingsDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Log.WriteMessage(" NewSettingsDialog.NewSettingsDialog_FormClosing -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'If neccessary, update the setting file and other setting values.
            If closeResult = False Then
                ' TabChanging's result is inverted: when it returns False, Cancel becomes True and
                ' the dialog stays open. When it returns True, the close goes ahead. The check is
                ' skipped only when closeResult is True.
                e.Cancel = Not TabChanging()
            End If

        Catch ex As Exception
            ' If TabChanging throws, Cancel keeps its incoming value, so the close is not blocked
            ' by this handler.
            Log.WriteMessage(" NewSettingsDialog.NewSettingsDialog_FormClosing - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.NewSettingsDialog_FormClosing -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' this constructor will load the form 
    ''' </summary>
    ''' <param name="LocalPresentationID">Presentation ID of the current presentation</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal LocalPresentationID As String)
        ' InitializeComponent must run before any control or form property is set below; a failure
        ' anywhere in this block is only logged.
        Try
            Log.WriteMessage(" NewSettingsDialog.Constructor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Initialize the Windows Form Designer generated code
            InitializeComponent()

            'Assigning Presentation ID to the global _presentationIDString variable which will be used in the whole page.
            _presentationIDString = LocalPresentationID

            'Assigning the Application Icon to the Form 
            Me.Icon = My.Resources.TalronoIcon

            'Added as reduce flickring in form load
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            ' OptimizedDoubleBuffer is only effective when UserPaint and AllPaintingInWmPaint are
            ' also set, which is why all three flags are turned on together.
            SetStyle(ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.Constructor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.Constructor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' this event handler will initialise the necessary dictionaries and setting file and slide information when the form is loaded.
    ''' </summary>
    ''' <param name="sender">reffers the sender of this event</param>
    ''' <param name="e">reffers the event arguments</param>
    ''' <remarks></remarks>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" NewSettingsDialog.Form1_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Reset on every load so that closing a reused dialog validates again through
            ' TabChanging.
            closeResult = False
            ' The per-user settings location is preferred over the installed copy.
            _xmlPathString = IO.Path.Combine(SettingsFilesPathString, "Settings2.mer")
            'get the initial setting into this instance
            Dim initialSetting As String = IO.Path.Combine(InstallLocation, "Settings2.mer")

            ' Errors while reading the settings file are caught here so that fetching the defaults
            ' and key names below still runs.
            Try
                If IO.File.Exists(_xmlPathString) Then
                    LoadCustomSettings()
                Else
                    ' Fallback, for example on first use when no user file exists yet. When the
                    ' installed file is used, _xmlPathString is switched to it before loading.
                    If IO.File.Exists(initialSetting) Then
                        _xmlPathString = initialSetting
                        LoadCustomSettings()
                    End If
                End If
            Catch ex As Exception

            End Try

            ' Fetched after the custom settings are loaded and before the key names, so later
            ' steps see both.
            defaultCollection = setObj.GetCollection()

            'Loading the setting name which will be updated in the setting file
            LoadIntegerKeyNames()
            ' The color key names are loaded next to the integer names, and both are in place
            ' before missing items are added.
            LoadColorKeyNames()

            ' Runs only after the defaults and both key-name lists have been filled above.
            AddMissingItemInDictionery()

            ' Calls the click handler directly with Load's arguments, so the dialog opens in the
            ' same state a click on that button produces.
            btnPresentation_Click(sender, e)
        Catch ex As Exception
            ' Any failure in the outer load steps is logged, and the form still shows with
            ' whatever was loaded before the error.
            Log.WriteMessage(" NewSettingsDialog.Load - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' Logged even after an exception, because it sits outside the Try block.
        Log.WriteMessage(" NewSettingsDialog.Form1_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
