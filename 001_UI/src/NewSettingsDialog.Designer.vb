Partial Class NewSettingsDialog
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewSettingsDialog))
        Me.lblAnswerBulletFormat = New System.Windows.Forms.Label()
        Me.lblDefaultCorrectPointValue = New System.Windows.Forms.Label()
        Me.lblDefaultIncorrectPointValue = New System.Windows.Forms.Label()
        Me.lblExportPath = New System.Windows.Forms.Label()
        Me.lblExportType = New System.Windows.Forms.Label()
        Me.lblCountdownStyle = New System.Windows.Forms.Label()
        Me.lblCountdownAutoInsert = New System.Windows.Forms.Label()
        Me.lblCountdownSeconds = New System.Windows.Forms.Label()
        Me.lblCountdownSound = New System.Windows.Forms.Label()
        Me.lblParticipantLeaderBoard = New System.Windows.Forms.Label()
        Me.lblTeamsLeaderBoard = New System.Windows.Forms.Label()
        Me.lblAnswerNowAutoInsert = New System.Windows.Forms.Label()
        Me.lblAnswerNowText = New System.Windows.Forms.Label()
        Me.lblChartType = New System.Windows.Forms.Label()
        Me.lblChartModel = New System.Windows.Forms.Label()
        Me.lblChartColor = New System.Windows.Forms.Label()
        Me.lblXAxisLabel = New System.Windows.Forms.Label()
        Me.lblPercentageDecimalPlaces = New System.Windows.Forms.Label()
        Me.lblVotesView = New System.Windows.Forms.Label()
        Me.lblChartLabelsColor = New System.Windows.Forms.Label()
        Me.lblDisplayAnswerImagesWithResponses = New System.Windows.Forms.Label()
        Me.lblDisplayAnswerTextDuringVote = New System.Windows.Forms.Label()
        Me.lblDisplayAnswerTextWithResponses = New System.Windows.Forms.Label()
        Me.lblDisplayAnswerImagesDuringVote = New System.Windows.Forms.Label()
        Me.lblShowControlBar = New System.Windows.Forms.Label()
        Me.lblInputSource = New System.Windows.Forms.Label()
        Me.lblSimulatedVoteCount = New System.Windows.Forms.Label()
        Me.lblShowResults = New System.Windows.Forms.Label()
        Me.lblInsertObjectUsingColor = New System.Windows.Forms.Label()
        Me.lblCorrectAnswerIndicator = New System.Windows.Forms.Label()
        Me.lblteamIdentificationItem = New System.Windows.Forms.Label()
        Me.lblTeamScoringDecimalPlaces = New System.Windows.Forms.Label()
        Me.lblTeamScoringType = New System.Windows.Forms.Label()
        Me.lblTeamIdentificationType = New System.Windows.Forms.Label()
        Me.lblTeamColor = New System.Windows.Forms.Label()
        Me.cpTeamNames = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.lblTeamName1 = New System.Windows.Forms.Label()
        Me.lblTeamName2 = New System.Windows.Forms.Label()
        Me.lblTeamName3 = New System.Windows.Forms.Label()
        Me.lblTeamName4 = New System.Windows.Forms.Label()
        Me.lblTeamName5 = New System.Windows.Forms.Label()
        Me.lblTeamName6 = New System.Windows.Forms.Label()
        Me.lblTeamName7 = New System.Windows.Forms.Label()
        Me.lblTeamName8 = New System.Windows.Forms.Label()
        Me.lblTeamName9 = New System.Windows.Forms.Label()
        Me.lblTeamName10 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.lblResponseCounterAutoInsert = New System.Windows.Forms.Label()
        Me.lblResponseCounterStyle = New System.Windows.Forms.Label()
        Me.lblResponseCounterDisplayValue = New System.Windows.Forms.Label()
        Me.lblGridFillStyle = New System.Windows.Forms.Label()
        Me.lblGridAutoInsert = New System.Windows.Forms.Label()
        Me.lblGridFillColor = New System.Windows.Forms.Label()
        Me.lblGridOpacity = New System.Windows.Forms.Label()
        Me.lblGridAlternateColor = New System.Windows.Forms.Label()
        Me.lblGridColor = New System.Windows.Forms.Label()
        Me.lblGridIncorrectColor = New System.Windows.Forms.Label()
        Me.lblGridTextStyle = New System.Windows.Forms.Label()
        Me.lblResponseCounterTextColor = New System.Windows.Forms.Label()
        Me.lblResponseCounterFillColor = New System.Windows.Forms.Label()
        Me.lblResponseCounterBorderColor = New System.Windows.Forms.Label()
        Me.lblControlBarPosition = New System.Windows.Forms.Label()
        Me.lblAnswerNowStyle = New System.Windows.Forms.Label()
        Me.lblTeamScoreOrderType = New System.Windows.Forms.Label()
        Me.lblSaveResultsToCloud = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelCorrectPoint = New System.Windows.Forms.Label()
        Me.LabelIncorrectPoint = New System.Windows.Forms.Label()
        Me.cpBar1 = New Salamander.Windows.Forms.CollapsiblePanelBar()
        Me.cpExportSettings = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cpCountDown = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabelCDAutoInsert = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cpLeaderBoard = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cpAnswerChoices = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.lblPointsToClock = New System.Windows.Forms.Label()
        Me.LabelPointsToClock = New System.Windows.Forms.Label()
        Me.cmbControl = New System.Windows.Forms.ComboBox()
        Me.textBoxConrol = New System.Windows.Forms.TextBox()
        Me.cpAnserNow = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.LabelAnswerNAuto = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cpChart = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.LabelChartType = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label121 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cpBar2 = New Salamander.Windows.Forms.CollapsiblePanelBar()
        Me.cpImagesAnswer = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.LabelDisplayAnswerImagesWithResponses = New System.Windows.Forms.Label()
        Me.LabelDisplayAnswerTextDuringVote = New System.Windows.Forms.Label()
        Me.LabelDisplayAnswerTextWithResponses = New System.Windows.Forms.Label()
        Me.LabelDisplayAnswerImagesDuringVote = New System.Windows.Forms.Label()
        Me.cpOtherSettings = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelControlBarPosition = New System.Windows.Forms.Label()
        Me.LabelInputSource = New System.Windows.Forms.Label()
        Me.LabelShowControlBar = New System.Windows.Forms.Label()
        Me.LabelEventLog = New System.Windows.Forms.Label()
        Me.LabelSimulatedVoteCount = New System.Windows.Forms.Label()
        Me.lblEventViewerLogging = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.cpBar3 = New Salamander.Windows.Forms.CollapsiblePanelBar()
        Me.cpTeamSetting = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.LabelScoreOrder = New System.Windows.Forms.Label()
        Me.LabelTeamUsing = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LabelTColor = New System.Windows.Forms.Label()
        Me.LabelTScoringType = New System.Windows.Forms.Label()
        Me.LabelTAssignBy = New System.Windows.Forms.Label()
        Me.cpResponseCounter = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.LabelResponseCBorderColor = New System.Windows.Forms.Label()
        Me.LabelResponseCFillColor = New System.Windows.Forms.Label()
        Me.LabelResponseCTextColor = New System.Windows.Forms.Label()
        Me.LabelResponseCAuto = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.cpResponseGrid = New Salamander.Windows.Forms.CollapsiblePanel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.LabelResponseGAuto = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.btnRestore = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.err = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnComputerDefault = New System.Windows.Forms.Button()
        Me.btnPresentation = New System.Windows.Forms.Button()
        Me.btnSlide = New System.Windows.Forms.Button()
        Me.lblSlideNotCompatible = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Dim ToolTip1 As System.Windows.Forms.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cpTeamNames.SuspendLayout()
        CType(Me.cpBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cpBar1.SuspendLayout()
        Me.cpExportSettings.SuspendLayout()
        Me.cpCountDown.SuspendLayout()
        Me.cpLeaderBoard.SuspendLayout()
        Me.cpAnswerChoices.SuspendLayout()
        Me.cpAnserNow.SuspendLayout()
        Me.cpChart.SuspendLayout()
        CType(Me.cpBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cpBar2.SuspendLayout()
        Me.cpImagesAnswer.SuspendLayout()
        Me.cpOtherSettings.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.cpBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cpBar3.SuspendLayout()
        Me.cpTeamSetting.SuspendLayout()
        Me.cpResponseCounter.SuspendLayout()
        Me.cpResponseGrid.SuspendLayout()
        CType(Me.err, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.InitialDelay = 100
        ToolTip1.IsBalloon = True
        ToolTip1.ReshowDelay = 100
        '
        'lblAnswerBulletFormat
        '
        Me.lblAnswerBulletFormat.AutoSize = True
        Me.lblAnswerBulletFormat.Location = New System.Drawing.Point(138, 35)
        Me.lblAnswerBulletFormat.Name = "lblAnswerBulletFormat"
        Me.lblAnswerBulletFormat.Size = New System.Drawing.Size(42, 13)
        Me.lblAnswerBulletFormat.TabIndex = 7
        Me.lblAnswerBulletFormat.Tag = "Numeric"
        Me.lblAnswerBulletFormat.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblAnswerBulletFormat, "Indicates the default answer bullet format to be used on EZ-VOTE slides.")
        '
        'lblDefaultCorrectPointValue
        '
        Me.lblDefaultCorrectPointValue.AutoSize = True
        Me.lblDefaultCorrectPointValue.Location = New System.Drawing.Point(138, 56)
        Me.lblDefaultCorrectPointValue.Name = "lblDefaultCorrectPointValue"
        Me.lblDefaultCorrectPointValue.Size = New System.Drawing.Size(42, 13)
        Me.lblDefaultCorrectPointValue.TabIndex = 3
        Me.lblDefaultCorrectPointValue.Tag = "100"
        Me.lblDefaultCorrectPointValue.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblDefaultCorrectPointValue, "Sets the default point value for a correct answer(s).")
        '
        'lblDefaultIncorrectPointValue
        '
        Me.lblDefaultIncorrectPointValue.AutoSize = True
        Me.lblDefaultIncorrectPointValue.Location = New System.Drawing.Point(138, 77)
        Me.lblDefaultIncorrectPointValue.Name = "lblDefaultIncorrectPointValue"
        Me.lblDefaultIncorrectPointValue.Size = New System.Drawing.Size(42, 13)
        Me.lblDefaultIncorrectPointValue.TabIndex = 5
        Me.lblDefaultIncorrectPointValue.Tag = "0"
        Me.lblDefaultIncorrectPointValue.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblDefaultIncorrectPointValue, "Sets the default point value for an incorrect answer(s).")
        '
        'lblExportPath
        '
        Me.lblExportPath.AutoEllipsis = True
        Me.lblExportPath.Location = New System.Drawing.Point(138, 35)
        Me.lblExportPath.Name = "lblExportPath"
        Me.lblExportPath.Size = New System.Drawing.Size(100, 13)
        Me.lblExportPath.TabIndex = 7
        Me.lblExportPath.Tag = ""
        Me.lblExportPath.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblExportPath, "Specifies where the copy of presentation and response data will be saved after pr" & _
        "esentation ends.")
        '
        'lblExportType
        '
        Me.lblExportType.AutoEllipsis = True
        Me.lblExportType.Location = New System.Drawing.Point(138, 56)
        Me.lblExportType.Name = "lblExportType"
        Me.lblExportType.Size = New System.Drawing.Size(100, 13)
        Me.lblExportType.TabIndex = 3
        Me.lblExportType.Tag = "None"
        Me.lblExportType.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblExportType, "Specifies what to do when presentation gets closed.")
        '
        'lblCountdownStyle
        '
        Me.lblCountdownStyle.AutoEllipsis = True
        Me.lblCountdownStyle.Location = New System.Drawing.Point(139, 74)
        Me.lblCountdownStyle.Name = "lblCountdownStyle"
        Me.lblCountdownStyle.Size = New System.Drawing.Size(100, 13)
        Me.lblCountdownStyle.TabIndex = 3
        Me.lblCountdownStyle.Tag = "Stopwatch"
        Me.lblCountdownStyle.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblCountdownStyle, "Specifies the default style of Countdown that is to be inserted.")
        '
        'lblCountdownAutoInsert
        '
        Me.lblCountdownAutoInsert.AutoSize = True
        Me.lblCountdownAutoInsert.Location = New System.Drawing.Point(139, 95)
        Me.lblCountdownAutoInsert.Name = "lblCountdownAutoInsert"
        Me.lblCountdownAutoInsert.Size = New System.Drawing.Size(42, 13)
        Me.lblCountdownAutoInsert.TabIndex = 7
        Me.lblCountdownAutoInsert.Tag = "No"
        Me.lblCountdownAutoInsert.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblCountdownAutoInsert, "Determines if countdown clock is to be auto inserted when an EZ-VOTE slide is ins" & _
        "erted.")
        '
        'lblCountdownSeconds
        '
        Me.lblCountdownSeconds.AutoSize = True
        Me.lblCountdownSeconds.Location = New System.Drawing.Point(139, 32)
        Me.lblCountdownSeconds.Name = "lblCountdownSeconds"
        Me.lblCountdownSeconds.Size = New System.Drawing.Size(42, 13)
        Me.lblCountdownSeconds.TabIndex = 3
        Me.lblCountdownSeconds.Tag = "10"
        Me.lblCountdownSeconds.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblCountdownSeconds, "Sets the default number of seconds that the countdown clock will display on a EZ-" & _
        "VOTE slide.")
        '
        'lblCountdownSound
        '
        Me.lblCountdownSound.AutoEllipsis = True
        Me.lblCountdownSound.Location = New System.Drawing.Point(139, 53)
        Me.lblCountdownSound.Name = "lblCountdownSound"
        Me.lblCountdownSound.Size = New System.Drawing.Size(100, 13)
        Me.lblCountdownSound.TabIndex = 3
        Me.lblCountdownSound.Tag = "TicToc.wav"
        Me.lblCountdownSound.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblCountdownSound, "Specifies the default sound that is to be played during clock countdown.")
        '
        'lblParticipantLeaderBoard
        '
        Me.lblParticipantLeaderBoard.AutoSize = True
        Me.lblParticipantLeaderBoard.Location = New System.Drawing.Point(138, 35)
        Me.lblParticipantLeaderBoard.Name = "lblParticipantLeaderBoard"
        Me.lblParticipantLeaderBoard.Size = New System.Drawing.Size(42, 13)
        Me.lblParticipantLeaderBoard.TabIndex = 7
        Me.lblParticipantLeaderBoard.Tag = "5"
        Me.lblParticipantLeaderBoard.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblParticipantLeaderBoard, "Determines the number of Participants to be displayed on the Participant Leader B" & _
        "oard slide.")
        '
        'lblTeamsLeaderBoard
        '
        Me.lblTeamsLeaderBoard.AutoSize = True
        Me.lblTeamsLeaderBoard.Location = New System.Drawing.Point(138, 56)
        Me.lblTeamsLeaderBoard.Name = "lblTeamsLeaderBoard"
        Me.lblTeamsLeaderBoard.Size = New System.Drawing.Size(42, 13)
        Me.lblTeamsLeaderBoard.TabIndex = 3
        Me.lblTeamsLeaderBoard.Tag = "5"
        Me.lblTeamsLeaderBoard.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblTeamsLeaderBoard, "Determines number of teams to be displayed on the Team Leader Board slide.")
        '
        'lblAnswerNowAutoInsert
        '
        Me.lblAnswerNowAutoInsert.AutoSize = True
        Me.lblAnswerNowAutoInsert.Location = New System.Drawing.Point(137, 75)
        Me.lblAnswerNowAutoInsert.Name = "lblAnswerNowAutoInsert"
        Me.lblAnswerNowAutoInsert.Size = New System.Drawing.Size(42, 13)
        Me.lblAnswerNowAutoInsert.TabIndex = 7
        Me.lblAnswerNowAutoInsert.Tag = "No"
        Me.lblAnswerNowAutoInsert.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblAnswerNowAutoInsert, "Automatically puts a message on every question slide indicating to the audience t" & _
        "o answer now.")
        '
        'lblAnswerNowText
        '
        Me.lblAnswerNowText.AutoEllipsis = True
        Me.lblAnswerNowText.Location = New System.Drawing.Point(137, 54)
        Me.lblAnswerNowText.Name = "lblAnswerNowText"
        Me.lblAnswerNowText.Size = New System.Drawing.Size(100, 13)
        Me.lblAnswerNowText.TabIndex = 5
        Me.lblAnswerNowText.Tag = "Answer Now"
        Me.lblAnswerNowText.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblAnswerNowText, "Sets the text displayed in the answer now shape inserted on question slides.")
        '
        'lblChartType
        '
        Me.lblChartType.AutoSize = True
        Me.lblChartType.Location = New System.Drawing.Point(138, 161)
        Me.lblChartType.Name = "lblChartType"
        Me.lblChartType.Size = New System.Drawing.Size(42, 13)
        Me.lblChartType.TabIndex = 9
        Me.lblChartType.Tag = "Horizontal"
        Me.lblChartType.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblChartType, "Specifies the chart type that will be  inserted when question slide is inserted.")
        '
        'lblChartModel
        '
        Me.lblChartModel.AutoSize = True
        Me.lblChartModel.Location = New System.Drawing.Point(138, 140)
        Me.lblChartModel.Name = "lblChartModel"
        Me.lblChartModel.Size = New System.Drawing.Size(42, 13)
        Me.lblChartModel.TabIndex = 3
        Me.lblChartModel.Tag = "3D"
        Me.lblChartModel.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblChartModel, "Specifies the chart model that will be inserted when question slide is inserted.")
        '
        'lblChartColor
        '
        Me.lblChartColor.AutoEllipsis = True
        Me.lblChartColor.Location = New System.Drawing.Point(138, 35)
        Me.lblChartColor.Name = "lblChartColor"
        Me.lblChartColor.Size = New System.Drawing.Size(100, 13)
        Me.lblChartColor.TabIndex = 7
        Me.lblChartColor.Tag = "Use PowerPoint Color Scheme"
        Me.lblChartColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblChartColor, "Specifies if EZ-VOTE utilizes default or user defined color scheme.")
        '
        'lblXAxisLabel
        '
        Me.lblXAxisLabel.AutoSize = True
        Me.lblXAxisLabel.Location = New System.Drawing.Point(138, 119)
        Me.lblXAxisLabel.Name = "lblXAxisLabel"
        Me.lblXAxisLabel.Size = New System.Drawing.Size(42, 13)
        Me.lblXAxisLabel.TabIndex = 3
        Me.lblXAxisLabel.Tag = "Full Text"
        Me.lblXAxisLabel.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblXAxisLabel, "Specifies the view of X-Axis Labels in the vertical chart.")
        '
        'lblPercentageDecimalPlaces
        '
        Me.lblPercentageDecimalPlaces.AutoSize = True
        Me.lblPercentageDecimalPlaces.Location = New System.Drawing.Point(138, 98)
        Me.lblPercentageDecimalPlaces.Name = "lblPercentageDecimalPlaces"
        Me.lblPercentageDecimalPlaces.Size = New System.Drawing.Size(42, 13)
        Me.lblPercentageDecimalPlaces.TabIndex = 3
        Me.lblPercentageDecimalPlaces.Tag = "0"
        Me.lblPercentageDecimalPlaces.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblPercentageDecimalPlaces, "Specifies how the Percentage values are to be displayed on chart. Valid formats a" & _
        "re 0 (0%), 1 (0.0%), 2 (0.00%).")
        '
        'lblVotesView
        '
        Me.lblVotesView.AutoSize = True
        Me.lblVotesView.Location = New System.Drawing.Point(138, 77)
        Me.lblVotesView.Name = "lblVotesView"
        Me.lblVotesView.Size = New System.Drawing.Size(42, 13)
        Me.lblVotesView.TabIndex = 3
        Me.lblVotesView.Tag = "Percentage"
        Me.lblVotesView.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblVotesView, "Specifies the view of votes in the chart.")
        '
        'lblChartLabelsColor
        '
        Me.lblChartLabelsColor.Location = New System.Drawing.Point(138, 56)
        Me.lblChartLabelsColor.Name = "lblChartLabelsColor"
        Me.lblChartLabelsColor.Size = New System.Drawing.Size(50, 13)
        Me.lblChartLabelsColor.TabIndex = 3
        Me.lblChartLabelsColor.Tag = "0,0,0"
        Me.lblChartLabelsColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblChartLabelsColor, "Specifies the color of labels in the chart.")
        '
        'lblDisplayAnswerImagesWithResponses
        '
        Me.lblDisplayAnswerImagesWithResponses.AutoSize = True
        Me.lblDisplayAnswerImagesWithResponses.Location = New System.Drawing.Point(179, 55)
        Me.lblDisplayAnswerImagesWithResponses.Name = "lblDisplayAnswerImagesWithResponses"
        Me.lblDisplayAnswerImagesWithResponses.Size = New System.Drawing.Size(42, 13)
        Me.lblDisplayAnswerImagesWithResponses.TabIndex = 17
        Me.lblDisplayAnswerImagesWithResponses.Tag = "Yes"
        Me.lblDisplayAnswerImagesWithResponses.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblDisplayAnswerImagesWithResponses, "Specifies whether to show images when polling responses are displayed.")
        '
        'lblDisplayAnswerTextDuringVote
        '
        Me.lblDisplayAnswerTextDuringVote.AutoSize = True
        Me.lblDisplayAnswerTextDuringVote.Location = New System.Drawing.Point(179, 76)
        Me.lblDisplayAnswerTextDuringVote.Name = "lblDisplayAnswerTextDuringVote"
        Me.lblDisplayAnswerTextDuringVote.Size = New System.Drawing.Size(42, 13)
        Me.lblDisplayAnswerTextDuringVote.TabIndex = 13
        Me.lblDisplayAnswerTextDuringVote.Tag = "Yes"
        Me.lblDisplayAnswerTextDuringVote.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblDisplayAnswerTextDuringVote, "Specifies whether to show answer text while polling is Open.")
        '
        'lblDisplayAnswerTextWithResponses
        '
        Me.lblDisplayAnswerTextWithResponses.AutoSize = True
        Me.lblDisplayAnswerTextWithResponses.Location = New System.Drawing.Point(179, 97)
        Me.lblDisplayAnswerTextWithResponses.Name = "lblDisplayAnswerTextWithResponses"
        Me.lblDisplayAnswerTextWithResponses.Size = New System.Drawing.Size(42, 13)
        Me.lblDisplayAnswerTextWithResponses.TabIndex = 3
        Me.lblDisplayAnswerTextWithResponses.Tag = "Yes"
        Me.lblDisplayAnswerTextWithResponses.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblDisplayAnswerTextWithResponses, "Specifies whether to show answer text when polling responses are displayed.")
        '
        'lblDisplayAnswerImagesDuringVote
        '
        Me.lblDisplayAnswerImagesDuringVote.AutoSize = True
        Me.lblDisplayAnswerImagesDuringVote.Location = New System.Drawing.Point(179, 34)
        Me.lblDisplayAnswerImagesDuringVote.Name = "lblDisplayAnswerImagesDuringVote"
        Me.lblDisplayAnswerImagesDuringVote.Size = New System.Drawing.Size(42, 13)
        Me.lblDisplayAnswerImagesDuringVote.TabIndex = 3
        Me.lblDisplayAnswerImagesDuringVote.Tag = "Yes"
        Me.lblDisplayAnswerImagesDuringVote.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblDisplayAnswerImagesDuringVote, "Specifies whether to show images while polling is Open.")
        '
        'lblShowControlBar
        '
        Me.lblShowControlBar.AutoEllipsis = True
        Me.lblShowControlBar.Location = New System.Drawing.Point(148, 138)
        Me.lblShowControlBar.Name = "lblShowControlBar"
        Me.lblShowControlBar.Size = New System.Drawing.Size(100, 13)
        Me.lblShowControlBar.TabIndex = 21
        Me.lblShowControlBar.Tag = "Slides with EZ-VOTE Objects"
        Me.lblShowControlBar.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblShowControlBar, "Specifies whether the Control bar is to be displayed during Slide Show.")
        '
        'lblInputSource
        '
        Me.lblInputSource.AutoSize = True
        Me.lblInputSource.Location = New System.Drawing.Point(148, 117)
        Me.lblInputSource.Name = "lblInputSource"
        Me.lblInputSource.Size = New System.Drawing.Size(42, 13)
        Me.lblInputSource.TabIndex = 21
        Me.lblInputSource.Tag = "Simulated Data"
        Me.lblInputSource.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblInputSource, "Determines the source of responses.")
        '
        'lblSimulatedVoteCount
        '
        Me.lblSimulatedVoteCount.AutoSize = True
        Me.lblSimulatedVoteCount.Location = New System.Drawing.Point(148, 54)
        Me.lblSimulatedVoteCount.Name = "lblSimulatedVoteCount"
        Me.lblSimulatedVoteCount.Size = New System.Drawing.Size(42, 13)
        Me.lblSimulatedVoteCount.TabIndex = 17
        Me.lblSimulatedVoteCount.Tag = "50"
        Me.lblSimulatedVoteCount.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblSimulatedVoteCount, "Sets the vote count for simulated data.")
        '
        'lblShowResults
        '
        Me.lblShowResults.AutoSize = True
        Me.lblShowResults.Location = New System.Drawing.Point(148, 75)
        Me.lblShowResults.Name = "lblShowResults"
        Me.lblShowResults.Size = New System.Drawing.Size(42, 13)
        Me.lblShowResults.TabIndex = 13
        Me.lblShowResults.Tag = "Yes"
        Me.lblShowResults.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblShowResults, "Specifies whether to show the results automatically when polling has closed." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "'Delay' displays results - but waits until user provi" & _
        "des an additional mouse-click" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or SPACEBAR / RIGHT ARROW key press.")
        '
        'lblInsertObjectUsingColor
        '
        Me.lblInsertObjectUsingColor.AutoSize = True
        Me.lblInsertObjectUsingColor.Location = New System.Drawing.Point(148, 96)
        Me.lblInsertObjectUsingColor.Name = "lblInsertObjectUsingColor"
        Me.lblInsertObjectUsingColor.Size = New System.Drawing.Size(42, 13)
        Me.lblInsertObjectUsingColor.TabIndex = 3
        Me.lblInsertObjectUsingColor.Tag = "Blue"
        Me.lblInsertObjectUsingColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblInsertObjectUsingColor, "Specifies color of objects.")
        '
        'lblCorrectAnswerIndicator
        '
        Me.lblCorrectAnswerIndicator.AutoSize = True
        Me.lblCorrectAnswerIndicator.Location = New System.Drawing.Point(148, 33)
        Me.lblCorrectAnswerIndicator.Name = "lblCorrectAnswerIndicator"
        Me.lblCorrectAnswerIndicator.Size = New System.Drawing.Size(42, 13)
        Me.lblCorrectAnswerIndicator.TabIndex = 3
        Me.lblCorrectAnswerIndicator.Tag = "Checkmark"
        Me.lblCorrectAnswerIndicator.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblCorrectAnswerIndicator, "Specifies the default image for the Correct Answer Indicator.")
        '
        'lblteamIdentificationItem
        '
        Me.lblteamIdentificationItem.AutoEllipsis = True
        Me.lblteamIdentificationItem.Location = New System.Drawing.Point(138, 135)
        Me.lblteamIdentificationItem.Name = "lblteamIdentificationItem"
        Me.lblteamIdentificationItem.Size = New System.Drawing.Size(76, 13)
        Me.lblteamIdentificationItem.TabIndex = 14
        Me.lblteamIdentificationItem.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblteamIdentificationItem, "Refines the source from which teams are assigned.")
        '
        'lblTeamScoringDecimalPlaces
        '
        Me.lblTeamScoringDecimalPlaces.AutoSize = True
        Me.lblTeamScoringDecimalPlaces.Location = New System.Drawing.Point(138, 33)
        Me.lblTeamScoringDecimalPlaces.Name = "lblTeamScoringDecimalPlaces"
        Me.lblTeamScoringDecimalPlaces.Size = New System.Drawing.Size(42, 13)
        Me.lblTeamScoringDecimalPlaces.TabIndex = 11
        Me.lblTeamScoringDecimalPlaces.Tag = "1"
        Me.lblTeamScoringDecimalPlaces.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblTeamScoringDecimalPlaces, "Determines how many decimal places are used for Team Scoring. Valid formats are " & _
        "0 (0%), 1 (0.0%), 2 (0.00%).")
        '
        'lblTeamScoringType
        '
        Me.lblTeamScoringType.AutoSize = True
        Me.lblTeamScoringType.Location = New System.Drawing.Point(138, 54)
        Me.lblTeamScoringType.Name = "lblTeamScoringType"
        Me.lblTeamScoringType.Size = New System.Drawing.Size(42, 13)
        Me.lblTeamScoringType.TabIndex = 9
        Me.lblTeamScoringType.Tag = "Voting pads only"
        Me.lblTeamScoringType.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblTeamScoringType, "Determines if all of the keypads that are assigned to teams are to be scored or o" & _
        "nly the ones that have voted.")
        '
        'lblTeamIdentificationType
        '
        Me.lblTeamIdentificationType.AutoSize = True
        Me.lblTeamIdentificationType.Location = New System.Drawing.Point(138, 96)
        Me.lblTeamIdentificationType.Name = "lblTeamIdentificationType"
        Me.lblTeamIdentificationType.Size = New System.Drawing.Size(42, 13)
        Me.lblTeamIdentificationType.TabIndex = 7
        Me.lblTeamIdentificationType.Tag = "None"
        Me.lblTeamIdentificationType.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblTeamIdentificationType, "Specifies the source from which teams are assigned.")
        '
        'lblTeamColor
        '
        Me.lblTeamColor.AutoEllipsis = True
        Me.lblTeamColor.Location = New System.Drawing.Point(138, 75)
        Me.lblTeamColor.Name = "lblTeamColor"
        Me.lblTeamColor.Size = New System.Drawing.Size(87, 13)
        Me.lblTeamColor.TabIndex = 3
        Me.lblTeamColor.Tag = "Use PowerPoint Color Scheme"
        Me.lblTeamColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblTeamColor, "Specifies if EZ-VOTE utilizes default or user defined color scheme.")
        '
        'cpTeamNames
        '
        Me.cpTeamNames.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpTeamNames.AutoScroll = True
        Me.cpTeamNames.BackColor = System.Drawing.Color.AliceBlue
        Me.cpTeamNames.Controls.Add(Me.Label5)
        Me.cpTeamNames.Controls.Add(Me.Label21)
        Me.cpTeamNames.Controls.Add(Me.Label35)
        Me.cpTeamNames.Controls.Add(Me.Label45)
        Me.cpTeamNames.Controls.Add(Me.Label49)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName1)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName2)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName3)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName4)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName5)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName6)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName7)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName8)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName9)
        Me.cpTeamNames.Controls.Add(Me.lblTeamName10)
        Me.cpTeamNames.Controls.Add(Me.Label18)
        Me.cpTeamNames.Controls.Add(Me.Label3)
        Me.cpTeamNames.Controls.Add(Me.Label27)
        Me.cpTeamNames.Controls.Add(Me.Label47)
        Me.cpTeamNames.Controls.Add(Me.Label39)
        Me.cpTeamNames.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpTeamNames.Image = Nothing
        Me.cpTeamNames.Location = New System.Drawing.Point(8, 463)
        Me.cpTeamNames.Name = "cpTeamNames"
        Me.cpTeamNames.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpTeamNames.Size = New System.Drawing.Size(253, 70)
        Me.cpTeamNames.StartColour = System.Drawing.Color.White
        Me.cpTeamNames.TabIndex = 1001
        Me.cpTeamNames.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpTeamNames.TitleFontColour = System.Drawing.Color.Navy
        Me.cpTeamNames.TitleText = "Team Names"
        ToolTip1.SetToolTip(Me.cpTeamNames, "Determines team names.")
        Me.cpTeamNames.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Team 01"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(13, 74)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(49, 13)
        Me.Label21.TabIndex = 8
        Me.Label21.Text = "Team 03"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(13, 116)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(49, 13)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "Team 05"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(13, 158)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(49, 13)
        Me.Label45.TabIndex = 8
        Me.Label45.Text = "Team 07"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(13, 200)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(49, 13)
        Me.Label49.TabIndex = 8
        Me.Label49.Text = "Team 09"
        '
        'lblTeamName1
        '
        Me.lblTeamName1.AutoEllipsis = True
        Me.lblTeamName1.Location = New System.Drawing.Point(135, 32)
        Me.lblTeamName1.Name = "lblTeamName1"
        Me.lblTeamName1.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName1.TabIndex = 3
        Me.lblTeamName1.Text = "(Empty)"
        '
        'lblTeamName2
        '
        Me.lblTeamName2.AutoEllipsis = True
        Me.lblTeamName2.Location = New System.Drawing.Point(135, 53)
        Me.lblTeamName2.Name = "lblTeamName2"
        Me.lblTeamName2.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName2.TabIndex = 3
        Me.lblTeamName2.Text = "(Empty)"
        '
        'lblTeamName3
        '
        Me.lblTeamName3.AutoEllipsis = True
        Me.lblTeamName3.Location = New System.Drawing.Point(135, 74)
        Me.lblTeamName3.Name = "lblTeamName3"
        Me.lblTeamName3.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName3.TabIndex = 3
        Me.lblTeamName3.Text = "(Empty)"
        '
        'lblTeamName4
        '
        Me.lblTeamName4.AutoEllipsis = True
        Me.lblTeamName4.Location = New System.Drawing.Point(135, 95)
        Me.lblTeamName4.Name = "lblTeamName4"
        Me.lblTeamName4.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName4.TabIndex = 3
        Me.lblTeamName4.Text = "(Empty)"
        '
        'lblTeamName5
        '
        Me.lblTeamName5.AutoEllipsis = True
        Me.lblTeamName5.Location = New System.Drawing.Point(135, 116)
        Me.lblTeamName5.Name = "lblTeamName5"
        Me.lblTeamName5.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName5.TabIndex = 3
        Me.lblTeamName5.Text = "(Empty)"
        '
        'lblTeamName6
        '
        Me.lblTeamName6.AutoEllipsis = True
        Me.lblTeamName6.Location = New System.Drawing.Point(135, 137)
        Me.lblTeamName6.Name = "lblTeamName6"
        Me.lblTeamName6.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName6.TabIndex = 3
        Me.lblTeamName6.Text = "(Empty)"
        '
        'lblTeamName7
        '
        Me.lblTeamName7.AutoEllipsis = True
        Me.lblTeamName7.Location = New System.Drawing.Point(135, 158)
        Me.lblTeamName7.Name = "lblTeamName7"
        Me.lblTeamName7.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName7.TabIndex = 3
        Me.lblTeamName7.Text = "(Empty)"
        '
        'lblTeamName8
        '
        Me.lblTeamName8.AutoEllipsis = True
        Me.lblTeamName8.Location = New System.Drawing.Point(135, 179)
        Me.lblTeamName8.Name = "lblTeamName8"
        Me.lblTeamName8.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName8.TabIndex = 3
        Me.lblTeamName8.Text = "(Empty)"
        '
        'lblTeamName9
        '
        Me.lblTeamName9.AutoEllipsis = True
        Me.lblTeamName9.Location = New System.Drawing.Point(135, 200)
        Me.lblTeamName9.Name = "lblTeamName9"
        Me.lblTeamName9.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName9.TabIndex = 3
        Me.lblTeamName9.Text = "(Empty)"
        '
        'lblTeamName10
        '
        Me.lblTeamName10.AutoEllipsis = True
        Me.lblTeamName10.Location = New System.Drawing.Point(135, 221)
        Me.lblTeamName10.Name = "lblTeamName10"
        Me.lblTeamName10.Size = New System.Drawing.Size(90, 13)
        Me.lblTeamName10.TabIndex = 3
        Me.lblTeamName10.Text = "(Empty)"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(13, 53)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(49, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Team 02"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Team 04"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(13, 137)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(49, 13)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "Team 06"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(13, 221)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(49, 13)
        Me.Label47.TabIndex = 4
        Me.Label47.Text = "Team 10"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(13, 179)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(49, 13)
        Me.Label39.TabIndex = 4
        Me.Label39.Text = "Team 08"
        '
        'lblResponseCounterAutoInsert
        '
        Me.lblResponseCounterAutoInsert.AutoSize = True
        Me.lblResponseCounterAutoInsert.Location = New System.Drawing.Point(117, 74)
        Me.lblResponseCounterAutoInsert.Name = "lblResponseCounterAutoInsert"
        Me.lblResponseCounterAutoInsert.Size = New System.Drawing.Size(42, 13)
        Me.lblResponseCounterAutoInsert.TabIndex = 7
        Me.lblResponseCounterAutoInsert.Tag = "No"
        Me.lblResponseCounterAutoInsert.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblResponseCounterAutoInsert, "Determines if response counter is to be auto inserted when an EZ-VOTE slide is in" & _
        "serted.")
        '
        'lblResponseCounterStyle
        '
        Me.lblResponseCounterStyle.AutoSize = True
        Me.lblResponseCounterStyle.Location = New System.Drawing.Point(117, 32)
        Me.lblResponseCounterStyle.Name = "lblResponseCounterStyle"
        Me.lblResponseCounterStyle.Size = New System.Drawing.Size(42, 13)
        Me.lblResponseCounterStyle.TabIndex = 3
        Me.lblResponseCounterStyle.Tag = "Circle"
        Me.lblResponseCounterStyle.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblResponseCounterStyle, "Specifies the default style of response counter that will be inserted.")
        '
        'lblResponseCounterDisplayValue
        '
        Me.lblResponseCounterDisplayValue.AutoSize = True
        Me.lblResponseCounterDisplayValue.Location = New System.Drawing.Point(117, 53)
        Me.lblResponseCounterDisplayValue.Name = "lblResponseCounterDisplayValue"
        Me.lblResponseCounterDisplayValue.Size = New System.Drawing.Size(42, 13)
        Me.lblResponseCounterDisplayValue.TabIndex = 5
        Me.lblResponseCounterDisplayValue.Tag = "# of Votes Received"
        Me.lblResponseCounterDisplayValue.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblResponseCounterDisplayValue, "Determines the value format to be displayed in the response counter.")
        '
        'lblGridFillStyle
        '
        Me.lblGridFillStyle.AutoSize = True
        Me.lblGridFillStyle.Location = New System.Drawing.Point(147, 73)
        Me.lblGridFillStyle.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblGridFillStyle.Name = "lblGridFillStyle"
        Me.lblGridFillStyle.Size = New System.Drawing.Size(42, 13)
        Me.lblGridFillStyle.TabIndex = 3
        Me.lblGridFillStyle.Tag = "Answered"
        Me.lblGridFillStyle.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblGridFillStyle, "Specifies whether the grid cells will fill upon receipt of any answer or only a c" & _
        "orrect answer.")
        '
        'lblGridAutoInsert
        '
        Me.lblGridAutoInsert.AutoSize = True
        Me.lblGridAutoInsert.Location = New System.Drawing.Point(147, 179)
        Me.lblGridAutoInsert.Name = "lblGridAutoInsert"
        Me.lblGridAutoInsert.Size = New System.Drawing.Size(42, 13)
        Me.lblGridAutoInsert.TabIndex = 7
        Me.lblGridAutoInsert.Tag = "No"
        Me.lblGridAutoInsert.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblGridAutoInsert, "Determines if response grid is to be auto inserted when an EZ-VOTE slide is inse" & _
        "rted.")
        '
        'lblGridFillColor
        '
        Me.lblGridFillColor.Location = New System.Drawing.Point(147, 115)
        Me.lblGridFillColor.Name = "lblGridFillColor"
        Me.lblGridFillColor.Size = New System.Drawing.Size(50, 13)
        Me.lblGridFillColor.TabIndex = 3
        Me.lblGridFillColor.Tag = "255,255,0"
        Me.lblGridFillColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblGridFillColor, "Determines the correct answer text color of the response grid.")
        '
        'lblGridOpacity
        '
        Me.lblGridOpacity.AutoSize = True
        Me.lblGridOpacity.Location = New System.Drawing.Point(147, 94)
        Me.lblGridOpacity.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblGridOpacity.Name = "lblGridOpacity"
        Me.lblGridOpacity.Size = New System.Drawing.Size(42, 13)
        Me.lblGridOpacity.TabIndex = 3
        Me.lblGridOpacity.Tag = "100%"
        Me.lblGridOpacity.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblGridOpacity, "Specifies the opacity of the response grid.")
        '
        'lblGridAlternateColor
        '
        Me.lblGridAlternateColor.Location = New System.Drawing.Point(147, 52)
        Me.lblGridAlternateColor.Name = "lblGridAlternateColor"
        Me.lblGridAlternateColor.Size = New System.Drawing.Size(50, 13)
        Me.lblGridAlternateColor.TabIndex = 3
        Me.lblGridAlternateColor.Tag = "62,158,255"
        Me.lblGridAlternateColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblGridAlternateColor, "Determines the alternate color of the response grid.")
        '
        'lblGridColor
        '
        Me.lblGridColor.Location = New System.Drawing.Point(147, 31)
        Me.lblGridColor.Name = "lblGridColor"
        Me.lblGridColor.Size = New System.Drawing.Size(50, 13)
        Me.lblGridColor.TabIndex = 3
        Me.lblGridColor.Tag = "176,216,255"
        Me.lblGridColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblGridColor, "Determines the text color or correct answer color of the response grid.")
        '
        'lblGridIncorrectColor
        '
        Me.lblGridIncorrectColor.Location = New System.Drawing.Point(147, 137)
        Me.lblGridIncorrectColor.Name = "lblGridIncorrectColor"
        Me.lblGridIncorrectColor.Size = New System.Drawing.Size(50, 13)
        Me.lblGridIncorrectColor.TabIndex = 11
        Me.lblGridIncorrectColor.Tag = "255,0,0"
        Me.lblGridIncorrectColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblGridIncorrectColor, "Determines the incorrect answer text color of the response grid.")
        '
        'lblGridTextStyle
        '
        Me.lblGridTextStyle.AutoSize = True
        Me.lblGridTextStyle.Location = New System.Drawing.Point(147, 158)
        Me.lblGridTextStyle.Name = "lblGridTextStyle"
        Me.lblGridTextStyle.Size = New System.Drawing.Size(42, 13)
        Me.lblGridTextStyle.TabIndex = 13
        Me.lblGridTextStyle.Tag = "Keypad #"
        Me.lblGridTextStyle.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblGridTextStyle, "Displays selected descriptor values in grid cells.")
        '
        'lblResponseCounterTextColor
        '
        Me.lblResponseCounterTextColor.Location = New System.Drawing.Point(117, 95)
        Me.lblResponseCounterTextColor.Name = "lblResponseCounterTextColor"
        Me.lblResponseCounterTextColor.Size = New System.Drawing.Size(50, 13)
        Me.lblResponseCounterTextColor.TabIndex = 10
        Me.lblResponseCounterTextColor.Tag = "0,0,0"
        Me.lblResponseCounterTextColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblResponseCounterTextColor, "Determines the text color of the response counter.")
        '
        'lblResponseCounterFillColor
        '
        Me.lblResponseCounterFillColor.Location = New System.Drawing.Point(117, 116)
        Me.lblResponseCounterFillColor.Name = "lblResponseCounterFillColor"
        Me.lblResponseCounterFillColor.Size = New System.Drawing.Size(50, 13)
        Me.lblResponseCounterFillColor.TabIndex = 12
        Me.lblResponseCounterFillColor.Tag = "79,129,189"
        Me.lblResponseCounterFillColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblResponseCounterFillColor, "Determines the fill color of the response counter.")
        '
        'lblResponseCounterBorderColor
        '
        Me.lblResponseCounterBorderColor.Location = New System.Drawing.Point(117, 137)
        Me.lblResponseCounterBorderColor.Name = "lblResponseCounterBorderColor"
        Me.lblResponseCounterBorderColor.Size = New System.Drawing.Size(50, 13)
        Me.lblResponseCounterBorderColor.TabIndex = 14
        Me.lblResponseCounterBorderColor.Tag = "56,93,138"
        Me.lblResponseCounterBorderColor.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblResponseCounterBorderColor, "Determines the border color of the response counter.")
        '
        'lblControlBarPosition
        '
        Me.lblControlBarPosition.AutoEllipsis = True
        Me.lblControlBarPosition.Location = New System.Drawing.Point(148, 178)
        Me.lblControlBarPosition.Name = "lblControlBarPosition"
        Me.lblControlBarPosition.Size = New System.Drawing.Size(100, 13)
        Me.lblControlBarPosition.TabIndex = 24
        Me.lblControlBarPosition.Tag = "Top Left"
        Me.lblControlBarPosition.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblControlBarPosition, "Specifies Position of Control Bar")
        '
        'lblAnswerNowStyle
        '
        Me.lblAnswerNowStyle.AutoSize = True
        Me.lblAnswerNowStyle.Location = New System.Drawing.Point(137, 33)
        Me.lblAnswerNowStyle.Name = "lblAnswerNowStyle"
        Me.lblAnswerNowStyle.Size = New System.Drawing.Size(42, 13)
        Me.lblAnswerNowStyle.TabIndex = 3
        Me.lblAnswerNowStyle.Tag = "Explosion"
        Me.lblAnswerNowStyle.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblAnswerNowStyle, "Specifies the default answer now shape is to be inserted on question slides.")
        '
        'lblTeamScoreOrderType
        '
        Me.lblTeamScoreOrderType.AutoSize = True
        Me.lblTeamScoreOrderType.Location = New System.Drawing.Point(138, 116)
        Me.lblTeamScoreOrderType.Name = "lblTeamScoreOrderType"
        Me.lblTeamScoreOrderType.Size = New System.Drawing.Size(42, 13)
        Me.lblTeamScoreOrderType.TabIndex = 16
        Me.lblTeamScoreOrderType.Tag = "Ordinal order"
        Me.lblTeamScoreOrderType.Text = "(Empty)"
        ToolTip1.SetToolTip(Me.lblTeamScoreOrderType, "Specifies the sorting order of  score")
        '
        'lblSaveResultsToCloud
        '
        Me.lblSaveResultsToCloud.AutoSize = True
        Me.lblSaveResultsToCloud.Location = New System.Drawing.Point(147, 196)
        Me.lblSaveResultsToCloud.Name = "lblSaveResultsToCloud"
        Me.lblSaveResultsToCloud.Size = New System.Drawing.Size(42, 13)
        Me.lblSaveResultsToCloud.TabIndex = 25
        Me.lblSaveResultsToCloud.Tag = "On"
        Me.lblSaveResultsToCloud.Text = "(Empty)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Bullet Format"
        '
        'LabelCorrectPoint
        '
        Me.LabelCorrectPoint.AutoSize = True
        Me.LabelCorrectPoint.Location = New System.Drawing.Point(13, 56)
        Me.LabelCorrectPoint.Name = "LabelCorrectPoint"
        Me.LabelCorrectPoint.Size = New System.Drawing.Size(98, 13)
        Me.LabelCorrectPoint.TabIndex = 8
        Me.LabelCorrectPoint.Text = "Correct Point Value"
        '
        'LabelIncorrectPoint
        '
        Me.LabelIncorrectPoint.AutoSize = True
        Me.LabelIncorrectPoint.Location = New System.Drawing.Point(13, 77)
        Me.LabelIncorrectPoint.Name = "LabelIncorrectPoint"
        Me.LabelIncorrectPoint.Size = New System.Drawing.Size(106, 13)
        Me.LabelIncorrectPoint.TabIndex = 4
        Me.LabelIncorrectPoint.Text = "Incorrect Point Value"
        '
        'cpBar1
        '
        Me.cpBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.cpBar1.Border = 8
        Me.cpBar1.Controls.Add(Me.cpExportSettings)
        Me.cpBar1.Controls.Add(Me.cpCountDown)
        Me.cpBar1.Controls.Add(Me.cpLeaderBoard)
        Me.cpBar1.Controls.Add(Me.cpAnswerChoices)
        Me.cpBar1.Controls.Add(Me.cpAnserNow)
        Me.cpBar1.Location = New System.Drawing.Point(6, 12)
        Me.cpBar1.Name = "cpBar1"
        Me.cpBar1.Size = New System.Drawing.Size(269, 580)
        Me.cpBar1.Spacing = 8
        Me.cpBar1.TabIndex = 12
        '
        'cpExportSettings
        '
        Me.cpExportSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpExportSettings.BackColor = System.Drawing.Color.AliceBlue
        Me.cpExportSettings.Controls.Add(Me.Label20)
        Me.cpExportSettings.Controls.Add(Me.Label22)
        Me.cpExportSettings.Controls.Add(Me.lblExportPath)
        Me.cpExportSettings.Controls.Add(Me.lblExportType)
        Me.cpExportSettings.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpExportSettings.Image = Nothing
        Me.cpExportSettings.Location = New System.Drawing.Point(8, 463)
        Me.cpExportSettings.Name = "cpExportSettings"
        Me.cpExportSettings.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpExportSettings.Size = New System.Drawing.Size(253, 79)
        Me.cpExportSettings.StartColour = System.Drawing.Color.White
        Me.cpExportSettings.TabIndex = 7
        Me.cpExportSettings.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpExportSettings.TitleFontColour = System.Drawing.Color.Navy
        Me.cpExportSettings.TitleText = "Automatic Save & Export Settings"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(13, 35)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(62, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Export Path"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(13, 56)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(64, 13)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Export Type"
        '
        'cpCountDown
        '
        Me.cpCountDown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpCountDown.BackColor = System.Drawing.Color.AliceBlue
        Me.cpCountDown.Controls.Add(Me.Label6)
        Me.cpCountDown.Controls.Add(Me.LabelCDAutoInsert)
        Me.cpCountDown.Controls.Add(Me.Label10)
        Me.cpCountDown.Controls.Add(Me.Label8)
        Me.cpCountDown.Controls.Add(Me.lblCountdownStyle)
        Me.cpCountDown.Controls.Add(Me.lblCountdownAutoInsert)
        Me.cpCountDown.Controls.Add(Me.lblCountdownSeconds)
        Me.cpCountDown.Controls.Add(Me.lblCountdownSound)
        Me.cpCountDown.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpCountDown.Image = Nothing
        Me.cpCountDown.Location = New System.Drawing.Point(8, 337)
        Me.cpCountDown.Name = "cpCountDown"
        Me.cpCountDown.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpCountDown.Size = New System.Drawing.Size(253, 118)
        Me.cpCountDown.StartColour = System.Drawing.Color.White
        Me.cpCountDown.TabIndex = 2
        Me.cpCountDown.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpCountDown.TitleFontColour = System.Drawing.Color.Navy
        Me.cpCountDown.TitleText = "Countdown Clock"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Countdown Seconds"
        '
        'LabelCDAutoInsert
        '
        Me.LabelCDAutoInsert.AutoSize = True
        Me.LabelCDAutoInsert.Location = New System.Drawing.Point(14, 95)
        Me.LabelCDAutoInsert.Name = "LabelCDAutoInsert"
        Me.LabelCDAutoInsert.Size = New System.Drawing.Size(58, 13)
        Me.LabelCDAutoInsert.TabIndex = 6
        Me.LabelCDAutoInsert.Text = "Auto-Insert"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(14, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(87, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Countdown Style"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 53)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Countdown Sound"
        '
        'cpLeaderBoard
        '
        Me.cpLeaderBoard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpLeaderBoard.BackColor = System.Drawing.Color.AliceBlue
        Me.cpLeaderBoard.Controls.Add(Me.Label4)
        Me.cpLeaderBoard.Controls.Add(Me.Label11)
        Me.cpLeaderBoard.Controls.Add(Me.lblParticipantLeaderBoard)
        Me.cpLeaderBoard.Controls.Add(Me.lblTeamsLeaderBoard)
        Me.cpLeaderBoard.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpLeaderBoard.Image = Nothing
        Me.cpLeaderBoard.Location = New System.Drawing.Point(8, 250)
        Me.cpLeaderBoard.Name = "cpLeaderBoard"
        Me.cpLeaderBoard.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpLeaderBoard.Size = New System.Drawing.Size(253, 79)
        Me.cpLeaderBoard.StartColour = System.Drawing.Color.White
        Me.cpLeaderBoard.TabIndex = 3
        Me.cpLeaderBoard.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpLeaderBoard.TitleFontColour = System.Drawing.Color.Navy
        Me.cpLeaderBoard.TitleText = "Leader Board"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "# of Participants"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "# of Teams"
        '
        'cpAnswerChoices
        '
        Me.cpAnswerChoices.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpAnswerChoices.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cpAnswerChoices.BackColor = System.Drawing.Color.AliceBlue
        Me.cpAnswerChoices.Controls.Add(Me.lblPointsToClock)
        Me.cpAnswerChoices.Controls.Add(Me.Label1)
        Me.cpAnswerChoices.Controls.Add(Me.LabelPointsToClock)
        Me.cpAnswerChoices.Controls.Add(Me.cmbControl)
        Me.cpAnswerChoices.Controls.Add(Me.lblAnswerBulletFormat)
        Me.cpAnswerChoices.Controls.Add(Me.textBoxConrol)
        Me.cpAnswerChoices.Controls.Add(Me.LabelCorrectPoint)
        Me.cpAnswerChoices.Controls.Add(Me.lblDefaultCorrectPointValue)
        Me.cpAnswerChoices.Controls.Add(Me.LabelIncorrectPoint)
        Me.cpAnswerChoices.Controls.Add(Me.lblDefaultIncorrectPointValue)
        Me.cpAnswerChoices.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpAnswerChoices.Image = Nothing
        Me.cpAnswerChoices.Location = New System.Drawing.Point(8, 117)
        Me.cpAnswerChoices.Name = "cpAnswerChoices"
        Me.cpAnswerChoices.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpAnswerChoices.Size = New System.Drawing.Size(253, 125)
        Me.cpAnswerChoices.StartColour = System.Drawing.Color.White
        Me.cpAnswerChoices.TabIndex = 1
        Me.cpAnswerChoices.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpAnswerChoices.TitleFontColour = System.Drawing.Color.Navy
        Me.cpAnswerChoices.TitleText = "Answer Choices"
        '
        'lblPointsToClock
        '
        Me.lblPointsToClock.AutoSize = True
        Me.lblPointsToClock.Location = New System.Drawing.Point(139, 98)
        Me.lblPointsToClock.Name = "lblPointsToClock"
        Me.lblPointsToClock.Size = New System.Drawing.Size(42, 13)
        Me.lblPointsToClock.TabIndex = 15
        Me.lblPointsToClock.Tag = "No"
        Me.lblPointsToClock.Text = "(Empty)"
        '
        'LabelPointsToClock
        '
        Me.LabelPointsToClock.AutoSize = True
        Me.LabelPointsToClock.Location = New System.Drawing.Point(13, 98)
        Me.LabelPointsToClock.Name = "LabelPointsToClock"
        Me.LabelPointsToClock.Size = New System.Drawing.Size(78, 13)
        Me.LabelPointsToClock.TabIndex = 13
        Me.LabelPointsToClock.Text = "Points to Clock"
        '
        'cmbControl
        '
        Me.cmbControl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbControl.DropDownWidth = 150
        Me.cmbControl.FormattingEnabled = True
        Me.cmbControl.Location = New System.Drawing.Point(199, 35)
        Me.cmbControl.Name = "cmbControl"
        Me.cmbControl.Size = New System.Drawing.Size(106, 21)
        Me.cmbControl.TabIndex = 12
        Me.cmbControl.Visible = False
        '
        'textBoxConrol
        '
        Me.textBoxConrol.Location = New System.Drawing.Point(199, 62)
        Me.textBoxConrol.Name = "textBoxConrol"
        Me.textBoxConrol.Size = New System.Drawing.Size(106, 20)
        Me.textBoxConrol.TabIndex = 9
        Me.textBoxConrol.Visible = False
        '
        'cpAnserNow
        '
        Me.cpAnserNow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpAnserNow.BackColor = System.Drawing.Color.AliceBlue
        Me.cpAnserNow.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cpAnserNow.Controls.Add(Me.LabelAnswerNAuto)
        Me.cpAnserNow.Controls.Add(Me.Label32)
        Me.cpAnserNow.Controls.Add(Me.lblAnswerNowAutoInsert)
        Me.cpAnserNow.Controls.Add(Me.Label34)
        Me.cpAnserNow.Controls.Add(Me.lblAnswerNowStyle)
        Me.cpAnserNow.Controls.Add(Me.lblAnswerNowText)
        Me.cpAnserNow.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpAnserNow.Image = Nothing
        Me.cpAnserNow.Location = New System.Drawing.Point(8, 8)
        Me.cpAnserNow.Name = "cpAnserNow"
        Me.cpAnserNow.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpAnserNow.Size = New System.Drawing.Size(253, 101)
        Me.cpAnserNow.StartColour = System.Drawing.Color.White
        Me.cpAnserNow.TabIndex = 0
        Me.cpAnserNow.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte), True)
        Me.cpAnserNow.TitleFontColour = System.Drawing.Color.Navy
        Me.cpAnserNow.TitleText = "Answer Now"
        '
        'LabelAnswerNAuto
        '
        Me.LabelAnswerNAuto.AutoSize = True
        Me.LabelAnswerNAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAnswerNAuto.Location = New System.Drawing.Point(12, 75)
        Me.LabelAnswerNAuto.Name = "LabelAnswerNAuto"
        Me.LabelAnswerNAuto.Size = New System.Drawing.Size(58, 13)
        Me.LabelAnswerNAuto.TabIndex = 6
        Me.LabelAnswerNAuto.Text = "Auto Insert"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(12, 33)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(30, 13)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "Style"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(12, 54)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(28, 13)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Text"
        '
        'cpChart
        '
        Me.cpChart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpChart.BackColor = System.Drawing.Color.AliceBlue
        Me.cpChart.Controls.Add(Me.LabelChartType)
        Me.cpChart.Controls.Add(Me.lblChartType)
        Me.cpChart.Controls.Add(Me.Label7)
        Me.cpChart.Controls.Add(Me.Label14)
        Me.cpChart.Controls.Add(Me.Label33)
        Me.cpChart.Controls.Add(Me.Label9)
        Me.cpChart.Controls.Add(Me.Label121)
        Me.cpChart.Controls.Add(Me.Label13)
        Me.cpChart.Controls.Add(Me.lblChartModel)
        Me.cpChart.Controls.Add(Me.lblChartColor)
        Me.cpChart.Controls.Add(Me.lblXAxisLabel)
        Me.cpChart.Controls.Add(Me.lblPercentageDecimalPlaces)
        Me.cpChart.Controls.Add(Me.lblVotesView)
        Me.cpChart.Controls.Add(Me.lblChartLabelsColor)
        Me.cpChart.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpChart.Image = Nothing
        Me.cpChart.Location = New System.Drawing.Point(8, 8)
        Me.cpChart.Name = "cpChart"
        Me.cpChart.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpChart.Size = New System.Drawing.Size(280, 189)
        Me.cpChart.StartColour = System.Drawing.Color.White
        Me.cpChart.TabIndex = 0
        Me.cpChart.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpChart.TitleFontColour = System.Drawing.Color.Navy
        Me.cpChart.TitleText = "Chart"
        '
        'LabelChartType
        '
        Me.LabelChartType.AutoSize = True
        Me.LabelChartType.Location = New System.Drawing.Point(13, 161)
        Me.LabelChartType.Name = "LabelChartType"
        Me.LabelChartType.Size = New System.Drawing.Size(59, 13)
        Me.LabelChartType.TabIndex = 10
        Me.LabelChartType.Text = "Chart Type"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Chart Colors"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(13, 119)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(70, 13)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "X-Axis Labels"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(13, 140)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(64, 13)
        Me.Label33.TabIndex = 8
        Me.Label33.Text = "Chart Model"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(13, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(93, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Chart Label Colors"
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.Location = New System.Drawing.Point(13, 77)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(82, 13)
        Me.Label121.TabIndex = 8
        Me.Label121.Text = "Show Result As"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(13, 98)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Decimal Places"
        '
        'cpBar2
        '
        Me.cpBar2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.cpBar2.Border = 8
        Me.cpBar2.Controls.Add(Me.cpImagesAnswer)
        Me.cpBar2.Controls.Add(Me.cpOtherSettings)
        Me.cpBar2.Controls.Add(Me.cpChart)
        Me.cpBar2.Location = New System.Drawing.Point(274, 12)
        Me.cpBar2.Name = "cpBar2"
        Me.cpBar2.Size = New System.Drawing.Size(296, 542)
        Me.cpBar2.Spacing = 8
        Me.cpBar2.TabIndex = 13
        '
        'cpImagesAnswer
        '
        Me.cpImagesAnswer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpImagesAnswer.BackColor = System.Drawing.Color.AliceBlue
        Me.cpImagesAnswer.Controls.Add(Me.LabelDisplayAnswerImagesWithResponses)
        Me.cpImagesAnswer.Controls.Add(Me.lblDisplayAnswerImagesWithResponses)
        Me.cpImagesAnswer.Controls.Add(Me.LabelDisplayAnswerTextDuringVote)
        Me.cpImagesAnswer.Controls.Add(Me.lblDisplayAnswerTextDuringVote)
        Me.cpImagesAnswer.Controls.Add(Me.LabelDisplayAnswerTextWithResponses)
        Me.cpImagesAnswer.Controls.Add(Me.LabelDisplayAnswerImagesDuringVote)
        Me.cpImagesAnswer.Controls.Add(Me.lblDisplayAnswerTextWithResponses)
        Me.cpImagesAnswer.Controls.Add(Me.lblDisplayAnswerImagesDuringVote)
        Me.cpImagesAnswer.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpImagesAnswer.Image = Nothing
        Me.cpImagesAnswer.Location = New System.Drawing.Point(8, 392)
        Me.cpImagesAnswer.Name = "cpImagesAnswer"
        Me.cpImagesAnswer.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpImagesAnswer.Size = New System.Drawing.Size(280, 130)
        Me.cpImagesAnswer.StartColour = System.Drawing.Color.White
        Me.cpImagesAnswer.TabIndex = 3
        Me.cpImagesAnswer.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpImagesAnswer.TitleFontColour = System.Drawing.Color.Navy
        Me.cpImagesAnswer.TitleText = "Images As Answers"
        '
        'LabelDisplayAnswerImagesWithResponses
        '
        Me.LabelDisplayAnswerImagesWithResponses.AutoSize = True
        Me.LabelDisplayAnswerImagesWithResponses.Location = New System.Drawing.Point(12, 55)
        Me.LabelDisplayAnswerImagesWithResponses.Name = "LabelDisplayAnswerImagesWithResponses"
        Me.LabelDisplayAnswerImagesWithResponses.Size = New System.Drawing.Size(152, 13)
        Me.LabelDisplayAnswerImagesWithResponses.TabIndex = 18
        Me.LabelDisplayAnswerImagesWithResponses.Text = "Show Images With Responses"
        '
        'LabelDisplayAnswerTextDuringVote
        '
        Me.LabelDisplayAnswerTextDuringVote.AutoSize = True
        Me.LabelDisplayAnswerTextDuringVote.Location = New System.Drawing.Point(12, 76)
        Me.LabelDisplayAnswerTextDuringVote.Name = "LabelDisplayAnswerTextDuringVote"
        Me.LabelDisplayAnswerTextDuringVote.Size = New System.Drawing.Size(145, 13)
        Me.LabelDisplayAnswerTextDuringVote.TabIndex = 14
        Me.LabelDisplayAnswerTextDuringVote.Text = "Show Answers During Polling"
        '
        'LabelDisplayAnswerTextWithResponses
        '
        Me.LabelDisplayAnswerTextWithResponses.AutoSize = True
        Me.LabelDisplayAnswerTextWithResponses.Location = New System.Drawing.Point(12, 97)
        Me.LabelDisplayAnswerTextWithResponses.Name = "LabelDisplayAnswerTextWithResponses"
        Me.LabelDisplayAnswerTextWithResponses.Size = New System.Drawing.Size(158, 13)
        Me.LabelDisplayAnswerTextWithResponses.TabIndex = 8
        Me.LabelDisplayAnswerTextWithResponses.Text = "Show Answers With Responses"
        '
        'LabelDisplayAnswerImagesDuringVote
        '
        Me.LabelDisplayAnswerImagesDuringVote.AutoSize = True
        Me.LabelDisplayAnswerImagesDuringVote.Location = New System.Drawing.Point(12, 34)
        Me.LabelDisplayAnswerImagesDuringVote.Name = "LabelDisplayAnswerImagesDuringVote"
        Me.LabelDisplayAnswerImagesDuringVote.Size = New System.Drawing.Size(139, 13)
        Me.LabelDisplayAnswerImagesDuringVote.TabIndex = 8
        Me.LabelDisplayAnswerImagesDuringVote.Text = "Show Images During Polling"
        '
        'cpOtherSettings
        '
        Me.cpOtherSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpOtherSettings.AutoScroll = True
        Me.cpOtherSettings.BackColor = System.Drawing.Color.AliceBlue
        Me.cpOtherSettings.Controls.Add(Me.Label2)
        Me.cpOtherSettings.Controls.Add(Me.lblSaveResultsToCloud)
        Me.cpOtherSettings.Controls.Add(Me.lblControlBarPosition)
        Me.cpOtherSettings.Controls.Add(Me.LabelControlBarPosition)
        Me.cpOtherSettings.Controls.Add(Me.LabelInputSource)
        Me.cpOtherSettings.Controls.Add(Me.LabelShowControlBar)
        Me.cpOtherSettings.Controls.Add(Me.LabelEventLog)
        Me.cpOtherSettings.Controls.Add(Me.LabelSimulatedVoteCount)
        Me.cpOtherSettings.Controls.Add(Me.lblEventViewerLogging)
        Me.cpOtherSettings.Controls.Add(Me.lblShowControlBar)
        Me.cpOtherSettings.Controls.Add(Me.lblInputSource)
        Me.cpOtherSettings.Controls.Add(Me.lblSimulatedVoteCount)
        Me.cpOtherSettings.Controls.Add(Me.Label31)
        Me.cpOtherSettings.Controls.Add(Me.lblShowResults)
        Me.cpOtherSettings.Controls.Add(Me.Label15)
        Me.cpOtherSettings.Controls.Add(Me.Label16)
        Me.cpOtherSettings.Controls.Add(Me.lblInsertObjectUsingColor)
        Me.cpOtherSettings.Controls.Add(Me.lblCorrectAnswerIndicator)
        Me.cpOtherSettings.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpOtherSettings.Image = Nothing
        Me.cpOtherSettings.Location = New System.Drawing.Point(8, 205)
        Me.cpOtherSettings.Name = "cpOtherSettings"
        Me.cpOtherSettings.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpOtherSettings.Size = New System.Drawing.Size(280, 179)
        Me.cpOtherSettings.StartColour = System.Drawing.Color.White
        Me.cpOtherSettings.TabIndex = 2
        Me.cpOtherSettings.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpOtherSettings.TitleFontColour = System.Drawing.Color.Navy
        Me.cpOtherSettings.TitleText = "Other Settings"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 196)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Save Results to Cloud"
        '
        'LabelControlBarPosition
        '
        Me.LabelControlBarPosition.AutoSize = True
        Me.LabelControlBarPosition.Location = New System.Drawing.Point(13, 178)
        Me.LabelControlBarPosition.Name = "LabelControlBarPosition"
        Me.LabelControlBarPosition.Size = New System.Drawing.Size(99, 13)
        Me.LabelControlBarPosition.TabIndex = 23
        Me.LabelControlBarPosition.Text = "Control Bar Position"
        '
        'LabelInputSource
        '
        Me.LabelInputSource.AutoSize = True
        Me.LabelInputSource.Location = New System.Drawing.Point(13, 117)
        Me.LabelInputSource.Name = "LabelInputSource"
        Me.LabelInputSource.Size = New System.Drawing.Size(68, 13)
        Me.LabelInputSource.TabIndex = 22
        Me.LabelInputSource.Text = "Input Source"
        '
        'LabelShowControlBar
        '
        Me.LabelShowControlBar.AutoSize = True
        Me.LabelShowControlBar.Location = New System.Drawing.Point(13, 138)
        Me.LabelShowControlBar.Name = "LabelShowControlBar"
        Me.LabelShowControlBar.Size = New System.Drawing.Size(89, 13)
        Me.LabelShowControlBar.TabIndex = 22
        Me.LabelShowControlBar.Text = "Show Control Bar"
        '
        'LabelEventLog
        '
        Me.LabelEventLog.AutoSize = True
        Me.LabelEventLog.Location = New System.Drawing.Point(13, 158)
        Me.LabelEventLog.Name = "LabelEventLog"
        Me.LabelEventLog.Size = New System.Drawing.Size(76, 13)
        Me.LabelEventLog.TabIndex = 22
        Me.LabelEventLog.Text = "Event Logging"
        '
        'LabelSimulatedVoteCount
        '
        Me.LabelSimulatedVoteCount.AutoSize = True
        Me.LabelSimulatedVoteCount.Location = New System.Drawing.Point(13, 54)
        Me.LabelSimulatedVoteCount.Name = "LabelSimulatedVoteCount"
        Me.LabelSimulatedVoteCount.Size = New System.Drawing.Size(105, 13)
        Me.LabelSimulatedVoteCount.TabIndex = 18
        Me.LabelSimulatedVoteCount.Text = "# of Simulated Votes"
        '
        'lblEventViewerLogging
        '
        Me.lblEventViewerLogging.AutoEllipsis = True
        Me.lblEventViewerLogging.Location = New System.Drawing.Point(148, 158)
        Me.lblEventViewerLogging.Name = "lblEventViewerLogging"
        Me.lblEventViewerLogging.Size = New System.Drawing.Size(100, 13)
        Me.lblEventViewerLogging.TabIndex = 21
        Me.lblEventViewerLogging.Tag = "Enhanced"
        Me.lblEventViewerLogging.Text = "(Empty)"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(13, 75)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(72, 13)
        Me.Label31.TabIndex = 14
        Me.Label31.Text = "Show Results"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(13, 96)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(124, 13)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Insert Object Using Color"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(13, 33)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(123, 13)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "Correct Answer Indicator"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(10, 593)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(95, 29)
        Me.btnSave.TabIndex = 15
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.AutoSize = True
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.cpBar1)
        Me.pnlMain.Controls.Add(Me.cpBar2)
        Me.pnlMain.Controls.Add(Me.cpBar3)
        Me.pnlMain.Location = New System.Drawing.Point(10, 32)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(840, 595)
        Me.pnlMain.TabIndex = 15
        '
        'cpBar3
        '
        Me.cpBar3.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.cpBar3.Border = 8
        Me.cpBar3.Controls.Add(Me.cpTeamNames)
        Me.cpBar3.Controls.Add(Me.cpTeamSetting)
        Me.cpBar3.Controls.Add(Me.cpResponseCounter)
        Me.cpBar3.Controls.Add(Me.cpResponseGrid)
        Me.cpBar3.Location = New System.Drawing.Point(568, 12)
        Me.cpBar3.Name = "cpBar3"
        Me.cpBar3.Size = New System.Drawing.Size(269, 542)
        Me.cpBar3.Spacing = 8
        Me.cpBar3.TabIndex = 14
        '
        'cpTeamSetting
        '
        Me.cpTeamSetting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpTeamSetting.AutoScroll = True
        Me.cpTeamSetting.BackColor = System.Drawing.Color.AliceBlue
        Me.cpTeamSetting.Controls.Add(Me.lblTeamScoreOrderType)
        Me.cpTeamSetting.Controls.Add(Me.LabelScoreOrder)
        Me.cpTeamSetting.Controls.Add(Me.LabelTeamUsing)
        Me.cpTeamSetting.Controls.Add(Me.lblteamIdentificationItem)
        Me.cpTeamSetting.Controls.Add(Me.Label19)
        Me.cpTeamSetting.Controls.Add(Me.LabelTColor)
        Me.cpTeamSetting.Controls.Add(Me.LabelTScoringType)
        Me.cpTeamSetting.Controls.Add(Me.lblTeamScoringDecimalPlaces)
        Me.cpTeamSetting.Controls.Add(Me.lblTeamScoringType)
        Me.cpTeamSetting.Controls.Add(Me.LabelTAssignBy)
        Me.cpTeamSetting.Controls.Add(Me.lblTeamIdentificationType)
        Me.cpTeamSetting.Controls.Add(Me.lblTeamColor)
        Me.cpTeamSetting.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpTeamSetting.Image = Nothing
        Me.cpTeamSetting.Location = New System.Drawing.Point(8, 317)
        Me.cpTeamSetting.Name = "cpTeamSetting"
        Me.cpTeamSetting.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpTeamSetting.Size = New System.Drawing.Size(253, 138)
        Me.cpTeamSetting.StartColour = System.Drawing.Color.White
        Me.cpTeamSetting.TabIndex = 105
        Me.cpTeamSetting.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpTeamSetting.TitleFontColour = System.Drawing.Color.Navy
        Me.cpTeamSetting.TitleText = "Team Settings"
        '
        'LabelScoreOrder
        '
        Me.LabelScoreOrder.AutoSize = True
        Me.LabelScoreOrder.Location = New System.Drawing.Point(13, 116)
        Me.LabelScoreOrder.Name = "LabelScoreOrder"
        Me.LabelScoreOrder.Size = New System.Drawing.Size(64, 13)
        Me.LabelScoreOrder.TabIndex = 15
        Me.LabelScoreOrder.Text = "Score Order"
        '
        'LabelTeamUsing
        '
        Me.LabelTeamUsing.AutoSize = True
        Me.LabelTeamUsing.Location = New System.Drawing.Point(12, 135)
        Me.LabelTeamUsing.Name = "LabelTeamUsing"
        Me.LabelTeamUsing.Size = New System.Drawing.Size(64, 13)
        Me.LabelTeamUsing.TabIndex = 13
        Me.LabelTeamUsing.Text = "Team Using"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 32)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(119, 13)
        Me.Label19.TabIndex = 10
        Me.Label19.Text = "Scoring Decimal Places"
        '
        'LabelTColor
        '
        Me.LabelTColor.AutoSize = True
        Me.LabelTColor.Location = New System.Drawing.Point(12, 75)
        Me.LabelTColor.Name = "LabelTColor"
        Me.LabelTColor.Size = New System.Drawing.Size(31, 13)
        Me.LabelTColor.TabIndex = 8
        Me.LabelTColor.Text = "Color"
        '
        'LabelTScoringType
        '
        Me.LabelTScoringType.AutoSize = True
        Me.LabelTScoringType.Location = New System.Drawing.Point(12, 54)
        Me.LabelTScoringType.Name = "LabelTScoringType"
        Me.LabelTScoringType.Size = New System.Drawing.Size(70, 13)
        Me.LabelTScoringType.TabIndex = 12
        Me.LabelTScoringType.Text = "Scoring Type"
        '
        'LabelTAssignBy
        '
        Me.LabelTAssignBy.AutoSize = True
        Me.LabelTAssignBy.Location = New System.Drawing.Point(12, 96)
        Me.LabelTAssignBy.Name = "LabelTAssignBy"
        Me.LabelTAssignBy.Size = New System.Drawing.Size(53, 13)
        Me.LabelTAssignBy.TabIndex = 6
        Me.LabelTAssignBy.Text = "Assign By"
        '
        'cpResponseCounter
        '
        Me.cpResponseCounter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpResponseCounter.AutoScroll = True
        Me.cpResponseCounter.BackColor = System.Drawing.Color.AliceBlue
        Me.cpResponseCounter.Controls.Add(Me.LabelResponseCBorderColor)
        Me.cpResponseCounter.Controls.Add(Me.lblResponseCounterBorderColor)
        Me.cpResponseCounter.Controls.Add(Me.LabelResponseCFillColor)
        Me.cpResponseCounter.Controls.Add(Me.lblResponseCounterFillColor)
        Me.cpResponseCounter.Controls.Add(Me.LabelResponseCTextColor)
        Me.cpResponseCounter.Controls.Add(Me.lblResponseCounterTextColor)
        Me.cpResponseCounter.Controls.Add(Me.lblResponseCounterDisplayValue)
        Me.cpResponseCounter.Controls.Add(Me.LabelResponseCAuto)
        Me.cpResponseCounter.Controls.Add(Me.Label55)
        Me.cpResponseCounter.Controls.Add(Me.lblResponseCounterStyle)
        Me.cpResponseCounter.Controls.Add(Me.lblResponseCounterAutoInsert)
        Me.cpResponseCounter.Controls.Add(Me.Label57)
        Me.cpResponseCounter.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpResponseCounter.Image = Nothing
        Me.cpResponseCounter.Location = New System.Drawing.Point(8, 215)
        Me.cpResponseCounter.Name = "cpResponseCounter"
        Me.cpResponseCounter.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpResponseCounter.Size = New System.Drawing.Size(253, 94)
        Me.cpResponseCounter.StartColour = System.Drawing.Color.White
        Me.cpResponseCounter.TabIndex = 104
        Me.cpResponseCounter.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpResponseCounter.TitleFontColour = System.Drawing.Color.Navy
        Me.cpResponseCounter.TitleText = "Vote Counter"
        '
        'LabelResponseCBorderColor
        '
        Me.LabelResponseCBorderColor.AutoSize = True
        Me.LabelResponseCBorderColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.LabelResponseCBorderColor.Location = New System.Drawing.Point(13, 137)
        Me.LabelResponseCBorderColor.Name = "LabelResponseCBorderColor"
        Me.LabelResponseCBorderColor.Size = New System.Drawing.Size(56, 12)
        Me.LabelResponseCBorderColor.TabIndex = 13
        Me.LabelResponseCBorderColor.Text = "Border Color"
        '
        'LabelResponseCFillColor
        '
        Me.LabelResponseCFillColor.AutoSize = True
        Me.LabelResponseCFillColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.LabelResponseCFillColor.Location = New System.Drawing.Point(13, 116)
        Me.LabelResponseCFillColor.Name = "LabelResponseCFillColor"
        Me.LabelResponseCFillColor.Size = New System.Drawing.Size(41, 12)
        Me.LabelResponseCFillColor.TabIndex = 11
        Me.LabelResponseCFillColor.Text = "Fill Color"
        '
        'LabelResponseCTextColor
        '
        Me.LabelResponseCTextColor.AutoSize = True
        Me.LabelResponseCTextColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.LabelResponseCTextColor.Location = New System.Drawing.Point(13, 95)
        Me.LabelResponseCTextColor.Name = "LabelResponseCTextColor"
        Me.LabelResponseCTextColor.Size = New System.Drawing.Size(47, 12)
        Me.LabelResponseCTextColor.TabIndex = 9
        Me.LabelResponseCTextColor.Text = "Text Color"
        '
        'LabelResponseCAuto
        '
        Me.LabelResponseCAuto.AutoSize = True
        Me.LabelResponseCAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelResponseCAuto.Location = New System.Drawing.Point(13, 74)
        Me.LabelResponseCAuto.Name = "LabelResponseCAuto"
        Me.LabelResponseCAuto.Size = New System.Drawing.Size(58, 13)
        Me.LabelResponseCAuto.TabIndex = 6
        Me.LabelResponseCAuto.Text = "Auto Insert"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(13, 32)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(30, 13)
        Me.Label55.TabIndex = 8
        Me.Label55.Text = "Style"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(13, 53)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(71, 13)
        Me.Label57.TabIndex = 4
        Me.Label57.Text = "Display Value"
        '
        'cpResponseGrid
        '
        Me.cpResponseGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cpResponseGrid.BackColor = System.Drawing.Color.AliceBlue
        Me.cpResponseGrid.Controls.Add(Me.Label41)
        Me.cpResponseGrid.Controls.Add(Me.Label25)
        Me.cpResponseGrid.Controls.Add(Me.Label29)
        Me.cpResponseGrid.Controls.Add(Me.lblGridTextStyle)
        Me.cpResponseGrid.Controls.Add(Me.Label36)
        Me.cpResponseGrid.Controls.Add(Me.lblGridIncorrectColor)
        Me.cpResponseGrid.Controls.Add(Me.Label40)
        Me.cpResponseGrid.Controls.Add(Me.LabelResponseGAuto)
        Me.cpResponseGrid.Controls.Add(Me.lblGridColor)
        Me.cpResponseGrid.Controls.Add(Me.Label42)
        Me.cpResponseGrid.Controls.Add(Me.Label43)
        Me.cpResponseGrid.Controls.Add(Me.lblGridAlternateColor)
        Me.cpResponseGrid.Controls.Add(Me.lblGridOpacity)
        Me.cpResponseGrid.Controls.Add(Me.lblGridFillColor)
        Me.cpResponseGrid.Controls.Add(Me.lblGridAutoInsert)
        Me.cpResponseGrid.Controls.Add(Me.lblGridFillStyle)
        Me.cpResponseGrid.EndColour = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.cpResponseGrid.Image = Nothing
        Me.cpResponseGrid.Location = New System.Drawing.Point(8, 8)
        Me.cpResponseGrid.Name = "cpResponseGrid"
        Me.cpResponseGrid.PanelState = Salamander.Windows.Forms.PanelState.Expanded
        Me.cpResponseGrid.Size = New System.Drawing.Size(253, 199)
        Me.cpResponseGrid.StartColour = System.Drawing.Color.White
        Me.cpResponseGrid.TabIndex = 106
        Me.cpResponseGrid.TitleFont = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cpResponseGrid.TitleFontColour = System.Drawing.Color.Navy
        Me.cpResponseGrid.TitleText = "Response Grid"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(13, 31)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(57, 13)
        Me.Label41.TabIndex = 8
        Me.Label41.Text = "Main Color"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(13, 158)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(54, 13)
        Me.Label25.TabIndex = 14
        Me.Label25.Text = "Text Style"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(13, 137)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(76, 13)
        Me.Label29.TabIndex = 12
        Me.Label29.Tag = "255,0,0"
        Me.Label29.Text = "Incorrect Color"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(13, 115)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(68, 13)
        Me.Label36.TabIndex = 10
        Me.Label36.Text = "Correct Color"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(13, 94)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(43, 13)
        Me.Label40.TabIndex = 8
        Me.Label40.Text = "Opacity"
        '
        'LabelResponseGAuto
        '
        Me.LabelResponseGAuto.AutoSize = True
        Me.LabelResponseGAuto.Location = New System.Drawing.Point(13, 179)
        Me.LabelResponseGAuto.Name = "LabelResponseGAuto"
        Me.LabelResponseGAuto.Size = New System.Drawing.Size(58, 13)
        Me.LabelResponseGAuto.TabIndex = 6
        Me.LabelResponseGAuto.Text = "Auto Insert"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(13, 52)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(113, 13)
        Me.Label42.TabIndex = 8
        Me.Label42.Text = "Alternative Main Color "
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(13, 73)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(45, 13)
        Me.Label43.TabIndex = 8
        Me.Label43.Text = "Fill Style"
        '
        'btnRestore
        '
        Me.btnRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRestore.Location = New System.Drawing.Point(111, 593)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(102, 29)
        Me.btnRestore.TabIndex = 15
        Me.btnRestore.Text = "Restore"
        Me.btnRestore.UseVisualStyleBackColor = True
        '
        'err
        '
        Me.err.ContainerControl = Me
        '
        'btnComputerDefault
        '
        Me.btnComputerDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnComputerDefault.AutoSize = True
        Me.btnComputerDefault.BackColor = System.Drawing.Color.White
        Me.btnComputerDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnComputerDefault.Location = New System.Drawing.Point(743, 4)
        Me.btnComputerDefault.Name = "btnComputerDefault"
        Me.btnComputerDefault.Size = New System.Drawing.Size(108, 23)
        Me.btnComputerDefault.TabIndex = 16
        Me.btnComputerDefault.Text = "Computer Defaults"
        Me.btnComputerDefault.UseVisualStyleBackColor = False
        '
        'btnPresentation
        '
        Me.btnPresentation.AutoSize = True
        Me.btnPresentation.BackColor = System.Drawing.Color.White
        Me.btnPresentation.Enabled = False
        Me.btnPresentation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPresentation.Location = New System.Drawing.Point(3, 3)
        Me.btnPresentation.Name = "btnPresentation"
        Me.btnPresentation.Size = New System.Drawing.Size(115, 22)
        Me.btnPresentation.TabIndex = 17
        Me.btnPresentation.Text = "Presentation Level"
        Me.btnPresentation.UseVisualStyleBackColor = False
        '
        'btnSlide
        '
        Me.btnSlide.AutoSize = True
        Me.btnSlide.BackColor = System.Drawing.Color.White
        Me.btnSlide.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSlide.Location = New System.Drawing.Point(135, 3)
        Me.btnSlide.Name = "btnSlide"
        Me.btnSlide.Size = New System.Drawing.Size(87, 22)
        Me.btnSlide.TabIndex = 18
        Me.btnSlide.Text = "Slide Level"
        Me.btnSlide.UseVisualStyleBackColor = False
        '
        'lblSlideNotCompatible
        '
        Me.lblSlideNotCompatible.AutoSize = True
        Me.lblSlideNotCompatible.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.lblSlideNotCompatible.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblSlideNotCompatible.ForeColor = System.Drawing.Color.Navy
        Me.lblSlideNotCompatible.Location = New System.Drawing.Point(198, 268)
        Me.lblSlideNotCompatible.Name = "lblSlideNotCompatible"
        Me.lblSlideNotCompatible.Size = New System.Drawing.Size(339, 13)
        Me.lblSlideNotCompatible.TabIndex = 19
        Me.lblSlideNotCompatible.Text = "Slide Level Settings are applicable only to EZ-VOTE slides"
        Me.lblSlideNotCompatible.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(199, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Panel1.Controls.Add(Me.lblSlideNotCompatible)
        Me.Panel1.Location = New System.Drawing.Point(10, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(840, 555)
        Me.Panel1.TabIndex = 20
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnPresentation, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnSlide, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(265, 28)
        Me.TableLayoutPanel1.TabIndex = 21
        '
        'NewSettingsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(860, 626)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.btnComputerDefault)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "NewSettingsDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Custom Level Settings"
        Me.cpTeamNames.ResumeLayout(False)
        Me.cpTeamNames.PerformLayout()
        CType(Me.cpBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cpBar1.ResumeLayout(False)
        Me.cpExportSettings.ResumeLayout(False)
        Me.cpExportSettings.PerformLayout()
        Me.cpCountDown.ResumeLayout(False)
        Me.cpCountDown.PerformLayout()
        Me.cpLeaderBoard.ResumeLayout(False)
        Me.cpLeaderBoard.PerformLayout()
        Me.cpAnswerChoices.ResumeLayout(False)
        Me.cpAnswerChoices.PerformLayout()
        Me.cpAnserNow.ResumeLayout(False)
        Me.cpAnserNow.PerformLayout()
        Me.cpChart.ResumeLayout(False)
        Me.cpChart.PerformLayout()
        CType(Me.cpBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cpBar2.ResumeLayout(False)
        Me.cpImagesAnswer.ResumeLayout(False)
        Me.cpImagesAnswer.PerformLayout()
        Me.cpOtherSettings.ResumeLayout(False)
        Me.cpOtherSettings.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        CType(Me.cpBar3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cpBar3.ResumeLayout(False)
        Me.cpTeamSetting.ResumeLayout(False)
        Me.cpTeamSetting.PerformLayout()
        Me.cpResponseCounter.ResumeLayout(False)
        Me.cpResponseCounter.PerformLayout()
        Me.cpResponseGrid.ResumeLayout(False)
        Me.cpResponseGrid.PerformLayout()
        CType(Me.err, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
