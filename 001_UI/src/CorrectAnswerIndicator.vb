Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

''' -----------------------------------------------------------------------------
''' Project	 : EZ-VOTE2
''' Class	 : Class_CorrectAnswerIndicator
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Class containing various procedure to manipulate correct answer indicator object
''' </summary>
''' <remarks>
''' Contains procedures to insert, display and update location of the correct answer indicator object
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class CorrectAnswerIndicator
    ''' <summary>
    ''' This holds only the most recently created picture. Earlier indicators on the slide are
    ''' reached again through AlternativeText or Name.
    ''' </summary>
    Dim _correctAnswerIndicatorShapeObject As PowerPoint.Shape                  'PowerPoint Shape object for Correct Answer Indicator
    ''' <summary>
    ''' These are Integer fields, so the Single positions read from PowerPoint are rounded to whole
    ''' points before the picture offsets are applied.
    ''' </summary>
    Dim _topInteger As Integer                                                  'Integer to store position value from top of the slide
    Dim _leftInteger As Integer                                                 'Integer to store position value from left of the slide
    Dim _correctAnswerColor As String = String.Empty                            'String to store the color of Correct Answer Indicator
    Dim _correctAnswerIndicator As String = String.Empty                        'String to store the name of Correct Answer Indicator
    Dim _powerpointApplicationObject As PowerPoint.Application                  'PowerPoint Application object

    'Declaration of a variable for the form to inform if we are following the settings dialog or the slide editing
    'If we are in the settings dialog the form will not show the correct answer indicator message box.
    Public IsInSettingsDialog As Boolean = False

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Procedure to insert correct answer indicator object for multiple choice question
    ''' </summary>
    ''' <param name="PowerpointSlideObject">PowerPoint Slide object of current slide</param>
    ''' <remarks>
    ''' This procedure reads the Correct answer indicator and the choosen color from database and inserts the appropriate object
    ''' beside each correct choice
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub InsertCorrectAnswerIndicator(ByRef PowerpointSlideObject As PowerPoint.Slide, Optional ByVal showMessageBox As Boolean = True)
        '**************************************************************************
        ' Name of Procedure:   InsertCorrectAnswerIndicator
        ' Purpose:             This procedure is to insert Correct Answer Indicator 
        '                      for multichoice questions
        ' Arguments:           
        '   PowerpointSlideObject: Current PowerPoint Slide
        '***********************************************************************
        Dim _correctAnswerTag As Integer                                        'Correct answer tag from database
        Dim _shapeIndex As Integer
        Dim _currentShapeObject As PowerPoint.Shape = Nothing                   'PowerPoint shape object
        Dim _imagePath As String = String.Empty
        Dim _correctAnswerObjectFound As Boolean = False

        'List of the correct answers of the slide
        Dim _answerList As List(Of Answer)

        Try
            ' The bare Catch below swallows any error without logging it. A failure part-way
            ' leaves the indicators added so far, and the final check and message are skipped.
            Log.WriteMessage(" CorrectAnswerIndicator.InsertCorrectAnswerIndicator -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'Check for the slide Type
            If PowerpointSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide") = False Then
                ' This message ignores both showMessageBox and IsInSettingsDialog.
                MessageBox.Show(My.Resources.CorrectAnswerInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Log.WriteMessage(" CorrectAnswerIndicator.InsertCorrectAnswerIndicator -  Exit 1 in Middle ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                Exit Sub
            End If
            'Check if there are any shapes named "CorrectAnswerIndicator" on the slide
            'Delete all of them
            For _shapeIndex = PowerpointSlideObject.Shapes.Count To 1 Step -1
                ' The loop runs from Count down to 1 because deleting a shape renumbers the ones
                ' after it. Counting upward would skip the shape that follows each deleted one.
                _currentShapeObject = PowerpointSlideObject.Shapes.Item(_shapeIndex)
                ' Indicators are recognised by AlternativeText. Name is also set on creation
                ' because UpdateCorrectAnswerIndicatorLayout looks the picture up by name.
                If _currentShapeObject.AlternativeText.Equals("CorrectAnswerIndicator") Then
                    _currentShapeObject.Delete()
                End If
            Next

            'Read Correct Answer Indicator and Correct Answer Color
            ReadCorrectAnswerSettings(PowerpointSlideObject)

            'Get Correct Answer Indicator image path
            _imagePath = GetImagePath(_correctAnswerIndicator, _correctAnswerColor)

            'Insert the indicators only if the image path could be found
            If Not _imagePath.Equals(String.Empty) Then
                'Read answer list
                _answerList = GetAnswerList(PowerpointSlideObject.Tags.Item("SlideID"), PowerPointWrapper.GetActivePresentationID()).Where(Function(_answer) _answer.isCorrect.Equals("Yes", StringComparison.OrdinalIgnoreCase)).Select(Function(_answer) _answer).ToList

                'Iteration for each correct answer
                For Each _answer As Answer In _answerList
                    'Go through each shape on current slide. 
                    'If the shape name is Q&A_answers proceed
                    _correctAnswerTag = _answer.answerID

                    For Each _currentShapeObject In PowerpointSlideObject.Shapes
                        ' Only the first shape named Q&A_answers is measured. If no shape has that
                        ' name, _topInteger and _leftInteger keep the values from the previous
                        ' answer or the previous call.
                        If _currentShapeObject.Name.Equals("Q&A_answers") Then
                            'Get the top position of the line having Correct answer flag
                            _topInteger = _currentShapeObject.TextFrame.TextRange.Paragraphs(_correctAnswerTag + 1, -1).BoundTop
                            'Get the left position of the line having Correct answer flag
                            _leftInteger = _currentShapeObject.Left
                            Exit For
                        End If
                    Next

                    ' This needs a comment above the AddPicture call. The picture is placed 14
                    ' points left of the answers box and 2 points below the paragraph top, at a
                    ' fixed 23 x 22 points. For example, with the box Left at 100 and BoundTop at
                    ' 200, the picture lands at (86, 202) and overlaps the box by 9 points.
                    If PowerpointSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide") = True Then
                        'Insert a Picture to the left side of the correct choice
                        _correctAnswerIndicatorShapeObject = PowerpointSlideObject.Shapes.AddPicture(_imagePath, MsoTriState.msoFalse, MsoTriState.msoTrue, _leftInteger - 14, _topInteger + 2, 23, 22)

                        'Give an alternate text name to the newly created object
                        _correctAnswerIndicatorShapeObject.AlternativeText = "CorrectAnswerIndicator"
                        'PowerPoint Shape object with Correct Answer Indicator
                        _correctAnswerIndicatorShapeObject.Name = "CorrectAnswerIndicatorPicture"
                    End If
                Next
            End If

            'If the correct answer indicator was not set or was deleted then Check if there are any shapes named "CorrectAnswerIndicator" on the slide
            For _shapeIndex = 1 To PowerpointSlideObject.Shapes.Count
                ' The final scan counts indicators left on the slide after insertion. An empty
                ' image path, or no answer marked Yes, leaves none, and that triggers the message
                ' below.
                _currentShapeObject = PowerpointSlideObject.Shapes.Item(_shapeIndex)
                If (_currentShapeObject.AlternativeText.Equals("CorrectAnswerIndicator")) Then
                    _correctAnswerObjectFound = True
                    Exit For
                End If
            Next
            ' The flag ends False on every path that reaches this test. The settings dialog must
            ' therefore set IsInSettingsDialog again before each call in which the message should
            ' be suppressed.
            If (Not _correctAnswerObjectFound) AndAlso (Not IsInSettingsDialog) AndAlso (showMessageBox = True) Then
                MessageBox.Show(My.Resources.CorrectAnswerNotSetMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                'Otherwise reset the settings dialog flag
                IsInSettingsDialog = False
            End If
        Catch
        Finally
            ' Only the last shape referenced by _currentShapeObject is released here.
            ReleaseObject(_currentShapeObject)
            Log.WriteMessage(" CorrectAnswerIndicator.InsertCorrectAnswerIndicator -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Procedure used to diplay or hide Correct Answer Indicator Object from presentation slides based on specified condition
    ''' </summary>
    ''' <param name="powerpointSlideObject">PowerPoint Slide object</param>
    ''' <param name="visibility">MsoTrue or MsoFalse to be passed</param>
    ''' <remarks>
    ''' This procedure searches shapes with AlternativeText property set to CorrectAnswerIndicator displays or hides the shape based 
    ''' on the property of msotrue or false passed to it
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Shared Sub DisplayCorrectAnswerIndicator(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal visibility As MsoTriState)
        '**************************************************************************
        ' Name of Procedure:   DisplayCorrectAnswerIndicator
        ' Purpose:             To diplay or hide Correct Answer Indicator
        '                      Object on a presentation slide based on
        '                      specified condition
        ' Arguments:           powerpointSlideObject - slide to be processed
        '                      MsoTrue - Make all Objects visible
        '                      MsoFalse - Make all Objects invisible
        '***********************************************************************
        Dim currentShapeObject As PowerPoint.Shape = Nothing        'PowerPoint Shape Object
        ' Shapes are matched on AlternativeText with a case-sensitive comparison. Every indicator
        ' inserted on the slide is therefore shown or hidden together, whatever its Name.
        Try
            Log.WriteMessage(" CorrectAnswerIndicator.DisplayCorrectAnswerIndicator -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'Iterate through all shapes
            For Each currentShapeObject In powerpointSlideObject.Shapes
                'Match alternative text
                If currentShapeObject.AlternativeText.Equals("CorrectAnswerIndicator") = True Then
                    'SHow or hide object based on Visibility property

                    currentShapeObject.Visible = visibility
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" Connect.DisplayCorrectAnswerIndicator - Normal_Exception:  Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(currentShapeObject)
            Log.WriteMessage(" CorrectAnswerIndicator.DisplayCorrectAnswerIndicator -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Procedure used to update location of Correct Answer Indicator Object on the presentation slides
    ''' </summary>
    ''' <param name="PowerpointSlideObject">PowerPointsSlide object</param>
    ''' <remarks>
    ''' The indicator picture is deleted and re-created at the same position and size
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub UpdateCorrectAnswerIndicatorLayout(ByRef PowerpointSlideObject As PowerPoint.Slide, Optional ByVal showMessageBox As Boolean = True)
        '**************************************************************************
        ' Name of Procedure:   UpdateCorrectAnswerIndicatorLayout
        ' Purpose:             This function used to update location of Correct Answer Indicator
        '                      Object on the presentation slides
        ' Arguments:
        ' PowerpointSlideObject will have the current PowerPoint Slide
        '***********************************************************************
        Dim _imagePath As String = String.Empty

        Try
            Log.WriteMessage(" CorrectAnswerIndicator.UpdateCorrectAnswerIndicatorLayout -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'Method used for reading correct answer settings i.e   Correct answer indicator and Correct answer's color
            ReadCorrectAnswerSettings(PowerpointSlideObject)
            'Get the correct answer indicator path
            _imagePath = GetImagePath(_correctAnswerIndicator, _correctAnswerColor)
            'Delete the shape and re-create it in order to avoid layout refresh issue
            'Code added to handle the screen resolution changes
            Dim _sngWidth, _sngHeight, _sngLeft, _sngTop
            ' Position and size are captured before Delete so that the new picture keeps the old
            ' geometry. If no shape has this name, Item throws, the error is logged below, and
            ' nothing is changed.
            _sngWidth = PowerPointCurrentSlideObject.Shapes.Item("CorrectAnswerIndicatorPicture").Width
            _sngHeight = PowerPointCurrentSlideObject.Shapes.Item("CorrectAnswerIndicatorPicture").Height
            _sngLeft = PowerPointCurrentSlideObject.Shapes.Item("CorrectAnswerIndicatorPicture").Left
            _sngTop = PowerPointCurrentSlideObject.Shapes.Item("CorrectAnswerIndicatorPicture").Top
            ' The old picture is deleted before the slide name is checked. On a slide that is not
            ' Q&A_QSlide it is removed and not recreated.
            PowerPointCurrentSlideObject.Shapes.Item("CorrectAnswerIndicatorPicture").Delete()
            If PowerpointSlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide") = True Then
                'Insert a Picture to the left side of the correct choice
                'Code added to handle the screen resolution changes
                _correctAnswerIndicatorShapeObject = PowerPointCurrentSlideObject.Shapes.AddPicture(_imagePath, MsoTriState.msoFalse, MsoTriState.msoTrue, _sngLeft, _sngTop, _sngWidth, _sngHeight)


                'Give an alternate text name to the newly created object
                _correctAnswerIndicatorShapeObject.AlternativeText = "CorrectAnswerIndicator"
                'PowerPoint Shape object with Correct Answer Indicator
                'Setting the name of the object
                _correctAnswerIndicatorShapeObject.Name = "CorrectAnswerIndicatorPicture"
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.UpdateCorrectAnswerIndicatorLayout - Normal_Exception:  Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            'Release PowerPoint Slide object
            ReleaseObject(PowerpointSlideObject)
            Log.WriteMessage(" CorrectAnswerIndicator.UpdateCorrectAnswerIndicatorLayout -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Function to get the path for the Correct Answer Indicator Object
    ''' </summary>
    ''' <param name="correctAnswerIndicator">Correct Answer Indicator</param>
    ''' <param name="CorrectAnswerColor">Color</param>
    ''' <returns>Path of the correct answer indicator object</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function GetImagePath(ByVal CorrectAnswerIndicator As String, ByVal CorrectAnswerColor As String) As String
        '**************************************************************************
        ' Name of Procedure:   GetImagePath
        ' Purpose:             This function used to get the path of Correct Answer 
        '                      Indicator objects
        '***********************************************************************
        Dim _imagePath As String = String.Empty       'Correct answer indicator image path

        ' This needs a comment above the path composition. The path is
        ' ImagesPathString\objects\<colour>\<indicator>.png, so colour Blue with indicator Tick
        ' gives ...\objects\Blue\Tick.png. An empty colour or indicator yields a path that
        ' File.Exists rejects.
        Try
            Log.WriteMessage(" CorrectAnswerIndicator.GetImagePath -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'Compose concatenating the image path with the imagepath.
            _imagePath = ImagesPathString & "\objects\" & CorrectAnswerColor & "\" & CorrectAnswerIndicator & ".png"
            'Check for existence of image file 
            If System.IO.File.Exists(_imagePath) = False Then
                ' The error message is shown from here. Callers only see String.Empty and must not
                ' show a second message.
                MessageBox.Show(My.Resources.CorrectAnswerImageNotFoundMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Log.WriteMessage(" CorrectAnswerIndicator.GetImagePath -  Exit in Middle ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                'Image file does not exist so we are unable to give a path
                Return String.Empty
            End If
        Catch ex As Exception
            ' After a caught exception the composed path is still returned, not String.Empty.
            Log.WriteMessage(" Connect.GetImagePath - Normal_Exception:  Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" CorrectAnswerIndicator.GetImagePath -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        'Return the complete path
        Return _imagePath
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Read Correct Answer Settings
    ''' </summary>
    ''' <param name="PowerpointSlideObject">PowerPoint slide object</param>
    ''' <remarks>
    ''' This procedure is to read correct answer indicator and it's color from the database
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ReadCorrectAnswerSettings(ByRef PowerpointSlideObject As PowerPoint.Slide)
        '**************************************************************************
        ' Name of Procedure:   ReadCorrectAnswerSettings
        ' Purpose:             This procedure read the correct answer indicator and
        '                      it's color
        ' Arguments:
        '   PowerpointSlideObject: Current PowerPoint Slide
        '***********************************************************************

        Dim _presentationSettingsTableName As String = String.Empty             'String to store presentation settings table path
        Dim _slideSettingsTableName As String = String.Empty                    'String to store slide settings table path
        Dim _filteringCondition As String = String.Empty                        'FIltering condition variable for filtering datset for presentation and slide name

        'Datarow object for presentation settings
        Dim _presentationSettingsDataRow As DataRow = Nothing                   'Datarow object for Settings
        Dim _slideSettingsDataRows() As DataRow = Nothing                       'Datarow array for slide settings

        ' Slide settings take precedence. A row for this slideID and setting name wins, and
        ' otherwise the value comes from the presentation settings table. The slide ID has its
        ' single quotes doubled so that it stays a valid DataTable.Select string literal.
        Try
            Log.WriteMessage(" CorrectAnswerIndicator.ReadCorrectAnswerSettings -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'Get the presentation settings table path name
            _presentationSettingsTableName = PowerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            'Get the slide name settings table path name
            _slideSettingsTableName = PowerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"

            'Get the condition for filtering datatable
            _filteringCondition = String.Format("slideID='{0}'", Replace(PowerpointSlideObject.Tags.Item("SlideID"), "'", "''"))

            'Select the Datarow objects from settings table
            If GlobalDataSet.Tables(_slideSettingsTableName).Select(_filteringCondition & " and SettingName='CorrectAnswerIndicator'").Length > 0 Then
                ' When several slide rows match, only the first returned by Select is used.
                _correctAnswerIndicator = GlobalDataSet.Tables(_slideSettingsTableName).Select(_filteringCondition & " and SettingName='CorrectAnswerIndicator'")(0).Item("SettingValue").ToString
            Else
                ' The presentation settings table is expected to hold a single row, and only
                ' Rows(0) is read. An empty or missing table throws and is logged below. The field
                ' then keeps the value from the previous call on this instance.
                _correctAnswerIndicator = GlobalDataSet.Tables(_presentationSettingsTableName).Rows(0).Item("CorrectAnswerIndicator").ToString
            End If

            'Check for a slide specific value
            If GlobalDataSet.Tables(_slideSettingsTableName).Select(_filteringCondition & " and SettingName='InsertObjectUsingColor'").Length > 0 Then
                ' Colour is resolved independently of the indicator. A slide may override one and
                ' inherit the other from the presentation.
                _correctAnswerColor = GlobalDataSet.Tables(_slideSettingsTableName).Select(_filteringCondition & " and SettingName='InsertObjectUsingColor'")(0).Item("SettingValue").ToString
            Else
                _correctAnswerColor = GlobalDataSet.Tables(_presentationSettingsTableName).Rows(0).Item("InsertObjectUsingColor").ToString
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown, so callers go on to build the image path from
            ' whatever values the fields already hold.
            Log.WriteMessage(" Connect.ReadCorrectAnswerSettings - Normal_Exception:  Message: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(_presentationSettingsDataRow)
            ReleaseObject(_slideSettingsDataRows)
            Log.WriteMessage(" CorrectAnswerIndicator.ReadCorrectAnswerSettings -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

End Class
