' Lets the user attach, replace or remove a picture for each answer of the current question slide,
' reading from and writing back to PowerPoint shapes. On load the form splits the "Q&A_answers"
' shape into sentences, loads each "AnswerImage{n}" shape's ImagePath tag into picture box
' pctAnswer{n}, remembers that path, lists files that no longer exist, fills the answer text boxes
' and sets control states. The Browse and Delete buttons find their slot number from their own
' names and change only the matching picture box. Update compares each picture box path with the
' path remembered at load; for changed slots it rebuilds the "AnswerImage{n}" group that the next
' load reads back. Load must run before Update, since the comparison depends on the paths stored
' at load time.
#Region "Namespaces in use"
Imports System.IO
Imports System.Threading
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports System.Data
#End Region

Public Class MultimediaDialog

#Region "Variables"
    ''' <summary>
    ''' Created fresh on each Browse click and handed to ReleaseObject when that click is done.
    ''' </summary>
    Private _openFileDialogObject As OpenFileDialog
    ''' <summary>
    ''' Ten rows by two columns: column 0 holds a label such as "Answer 3" and column 1 holds the
    ''' image path that could not be found. Row n-1 belongs to answer n.
    ''' </summary>
    Private _missingImages(9, 1) As String
    ''' <summary>
    ''' Shared loop counter used by the load handler and by LoadPictureFromPictureboxToSlide.
    ''' Neither calls the other while its loop is running, so the shared value is not clobbered.
    ''' </summary>
    Private _loopInteger As Integer
    ''' <summary>
    ''' Filled from PowerPointWrapper at update time and used to find the live slide by its ID.
    ''' </summary>
    Private _powerpointApplicationObject As PowerPoint.Application
    ''' <summary>
    ''' Indexed by answer number 1 to 10, so entry 0 is never used. Each entry holds the
    ''' ImageLocation loaded from the slide, and Update compares it with the current picture box
    ''' path to decide whether that slot must be rewritten.
    ''' </summary>
    Private _isImageChange() As String = {"", "", "", "", "", "", "", "", "", "", ""}
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor for MultimediaDialog
    ''' Function sets current culture for form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' The UI culture is set before InitializeComponent so that localized resources for the
        ' controls are resolved with the user's regional culture.
        Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Event called when clicking on browse button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BrowseButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse1.Click, btnBrowse2.Click, btnBrowse3.Click, btnBrowse4.Click, btnBrowse5.Click, btnBrowse6.Click, btnBrowse7.Click, btnBrowse8.Click, btnBrowse9.Click, btnBrowse10.Click
        Log.WriteMessage(" MultimediaDialog.BrowseButtonClicked -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        ' "btnBrowse" is nine characters long, so Substring(9) leaves the slot digits. For
        ' example, "btnBrowse10" gives "10", which selects pctAnswer10.
        ShowOpenDialog(Me.Controls("pctAnswer" & sender.Name.Substring(9, sender.Name.Length - 9)))
        Log.WriteMessage(" MultimediaDialog.BrowseButtonClicked -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Event called when delete button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DeleteButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete1.Click, btnDelete2.Click, btnDelete3.Click, btnDelete4.Click, btnDelete5.Click, btnDelete6.Click, btnDelete7.Click, btnDelete8.Click, btnDelete9.Click, btnDelete10.Click
        Log.WriteMessage(" MultimediaDialog.DeleteButtonClicked -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        ' "btnDelete" is also nine characters, so the slot number is taken the same way. The
        ' resulting string is converted to the Integer parameter of DeleteImage.
        DeleteImage(sender.Name.Substring(9, sender.Name.Length - 9))
        Log.WriteMessage(" MultimediaDialog.DeleteButtonClicked -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Event called when update button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            Log.WriteMessage(" MultimediaDialog.btnUpdate_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' The slide is rewritten before the form closes. LoadPictureFromPictureboxToSlide logs
            ' its own errors, so a failure there does not keep the dialog open.
            LoadPictureFromPictureboxToSlide()
            Me.Close()
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.btnUpdate_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try
        Log.WriteMessage(" MultimediaDialog.btnUpdate_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Event called when cancel button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Log.WriteMessage(" MultimediaDialog.btnUpdate_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Closing without calling LoadPictureFromPictureboxToSlide leaves the slide untouched,
            ' so any browse or delete changes are discarded.
            Me.Close()
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.btnUpdate_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MultimediaDialog.btnUpdate_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Event called when form load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MultimediaDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim PictureString As String = String.Empty
        Dim txtAnswerString As String = String.Empty
        Dim BrowseButtonString As String = String.Empty
        Dim DeleteButtonString As String = String.Empty
        ' The message starts with the localized heading, and one line per missing image is
        ' appended below it.
        Dim MessageString As String = My.Resources.MissingImagesMessage & ControlChars.NewLine
        Dim ShapeObject As PowerPoint.Shape = Nothing

        Try
            Log.WriteMessage(" MultimediaDialog.MultimediaDialog_Load -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Me.Icon = My.Resources.TalronoIcon
            ' This shape's text holds one answer per sentence, and the sentence count sets how
            ' many slots are processed.
            ShapeObject = PowerPointCurrentSlideObject.Shapes("Q&A_answers")
            If Not ShapeObject Is Nothing Then
                Dim AnswerCountString As String = String.Empty
                ' First pass: the pictures are loaded before any message is built, because
                ' LoadPictureFromSlideToPicturebox fills _missingImages as a side effect.
                For _loopInteger = 1 To ShapeObject.TextFrame.TextRange.Sentences(-1, -1).Count
                    LoadPictureFromSlideToPicturebox(_loopInteger)
                Next
                ' The loop stops at the first row that has no label. Each listed entry is
                ' formatted as "label-path" on its own line.
                For _loopInteger = 0 To _missingImages.GetUpperBound(0)
                    If _missingImages(_loopInteger, 0) Is Nothing Then
                        Exit For
                    End If
                    MessageString = String.Format("{0}{1}-{2}{3}", MessageString, _missingImages(_loopInteger, 0).ToString, _missingImages(_loopInteger, 1).ToString, ControlChars.NewLine)
                Next

                ' The warning is shown only when row 0, which belongs to answer 1, has been
                ' filled.
                If Not _missingImages(0, 0) Is Nothing Then
                    MessageBox.Show(MessageString, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' Second pass over the same sentences: the answer text is copied into
                ' txtAnswer{n}, and the controls for slot n are enabled or disabled.
                For _loopInteger = 1 To ShapeObject.TextFrame.TextRange.Sentences(-1, -1).Count
                    AnswerCountString = ShapeObject.TextFrame.TextRange.Sentences(_loopInteger, -1).Text
                    AnswerCountString = TrimText(AnswerCountString)
                    ' A blank sentence leaves the matching text box with its designer text.
                    If Not AnswerCountString.Equals("") Then
                        txtAnswerString = "txtAnswer" & _loopInteger
                        Me.Controls(txtAnswerString).Text = AnswerCountString
                    End If
                    AnswerCountString = String.Empty
                    PictureString = String.Format("pctAnswer{0}", _loopInteger)
                    BrowseButtonString = String.Format("btnBrowse{0}", _loopInteger)
                    DeleteButtonString = String.Format("btnDelete{0}", _loopInteger)

                    ' The picture box is always enabled. Only the browse and delete buttons depend
                    ' on the poll state.
                    EnableOrDisableControl(True, PictureString)
                    ' The "IsPolled" tag is compared case-insensitively through ToLower. When it
                    ' is "yes", the picture buttons and btnUpdate are disabled, so the slide's
                    ' pictures cannot be changed from this dialog.
                    If PowerPointCurrentSlideObject.Tags("IsPolled").ToLower = "yes" Then
                        EnableOrDisableControl(False, BrowseButtonString)
                        EnableOrDisableControl(False, DeleteButtonString)
                        btnUpdate.Enabled = False
                    Else
                        EnableOrDisableControl(True, BrowseButtonString)
                        EnableOrDisableControl(True, DeleteButtonString)
                    End If
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.MultimediaDialog_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MultimediaDialog.MultimediaDialog_Load -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Event called when key pressed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MultimediaDialog_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Try
            Log.WriteMessage(" MultimediaDialog.MultimediaDialog_KeyDown -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Escape disposes the form directly rather than going through btnCancel, so no slide
            ' changes are written.
            If e.KeyCode = Keys.Escape Then
                'If escape key pressed form is closed
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.MultimediaDialog_KeyDown - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try
        Log.WriteMessage(" MultimediaDialog.MultimediaDialog_KeyDown -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
#End Region

#Region "User Defined Functions"
    ''' <summary>
    ''' Function called to show open file dialog box.
    ''' </summary>
    ''' <param name="objPicturebox">Picturebox to which the picture will be loaded</param>
    ''' <remarks></remarks>

    Private Sub ShowOpenDialog(ByRef objPicturebox As PictureBox)

        Try
            Log.WriteMessage(" MultimediaDialog.ShowOpenDialog -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            _openFileDialogObject = New OpenFileDialog
            ' The dialog starts in the user's My Pictures folder. The filter allows only the
            ' listed raster and WMF extensions.
            _openFileDialogObject.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
            _openFileDialogObject.Filter = "Image Files(*.jpg,*.bmp,*.jpeg,*.wmf,*.png)|*.jpg;*.bmp;*.jpeg;*.wmf;*.png"
            ' Setting ImageLocation makes the PictureBox load the file from that path. Cancelling
            ' leaves the previous picture and path in place.
            If _openFileDialogObject.ShowDialog() = DialogResult.OK Then
                objPicturebox.ImageLocation = _openFileDialogObject.FileName
            End If
            objPicturebox.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.ShowOpenDialog - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(_openFileDialogObject)
            Log.WriteMessage(" MultimediaDialog.ShowOpenDialog -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Function to enable or disable Control
    ''' </summary>
    ''' <param name="Value">Boolean value for enable or disable</param>
    ''' <param name="ControlNameString">Control whose enable status has to change</param>
    ''' <remarks></remarks>
    Private Sub EnableOrDisableControl(ByVal Value As Boolean, ByVal ControlNameString As String)

        Try
            Log.WriteMessage(" MultimediaDialog.EnableOrDisableControl -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Controls are looked up by name in the form's Controls collection. The callers build
            ' names such as "btnBrowse3".
            Me.Controls(ControlNameString).Enabled = Value
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.EnableOrDisableControl - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MultimediaDialog.EnableOrDisableControl -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Function to show answers in bulleted or numbered format
    ''' </summary>
    ''' <param name="IndexInteger">Current answer number</param>
    ''' <returns>Bulleting character</returns>
    ''' <remarks></remarks>
    Private Function ShowsBulletedAnswers(ByVal IndexInteger As Integer) As String
        Dim AnswerBulletFormatString As String = String.Empty
        Dim BulletString As String = String.Empty
        Dim PresentationSettingsTableString As String = String.Empty
        Dim SlideSettingsTableString As String = String.Empty
        Dim FilterString As String = String.Empty

        Dim DataRowObject As DataRow = Nothing
        Try
            Log.WriteMessage(" MultimediaDialog.ShowsBulletedAnswers -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' The settings tables in GlobalDataSet are keyed by the presentation's
            ' "PresentationID" custom property plus a fixed suffix.
            PresentationSettingsTableString = PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            SlideSettingsTableString = PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"


            ' The filter matches the row for this slide's "SlideID" tag whose SettingName is
            ' answerBulletFormat.
            FilterString = String.Format("slideID='{0}'", PowerPointCurrentSlideObject.Tags("SlideID")) & " and " & "SettingName='answerBulletFormat'"
            ' The slide table is consulted only if it exists, has rows and the filter matches.
            ' Otherwise DataRowObject stays Nothing and the presentation-wide default is used.
            If Not GlobalDataSet.Tables.Item(SlideSettingsTableString) Is Nothing AndAlso _
                Not GlobalDataSet.Tables.Item(SlideSettingsTableString).Rows.Count = 0 AndAlso _
                 GlobalDataSet.Tables.Item(SlideSettingsTableString).Select(FilterString).Length > 0 Then
                DataRowObject = GlobalDataSet.Tables.Item(SlideSettingsTableString).Select(FilterString)(0)
            End If

            If Not DataRowObject Is Nothing Then
                AnswerBulletFormatString = DataRowObject("answerBulletFormat").ToString
            Else
                ' Falls back to the first row of the presentation settings table.
                AnswerBulletFormatString = GlobalDataSet.Tables.Item(PresentationSettingsTableString).Rows(0)("answerBulletFormat").ToString
            End If

            ' "Numeric" gives digit labels. For example, index 3 gives "3.".
            If AnswerBulletFormatString.Equals("Numeric") Then
                BulletString = IndexInteger & "."
            Else
                ' Any other format gives letters from ASCII 64 plus the index. Index 1 gives
                ' Chr(65) & "." = "A.", and index 3 gives "C.".
                BulletString = Chr(64 + IndexInteger) & "."
            End If
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.ShowsBulletedAnswers - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MultimediaDialog.ShowsBulletedAnswers -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        ' If any lookup above throws, the error is logged and the empty string is returned, so the
        ' label textbox is left blank.
        Return BulletString
    End Function

    ''' <summary>
    ''' Function to load picture from slide to picture box
    ''' </summary>
    ''' <param name="IndexInteger">Current answer number</param>
    ''' <remarks></remarks>
    Private Sub LoadPictureFromSlideToPicturebox(ByVal IndexInteger As Integer)
        Dim PictureboxObject As PictureBox = Nothing
        Dim PictureShapeObject As PowerPoint.Shape = Nothing
        Dim MessageString As String = String.Empty

        Try
            Log.WriteMessage(" MultimediaDialog.LoadPictureFromSlideToPicturebox -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' This lookup has its own Try so that a slot with no picture shape only logs the error
            ' and leaves PictureShapeObject as Nothing, which the next block skips.
            PictureShapeObject = PowerPointCurrentSlideObject.Shapes("AnswerImage" & IndexInteger.ToString)
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.LoadPictureFromSlideToPicturebox - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Try
            If Not PictureShapeObject Is Nothing Then
                PictureboxObject = Me.Controls("pctAnswer" & IndexInteger.ToString)
                ' The file path is read from the "ImagePath" tag that
                ' LoadPictureFromPictureboxToSlide writes on the group, not from the embedded
                ' picture.
                PictureboxObject.ImageLocation = PictureShapeObject.Tags.Item("ImagePath")
                ' This records the baseline path that Update compares against to detect a changed
                ' or removed image.
                _isImageChange(IndexInteger) = PictureboxObject.ImageLocation

                ' A path that no longer exists on disk is recorded in row IndexInteger-1 for the
                ' warning that the load handler shows.
                If Not File.Exists(PictureboxObject.ImageLocation) Then
                    _missingImages((IndexInteger - 1), 0) = String.Format("Answer {0}", IndexInteger.ToString)
                    _missingImages((IndexInteger - 1), 1) = PictureShapeObject.Tags.Item("ImagePath")
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.LoadPictureFromSlideToPicturebox - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(PictureboxObject)
            Log.WriteMessage(" MultimediaDialog.LoadPictureFromSlideToPicturebox -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Function to load picture from picture box to slide
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadPictureFromPictureboxToSlide()
        Dim answerPicturebox As PictureBox = Nothing
        Dim ShapeObject As PowerPoint.Shape = Nothing
        Dim TextboxObject As PowerPoint.Shape = Nothing
        Dim GroupObject As PowerPoint.Shape = Nothing

        Dim pictureboxNameString As String = String.Empty
        Dim MessageString As String = String.Empty
        Dim PowerpointCurrentSlide As PowerPoint.Slide = Nothing
        Dim QAShapeObject As PowerPoint.Shape = Nothing
        Dim PictureDimensionsArray(1) As PictureDimensions
        Try
            Log.WriteMessage(" MultimediaDialog.LoadPictureFromPictureboxToSlide -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' The slide is fetched again by ID from the running application, so shapes are added
            ' to the live slide that PowerPointCurrentSlideObject refers to.
            PowerpointCurrentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)
            QAShapeObject = PowerpointCurrentSlide.Shapes("Q&A_answers")
            If Not QAShapeObject Is Nothing Then
                ' One PictureDimensions slot is allocated per paragraph of the answers shape. Slot
                ' n-1 holds the geometry for answer n.
                ReDim PictureDimensionsArray(QAShapeObject.TextFrame.TextRange.Paragraphs(-1, -1).Count - 1)
                For _loopInteger = 1 To QAShapeObject.TextFrame.TextRange.Paragraphs(-1, -1).Count
                    pictureboxNameString = String.Format("pctAnswer{0}", _loopInteger)
                    answerPicturebox = Me.Controls(pictureboxNameString)
                    ' Only slots whose path differs from the one recorded at load are touched. A
                    ' slot that still has no image also differs from its "" baseline, so it
                    ' reaches the removal step below.
                    If Not _isImageChange(_loopInteger).Equals(answerPicturebox.ImageLocation) Then
                        ' A path means a new or replaced image. Nothing means the image was
                        ' deleted in the dialog, which leads to the removal-only step below.
                        If Not answerPicturebox.ImageLocation Is Nothing Then
                            PictureDimensionsArray(_loopInteger - 1).height = answerPicturebox.Image.Height
                            ' For a new picture, the default position centres it in the
                            ' application window. For example, a width of 1000 with a 400-wide
                            ' image gives Left = (1000 - 400) / 2 = 300.
                            PictureDimensionsArray(_loopInteger - 1).Left = (PowerPointCurrentSlideObject.Application.Width - answerPicturebox.Image.Width) / 2
                            PictureDimensionsArray(_loopInteger - 1).Top = (PowerPointCurrentSlideObject.Application.Height - answerPicturebox.Image.Height) / 2
                            PictureDimensionsArray(_loopInteger - 1).Width = answerPicturebox.Image.Width
                            Try
                                ' A missing shape makes this lookup throw. The error is logged and
                                ' ShapeObject keeps whatever value it held before.
                                ShapeObject = PowerpointCurrentSlide.Shapes("AnswerImage" & _loopInteger.ToString)
                            Catch ex As Exception
                                Log.WriteMessage(" MultimediaDialog.LoadPictureFromPictureboxToSlide - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                            End Try

                            ' If an earlier picture exists, the new one inherits its position and
                            ' size instead of the centred default. The old group is deleted first
                            ' so its name can be reused.
                            If Not ShapeObject Is Nothing Then
                                PictureDimensionsArray(_loopInteger - 1).height = ShapeObject.Height
                                PictureDimensionsArray(_loopInteger - 1).Left = ShapeObject.Left
                                PictureDimensionsArray(_loopInteger - 1).Top = ShapeObject.Top
                                PictureDimensionsArray(_loopInteger - 1).Width = ShapeObject.Width
                                PowerpointCurrentSlide.Shapes(ShapeObject.Name).Delete()
                                ShapeObject = Nothing
                            End If

                            Try
                                ' The picture is embedded rather than linked (LinkToFile false,
                                ' SaveWithDocument true), so the slide does not depend on the
                                ' source file staying in place.
                                ShapeObject = PowerpointCurrentSlide.Shapes.AddPicture(answerPicturebox.ImageLocation, MsoTriState.msoFalse, MsoTriState.msoTrue, PictureDimensionsArray(_loopInteger - 1).Left, PictureDimensionsArray(_loopInteger - 1).Top, PictureDimensionsArray(_loopInteger - 1).Width, PictureDimensionsArray(_loopInteger - 1).height)
                                ShapeObject.Name = "Picture" & _loopInteger
                                ' The label textbox sits 25 points above the picture's top edge
                                ' and is 100 by 30 points.
                                TextboxObject = PowerpointCurrentSlide.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, PictureDimensionsArray(_loopInteger - 1).Left, PictureDimensionsArray(_loopInteger - 1).Top - 25, 100, 30)
                                TextboxObject.Name = "PictureText" & _loopInteger
                                ' The label text is the answer's bullet, such as "2." or "B.",
                                ' from the slide or presentation settings.
                                TextboxObject.TextFrame.TextRange.Text = ShowsBulletedAnswers(_loopInteger)
                                TextboxObject.TextFrame.TextRange.Font.Bold = MsoTriState.msoTrue
                                ' The temporary names "Picture{n}" and "PictureText{n}" exist only
                                ' so that both shapes can be selected by name and grouped.
                                GroupObject = PowerpointCurrentSlide.Shapes.Range(New String() {"Picture" & _loopInteger, "PictureText" & _loopInteger}).Group
                                ' The group takes the "AnswerImage{n}" name that
                                ' LoadPictureFromSlideToPicturebox looks for on the next load.
                                GroupObject.Name = "AnswerImage" & _loopInteger
                                ' The source path is stored as a tag because the embedded picture
                                ' keeps no file path. The load handler reads this tag back.
                                GroupObject.Tags.Add("ImagePath", answerPicturebox.ImageLocation)
                            Catch ex As Exception
                                Log.WriteMessage(" MultimediaDialog.LoadPictureFromPictureboxToSlide - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                            Finally
                                pictureboxNameString = String.Empty
                                ReleaseObject(ShapeObject)
                                ReleaseObject(TextboxObject)
                                ReleaseObject(GroupObject)
                                ReleaseObject(answerPicturebox)
                            End Try
                            ' Skips the removal-only step below, which applies only to slots whose
                            ' image was cleared.
                            Continue For
                        End If
                        ' The image was cleared in the dialog, so the existing group is deleted.
                        ' If there is no such shape, the error is only logged.
                        Try
                            ShapeObject = PowerpointCurrentSlide.Shapes("AnswerImage" & _loopInteger.ToString)
                            PowerpointCurrentSlide.Shapes(ShapeObject.Name).Delete()
                        Catch ex As Exception
                            Log.WriteMessage(" MultimediaDialog.LoadPictureFromPictureboxToSlide - Exception2: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                        End Try

                    End If

                Next
            End If

        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.LoadPictureFromPictureboxToSlide - Exception3: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(PowerpointCurrentSlide)
            ReleaseObject(PictureDimensionsArray)
            Log.WriteMessage(" MultimediaDialog.LoadPictureFromPictureboxToSlide -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Function to delete Image from picture box
    ''' </summary>
    ''' <param name="IndexInteger">Current answer number</param>
    ''' <remarks></remarks>
    Private Sub DeleteImage(ByVal IndexInteger As Integer)
        Dim selectedPicturebox As PictureBox = Nothing

        Try
            Log.WriteMessage(" MultimediaDialog.DeleteImage -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' A name that matches no control, or no picture box, raises an error that the Catch
            ' below logs.
            selectedPicturebox = Me.Controls("pctAnswer" & IndexInteger.ToString)

            ' Clearing ImageLocation to Nothing is what LoadPictureFromPictureboxToSlide reads as
            ' "remove this answer's image" when Update is pressed.
            If Not selectedPicturebox.ImageLocation Is Nothing Then
                selectedPicturebox.ImageLocation = Nothing
                selectedPicturebox.Refresh()
            End If
        Catch ex As Exception
            Log.WriteMessage(" MultimediaDialog.DeleteImage - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(selectedPicturebox)
            Log.WriteMessage(" MultimediaDialog.DeleteImage -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

#End Region

#Region "User Defined Structures"
    ''' <summary>
    ''' Holds the position and size, in points, of one answer picture before it is added to the
    ''' slide.
    ''' </summary>
    Private Structure PictureDimensions
        Dim Left As Single
        Dim Top As Single
        Dim Width As Single
        Dim height As Single
    End Structure
#End Region

End Class
