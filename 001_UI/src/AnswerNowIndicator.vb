' Inserts, replaces and shows or hides a grouped picture-and-text indicator on PowerPoint slides.
' AutoInsert defers to InsertAnswerNowIndicator when the presentation setting allows it.
' InsertAnswerNowIndicator saves and deletes any existing indicator, calls ReadAnswerNowSettings
' to fill the three private setting fields, and builds the image path from them with GetImagePath.
' It then adds the picture and the text box, groups them, and applies the saved properties to the
' new group. The shared DisplayAnswerNowIndicator finds the same group by name, so the group name
' must stay "AnswerNowIndicator" in both places.
Imports System.IO

Public Class AnswerNowIndicator
    Implements IObjectClass

    ' Default Settings
    Private _answerNowStyle As String = String.Empty

    ''' <summary>
    ''' These settings are instance state written by ReadAnswerNowSettings and read afterwards by
    ''' InsertAnswerNowIndicator. If a read fails partway, they keep their earlier values, or empty
    ''' strings on a new instance.
    ''' </summary>
    Private _answerNowText As String = String.Empty
    Private _answerNowColor As String = String.Empty
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Deciude to Auto Insert or not based on Setting
    ''' </summary>
    ''' <param name="TempSlideObject"></param>
    ''' <remarks></remarks>
    Public Sub AutoInsert(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        ' Insertion happens only when the setting reads Yes; any other value, including a missing
        ' one, leaves the slide untouched.
        If Common_Functions.GetPublicFunctionObject.GetPresentationSettingValue("AnswerNowAutoInsert") = "Yes" Then
            InsertAnswerNowIndicator(TempSlideObject)
        End If
    End Sub

    ''' <summary>
    ''' Insertion of AnswerNow INdicator
    ''' </summary>
    ''' <param name="PowerpointSlideObject"></param>
    ''' <remarks></remarks>
    Public Sub InsertAnswerNowIndicator(ByRef PowerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim answerNowShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim answerNowTextBox As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim answerNowImageFilePath As String = String.Empty

        Dim imageWidth As Single = 0
        Dim imageTopPosition As Single = 0
        ' The indicator picture is 183 by 140 points and sits flush against the right edge of the
        ' slide master.
        Dim pictureWidth As Single = 183
        Dim imageHeight As Single = 140
        ' The new ImageShape is replaced by the old indicator's captured properties when one
        ' exists; the flag on the next line records whether those properties should be reapplied.
        Dim answerNowImageShapeObject As New ImageShape
        Dim answerNowImageShapeObjectSet As Boolean
        Try
            Log.WriteMessage(" AnswerNowIndicator.InsertAnswerNowIndicator -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Only question, ranking, rating and focus slides accept the indicator. Any other
            ' slide gets a message, its reference is released, and the method leaves before
            ' anything is changed.
            If PowerpointSlideObject.Tags.Item("SlideName") <> "Q&A_QSlide" And PowerpointSlideObject.Tags.Item("SlideName") <> "RankingSlide" And PowerpointSlideObject.Tags.Item("SlideName") <> "RatingSlide" And PowerpointSlideObject.Tags.Item("SlideName") <> "FocusSlide" Then
                MessageBox.Show(My.Resources.AnswerNowInsertOnQAMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Common_Functions.ReleaseObject(PowerpointSlideObject)
                Log.WriteMessage(" AnswerNowIndicator.InsertAnswerNowIndicator -  Exit 1 in Middle ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                Exit Sub
            End If
            ' Looking up a shape name that is not present throws. The catch only logs it and
            ' leaves answerNowTextBox as Nothing, so a slide without an indicator takes the
            ' fresh-insert path.
            answerNowTextBox = PowerpointSlideObject.Shapes("AnswerNowIndicator")
        Catch ex As Exception
            Log.WriteMessage(" AnswerNowIndicator.InsertAnswerNowIndicator - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try

        ' This block has no Catch, so errors from here reach the caller after the Finally cleanup
        ' runs.
        Try
            If Not answerNowTextBox Is Nothing Then

                ' The old group's properties are captured before it is deleted, so the replacement
                ' can take on its settings.
                answerNowImageShapeObject = ImageShape.GetObjectProperties(answerNowTextBox)
                answerNowTextBox.Delete()
                answerNowImageShapeObjectSet = True
            End If

            ' This must run before GetImagePath, because the style and colour fields it fills
            ' choose the image file.
            ReadAnswerNowSettings(PowerpointSlideObject)

            ' For example, a master that is 720 points wide gives a left edge of 720 - 183 = 537,
            ' so the picture spans 537 to 720.
            imageWidth = PowerpointSlideObject.Master.Width - 183
            ' For colour Blue and style Style1, this gives ImagesPathString followed by "\" and
            ' "\objects\Blue\Style1.png".
            answerNowImageFilePath = CommonVariableDeclaration.ImagesPathString + "\" + GetImagePath(_answerNowStyle, _answerNowColor)
            If answerNowImageFilePath <> String.Empty Then
                ' The image is embedded rather than linked (LinkToFile false, SaveWithDocument
                ' true) and is placed at the top of the slide.
                answerNowTextBox = PowerpointSlideObject.Shapes.AddPicture(answerNowImageFilePath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, imageWidth, imageTopPosition, pictureWidth, imageHeight)
                answerNowTextBox.Name = "AnswerNowImage"
                ' The text box is offset 36 right and 40 down with a size of 120 by 60. With the
                ' 537 example, it covers 573–693 horizontally and 40–100 vertically, inside the
                ' picture.
                answerNowShape = PowerpointSlideObject.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, imageWidth + 36, imageTopPosition + 40, 120, 60)
                answerNowShape.Name = "AnswerNowText"

                With answerNowShape.TextFrame
                    ' Turning off autosize keeps the box at 120 by 60, so the centre and middle
                    ' anchors place the text inside the picture.
                    .AutoSize = Microsoft.Office.Interop.PowerPoint.PpAutoSize.ppAutoSizeNone
                    .HorizontalAnchor = Microsoft.Office.Core.MsoHorizontalAnchor.msoAnchorCenter
                    .VerticalAnchor = Microsoft.Office.Core.MsoVerticalAnchor.msoAnchorMiddle
                    With .TextRange
                        .Text = _answerNowText
                        With .Font
                            .Bold = Microsoft.Office.Core.MsoTriState.msoTrue
                            .Emboss = Microsoft.Office.Core.MsoTriState.msoTrue
                        End With

                    End With
                End With

                ' Both shapes are grouped by the names set above. The group gets the name that the
                ' lookups in this class search for.
                answerNowTextBox = PowerpointSlideObject.Shapes.Range(New String() {"AnswerNowImage", "AnswerNowText"}).Group
                answerNowTextBox.Name = "AnswerNowIndicator"

                Try
                    If Not answerNowTextBox Is Nothing And answerNowImageShapeObjectSet Then
                        ImageShape.SetObjectProperties(answerNowTextBox, answerNowImageShapeObject)
                    End If

                Catch ex As Exception
                    Log.WriteMessage(" AnswerNowIndicator.InsertAnswerNowIndicator - Exception2: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

                End Try
            End If
        Finally
            ' This runs after success or failure alike. A missing image file therefore shows this
            ' message in addition to any error that AddPicture raised.
            If System.IO.File.Exists(answerNowImageFilePath) = False Then
                MessageBox.Show(My.Resources.AnswerNowImageNotFoundMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' The COM references are released here whatever path was taken through the method.
            Common_Functions.ReleaseObject(answerNowImageShapeObject)
            Common_Functions.ReleaseObject(answerNowTextBox)
            Common_Functions.ReleaseObject(answerNowShape)

            Log.WriteMessage(" AnswerNowIndicator.InsertAnswerNowIndicator -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Disply and Hidding the AnswerNow Indicator
    ''' </summary>
    ''' <param name="PowerpointSlideObject"></param>
    ''' <param name="Visibility"></param>
    ''' <remarks></remarks>
    Public Shared Sub DisplayAnswerNowIndicator(ByRef PowerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal Visibility As Microsoft.Office.Core.MsoTriState)
        ' Being shared, this needs no instance or settings. If the slide has no indicator, the
        ' lookup throws, the error is logged, and nothing changes.
        Dim answerNowShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Try
            Log.WriteMessage(" AnswerNowIndicator.DisplayAnswerNowIndicator -  Start", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            answerNowShape = PowerpointSlideObject.Shapes("AnswerNowIndicator")
            answerNowShape.Visible = Visibility

        Catch ex As Exception
            Log.WriteMessage(" AnswerNowIndicator.DisplayAnswerNowIndicator - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            Common_Functions.ReleaseObject(answerNowShape)
            Log.WriteMessage(" AnswerNowIndicator.DisplayAnswerNowIndicator -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Fetching the image path from resource files
    ''' </summary>
    ''' <param name="answerNowStyle"></param>
    ''' <param name="answerNowColor"></param>
    ''' <returns>Answernow Image path</returns>
    ''' <remarks></remarks>
    Private Function GetImagePath(ByVal answerNowStyle As String, ByVal answerNowColor As String) As String
        ' imageFilePath starts empty, so the result is only the formatted relative name and begins
        ' with a backslash.
        Dim imageFilePath As String = String.Empty
        Dim imageFileName As String = String.Empty
        Try
            Log.WriteMessage(" AnswerNowIndicator.GetImagePath -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            imageFileName = String.Format("\objects\{0}\{1}.png", answerNowColor, answerNowStyle)
            imageFilePath = imageFilePath + imageFileName

        Catch ex As Exception
            Log.WriteMessage(" AnswerNowIndicator.DisplayAnswerNowIndicator - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try
        Log.WriteMessage(" AnswerNowIndicator.GetImagePath -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return imageFilePath
    End Function

    ''' <summary>
    ''' Reading the answernow indicator settings from configuration
    ''' </summary>
    ''' <param name="PowerpointSlideObject"></param>
    ''' <remarks></remarks>
    Private Sub ReadAnswerNowSettings(ByRef PowerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)

        Dim presentationSettingsDataTableName As String = String.Empty
        Dim slideSettingsDataTableName As String = String.Empty
        Dim strFilter As String = String.Empty
        Dim slideSettingDataTable As System.Data.DataTable = Nothing

        Try
            Log.WriteMessage(" AnswerNowIndicator.ReadAnswerNowSettings -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Both table names are keyed by the presentation's PresentationID property; for
            ' example, P1 gives P1_PresentationSettingsDataTable.
            presentationSettingsDataTableName = PowerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            slideSettingsDataTableName = PowerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"


            ' Binding With Global Data Set Table Variable
            Common_Functions.FetchDataTableFromGlobalDataSet(slideSettingDataTable, globalDataSet.Tables(slideSettingsDataTableName))
            ' Each setting is looked up per slide first, by the slide's SlideID tag combined with
            ' the SettingName.
            strFilter = String.Format("slideID='{0}'", PowerpointSlideObject.Tags.Item("SlideID"))

            ' A slide-level row overrides the presentation default, which is taken from the first
            ' row of the presentation settings table.
            If slideSettingDataTable.Select(strFilter & " and SettingName='answerNowStyle'").Length > 0 Then
                _answerNowStyle = slideSettingDataTable.Select(strFilter & " and SettingName='answerNowStyle'")(0).Item("SettingValue").ToString
            Else
                ' If the presentation table has no rows, Rows(0) throws. The catch below logs it,
                ' and the remaining fields keep their previous values.
                _answerNowStyle = globalDataSet.Tables(presentationSettingsDataTableName).Rows(0).Item("answerNowStyle")
            End If

            If slideSettingDataTable.Select(strFilter & " and SettingName='answerNowText'").Length > 0 Then
                _answerNowText = slideSettingDataTable.Select(strFilter & " and SettingName='answerNowText'")(0).Item("SettingValue").ToString
            Else
                _answerNowText = globalDataSet.Tables(presentationSettingsDataTableName).Rows(0).Item("answerNowText")
            End If

            ' The colour comes from the InsertObjectUsingColor setting and becomes the folder name
            ' in GetImagePath.
            If slideSettingDataTable.Select(strFilter & " and SettingName='InsertObjectUsingColor'").Length > 0 Then
                _answerNowColor = slideSettingDataTable.Select(strFilter & " and SettingName='InsertObjectUsingColor'")(0).Item("SettingValue").ToString
            Else
                _answerNowColor = globalDataSet.Tables(presentationSettingsDataTableName).Rows(0).Item("InsertObjectUsingColor")
            End If
        Catch ex As Exception
            Log.WriteMessage(" AnswerNowIndicator.ReadAnswerNowSettings - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try
        Log.WriteMessage(" AnswerNowIndicator.ReadAnswerNowSettings -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

End Class
