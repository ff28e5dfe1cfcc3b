Imports System.IO

''' <summary>
''' The About box: product name, version (assembly Major.Minor followed by the build in
''' &lt;Support&gt;\Version.txt, as LogPlatformSpecification and the Base Manager show it) and copyright.
''' </summary>
Public Class About_QA

    Private Sub About_QA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim versionText As String = String.Empty
        Try
            Log.WriteMessage(" About_QA.About_QA_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Text = "About " & APPLICATION_NAME
            lblProductName.Text = APPLICATION_NAME
            versionText = My.Application.Info.Version.Major.ToString() & "." & My.Application.Info.Version.Minor.ToString()
            ' Without Version.txt the build part is left out.
            If Not String.IsNullOrEmpty(SupportPathString) AndAlso File.Exists(SupportPathString & "\Version.txt") Then
                versionText &= "." & File.ReadAllText(SupportPathString & "\Version.txt").Trim()
            End If
            lblVersion.Text = "Version " & versionText
            lblCopyright.Text = My.Application.Info.Copyright
        Catch ex As Exception
            Log.WriteMessage(" About_QA.About_QA_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" About_QA.About_QA_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
