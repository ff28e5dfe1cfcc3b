Imports System.IO
Imports Microsoft.Office.Core

''' <summary>
''' Places a countdown clock on a slide: a picture (style and colour from the settings) and a text
''' box with the seconds, grouped into one shape named "CountDownClock" whose second item holds the
''' number. The slide's CountDownValue tag keeps the starting seconds. During the show the clock is
''' started when a poll is closed (ResponseManager.ProcessClosePolling) and counts down on its own
''' thread; at 0 the results are shown (ResponseManager.ShowResponsesAfterCountDownClockStops).
''' </summary>
Public Class CountDownClockIndicator
    Implements IObjectClass

    ' Settings read by ReadCountDownSettings, slide level first, then presentation level.
    Private _countDownStyle As String = String.Empty
    Private _countDownColor As String = String.Empty
    Private _countDownSeconds As String = String.Empty

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Inserts the clock when the CountdownAutoInsert setting is "Yes".
    ''' </summary>
    Public Sub AutoInsert(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        If Common_Functions.GetPublicFunctionObject.GetPresentationSettingValue("CountdownAutoInsert") = "Yes" Then
            InsertCountDownIndicator(TempSlideObject)
        End If
    End Sub

    ''' <summary>
    ''' Inserts the clock, replacing one already on the slide. When isClockExist is set (a style
    ''' change, NewSettingsDialog.ApplyCountDownStyle) the old clock's place, size and seconds kept in
    ''' _Clock_* and _CountDown_Value are reused.
    ''' </summary>
    Public Sub InsertCountDownIndicator(ByRef PowerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim clockShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim clockTextBox As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim clockImageFilePath As String = String.Empty
        Dim imageWidth As Single = 120
        Dim imageHeight As Single = 120
        Dim imageLeft As Single = 0
        Dim imageTop As Single = 0
        Dim oldPlacement As ImageShape = Nothing
        Try
            Log.WriteMessage(" CountDownClockIndicator.InsertCountDownIndicator -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ReadCountDownSettings(PowerpointSlideObject)

            If ChartHelper.HasShape(PowerpointSlideObject, "CountDownClock") Then
                oldPlacement = ImageShape.GetObjectProperties(PowerpointSlideObject.Shapes("CountDownClock"))
                PowerpointSlideObject.Shapes("CountDownClock").Delete()
            End If
            If isClockExist Then
                oldPlacement = Nothing
                imageLeft = _Clock_Left
                imageTop = _Clock_Top
                imageWidth = _Clock_Width
                imageHeight = _Clock_Height
                If _CountDown_Value > 0 Then
                    _countDownSeconds = _CountDown_Value.ToString()
                End If
                isClockExist = False
            Else
                ' The default place is the slide's top left corner.
                imageLeft = 0
                imageTop = 0
            End If

            clockImageFilePath = ImagesPathString & "\objects\" & _countDownColor & "\" & _countDownStyle & ".png"
            clockShape = PowerpointSlideObject.Shapes.AddPicture(clockImageFilePath, MsoTriState.msoFalse, MsoTriState.msoTrue, imageLeft, imageTop, imageWidth, imageHeight)
            clockShape.Name = "CountDownImage"
            clockTextBox = PowerpointSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, imageLeft, imageTop + imageHeight / 3, imageWidth, imageHeight / 3)
            clockTextBox.Name = "CountDownText"
            With clockTextBox.TextFrame
                .AutoSize = Microsoft.Office.Interop.PowerPoint.PpAutoSize.ppAutoSizeNone
                .HorizontalAnchor = MsoHorizontalAnchor.msoAnchorCenter
                .VerticalAnchor = MsoVerticalAnchor.msoAnchorMiddle
                .TextRange.Text = _countDownSeconds
                .TextRange.Font.Bold = MsoTriState.msoTrue
                .TextRange.Font.Size = 28
            End With

            ' The text box is the group's second item; the show and the slide editor read the
            ' seconds from GroupItems(2).
            clockShape = PowerpointSlideObject.Shapes.Range(New String() {"CountDownImage", "CountDownText"}).Group
            clockShape.Name = "CountDownClock"
            If oldPlacement IsNot Nothing Then
                ImageShape.SetObjectProperties(clockShape, oldPlacement)
            End If
            PowerpointSlideObject.Tags.Add("CountDownValue", _countDownSeconds)
        Catch ex As Exception
            Log.WriteMessage(" CountDownClockIndicator.InsertCountDownIndicator - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            If clockImageFilePath <> String.Empty AndAlso File.Exists(clockImageFilePath) = False Then
                MessageBox.Show("The countdown clock image was not found: " & clockImageFilePath, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Common_Functions.ReleaseObject(clockTextBox)
            Common_Functions.ReleaseObject(clockShape)
            Log.WriteMessage(" CountDownClockIndicator.InsertCountDownIndicator -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' True when the slide holds a countdown clock.
    ''' </summary>
    Public Shared Function FindCountDownClock(ByVal PowerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide) As Boolean
        Try
            Return ChartHelper.HasShape(PowerpointSlideObject, "CountDownClock")
        Catch ex As Exception
            Log.WriteMessage(" CountDownClockIndicator.FindCountDownClock - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Shows or hides the clock. A slide without one is left as it is.
    ''' </summary>
    Public Shared Sub DisplayCountDownIndicator(ByVal PowerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal Visibility As MsoTriState)
        Try
            If FindCountDownClock(PowerpointSlideObject) Then
                PowerpointSlideObject.Shapes("CountDownClock").Visible = Visibility
            End If
        Catch ex As Exception
            Log.WriteMessage(" CountDownClockIndicator.DisplayCountDownIndicator - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the starting seconds (the CountDownValue tag) back on the clock.
    ''' </summary>
    Public Sub ResetCountDownTime(ByVal PowerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" CountDownClockIndicator.ResetCountDownTime -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            If FindCountDownClock(PowerpointSlideObject) AndAlso PowerpointSlideObject.Tags("CountDownValue") <> "" Then
                PowerpointSlideObject.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text = PowerpointSlideObject.Tags("CountDownValue")
            End If
        Catch ex As Exception
            Log.WriteMessage(" CountDownClockIndicator.ResetCountDownTime - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" CountDownClockIndicator.ResetCountDownTime -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Thread body: counts the clock on the current slide down from its CountDownValue tag, one
    ''' second a step, then shows the results. An abort (poll reopened, slide left) just stops it.
    ''' </summary>
    Public Sub StartTimer()
        Dim slideObject As Microsoft.Office.Interop.PowerPoint.Slide = PowerPointCurrentSlideObject
        Dim seconds As Integer = 0
        Try
            Log.WriteMessage(" CountDownClockIndicator.StartTimer -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            IsCountDownThreadRunningBoolean = True
            If Not Integer.TryParse(slideObject.Tags("CountDownValue"), seconds) Then
                Integer.TryParse(slideObject.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text, seconds)
            End If
            For remaining As Integer = seconds To 0 Step -1
                slideObject.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text = remaining.ToString()
                If remaining > 0 Then
                    System.Threading.Thread.Sleep(1000)
                End If
            Next
            IsCountDownThreadRunningBoolean = False
            If ResponseManagerFormObject IsNot Nothing Then
                ResponseManagerFormObject.ShowResponsesAfterCountDownClockStops()
            End If
        Catch abortEx As System.Threading.ThreadAbortException
            IsCountDownThreadRunningBoolean = False
        Catch ex As Exception
            IsCountDownThreadRunningBoolean = False
            Log.WriteMessage(" CountDownClockIndicator.StartTimer - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" CountDownClockIndicator.StartTimer -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Reads the clock style, seconds and colour: a slide-level row wins over the presentation row.
    ''' </summary>
    Private Sub ReadCountDownSettings(ByRef PowerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim presentationSettingsDataTableName As String = String.Empty
        Dim slideSettingDataTable As System.Data.DataTable = Nothing
        Dim strFilter As String = String.Empty
        Try
            Log.WriteMessage(" CountDownClockIndicator.ReadCountDownSettings -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim presentationID As String = PowerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value
            presentationSettingsDataTableName = presentationID & "_PresentationSettingsDataTable"
            Common_Functions.FetchDataTableFromGlobalDataSet(slideSettingDataTable, globalDataSet.Tables(presentationID & "_SlideSettingsDataTable"))
            strFilter = String.Format("slideID='{0}'", PowerpointSlideObject.Tags.Item("SlideID"))

            _countDownStyle = ReadSetting(slideSettingDataTable, strFilter, presentationSettingsDataTableName, "countDownStyle")
            _countDownSeconds = ReadSetting(slideSettingDataTable, strFilter, presentationSettingsDataTableName, "countDownSeconds")
            _countDownColor = ReadSetting(slideSettingDataTable, strFilter, presentationSettingsDataTableName, "InsertObjectUsingColor")
        Catch ex As Exception
            Log.WriteMessage(" CountDownClockIndicator.ReadCountDownSettings - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" CountDownClockIndicator.ReadCountDownSettings -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    Private Function ReadSetting(ByVal slideSettingDataTable As System.Data.DataTable, ByVal strFilter As String, ByVal presentationSettingsDataTableName As String, ByVal settingName As String) As String
        If slideSettingDataTable IsNot Nothing AndAlso slideSettingDataTable.Select(strFilter & " and SettingName='" & settingName & "'").Length > 0 Then
            Return slideSettingDataTable.Select(strFilter & " and SettingName='" & settingName & "'")(0).Item("SettingValue").ToString
        End If
        Return globalDataSet.Tables(presentationSettingsDataTableName).Rows(0).Item(settingName).ToString
    End Function

End Class
