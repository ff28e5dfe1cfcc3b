Partial Class Main
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim btnNewSlideSplit As Microsoft.Office.Tools.Ribbon.RibbonSplitButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.btnTFSlide = Me.Factory.CreateRibbonButton
        Me.btnYesNoSlide = Me.Factory.CreateRibbonButton
        Me.btnLikeArtSlide = Me.Factory.CreateRibbonButton
        Me.Separator2 = Me.Factory.CreateRibbonSeparator
        Me.btnRatingSlide = Me.Factory.CreateRibbonButton
        Me.btnRankingSlide = Me.Factory.CreateRibbonButton
        Me.btnFocusSlide = Me.Factory.CreateRibbonButton
        Me.Separator3 = Me.Factory.CreateRibbonSeparator
        Me.btnCompareResSlide = Me.Factory.CreateRibbonButton
        Me.btnMultiVoteSlide = Me.Factory.CreateRibbonButton
        Me.btnTextingSlide = Me.Factory.CreateRibbonButton
        Me.btnSignIn = Me.Factory.CreateRibbonButton
        Me.btnDataFilterSlide = Me.Factory.CreateRibbonButton
        Me.Separator4 = Me.Factory.CreateRibbonSeparator
        Me.btnFastRespondSlide = Me.Factory.CreateRibbonButton
        Me.btnLeadingPartSlide = Me.Factory.CreateRibbonButton
        Me.btnTeamScoreSlide = Me.Factory.CreateRibbonButton
        Me.Separator5 = Me.Factory.CreateRibbonSeparator
        Me.btnElectionsSlide = Me.Factory.CreateRibbonButton
        Me.TabGFNew = Me.Factory.CreateRibbonTab
        Me.grpMain = Me.Factory.CreateRibbonGroup
        Me.btnNewSlide = Me.Factory.CreateRibbonButton
        Me.btnConvertGFSlide = Me.Factory.CreateRibbonButton
        Me.menuGraphType = Me.Factory.CreateRibbonSplitButton
        Me.btnHorizantalGType = Me.Factory.CreateRibbonButton
        Me.btnVerticalGType = Me.Factory.CreateRibbonButton
        Me.btnPieGtype = Me.Factory.CreateRibbonButton
        Me.btnDoughnutGType = Me.Factory.CreateRibbonButton
        Me.btnHBarGtype = Me.Factory.CreateRibbonButton
        Me.btnVBarGtype = Me.Factory.CreateRibbonButton
        Me.btnHorizontalStack = Me.Factory.CreateRibbonButton
        Me.btnVerticalStack = Me.Factory.CreateRibbonButton
        Me.menuObjects = Me.Factory.CreateRibbonSplitButton
        Me.btnCountDownClock = Me.Factory.CreateRibbonButton
        Me.btnResponceCount = Me.Factory.CreateRibbonButton
        Me.btnResponceGrid = Me.Factory.CreateRibbonButton
        Me.btnAnswerNow = Me.Factory.CreateRibbonButton
        Me.btnCorrectAnswerInd = Me.Factory.CreateRibbonButton
        Me.Separator6 = Me.Factory.CreateRibbonSeparator
        Me.btnAssignCorrctPoints = Me.Factory.CreateRibbonButton
        Me.Separator7 = Me.Factory.CreateRibbonSeparator
        Me.btnMean = Me.Factory.CreateRibbonButton
        Me.btnMedian = Me.Factory.CreateRibbonButton
        Me.btnMode = Me.Factory.CreateRibbonButton
        Me.Separator8 = Me.Factory.CreateRibbonSeparator
        Me.btnAssociateImages = Me.Factory.CreateRibbonButton
        Me.menuTools = Me.Factory.CreateRibbonMenu
        Me.btnBaseSettings = Me.Factory.CreateRibbonButton
        Me.btnNewSettings = Me.Factory.CreateRibbonButton
        Me.btnClearResponce = Me.Factory.CreateRibbonButton
        Me.btnRebuildChart = Me.Factory.CreateRibbonButton
        Me.btnPasteSpecial = Me.Factory.CreateRibbonButton
        Me.btnManageParticipantList = Me.Factory.CreateRibbonButton
        Me.btnResetARSData = Me.Factory.CreateRibbonButton
        Me.menuReports = Me.Factory.CreateRibbonMenu
        Me.btnResultByQues = Me.Factory.CreateRibbonButton
        Me.btnAllDataResults = Me.Factory.CreateRibbonButton
        Me.btnQuestionList = Me.Factory.CreateRibbonButton
        Me.btnGradedResults = Me.Factory.CreateRibbonButton
        Me.btnDataFiltering = Me.Factory.CreateRibbonButton
        Me.btnParticipantList = Me.Factory.CreateRibbonButton
        Me.btnStudentScore = Me.Factory.CreateRibbonButton
        Me.btnGameScores = Me.Factory.CreateRibbonButton
        Me.btnCompareResp = Me.Factory.CreateRibbonButton
        Me.btnWeightedReportSummary = Me.Factory.CreateRibbonButton
        Me.btnTextingReport = Me.Factory.CreateRibbonButton
        Me.btnMultiVote = Me.Factory.CreateRibbonButton
        Me.btnSignInResult = Me.Factory.CreateRibbonButton
        Me.btnBlockVoteResults = Me.Factory.CreateRibbonButton
        Me.menuHelp = Me.Factory.CreateRibbonMenu
        Me.btnTrainingVideo = Me.Factory.CreateRibbonButton
        Me.btnKnowledgeBase = Me.Factory.CreateRibbonButton
        Me.btnOnlineSupport = Me.Factory.CreateRibbonButton
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.btnAboutGF = Me.Factory.CreateRibbonButton
        Me.btnCheckUpdate = Me.Factory.CreateRibbonButton
        Me.btnUpgradePro = Me.Factory.CreateRibbonButton
        Me.btnEmailLogs = Me.Factory.CreateRibbonButton
        Me.btnSearchUserGuide = Me.Factory.CreateRibbonButton
        Me.btnBaseStatus = Me.Factory.CreateRibbonButton
        Me.grpLoad = Me.Factory.CreateRibbonGroup
        Me.btnGFLoad = Me.Factory.CreateRibbonButton
        btnNewSlideSplit = Me.Factory.CreateRibbonSplitButton
        Me.TabGFNew.SuspendLayout()
        Me.grpMain.SuspendLayout()
        Me.grpLoad.SuspendLayout()
        '
        'btnNewSlideSplit
        '
        btnNewSlideSplit.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        btnNewSlideSplit.Image = My.Resources.Resources.Untitled_2
        btnNewSlideSplit.Items.Add(Me.btnTFSlide)
        btnNewSlideSplit.Items.Add(Me.btnYesNoSlide)
        btnNewSlideSplit.Items.Add(Me.btnLikeArtSlide)
        btnNewSlideSplit.Items.Add(Me.Separator2)
        btnNewSlideSplit.Items.Add(Me.btnRatingSlide)
        btnNewSlideSplit.Items.Add(Me.btnRankingSlide)
        btnNewSlideSplit.Items.Add(Me.btnFocusSlide)
        btnNewSlideSplit.Items.Add(Me.Separator3)
        btnNewSlideSplit.Items.Add(Me.btnCompareResSlide)
        btnNewSlideSplit.Items.Add(Me.btnMultiVoteSlide)
        btnNewSlideSplit.Items.Add(Me.btnTextingSlide)
        btnNewSlideSplit.Items.Add(Me.btnSignIn)
        btnNewSlideSplit.Items.Add(Me.btnDataFilterSlide)
        btnNewSlideSplit.Items.Add(Me.Separator4)
        btnNewSlideSplit.Items.Add(Me.btnFastRespondSlide)
        btnNewSlideSplit.Items.Add(Me.btnLeadingPartSlide)
        btnNewSlideSplit.Items.Add(Me.btnTeamScoreSlide)
        btnNewSlideSplit.Items.Add(Me.Separator5)
        btnNewSlideSplit.Items.Add(Me.btnElectionsSlide)
        btnNewSlideSplit.ItemSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        btnNewSlideSplit.Label = "Insert Slide"
        btnNewSlideSplit.Name = "btnNewSlideSplit"
        AddHandler btnNewSlideSplit.Click, AddressOf Me.btnInsertSlide_Click
        '
        'btnTFSlide
        '
        Me.btnTFSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnTFSlide.Image = My.Resources.Resources.Untitle123
        Me.btnTFSlide.Label = "True/False"
        Me.btnTFSlide.Name = "btnTFSlide"
        Me.btnTFSlide.ShowImage = True
        '
        'btnYesNoSlide
        '
        Me.btnYesNoSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnYesNoSlide.Image = My.Resources.Resources.yesNO_fw
        Me.btnYesNoSlide.Label = "Yes/No"
        Me.btnYesNoSlide.Name = "btnYesNoSlide"
        Me.btnYesNoSlide.ShowImage = True
        '
        'btnLikeArtSlide
        '
        Me.btnLikeArtSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnLikeArtSlide.Image = My.Resources.Resources.likert
        Me.btnLikeArtSlide.Label = "Likert Scale"
        Me.btnLikeArtSlide.Name = "btnLikeArtSlide"
        Me.btnLikeArtSlide.ShowImage = True
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        '
        'btnRatingSlide
        '
        Me.btnRatingSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnRatingSlide.Image = My.Resources.Resources.rating_scale
        Me.btnRatingSlide.Label = "Rating Slide"
        Me.btnRatingSlide.Name = "btnRatingSlide"
        Me.btnRatingSlide.ShowImage = True
        '
        'btnRankingSlide
        '
        Me.btnRankingSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnRankingSlide.Image = My.Resources.Resources.ranking
        Me.btnRankingSlide.Label = "Ranking Slide"
        Me.btnRankingSlide.Name = "btnRankingSlide"
        Me.btnRankingSlide.ShowImage = True
        '
        'btnFocusSlide
        '
        Me.btnFocusSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnFocusSlide.Image = My.Resources.Resources.focus_fw
        Me.btnFocusSlide.Label = "Focused Slide"
        Me.btnFocusSlide.Name = "btnFocusSlide"
        Me.btnFocusSlide.ShowImage = True
        '
        'Separator3
        '
        Me.Separator3.Name = "Separator3"
        '
        'btnCompareResSlide
        '
        Me.btnCompareResSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnCompareResSlide.Image = My.Resources.Resources._1321964860_balance
        Me.btnCompareResSlide.Label = "Compare Responses"
        Me.btnCompareResSlide.Name = "btnCompareResSlide"
        Me.btnCompareResSlide.ShowImage = True
        '
        'btnMultiVoteSlide
        '
        Me.btnMultiVoteSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnMultiVoteSlide.Image = My.Resources.Resources.MultiVoteSlide
        Me.btnMultiVoteSlide.Label = "Multi-Vote Slide"
        Me.btnMultiVoteSlide.Name = "btnMultiVoteSlide"
        Me.btnMultiVoteSlide.ShowImage = True
        '
        'btnTextingSlide
        '
        Me.btnTextingSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnTextingSlide.Image = CType(resources.GetObject("btnTextingSlide.Image"), System.Drawing.Image)
        Me.btnTextingSlide.Label = "Texting Slide"
        Me.btnTextingSlide.Name = "btnTextingSlide"
        Me.btnTextingSlide.ShowImage = True
        '
        'btnSignIn
        '
        Me.btnSignIn.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnSignIn.Image = My.Resources.Resources.sign_in_sign_up_icon_512_blue
        Me.btnSignIn.Label = "Sign-in Slide"
        Me.btnSignIn.Name = "btnSignIn"
        Me.btnSignIn.ShowImage = True
        '
        'btnDataFilterSlide
        '
        Me.btnDataFilterSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnDataFilterSlide.Image = My.Resources.Resources.data_filtering
        Me.btnDataFilterSlide.Label = "Data Filtering"
        Me.btnDataFilterSlide.Name = "btnDataFilterSlide"
        Me.btnDataFilterSlide.ShowImage = True
        '
        'Separator4
        '
        Me.Separator4.Name = "Separator4"
        '
        'btnFastRespondSlide
        '
        Me.btnFastRespondSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnFastRespondSlide.Image = My.Resources.Resources.finger_checkered_flag_01
        Me.btnFastRespondSlide.Label = "Fastest Responder"
        Me.btnFastRespondSlide.Name = "btnFastRespondSlide"
        Me.btnFastRespondSlide.ShowImage = True
        '
        'btnLeadingPartSlide
        '
        Me.btnLeadingPartSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnLeadingPartSlide.Image = My.Resources.Resources.Person33
        Me.btnLeadingPartSlide.Label = "Individual Scores"
        Me.btnLeadingPartSlide.Name = "btnLeadingPartSlide"
        Me.btnLeadingPartSlide.ShowImage = True
        '
        'btnTeamScoreSlide
        '
        Me.btnTeamScoreSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnTeamScoreSlide.Image = My.Resources.Resources.Person2
        Me.btnTeamScoreSlide.Label = "Team Scores"
        Me.btnTeamScoreSlide.Name = "btnTeamScoreSlide"
        Me.btnTeamScoreSlide.ShowImage = True
        '
        'Separator5
        '
        Me.Separator5.Name = "Separator5"
        '
        'btnElectionsSlide
        '
        Me.btnElectionsSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnElectionsSlide.Image = My.Resources.Resources.electionIcon
        Me.btnElectionsSlide.Label = "Elections Slide"
        Me.btnElectionsSlide.Name = "btnElectionsSlide"
        Me.btnElectionsSlide.ShowImage = True
        Me.btnElectionsSlide.Visible = False
        '
        'TabGFNew
        '
        Me.TabGFNew.Groups.Add(Me.grpMain)
        Me.TabGFNew.Groups.Add(Me.grpLoad)
        Me.TabGFNew.KeyTip = "GF"
        Me.TabGFNew.Label = "TALRONO"
        Me.TabGFNew.Name = "TabGFNew"
        '
        'grpMain
        '
        Me.grpMain.Items.Add(btnNewSlideSplit)
        Me.grpMain.Items.Add(Me.btnNewSlide)
        Me.grpMain.Items.Add(Me.btnConvertGFSlide)
        Me.grpMain.Items.Add(Me.menuGraphType)
        Me.grpMain.Items.Add(Me.menuObjects)
        Me.grpMain.Items.Add(Me.menuTools)
        Me.grpMain.Items.Add(Me.menuReports)
        Me.grpMain.Items.Add(Me.menuHelp)
        Me.grpMain.Items.Add(Me.btnSearchUserGuide)
        Me.grpMain.Items.Add(Me.btnBaseStatus)
        Me.grpMain.Label = "EZ-VOTE Pro"
        Me.grpMain.Name = "grpMain"
        '
        'btnNewSlide
        '
        Me.btnNewSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnNewSlide.Image = My.Resources.Resources.Untitled_2
        Me.btnNewSlide.Label = "Insert  Slide"
        Me.btnNewSlide.Name = "btnNewSlide"
        Me.btnNewSlide.ShowImage = True
        Me.btnNewSlide.Visible = False
        '
        'btnConvertGFSlide
        '
        Me.btnConvertGFSlide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnConvertGFSlide.Image = My.Resources.Resources.Untitled_1
        Me.btnConvertGFSlide.Label = "Convert Slide"
        Me.btnConvertGFSlide.Name = "btnConvertGFSlide"
        Me.btnConvertGFSlide.ShowImage = True
        '
        'menuGraphType
        '
        Me.menuGraphType.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuGraphType.Image = My.Resources.Resources.Untitled_4
        Me.menuGraphType.Items.Add(Me.btnHorizantalGType)
        Me.menuGraphType.Items.Add(Me.btnVerticalGType)
        Me.menuGraphType.Items.Add(Me.btnPieGtype)
        Me.menuGraphType.Items.Add(Me.btnDoughnutGType)
        Me.menuGraphType.Items.Add(Me.btnHBarGtype)
        Me.menuGraphType.Items.Add(Me.btnVBarGtype)
        Me.menuGraphType.Items.Add(Me.btnHorizontalStack)
        Me.menuGraphType.Items.Add(Me.btnVerticalStack)
        Me.menuGraphType.ItemSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuGraphType.Label = "Graph Type"
        Me.menuGraphType.Name = "menuGraphType"
        '
        'btnHorizantalGType
        '
        Me.btnHorizantalGType.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnHorizantalGType.Image = My.Resources.Resources.Untitled1234
        Me.btnHorizantalGType.Label = "Horizontal Graph "
        Me.btnHorizantalGType.Name = "btnHorizantalGType"
        Me.btnHorizantalGType.ShowImage = True
        '
        'btnVerticalGType
        '
        Me.btnVerticalGType.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnVerticalGType.Image = My.Resources.Resources.Untitled1236
        Me.btnVerticalGType.Label = "Vertical Graph"
        Me.btnVerticalGType.Name = "btnVerticalGType"
        Me.btnVerticalGType.ShowImage = True
        '
        'btnPieGtype
        '
        Me.btnPieGtype.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnPieGtype.Image = My.Resources.Resources.Untitled1256
        Me.btnPieGtype.Label = "Pie Graph"
        Me.btnPieGtype.Name = "btnPieGtype"
        Me.btnPieGtype.ShowImage = True
        '
        'btnDoughnutGType
        '
        Me.btnDoughnutGType.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnDoughnutGType.Image = My.Resources.Resources.Donut_Chart_01
        Me.btnDoughnutGType.Label = "Doughnut Graph"
        Me.btnDoughnutGType.Name = "btnDoughnutGType"
        Me.btnDoughnutGType.ShowImage = True
        '
        'btnHBarGtype
        '
        Me.btnHBarGtype.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnHBarGtype.Image = My.Resources.Resources.bars2
        Me.btnHBarGtype.Label = "Horizontal Bars"
        Me.btnHBarGtype.Name = "btnHBarGtype"
        Me.btnHBarGtype.ShowImage = True
        '
        'btnVBarGtype
        '
        Me.btnVBarGtype.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnVBarGtype.Image = My.Resources.Resources.bars1
        Me.btnVBarGtype.Label = "Vertical Bars"
        Me.btnVBarGtype.Name = "btnVBarGtype"
        Me.btnVBarGtype.ShowImage = True
        '
        'btnHorizontalStack
        '
        Me.btnHorizontalStack.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnHorizontalStack.Image = My.Resources.Resources.Horizontal_Stack
        Me.btnHorizontalStack.Label = "Horizontal Stack"
        Me.btnHorizontalStack.Name = "btnHorizontalStack"
        Me.btnHorizontalStack.ShowImage = True
        '
        'btnVerticalStack
        '
        Me.btnVerticalStack.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnVerticalStack.Image = My.Resources.Resources.Vertical_Stack
        Me.btnVerticalStack.Label = "Vertical Stack"
        Me.btnVerticalStack.Name = "btnVerticalStack"
        Me.btnVerticalStack.ShowImage = True
        '
        'menuObjects
        '
        Me.menuObjects.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuObjects.Image = My.Resources.Resources.Untitled1250
        Me.menuObjects.Items.Add(Me.btnCountDownClock)
        Me.menuObjects.Items.Add(Me.btnResponceCount)
        Me.menuObjects.Items.Add(Me.btnResponceGrid)
        Me.menuObjects.Items.Add(Me.btnAnswerNow)
        Me.menuObjects.Items.Add(Me.btnCorrectAnswerInd)
        Me.menuObjects.Items.Add(Me.Separator6)
        Me.menuObjects.Items.Add(Me.btnAssignCorrctPoints)
        Me.menuObjects.Items.Add(Me.Separator7)
        Me.menuObjects.Items.Add(Me.btnMean)
        Me.menuObjects.Items.Add(Me.btnMedian)
        Me.menuObjects.Items.Add(Me.btnMode)
        Me.menuObjects.Items.Add(Me.Separator8)
        Me.menuObjects.Items.Add(Me.btnAssociateImages)
        Me.menuObjects.ItemSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuObjects.Label = "Objects"
        Me.menuObjects.Name = "menuObjects"
        '
        'btnCountDownClock
        '
        Me.btnCountDownClock.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnCountDownClock.Image = My.Resources.Resources.Untitle125
        Me.btnCountDownClock.Label = "Countdown Clock"
        Me.btnCountDownClock.Name = "btnCountDownClock"
        Me.btnCountDownClock.ShowImage = True
        '
        'btnResponceCount
        '
        Me.btnResponceCount.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnResponceCount.Image = My.Resources.Resources.Untitle1255
        Me.btnResponceCount.Label = "Vote Counter"
        Me.btnResponceCount.Name = "btnResponceCount"
        Me.btnResponceCount.ShowImage = True
        '
        'btnResponceGrid
        '
        Me.btnResponceGrid.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnResponceGrid.Image = My.Resources.Resources.Untitled1245
        Me.btnResponceGrid.Label = "Response Grid"
        Me.btnResponceGrid.Name = "btnResponceGrid"
        Me.btnResponceGrid.ShowImage = True
        '
        'btnAnswerNow
        '
        Me.btnAnswerNow.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnAnswerNow.Image = My.Resources.Resources.now_answer
        Me.btnAnswerNow.Label = "Answer Now Indicator"
        Me.btnAnswerNow.Name = "btnAnswerNow"
        Me.btnAnswerNow.ShowImage = True
        '
        'btnCorrectAnswerInd
        '
        Me.btnCorrectAnswerInd.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnCorrectAnswerInd.Image = My.Resources.Resources.Untitled1237
        Me.btnCorrectAnswerInd.Label = "Correct Answer Indicator"
        Me.btnCorrectAnswerInd.Name = "btnCorrectAnswerInd"
        Me.btnCorrectAnswerInd.ShowImage = True
        Me.btnCorrectAnswerInd.Visible = False
        '
        'Separator6
        '
        Me.Separator6.Name = "Separator6"
        '
        'btnAssignCorrctPoints
        '
        Me.btnAssignCorrctPoints.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnAssignCorrctPoints.Image = My.Resources.Resources.Untitled1241
        Me.btnAssignCorrctPoints.Label = "Assign Points/Correct Answers"
        Me.btnAssignCorrctPoints.Name = "btnAssignCorrctPoints"
        Me.btnAssignCorrctPoints.ShowImage = True
        '
        'Separator7
        '
        Me.Separator7.Name = "Separator7"
        '
        'btnMean
        '
        Me.btnMean.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnMean.Image = My.Resources.Resources.mean_fw
        Me.btnMean.Label = "Mean"
        Me.btnMean.Name = "btnMean"
        Me.btnMean.ShowImage = True
        '
        'btnMedian
        '
        Me.btnMedian.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnMedian.Image = My.Resources.Resources.med_fw
        Me.btnMedian.Label = "Median"
        Me.btnMedian.Name = "btnMedian"
        Me.btnMedian.ShowImage = True
        '
        'btnMode
        '
        Me.btnMode.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnMode.Image = My.Resources.Resources.mod_fw
        Me.btnMode.Label = "Mode"
        Me.btnMode.Name = "btnMode"
        Me.btnMode.ShowImage = True
        '
        'Separator8
        '
        Me.Separator8.Name = "Separator8"
        '
        'btnAssociateImages
        '
        Me.btnAssociateImages.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnAssociateImages.Image = My.Resources.Resources.Untitled1239
        Me.btnAssociateImages.Label = "Associate Images With Answers"
        Me.btnAssociateImages.Name = "btnAssociateImages"
        Me.btnAssociateImages.ShowImage = True
        '
        'menuTools
        '
        Me.menuTools.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuTools.Image = My.Resources.Resources.Untitled_3
        Me.menuTools.Items.Add(Me.btnBaseSettings)
        Me.menuTools.Items.Add(Me.btnNewSettings)
        Me.menuTools.Items.Add(Me.btnClearResponce)
        Me.menuTools.Items.Add(Me.btnRebuildChart)
        Me.menuTools.Items.Add(Me.btnPasteSpecial)
        Me.menuTools.Items.Add(Me.btnManageParticipantList)
        Me.menuTools.Items.Add(Me.btnResetARSData)
        Me.menuTools.ItemSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuTools.Label = "Tools"
        Me.menuTools.Name = "menuTools"
        Me.menuTools.ShowImage = True
        '
        'btnBaseSettings
        '
        Me.btnBaseSettings.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnBaseSettings.Image = My.Resources.Resources.Untitled1255
        Me.btnBaseSettings.Label = "Base Manager"
        Me.btnBaseSettings.Name = "btnBaseSettings"
        Me.btnBaseSettings.ShowImage = True
        '
        'btnNewSettings
        '
        Me.btnNewSettings.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnNewSettings.Image = My.Resources.Resources.Slide_Settings_32X32
        Me.btnNewSettings.Label = "Settings"
        Me.btnNewSettings.Name = "btnNewSettings"
        Me.btnNewSettings.ShowImage = True
        '
        'btnClearResponce
        '
        Me.btnClearResponce.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnClearResponce.Image = My.Resources.Resources.Untitled1238
        Me.btnClearResponce.Label = "Clear Responses"
        Me.btnClearResponce.Name = "btnClearResponce"
        Me.btnClearResponce.ShowImage = True
        '
        'btnRebuildChart
        '
        Me.btnRebuildChart.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnRebuildChart.Image = My.Resources.Resources.rebuild
        Me.btnRebuildChart.Label = "Align Chart"
        Me.btnRebuildChart.Name = "btnRebuildChart"
        Me.btnRebuildChart.ShowImage = True
        '
        'btnPasteSpecial
        '
        Me.btnPasteSpecial.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnPasteSpecial.Image = My.Resources.Resources.paste_sp
        Me.btnPasteSpecial.Label = "Paste Special"
        Me.btnPasteSpecial.Name = "btnPasteSpecial"
        Me.btnPasteSpecial.ShowImage = True
        '
        'btnManageParticipantList
        '
        Me.btnManageParticipantList.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnManageParticipantList.Image = My.Resources.Resources.Add_participant_list
        Me.btnManageParticipantList.Label = "Manage Participant List"
        Me.btnManageParticipantList.Name = "btnManageParticipantList"
        Me.btnManageParticipantList.ShowImage = True
        '
        'btnResetARSData
        '
        Me.btnResetARSData.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnResetARSData.Enabled = False
        Me.btnResetARSData.Image = My.Resources.Resources.rebuild
        Me.btnResetARSData.Label = "Reset ARS Data"
        Me.btnResetARSData.Name = "btnResetARSData"
        Me.btnResetARSData.ShowImage = True
        '
        'menuReports
        '
        Me.menuReports.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuReports.Image = My.Resources.Resources.reports1
        Me.menuReports.Items.Add(Me.btnResultByQues)
        Me.menuReports.Items.Add(Me.btnAllDataResults)
        Me.menuReports.Items.Add(Me.btnQuestionList)
        Me.menuReports.Items.Add(Me.btnGradedResults)
        Me.menuReports.Items.Add(Me.btnDataFiltering)
        Me.menuReports.Items.Add(Me.btnParticipantList)
        Me.menuReports.Items.Add(Me.btnStudentScore)
        Me.menuReports.Items.Add(Me.btnGameScores)
        Me.menuReports.Items.Add(Me.btnCompareResp)
        Me.menuReports.Items.Add(Me.btnWeightedReportSummary)
        Me.menuReports.Items.Add(Me.btnTextingReport)
        Me.menuReports.Items.Add(Me.btnMultiVote)
        Me.menuReports.Items.Add(Me.btnSignInResult)
        Me.menuReports.Items.Add(Me.btnBlockVoteResults)
        Me.menuReports.ItemSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuReports.Label = "Reports"
        Me.menuReports.Name = "menuReports"
        Me.menuReports.ShowImage = True
        '
        'btnResultByQues
        '
        Me.btnResultByQues.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnResultByQues.Image = CType(resources.GetObject("btnResultByQues.Image"), System.Drawing.Image)
        Me.btnResultByQues.Label = "Result By Questions"
        Me.btnResultByQues.Name = "btnResultByQues"
        Me.btnResultByQues.ShowImage = True
        '
        'btnAllDataResults
        '
        Me.btnAllDataResults.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnAllDataResults.Image = CType(resources.GetObject("btnAllDataResults.Image"), System.Drawing.Image)
        Me.btnAllDataResults.Label = "All Data Results"
        Me.btnAllDataResults.Name = "btnAllDataResults"
        Me.btnAllDataResults.ShowImage = True
        '
        'btnQuestionList
        '
        Me.btnQuestionList.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnQuestionList.Image = CType(resources.GetObject("btnQuestionList.Image"), System.Drawing.Image)
        Me.btnQuestionList.Label = "Question List"
        Me.btnQuestionList.Name = "btnQuestionList"
        Me.btnQuestionList.ShowImage = True
        '
        'btnGradedResults
        '
        Me.btnGradedResults.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnGradedResults.Image = CType(resources.GetObject("btnGradedResults.Image"), System.Drawing.Image)
        Me.btnGradedResults.Label = "Graded Results"
        Me.btnGradedResults.Name = "btnGradedResults"
        Me.btnGradedResults.ShowImage = True
        '
        'btnDataFiltering
        '
        Me.btnDataFiltering.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnDataFiltering.Image = CType(resources.GetObject("btnDataFiltering.Image"), System.Drawing.Image)
        Me.btnDataFiltering.Label = "Data Filtering"
        Me.btnDataFiltering.Name = "btnDataFiltering"
        Me.btnDataFiltering.ShowImage = True
        '
        'btnParticipantList
        '
        Me.btnParticipantList.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnParticipantList.Image = CType(resources.GetObject("btnParticipantList.Image"), System.Drawing.Image)
        Me.btnParticipantList.Label = "Participant List"
        Me.btnParticipantList.Name = "btnParticipantList"
        Me.btnParticipantList.ShowImage = True
        '
        'btnStudentScore
        '
        Me.btnStudentScore.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnStudentScore.Image = CType(resources.GetObject("btnStudentScore.Image"), System.Drawing.Image)
        Me.btnStudentScore.Label = "Student Score"
        Me.btnStudentScore.Name = "btnStudentScore"
        Me.btnStudentScore.ShowImage = True
        '
        'btnGameScores
        '
        Me.btnGameScores.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnGameScores.Image = CType(resources.GetObject("btnGameScores.Image"), System.Drawing.Image)
        Me.btnGameScores.Label = "Game Scores"
        Me.btnGameScores.Name = "btnGameScores"
        Me.btnGameScores.ShowImage = True
        '
        'btnCompareResp
        '
        Me.btnCompareResp.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnCompareResp.Image = CType(resources.GetObject("btnCompareResp.Image"), System.Drawing.Image)
        Me.btnCompareResp.Label = "Compare Responses"
        Me.btnCompareResp.Name = "btnCompareResp"
        Me.btnCompareResp.ShowImage = True
        '
        'btnWeightedReportSummary
        '
        Me.btnWeightedReportSummary.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnWeightedReportSummary.Image = CType(resources.GetObject("btnWeightedReportSummary.Image"), System.Drawing.Image)
        Me.btnWeightedReportSummary.Label = "Weighted Report Summary"
        Me.btnWeightedReportSummary.Name = "btnWeightedReportSummary"
        Me.btnWeightedReportSummary.ShowImage = True
        '
        'btnTextingReport
        '
        Me.btnTextingReport.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnTextingReport.Image = My.Resources.Resources.reports1
        Me.btnTextingReport.Label = "Texting Responses"
        Me.btnTextingReport.Name = "btnTextingReport"
        Me.btnTextingReport.ShowImage = True
        '
        'btnMultiVote
        '
        Me.btnMultiVote.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnMultiVote.Image = CType(resources.GetObject("btnMultiVote.Image"), System.Drawing.Image)
        Me.btnMultiVote.Label = "Multi-Vote Results"
        Me.btnMultiVote.Name = "btnMultiVote"
        Me.btnMultiVote.ShowImage = True
        '
        'btnSignInResult
        '
        Me.btnSignInResult.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnSignInResult.Image = CType(resources.GetObject("btnSignInResult.Image"), System.Drawing.Image)
        Me.btnSignInResult.Label = "Sign-In Results"
        Me.btnSignInResult.Name = "btnSignInResult"
        Me.btnSignInResult.ShowImage = True
        '
        'btnBlockVoteResults
        '
        Me.btnBlockVoteResults.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnBlockVoteResults.Image = CType(resources.GetObject("btnBlockVoteResults.Image"), System.Drawing.Image)
        Me.btnBlockVoteResults.Label = "Block-Vote Results"
        Me.btnBlockVoteResults.Name = "btnBlockVoteResults"
        Me.btnBlockVoteResults.ShowImage = True
        '
        'menuHelp
        '
        Me.menuHelp.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuHelp.Image = My.Resources.Resources.help
        Me.menuHelp.Items.Add(Me.btnTrainingVideo)
        Me.menuHelp.Items.Add(Me.btnKnowledgeBase)
        Me.menuHelp.Items.Add(Me.btnOnlineSupport)
        Me.menuHelp.Items.Add(Me.Separator1)
        Me.menuHelp.Items.Add(Me.btnAboutGF)
        Me.menuHelp.Items.Add(Me.btnCheckUpdate)
        Me.menuHelp.Items.Add(Me.btnUpgradePro)
        Me.menuHelp.Items.Add(Me.btnEmailLogs)
        Me.menuHelp.ItemSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuHelp.Label = "Help"
        Me.menuHelp.Name = "menuHelp"
        Me.menuHelp.ShowImage = True
        '
        'btnTrainingVideo
        '
        Me.btnTrainingVideo.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnTrainingVideo.Image = My.Resources.Resources.trainingVideos
        Me.btnTrainingVideo.Label = "Training Videos"
        Me.btnTrainingVideo.Name = "btnTrainingVideo"
        Me.btnTrainingVideo.ShowImage = True
        '
        'btnKnowledgeBase
        '
        Me.btnKnowledgeBase.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnKnowledgeBase.Image = My.Resources.Resources.knowledge_base
        Me.btnKnowledgeBase.Label = "Knowledge Base"
        Me.btnKnowledgeBase.Name = "btnKnowledgeBase"
        Me.btnKnowledgeBase.ShowImage = True
        '
        'btnOnlineSupport
        '
        Me.btnOnlineSupport.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnOnlineSupport.Image = My.Resources.Resources.internet2
        Me.btnOnlineSupport.Label = "Online Support"
        Me.btnOnlineSupport.Name = "btnOnlineSupport"
        Me.btnOnlineSupport.ShowImage = True
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'btnAboutGF
        '
        Me.btnAboutGF.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnAboutGF.Image = My.Resources.Resources.Untitled1253
        Me.btnAboutGF.Label = "About EZ-VOTE"
        Me.btnAboutGF.Name = "btnAboutGF"
        Me.btnAboutGF.ShowImage = True
        '
        'btnCheckUpdate
        '
        Me.btnCheckUpdate.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnCheckUpdate.Image = My.Resources.Resources.Untitled1251
        Me.btnCheckUpdate.Label = "Check Updates"
        Me.btnCheckUpdate.Name = "btnCheckUpdate"
        Me.btnCheckUpdate.ShowImage = True
        Me.btnCheckUpdate.Visible = False
        '
        'btnUpgradePro
        '
        Me.btnUpgradePro.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnUpgradePro.Image = My.Resources.Resources._1321964806_package_development
        Me.btnUpgradePro.Label = "Upgrade to EZ-VOTE Pro"
        Me.btnUpgradePro.Name = "btnUpgradePro"
        Me.btnUpgradePro.ShowImage = True
        Me.btnUpgradePro.Visible = False
        '
        'btnEmailLogs
        '
        Me.btnEmailLogs.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnEmailLogs.Image = My.Resources.Resources._1403809813_001_12
        Me.btnEmailLogs.Label = "Email Logs"
        Me.btnEmailLogs.Name = "btnEmailLogs"
        Me.btnEmailLogs.ShowImage = True
        '
        'btnSearchUserGuide
        '
        Me.btnSearchUserGuide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnSearchUserGuide.Image = My.Resources.Resources.bookHelp
        Me.btnSearchUserGuide.Label = "User Manual"
        Me.btnSearchUserGuide.Name = "btnSearchUserGuide"
        Me.btnSearchUserGuide.ShowImage = True
        '
        'btnBaseStatus
        '
        Me.btnBaseStatus.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnBaseStatus.Image = My.Resources.Resources.Connectivity_Indicator2
        Me.btnBaseStatus.Label = "Base Connected"
        Me.btnBaseStatus.Name = "btnBaseStatus"
        Me.btnBaseStatus.ScreenTip = "System ready to collect votes."
        Me.btnBaseStatus.ShowImage = True
        '
        'grpLoad
        '
        Me.grpLoad.Items.Add(Me.btnGFLoad)
        Me.grpLoad.Label = "EZ-VOTE"
        Me.grpLoad.Name = "grpLoad"
        Me.grpLoad.Visible = False
        '
        'btnGFLoad
        '
        Me.btnGFLoad.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnGFLoad.Image = My.Resources.Resources.Talrono
        Me.btnGFLoad.Label = "Enable"
        Me.btnGFLoad.Name = "btnGFLoad"
        Me.btnGFLoad.ShowImage = True
        '
        'Main
        '
        Me.Name = "Main"
        Me.RibbonType = "Microsoft.PowerPoint.Presentation"
        Me.Tabs.Add(Me.TabGFNew)
        Me.TabGFNew.ResumeLayout(False)
        Me.TabGFNew.PerformLayout()
        Me.grpMain.ResumeLayout(False)
        Me.grpMain.PerformLayout()
        Me.grpLoad.ResumeLayout(False)
        Me.grpLoad.PerformLayout()

    End Sub

    Friend WithEvents TabGFNew As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grpMain As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnNewSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnConvertGFSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents menuGraphType As Microsoft.Office.Tools.Ribbon.RibbonSplitButton
    Friend WithEvents btnHorizantalGType As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnVerticalGType As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnPieGtype As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnDoughnutGType As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnHBarGtype As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnVBarGtype As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnHorizontalStack As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnVerticalStack As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents menuObjects As Microsoft.Office.Tools.Ribbon.RibbonSplitButton
    Friend WithEvents btnCountDownClock As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnResponceCount As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnResponceGrid As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAnswerNow As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCorrectAnswerInd As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator6 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnAssignCorrctPoints As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator7 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnMedian As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMode As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator8 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnAssociateImages As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents menuTools As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnBaseSettings As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnNewSettings As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnClearResponce As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnRebuildChart As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnPasteSpecial As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnManageParticipantList As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnResetARSData As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents menuReports As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnResultByQues As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAllDataResults As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnQuestionList As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnGradedResults As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnDataFiltering As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnParticipantList As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStudentScore As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnGameScores As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCompareResp As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnWeightedReportSummary As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnTextingReport As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMultiVote As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnSignInResult As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnBlockVoteResults As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents menuHelp As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnTrainingVideo As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnKnowledgeBase As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnOnlineSupport As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnAboutGF As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCheckUpdate As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnUpgradePro As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnTFSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnYesNoSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnLikeArtSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator2 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnRatingSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnRankingSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnFocusSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator3 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnCompareResSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnMultiVoteSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnTextingSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnSignIn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnDataFilterSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator4 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnFastRespondSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnLeadingPartSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnTeamScoreSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator5 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnElectionsSlide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpLoad As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnGFLoad As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnBaseStatus As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnSearchUserGuide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnEmailLogs As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
