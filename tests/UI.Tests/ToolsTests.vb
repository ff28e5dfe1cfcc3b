Imports System.Windows.Forms
Imports Xunit

''' <summary>The Tools and Help menus of the ribbon, each job through its ribbon control.</summary>
Public Class ToolsTests

    Private Shared Function MessageText(ByVal dialog As Form) As String
        Dim field = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(dialog)))
    End Function

    <Fact>
    Public Sub BaseManagerListsTheKeypadBases()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        Dim rows As New List(Of String)
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnBaseSettings"),
            Function(dialog)
                For Each row As DataGridViewRow In SettingsTests.Find(Of DataGridView)(dialog, "tdgvDetectedBases").Rows
                    rows.Add(String.Join("|", row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.FormattedValue)))
                Next
                Return DialogResult.Cancel
            End Function)
        ' The sample file's MyVote base 12 (serial 20002); the stand-in refuses every licence.
        Assert.Contains(rows, Function(r) r.StartsWith("12|") AndAlso r.Contains("20002") AndAlso r.EndsWith("Needs Activation"))
        SettingsTests.Quit(session)
    End Sub

    <Fact>
    Public Sub PasteSpecialMakesAQuestionSlideOfEachPastedBlock()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        Clipboard.SetText("Best colour?" & vbLf & "Red" & vbLf & "Blue" & vbLf & vbLf & "Best day?" & vbLf & "Monday" & vbLf & "Friday")
        Dim before As Integer = session.Application.ActivePresentation.Slides.Count
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnPasteSpecial"))
        Dim slides = session.Application.ActivePresentation.Slides
        Assert.Equal(before + 2, slides.Count)
        Assert.Equal("Best day?", slides(slides.Count).Shapes("Q&A_questions").TextFrame.TextRange.Text)
        SettingsTests.Quit(session)
    End Sub

    <Fact>
    Public Sub EmailLogsRefusesToSendWithoutSerialAndScreenshot()
        Dim session As Host.HostSession = Nothing
        SettingsTests.StartWithOwnAppData(session)
        Dim message As String = Nothing
        TestSupport.WithDialogs(Sub() TestSupport.Click(session, "btnEmailLogs"),
            Function(dialog)
                If MessageText(dialog) IsNot Nothing Then
                    message = MessageText(dialog)
                    Return DialogResult.OK
                End If
                ' Send opens a message box of its own: clicked once this answer has returned.
                dialog.BeginInvoke(Sub()
                                       SettingsTests.Find(Of Button)(dialog, "btnSend").PerformClick()
                                       dialog.Close()
                                   End Sub)
                Return DialogResult.None
            End Function)
        Assert.Equal("Base Serial Number ,S/N Path  missing", message)
        SettingsTests.Quit(session)
    End Sub

End Class
