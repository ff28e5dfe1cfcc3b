' The tests click the insert-slide, convert and graph-type buttons, answer any dialog through
' Press, and then read the slides through the object model. They check the SlideName and other
' tags, the text of the Q&A_questions and Q&A_answers shapes, and whether a chart or table is
' present. Press and Answered are also used by RibbonObjectTests. Every dialog Press sees stays in
' Answered until Quit disposes it, so each test calls Quit in Finally.
Imports System.Windows.Forms
Imports Xunit

''' <summary>The ribbon's insert-slide, convert and graph-type jobs, clicked as the host clicks them.</summary>
Public Class RibbonSlideTests

    ''' <summary>Clicks the named button of a dialog once the dialog runs again, so dialogs that click opens are answered too.</summary>
    Friend Shared Function Press(ByVal buttonText As String) As Func(Of Form, DialogResult)
        ' Buttons are matched on their exact Text, including any "&" mnemonic marker, so "&Add
        ' Slide" has to be passed as written. With no such button the dialog is closed with OK.
        ' Otherwise the click is posted through BeginInvoke and None is returned, which keeps the
        ' dialog open until the click handler closes it itself.
        Return Function(dialog)
                   ' Recorded before the button search, so dialogs closed with OK are disposed at
                   ' Quit as well.
                   Answered.Add(dialog)
                   Dim button As Button = RibbonObjectTests.All(dialog).OfType(Of Button)().FirstOrDefault(Function(b) b.Text = buttonText)
                   If button Is Nothing Then Return DialogResult.OK
                   dialog.BeginInvoke(New Action(AddressOf button.PerformClick))
                   Return DialogResult.None
               End Function
    End Function

    ''' <summary>The dialogs answered, disposed after each test (Mono's finalizer fails on a dialog left to it).</summary>
    Friend Shared ReadOnly Answered As New List(Of Form)

    Friend Shared Sub Quit(ByVal session As Host.HostSession)
        ' Cleared after disposing, so a later test never disposes the same dialog twice; the
        ' session quits only after the dialogs are gone.
        Answered.ForEach(Sub(dialog) dialog.Dispose())
        Answered.Clear()
        session.Quit()
    End Sub

    Private Shared Function Slide(ByVal session As Host.HostSession, ByVal index As Integer) As PowerPoint.Slide
        ' Slides is 1-based: index 1 is the first slide.
        Return session.Application.ActivePresentation.Slides(index)
    End Function

    Private Shared Function Text(ByVal slide As PowerPoint.Slide, ByVal shape As String) As String
        ' Throws if the slide has no shape of that name. Paragraphs in TextRange.Text are
        ' separated by vbCr, which the asserts spell out.
        Return slide.Shapes(shape).TextFrame.TextRange.Text
    End Function

    ''' <summary>
    ''' The ten buttons are clicked in order, so slide i is the slide of the i-th button; any dialog
    ''' is answered with its OK button.
    ''' </summary>
    <Fact>
    Public Sub EachInsertButtonAddsItsSlideWithItsTagsTextAndChartOrTable()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Try
            For Each name As String In {"btnNewSlideSplit", "btnTFSlide", "btnYesNoSlide", "btnLikeArtSlide", "btnSignIn", "btnFastRespondSlide", "btnLeadingPartSlide", "btnCompareResSlide", "btnDataFilterSlide", "btnTeamScoreSlide"}
                TestSupport.WithDialogs(Sub() TestSupport.Click(session, name), Press("OK"))
            Next
            Dim names = session.Application.ActivePresentation.Slides.Cast(Of PowerPoint.Slide)().Select(Function(s) s.Tags("SlideName")).ToArray()
            ' The first four buttons all produce Q&A_QSlide and differ only in their answer text,
            ' checked below for slides 2 and 4.
            Assert.Equal({"Q&A_QSlide", "Q&A_QSlide", "Q&A_QSlide", "Q&A_QSlide", "SignInSlide", "FastestResponder_Slide", "LeadingParticipants_Slide", "ComparingResponsesSlide", "DataSlicingSlide", "TeamScoring_Slide"}, names)
            Assert.Equal("True" & vbCr & "False", Text(Slide(session, 2), "Q&A_answers"))
            Assert.Equal(5, Slide(session, 4).Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs().Count)
            Assert.Equal("Please sign in", Text(Slide(session, 5), "Q&A_questions"))
            Assert.True(Slide(session, 1).Shapes("Q&A_Charts").HasChart = Microsoft.Office.Core.MsoTriState.msoTrue)
            Assert.True(Slide(session, 6).Shapes("FastestResponderTable").HasTable = Microsoft.Office.Core.MsoTriState.msoTrue)
            ' The comparing slide records which question slide it compares. Its SlideMasterID ends
            ' with ":" followed by its own SlideID.
            Assert.NotEmpty(Slide(session, 8).Tags("ComparedByQuestionSlideID"))
            Assert.EndsWith(":" & Slide(session, 8).Tags("SlideID"), Slide(session, 8).Tags("SlideMasterID"))
        Finally
            RibbonSlideTests.Quit(session)
        End Try
    End Sub

    ''' <summary>
    ''' Each dialog is answered with its default values and only its insert button pressed, so the
    ''' tags below hold the dialog defaults.
    ''' </summary>
    <Fact>
    Public Sub DialogInsertsTagTheSlideAsTheDialogWasAnswered()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Try
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnRatingSlide"), Press("Insert Slide"))
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnRankingSlide"), Press("Insert Slide"))
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnFocusSlide"), Press("&Add Slide"))
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnMultiVoteSlide"), Press("&Add Slide"))
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnTextingSlide"), Press("&Add Slide"))
            ' ToDictionary throws on a repeated key, so this also requires the five slides to have
            ' five distinct SlideName tags.
            Dim named = session.Application.ActivePresentation.Slides.Cast(Of PowerPoint.Slide)().ToDictionary(Function(s) s.Tags("SlideName"))
            ' Sorted, so the check does not depend on where each slide was inserted.
            Assert.Equal({"FocusSlide", "MultiVoteSlide", "RankingSlide", "RatingSlide", "TextingSlide"}, named.Keys.OrderBy(Function(k) k))
            ' vbCr(0) is the carriage-return character, so a trailing empty paragraph is trimmed
            ' before comparing.
            Assert.Equal("Option 1" & vbCr & "Option 2", Text(named("RatingSlide"), "Q&A_answers").TrimEnd(vbCr(0)))
            Assert.Equal("Pick Best", named("FocusSlide").Tags("ReOrderingOption"))
            ' The show, the chart code and the reports read a multi-vote slide by SlideName "MultiVoteSlide".
            Assert.Equal("3", named("MultiVoteSlide").Tags("VotesPerKeypad"))
            Assert.Equal("Alpha", named("TextingSlide").Tags("ResponseOrder"))
        Finally
            RibbonSlideTests.Quit(session)
        End Try
    End Sub

    <Fact>
    Public Sub ConvertTurnsAPlainSlideIntoAQuestionSlideAndRefusesWhatItCannotConvert()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Try
            Dim slides As PowerPoint.Slides = session.Application.ActivePresentation.Slides
            ' Shape 1 of a text layout is the title and shape 2 the body, so the question goes in
            ' the title.
            Dim plain As PowerPoint.Slide = slides.Add(1, PowerPoint.PpSlideLayout.ppLayoutText)
            plain.Shapes(1).TextFrame.TextRange.Text = "Best fruit?"
            plain.Select()
            ' With an empty body, convert raises exactly one dialog and converts nothing yet.
            Assert.Equal({"EZ-VOTE Pro: OK"}, TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnConvertGFSlide")))
            plain.Shapes(2).TextFrame.TextRange.Text = "Apple" & vbCr & "Pear"
            TestSupport.Click(session, "btnConvertGFSlide")
            ' The converted question slide is found at index 2, after the plain slide at index 1.
            Assert.Equal("Q&A_QSlide", slides(2).Tags("SlideName"))
            Assert.Equal("Best fruit?", Text(slides(2), "Q&A_questions"))
            Assert.Equal("Apple" & vbCr & "Pear", Text(slides(2), "Q&A_answers"))
            Assert.True(slides(2).Shapes("Q&A_Charts").HasChart = Microsoft.Office.Core.MsoTriState.msoTrue)
            ' A title-only slide has no body to read answers from.
            slides.Add(3, PowerPoint.PpSlideLayout.ppLayoutTitleOnly).Select()
            Assert.Single(TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnConvertGFSlide")))
            ' Still three slides: the refused conversion added none.
            Assert.Equal(3, slides.Count)
        Finally
            RibbonSlideTests.Quit(session)
        End Try
    End Sub

    <Fact>
    Public Sub EachGraphTypeRedrawsTheChartAndTheFaceRepeatsTheLast()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Try
            TestSupport.Click(session, "btnNewSlideSplit")
            ' A second question slide, used at the end to check the menu face.
            TestSupport.Click(session, "btnNewSlideSplit")
            ' The user selects the slide (the add-in enables the graph types that fit it).
            session.Application.SelectSlide(1)
            Dim current As PowerPoint.Slide = Slide(session, 1)
            ' For the two bar buttons the chart is checked through a shape named Bar0 instead of
            ' the chart type.
            Dim expected As New Dictionary(Of String, String) From {
                {"btnVerticalGType", "xlCylinderColClustered"}, {"btnPieGtype", "xl3DPie"}, {"btnDoughnutGType", "xlDoughnut"},
                {"btnHBarGtype", "Bar0"}, {"btnVBarGtype", "Bar0"}, {"btnHorizontalStack", "xlCylinderBarStacked100"},
                {"btnVerticalStack", "xlCylinderColStacked100"}, {"btnHorizantalGType", "xlCylinderBarClustered"}}
            For Each pair In expected
                ' Each graph type must be enabled for a selected question slide before it is
                ' clicked.
                Assert.True(TestSupport.FindControl(session, pair.Key).Enabled)
                TestSupport.Click(session, pair.Key)
                If pair.Value = "Bar0" Then
                    Assert.Contains(current.Shapes.Cast(Of PowerPoint.Shape)(), Function(s) s.Name = "Bar0")
                Else
                    Assert.Equal(pair.Value, current.Shapes("Q&A_Charts").Chart.ChartType.ToString())
                End If
            Next
            ' Pie is clicked last, so on slide 2 the menuGraphType face must repeat Pie, both in
            ' the ChartType tag and in the chart itself.
            TestSupport.Click(session, "btnPieGtype")
            session.Application.SelectSlide(2)
            TestSupport.Click(session, "menuGraphType")
            Assert.Equal("Pie", Slide(session, 2).Tags("ChartType"))
            Assert.Equal("xl3DPie", Slide(session, 2).Shapes("Q&A_Charts").Chart.ChartType.ToString())
        Finally
            RibbonSlideTests.Quit(session)
        End Try
    End Sub

End Class
