' Shared helpers for PowerPoint polling slides read settings from DataTables in
' CommonVariableDeclaration.GlobalDataSet, apply them to shapes, charts and the response grid,
' tally keypad answers and keep team names in step with descriptor edits. Table names are the
' presentation ID plus a suffix such as _SlideSettingsDataTable, and a slide-level setting row
' overrides the matching column of the single presentation settings row. Results mostly leave
' through shared CommonVariableDeclaration fields, so call order matters:
' ReadSettingOfResponseGrid sets the opacity used when drawing the grid, and
' KeypadIDsAsGridTextStyle fills ResponseGridVotesList before ChangeGridFillStyle reads it. Most
' methods log and swallow their exceptions.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports Microsoft.Office.Core
Imports System.Collections
Imports DraneTo
Imports System.Drawing
Imports System.Linq
Imports System.ComponentModel


''' <summary>
''' Contains the public methods, and properties which will be shared throughout the project.
''' </summary>
''' <remarks></remarks>

Public Class PublicFunctions
    'specifies reference for the active powerpoint application instance
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

    ''' <summary>
    ''' Shared backing value for PresentationID, common to every instance. It is held as text while
    ''' the property exposes it as Boolean, so each get and set goes through Visual Basic's implicit
    ''' conversion between the two types.
    ''' </summary>
    Private Shared _presentationID As String

    ''' <summary>
    ''' Shared, so a value set through any instance or through the class is the one value every
    ''' caller reads back.
    ''' </summary>
    Public Shared Property PresentationID() As Boolean
        Get
            Return _presentationID
        End Get

        Set(ByVal value As Boolean)
            _presentationID = value
        End Set
    End Property

    'specifies a flag which indicates that whether the polling window is kept open or not
    Public Shared Property IsPollingOpened() As Boolean
        Get
            Return _isPollingOpened
        End Get
        Set(ByVal value As Boolean)
            _isPollingOpened = value
        End Set
    End Property

    ''' <summary>
    ''' Backing flag for IsPollingOpened; shared and starting as False, so the polling-window state
    ''' is process-wide rather than kept per PublicFunctions object.
    ''' </summary>
    Private Shared _isPollingOpened As Boolean = False
    ''' <summary>
    ''' This function is used to retrieve value stored in DB corresponding given Slide and Setting name  
    ''' </summary>
    ''' <param name="tempSlideObject"></param>
    ''' <param name="settingName"></param>
    ''' <returns>value </returns>.						   
    ''' <remarks></remarks>
    Public Function GetSettingValue(ByRef tempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal settingName As String) As String

        Dim value As String = String.Empty

        CommonVariableDeclaration.Log.DoLogging(" PublicFunctions.GetSettingValue - Start: ")


        ' Delegates the whole lookup to LoadValue and assigns the result to the function name,
        ' which is what End Function returns. There is no Try block here, so any exception from
        ' LoadValue reaches the caller, unlike the string-ID overload below, which logs and
        ' returns an empty string.
        GetSettingValue = LoadValue(tempSlideObject, settingName)


        CommonVariableDeclaration.Log.DoLogging(" PublicFunctions.GetSettingValue - End: ")
    End Function

    'To retrieve settings value of any slide and setting
    Public Function GetSettingValue(ByRef slideID As String, ByVal nodeName As String) As String
        ' Looks up a setting for a slide ID: a row in the slide settings table with that slideID
        ' and SettingName wins, otherwise the column named nodeName in the first presentation
        ' settings row is used. For slideID "256" and nodeName "GridOpacity" the filter becomes
        ' slideID='256' and SettingName='GridOpacity'. The result stays the empty string when the
        ' presentation value is DBNull or when anything throws, since the Catch only logs.
        Dim value As String = String.Empty

        Dim slideSettingsDatatable As DataTable = Nothing
        Dim PresentationSettingsTable As DataTable = Nothing
        Dim slideSettingsDatatableString As String = String.Empty
        Dim presentationSettingsDatatableString As String = String.Empty
        Dim selectionCriteria As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.GetSettingValue - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)


            selectionCriteria = String.Format("slideID='{0}'", slideID)

            ' The table name is built from the active presentation's ID plus a fixed suffix, so
            ' the lookup always targets the active presentation, whatever presentation the slideID
            ' came from.
            slideSettingsDatatableString = PowerPointWrapper.GetActivePresentationID() & "_SlideSettingsDataTable"

            ' FetchDataTableFromGlobalDataSet sets the ByRef local from the named table of the
            ' global data set; the Select calls below work on that local.
            FetchDataTableFromGlobalDataSet(slideSettingsDatatable, CommonVariableDeclaration.GlobalDataSet.Tables(slideSettingsDatatableString))

            ' The filter runs twice, once to test for a match and once to read it; only the first
            ' matching row's SettingValue is used, so duplicate slide-level entries for the same
            ' setting are ignored.
            If slideSettingsDatatable.Select(selectionCriteria & " and SettingName='" & nodeName & "'").Length > 0 Then
                value = slideSettingsDatatable.Select(selectionCriteria & " and SettingName='" & nodeName & "'")(0)("SettingValue").ToString
            Else
                ' Fallback path: nodeName must also be a column of the presentation settings
                ' table, because it is read as a column of that table's first row; an unknown
                ' column throws and is logged, leaving the empty result.
                presentationSettingsDatatableString = PowerPointWrapper.GetActivePresentationID() & "_PresentationSettingsDataTable"
                FetchDataTableFromGlobalDataSet(PresentationSettingsTable, CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsDatatableString))
                ' Reads straight from GlobalDataSet rather than the fetched local, and skips
                ' DBNull so value stays empty for an unset column.
                If CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsDatatableString).Rows(0).Item(nodeName) IsNot DBNull.Value Then
                    value = CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsDatatableString).Rows(0).Item(nodeName)
                End If
            End If
        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.GetSettingValue - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try

        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.GetSettingValue - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Return value

    End Function



    ''' <summary>
    ''' This functions is used to convert the number value of decimal places into string value, 
    ''' e.g. for Zero decimal places '1%' will be returned and 
    ''' for One decimal place '1.2%' will be returned and so on...
    ''' </summary>
    ''' <param name="decimalPlace"></param>
    ''' <returns>String</returns>.						   
    ''' <remarks></remarks>
    Public Function GetDecimalPlacesString(ByVal decimalPlace As String) As String

        ' Maps a decimal-place count to a percent format pattern: blank or "0" gives "0%", "1"
        ' gives "0.0%", "2" gives "0.00%". With .NET number formatting, 0.1234 formatted with
        ' "0.0%" shows 12.3%. Any other value matches no Case and leaves decimalPlaceStr
        ' unassigned, so Nothing is returned; a Nothing argument makes Trim throw, which is logged
        ' and also ends with Nothing.
        Dim decimalPlaceStr As String
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.GetDecimalPlacesString - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Trim lets padded input such as " 1 " select the same pattern as "1".
            Select Case decimalPlace.Trim
                Case "", "0"
                    decimalPlaceStr = "0%"
                    Return decimalPlaceStr
                Case "1"
                    decimalPlaceStr = "0.0%"
                    Return decimalPlaceStr
                Case "2"
                    decimalPlaceStr = "0.00%"
                    Return decimalPlaceStr
            End Select


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.GetDecimalPlacesString - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.GetDecimalPlacesString - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return decimalPlaceStr
    End Function

    ''' <summary>
    ''' Returns the saved  setting value of the given setting fom PresentationSettings Datatable
    ''' </summary>
    ''' <param name="settingName">The Setting name for which the value is require to be fetched </param>
    ''' <returns>The the saved  setting value of the given setting fom PresentationSettings Datatable</returns>
    ''' <remarks></remarks>
    Public Function GetPresentationSettingValue(ByVal settingName As String) As String

        ' Reads one column of the single presentation settings row; settingName must be a column
        ' name of that table.
        Dim settingValue As String
        Dim presentationSettingdatatablename As Object
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.GetPresentationSettingValue - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' The presentation ID is taken straight from the active presentation's PresentationID
            ' custom document property and joined with the suffix; the result, typed Object, is
            ' then used to index the Tables collection.
            presentationSettingdatatablename = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            ' Only row 0 is read, because the presentation settings table is treated as one row of
            ' named columns. A missing table, row or column throws, the Catch logs it, and the
            ' method falls through to return settingValue, which is still Nothing.
            settingValue = CommonVariableDeclaration.GlobalDataSet.Tables.Item(presentationSettingdatatablename).Rows(0).Item(settingName)
            Return settingValue
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.GetDecimalPlacesString - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.GetPresentationSettingValue - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return settingValue
    End Function

    ''' <summary>
    ''' This function handles showing and hiding answer images when Answer Text is turned on/off
    ''' </summary>
    ''' <param name="TempSlideObject"></param>
    ''' <remarks></remarks>
    Public Sub DisplayAnswerImagesAndAnswerText(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        ' This overload turns everything on without consulting any setting: every AnswerImage
        ' shape is shown, the blank copy named AnswersTextboxForSettings is deleted and the
        ' original Q&A_answers box is made visible.
        Dim shapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DisplayAnswerImagesAndAnswerText - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            'Show answer images and hide groups for slides having Answerimages
            For Each shapeObject In TempSlideObject.Shapes
                ' Name matching is a substring test, so a shape named, for example, AnswerImage3
                ' or Group_AnswerImage is included.
                If shapeObject.Name.Contains("AnswerImage") Then
                    shapeObject.Visible = MsoTriState.msoTrue
                End If
            Next
            'Hide/unhide answer textbox
            RemoveTextBoxToApplySetting(TempSlideObject)
            ' The blank copy is removed before Q&A_answers is shown, so only the original answers
            ' text box remains. A slide without a Q&A_answers shape makes this indexer throw;
            ' images already shown stay shown and the error is logged.
            TempSlideObject.Shapes("Q&A_answers").Visible = MsoTriState.msoTrue
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DisplayAnswerImagesAndAnswerText - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' Releases the COM reference held by the loop variable, which is the last shape
            ' enumerated.
            ReleaseObject(shapeObject)
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DisplayAnswerImagesAndAnswerText - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
    'this Function come from auto capture function
    Public Sub DisplayAnswerImagesAndAnswerText(ByVal TextSettingColumnName As String, ByVal ImageSettingColumnName As String, ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        ' Settings-driven version: ImageSettingColumnName and TextSettingColumnName each name both
        ' a SettingName in the slide settings table and a column of the presentation settings row,
        ' and each is resolved slide-first, then presentation-level. The image value decides
        ' AnswerImage visibility; the text value decides between the original answers box and its
        ' blank copy.
        Dim valueOfImageSetting As String = String.Empty
        Dim valueOfTextSetting As String = String.Empty
        Dim slideSettingsRows() As DataRow = Nothing
        Dim selectionCriteria As String = String.Empty

        Dim autoCaptureDataTable As String = String.Empty
        Dim presentationSettingsDatatablename As String = String.Empty

        Dim shapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim slideSettingsDatatable As DataTable = Nothing
        Dim presentationsSettingsDataTable As DataTable = Nothing

        ' A local with the same name as the class field, so this overload leaves the field used by
        ' other methods unchanged.
        Dim _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DisplayAnswerImagesAndAnswerText - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Both table names are derived from the PresentationID custom document property of the
            ' active presentation.
            presentationSettingsDatatablename = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            autoCaptureDataTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"

            FetchDataTableFromGlobalDataSet(slideSettingsDatatable, CommonVariableDeclaration.GlobalDataSet.Tables(autoCaptureDataTable))
            FetchDataTableFromGlobalDataSet(presentationsSettingsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsDatatablename))
            valueOfImageSetting = String.Empty
            valueOfTextSetting = String.Empty

            ' Uses the slide's SlideID tag, not PowerPoint's numeric Slide.SlideID, to match rows
            ' in the slide settings table.
            selectionCriteria = String.Format("slideID='{0}'", TempSlideObject.Tags("SlideID"))

            If slideSettingsDatatable IsNot Nothing Then
                slideSettingsRows = slideSettingsDatatable.Select(selectionCriteria & " and SettingName='" & ImageSettingColumnName & "'")
            End If

            ' If the slide settings table could not be fetched, slideSettingsRows is still Nothing
            ' and this Length check throws, so the Catch is reached before any shape changes.
            If slideSettingsRows.Length > 0 Then
                valueOfImageSetting = slideSettingsRows(0)("SettingValue").ToString
            Else
                ' The presentation fallback reads ImageSettingColumnName as a column of the first
                ' row; DBNull becomes empty text through ToString, which the test below treats as
                ' not yes, hiding the images.
                valueOfImageSetting = presentationsSettingsDataTable.Rows(0).Item(ImageSettingColumnName).ToString
            End If
            'Show answer images and hide groups/images for slides having Answerimages
            For Each shapeObject In TempSlideObject.Shapes
                If shapeObject.Name.Contains("AnswerImage") Then
                    ' Case-insensitive: "Yes", "YES" and "yes" show the images; every other value,
                    ' including empty text, hides them.
                    If valueOfImageSetting.ToLower.Equals("yes") Then ' show the objects
                        shapeObject.Visible = MsoTriState.msoTrue
                    Else                                              'Hide the objects
                        shapeObject.Visible = MsoTriState.msoFalse
                    End If
                End If
            Next
            ' Cleared so the text-setting lookup starts fresh instead of reusing the image-setting
            ' rows.
            slideSettingsRows = Nothing
            If slideSettingsDatatable IsNot Nothing Then
                slideSettingsRows = slideSettingsDatatable.Select(selectionCriteria & " and SettingName='" & TextSettingColumnName & "'")
            End If


            If slideSettingsRows.Length > 0 Then
                valueOfTextSetting = slideSettingsRows(0)("SettingValue").ToString
            Else
                valueOfTextSetting = presentationsSettingsDataTable.Rows(0).Item(TextSettingColumnName).ToString
            End If

            ' Only these two text setting names change answer-text visibility; for any other name
            ' the value is read but no text box is touched.
            If TextSettingColumnName.Equals("displayAnswerTextWithResponses") OrElse TextSettingColumnName.Equals("displayAnswerTextDuringVote") Then
                ' For "no" in any case, the blank copy is created first and then the original
                ' hidden. AddTextBoxToApplySetting returns early when a copy already exists, so
                ' repeated calls do not stack copies.
                If valueOfTextSetting.ToLower = "no" Then  'Hide answer text
                    AddTextBoxToApplySetting(TempSlideObject)
                    TempSlideObject.Shapes("Q&A_answers").Visible = MsoTriState.msoFalse
                Else
                    ' Any value other than "no" deletes the blank copy; the original is shown
                    ' again except on slides whose SlideName tag is DataSlicingSlide, which keep
                    ' their current visibility.
                    RemoveTextBoxToApplySetting(TempSlideObject)
                    'Q&A Slide will be handled using presentation level
                    If Not TempSlideObject.Tags("SlideName").Equals("DataSlicingSlide") Then TempSlideObject.Shapes("Q&A_answers").Visible = MsoTriState.msoTrue ' show answer text
                End If
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DisplayAnswerImagesAndAnswerText(3) - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(shapeObject)
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DisplayAnswerImagesAndAnswerText - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Recolors the response grid. GridFillColorString is hex color text split by GetRed, GetGreen
    ''' and GetBlue. With fill style "Correct/Incorrect" the work goes to
    ''' ResponseGrid.ShowCorrectIncorrectResponses; otherwise non-empty cells of the ResponseTable
    ''' shape get a visible fill and a font in the chosen color.
    ''' </summary>
    Public Sub ChangeGridFillStyle(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal GridFillStyleString As String, ByVal GridTextStyleString As String, ByVal GridFillColorString As String, ByVal IsAutoInsert As Boolean)
        Dim responseGridObject As New ResponseGrid
        Dim rowCounter As Integer = 1
        Dim colCounter As Integer = 1
        Dim tableShape As Microsoft.Office.Interop.PowerPoint.Shape
        Dim ImagePathString As String
        Dim imgObj As Microsoft.Office.Interop.PowerPoint.Shape
        Dim answerNowDataTable As DataTable
        Dim selectionCriteria As String
        Dim ScoreDataTable As String
        Dim strPresentationSettingsDataTable As String
        Dim slideID As String
        Dim presentationID As String
        Dim responseListForSlide As System.Collections.Generic.List(Of ResponseSlide)
        'declaring local variables and variables for calculating RGB value from the color hex string
        Dim red As Integer
        Dim green As Integer
        Dim blue As Integer
        Dim rowCount As Integer
        Dim colCount As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ChangeGridFillStyle - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            'get the RGB value of  gird color
            Dim rgbHexValue As String = GridFillColorString
            ' RGB later packs these components as red + green*256 + blue*65536, so 255, 128, 0
            ' becomes 33023.
            red = GetRed(rgbHexValue)
            green = GetGreen(rgbHexValue)
            blue = GetBlue(rgbHexValue)
            ' Reading the ResponseTable shape by name throws when the slide lacks it, so the Catch
            ' ends the method before any recoloring.
            tableShape = TempSlideObject.Shapes("ResponseTable")
            Dim tableCellCount As Integer = tableShape.Table.Rows.Count * tableShape.Table.Columns.Count
            Dim responseCount As Integer = 0
            ' Exact, case-sensitive match on the style text; any other style, including empty
            ' text, takes the keypad-list branch.
            If GridFillStyleString.Equals("Correct/Incorrect") Then
                ' Passes PowerPoint's numeric Slide.SlideID, not the SlideID tag, together with
                ' the parsed color components.
                responseGridObject.ShowCorrectIncorrectResponses(TempSlideObject.SlideID, red, green, blue)
            Else
                ' Also keyed by the numeric Slide.SlideID and the active presentation ID; a
                ' Nothing list skips all coloring.
                responseListForSlide = GetResponseListBySlideID(TempSlideObject.SlideID, PowerPointWrapper.GetActivePresentationID)
                For rowCounter = 1 To TempSlideObject.Shapes("ResponseTable").Table.Rows.Count
                    For colCounter = 1 To TempSlideObject.Shapes("ResponseTable").Table.Columns.Count
                        If responseListForSlide IsNot Nothing Then
                            For Each selectedResponse In responseListForSlide
                                ' The test compares the response, not the cell, with
                                ' ResponseGridVotesList, which KeypadIDsAsGridTextStyle fills. So
                                ' when at least one response's serial number is in that list,
                                ' every non-empty cell is filled and recolored, once per matching
                                ' response.
                                If CommonVariableDeclaration.ResponseGridVotesList.Contains(selectedResponse.keyPadSerialNumber) Then
                                    ' Cells with no text are not touched.
                                    If TempSlideObject.Shapes("ResponseTable").Table.Cell(rowCounter, colCounter).Shape.TextFrame.TextRange.Text <> String.Empty Then
                                        With TempSlideObject.Shapes("ResponseTable").Table.Cell(rowCounter, colCounter).Shape
                                            .Fill.Visible = MsoTriState.msoTrue
                                            .TextFrame.TextRange.Font.Color.RGB = RGB(red, green, blue)
                                        End With
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ChangeGridFillStyle - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            responseGridObject = Nothing
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ChangeGridFillStyle - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ' the changes for team colors is done only on the refresh of the chart.
    ' earlier it use to be done on every iteration which would have increased 
    ' the response time for the chart
    Public Sub ChangeTeamColors(ByVal chartObject As Microsoft.Office.Interop.PowerPoint.Chart)

        Dim publicFunctionObject As PublicFunctions = Nothing
        Dim presentationIDstr As String = String.Empty
        Dim presentationSettingsDatatablename As String = String.Empty
        Dim strGridFillColor As String = String.Empty

        Dim presentationSettingsTable As DataTable


        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ChangeTeamColors - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            publicFunctionObject = New PublicFunctions()

            ' Reads the PresentationID document property directly and formats the presentation
            ' settings table name from it; all color data comes from that table's first row.
            presentationIDstr = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value

            presentationSettingsDatatablename = String.Format("{0}_PresentationSettingsDataTable", presentationIDstr)

            Dim resultBarString As String
            Dim red As Integer
            Dim green As Integer
            Dim blue As Integer

            ' The With block binds the single presentation settings row, so every .Item below
            ' reads a column of that row.
            With CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsDatatablename).Rows(0)
                resultBarString = .Item("teamColors")
                ' Both sides are lower-cased, so the comparison ignores case; this branch restores
                ' the chart's style-based formatting and removes the chart floor instead of
                ' applying team colors.
                If resultBarString.ToLower = "Use PowerPoint Color Scheme".ToLower Then

                    chartObject.ClearToMatchStyle()
                    chartObject.SetElement(MsoChartElementType.msoElementChartFloorNone)

                ElseIf resultBarString.ToLower = "User Defined".ToLower Then
                    Dim BarChart As Microsoft.Office.Interop.PowerPoint.Chart = chartObject
                    Dim i As Integer ' series index
                    Dim z As Integer ' point index
                    Dim colorStr As String
                    Dim k As Integer = 1 'index for team color  
                    ' The point count comes from series 1 only and is reused for every series, so
                    ' all series are walked as if they had that many points.
                    Dim pointCount As Integer = BarChart.SeriesCollection(1).Points.Count

                    ' k runs across all series without resetting, so colors come from consecutive
                    ' teamColorN columns: with 2 series of 3 points, series 1 uses teamColor1 to
                    ' teamColor3 and series 2 uses teamColor4 to teamColor6. When k names a column
                    ' the row lacks, Item throws, the Catch logs it and Refresh is skipped.
                    For i = 1 To BarChart.SeriesCollection.count
                        For z = 1 To pointCount
                            ' Each team color is hex text, split by GetRed, GetGreen and GetBlue
                            ' and packed again by RGB for the point's interior.
                            colorStr = .Item(String.Format("teamColor{0}", k))
                            red = GetRed(colorStr)
                            green = GetGreen(colorStr)
                            blue = GetBlue(colorStr)
                            BarChart.SeriesCollection(i).Points(z).Interior.Color = RGB(red, green, blue)

                            k = k + 1
                        Next z
                    Next i

                End If
            End With

            ' Runs for every teamColors value; a value matching neither branch leaves the colors
            ' as they are and only refreshes the chart.
            chartObject.Refresh()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ChangeTeamColors - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(publicFunctionObject)
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ChangeTeamColors - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try



    End Sub

    ''' <summary>
    ''' Loads the response grid's display settings into shared fields: fill style, text style, grid
    ''' colors, opacity and the fill color's red, green and blue components. Slide-level rows
    ''' override presentation columns only when the slide has at least one row of any setting in the
    ''' slide settings table; otherwise the presentation row alone is used.
    ''' </summary>
    Public Sub ReadSettingOfResponseGrid(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim index As Integer
        Dim value As String = String.Empty
        Dim PresentationID As String = String.Empty
        Dim selectionCriteria As String = String.Empty
        Dim IsSettingAvailableAtSlideLevel As Boolean = False
        Dim strParticipantInfoDataTable As String = String.Empty
        Dim strSlideSettingsDataTable As String = String.Empty
        Dim strPresentationSettingsDataTable As String = String.Empty
        Dim colorString As Color
        Dim GridFillColorStyle As String = String.Empty
        Dim GridFillColorStyleName As String = String.Empty
        Dim autoCaptureDataTable As DataTable = Nothing
        Dim presentationsSettingsDataTable As DataTable = Nothing
        Dim ppDataTable As DataTable = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ReadSettingOfResponseGrid - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Assigns the class field, so later calls on this instance that read
            ' _powerpointApplicationObject see this application object.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            strParticipantInfoDataTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_ParticipantInfoDataTable"

            strSlideSettingsDataTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"

            strPresentationSettingsDataTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            ' Going by the code, autoCaptureDataTable receives the participant info table,
            ' presentationsSettingsDataTable the slide settings table, and ppDataTable the
            ' presentation settings table.
            FetchDataTableFromGlobalDataSet(autoCaptureDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(strParticipantInfoDataTable))
            FetchDataTableFromGlobalDataSet(presentationsSettingsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(strSlideSettingsDataTable))
            FetchDataTableFromGlobalDataSet(ppDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable))
            Try
                ' ParticipantListIsCreated is True only when the participant table exists and has
                ' at least one row.
                If autoCaptureDataTable Is Nothing Then
                    CommonVariableDeclaration.ParticipantListIsCreated = False
                ElseIf autoCaptureDataTable.Rows.Count = 0 Then
                    CommonVariableDeclaration.ParticipantListIsCreated = False
                ElseIf autoCaptureDataTable.Rows.Count <> 0 Then
                    CommonVariableDeclaration.ParticipantListIsCreated = True
                End If

                selectionCriteria = String.Format("slideID='{0}'", TempSlideObject.Tags("SlideID"))
                ' Indexing Shapes by an absent name throws rather than returning Nothing, so a
                ' slide without ResponseTable goes to the inner Catch and skips every setting
                ' lookup.
                If TempSlideObject.Shapes("ResponseTable") IsNot Nothing Then
                    If presentationsSettingsDataTable IsNot Nothing AndAlso presentationsSettingsDataTable.Rows.Count <> 0 Then

                        ' Any row for this slide, whatever its SettingName, selects the
                        ' slide-level path; each of the six grid settings below then uses its own
                        ' slide row if present and the presentation column otherwise, with DBNull
                        ' turned into empty text through IIf.
                        If presentationsSettingsDataTable.Select(selectionCriteria).Length > 0 Then

                            'GridOpacity
                            If presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridOpacity'").Length > 0 Then
                                ' The local named PresentationID holds the opacity text here, for
                                ' example "80%", which is parsed after the inner Try.
                                PresentationID = presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridOpacity'")(0)("SettingValue").ToString
                            Else
                                PresentationID = IIf(CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridOpacity") Is DBNull.Value, String.Empty, CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridOpacity"))
                            End If
                            'GridFillColor
                            If presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridFillColor'").Length > 0 Then
                                value = presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridFillColor'")(0)("SettingValue").ToString
                            Else
                                value = IIf(CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridFillColor") Is DBNull.Value, String.Empty, CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridFillColor"))
                            End If
                            'GridFillStyle
                            If presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridFillStyle'").Length > 0 Then
                                CommonVariableDeclaration.ResponseGridFillStyleString = presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridFillStyle'")(0)("SettingValue").ToString
                            Else
                                CommonVariableDeclaration.ResponseGridFillStyleString = IIf(CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridFillStyle") Is DBNull.Value, String.Empty, CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridFillStyle"))
                            End If
                            'GridColor
                            If presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridColor'").Length > 0 Then
                                CommonVariableDeclaration.GridColorRGB = presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridColor'")(0)("SettingValue").ToString
                            Else
                                CommonVariableDeclaration.GridColorRGB = IIf(CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridColor") Is DBNull.Value, String.Empty, CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridColor"))
                            End If
                            'GridAlternateColor
                            If presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridAlternateColor'").Length > 0 Then
                                CommonVariableDeclaration.GridAlternateColorRGB = presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridAlternateColor'")(0)("SettingValue").ToString
                            Else
                                CommonVariableDeclaration.GridAlternateColorRGB = IIf(CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridAlternateColor") Is DBNull.Value, String.Empty, CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridAlternateColor"))
                            End If
                            'GridTextStyle
                            If presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridTextStyle'").Length > 0 Then
                                CommonVariableDeclaration.DefaultGridTextStyle = presentationsSettingsDataTable.Select(selectionCriteria & " and SettingName='GridTextStyle'")(0)("SettingValue").ToString
                            Else
                                CommonVariableDeclaration.DefaultGridTextStyle = IIf(CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridTextStyle") Is DBNull.Value, String.Empty, CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationSettingsDataTable).Rows(0).Item("GridTextStyle"))
                            End If

                            ' Set only inside the slide-level path, so the presentation-only block
                            ' below runs when the slide has no rows at all.
                            IsSettingAvailableAtSlideLevel = True
                        End If
                    End If
                    ' The presentation-only path also reads isGridColorKnownColor and
                    ' gridColorName, which the slide-level path does not, but it does not set
                    ' GridColorRGB or GridAlternateColorRGB, so those keep their earlier values.
                    If IsSettingAvailableAtSlideLevel = False Then
                        If ppDataTable IsNot Nothing Then
                            PresentationID = IIf(ppDataTable.Rows(0).Item("GridOpacity") Is DBNull.Value, String.Empty, ppDataTable.Rows(0).Item("GridOpacity"))
                            value = IIf(ppDataTable.Rows(0).Item("GridFillColor") Is DBNull.Value, String.Empty, ppDataTable.Rows(0).Item("GridFillColor"))
                            GridFillColorStyle = IIf(ppDataTable.Rows(0).Item("isGridColorKnownColor") Is DBNull.Value, String.Empty, ppDataTable.Rows(0).Item("isGridColorKnownColor"))
                            GridFillColorStyleName = IIf(ppDataTable.Rows(0).Item("gridColorName") Is DBNull.Value, String.Empty, ppDataTable.Rows(0).Item("gridColorName"))
                            CommonVariableDeclaration.ResponseGridFillStyleString = IIf(ppDataTable.Rows(0).Item("GridFillStyle") Is DBNull.Value, String.Empty, ppDataTable.Rows(0).Item("GridFillStyle"))
                            CommonVariableDeclaration.DefaultGridTextStyle = IIf(ppDataTable.Rows(0).Item("GridTextStyle") Is DBNull.Value, String.Empty, ppDataTable.Rows(0).Item("GridTextStyle"))
                        End If
                    End If

                End If

            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ReadSettingOfResponseGrid - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            End Try
            ' The opacity text is cut at the percent sign: "80%" gives index 2, Remove leaves
            ' "80", and 80 is stored. Text without a percent sign, including the empty text left
            ' after a failed lookup, gives -1, Remove throws and the outer Catch skips the color
            ' step, leaving the RGB fields unchanged.
            index = PresentationID.IndexOf("%")
            CommonVariableDeclaration.ColorOpacityValueInteger = PresentationID.Remove(index)

            'Converting the RGB value of the grid fill color into integer values which 
            'will be passed to RGB function in Power Point VBA to change the color of the cell fill color
            If GridFillColorStyle.ToLower = "true" Then
                colorString = Color.FromName(GridFillColorStyleName)
            Else
                colorString = Color.FromArgb(GetRed(value), GetGreen(value), GetBlue(value))
            End If

            ' Only the red, green and blue components are kept in the shared fields; alpha is
            ' dropped.
            CommonVariableDeclaration.RedValueInteger = colorString.R
            CommonVariableDeclaration.GreenValueInteger = colorString.G
            CommonVariableDeclaration.BlueValueInteger = colorString.B

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ReadSettingOfResponseGrid - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ReadSettingOfResponseGrid - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the MultipleResponseDivisor setting for a slide ID through GetSettingValue, so a
    ''' slide-level override wins over the presentation value. The result is later compared with "#
    ''' of Responses" and "# of Keypads".
    ''' </summary>
    Public Function CheckForMultipleResponseDevices(ByVal SlideID As String) As String 'Multiple Responses for Pressresult
        Dim multipleResponseDivisor As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.CheckForMultipleResponseDevices - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Stores the object from Common_Functions.GetPublicFunctionObject in the shared field,
            ' replacing whatever that field held before.
            CommonVariableDeclaration.publicFunctionObject = Common_Functions.GetPublicFunctionObject()
            multipleResponseDivisor = CommonVariableDeclaration.publicFunctionObject.GetSettingValue(SlideID, "MultipleResponseDivisor")

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.CheckForMultipleResponseDevices - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Besides logging, a failure is shown to the user in a message box with the stack
            ' trace, after which the empty divisor is returned.
            MessageBox.Show(ex.Message & ControlChars.NewLine & ex.StackTrace)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.CheckForMultipleResponseDevices - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Return multipleResponseDivisor
    End Function

    ''' <summary>
    ''' Builds the per-answer tally in ResponseForGraphIntegerArray and the count in
    ''' ResponseCountInteger. The function assigns no return value, so callers receive Nothing; its
    ''' results are those shared fields.
    ''' </summary>
    Public Function CountNumberOFResponsesForSlideShowSlide(ByVal SlideID As String) As Object
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.CountNumberOFResponsesForSlideShowSlide - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim PPApplication As Microsoft.Office.Interop.PowerPoint.Application
            PPApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim CounterForResponseArray As Integer = 0
            Dim Counter As Integer = 0
            Dim thisResponse As New ResponseSlide
            Dim ResponseQuestionIntegerArray() As Integer = Nothing
            Dim responseListForSlide As System.Collections.Generic.List(Of ResponseSlide)
            Dim responseCollection As IEnumerable(Of ResponseSlide)

            ' The same SlideID text is later passed to FindBySlideID, so it must convert to
            ' PowerPoint's numeric slide ID.
            responseListForSlide = Common_Functions.GetResponseListBySlideID(SlideID, PowerPointWrapper.GetActivePresentationID)

            Dim ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
            Dim multipleResponseDivisor As String
            ppSlideObject = PPApplication.ActivePresentation.Slides.FindBySlideID(SlideID)

            Dim electionManager As New ElectionSlideManager
            ' On election slides the election count runs with multipleResponseDivisor still
            ' Nothing, which matches neither divisor branch there, so it returns 0; the useful
            ' output is ArrayOfResponsesFromKeyPads, copied into the graph array. Array.Copy needs
            ' the graph array to be at least as long as the keypad array.
            If ElectionSlideManager.IsElectionSlide(ppSlideObject) Then 'If the slide is an election slide
                CommonVariableDeclaration.ResponseCountInteger = FindNumberOFResponsesFromKeypadsElectionNew(SlideID, multipleResponseDivisor)
                Array.Clear(CommonVariableDeclaration.ResponseForGraphIntegerArray, 0, CommonVariableDeclaration.ResponseForGraphIntegerArray.Length)
                Array.Copy(CommonVariableDeclaration.ArrayOfResponsesFromKeyPads, CommonVariableDeclaration.ResponseForGraphIntegerArray, CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Length)
            End If

            If Not responseListForSlide Is Nothing AndAlso responseListForSlide.Count > 0 Then
                responseCollection = responseListForSlide
                responseListForSlide = Nothing
            End If

            ' responseCollection is only assigned when the list has entries, so an empty or
            ' Nothing list leaves it Nothing and both tally steps are skipped.
            If Not responseCollection Is Nothing AndAlso responseCollection.Count > 0 Then
                For Counter = 0 To responseCollection.Count - 1
                    thisResponse = responseCollection.ElementAtOrDefault(Counter)
                    CounterForResponseArray = CounterForResponseArray + 1
                    ' The array grows by one per response and is used from index 1: answers 2, 2,
                    ' 3 give elements 1 to 3 holding 2, 2, 3, with index 0 unused.
                    ReDim Preserve ResponseQuestionIntegerArray(CounterForResponseArray)
                    ResponseQuestionIntegerArray(CounterForResponseArray) = thisResponse.responseAnswer
                Next
            End If

            If CounterForResponseArray > 0 Then
                Array.Clear(CommonVariableDeclaration.ResponseForGraphIntegerArray, 0, CommonVariableDeclaration.ResponseForGraphIntegerArray.Length)
                ' The cleared array is replaced by a new one with indexes 0 to 30, and each answer
                ' increments its own slot: answers 2, 2, 3 leave slot 2 at 2 and slot 3 at 1. An
                ' answer above 30 throws and the Catch stops the count.
                CommonVariableDeclaration.ResponseForGraphIntegerArray = New Integer(30) {}
                For Counter = 1 To CounterForResponseArray
                    CommonVariableDeclaration.ResponseForGraphIntegerArray(ResponseQuestionIntegerArray(Counter)) = CommonVariableDeclaration.ResponseForGraphIntegerArray(ResponseQuestionIntegerArray(Counter)) + 1
                Next
                ' The count is refreshed only when this slide had responses; otherwise
                ' ResponseCountInteger keeps what an earlier call or the election step set.
                multipleResponseDivisor = CheckForMultipleResponseDevices(SlideID)
                ' Besides returning the count for the divisor, that call can rewrite
                ' ArrayOfResponsesFromKeyPads; the graph array filled just above is not affected.
                CommonVariableDeclaration.ResponseCountInteger = FindNumberOFResponsesFromKeypads(SlideID, multipleResponseDivisor)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Public Functions.CountNumberOFResponsesForSlideShowSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.CountNumberOFResponsesForSlideShowSlide - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try

    End Function

    ' if the response divisor is # of Responses then it will be same as that of 
    ' number of keypads else in case of team names blank records it will be counted only once.

    Public Function FindNumberOFResponsesFromKeypads(ByVal SlideID As String, ByVal DefaultResponseDivisor As String) As Integer
        ' Returns the divisor for percentages: the number of responses for "# of Responses", or a
        ' keypad count for "# of Keypads", rebuilding ArrayOfResponsesFromKeyPads on the way. Any
        ' other divisor text reaches no Return, so the function yields 0, as it does after a
        ' logged exception.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.FindNumberOFResponsesFromKeypads - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim PPApplication As Microsoft.Office.Interop.PowerPoint.Application
            PPApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim CounterForResponseArray As Integer = 0
            Dim Counter As Integer = 0
            Dim strSlideResponseDatatablename As String = String.Empty
            Dim thisResponse As New ResponseSlide
            Dim ResponseQuestionIntegerArray() As Integer = Nothing
            Dim responseListForSlide As System.Collections.Generic.List(Of ResponseSlide)
            Dim responseCollection As IEnumerable(Of ResponseSlide)

            Dim ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing

            ' SlideID must convert to PowerPoint's numeric slide ID for FindBySlideID.
            ppSlideObject = PPApplication.ActivePresentation.Slides.FindBySlideID(SlideID)

            Dim electionManager As New ElectionSlideManager
            If ElectionSlideManager.IsElectionSlide(ppSlideObject) Then 'If the slide is an election slide
                ' The BlockVote tag text is converted to Boolean: "True" or "False" in any case
                ' converts, while an empty tag fails the conversion, is logged, and the function
                ' returns 0.
                Dim blockVote As Boolean = ppSlideObject.Tags.Item("BlockVote")

                ' Block-vote election slides run the election count only for its effects on shared
                ' fields and then continue with the plain tally below; other election slides
                ' return the election count directly.
                If blockVote Then
                    Dim numberFromKeypad As Integer = FindNumberOFResponsesFromKeypadsElectionNew(SlideID, DefaultResponseDivisor)
                Else
                    Return FindNumberOFResponsesFromKeypadsElectionNew(SlideID, DefaultResponseDivisor)
                End If
            End If
            responseListForSlide = GetResponseListBySlideID(SlideID, PowerPointWrapper.GetActivePresentationID)


            If Not responseListForSlide Is Nothing AndAlso responseListForSlide.Count > 0 Then
                responseCollection = responseListForSlide
                responseListForSlide = Nothing
            End If

            If Not responseCollection Is Nothing AndAlso responseCollection.Count > 0 Then
                For Counter = 0 To responseCollection.Count - 1
                    thisResponse = responseCollection.ElementAtOrDefault(Counter)
                    CounterForResponseArray = CounterForResponseArray + 1
                    ReDim Preserve ResponseQuestionIntegerArray(CounterForResponseArray)
                    ResponseQuestionIntegerArray(CounterForResponseArray) = thisResponse.responseAnswer
                Next
            End If

            ' While a slide is being converted, the existing ArrayOfResponsesFromKeyPads is kept
            ' and its sum becomes the count, so slots 0, 3, 2 give 5; otherwise the array is
            ' rebuilt with indexes 0 to 30 from this slide's answers.
            If CommonVariableDeclaration.isConvertingSlide Then
                CounterForResponseArray = CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Sum
            Else
                Array.Clear(CommonVariableDeclaration.ArrayOfResponsesFromKeyPads, 0, CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Length)
                CommonVariableDeclaration.ArrayOfResponsesFromKeyPads = New Integer(30) {}
                For Counter = 1 To CounterForResponseArray
                    CommonVariableDeclaration.ArrayOfResponsesFromKeyPads(ResponseQuestionIntegerArray(Counter)) = CommonVariableDeclaration.ArrayOfResponsesFromKeyPads(ResponseQuestionIntegerArray(Counter)) + 1
                Next
            End If

            ' Exact, case-sensitive comparisons; the divisor text must equal one of these two
            ' strings.
            If DefaultResponseDivisor = "# of Responses" Then
                Return CounterForResponseArray
            ElseIf DefaultResponseDivisor = "# of Keypads" Then


                Dim teamMembersDataTablename As String
                Dim teamMembersDatatable As DataTable = Nothing

                teamMembersDataTablename = PPApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
                FetchDataTableFromGlobalDataSet(teamMembersDatatable, CommonVariableDeclaration.GlobalDataSet.Tables(teamMembersDataTablename))

                ' Keypad count rules: a team members table with rows gives its row count, so 40
                ' rows give 40 even with 12 responses; an existing but empty table keeps the
                ' response count; with no table, input source "Response Devices" keeps the
                ' response count and any other source gives 5.
                If teamMembersDatatable IsNot Nothing Then
                    If teamMembersDatatable.Rows.Count <> 0 Then
                        CounterForResponseArray = teamMembersDatatable.Rows.Count 'No. of keypads becomes the same as the number of Team Member Table records
                    End If
                Else
                    If CommonVariableDeclaration.InputDeviceSelectedString = "Response Devices" Then 'InputSourceForThisPresentation
                        CounterForResponseArray = CounterForResponseArray 'No. of keypads becomes the same as the number of responses recieved
                    Else
                        CounterForResponseArray = 5
                    End If
                End If
                Return CounterForResponseArray
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.FindNumberOFResponsesFromKeypads - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.FindNumberOFResponsesFromKeypads - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Function

    ''' <summary>
    ''' Counts votes on an election slide into shared arrays: ArrayOfResponsesFromKeyPads gets plain
    ''' counts per answer, weightedArrayOfResponsesFromKeyPads weighted counts, and under block
    ''' voting dictGroupMajorityOpt gets each group's majority answer. Stored score rows for the
    ''' slide are used when present, after DiscardInvalidVotes has run on the score table; otherwise
    ''' live responses from GetSlideResponses are used, for non-block-vote slides only. The return
    ''' value follows the divisor rules of FindNumberOFResponsesFromKeypads.
    ''' </summary>
    Public Function FindNumberOFResponsesFromKeypadsElectionNew(ByVal SlideID As String, ByVal DefaultResponseDivisor As String) As Integer
        Dim slideObj As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.FindNumberOFResponsesFromKeypadsElectionNew - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim PPApplication As Microsoft.Office.Interop.PowerPoint.Application
            PPApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim Counter As Integer = 0
            Dim responseIndex As Integer = 0
            Dim ResponseQuestionIntegerArray() As Integer = Nothing
            Dim WeightedResponseQuestionArray() As Decimal = Nothing
            Dim responseListForSlide As System.Collections.Generic.List(Of ResponseSlide)

            Dim strPresentationID As String = String.Empty
            Dim strTeamMembersDataTablename As String = String.Empty
            Dim teamMembersDataTable As DataTable = Nothing
            Dim electionManager As ElectionSlideManager = Nothing

            strPresentationID = PPApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value
            slideObj = PPApplication.ActivePresentation.Slides.FindBySlideID(SlideID)
            strTeamMembersDataTablename = PPApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
            FetchDataTableFromGlobalDataSet(teamMembersDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(strTeamMembersDataTablename))
            electionManager = New ElectionSlideManager
            ElectionSlideManager.IsFirstVoteCount(slideObj)
            Dim ScoreDataTableName As String = PPApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_ScoreDataTable"
            FetchDataTableFromGlobalDataSet(teamMembersDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(strTeamMembersDataTablename))

            'member variable ArrayOfResponsesFromKeyPads to be reset to all 0's for true voting electorial slide
            Array.Clear(CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads, 0, CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads.Length)
            Dim responseDataTable As DataTable = Nothing
            FetchDataTableFromGlobalDataSet(responseDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(ScoreDataTableName))

            ' Both arrays are zeroed before counting, so a slide with no usable votes ends with
            ' every count at 0.
            Array.Clear(CommonVariableDeclaration.ArrayOfResponsesFromKeyPads, 0, CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Length)
            Dim SelectionCriteria As String
            Dim rows() As DataRow = Nothing

            SelectionCriteria = "SlideID='" & SlideID & "'"
            If Not responseDataTable Is Nothing Then

                ' DiscardInvalidVotes runs on the score table before this slide's rows are
                ' selected, so any rows it removes are not counted.
                ElectionSlideManager.DiscardInvalidVotes(responseDataTable, teamMembersDataTable, SlideID)
                If responseDataTable.Select(SelectionCriteria).Length > 0 Then
                    rows = responseDataTable.Select(SelectionCriteria)

                End If
            End If
            If Not rows Is Nothing Then 'If there are any valid records
                Dim descriptor As String
                Dim selectedDescriptorValues As New List(Of String)
                Dim teamResponseResult As New DataTable
                Dim thisTeamDS As Dictionary(Of String, Integer)
                Dim teamsDictionary As Dictionary(Of String, String)

                ' The descriptor is used as a column of the team members table to group voters, as
                ' the filter in BlockVoteCalculation shows.
                descriptor = electionManager.GetSelectedDescriptor(slideObj)

                'clearing the BlockVote Variables for each slide
                CommonVariableDeclaration.dictGroupMajorityOpt.Clear()

                ' Block voting is chosen by the BlockVote tag compared as text, ignoring case; the
                ' shared majority dictionary has just been cleared, so a slide without a team
                ' members table ends with no majorities.
                If slideObj.Tags.Item("BlockVote").Equals("True", StringComparison.CurrentCultureIgnoreCase) Then
                    If Not teamMembersDataTable Is Nothing Then


                        teamsDictionary = ElectionSlideManager.GetTeamMembersDescriptorList(teamMembersDataTable, descriptor)
                        thisTeamDS = ElectionSlideManager.GetTeamMembersResponseAnsDictionary(responseDataTable, SlideID)

                        teamResponseResult.Columns.Add("KeypadSerialNumber")
                        teamResponseResult.Columns.Add("ResponseAnswers", GetType(Integer))
                        teamResponseResult.Columns.Add("DescriptorValues")


                        ' Only keys present in both the team descriptor dictionary and the
                        ' response dictionary survive the Intersect, so members who did not vote
                        ' and voters absent from the team table are left out; each survivor
                        ' becomes one row of serial, answer and descriptor value.
                        Dim qqq = (From teamDict In teamsDictionary Select teamDict.Key).Intersect(From responseDict In thisTeamDS Select responseDict.Key)


                        For i As Integer = 0 To qqq.Count - 1
                            Dim ANSWERS As Integer = (From responseDict In thisTeamDS Where responseDict.Key = qqq.ElementAtOrDefault(i)).SingleOrDefault().Value
                            Dim DESCRIPTION As String = (From teamDict In teamsDictionary Where teamDict.Key = qqq.ElementAtOrDefault(i)).SingleOrDefault().Value

                            teamResponseResult.Rows.Add((qqq.ElementAtOrDefault(i)), ANSWERS, DESCRIPTION)
                        Next

                        selectedDescriptorValues = electionManager.GetSelectedDescriptorValues(descriptor)
                        ' BlockVoteCalculation keeps only groups with a clear winner, and its
                        ' dictionary replaces the shared one. Counter stays 0 on this path, so "#
                        ' of Responses" returns 0 here.
                        CommonVariableDeclaration.dictGroupMajorityOpt = BlockVoteCalculation(teamResponseResult, slideObj, teamMembersDataTable, descriptor, selectedDescriptorValues)
                    End If
                Else

                    ' Weighted path: the group weight entries for this slide are cleared and
                    ' rebuilt from the score table, member weights, descriptor value weights and
                    ' the slide's CapRuleValue tag before the loop below reads any group weight.
                    Dim thisTeamWDS As New Dictionary(Of String, Integer)
                    Dim selectedDescriptorValuesWeightDict As New Dictionary(Of String, Integer)

                    If Not teamMembersDataTable Is Nothing Then
                        thisTeamWDS = ElectionSlideManager.GetTeamMembersWeightDictionary(teamMembersDataTable)
                    End If
                    descriptor = electionManager.GetSelectedDescriptor(slideObj)
                    selectedDescriptorValuesWeightDict = electionManager.GetSelectedDescriptorValuesWeightDictionary(descriptor)
                    electionManager.ClearGroupWeightEntries(SlideID)
                    electionManager.PopulateGroupWeightDataTable(responseDataTable, descriptor, thisTeamWDS, selectedDescriptorValuesWeightDict, slideObj.Tags.Item("CapRuleValue"), SlideID)

                    For Each row As DataRow In rows
                        Counter = Counter + 1
                        ReDim Preserve ResponseQuestionIntegerArray(Counter)
                        ReDim Preserve WeightedResponseQuestionArray(Counter + 1)
                        ResponseQuestionIntegerArray(Counter) = row("responseAnswer")
                        ' A response's weight is the member's weight times the weight of the
                        ' participant's group; a serial number absent from the member weight
                        ' dictionary weighs 0 and adds nothing to the weighted totals, though it
                        ' still counts in the plain tally.
                        Dim groupWeight As Decimal = electionManager.GetGroupWeight(electionManager.GetParticipantGroupName(row("KeyPadSerialNumber"), descriptor), SlideID) 'enhancement 7.doc
                        If thisTeamWDS.ContainsKey(row("KeyPadSerialNumber")) Then
                            WeightedResponseQuestionArray(Counter) = thisTeamWDS.Item(row("KeyPadSerialNumber")) * groupWeight
                        Else
                            WeightedResponseQuestionArray(Counter) = 0
                        End If

                    Next
                    Dim weightedResponseForAnswerArray() As Decimal
                    ' Both integer arrays get GetTotalChoicesCount + 1 slots, indexes 0 to the
                    ' count, while the decimal accumulator gets one slot more; an answer above the
                    ' choice count throws and the Catch ends the counting.
                    CommonVariableDeclaration.ArrayOfResponsesFromKeyPads = New Integer(ElectionSlideManager.GetTotalChoicesCount(slideObj)) {}
                    CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads = New Integer(ElectionSlideManager.GetTotalChoicesCount(slideObj)) {}
                    ReDim weightedResponseForAnswerArray(CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads.Length)
                    For responseIndex = 1 To Counter
                        ' Worked case: two voters choose answer 1, each with member weight 2 and
                        ' group weight 0.5, so each adds 1.0; accumulator slot 1 reaches 2.0 and
                        ' plain slot 1 reaches 2. Zero weights are skipped here but still counted
                        ' in the plain slot.
                        If Not WeightedResponseQuestionArray Is Nothing AndAlso WeightedResponseQuestionArray(responseIndex) > 0 Then
                            weightedResponseForAnswerArray(ResponseQuestionIntegerArray(responseIndex)) += WeightedResponseQuestionArray(responseIndex)
                        End If
                        CommonVariableDeclaration.ArrayOfResponsesFromKeyPads(ResponseQuestionIntegerArray(responseIndex)) = CommonVariableDeclaration.ArrayOfResponsesFromKeyPads(ResponseQuestionIntegerArray(responseIndex)) + 1
                    Next
                    For responseIndex = 1 To CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads.Length - 1
                        ' Totals are rounded by RoundDecimalNumber with 7 and then converted with
                        ' CInt, which rounds halves to even: 2.5 becomes 2 and 3.5 becomes 4. Slot
                        ' 0 is not copied and stays 0.
                        CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads(responseIndex) = CInt(RoundDecimalNumber(weightedResponseForAnswerArray(responseIndex), 7))
                    Next
                    ' The per-response weight array is Nothing only when no row was processed;
                    ' then the plain counts are copied over as the weighted counts.
                    If WeightedResponseQuestionArray Is Nothing Then
                        Array.Copy(CommonVariableDeclaration.ArrayOfResponsesFromKeyPads, CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads, CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Length)
                    End If
                End If
            Else

                ' No stored rows: live responses are counted instead, but only on slides whose
                ' BlockVote tag is not "True" and that have at least one response; otherwise the
                ' arrays stay zeroed and Counter stays 0.
                Dim IsBlockvote As String = slideObj.Tags.Item("BlockVote")
                responseListForSlide = GetSlideResponses(SlideID, strPresentationID)
                If Not IsBlockvote.Equals("True", StringComparison.CurrentCultureIgnoreCase) AndAlso responseListForSlide.Count > 0 Then

                    Dim thisTeamWDS As New Dictionary(Of String, Integer)
                    Dim selectedDescriptorValuesWeightDict As New Dictionary(Of String, Integer)
                    Dim selectedDescriptor As String 'Bug 3918
                    Dim thisResponse As ResponseSlide
                    If Not teamMembersDataTable Is Nothing Then
                        thisTeamWDS = ElectionSlideManager.GetTeamMembersWeightDictionary(teamMembersDataTable)
                    End If
                    selectedDescriptor = electionManager.GetSelectedDescriptor(slideObj)
                    selectedDescriptorValuesWeightDict = electionManager.GetSelectedDescriptorValuesWeightDictionary(selectedDescriptor)

                    For Each thisResponse In responseListForSlide
                        Counter = Counter + 1
                        ReDim Preserve ResponseQuestionIntegerArray(Counter)
                        ReDim Preserve WeightedResponseQuestionArray(Counter + 1)
                        ResponseQuestionIntegerArray(Counter) = thisResponse.responseAnswer
                        ' Same weighting rule as the stored-row path, using the live response's
                        ' serial number and the descriptor read for this slide.
                        Dim groupWeight As Decimal = electionManager.GetGroupWeight(electionManager.GetParticipantGroupName(thisResponse.keyPadSerialNumber, selectedDescriptor), SlideID)
                        If thisTeamWDS.ContainsKey(thisResponse.keyPadSerialNumber) Then
                            WeightedResponseQuestionArray(Counter) = thisTeamWDS.Item(thisResponse.keyPadSerialNumber) * groupWeight
                        Else
                            WeightedResponseQuestionArray(Counter) = 0
                        End If

                    Next
                    '22555 For first vote count , it need to clean honocring cap rule , because we need count cap times. 

                    'group weight is always calculate for each slide
                    electionManager.ClearGroupWeightEntries(SlideID)
                    ' In this path the group weight entries are cleared and rebuilt from the live
                    ' responses after the weighting loop, with the presentation ID passed as well.
                    electionManager.PopulateGroupWeightDataTable(responseListForSlide, selectedDescriptor _
                                                                    , thisTeamWDS, selectedDescriptorValuesWeightDict _
                                                                    , slideObj.Tags.Item("CapRuleValue"), SlideID, strPresentationID)

                    Dim weightedResponseForAnswerArray() As Decimal

                    CommonVariableDeclaration.ArrayOfResponsesFromKeyPads = New Integer(ElectionSlideManager.GetTotalChoicesCount(slideObj)) {}
                    CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads = New Integer(ElectionSlideManager.GetTotalChoicesCount(slideObj)) {}
                    ReDim weightedResponseForAnswerArray(CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads.Length)

                    For responseIndex = 1 To Counter
                        If Not WeightedResponseQuestionArray Is Nothing AndAlso WeightedResponseQuestionArray(responseIndex) > 0 Then
                            weightedResponseForAnswerArray(ResponseQuestionIntegerArray(responseIndex)) += WeightedResponseQuestionArray(responseIndex)
                        End If

                        CommonVariableDeclaration.ArrayOfResponsesFromKeyPads(ResponseQuestionIntegerArray(responseIndex)) = CommonVariableDeclaration.ArrayOfResponsesFromKeyPads(ResponseQuestionIntegerArray(responseIndex)) + 1
                    Next
                    For responseIndex = 1 To CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads.Length - 1
                        CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads(responseIndex) = CInt(RoundDecimalNumber(weightedResponseForAnswerArray(responseIndex), 7))  'enhancement 7.doc
                    Next

                    If WeightedResponseQuestionArray Is Nothing Then
                        Array.Copy(CommonVariableDeclaration.ArrayOfResponsesFromKeyPads, CommonVariableDeclaration.weightedArrayOfResponsesFromKeyPads, CommonVariableDeclaration.ArrayOfResponsesFromKeyPads.Length)
                    End If
                End If

            End If

            ' Counter is the number of rows or responses processed, so 12 live responses give 12
            ' for "# of Responses"; the "# of Keypads" rules match
            ' FindNumberOFResponsesFromKeypads.
            If DefaultResponseDivisor = "# of Responses" Then
                Return Counter
            ElseIf DefaultResponseDivisor = "# of Keypads" Then


                Dim teamMembersDataTablename As String
                Dim keypadsDataTable As DataTable = Nothing

                teamMembersDataTablename = PPApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
                FetchDataTableFromGlobalDataSet(keypadsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(teamMembersDataTablename))

                If keypadsDataTable IsNot Nothing Then
                    If keypadsDataTable.Rows.Count <> 0 Then
                        Counter = keypadsDataTable.Rows.Count 'No. of keypads becomes the same as the number of Team Member Table records
                    End If
                Else
                    If CommonVariableDeclaration.InputDeviceSelectedString = "Response Devices" Then 'InputSourceForThisPresentation
                        Counter = Counter 'No. of keypads becomes the same as the number of responses recieved
                    Else
                        Counter = 5
                    End If
                End If
                Return Counter
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Public Functions.FindNumberOFResponsesFromKeypadsElectionNew - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' The slide's COM reference is released on every exit, including the Return statements
            ' inside the Try.
            ReleaseObject(slideObj)
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.FindNumberOFResponsesFromKeypadsElectionNew - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Function

    ''' <summary>
    ''' Finds each group's majority answer for block voting. teamResponseResult has one row per
    ''' voter with KeypadSerialNumber, ResponseAnswers and DescriptorValues; for each selected group
    ''' value the group's positive answers are counted, and the group is recorded only when one
    ''' answer has the highest count outright.
    ''' </summary>
    Public Function BlockVoteCalculation(ByRef teamResponseResult As DataTable, ByRef tempSlideObj As Microsoft.Office.Interop.PowerPoint.Slide, ByRef teamMembersDataTable As DataTable, ByVal selectedDescriptor As String, ByVal selectedDescValues As List(Of String)) As Dictionary(Of String, Integer)
        Dim selectionCriteria As String = String.Empty
        Dim voteResult As New Dictionary(Of Integer, Integer)
        Dim uniqueRecords As Integer
        Dim totalAnswer As New List(Of Integer)
        Dim thisTenure As Integer = 0
        Dim listMajorityOption As New Dictionary(Of String, Integer)
        Dim memberDataTable As DataTable

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.BlockVoteCalculation - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            For i As Integer = 0 To selectedDescValues.Count - 1
                selectionCriteria = "DescriptorValues='" & selectedDescValues(i) & "'"

                Try
                    ' Distinct answers for the group are taken with ToTable(True, ...). A group
                    ' with no voters makes Select return no rows, CopyToDataTable throws, and the
                    ' inner Catch logs it and moves on, so that group gets no entry.
                    memberDataTable = teamResponseResult.Select(selectionCriteria).CopyToDataTable.DefaultView.ToTable(True, "ResponseAnswers")

                    For Each row In memberDataTable.Rows
                        'there could be other answer from other group
                        If row("ResponseAnswers") > 0 Then
                            totalAnswer.Add(row("ResponseAnswers"))
                        End If
                    Next

                    ' Each distinct positive answer is counted among the group's rows: answers 1,
                    ' 1, 1, 2, 2, 3 give {1:3, 2:2, 3:1}.
                    If totalAnswer.Count > 0 Then
                        For counter As Integer = 0 To totalAnswer.Count - 1
                            voteResult.Add(totalAnswer.Item(counter), teamResponseResult.Select("ResponseAnswers=" & totalAnswer.Item(counter) & " AND " & selectionCriteria).Count)
                        Next

                        If voteResult.Count > 0 Then
                            thisTenure = voteResult.Values.Max
                            ' uniqueRecords counts the answers sharing the top count; a tie such
                            ' as {1:3, 2:3} gives 2 and the group is left out of the result.
                            uniqueRecords = (From tenure In voteResult.Values Where tenure = thisTenure).Count
                            ' The IncludeNonVoters tag is converted to Boolean; an empty tag fails
                            ' the conversion and is handled by the inner Catch.
                            Dim includeNonVoters As Boolean = tempSlideObj.Tags.Item("IncludeNonVoters")

                            If uniqueRecords = 1 Then
                                If includeNonVoters Then
                                    ' respondersCount is the group's whole membership in the team
                                    ' members table, filtered on the descriptor column;
                                    ' blockVoteResultCount is how many of its members voted.
                                    Dim respondersCount As Integer = teamMembersDataTable.Select(selectedDescriptor & "='" & selectedDescValues(i) & "'").Count
                                    Dim blockVoteResultCount = teamResponseResult.Select(selectionCriteria).Count

                                    ' With non-voters included, a group counts only if its voters
                                    ' are at least as many as its non-voters: 6 voters out of 10
                                    ' gives 6 >= 4 and records the answer; 4 voters out of 10
                                    ' gives 4 >= 6, so no entry.
                                    If blockVoteResultCount >= (respondersCount - blockVoteResultCount) Then
                                        listMajorityOption.Add(selectedDescValues(i), (From ans In voteResult Where ans.Value = voteResult.Values.Max).First.Key)
                                    End If

                                Else
                                    listMajorityOption.Add(selectedDescValues.Item(i), (From ans In voteResult Where ans.Value = voteResult.Values.Max).First.Key)

                                End If
                            End If
                        End If

                    End If

                    ' Both collections are reused across groups and must be emptied here;
                    ' otherwise the next group's Add of an answer already present would throw on
                    ' the duplicate key.
                    totalAnswer.Clear()
                    voteResult.Clear()

                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.BlockVoteCalculation - Exception 1: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                End Try

            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.BlockVoteCalculation - Exception 2: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.BlockVoteCalculation - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Return listMajorityOption
    End Function

    ''' <summary>
    ''' Turns group majorities into graph counts: each group's full membership is added to the slot
    ''' of its winning answer. Groups A to 1 with 10 members, B to 1 with 4 and C to 2 with 7 give
    ''' slot 1 = 14 and slot 2 = 7.
    ''' </summary>
    Public Function BlockVoteResult(ByVal dictMajorityOption As Dictionary(Of String, Integer), ByVal selectedDescriptor As String, ByVal teamMembersDatatable As DataTable) As Integer()
        ' Indexes 0 to 30; a winning answer above 30 throws and the Catch returns the counts
        ' gathered so far.
        Dim totalResponseForGraph(30) As Integer  'enhancement_84
        Dim selectionCriteria As String = String.Empty
        Dim responderCount As Integer

        Dim totalResponseCount As Integer = 0
        Dim noOfDifferentGroup As Integer = 0
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.BlockVoteResult - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)


            For index As Integer = 0 To dictMajorityOption.Count - 1

                Dim teamName As String = dictMajorityOption.Keys(index)
                selectionCriteria = selectedDescriptor & "='" & teamName & "'"

                ' Membership comes from the team members table filtered on the descriptor column
                ' equal to the group name.
                responderCount = teamMembersDatatable.Select(selectionCriteria).Count

                ' Both branches amount to adding responderCount to the slot, because an untouched
                ' slot starts at 0.
                If totalResponseForGraph(dictMajorityOption.Values(index)) = 0 Then

                    totalResponseForGraph(dictMajorityOption.Values(index)) = responderCount
                Else
                    totalResponseForGraph(dictMajorityOption.Values(index)) += responderCount

                End If
            Next

            ' Clears the dictionary object the caller passed in; ByVal still shares that object,
            ' so it is empty after the call.
            dictMajorityOption.Clear()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.BlockVoteResult - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.BlockVoteResult - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Return totalResponseForGraph

    End Function


    ''' <summary>
    ''' This Subprocedure  use for weighted calculation.
    ''' </summary>
    ''' <param name="arrayOfResponsesFromKeypads"></param>
    ''' <param name="weightedArrayOfResponsesFromKeyPads"></param>
    ''' <remarks>The weighted results TRUE to same as the response count. weighted counts integers and and if the response counts are a mixture of whole and fraction numbers</remarks>

    Private Sub SimulateWeightedData(ByRef arrayOfResponsesFromKeypads() As Integer, ByRef weightedArrayOfResponsesFromKeyPads() As Integer)

        Dim strPresentationsettingDatatablename As String = String.Empty
        Dim PPDatatable As DataTable = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.SimulateWeightedData - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            strPresentationsettingDatatablename = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            FetchDataTableFromGlobalDataSet(PPDatatable, CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename))
            ' When the presentation's InputSource is anything other than "Response Devices", each
            ' weighted slot becomes twice the plain count, so {0, 3, 1} becomes {0, 6, 2}; with
            ' "Response Devices" the weighted array is left as it is. The weighted array must be
            ' at least as long as the plain one.
            If Not PPDatatable.Rows(0).Item("InputSource").Equals("Response Devices") Then
                Dim j As Integer
                For j = 0 To arrayOfResponsesFromKeypads.Length - 1
                    weightedArrayOfResponsesFromKeyPads(j) = arrayOfResponsesFromKeypads(j) * 2
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Public Functions.SimulateWeightedData - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.SimulateWeightedData - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''Created new method to check for AutoInsert objects in the same slide added before
    Public Sub CheckForAutoInsertObjects(ByVal TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim strPresentationsettingDatatablename As String = String.Empty
        Dim presentationsSettingsDataTable As DataTable = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.CheckForAutoInsertObjects - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            strPresentationsettingDatatablename = PowerPointWrapper.GetActivePresentationID() & "_PresentationSettingsDataTable"
            FetchDataTableFromGlobalDataSet(presentationsSettingsDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename))
            ' Runs only when the presentation settings table exists and has rows. The four
            ' indicator objects are stored in shared fields and each is given the slide in a fixed
            ' order: answer-now indicator, countdown clock, response grid, response counter; an
            ' exception in one skips those after it.
            If Not presentationsSettingsDataTable Is Nothing AndAlso Not presentationsSettingsDataTable.Rows.Count = 0 Then

                'instantiating instance of AnswerNowIndicator class
                CommonVariableDeclaration.AnswerNowIndicatorObject = Common_Functions.GetAnswerNowIndicatorObject()
                CommonVariableDeclaration.AnswerNowIndicatorObject.AutoInsert(TempSlideObject)

                CommonVariableDeclaration.CountDownIndicatorObject = Common_Functions.GetCountDownClockIndicatorObject()
                CommonVariableDeclaration.CountDownIndicatorObject.AutoInsert(TempSlideObject)

                'instantiating instance of ResponseGrid class
                CommonVariableDeclaration.ResponseGridObject = GetResponseGridObject()
                CommonVariableDeclaration.ResponseGridObject.AutoInsert(TempSlideObject)

                'instantiating ResponseCounter class
                CommonVariableDeclaration.ResponseCounterObject = GetResponseCounterObject()
                CommonVariableDeclaration.ResponseCounterObject.AutoInsert(TempSlideObject)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.CheckForAutoInsertObjects - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.CheckForAutoInsertObjects - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Public Sub ShowResponsesInGridForPolledSlide(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal GridFillColorString As String)
        ' Fills the ResponseTable grid with the keypadID of every score row stored for the slide,
        ' left to right then top to bottom, using the parsed font color and a fill transparency
        ' taken from the shared opacity.
        Dim scoreDataTablename As String = String.Empty
        Dim selectionCriteria As String = String.Empty
        Dim rowsCollection() As DataRow = Nothing
        Dim allResponseListOfRecords As String = String.Empty
        Dim strResponseDatatablename As String = String.Empty
        Dim rowObject As DataRow
        Dim red As Integer
        Dim green As Integer
        Dim blue As Integer
        Dim rowCounter As Integer = 1
        Dim colCounter As Integer = 1
        Dim singleShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim scoreDataTable As DataTable = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ShowResponsesInGridForPolledSlide - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            'get the RGB value of  gird color
            Dim rgbHexValue As String = GridFillColorString
            red = GetRed(rgbHexValue)
            green = GetGreen(rgbHexValue)
            blue = GetBlue(rgbHexValue)


            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            scoreDataTablename = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_ScoreDataTable"

            strResponseDatatablename = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            FetchDataTableFromGlobalDataSet(scoreDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(scoreDataTablename))

            ' Score rows are matched by the slide's SlideID tag.
            selectionCriteria = String.Format("slideID='{0}'", TempSlideObject.Tags("SlideID"))

            If Not scoreDataTable Is Nothing AndAlso scoreDataTable.Select(selectionCriteria).Length > 0 Then
                rowsCollection = scoreDataTable.Select(selectionCriteria)
            End If

            singleShape = TempSlideObject.Shapes("ResponseTable")
            Dim tableCellCount As Integer = singleShape.Table.Columns.Count * singleShape.Table.Rows.Count
            rowCounter = 1 : colCounter = 1
            If Not rowsCollection Is Nothing Then
                For index As Integer = 0 To rowsCollection.Length - 1
                    rowObject = rowsCollection(index)

                    ' Wraps to the next row once a row is full. When the last row is full the wrap
                    ' moves past it, the Cell call throws and the Catch stops, so score rows
                    ' beyond the number of cells are not shown.
                    If colCounter > singleShape.Table.Columns.Count And rowCounter <= singleShape.Table.Rows.Count Then
                        colCounter = 1
                        rowCounter = rowCounter + 1
                    End If
                    With singleShape.Table.Cell(rowCounter, colCounter).Shape
                        .TextFrame.TextRange.Text = rowObject("keypadID")
                        .Fill.Visible = MsoTriState.msoTrue
                        .TextFrame.TextRange.Font.Color.RGB = RGB(red, green, blue)
                        ' Opacity is the percentage stored by ReadSettingOfResponseGrid: 80 gives
                        ' transparency 1 - 0.8 = 0.2, and 100 gives 0, a solid fill.
                        .Fill.Transparency = 1 - (CommonVariableDeclaration.ColorOpacityValueInteger / 100) '(colorOpacity / 100)
                        colCounter = colCounter + 1
                    End With
                Next
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ShowResponsesInGridForPolledSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ShowResponsesInGridForPolledSlide - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Public Function EncryptDecryptString(ByVal strSourceText As String, ByVal strKey As String) As String
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.EncryptDecryptString - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim i As Integer
            Dim k As Integer
            Dim strTemp As String = ""
            ' Each character is XORed with the key character at the same position, cycling through
            ' the key: with a 3-character key, positions 1, 2, 3, 4 use key characters 1, 2, 3, 1,
            ' because i Mod 3 is 0 at position 3 and is replaced by the key length.
            For i = 1 To Len(strSourceText)
                k = i Mod Len(strKey)

                If k = 0 Then k = Len(strKey)

                ' A character equal to its key character is copied unchanged instead of XORed, so
                ' equal pairs do not turn into character 0. Since XOR undoes itself, running the
                ' output through again with the same key restores the text: key "A" (65) with "C"
                ' (67) gives Chr(2), and 65 Xor 2 is 67 again.
                If Chr(Asc(Mid(strKey, k, 1))) = Chr(Asc(Mid(strSourceText, i, 1))) Then
                    strTemp = strTemp & Chr(Asc(Mid(strSourceText, i, 1)))
                Else
                    strTemp = strTemp & Chr(Asc(Mid(strKey, k, 1)) Xor Asc(Mid(strSourceText, i, 1)))
                End If
            Next
            ' The function name is assigned only after the loop, so on an exception the Catch logs
            ' and Nothing is returned.
            EncryptDecryptString = strTemp
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.EncryptDecryptString - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.EncryptDecryptString - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Function

    ''' <summary>
    ''' Triggered on the basis of identificaion type reset the settings
    ''' </summary>
    ''' <param name="ChangedDescriptorNameString">The NAme of the Identification Item</param>
    ''' <param name="OlddecriptorName"></param>
    ''' <param name="NewValue">The new Title of the Identification Item</param>
    ''' <remarks></remarks>
    Public Sub ResetSettingsforChangedDescriptorsType(ByVal ChangedDescriptorNameString As String, ByVal OlddecriptorName As String, ByVal NewValue As String)

        Dim strPresentationsettingDatatablename As String = String.Empty
        Dim powerpointpresentationID As String = String.Empty
        Dim slideID As String = String.Empty
        Dim strCustomfieldDatatablename As String = String.Empty
        Dim selectionCriteria As String = String.Empty
        Dim strTeamNameDatatablename As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ResetSettingsforChangedDescriptorsType - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            powerpointpresentationID = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value
            strPresentationsettingDatatablename = String.Format("{0}_PresentationSettingsDataTable", powerpointpresentationID)
            strCustomfieldDatatablename = String.Format("{0}_CustomFieldInfoDataTable", powerpointpresentationID)
            strTeamNameDatatablename = String.Format("{0}_TeamNamesTable", powerpointpresentationID)

            ' Acts only when teams come from the participant list and the team identification item
            ' equals the changed descriptor, ignoring case. Then every team name exactly equal to
            ' OlddecriptorName becomes NewValue, both in the team names table and in teamName1 to
            ' teamName10 of the presentation settings row.
            If CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationType").ToString = "Participant List" Then
                If CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationItem").ToString.ToLower = ChangedDescriptorNameString.ToLower Then
                    UpdateTeamNamesFromDataTable(strTeamNameDatatablename, OlddecriptorName, NewValue)
                    UpdateTeamNamesFromDataTable(strPresentationsettingDatatablename, OlddecriptorName, NewValue)
                End If

            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ResetSettingsforChangedDescriptorsType - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ResetSettingsforChangedDescriptorsType - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' On editing the Descriptor Title section
    ''' </summary>
    ''' <param name="ChangedDescriptorNameString">The name of the Identification Item Selected</param>
    ''' <param name="NewItemName">The New title of the Identification Item</param>
    ''' <remarks></remarks>
    Public Sub EditTeamIdentificationItem(ByVal ChangedDescriptorNameString As String, ByVal NewItemName As String)

        Dim strPresentationsettingDatatablename As String = String.Empty
        Dim powerpointpresentationID As String = String.Empty
        Dim slideID As String = String.Empty
        Dim selectionCriteria As String = String.Empty
        Dim strCustomfieldDatatablename As String = String.Empty
        Dim strTeamNameDatatablename As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.EditTeamIdentificationItem - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            powerpointpresentationID = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value

            strPresentationsettingDatatablename = String.Format("{0}_PresentationSettingsDataTable", powerpointpresentationID)
            strCustomfieldDatatablename = String.Format("{0}_CustomFieldInfoDataTable", powerpointpresentationID)
            strTeamNameDatatablename = String.Format("{0}_TeamNamesTable", powerpointpresentationID)
            ' Same guard as the rename above; on a match only the stored teamIdentificationItem
            ' becomes NewItemName, so later comparisons against it use the new title. Team name
            ' values are not touched.
            If CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationType").ToString = "Participant List" Then
                If CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationItem").ToString.ToLower = ChangedDescriptorNameString.ToLower Then
                    CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationItem") = NewItemName
                End If


            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.EditTeamIdentificationItem - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.EditTeamIdentificationItem - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    Public Sub ModifyTeamsOnModifingValuesToDescriptor(ByVal ChangedDescriptorNameString As String, ByVal DescriptorValues As List(Of String))

        Dim strPresentationsettingDatatablename As String = String.Empty
        Dim powerpointpresentationID As String = String.Empty
        Dim slideID As String = String.Empty
        Dim selectionCriteria As String = String.Empty
        Dim strCustomfieldDatatablename As String = String.Empty
        Dim strTeamNameDatatablename As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ModifyTeamsOnModifingValuesToDescriptor - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            powerpointpresentationID = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value
            strPresentationsettingDatatablename = String.Format("{0}_PresentationSettingsDataTable", powerpointpresentationID)
            strCustomfieldDatatablename = String.Format("{0}_CustomFieldInfoDataTable", powerpointpresentationID)
            strTeamNameDatatablename = String.Format("{0}_TeamNamesTable", powerpointpresentationID)

            ' On a match, team names in both tables are cleared and rebuilt from DescriptorValues
            ' in order. The presentation settings row has slots teamName1 to teamName10, so an
            ' eleventh value finds no empty slot there and is not stored; the team names table
            ' takes values until its empty cells run out.
            If CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationType").ToString = "Participant List" Then
                If CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationItem").ToString.ToLower = ChangedDescriptorNameString.ToLower Then
                    DeleteTeamNamesFromDataTable(strTeamNameDatatablename)
                    DeleteTeamNamesFromDataTable(strPresentationsettingDatatablename)
                    For Each TeamNameString As String In DescriptorValues
                        AddTeamNameToDataTable(strTeamNameDatatablename, TeamNameString)
                        AddTeamNameToDataTable(strPresentationsettingDatatablename, TeamNameString)
                    Next

                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.AddTeamOnAddingValueToDescriptor - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ModifyTeamsOnModifingValuesToDescriptor - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    Public Sub DeleteTeams(ByVal ChangedDescriptorNameString As String)
        Dim strPresentationsettingDatatablename As String = String.Empty
        Dim powerpointpresentationID As String = String.Empty
        Dim slideID As String = String.Empty
        Dim selectionCriteria As String = String.Empty
        Dim strCustomfieldDatatablename As String = String.Empty
        Dim strTeamNameDatatablename As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DeleteTeams - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            powerpointpresentationID = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value

            strPresentationsettingDatatablename = String.Format("{0}_PresentationSettingsDataTable", powerpointpresentationID)
            strCustomfieldDatatablename = String.Format("{0}_CustomFieldInfoDataTable", powerpointpresentationID)
            strTeamNameDatatablename = String.Format("{0}_TeamNamesTable", powerpointpresentationID)
            ' When teams come from the participant list, the type is set to "None" whether or not
            ' the descriptor matched; the item and the team names are cleared only on a match.
            If CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationType").ToString = "Participant List" Then
                If CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationItem").ToString.ToLower = ChangedDescriptorNameString.ToLower Then
                    CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationItem") = String.Empty
                    DeleteTeamNamesFromDataTable(strTeamNameDatatablename)
                    DeleteTeamNamesFromDataTable(strPresentationsettingDatatablename)
                End If
                CommonVariableDeclaration.GlobalDataSet.Tables(strPresentationsettingDatatablename).Rows(0).Item("teamIdentificationType") = "None"
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DeleteTeams - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DeleteTeams - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    Private Sub AddTeamNameToDataTable(ByVal TableNameString As String, ByVal TeamName As String)
        Dim iIndex As Integer
        Dim iRow As Integer
        Dim iColumn As Integer
        Dim tableObject As DataTable = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.AddTeamNameToDataTable - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            FetchDataTableFromGlobalDataSet(tableObject, CommonVariableDeclaration.GlobalDataSet.Tables(TableNameString))

            ' The layout is chosen by a case-insensitive substring of the table name: presentation
            ' settings use teamName1 to teamName10 of row 0, the team names table any cell. The
            ' name goes into the first empty slot and the method exits at once, skipping the
            ' closing log; when no slot is empty the name is dropped.
            If TableNameString.ToLower.Contains("presentationsetting") Then
                For iIndex = 1 To 10
                    If tableObject.Rows(0).Item(String.Format("teamName{0}", iIndex)) = String.Empty Then
                        tableObject.Rows(0).Item(String.Format("teamName{0}", iIndex)) = TeamName
                        Exit Sub
                    End If
                Next
            ElseIf TableNameString.ToLower.Contains("teamnamestable") Then
                ' Scans row by row, each row left to right, so the first empty cell in that order
                ' is the one filled.
                For iRow = 0 To tableObject.Rows.Count - 1
                    For iColumn = 0 To tableObject.Columns.Count - 1
                        If tableObject.Rows(iRow).Item(iColumn) = String.Empty Then
                            tableObject.Rows(iRow).Item(iColumn) = TeamName
                            Exit Sub
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.AddTeamNameToDataTable - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.AddTeamNameToDataTable - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub

    Private Sub DeleteTeamNamesFromDataTable(ByVal TableNameString As String)
        Dim iteratorIndex As Integer
        Dim iRow As Integer
        Dim iColumn As Integer
        Dim tableObject As DataTable = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DeleteTeamNamesFromDataTable - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            FetchDataTableFromGlobalDataSet(tableObject, CommonVariableDeclaration.GlobalDataSet.Tables(TableNameString))

            ' Clears by writing empty strings rather than removing rows or columns, so the tables
            ' keep their shape for AddTeamNameToDataTable to refill.
            If TableNameString.ToLower.Contains("presentationsetting") Then
                For iteratorIndex = 1 To 10
                    tableObject.Rows(0).Item(String.Format("teamName{0}", iteratorIndex)) = String.Empty
                Next
            ElseIf TableNameString.ToLower.Contains("teamnamestable") Then
                For iRow = 0 To tableObject.Rows.Count - 1
                    For iColumn = 0 To tableObject.Columns.Count - 1
                        tableObject.Rows(iRow).Item(iColumn) = String.Empty
                    Next
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.ClearTeamNamesFromDataTable - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.DeleteTeamNamesFromDataTable - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub


    Private Sub UpdateTeamNamesFromDataTable(ByVal TableNameString As String, ByVal ChangedDescriptorNameString As String, ByVal NewValue As String)

        Dim iIndex As Integer
        Dim iRow As Integer
        Dim iColumn As Integer
        Dim tableObject As DataTable = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.UpdateTeamNamesFromDataTable - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            FetchDataTableFromGlobalDataSet(tableObject, CommonVariableDeclaration.GlobalDataSet.Tables(TableNameString))

            ' Every slot whose text equals the old name exactly, with case, is replaced, not only
            ' the first; ToString turns DBNull into empty text, so unset slots compare without
            ' error.
            If TableNameString.ToLower.Contains("presentationsetting") Then
                For iIndex = 1 To 10
                    If tableObject.Rows(0).Item(String.Format("teamName{0}", iIndex.ToString)).ToString = ChangedDescriptorNameString Then
                        tableObject.Rows(0).Item(String.Format("teamName{0}", iIndex.ToString)) = NewValue
                    End If
                Next
            ElseIf TableNameString.ToLower.Contains("teamnamestable") Then
                For iRow = 0 To tableObject.Rows.Count - 1
                    For iColumn = 0 To tableObject.Columns.Count - 1
                        If tableObject.Rows(iRow).Item(iColumn).ToString = ChangedDescriptorNameString Then
                            tableObject.Rows(iRow).Item(iColumn) = NewValue
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.UpdateTeamNamesFromDataTable - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.UpdateTeamNamesFromDataTable - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub


    Public Sub UpdateAutoRecoveryTime(ByVal PresentationSettingsTableName As String)

        Dim autorecIntrvl As Object
        Dim autorecTime As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.UpdateAutoRecoveryTime - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' An empty AutoRec value is treated as "Yes", so recovery is on by default; only the
            ' exact text "Yes" continues to the interval step.
            CommonVariableDeclaration._AutoRecFlag = CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsTableName).Rows(0).Item("AutoRec").ToString
            If CommonVariableDeclaration._AutoRecFlag = "" Then  'bug 16115
                CommonVariableDeclaration._AutoRecFlag = "Yes"
            End If
            If CommonVariableDeclaration._AutoRecFlag.Equals("Yes") Then
                autorecTime = CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsTableName).Rows(0).Item("AutoRecTimeIntrvl").ToString

                ' An empty interval defaults to 5; otherwise CDbl parses it, and non-numeric text
                ' throws into the Catch with the timer unchanged.
                If autorecTime = "" Then  'bug 16115
                    autorecIntrvl = 5
                Else
                    autorecIntrvl = CDbl(autorecTime)
                End If


                ' The value is multiplied by 60000 before use as the timer interval: "2" becomes
                ' 120000 and the default 5 becomes 300000.
                autorecIntrvl = autorecIntrvl * 60000
                ' The timer is stopped, given the new interval and started again only when the
                ' value changed, so an unchanged setting does not restart its timing.
                If CommonVariableDeclaration._AutoRecTimeIntrvl <> autorecIntrvl Then
                    CommonVariableDeclaration._AutoRecTimeIntrvl = autorecIntrvl
                    CommonVariableDeclaration._AutoRecoveryTimerPublicRef.Stop()
                    CommonVariableDeclaration._AutoRecoveryTimerPublicRef.Interval = CommonVariableDeclaration._AutoRecTimeIntrvl
                    CommonVariableDeclaration._AutoRecoveryTimerPublicRef.Start()
                    CommonVariableDeclaration.Log.WriteMessage(" AutoRecovery Time updated.", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                End If


            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.UpdateAutoRecoveryTime - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.UpdateAutoRecoveryTime - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub
    'bug id 2345
    Public Function isAnyAnswerMarked(ByVal presentationID As String) As Boolean
        Dim isAnyAnswer As Boolean = False
        Dim powerpointpresentationID As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.isAnyAnswerMarked - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            powerpointpresentationID = PowerPointWrapper.GetActivePresentationID()

            ' Answers are looked up with the SlideID tag of
            ' CommonVariableDeclaration.PowerPointCurrentSlideObject and the active presentation
            ' ID.
            Dim answerlist As System.Collections.Generic.List(Of Answer) = Common_Functions.GetAnswerList(CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags.Item("SlideID"), powerpointpresentationID)

            ' An answer counts as marked when isCorrect is "Yes" or "No" in any case; any other
            ' text leaves it unmarked. The result is True if at least one answer is marked, and
            ' False after any exception.
            Dim correctAnsCollection As IEnumerable(Of Answer) = answerlist.Where(Function(_answer) _answer.isCorrect.Equals("Yes", System.StringComparison.OrdinalIgnoreCase) OrElse _answer.isCorrect.Equals("No", System.StringComparison.OrdinalIgnoreCase))
            Dim correctAnsList = correctAnsCollection.Select(Function(_answer) _answer).ToList()

            If correctAnsList.Count > 0 Then
                isAnyAnswer = True
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.isAnyAnswerMarked - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.isAnyAnswerMarked - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        Return isAnyAnswer
    End Function

    ''' <summary>
    ''' This function takes the settings name as parameter and loads the values stored in db to power-point settings window
    ''' and toolbar controls.
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    ''' <param name="settingName"></param>
    ''' <remarks></remarks>
    Public Sub SetSettingsDefaultVariablesValue(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide, ByVal settingName As String)
        Dim gridFillColor As String
        Dim gridFillStyle As String
        Dim gridTextStyle As String
        Dim getOpacity As String
        Dim getDisplayGridValue As Boolean
        Dim colorHexValue As String
        Dim responseGridTextStyle As String
        Dim publicFunctionObject As PublicFunctions

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.SetSettingsDefaultVariablesValue - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' BugID:18246 Update
            ' Method to set default value for Constants.
            publicFunctionObject = Common_Functions.GetPublicFunctionObject()

            ' Only the setting name "chartlabelscolor", in any case, is handled; other names do
            ' nothing. Its hex value is resolved through the slide overload of GetSettingValue and
            ' split into components, and Constants.CHARTLABELSCOLOR_DEFAULTVALUE is assigned when
            ' the built color equals the default Color value.
            Select Case settingName.ToLower()

                Case "chartlabelscolor"

                    colorHexValue = publicFunctionObject.GetSettingValue(ppSlideObj, settingName)
                    CommonVariableDeclaration.DefaultChartLabelsColor = Color.FromArgb(GetRed(colorHexValue), GetGreen(colorHexValue), GetBlue(colorHexValue))
                    If CommonVariableDeclaration.DefaultChartLabelsColor = Nothing Then
                        CommonVariableDeclaration.DefaultChartLabelsColor = Constants.CHARTLABELSCOLOR_DEFAULTVALUE
                    End If
            End Select

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.SetSettingDefaultVariablesValue - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.SetSettingsDefaultVariablesValue - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Public Function IsInvalidVoter(ByVal keypadSerialNumber As String, ByVal slideId As String) As Boolean

        Dim invalidVoterDataTablename As String = String.Empty
        Dim invalidVoterDataTable As DataTable = Nothing
        Dim isInvalid As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.IsInvalidVoter - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' True only when the invalid voters table exists and has a row with both this keypad
            ' serial number and this slide ID; an absent table or any exception gives False.
            invalidVoterDataTablename = PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_InvalidVotersDataTable"

            invalidVoterDataTable = CommonVariableDeclaration.GlobalDataSet.Tables(invalidVoterDataTablename)

            If Not invalidVoterDataTable Is Nothing Then
                If invalidVoterDataTable.Select(String.Format("KeyPadSerialNumber='{0}' and slideID='{1}'", keypadSerialNumber, slideId)).Length > 0 Then
                    isInvalid = True
                Else
                    isInvalid = False
                End If
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Public Functions.IsInvalidVoter - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Finally
            ReleaseObject(invalidVoterDataTable)
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.IsInvalidVoter - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        Return isInvalid
    End Function

    Private Sub RemoveTextBoxToApplySetting(ByRef SlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
        Dim answerShape As Microsoft.Office.Interop.PowerPoint.Shape

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.RemoveTextBoxToApplySetting - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            answerShape = Nothing


            ' Deletes the first shape whose name contains AnswersTextboxForSettings and returns at
            ' once, so the collection is not enumerated after a deletion; if several such shapes
            ' exist, only the first is removed.
            For Each answerShape In SlideObject.Shapes
                If answerShape.Name.Contains("AnswersTextboxForSettings") Then
                    answerShape.Delete()
                    Return
                End If
            Next
            ReleaseObject(answerShape)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.RemoveTextBoxToApplySetting - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.RemoveTextBoxToApplySetting - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub AddTextBoxToApplySetting(ByRef SlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim iEnumvar As Integer
        Dim tempAnswerShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim searchPosition As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim copyString As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.AddTextBoxToApplySetting - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Returns early when a blank copy already exists, which keeps repeated calls from
            ' creating duplicates.
            For Each existingShape As Microsoft.Office.Interop.PowerPoint.Shape In SlideObject.Shapes
                If existingShape.Name.Contains("AnswersTextboxForSettings") Then
                    Return
                End If

            Next
            ' The filler text for each paragraph depends on the Office version string: for the
            ' listed versions it is a single space, otherwise a space followed by a carriage
            ' return.
            If CommonVariableDeclaration.officeVersion = "12.0" OrElse CommonVariableDeclaration.officeVersion = "14.0" OrElse CommonVariableDeclaration.officeVersion = "15.0" OrElse CommonVariableDeclaration.officeVersion = "16.0" Then
                copyString = " "
            Else
                copyString = String.Format("{0}{1}", " "c, ControlChars.Cr)
            End If

            searchPosition = SlideObject.Shapes("Q&A_answers")
            ' The copy goes through the clipboard with Copy and Paste, replacing what was on it;
            ' the pasted shape is taken to be the last one in the Shapes collection.
            searchPosition.Copy()
            SlideObject.Shapes.Paste()
            tempAnswerShape = SlideObject.Shapes(SlideObject.Shapes.Count)
            tempAnswerShape.Name = "AnswersTextboxForSettings"
            ' Every paragraph's text is replaced by the filler, so the copy keeps the original's
            ' formatting and paragraph count but shows no answer text.
            For iEnumvar = 1 To tempAnswerShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
                tempAnswerShape.TextFrame.TextRange.Paragraphs(iEnumvar, -1).Text = copyString
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.AddTextBoxToApplySetting - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Finally
            ReleaseObject(searchPosition)
            ReleaseObject(tempAnswerShape)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.AddTextBoxToApplySetting - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' 08.Auto Capture doc
    ''' Selecting KeypadIDs as Grid’s Number Style
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub KeypadIDsAsGridTextStyle(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)

        Dim responseListOfRecords As List(Of ResponseSlide)

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.KeypadIDsAsGridTextStyle - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Responses are looked up by the SlideID tag here, whereas ChangeGridFillStyle looks
            ' them up by the numeric Slide.SlideID.
            responseListOfRecords = GetResponseListBySlideID(TempSlideObject.Tags("SlideID"), PowerPointWrapper.GetActivePresentationID)
            Dim r As Integer = 1
            Dim c As Integer = 1
            ' Writes each response's keypadID into ResponseTable cells left to right, top to
            ' bottom, makes the cell fill visible and records the keypad serial number in
            ' ResponseGridVotesList, which ChangeGridFillStyle consults.
            If responseListOfRecords IsNot Nothing Then
                For Each _response As ResponseSlide In responseListOfRecords
                    ' With 3 columns and 2 rows, responses 1 to 6 fill the grid; the seventh finds
                    ' c = 4, moves to row 3, which is past the table, and the method exits, so it
                    ' and any later responses are neither written nor recorded.
                    If c > TempSlideObject.Shapes("ResponseTable").Table.Columns.Count Then
                        If r <= TempSlideObject.Shapes("ResponseTable").Table.Rows.Count Then
                            r = r + 1
                            c = 1
                        End If
                        If r > TempSlideObject.Shapes("ResponseTable").Table.Rows.Count Then
                            Exit Sub
                        End If
                    End If
                    With TempSlideObject.Shapes("ResponseTable").Table.Cell(r, c).Shape
                        .TextFrame.TextRange.Text = _response.keypadID
                        ' Serial numbers are appended with no clearing or duplicate check here, so
                        ' calling this again for the same slide adds them again.
                        CommonVariableDeclaration.ResponseGridVotesList.Add(_response.keyPadSerialNumber)
                        .Fill.Visible = MsoTriState.msoTrue
                        c = c + 1
                    End With
                Next
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.KeypadIDsAsGridTextStyle - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PublicFunctions.KeypadIDsAsGridTextStyle - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

End Class
