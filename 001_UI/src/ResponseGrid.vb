' Builds and maintains a PowerPoint table named "ResponseTable" on a slide, with one cell per
' participant, and recolours its cells as votes arrive or when results are shown. Insertion goes
' from the size dialog in InsertResponseGrid() to the one-argument overload, which picks a
' participant mode from the InputSource setting. That mode reaches the four-argument overload,
' which deletes any old table, adds a striped new one and labels it through
' ShowValuesInResponseGrid. During polling, the ShowResponsesInResponseGrid overloads either write
' keypad ids into the next free cell or colour a cell already assigned to a participant, matched
' through the shared ResponseGridVotesList, whose index order is the grid's row-major cell order.
' Colours pass between methods as "R,G,B" strings in CommonVariableDeclaration, taken first from
' the slide setting, then from the presentation setting, then from a constant default. The methods
' catch and log exceptions rather than passing them on.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

''' <summary>
''' Holds no grid state of its own apart from the application reference. Row and column cursors,
''' colour strings, the text style and the votes list all live in CommonVariableDeclaration, so
''' calls on different ResponseGrid instances see and change the same values.
''' </summary>
Public Class ResponseGrid
    Implements IObjectClass

#Region "Variable declaration"
    ''' <summary>
    ''' Reassigned from GetPowerPointApplicationObject at the start of each method that needs the
    ''' active presentation, so no method relies on a value left by an earlier call.
    ''' </summary>
    Dim _powerpointApplicationObject As PowerPoint.Application
#End Region

#Region "ReponseGrid Methods"
    ''' <summary>
    ''' This method allows user to add response grid to slide.
    ''' </summary>
    Public Sub InsertResponseGrid()
        ' Interactive entry point: asks for the grid size, resolves the grid and alternate colours
        ' into shared state, then hands the current slide to the one-argument overload. The row
        ' and column counts reach the later overloads only through
        ' CommonVariableDeclaration.gridRows and gridCols, so they must be stored before that
        ' call. The shared current slide object, not a parameter, decides which slide receives the
        ' grid.
        Dim GridDimensionForm As ResponseGridSize
        Dim NumberOfRowsInteger As Integer
        Dim NumberOfColumnsInteger As Integer
        Dim PresentationSettingsDataTableString As String = String.Empty
        Dim ParticipantInfoDataTableString As String = String.Empty
        Dim ProgressBarObject As Progress = Nothing
        Dim CommonFunctionsObject As PublicFunctions = Nothing
        Dim TempSlideObject As PowerPoint.Slide
        Dim PresentationID As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The presentation id is the prefix for the DataSet table names used below; an id of
            ' P1 gives table names such as P1_PresentationSettingsDataTable and
            ' P1_SlideSettingsDataTable.
            PresentationID = PowerPointWrapper.GetActivePresentationID()

            ' Get current presentation ID
            PresentationSettingsDataTableString = PowerPointWrapper.GetActivePresentationID + "_PresentationSettingsDataTable"
            'Get the details of the grid like number of rows, number of columns and the grid fill color
            GridDimensionForm = New ResponseGridSize()
            ' On Cancel the method logs and leaves through Exit Sub. The Finally block still runs
            ' and writes the End log, but the progress object is still Nothing, so EndWaitMessage
            ' is skipped.
            If GridDimensionForm.ShowDialog() = DialogResult.OK Then
                ' The numeric up-down values are Decimal and are converted to Int32 before being
                ' stored in the shared fields that the one-argument overload passes on as the row
                ' and column counts.
                CommonVariableDeclaration.gridRows = Convert.ToInt32(GridDimensionForm.NupdRows.Value)
                CommonVariableDeclaration.gridCols = Convert.ToInt32(GridDimensionForm.NupdCols.Value)
            Else
                CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid -  End in Middle ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If
            'Show the wait message before insert
            ProgressBarObject = GetProgressObject()
            CommonFunctionsObject = GetPublicFunctionObject()
            ' The wait message is shown before the table work starts. The DoEvents calls let the
            ' form process pending window messages, such as painting that message, because the COM
            ' calls that follow hold the UI thread.
            ProgressBarObject.ShowWaitMessage()
            Application.DoEvents()
            Application.DoEvents()
            If CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString) IsNot Nothing AndAlso CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows.Count <> 0 Then
                Dim InputSourceString As String = CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("InputSource")
            End If

            ' GetPublicFunctionObject may return Nothing, so a fresh PublicFunctions is created.
            ' The Finally block releases whichever object ends up here.
            If CommonFunctionsObject Is Nothing Then
                CommonFunctionsObject = New PublicFunctions
            End If
            Dim ParticipantListDT As DataTable = Nothing
            Dim PresentationDT As DataTable = Nothing
            Dim SlideSettingsDataTableString As String = String.Empty

            SlideSettingsDataTableString = PresentationID + "_SlideSettingsDataTable"

            SlideSettingsDataTableString = PresentationID + "_SlideSettingsDataTable"

            PresentationSettingsDataTableString = PresentationID + "_PresentationSettingsDataTable"
            ' Despite its name, PresentationDT receives the slide-settings table, a table of rows
            ' keyed by slideID and SettingName. ParticipantListDT receives the
            ' presentation-settings table.
            FetchDataTableFromGlobalDataSet(PresentationDT, GlobalDataSet.Tables(SlideSettingsDataTableString))
            FetchDataTableFromGlobalDataSet(ParticipantListDT, GlobalDataSet.Tables(PresentationSettingsDataTableString))
            ' The filter matches rows of the current slide by its SlideID tag. A tag of 12 gives
            ' "slideID='12'", and the lookups below append " and SettingName='GridColor'" and
            ' similar.
            Dim Filter As String = String.Format("slideID='{0}'", CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags.Item("SlideID"))
            ' The defaults are written first so that they remain when neither a slide setting nor
            ' a presentation setting exists. Colours are kept as "R,G,B" text, for example
            ' "200,200,200", and are split again by GetRed, GetGreen and GetBlue when used.
            CommonVariableDeclaration.GridColorRGB = Constants.GRIDCOLOR_DEFAULTVALUE.R.ToString() + "," + Constants.GRIDCOLOR_DEFAULTVALUE.G.ToString() + "," + Constants.GRIDCOLOR_DEFAULTVALUE.B.ToString()
            CommonVariableDeclaration.GridAlternateColorRGB = Constants.GRIDALTERNATECOLOR_DEFAULTVALUE.R.ToString() + "," + Constants.GRIDALTERNATECOLOR_DEFAULTVALUE.G.ToString() + "," + Constants.GRIDALTERNATECOLOR_DEFAULTVALUE.B.ToString()

            ' Precedence is slide setting first, then row 0 of the presentation-settings table
            ' when that cell is not DBNull. If the presentation table has no rows, Rows(0) throws,
            ' the Catch logs it, and the grid is not inserted.
            If PresentationDT.Select(Filter + " and SettingName='GridColor'").Length > 0 Then
                CommonVariableDeclaration.GridColorRGB = PresentationDT.Select(Filter + " and SettingName='GridColor'")(0)("SettingValue").ToString
            ElseIf CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridColor") IsNot Convert.DBNull Then
                CommonVariableDeclaration.GridColorRGB = CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridColor")
            End If
            ' The alternate colour follows the same precedence as the main grid colour, with its
            ' own setting name, so the two can come from different levels.
            If PresentationDT.Select(Filter + " and SettingName='GridAlternateColor'").Length > 0 Then
                CommonVariableDeclaration.GridAlternateColorRGB = PresentationDT.Select(Filter + " and SettingName='GridAlternateColor'")(0)("SettingValue").ToString
            ElseIf CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridAlternateColor") IsNot Convert.DBNull Then
                CommonVariableDeclaration.GridAlternateColorRGB = CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridAlternateColor")
            End If
            ' The four-argument overload calls LoadGridColor for the same slide and resolves both
            ' colours again, so the values set above mainly serve code that runs between here and
            ' that call.
            InsertResponseGrid(PowerPointCurrentSlideObject)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        Finally
            'Clear the wait message after insert
            If ProgressBarObject IsNot Nothing Then
                ProgressBarObject.EndWaitMessage()
            End If
            ' Both helper objects are released on every path, including the early Exit Sub.
            ReleaseObject(ProgressBarObject)
            ReleaseObject(CommonFunctionsObject)
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' To Insert the Response Grid on Slide and Call Methods according to Setting of Slide.
    ''' </summary>
    Public Sub InsertResponseGrid(ByRef TempSlideObject As PowerPoint.Slide)
        ' Maps the presentation's InputSource setting to the participant mode of the four-argument
        ' overload, then applies the polled-slide styling and the shared opacity to every cell.
        ' The row and column counts come from the shared gridRows and gridCols, so AutoInsert,
        ' which skips the dialog, reuses the last values stored there.
        Dim participantCount As Integer
        Dim Shape As PowerPoint.Shape = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid2 -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            CommonVariableDeclaration.publicFunctionObject = GetPublicFunctionObject()
            ' InputSource decides the second argument: "Keyboard Values" passes itself, "Response
            ' Devices" passes an empty string, which leaves the participant count taken from the
            ' participant table, and "Simulated Data" passes "SimulatedVoteCount". The comparisons
            ' are exact and case-sensitive.
            Dim ParticipantListString As String = CommonVariableDeclaration.publicFunctionObject.GetPresentationSettingValue("InputSource")
            If ParticipantListString.Equals("Keyboard Values") Then
                InsertResponseGrid(TempSlideObject, "Keyboard Values", CommonVariableDeclaration.gridRows, CommonVariableDeclaration.gridCols)
            ElseIf ParticipantListString.Equals("Response Devices") Then
                InsertResponseGrid(TempSlideObject, String.Empty, CommonVariableDeclaration.gridRows, CommonVariableDeclaration.gridCols)
            ElseIf ParticipantListString.Equals("Simulated Data") Then
                InsertResponseGrid(TempSlideObject, "SimulatedVoteCount", CommonVariableDeclaration.gridRows, CommonVariableDeclaration.gridCols)
            End If
            ' Any other InputSource value inserts no table, but execution still reaches the steps
            ' below. If the slide has no "ResponseTable", the lookup further down throws and the
            ' Catch logs it.
            CommonVariableDeclaration.publicFunctionObject.ReadSettingOfResponseGrid(TempSlideObject)

            'textstyle
            If TempSlideObject.Tags.Item("IsPolled") = "Yes" Then
                If CommonVariableDeclaration.publicFunctionObject.GetPresentationSettingValue("GridTextStyle") = "Keypad #" Then
                    CommonVariableDeclaration.publicFunctionObject.KeypadIDsAsGridTextStyle(TempSlideObject)
                End If
            End If
            If TempSlideObject.Tags.Item("IsPolled") = "Yes" Then
                Dim fillColor As String
                ' The fill colour is passed as "R,G,B" text built from the shared colour
                ' components, for example "255,0,0".
                fillColor = CommonVariableDeclaration.RedValueInteger & "," & CommonVariableDeclaration.GreenValueInteger & "," & CommonVariableDeclaration.BlueValueInteger
                CommonVariableDeclaration.publicFunctionObject.ChangeGridFillStyle(TempSlideObject, ResponseGridFillStyleString, CommonVariableDeclaration.DefaultGridTextStyle, fillColor, True)
            End If
            ' Runs last so that every cell ends with the shared opacity, whatever the styling
            ' calls above left behind. The table must be named "ResponseTable"; the four-argument
            ' overload sets that name.
            Shape = TempSlideObject.Shapes("ResponseTable")
            Dim TableRowCount As Integer
            Dim TableColumnCount As Integer
            TableRowCount = Shape.Table.Rows.Count
            For j As Integer = 1 To TableRowCount
                TableColumnCount = Shape.Table.Columns.Count
                For i As Integer = 1 To TableColumnCount

                    ' The opacity is a percentage, and "/" is floating-point division, so an
                    ' opacity of 75 gives a transparency of 1 - 0.75 = 0.25. An opacity of 100
                    ' gives 0 (opaque) and 0 gives 1 (fully transparent).
                    Shape.Table.Cell(j, i).Shape.Fill.Transparency = CSng(1 - (CommonVariableDeclaration.ColorOpacityValueInteger / 100))
                Next
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid2 - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(Shape)
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid2 -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub
    ''' <summary>
    ''' If auto insert is On then automatically insert the reponse grid on slide when it gets added.
    ''' </summary>
    Public Sub AutoInsert(ByRef TempSlideObject As PowerPoint.Slide)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.AutoInsert -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Inserts the grid only when the GridAutoInsert setting is exactly "Yes". It uses
            ' whatever gridRows and gridCols hold at that moment, since no dialog is shown on this
            ' path.
            If GetPublicFunctionObject.GetPresentationSettingValue("GridAutoInsert") = "Yes" Then
                InsertResponseGrid(TempSlideObject)
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.AutoInsert - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ' Sits after End Try rather than in a Finally, but it still runs on both paths because the
        ' Catch does not rethrow.
        CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.AutoInsert -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This Method is used to insert response Grid.
    ''' </summary>
    Public Sub InsertResponseGrid(ByRef TempSlideObject As PowerPoint.Slide, ByVal ParticipantListString As String, Optional ByVal NumberOfRowsInteger As Integer = 0, Optional ByVal NumberOfColumnsInteger As Integer = 0)
        ' Replaces the slide's "ResponseTable" with a new table. It keeps the old size when no
        ' size is given, works out how many participants to label, stripes the rows in the grid
        ' and alternate colours, and then fills the labels. Rows and columns of 0 mean "reuse the
        ' existing table's size". The participant argument is "SimulatedVoteCount", "Keyboard
        ' Values" or any other value; any other value leaves the count taken from the participant
        ' table.
        Dim participantCount As Integer
        Dim Shape As PowerPoint.Shape = Nothing
        Dim NumberOfParticipantsInteger As Integer
        Dim ParticipantInfoDataTableString As String
        Dim ParticipantInfoTable As DataTable = Nothing
        Dim KeyboardValuesTextString As String = String.Empty

        Dim TopInteger As Integer = -1
        Dim LeftInteger As Integer = -1
        Dim WidthInteger As Integer = -1
        Dim HeightInteger As Integer = -1
        Dim slideHeight As Integer
        Dim slideWidth As Integer
        Dim i As Integer
        Dim j As Integer
        Dim SimulatedVoteCount As Integer = 0
        Dim GridColorInteger As Integer
        Dim AlternateColorInteger As Integer
        Dim GridFillColorInteger As Integer
        Dim GridFillOpacityValueInteger As Integer

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid3 -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The simulated count is stored on the slide. If it is missing or not a number, the
            ' conversion throws, and 50 is used after logging.
            If ParticipantListString = "SimulatedVoteCount" Then
                Try
                    SimulatedVoteCount = Convert.ToInt32(Common_Functions.LoadValue(TempSlideObject, "SimulatedVoteCount"))
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid3 - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    SimulatedVoteCount = 50
                End Try
            End If

            ' SlideHeight and SlideWidth are in points and are held as Integer here, so fractional
            ' sizes are rounded; for example 540.0 stays 540.
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            slideHeight = _powerpointApplicationObject.ActivePresentation.PageSetup.SlideHeight
            slideWidth = _powerpointApplicationObject.ActivePresentation.PageSetup.SlideWidth

            Dim officeVersionString As String = CommonVariableDeclaration.officeVersion

            Try
                ' Reads the old table only to fill in missing dimensions, then deletes it so that
                ' the new table replaces it. If no table exists, the error is logged and the given
                ' counts are used; if those are also 0, AddTable fails and the outer Catch logs
                ' it.
                Shape = TempSlideObject.Shapes("ResponseTable")
                If NumberOfRowsInteger = 0 Then
                    NumberOfRowsInteger = Shape.Table.Rows.Count
                End If
                If NumberOfColumnsInteger = 0 Then
                    NumberOfColumnsInteger = Shape.Table.Columns.Count
                End If
                TempSlideObject.Shapes("ResponseTable").Delete()
            Catch exp As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid3 - " + "Exception1: " + exp.Message + "   -    Details: " + exp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
            ' The participant table name comes from the presentation's PresentationID custom
            ' document property, not from GetActivePresentationID.
            ParticipantInfoDataTableString = TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_ParticipantInfoDataTable"
            ParticipantInfoTable = GlobalDataSet.Tables(ParticipantInfoDataTableString)


            ' A new table is added only for these four slide names; other slide names get no new
            ' table here.
            If (TempSlideObject.Tags.Item("SlideName") = "Q&A_QSlide" OrElse TempSlideObject.Tags.Item("SlideName") = "RankingSlide") OrElse TempSlideObject.Tags.Item("SlideName") = "RatingSlide" OrElse TempSlideObject.Tags.Item("SlideName") = "FocusSlide" Then
                ' With no participant table the count is 500. Otherwise the third column of row 0
                ' is used, with 0 and anything above 40 both becoming 40. For example, 25 stays 25
                ' and 60 becomes 40.
                If ParticipantInfoTable Is Nothing Then
                    NumberOfParticipantsInteger = 500
                Else
                    If Not IsNothing(ParticipantInfoTable) Then
                        NumberOfParticipantsInteger = CInt(ParticipantInfoTable.Rows(0)(2))
                        If NumberOfParticipantsInteger = 0 Then
                            NumberOfParticipantsInteger = 40
                        ElseIf NumberOfParticipantsInteger > 40 Then
                            NumberOfParticipantsInteger = 40
                        End If
                    End If
                End If
                ' The participant mode overrides the table count. Simulated data uses the stored
                ' vote count, and keyboard values use one per cell, so a 4 by 5 grid gives 20.
                If ParticipantListString = "SimulatedVoteCount" Then
                    NumberOfParticipantsInteger = SimulatedVoteCount
                ElseIf ParticipantListString = "Keyboard Values" Then
                    NumberOfParticipantsInteger = NumberOfRowsInteger * NumberOfColumnsInteger
                End If
                ' With a 540-point slide and 5 rows, HeightInteger is 540 - 5 * 17 = 455. With a
                ' 960-point slide, WidthInteger is 920. AddTable receives rows, columns and then
                ' these four values in the order written.
                TopInteger = 20
                'Height of each grid
                HeightInteger = slideHeight - NumberOfRowsInteger * 17
                'width of each grid
                WidthInteger = slideWidth - 40
                LeftInteger = 0

                Shape = TempSlideObject.Shapes.AddTable(NumberOfRowsInteger, NumberOfColumnsInteger, TopInteger, HeightInteger, WidthInteger, LeftInteger)
            End If
            'Load Grid Color 
            LoadGridColor(TempSlideObject)
            ' VB's RGB packs the components as R + G * 256 + B * 65536. For example, "255,0,0"
            ' gives 255 and "0,0,255" gives 16711680, which is the value PowerPoint's RGB
            ' properties expect.
            GridColorInteger = RGB(GetRed(CommonVariableDeclaration.GridColorRGB), GetGreen(CommonVariableDeclaration.GridColorRGB), GetBlue(CommonVariableDeclaration.GridColorRGB))
            AlternateColorInteger = RGB(GetRed(CommonVariableDeclaration.GridAlternateColorRGB), GetGreen(CommonVariableDeclaration.GridAlternateColorRGB), GetBlue(CommonVariableDeclaration.GridAlternateColorRGB))

            GridFillColorInteger = GridColorInteger
            ' Despite its name, this value is the text colour built from the shared Red, Green and
            ' Blue components, and it is applied to every cell's font below.
            GridFillOpacityValueInteger = RGB(CommonVariableDeclaration.RedValueInteger, CommonVariableDeclaration.GreenValueInteger, CommonVariableDeclaration.BlueValueInteger)

            ' The counts are re-read from the table actually present, so the loops match its real
            ' size rather than the requested one.
            NumberOfRowsInteger = Shape.Table.Rows.Count
            NumberOfColumnsInteger = Shape.Table.Columns.Count
            ' The table is sent to the back so that the slide's other shapes stay drawn above the
            ' grid.
            Shape.ZOrder(MsoZOrderCmd.msoSendToBack)

            ' Odd rows take the main grid colour and even rows the alternate colour; rows 1, 3 and
            ' 5 share one colour and rows 2 and 4 the other.
            For i = 1 To NumberOfRowsInteger
                If (i Mod 2 = 1) Then
                    GridColorInteger = GridFillColorInteger
                Else
                    GridColorInteger = AlternateColorInteger

                End If
                For j = 1 To NumberOfColumnsInteger
                    ' Every cell gets 8-point centred text in the shared text colour, the row's
                    ' stripe colour and the shared transparency, before any label is written.
                    Shape.Table.Cell(i, j).Shape.TextFrame.TextRange.Font.Size = 8
                    Shape.Table.Cell(i, j).Shape.TextFrame.TextRange.Font.Color.RGB = GridFillOpacityValueInteger
                    Shape.Table.Cell(i, j).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
                    Shape.Table.Cell(i, j).Shape.Fill.ForeColor.RGB = GridColorInteger
                    Shape.Table.Cell(i, j).Shape.Fill.Transparency = CSng(1 - (CommonVariableDeclaration.ColorOpacityValueInteger / 100))
                Next
            Next

            ' Every other method finds the grid by this name, so it must be set before the table
            ' is used elsewhere. The new table is also passed directly to ShowValuesInResponseGrid
            ' below.
            Shape.Name = "ResponseTable"

            ' The participant count decides how many cells receive labels and serial numbers.
            ShowValuesInResponseGrid(TempSlideObject.SlideID, Shape, NumberOfParticipantsInteger)

        Catch ex As TalronoExceptions
            ' Application exceptions carrying a message are shown to the user instead of being
            ' logged. One with an empty message is dropped silently.
            If ex.Message.Length > 0 Then
                MessageBox.Show(ex.Message, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid3 - " + "Exception2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' Releases the table reference whether or not insertion succeeded. The table itself
            ' stays on the slide.
            ReleaseObject(Shape)
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.InsertResponseGrid3 -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' To Clear the Response Grid ,(show Participant ID from starting ).
    ''' </summary>
    Public Sub ClearResponseGridData(ByRef slideObj As PowerPoint.Slide, ByVal ParticipantListString As String, Optional ByVal NumberOfRowsInteger As Integer = 0, Optional ByVal NumberOfColumnsInteger As Integer = 0)
        ' Relabels the existing "ResponseTable" without deleting it, using the same
        ' participant-count rules as the four-argument overload but only for Q&A_QSlide slides.
        ' For any other slide name the count stays 0, so ShowValuesInResponseGrid gets an empty
        ' participant array.
        Dim NumberOfParticipantsInteger As Integer
        Dim ParticipantInfoDataTableString As String
        Dim ParticipantInfoTable As DataTable = Nothing
        Dim shape As PowerPoint.Shape = Nothing
        Dim SimulatedVoteCount As Integer = 0

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ClearResponseGridData -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If ParticipantListString = "SimulatedVoteCount" Then
                Try
                    ' Same fallback as on insert: an unreadable stored vote count becomes 50.
                    SimulatedVoteCount = Convert.ToInt32(Common_Functions.LoadValue(slideObj, "SimulatedVoteCount"))
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ClearResponseGridData - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    SimulatedVoteCount = 50
                End Try
            End If
            Try
                ' Only reads the table's size; nothing is deleted. If the table is missing, shape
                ' stays Nothing, and the Rows.Count call below throws and is logged by the outer
                ' Catch.
                shape = slideObj.Shapes("ResponseTable")
                If NumberOfRowsInteger = 0 Then
                    NumberOfRowsInteger = shape.Table.Rows.Count
                End If
                If NumberOfColumnsInteger = 0 Then
                    NumberOfColumnsInteger = shape.Table.Columns.Count
                End If
            Catch exp As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ClearResponseGridData - " + "Exception1: " + exp.Message + "   -    Details: " + exp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            End Try

            ParticipantInfoDataTableString = slideObj.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_ParticipantInfoDataTable"
            ParticipantInfoTable = GlobalDataSet.Tables(ParticipantInfoDataTableString)

            ' Only this slide name recalculates the participant count. With 0 participants the
            ' non-keypad fill in ShowValuesInResponseGrid stops at the first cell and leaves
            ' existing cell text as it is.
            If slideObj.Tags.Item("SlideName") = "Q&A_QSlide" Then
                If ParticipantInfoTable Is Nothing Then
                    NumberOfParticipantsInteger = 500
                Else
                    If Not IsNothing(ParticipantInfoTable) Then
                        NumberOfParticipantsInteger = CInt(ParticipantInfoTable.Rows(0)(2))
                        If NumberOfParticipantsInteger = 0 Then
                            NumberOfParticipantsInteger = 40
                        ElseIf NumberOfParticipantsInteger > 40 Then
                            NumberOfParticipantsInteger = 40
                        End If
                    End If
                End If

                If ParticipantListString = "SimulatedVoteCount" Then
                    NumberOfParticipantsInteger = SimulatedVoteCount
                ElseIf ParticipantListString = "Keyboard Values" Then
                    NumberOfParticipantsInteger = NumberOfRowsInteger * NumberOfColumnsInteger
                End If
            End If
            ' These reassignments are not read again in this method; ShowValuesInResponseGrid
            ' reads the table's size itself.
            NumberOfRowsInteger = shape.Table.Rows.Count
            NumberOfColumnsInteger = shape.Table.Columns.Count

            ShowValuesInResponseGrid(slideObj.SlideID, shape, NumberOfParticipantsInteger)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" In ResponseGrid.ClearResponseGridData - " + "Exception2 Mesasge: " + ex.Message + "Details:" + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ClearResponseGridData -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' To get the grid fill color from the slide setting table.
    ''' </summary>
    Public Sub LoadGridColor(ByRef TempSlideObject As PowerPoint.Slide)
        ' Writes the resolved grid and alternate colours for one slide into the shared
        ' GridColorRGB and GridAlternateColorRGB strings. The four-argument overload reads them
        ' straight after this call.
        Dim SlideSettingsDataTableString As String
        Dim PresentationSettingsDataTableString As String
        Dim SlideSettingDT As DataTable = Nothing
        Dim PresentationSettingsDT As DataTable = Nothing
        Dim Filter As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.LoadGridColor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' A SlideID tag of 7 gives "slideID='7'", which is combined below with a SettingName
            ' condition.
            Filter = String.Format("slideID='{0}'", TempSlideObject.Tags.Item("SlideID"))
            SlideSettingsDataTableString = TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"

            PresentationSettingsDataTableString = TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            FetchDataTableFromGlobalDataSet(SlideSettingDT, GlobalDataSet.Tables(SlideSettingsDataTableString))
            FetchDataTableFromGlobalDataSet(PresentationSettingsDT, GlobalDataSet.Tables(PresentationSettingsDataTableString))
            ' The defaults are assigned before any lookup, so a failure partway through leaves
            ' either the default or the value already found, never a value from the previous
            ' slide.
            CommonVariableDeclaration.GridColorRGB = Constants.GRIDCOLOR_DEFAULTVALUE.R.ToString() + "," + Constants.GRIDCOLOR_DEFAULTVALUE.G.ToString() + "," + Constants.GRIDCOLOR_DEFAULTVALUE.B.ToString()
            CommonVariableDeclaration.GridAlternateColorRGB = Constants.GRIDALTERNATECOLOR_DEFAULTVALUE.R.ToString() + "," + Constants.GRIDALTERNATECOLOR_DEFAULTVALUE.G.ToString() + "," + Constants.GRIDALTERNATECOLOR_DEFAULTVALUE.B.ToString()

            ' The slide setting wins. Otherwise row 0 of the presentation table is used when its
            ' GridColor cell is not DBNull. An empty presentation table makes Rows(0) throw, which
            ' is logged, and the defaults stay.
            If SlideSettingDT.Select(Filter + " and SettingName='GridColor'").Length > 0 Then
                CommonVariableDeclaration.GridColorRGB = SlideSettingDT.Select(Filter + " and SettingName='GridColor'")(0)("SettingValue").ToString
            ElseIf CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridColor") IsNot Convert.DBNull Then
                CommonVariableDeclaration.GridColorRGB = CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridColor")
            End If

            ' The alternate colour is resolved on its own, so a slide can override one colour and
            ' inherit the other.
            If SlideSettingDT.Select(Filter + " and SettingName='GridAlternateColor'").Length > 0 Then
                CommonVariableDeclaration.GridAlternateColorRGB = SlideSettingDT.Select(Filter + " and SettingName='GridAlternateColor'")(0)("SettingValue").ToString
            ElseIf CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridAlternateColor") IsNot Convert.DBNull Then
                CommonVariableDeclaration.GridAlternateColorRGB = CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridAlternateColor")
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.LoadGridColor - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.LoadGridColor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Loads the grid color for Correct/Incorrect option.
    ''' </summary>
    Public Sub LoadCorrectIncorrectGridColor(ByRef TempSlideObject As PowerPoint.Slide)
        ' Same three-level resolution as LoadGridColor, but for the colours of correct and
        ' incorrect answers. The correct colour comes from the GridFillColor setting and is stored
        ' in GridCorrectColorRGB.
        Dim SlideSettingsDataTableString As String
        Dim PresentationSettingsDataTableString As String
        Dim SlideSettingDT As DataTable = Nothing
        Dim PresentationSettingsDT As DataTable = Nothing
        Dim Filter As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.LoadCorrectIncorrectGridColor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Retrieving the Grid Fill color RGB value.
            Filter = String.Format("slideID='{0}'", TempSlideObject.Tags.Item("SlideID"))
            SlideSettingsDataTableString = TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"

            PresentationSettingsDataTableString = TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            FetchDataTableFromGlobalDataSet(SlideSettingDT, GlobalDataSet.Tables(SlideSettingsDataTableString))
            FetchDataTableFromGlobalDataSet(PresentationSettingsDT, GlobalDataSet.Tables(PresentationSettingsDataTableString))

            ' The defaults are written first for the same reason as in LoadGridColor: a missing or
            ' failed lookup leaves them in place.
            CommonVariableDeclaration.GridCorrectColorRGB = Constants.GRIDFILLCOLOR_DEFAULTVALUE.R.ToString() + "," + Constants.GRIDFILLCOLOR_DEFAULTVALUE.G.ToString() + "," + Constants.GRIDFILLCOLOR_DEFAULTVALUE.B.ToString()
            CommonVariableDeclaration.GridIncorrectColorRGB = Constants.GRIDINCORRECTCOLOR_DEFAULTVALUE.R.ToString() + "," + Constants.GRIDINCORRECTCOLOR_DEFAULTVALUE.G.ToString() + "," + Constants.GRIDINCORRECTCOLOR_DEFAULTVALUE.B.ToString()

            ' The slide's GridFillColor row overrides the presentation-wide value for correct
            ' answers.
            If SlideSettingDT.Select(Filter + " and SettingName='GridFillColor'").Length > 0 Then
                CommonVariableDeclaration.GridCorrectColorRGB = SlideSettingDT.Select(Filter + " and SettingName='GridFillColor'")(0)("SettingValue").ToString
            ElseIf CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridFillColor") IsNot Convert.DBNull Then
                CommonVariableDeclaration.GridCorrectColorRGB = CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridFillColor")
            End If

            If SlideSettingDT.Select(Filter + " and SettingName='GridIncorrectColor'").Length > 0 Then
                CommonVariableDeclaration.GridIncorrectColorRGB = SlideSettingDT.Select(Filter + " and SettingName='GridIncorrectColor'")(0)("SettingValue").ToString
            ElseIf CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridIncorrectColor") IsNot Convert.DBNull Then
                CommonVariableDeclaration.GridIncorrectColorRGB = CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsDataTableString).Rows(0)("GridIncorrectColor")
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.LoadCorrectIncorrectGridColor - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.LoadCorrectIncorrectGridColor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Get the particpant keypad number or serial number corresponding to it.
    ''' </summary>
    ''' <param name="SlideIDInteger">Slide id of the curernt slide.</param>
    ''' <param name="NumberOfParticipantsInteger">number of participants to show data.</param>
    Public Sub ShowValuesInResponseGrid(ByVal SlideIDInteger As Integer, ByVal ResponseTableShapeObject As PowerPoint.Shape, ByVal NumberOfParticipantsInteger As Integer)
        ' One entry per participant. A count of 40 gives indices 0 to 39, and a count of 0 gives
        ' an empty array. The array is sized before the Try, so a negative count raises an error
        ' outside this method's handler.
        Dim ParticipantInfoArray(NumberOfParticipantsInteger - 1) As ParticipantInfoStructure
        Dim ParticipantIDowPositionInteger As Integer
        Dim ParticipantInfoDataTableString As String = String.Empty
        Dim SlideSettingsDataTableString As String = String.Empty
        Dim PresentationSettingsDataTableString As String = String.Empty
        Dim SettingFound As Boolean = False
        Dim Filter As String = String.Empty

        Dim TempSlideObject As PowerPoint.Slide = Nothing
        Dim SlideSettingDT As DataTable = Nothing
        Dim PresentationSettingsDT As DataTable = Nothing
        Dim ParticipantInfoDataTable As DataTable = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowValuesInResponseGrid -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            ' The slide is found again by its numeric SlideID, which is separate from the
            ' "SlideID" tag used in the setting filters.
            TempSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            ' The two name strings are crossed here and crossed again in the two fetch calls
            ' below, so SlideSettingDT does end up with the _SlideSettingsDataTable and
            ' PresentationSettingsDT with the _PresentationSettingsDataTable.
            PresentationSettingsDataTableString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            SlideSettingsDataTableString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            FetchDataTableFromGlobalDataSet(SlideSettingDT, GlobalDataSet.Tables(PresentationSettingsDataTableString))
            FetchDataTableFromGlobalDataSet(PresentationSettingsDT, GlobalDataSet.Tables(SlideSettingsDataTableString))

            Filter = String.Format("slideID='{0}'", TempSlideObject.Tags.Item("SlideID")) _
                                    + " and SettingName='GridTextStyle'"
            ' The slide's GridTextStyle setting wins when present. The style is stored in the
            ' shared DefaultGridTextStyle, which the polling and result methods also read.
            If SlideSettingDT IsNot Nothing AndAlso SlideSettingDT.Rows.Count <> 0 AndAlso SlideSettingDT.Select(Filter).Length > 0 Then
                CommonVariableDeclaration.DefaultGridTextStyle = SlideSettingDT.Select(Filter)(0)("SettingValue")
                SettingFound = True
            End If

            ' Falls back to row 0 of the presentation settings. An empty table makes Rows(0)
            ' throw, and the Catch logs it before any cell is touched.
            If Not SettingFound AndAlso PresentationSettingsDT IsNot Nothing Then
                CommonVariableDeclaration.DefaultGridTextStyle = PresentationSettingsDT.Rows(0).Item("GridTextStyle")

            End If
            ' Labels come from the team-members table, not from the participant-info table used
            ' for the count.
            ParticipantInfoDataTableString = TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"

            FetchDataTableFromGlobalDataSet(ParticipantInfoDataTable, GlobalDataSet.Tables(ParticipantInfoDataTableString))
            If Not IsNothing(ParticipantInfoDataTable) Then
                ' Any text style other than "Keypad #" doubles as the column name read from each
                ' team-member row. Participant i takes row i, so the table needs at least as many
                ' rows as the count; a shorter table makes Rows throw, and filling stops with a
                ' logged error.
                If ParticipantInfoDataTable.Rows.Count <> 0 AndAlso CommonVariableDeclaration.DefaultGridTextStyle <> "Keypad #" Then
                    'Participant Serial number will be same as row number
                    For ParticipantIDowPositionInteger = 0 To NumberOfParticipantsInteger - 1
                        ParticipantInfoArray(ParticipantIDowPositionInteger).GridText = ParticipantInfoDataTable.Rows(ParticipantIDowPositionInteger).Item(CommonVariableDeclaration.DefaultGridTextStyle)
                        ParticipantInfoArray(ParticipantIDowPositionInteger).KeyPadSerialNumber = ParticipantInfoDataTable.Rows(ParticipantIDowPositionInteger).Item("KeypadSerialNumber")
                    Next
                End If
                ' Non-keypad styles fill the cells row by row, left to right, one participant per
                ' cell, until the participants run out.
                Dim rowCount As Integer = 1
                Dim columnCount As Integer = 1
                Dim gridCellCount As Integer = 0
                Dim maxCount As Integer = ResponseTableShapeObject.Table.Rows.Count * ResponseTableShapeObject.Table.Columns.Count
                Dim isBreakLoop As Boolean = False
                If CommonVariableDeclaration.DefaultGridTextStyle <> "Keypad #" Then
                    For rowCount = 1 To ResponseTableShapeObject.Table.Rows.Count
                        For columnCount = 1 To ResponseTableShapeObject.Table.Columns.Count
                            ' Stops as soon as every participant has a cell. With 0 participants
                            ' nothing is written, and cells beyond the count keep their earlier
                            ' text.
                            If gridCellCount <= ParticipantInfoArray.Length - 1 Then
                                ' ResponseGridVotesList receives the serials in cell order, so
                                ' index k is cell (k \ columns) + 1, (k mod columns) + 1. The
                                ' polling overload relies on this to find a participant's cell.
                                ' The list is appended to here, not cleared.
                                CommonVariableDeclaration.ResponseGridVotesList.Add(ParticipantInfoArray(gridCellCount).KeyPadSerialNumber)
                                ' In VB a Nothing string compares equal to "", so participants
                                ' without text are skipped, but they still use up a cell and a
                                ' list slot.
                                If ParticipantInfoArray(gridCellCount).GridText <> "" Then

                                    ResponseTableShapeObject.Table.Cell(rowCount, columnCount).Shape.TextFrame.TextRange.Text = ""
                                    ' Only the first three characters are shown; "Smith" becomes
                                    ' "Smi". Text shorter than three characters makes Remove
                                    ' throw, and filling stops with a logged error.
                                    ResponseTableShapeObject.Table.Cell(rowCount, columnCount).Shape.TextFrame.TextRange.Text = ParticipantInfoArray(gridCellCount).GridText.Remove(3, ParticipantInfoArray(gridCellCount).GridText.Length - 3)
                                    ResponseTableShapeObject.Table.Cell(rowCount, columnCount).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
                                End If
                                gridCellCount += 1
                            Else
                                isBreakLoop = True
                                Exit For
                            End If
                        Next
                        If isBreakLoop Then Exit For
                    Next
                Else
                    ' With the "Keypad #" style, cells start empty. Keypad ids and serials are
                    ' then added in arrival order by ShowResponsesInResponseGrid.
                    For rowCount = 1 To ResponseTableShapeObject.Table.Rows.Count
                        For columnCount = 1 To ResponseTableShapeObject.Table.Columns.Count
                            ResponseTableShapeObject.Table.Cell(rowCount, columnCount).Shape.TextFrame.TextRange.Text = ""
                        Next
                    Next
                End If


            Else
                ' Without a team-members table every cell is emptied, whatever the style.
                For RowIndex As Integer = 1 To ResponseTableShapeObject.Table.Rows.Count
                    For ColumnIndex As Integer = 1 To ResponseTableShapeObject.Table.Columns.Count
                        ResponseTableShapeObject.Table.Cell(RowIndex, ColumnIndex).Shape.TextFrame.TextRange.Text = ""
                    Next
                Next
            End If


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowValuesInResponseGrid - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(TempSlideObject)
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowValuesInResponseGrid -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Get the particpant keypad number or serial number corresponding to it.
    ''' </summary>
    Public Sub ShowResponsesInResponseGrid(ByVal SlideIDInteger As Integer, ByVal NumberOfResponses As Integer)
        ' Writes the next keypad number into row 1 of the grid at the shared
        ' CommonColumnIndexInteger, records a serial for it in ResponseGridVotesList and advances
        ' that column index. Only row 1 is ever written, so once the index passes the last column,
        ' the Cell call fails and the error is logged.
        Dim RandomInteger As Integer = New System.Random().Next(1, 5)
        Dim tempSlideObj As PowerPoint.Slide = Nothing

        Dim TeamMembersDataTableString As String = String.Empty
        Dim TeamMembersDT As DataTable = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowResponsesInResponseGrid -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Try
                _powerpointApplicationObject = GetPowerPointApplicationObject()
                tempSlideObj = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)

                ' The team table is chosen by the shared CurrentPollingPresentationID rather than
                ' by the presentation's document property.
                TeamMembersDataTableString = CommonVariableDeclaration.CurrentPollingPresentationID & "_TeamMembersDataTable"

                FetchDataTableFromGlobalDataSet(TeamMembersDT, CommonVariableDeclaration.GlobalDataSet.Tables(TeamMembersDataTableString))
                ' Looking up a missing shape name raises an error in PowerPoint rather than
                ' returning Nothing, so a missing grid ends up in the inner Catch.
                If tempSlideObj.Shapes("ResponseTable") IsNot Nothing Then


                    If TeamMembersDT IsNot Nothing Then

                        ' With a team table, only the "Keypad #" style writes anything. The cell
                        ' shows the column number in black, and the serial is taken from team row
                        ' column - 1, so column 3 reads row index 2.
                        If CommonVariableDeclaration.DefaultGridTextStyle = "Keypad #" Then
                            tempSlideObj.Shapes("ResponseTable").Table.Cell(1, CommonVariableDeclaration.CommonColumnIndexInteger).Shape.TextFrame.TextRange.Text = CommonVariableDeclaration.CommonColumnIndexInteger.ToString()
                            tempSlideObj.Shapes("ResponseTable").Table.Cell(1, CommonVariableDeclaration.CommonColumnIndexInteger).Shape.TextFrame.TextRange.Font.Color.RGB = RGB(0, 0, 0)
                            CommonVariableDeclaration.ResponseGridVotesList.Add(TeamMembersDT.Rows(CommonVariableDeclaration.CommonColumnIndexInteger - 1).Item("keypadserialnumber").ToString)
                        End If

                    Else
                        ' Without a team table, the cell shows the column number in the shared
                        ' text colour.
                        tempSlideObj.Shapes("ResponseTable").Table.Cell(1, CommonVariableDeclaration.CommonColumnIndexInteger).Shape.TextFrame.TextRange.Text = CommonVariableDeclaration.CommonColumnIndexInteger.ToString()
                        tempSlideObj.Shapes("ResponseTable").Table.Cell(1, CommonVariableDeclaration.CommonColumnIndexInteger).Shape.TextFrame.TextRange.Font.Color.RGB = RGB(CommonVariableDeclaration.RedValueInteger, CommonVariableDeclaration.GreenValueInteger, CommonVariableDeclaration.BlueValueInteger)
                        ' The recorded entry is the fixed prefix followed by the zero-based column
                        ' index, so column 3 records "FFFE02".
                        CommonVariableDeclaration.ResponseGridVotesList.Add(String.Format("FFFE0{0}", CommonVariableDeclaration.CommonColumnIndexInteger - 1))
                    End If
                    'Trasparency set for table

                    tempSlideObj.Shapes("ResponseTable").Table.Cell(1, CommonVariableDeclaration.CommonColumnIndexInteger).Shape.Fill.Visible = MsoTriState.msoTrue
                    ' The index advances only after a cell was written, so the next call moves one
                    ' cell to the right.
                    tempSlideObj.Shapes("ResponseTable").Table.Cell(1, CommonVariableDeclaration.CommonColumnIndexInteger).Shape.Fill.Transparency = CSng(1 - (CommonVariableDeclaration.ColorOpacityValueInteger / 100))
                    CommonVariableDeclaration.CommonColumnIndexInteger = CommonVariableDeclaration.CommonColumnIndexInteger + 1
                End If

                'Add the next shape programatically to ensure that the old value gets cleaned
                tempSlideObj.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()

            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowResponsesInResponseGrid - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowResponsesInResponseGrid - " + "Exception1: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowResponsesInResponseGrid -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Autoinsert the response on the grid.
    ''' </summary>
    Public Sub ShowResponsesInResponseGrid(ByRef tempSlideObj As PowerPoint.Slide, ByVal KeyPadId As Long, ByVal KeyPadSerialNumber As String)
        ' Live-polling path for one incoming response. It works on the shared
        ' CurrentResponseTableShape and the RowNumber and ColumnNumber cursor, which must be set
        ' before the first call. When no participant list exists or the style is "Keypad #", the
        ' response goes into the next free cell; otherwise the participant's pre-assigned cell is
        ' recoloured.
        Dim cellObj As PowerPoint.Shape = Nothing
        Dim ShowResponse As Boolean = False
        Dim TeamMembersDT As DataTable = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowResponsesInResponseGrid -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = GetPowerPointApplicationObject()
            ' If no table has been set as the current response table, the call does nothing apart
            ' from logging.
            If CommonVariableDeclaration.CurrentResponseTableShape IsNot Nothing Then
                Try
                    ' Wraps the cursor. With 5 columns, after writing (2,5) the column becomes 6,
                    ' and the next call moves to (3,1) before writing.
                    If CommonVariableDeclaration.ColumnNumber > CommonVariableDeclaration.CurrentResponseTableShape.Table.Columns.Count And CommonVariableDeclaration.RowNumber <= CommonVariableDeclaration.CurrentResponseTableShape.Table.Rows.Count Then
                        CommonVariableDeclaration.ColumnNumber = 1
                        CommonVariableDeclaration.RowNumber = CommonVariableDeclaration.RowNumber + 1
                    End If
                    ' Once the rows are used up the grid is full and later responses are ignored.
                    ' This Exit Sub also skips the End log line after the outer End Try.
                    If CommonVariableDeclaration.RowNumber > CommonVariableDeclaration.CurrentResponseTableShape.Table.Rows.Count Then
                        Exit Sub
                    End If
                    ' Free placement happens when no participant list exists, or when one exists
                    ' but the style is "Keypad #".
                    If Not CommonVariableDeclaration.ParticipantListIsCreated Then
                        ShowResponse = True
                    ElseIf CommonVariableDeclaration.ParticipantListIsCreated And CommonVariableDeclaration.DefaultGridTextStyle = "Keypad #" Then
                        ShowResponse = True
                    End If
                    If ShowResponse Then
                        cellObj = CommonVariableDeclaration.CurrentResponseTableShape.Table.Cell(CommonVariableDeclaration.RowNumber, CommonVariableDeclaration.ColumnNumber).Shape
                        ' The cell shows the keypad id in the shared text colour and opacity,
                        ' overwriting any earlier text in that cell.
                        cellObj.TextFrame.TextRange.Text = KeyPadId.ToString()
                        cellObj.TextFrame.TextRange.Font.Color.RGB = RGB(CommonVariableDeclaration.RedValueInteger, CommonVariableDeclaration.GreenValueInteger, CommonVariableDeclaration.BlueValueInteger)
                        cellObj.Fill.Transparency = CSng(1 - (CommonVariableDeclaration.ColorOpacityValueInteger / 100))

                        ' Recording the serial here keeps ResponseGridVotesList in cell order for
                        ' keypad placement, which ShowCorrectIncorrectResponses later walks.
                        CommonVariableDeclaration.ResponseGridVotesList.Add(KeyPadSerialNumber)
                        'Add the next shape programatically to ensure that the old value gets cleaned
                        tempSlideObj.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()
                        ' The cursor only moves when a cell was written.
                        CommonVariableDeclaration.ColumnNumber = CommonVariableDeclaration.ColumnNumber + 1

                    ElseIf CommonVariableDeclaration.DefaultGridTextStyle <> "Keypad #" Then
                        If CommonVariableDeclaration.ResponseGridVotesList.Contains(KeyPadSerialNumber) Then
                            Dim Index As Integer = CommonVariableDeclaration.ResponseGridVotesList.IndexOf(KeyPadSerialNumber)
                            ' Index / Columns.Count is floating-point division, so Floor gives the
                            ' zero-based row. With 5 columns and index 7, the row is Floor(1.4) +
                            ' 1 = 2 and the column is 7 - 5 + 1 = 3.
                            Dim rowNumber As Integer = Math.Floor(Index / CommonVariableDeclaration.CurrentResponseTableShape.Table.Columns.Count) + 1
                            Dim colNumber As Integer = Index - (CommonVariableDeclaration.CurrentResponseTableShape.Table.Columns.Count * (rowNumber - 1)) + 1
                            cellObj = CommonVariableDeclaration.CurrentResponseTableShape.Table.Cell(rowNumber, colNumber).Shape
                            ' Only the colour and opacity change; the participant's label text
                            ' stays. The cursor is not moved in this branch.
                            cellObj.Fill.Visible = MsoTriState.msoTrue
                            cellObj.TextFrame.TextRange.Font.Color.RGB = RGB(CommonVariableDeclaration.RedValueInteger, CommonVariableDeclaration.GreenValueInteger, CommonVariableDeclaration.BlueValueInteger)
                            cellObj.Fill.Transparency = CSng(1 - (CommonVariableDeclaration.ColorOpacityValueInteger / 100))

                            ' A 1 by 1 shape is placed 500 points off the slide and deleted at
                            ' once, so the slide ends with no extra shape.
                            tempSlideObj.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()

                        End If
                    End If
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowResponsesInResponseGrid - " + "Exception1: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowResponsesInResponseGrid - " + "Exception2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowResponsesInResponseGrid -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' To show the correct/incorrect option on grid.
    ''' </summary>
    ''' <param name="SlideIDInteger">Currently selected slide.</param>
    ''' <param name="RedInteger">Grid color of RED component.</param>
    ''' <param name="GreenInteger">Grid color of Green Color component.</param>
    ''' <param name="BlueInteger">Grid Color of Blue color component.</param>
    Public Sub ShowCorrectIncorrectResponses(ByVal SlideIDInteger As Integer, ByVal RedInteger As Integer, ByVal GreenInteger As Integer, ByVal BlueInteger As Integer)
        ' Colours each answered cell by whether that participant's answer is marked correct. For
        ' named styles, responses are matched to their fixed cells through ResponseGridVotesList;
        ' for "Keypad #", cells are laid out afresh in response order. The colours come from
        ' LoadCorrectIncorrectGridColor, not from the Red, Green and Blue parameters. A second Try
        ' then makes the table visible.
        Dim CorrectIncorrectAnswerArray() As CorrectIncorrectAnswersStructure = Nothing
        Dim CurrentSelectedAnswerCount As Integer = 0

        Dim Shape As PowerPoint.Shape = Nothing

        Dim ParticipantInfoDataTableString As String = String.Empty
        Dim CurrentResponseListDT As DataTable = Nothing
        Dim CurrentAnswerListDT As DataTable = Nothing
        Dim ParticipantsListLength As Integer
        Dim TempSlideObject As PowerPoint.Slide = Nothing
        Dim ParticipantKeypadId As Integer
        Dim RowIndex As Integer
        Dim ColumnIndex As Integer = 0
        Dim ParticipantsCount As Integer = 0

        Dim SerialRowNumber As Integer = 1
        Dim SerialColumnNumber As Integer = 1
        Dim AnswerArrayIndex As Integer = 0
        Dim ResponseCount As Integer = 1
        Dim ResponseColumnCount As Integer = 1
        Dim MaxCount As Integer = 0
        Dim CorrectColorInteger As Integer
        Dim IncorrectColorInteger As Integer
        Dim GridFillColorInteger As Integer
        Dim SlideSettingsDataTableString As String
        Dim PresentationSettingsDataTableString As String
        Dim SlideSettingDT As DataTable = Nothing
        Dim PresentationSettingsDT As DataTable = Nothing
        Dim Filter As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowCorrectIncorrectResponses -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            _powerpointApplicationObject = GetPowerPointApplicationObject()
            TempSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            ParticipantInfoDataTableString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"

            ' A missing table name raises an error here, which the first Catch logs. Shape then
            ' stays Nothing, and the visibility step fails and logs too.
            If TempSlideObject.Shapes("ResponseTable") IsNot Nothing Then
                Shape = TempSlideObject.Shapes("ResponseTable")

                ParticipantsListLength = Shape.Table.Rows.Count * Shape.Table.Columns.Count

                'Add code to check the selected answer
                Dim ResponseList As List(Of ResponseSlide) = GetResponseListBySlideID(TempSlideObject.Tags.Item("SlideID"), GetActivePresentationID)
                ' Both lists are fetched by the slide's SlideID tag and the active presentation
                ' id.
                Dim AnswerList As List(Of Answer) = GetAnswerList(TempSlideObject.Tags.Item("SlideID"), GetActivePresentationID)

                ' The array grows by one per answer, and each id is shifted up by one, so an
                ' answerID of "0" is stored as 1 and matched against a responseAnswer of "1". With
                ' no answers the array stays Nothing.
                For i As Integer = 0 To AnswerList.Count - 1
                    Dim AnswerObject As Answer = AnswerList(i)
                    'Increase the size of the array
                    ReDim Preserve CorrectIncorrectAnswerArray(CurrentSelectedAnswerCount)
                    CorrectIncorrectAnswerArray(CurrentSelectedAnswerCount).AnswerID = CInt(AnswerObject.answerID) + 1
                    CorrectIncorrectAnswerArray(CurrentSelectedAnswerCount).IsCorrect = AnswerObject.isCorrect
                    CurrentSelectedAnswerCount = CurrentSelectedAnswerCount + 1

                Next

                ' Resolves the correct and incorrect colours for this slide into shared state,
                ' which the next two lines convert to packed RGB values.
                LoadCorrectIncorrectGridColor(TempSlideObject)

                CorrectColorInteger = RGB(GetRed(CommonVariableDeclaration.GridCorrectColorRGB), GetGreen(CommonVariableDeclaration.GridCorrectColorRGB), GetBlue(CommonVariableDeclaration.GridCorrectColorRGB))
                IncorrectColorInteger = RGB(GetRed(CommonVariableDeclaration.GridIncorrectColorRGB), GetGreen(CommonVariableDeclaration.GridIncorrectColorRGB), GetBlue(CommonVariableDeclaration.GridIncorrectColorRGB))
                'Apply the check to arrange the contents on the basis of input
                If CommonVariableDeclaration.DefaultGridTextStyle <> "Keypad #" Then
                    ' Walks every cell in row-major order. The cell's index into
                    ' ResponseGridVotesList gives the serial of the participant placed there.
                    For RowIndex = 1 To Shape.Table.Rows.Count
                        For ColumnIndex = 1 To Shape.Table.Columns.Count
                            If ResponseList IsNot Nothing Then

                                ' With 4 columns, row 2 column 3 gives 4 * 1 + 2 = 6, the seventh
                                ' serial recorded.
                                Dim cellIndex As Integer = (Shape.Table.Columns.Count * (RowIndex - 1)) + (ColumnIndex - 1)
                                If cellIndex >= CommonVariableDeclaration.ResponseGridVotesList.Count Then
                                    Shape.Table.Cell(RowIndex, ColumnIndex).Shape.Fill.Visible = MsoTriState.msoTrue
                                    ' Color.Transparent has R, G and B all 255, so these cells get
                                    ' white text with the fill shown. The same colour is used
                                    ' below for unanswered cells and for "None".
                                    Shape.Table.Cell(RowIndex, ColumnIndex).Shape.TextFrame.TextRange.Font.Color.RGB = RGB(Color.Transparent.R, Color.Transparent.G, Color.Transparent.B)
                                Else
                                    ' Serials are compared case-insensitively. The first response
                                    ' from that serial decides the colour.
                                    For ParticipantsCount = 0 To ResponseList.Count - 1
                                        Dim ResponseObj As ResponseSlide = ResponseList(ParticipantsCount)
                                        If CommonVariableDeclaration.ResponseGridVotesList.Item(cellIndex).Equals(ResponseObj.keyPadSerialNumber, StringComparison.OrdinalIgnoreCase) Then
                                            Dim Cellobj As PowerPoint.Shape = Shape.Table.Cell(RowIndex, ColumnIndex).Shape
                                            For CorrectAnswerCount As Integer = 0 To CorrectIncorrectAnswerArray.Length - 1
                                                ' The first answer whose shifted id matches the
                                                ' response decides between "Yes", "No" and "None";
                                                ' any other IsCorrect value leaves the font
                                                ' unchanged.
                                                If CorrectIncorrectAnswerArray(CorrectAnswerCount).AnswerID.ToString() = ResponseObj.responseAnswer Then
                                                    If CorrectIncorrectAnswerArray(CorrectAnswerCount).IsCorrect = "Yes" Then
                                                        Cellobj.Fill.Visible = MsoTriState.msoTrue
                                                        Cellobj.TextFrame.TextRange.Font.Color.RGB = CorrectColorInteger
                                                    ElseIf CorrectIncorrectAnswerArray(CorrectAnswerCount).IsCorrect = "No" Then
                                                        Cellobj.Fill.Visible = MsoTriState.msoTrue
                                                        Cellobj.TextFrame.TextRange.Font.Color.RGB = IncorrectColorInteger
                                                    ElseIf CorrectIncorrectAnswerArray(CorrectAnswerCount).IsCorrect = "None" Then
                                                        Cellobj.Fill.Visible = MsoTriState.msoTrue
                                                        Cellobj.TextFrame.TextRange.Font.Color.RGB = RGB(Color.Transparent.R, Color.Transparent.G, Color.Transparent.B)
                                                    End If
                                                    Exit For
                                                End If
                                            Next
                                            Cellobj.Fill.Transparency = CSng(1 - (CommonVariableDeclaration.ColorOpacityValueInteger / 100))
                                            Cellobj = Nothing
                                            Exit For
                                        End If
                                    Next
                                End If
                                ' A For loop that ends without Exit For leaves its counter at
                                ' ResponseList.Count, so this catches cells whose participant gave
                                ' no response. An empty list also ends with the counter equal to
                                ' Count, so every such cell is whitened.
                                If ParticipantsCount = ResponseList.Count Then
                                    Shape.Table.Cell(RowIndex, ColumnIndex).Shape.Fill.Visible = MsoTriState.msoTrue
                                    Shape.Table.Cell(RowIndex, ColumnIndex).Shape.TextFrame.TextRange.Font.Color.RGB = RGB(Color.Transparent.R, Color.Transparent.G, Color.Transparent.B)
                                End If
                            Else
                                ' Without a response list every cell is whitened.
                                Shape.Table.Cell(RowIndex, ColumnIndex).Shape.Fill.Visible = MsoTriState.msoTrue
                                Shape.Table.Cell(RowIndex, ColumnIndex).Shape.TextFrame.TextRange.Font.Color.RGB = RGB(Color.Transparent.R, Color.Transparent.G, Color.Transparent.B)
                            End If
                        Next
                    Next

                ElseIf CommonVariableDeclaration.DefaultGridTextStyle = "Keypad #" Then
                    ' With the "Keypad #" style, cells are filled in response order from (1,1),
                    ' one cell per response whose answer id matches. Each placed serial is
                    ' appended to ResponseGridVotesList.
                    If ResponseList IsNot Nothing Then


                        For ParticipantsCount = 0 To ResponseList.Count - 1
                            Dim ResponseObj As ResponseSlide = ResponseList(ParticipantsCount)
                            For CorrectAnswerCount As Integer = 0 To CorrectIncorrectAnswerArray.Length - 1
                                If CorrectIncorrectAnswerArray(CorrectAnswerCount).AnswerID.ToString() = ResponseObj.responseAnswer Then

                                    ' Same wrap as live polling: column past the end moves to the
                                    ' next row's column 1.
                                    If SerialColumnNumber > Shape.Table.Columns.Count Then
                                        If SerialRowNumber <= Shape.Table.Rows.Count Then
                                            SerialRowNumber = SerialRowNumber + 1
                                            SerialColumnNumber = 1


                                        End If
                                        If SerialRowNumber > Shape.Table.Rows.Count Then
                                            ' Exit Try leaves only the first Try, so the
                                            ' visibility step below still runs.
                                            Exit Try
                                        End If

                                    End If

                                    Dim Cellobj As PowerPoint.Shape = Shape.Table.Cell(SerialRowNumber, SerialColumnNumber).Shape
                                    ' The keypad id replaces the cell's text. A response whose
                                    ' answer matches no entry takes no cell.
                                    Cellobj.TextFrame.TextRange.Text = ResponseObj.keypadID
                                    CommonVariableDeclaration.ResponseGridVotesList.Add(ResponseObj.keyPadSerialNumber)
                                    Cellobj.Fill.Visible = MsoTriState.msoTrue
                                    If CorrectIncorrectAnswerArray(CorrectAnswerCount).IsCorrect = "Yes" Then
                                        Cellobj.Fill.Visible = MsoTriState.msoTrue
                                        Cellobj.TextFrame.TextRange.Font.Color.RGB = CorrectColorInteger
                                    ElseIf CorrectIncorrectAnswerArray(CorrectAnswerCount).IsCorrect = "No" Then
                                        Cellobj.Fill.Visible = MsoTriState.msoTrue
                                        Cellobj.TextFrame.TextRange.Font.Color.RGB = IncorrectColorInteger
                                    ElseIf CorrectIncorrectAnswerArray(CorrectAnswerCount).IsCorrect = "None" Then
                                        Cellobj.Fill.Visible = MsoTriState.msoTrue
                                        Cellobj.TextFrame.TextRange.Font.Color.RGB = RGB(Color.Transparent.R, Color.Transparent.G, Color.Transparent.B)
                                    End If
                                    'trasparency is  set for table
                                    Cellobj.Fill.Transparency = CSng(1 - (CommonVariableDeclaration.ColorOpacityValueInteger / 100))
                                    Cellobj = Nothing
                                    ' Advances only for a placed response, so cells stay
                                    ' contiguous.
                                    SerialColumnNumber = SerialColumnNumber + 1
                                End If
                            Next
                        Next

                    End If

                End If
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowCorrectIncorrectResponses - " + "Exception1: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Try
            ' Makes a hidden grid visible so that the colours can be seen. If Shape is Nothing,
            ' the error is caught and logged here.
            If Shape.Visible = MsoTriState.msoFalse Then
                Shape.Visible = True
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowCorrectIncorrectResponses - " + "Exception2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(Shape)
            ReleaseObject(TempSlideObject)
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowCorrectIncorrectResponses -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Show all the responses that have been recorded till now in the resposne grid.
    ''' </summary>
    ''' <param name="tempSlideObject">Current slide object.</param>
    Public Sub ShowValuesInResponseGrid(ByVal tempSlideObject As PowerPoint.Slide)
        ' Redraws every recorded response for a slide, one per cell in response order, showing the
        ' keypad id. With the GridFillStyle "Answered", all answered cells use the slide's
        ' gridfillcolor; otherwise each text is coloured by whether its answer is correct.
        Dim tempShapeObj As PowerPoint.Shape = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowValuesInResponseGrid -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Dim CorrectIncorrectAnswerArray() As CorrectIncorrectAnswersStructure = Nothing
            'Add code to check the selected answer
            Dim ResponseList As List(Of ResponseSlide) = GetResponseListBySlideID(tempSlideObject.Tags.Item("SlideID"), GetActivePresentationID)
            ' Responses and answers are fetched before the table lookup, so an error in either
            ' fetch is logged before the grid is touched.
            Dim AnswerList As List(Of Answer) = GetAnswerList(tempSlideObject.Tags.Item("SlideID"), GetActivePresentationID)
            If tempSlideObject.Shapes("ResponseTable") IsNot Nothing Then
                tempShapeObj = tempSlideObject.Shapes("ResponseTable")

                ' Answer ids are shifted up by one, as in ShowCorrectIncorrectResponses, to match
                ' the stored response values.
                If AnswerList IsNot Nothing Then
                    ReDim CorrectIncorrectAnswerArray(AnswerList.Count - 1)
                    For i As Integer = 0 To AnswerList.Count - 1
                        Dim AnswerObject As Answer = AnswerList(i)
                        CorrectIncorrectAnswerArray(i).AnswerID = CInt(AnswerObject.answerID) + 1
                        CorrectIncorrectAnswerArray(i).IsCorrect = AnswerObject.isCorrect
                    Next
                End If
                Dim ColumnIndex As Integer = 1
                Dim RowIndex As Integer = 1
                ' The fill style comparison ignores case, so "answered" also selects the
                ' single-colour mode.
                Dim gridFillStyle As String = Common_Functions.LoadValue(tempSlideObject, "GridFillStyle")
                Dim gridFillColor As String = String.Empty
                Dim isAnswerGridFillStyle As Boolean = gridFillStyle.Equals("Answered", StringComparison.OrdinalIgnoreCase)
                Dim presentationSettingsFnsObj As New PublicFunctions
                ' Only the correct/incorrect mode needs the shared correct and incorrect colours;
                ' the "Answered" mode reads one colour stored on the slide.
                If Not isAnswerGridFillStyle Then
                    'you need to set color for Textstyle for Correct and incorrect colorS
                    LoadCorrectIncorrectGridColor(tempSlideObject)
                Else
                    gridFillColor = Common_Functions.LoadValue(tempSlideObject, "gridfillcolor")
                End If


                Dim CorrectColorInteger As Integer = RGB(GetRed(CommonVariableDeclaration.GridCorrectColorRGB), GetGreen(CommonVariableDeclaration.GridCorrectColorRGB), GetBlue(CommonVariableDeclaration.GridCorrectColorRGB))
                Dim IncorrectColorInteger As Integer = RGB(GetRed(CommonVariableDeclaration.GridIncorrectColorRGB), GetGreen(CommonVariableDeclaration.GridIncorrectColorRGB), GetBlue(CommonVariableDeclaration.GridIncorrectColorRGB))
                Dim GridFillColorInteger As Integer = RGB(GetRed(gridFillColor), GetGreen(gridFillColor), GetBlue(gridFillColor))
                If ResponseList IsNot Nothing Then
                    For j As Integer = 0 To ResponseList.Count - 1
                        Dim ResponseObj As ResponseSlide = ResponseList(j)

                        ' Wraps to the next row when the column passes the end. When the rows run
                        ' out, Exit Sub still runs the Finally, which releases the table and logs.
                        If ColumnIndex > tempShapeObj.Table.Columns.Count Then
                            If RowIndex <= tempShapeObj.Table.Rows.Count Then
                                RowIndex = RowIndex + 1
                                ColumnIndex = 1

                            End If
                            If RowIndex > tempShapeObj.Table.Rows.Count Then
                                Exit Sub
                            End If
                        End If

                        Dim Cellobj As PowerPoint.Shape = tempShapeObj.Table.Cell(RowIndex, ColumnIndex).Shape
                        Cellobj.TextFrame.TextRange.Text = ResponseObj.keypadID
                        ' In "Answered" mode every response advances the column, so each response
                        ' gets its own cell.
                        If isAnswerGridFillStyle Then
                            Cellobj.TextFrame.TextRange.Font.Color.RGB = GridFillColorInteger
                            ColumnIndex = ColumnIndex + 1
                        Else
                            ' In correct/incorrect mode the column advances only when an answer id
                            ' matches. A response with no match writes its keypad id into a cell
                            ' that the next response then overwrites.
                            For CorrectAnswerCount As Integer = 0 To CorrectIncorrectAnswerArray.Length - 1
                                If CorrectIncorrectAnswerArray(CorrectAnswerCount).AnswerID.ToString() = ResponseObj.responseAnswer Then
                                    Dim cell As PowerPoint.Shape = tempShapeObj.Table.Cell(RowIndex, ColumnIndex).Shape
                                    If CorrectIncorrectAnswerArray(CorrectAnswerCount).IsCorrect = "Yes" Then
                                        cell.TextFrame.TextRange.Font.Color.RGB = CorrectColorInteger
                                    ElseIf CorrectIncorrectAnswerArray(CorrectAnswerCount).IsCorrect = "No" Then
                                        cell.TextFrame.TextRange.Font.Color.RGB = IncorrectColorInteger
                                    Else
                                        ' Any IsCorrect value other than "Yes" or "No" gives white
                                        ' text here.
                                        cell.TextFrame.TextRange.Font.Color.RGB = RGB(Color.Transparent.R, Color.Transparent.G, Color.Transparent.B)
                                    End If
                                    cell = Nothing
                                    ColumnIndex = ColumnIndex + 1
                                End If
                            Next
                        End If
                        Cellobj = Nothing

                    Next
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowValuesInResponseGrid - " + "Exception:  " + ex.Message + "     Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(tempShapeObj)
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ShowValuesInResponseGrid -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Change the grid color based on the choosen answer.
    ''' </summary>
    ''' <param name="ResponseGridShapeObject">PPT shape object.</param>
    ''' <param name="AnswersIntegerArray">Array of answer.</param>
    ''' <param name="AnswerOptionInteger">Option value.</param>
    ''' <param name="RedInteger">Red color code.</param>
    ''' <param name="GreenInteger">Green color code.</param>
    ''' <param name="BlueInteger">Blue color code.</param>
    Private Sub ChangeTheGridColor(ByVal ResponseGridShapeObject As PowerPoint.Shape, ByRef AnswersIntegerArray() As Integer, ByVal AnswerOptionInteger As Integer, ByVal RedInteger As Integer, ByVal GreenInteger As Integer, ByVal BlueInteger As Integer)
        ' Paints cells with the given colour, fill and shared opacity when entries in the answer
        ' array equal the chosen option. Because the cell loops do not depend on the array entry,
        ' each matching entry applies this across the whole table.
        Dim CheckInteger As Integer
        Dim Row As Integer = 1
        Dim ColumnInteger As Integer = 1

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ChangeTheGridColor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The option is shifted up by one so that a zero-based option compares with the
            ' one-based ids used elsewhere in this class; option 2 matches entries equal to 3.
            AnswerOptionInteger = AnswerOptionInteger + 1
            ' The scan starts at index 1, so element 0 of the array is never compared.
            For CheckInteger = 1 To AnswersIntegerArray.Length - 1
                For Row = 1 To ResponseGridShapeObject.Table.Rows.Count
                    For ColumnInteger = 1 To ResponseGridShapeObject.Table.Columns.Count

                        If AnswersIntegerArray(CheckInteger) = AnswerOptionInteger Then

                            Dim CellObj As PowerPoint.Shape = ResponseGridShapeObject.Table.Cell(Row, ColumnInteger).Shape
                            CellObj.Fill.Visible = MsoTriState.msoTrue
                            CellObj.TextFrame.TextRange.Font.Color.RGB = RGB(RedInteger, GreenInteger, BlueInteger)
                            CellObj.Fill.Transparency = CSng(1 - (CommonVariableDeclaration.ColorOpacityValueInteger / 100))
                        End If

                    Next
                Next
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ChangeTheGridColor - " + "Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ResponseGrid.ChangeTheGridColor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

#End Region

#Region "Structure(s)"
    ''' <summary>
    ''' To get Paticipant and KeyPadID(serial number).
    ''' </summary>
    Public Structure ParticipantInfoStructure
        ''' <summary>
        ''' The serial that ShowValuesInResponseGrid appends to ResponseGridVotesList in cell order.
        ''' The polling and result methods find a participant's cell through it.
        ''' </summary>
        Public KeyPadSerialNumber As String
        ''' <summary>
        ''' Read from the team-members column named by the current text style. Only its first three
        ''' characters are shown in the cell.
        ''' </summary>
        Public GridText As String
    End Structure

    ''' <summary>
    ''' To get correct answers.
    ''' </summary>
    Public Structure CorrectIncorrectAnswersStructure
        ''' <summary>
        ''' Stored as the answer's answerID plus one and compared as text with a response's
        ''' responseAnswer.
        ''' </summary>
        Public AnswerID As Integer
        ''' <summary>
        ''' Compared with "Yes", "No" and "None" to choose the text colour. Other values are treated
        ''' differently by the two result methods.
        ''' </summary>
        Public IsCorrect As String
    End Structure
#End Region


End Class
