' Each test clicks ribbon controls by name in a fresh HostSession, then reads back the shape names
' on the slide in the active window to see what each job inserted or refused. Dialogs that a click
' raises go to a TestSupport.WithDialogs callback. Messages uses that callback to collect
' message-box text, and All walks the control tree for RibbonSlideTests.Press. Every test ends
' with RibbonSlideTests.Quit in Finally, so the dialogs Press answered are disposed before the
' session quits.
Imports System.Windows.Forms
Imports Xunit

''' <summary>The ribbon's object jobs (the Objects menu and the statistics buttons) on the current slide.</summary>
Public Class RibbonObjectTests

    ''' <summary>
    ''' Depth-first, pre-order walk: each child comes before its own descendants, so a button nested
    ''' in panels is still found. The parent itself is never yielded, and a control with no children
    ''' gives an empty sequence.
    ''' </summary>
    Friend Shared Iterator Function All(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild As Control In All(child)
                Yield grandChild
            Next
        Next
    End Function

    ''' <summary>
    ''' Names come in the slide's Shapes order, which the exact comparison in the refusal test
    ''' depends on.
    ''' </summary>
    Private Shared Function ShapeNames(ByVal session As Host.HostSession) As String()
        Return session.Application.ActiveWindow.View.Slide.Shapes.Cast(Of PowerPoint.Shape)().Select(Function(s) s.Name).ToArray()
    End Function

    ''' <summary>The text of each message box the job shows (Mono's message box draws its text itself).</summary>
    Private Shared Function Messages(ByVal session As Host.HostSession, ByVal control As String) As List(Of String)
        ' One entry per dialog the click raises, in the order the callback sees them; a click that
        ' raises no dialog returns an empty list.
        Dim texts As New List(Of String)
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, control),
                                Function(dialog)
                                    ' msgbox_text is a non-public instance field of Mono's message
                                    ' box; for a dialog without it GetField returns Nothing and
                                    ' the call throws. Returning OK then closes the box.
                                    texts.Add(CStr(dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)))
                                    Return DialogResult.OK
                                End Function)
        Return texts
    End Function

    ''' <summary>
    ''' One question slide receives every object; then two more slides check that the menuObjects
    ''' face repeats the last object clicked.
    ''' </summary>
    <Fact>
    Public Sub EachObjectLandsOnTheCurrentQuestionSlideAndTheFaceRepeatsTheLast()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Try
            TestSupport.Click(session, "btnNewSlideSplit")
            TestSupport.Click(session, "btnCountDownClock")
            TestSupport.Click(session, "btnResponceCount")
            TestSupport.Click(session, "btnAnswerNow")
            ' The grid job opens a dialog, and Press clicks its "Insert Grid" button.
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnResponceGrid"), RibbonSlideTests.Press("Insert Grid"))
            TestSupport.Click(session, "btnMedian")
            ' Superset, because the slide also holds its own question, answer and chart shapes.
            Assert.Superset(New HashSet(Of String) From {"CountDownClock", "ResponseCounter", "AnswerNowIndicator", "ResponseTable", "StatisticsObjectGroup"}, New HashSet(Of String)(ShapeNames(session)))
            TestSupport.Click(session, "btnNewSlideSplit")
            ' The clock is now the last object chosen, so the menu face on the third slide must
            ' insert the clock again.
            TestSupport.Click(session, "btnCountDownClock")
            TestSupport.Click(session, "btnNewSlideSplit")
            TestSupport.Click(session, "menuObjects")
            Assert.Contains("CountDownClock", ShapeNames(session))
        Finally
            RibbonSlideTests.Quit(session)
        End Try
    End Sub

    <Fact>
    Public Sub AssignPointsMarksTheCorrectAnswerAndAssociateImagesAddsThePicture()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Try
            TestSupport.Click(session, "btnNewSlideSplit")
            ' Before any answer is marked correct, the indicator job answers with exactly one
            ' message box.
            Assert.Single(Messages(session, "btnCorrectAnswerInd"))
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnAssignCorrctPoints"),
                                    Function(dialog)
                                        ' Marks the first answer as correct and saves inside the
                                        ' points dialog, so the next indicator click has an answer
                                        ' to mark.
                                        CType(dialog.Controls.Find("AnswersListbox", True)(0), ListBox).SelectedIndex = 0
                                        CType(dialog.Controls.Find("SetCorrectCombobox", True)(0), ComboBox).SelectedItem = "Yes"
                                        CType(dialog.Controls.Find("SaveButton", True)(0), Button).PerformClick()
                                        Return DialogResult.OK
                                    End Function)
            TestSupport.Click(session, "btnCorrectAnswerInd")
            Assert.Contains("CorrectAnswerIndicatorPicture", ShapeNames(session))
            ' The image is taken from an Images folder beside the test output folder.
            Dim picture As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "Images", "AlarmSign.png")
            TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnAssociateImages"),
                                    Function(dialog)
                                        ' Setting ImageLocation loads the picture box from that
                                        ' file; btnUpdate then places it on the slide as
                                        ' AnswerImage1.
                                        CType(dialog.Controls.Find("pctAnswer1", True)(0), PictureBox).ImageLocation = picture
                                        CType(dialog.Controls.Find("btnUpdate", True)(0), Button).PerformClick()
                                        Return DialogResult.OK
                                    End Function)
            Assert.Contains("AnswerImage1", ShapeNames(session))
        Finally
            RibbonSlideTests.Quit(session)
        End Try
    End Sub

    <Fact>
    Public Sub ObjectsAreRefusedWhereTheCodeSaysTheyDoNotBelong()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Try
            ' With no slide at all, the clock job only shows this message.
            Assert.Equal({"Please add a slide to the presentation before inserting an object."}, Messages(session, "btnCountDownClock"))
            TestSupport.Click(session, "btnNewSlideSplit")
            TestSupport.Click(session, "btnLeadingPartSlide")
            ' On the leading-participants slide the clock is also refused; only the count of
            ' messages is checked, not their text.
            Assert.Single(Messages(session, "btnCountDownClock"))
            Assert.Equal({"The mean can only be inserted on a question slide."}, Messages(session, "btnMean"))
            Assert.Equal({"Points and correct answers can only be assigned on a question slide."}, Messages(session, "btnAssignCorrctPoints"))
            ' Exact and ordered: the slide keeps only its own two shapes, so none of the three
            ' refused jobs added anything.
            Assert.Equal({"Q&A_TableName", "LeadingParticipantsTable"}, ShapeNames(session))
        Finally
            RibbonSlideTests.Quit(session)
        End Try
    End Sub

End Class
