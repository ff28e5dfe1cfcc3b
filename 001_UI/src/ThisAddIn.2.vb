' Handles the add-in's PowerPoint lifecycle events. On shutdown it closes the Excel workbooks and
' instances the add-in tracked, and puts the Excel window back to its saved size and position. A
' new presentation gets an ID and version in its custom document properties, and data tables are
' built under that ID. It may also be offered recovery of an auto-saved copy left in the save
' folder. A new slide is registered under the presentation's ID and given the shared slide
' settings, while flags in the partial class such as isNewPresentation, _isInClearResponse and
' _isSlideShowEnds carry state between these handlers.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon
Imports UI.Common_Functions
Imports UI.PublicFunctions
Imports UI.TalronoEnum
Imports System.Threading

Imports System.Net.NetworkInformation
Imports System.Threading.Thread
Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Net.Mail
Imports Microsoft.Office.Tools
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public NotInheritable Class ThisAddIn

    ''' <summary>
    ''' Each workbook close and Excel quit has its own Try, so one failing COM object is logged and
    ''' the rest are still released. The outer Try only catches the steps that follow, such as
    ''' getting or starting an Excel instance.
    ''' </summary>
    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown

        Log.WriteMessage(" Connect.ThisAddIn_Shutdown - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Dim excelApp As Excel.Application = Nothing
        Try
            For Each objWBook As Excel.Workbook In ChartHelper.openExcelWorkBookList
                Try
                    objWBook.Close()
                    ReleaseObject(objWBook)
                Catch ex As Exception
                    Log.WriteMessage(" Connect.ThisAddIn_Shutdown1 - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                End Try

            Next

            For Each objApp As Excel.Application In openExcelProcessList

                Try
                    objApp.Quit()
                    ReleaseObject(objApp)
                Catch ex As Exception
                    Log.WriteMessage(" Connect.ThisAddIn_Shutdown2 - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                End Try
            Next

            ' Get a reference to the current Excel application.
            Dim quickAnswerImported As Boolean = False
            Try
                ' GetObject with no path attaches to an Excel instance that is already running and
                ' throws when there is none. The Catch then starts a fresh instance and sets
                ' quickAnswerImported, so that instance is quit again at the end.
                excelApp = CType(GetObject(, "Excel.Application"), Excel.Application)
            Catch ex As Exception
                Log.WriteMessage(" Connect.ThisAddIn_Shutdown3 - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                excelApp = CType(CreateObject("Excel.Application"), Excel.Application)
                quickAnswerImported = True
            End Try

            ' A Nothing active workbook means this instance has no open document, so it is quit
            ' below rather than left running.
            Dim wb As Excel.Workbook = excelApp.ActiveWorkbook
            'restore the excel window to original state
            If (isSaveOrignalExcelAppDimensionsExecuted) Then
                ' The window is set to normal before the saved dimensions are restored so that the
                ' stored size and position can take effect.
                excelApp.WindowState = Excel.XlWindowState.xlNormal
                ChartHelper.RestoreOrignalExcelAppDimensions(excelApp)
                excelApp.Visible = True
            End If
            If wb Is Nothing Then
                excelApp.Quit()
                ReleaseObject(excelApp)
            End If
            If quickAnswerImported Then
                excelApp.Quit()
                ReleaseObject(excelApp)
            End If
        Catch ex As Exception
            ' Unlike the inner handlers, this one logs the failure as Information.
            Log.WriteMessage("Exception in Connect.ThisAddIn_Shutdown4: " + " " + ex.Message.ToString(), LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Connect.ThisAddIn_Shutdown - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

#Region "Class level variable declaration"

    ''' <summary>
    ''' Set from GetChartsManagerObject each time a new presentation is created.
    ''' </summary>
    Private _chartsManagerObject As ChartsManager
    Public Event UpdateButton As UpdateButtonEventHandler
    Public Event UpdateResetARSDataButton As UpdateResetARSDataButtonEventHandler
    Public Event GrayOutChartTypes As GrayOutChartTypesEventHandler

    Private WithEvents _objAutoRecvryTimer As System.Timers.Timer
    Private Shared _publicFunctionsObject As PublicFunctions
    Private _publicFunctionsUpdateAutoSavingObject As PublicFunctions
    Private _sessionCreatorObject As SessionCreator
    Private _splashScreenObject As QASplashScreen
    Private threadAutoUpdate As System.Threading.Thread
    ' The control-bar setting ("All Slides", "Slides with Objects", "No Slides") of the slide shown.
    Private _defaultControlBarSetting As String
    ' True from SlideShowBegin until the first slide of the show has been handled.
    Private _isFirstSlide As Boolean
    ' True while the show is on a slide that is not one of the add-in's (no SlideName tag).
    Private isNonGFSlide As Boolean
    ' The wait form of a report in progress.
    Private _progressObject As Progress
#End Region

    ''' <summary>
    ''' Gives the splash screen the picture of the licensed edition (GetResourceObject looks for the
    ''' election edition's own picture first). Without a picture the splash keeps its plain layout.
    ''' </summary>
    Private Sub SetSplashScreen(ByVal splashScreen As QASplashScreen)
        Try
            ' TryCast returns Nothing when the resource is missing or is not an Image, so that
            ' case leaves the background unchanged instead of throwing.
            Dim splashImage As Image = TryCast(Common_Functions.GetResourceObject("SplashScreen"), Image)
            If splashImage IsNot Nothing Then
                splashScreen.MainLayoutPanel.BackgroundImage = splashImage
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.SetSplashScreen - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

#Region "Properties Declarations"
    ''' <summary>
    ''' The PowerPoint application the handlers below use to count and open presentations.
    ''' </summary>
    Public Property PowerPointApplication() As PowerPoint.Application
        Get
            Return _PowerPointApplication
        End Get
        Set(ByVal value As PowerPoint.Application)
            _PowerPointApplication = value
        End Set
    End Property
#End Region

#Region "Methods Region"

#End Region
    Private Sub PowerPointApplication_AfterNewPresentation(ByVal Pres As PowerPoint.Presentation) Handles Application.AfterNewPresentation
        Try
            Log.WriteMessage(" Connect.PowerPointApplication_AfterNewPresentation - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Reads the presentation's built-in properties between the start and end log entries,
            ' and any COM error is logged.
            Dim docProp As Object = Pres.BuiltInDocumentProperties

        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_AfterNewPresentation - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.PowerPointApplication_AfterNewPresentation - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

    End Sub
    ''' <summary>
    ''' Works in two independent Try blocks: the first sets up the presentation's ID, data tables
    ''' and manager objects, and the second handles auto-save recovery, so a failure in one does not
    ''' skip the other.
    ''' </summary>
    Private Sub pptApplication_NewPresentation(ByVal Pres As Microsoft.Office.Interop.PowerPoint.Presentation) Handles Application.NewPresentation

        Try


            Log.WriteMessage(" Connect.pptApplication_NewPresentation - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)


            ' PresentationNewSlide reads this "Yes" to mark the first slide added to the new
            ' presentation as saved.
            isNewPresentation = "Yes"
            ' While _isInClearResponse is set, no new ID, version or data tables are created, and
            ' recovery is not offered.
            If _isInClearResponse = False Then
                ' The ID is a new GUID with its hyphens removed: its 36-character text minus 4
                ' hyphens gives 32 characters.
                Pres.CustomDocumentProperties.Add("PresentationID", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, Replace(Guid.NewGuid.ToString(), "-", ""))
                Pres.CustomDocumentProperties.Add("PresentationVersion", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, "2.0")
                If CreateDataTableObject Is Nothing Then
                    CreateDataTableObject = New CreateDataTable
                End If
                ' Must follow the Add above, because the tables are keyed on the PresentationID
                ' just stored.
                CreateDataTableObject.CreateDataTables(Pres.CustomDocumentProperties("PresentationID").value)
            End If

            _chartsManagerObject = GetChartsManagerObject()
            ResponseGridObject = GetResponseGridObject()
            ResponseCounterObject = GetResponseCounterObject()

        Catch ex As Exception
            Log.WriteMessage(" Connect.pptApplication_NewPresentation1 - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        End Try

        Try

            ' Any of these four listed officeVersion values gets a .pptx recovery name, and every
            ' other value gets .ppt.
            If officeVersion.Equals("12.0") OrElse officeVersion.Equals("14.0") OrElse officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then
                _RecentRecoveredFile = "Presentation_1.pptx"
            Else
                _RecentRecoveredFile = "Presentation_1.ppt"
            End If

            ' Concat adds no separator, so _FilesSavePath must end with a backslash, for example
            ' "C:\Save\" plus "Presentation_1.pptx".
            PRESENTATIONSAVEPATH = System.String.Concat(_FilesSavePath, _RecentRecoveredFile)

            If (_publicFunctionsObject Is Nothing) Then _publicFunctionsObject = New PublicFunctions

            Dim Result As String
            Dim Objppt As Object
            Dim prsnFullname As String


            ' Recovery is offered only when at most one presentation is open (the new one) and a
            ' leftover auto-save file exists. Because of And, both conditions are evaluated.
            If (_isInClearResponse = False AndAlso (Me.PowerPointApplication.Presentations.Count <= 1 And IO.File.Exists(System.String.Concat(_FilesSavePath, _RecentRecoveredFile)))) Then

                Dim response = MessageBox.Show(My.Resources.Resources.RecoveryOfPresentationDataAndChanges, APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If (response = DialogResult.Yes) Then

                    ' The arguments open the file as not read-only, not untitled and without a
                    ' window, only so its FullName tag can be read.
                    Dim presObj As PowerPoint.Presentation = Me.PowerPointApplication.Presentations.Open(PRESENTATIONSAVEPATH, MsoTriState.msoFalse, MsoTriState.msoFalse, MsoTriState.msoFalse)

                    Result = presObj.Tags("FullName").ToString()

                    Me.IsSaveRequired = True

                    presObj.Close()

                    Objppt = presObj

                    ReleaseObject(Objppt)

                    presObj = CType(Objppt, PowerPoint.Presentation)

                    ' A backslash means the tag holds the path the presentation was saved to. The
                    ' recovered copy overwrites that file, the auto-save copy is deleted, and the
                    ' file is opened through its shell association.
                    If Result.Contains("\") Then

                        IO.File.Copy(PRESENTATIONSAVEPATH, Result, True)
                        IO.File.Delete(PRESENTATIONSAVEPATH)
                        Diagnostics.Process.Start(Result)
                    Else
                        ' A presentation with no saved path is recovered into a fixed subfolder of
                        ' the roaming application-data folder, which is created if needed.
                        prsnFullname = System.String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "\EZVote")

                        If (IO.Directory.Exists(prsnFullname) = False) Then
                            IO.Directory.CreateDirectory(prsnFullname)
                        End If
                        AppDataFileName = prsnFullname + "\" + _RecentRecoveredFile
                        IO.File.Copy(PRESENTATIONSAVEPATH, AppDataFileName, True)
                        IO.File.Delete(PRESENTATIONSAVEPATH)
                        Diagnostics.Process.Start(AppDataFileName)
                        Me.IsSaveRequired = True
                    End If

                Else
                    ' When the user declines, the auto-save copy is deleted so the same recovery
                    ' is not offered again.
                    IO.File.Delete(PRESENTATIONSAVEPATH)
                End If

            End If


            ' Subscribers refresh their buttons whether or not recovery happened.
            RaiseEvent UpdateButton()


        Catch ex As Exception
            Log.WriteMessage(" Connect.pptApplication_NewPresentation2 - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" ^^^^^^^^^^^^ Exit In pptApplication_NewPresentation  ^^^^^^^^^^^^", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.pptApplication_NewPresentation - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)


    End Sub
    Private Sub PowerPointApplication_PresentationNewSlide(ByVal Sld As PowerPoint.Slide) Handles Application.PresentationNewSlide

        Try
            Log.WriteMessage(" Connect.PowerPointApplication_PresentationNewSlide - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Records the new slide's ID against the ID of the active presentation.
            Common_Functions.AddPPSlideID(Sld.SlideID, PowerPointWrapper.GetActivePresentationID())
            ' For the first slide of a newly created presentation, the presentation is marked
            ' saved, and the flag is cleared so later slides are not affected.
            If isNewPresentation.Equals("Yes") Then
                Sld.Application.ActivePresentation.Saved = MsoTriState.msoTrue
                isNewPresentation = String.Empty
            End If
            CopySlideSettings(Sld)

            UpdateAnsweTableAccordingly()

            ' After a show ended from the keyboard, a current slide without a SlideName tag is
            ' deleted and the flag is cleared, so this happens once.
            If (_isSlideShowEnds = True AndAlso _slideShowEndsVia.Equals("Keyboard") AndAlso String.IsNullOrEmpty(PowerPointCurrentSlideObject.Tags("SlideName"))) Then
                _isSlideShowEnds = False
                PowerPointCurrentSlideObject.Delete()
            End If

        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_PresentationNewSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' Being in Finally, newSlideMethodCalled is set for response-manager inserts even when
            ' the steps above throw.
            If slideInsertedThroughResponseManager Then
                newSlideMethodCalled = True
            End If

            Log.WriteMessage(" Connect.PowerPointApplication_PresentationNewSlide - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when presentationObj has a PresentationID that differs from the active
    ''' presentation's. A matching ID, a Nothing property or any exception during the lookup gives
    ''' False.
    ''' </summary>
    Private Function IsOpenViaReUseFeature(ByRef presentationObj As PowerPoint.Presentation) As Boolean
        Try
            Log.WriteMessage(" Connect.IsOpenViaReUseFeature - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            If presentationObj.CustomDocumentProperties("PresentationID") IsNot Nothing Then

                If Not (Me.PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value.Equals(presentationObj.CustomDocumentProperties("PresentationID").value)) Then
                    Return True
                End If

            End If

        Catch ex As Exception

            Log.WriteMessage(" Connect.IsOpenViaReUseFeature - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

            Return False
        End Try
        Return False
    End Function

End Class
