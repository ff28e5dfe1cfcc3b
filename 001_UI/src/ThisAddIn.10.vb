Imports System.IO
Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Runtime.InteropServices
Imports System.Xml.XPath
Imports UI.CommonVariableDeclaration
Imports UI.TalronoEnum
Imports Microsoft.Office.Tools

Partial Public NotInheritable Class ThisAddIn

    ''' <summary>
    ''' delete Slide Entries from DB of deleted slides
    ''' </summary>
    Private Sub DeleteDataOfDeletedSlide()
        Dim pres As Microsoft.Office.Interop.PowerPoint.Presentation = PowerPointApplication.ActivePresentation
        Dim presID As String
        Try
            Log.WriteMessage("Connect.DeleteDataOfDeletedSlide - Start ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
            ' A presentation without the PresentationID property throws here. The outer handler
            ' logs it and no data is removed.
            presID = (pres.CustomDocumentProperties("PresentationID").Value).ToString
            Dim sourceHash As Hashtable = New Hashtable
            Dim currentSlideIndex As Integer = 0
            Dim nrSlides As Integer = pres.Slides.Count
            'check shapes for slides
            For currentSlideIndex = 1 To nrSlides
                ' Only slides with a non-empty SlideName tag are recorded. Rows that belong to
                ' untagged slides therefore count as deleted and are removed below.
                If Not String.IsNullOrEmpty(pres.Slides(currentSlideIndex).Tags("SlideName")) Then
                    Dim slideID As String = pres.Slides(currentSlideIndex).Tags.Item("SlideID").ToString
                    Dim slideIdx As Integer = pres.Slides(currentSlideIndex).SlideIndex
                    ' The key is the slide's position, which is unique within the presentation, so
                    ' Add never meets a duplicate key. Only the values (SlideID tags) are compared
                    ' later.
                    sourceHash.Add(slideIdx, slideID)
                End If
            Next
            For i As Integer = 0 To GlobalDataSet.Tables.Count - 1
                Dim dt As DataTable
                dt = GlobalDataSet.Tables(i)
                ' Matches any table whose name contains the presentation ID anywhere. Tables
                ' without a slideID column are left untouched.
                If dt.TableName.Contains(presID) Then
                    If dt.Columns.Contains("slideID") Then
                        Dim iRowIndex As Integer = 0
                        iRowIndex = dt.Rows.Count - 1
                        ' Rows are walked from the last index down. RemoveAt then only shifts rows
                        ' that were already visited, so no row is skipped.
                        While iRowIndex >= 0
                            If dt.Rows.Count > 0 Then
                                Dim dr As DataRow = dt.Rows(iRowIndex)
                                ' A non-empty slideID decides on its own. tagSlideID is only
                                ' consulted when slideID is empty. Rows with both values empty are
                                ' always kept.
                                If Not dr("slideID").ToString() = String.Empty Then
                                    Dim sqlValue As String = dr("slideID").ToString
                                    If Not sourceHash.ContainsValue(sqlValue) Then
                                        dt.Rows.RemoveAt(iRowIndex)
                                        ' AcceptChanges commits every pending change in the table,
                                        ' not just this removal. Afterwards no row in the table
                                        ' carries an Added or Modified state.
                                        dt.AcceptChanges()
                                    End If
                                ElseIf (dt.Columns.Contains("tagSlideID")) Then
                                    If Not String.IsNullOrEmpty(dr("tagSlideID").ToString()) Then
                                        Dim tagvalue As String = dr("tagSlideID").ToString
                                        If Not sourceHash.ContainsValue(tagvalue) Then
                                            dt.Rows.RemoveAt(iRowIndex)
                                            dt.AcceptChanges()
                                        End If
                                    End If
                                End If
                            End If
                            iRowIndex = iRowIndex + (-1)
                        End While
                    End If
                End If
            Next
            Dim preSetting As String = presID + "_PresentationSettingsDataTable"
            Dim questionSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
            Try
                If GlobalDataSet.Tables(preSetting).Rows(0)("teamIdentificationType").ToString.Equals("Question Slide", StringComparison.CurrentCultureIgnoreCase) Then
                    If Not String.IsNullOrEmpty(GlobalDataSet.Tables(preSetting).Rows(0)("questionSlideID").ToString) Then
                        Dim slideId As Integer = CInt(GlobalDataSet.Tables(preSetting).Rows(0)("questionSlideID").ToString)
                        questionSlide = pres.Slides.FindBySlideID(slideId)
                    End If
                End If
            Catch ex As Exception
                Log.WriteMessage(" Connect.DeleteDataOfDeletedSlide - Slide on basis of which teams are selected is deleted.", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
                GlobalDataSet.Tables(preSetting).Rows(0)("questionSlideID") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamIdentificationType") = Constants.TEAMIDENTIFICATIONTYPE_DEFAULTVALUE
                GlobalDataSet.Tables(preSetting).Rows(0)("teamIdentificationItem") = Constants.TEAMIDENTIFICATIONITEM_DEFAULTVALUE
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName1") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName2") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName3") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName4") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName5") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName6") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName7") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName8") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName9") = ""
                GlobalDataSet.Tables(preSetting).Rows(0)("teamName10") = ""
                GlobalDataSet.Tables(preSetting).AcceptChanges()
            Finally
                Common_Functions.ReleaseObject(questionSlide)
            End Try

        Catch ex As Exception
            Log.WriteMessage(" Connect.DeleteDataOfDeletedSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' Releases the COM reference taken from ActivePresentation, even when a step above
            ' failed.
            Common_Functions.ReleaseObject(pres)
            Log.WriteMessage("Connect.DeleteDataOfDeletedSlide - End ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Purpose   			: Create and initialize new command bar button. 
    ''' Inputs    			: CommandBar object, new CommandBarButton object - will be initialized, button's ToolTip, 
    '''                      Caption property, Tag string and Bitmap.
    ''' Dependencies    	: CommandBarButton.Picture property is not exposed via VBA or MANAGED code - need to use COM interop
    ''' Dependency Methods  : ApplyTransparentImage()
    ''' Algorithm   		: 1. Create a NEW CommandBarButton, set its Style to "Picture AND Text"
    '''                       2. Set Caption, Tag properties.
    '''                       3. Call ApplyTransparentImage()
    '''                       4. Apply visibility
    ''' </summary>
    Private Sub CreateAndInitializeButtonProperties(ByRef CommandBarObject As Microsoft.Office.Core.CommandBar, ByRef CommandBarButtonObject As Microsoft.Office.Core.CommandBarButton, _
                                         ByVal ToolTipString As String, _
                                         ByVal CaptionString As String, _
                                         ByVal TagString As String, _
                                         ByVal IconBitmap As System.Drawing.Bitmap, _
                                         ByVal MaskImage As System.Drawing.Bitmap, _
                                         ByVal ButtonStyle As Microsoft.Office.Core.MsoButtonStyle)

        Dim img As Image = Nothing
        Try
            Log.WriteMessage(" Connect.CreateAndInitializeButtonProperties - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Add button to the passed-in command bar 
            CommandBarButtonObject = CType(CommandBarObject.Controls.Add(Type:=Microsoft.Office.Core.MsoControlType.msoControlButton), _
                                                                            Microsoft.Office.Core.CommandBarButton)

            With CommandBarButtonObject
                .Style = ButtonStyle
                .Caption = CaptionString
                .Tag = TagString
                ' Places a group separator before every button created this way.
                .BeginGroup = True
                .TooltipText = ToolTipString

                .Visible = True

                ' Replaces the current clipboard contents with an empty object and then with the
                ' icon. Whatever the user had copied before is lost.
                Clipboard.SetDataObject(New DataObject())
                img = IconBitmap
                ' False means the image is not kept on the clipboard after the application exits.
                Clipboard.SetDataObject(img, False)

                .Visible = True
                .Enabled = True
            End With
            ' The picture is applied after the other properties. ApplyTransparentImage rethrows on
            ' failure, so a button may already be on the bar when the exception reaches the
            ' caller.
            ApplyTransparentImage(CommandBarButtonObject, IconBitmap, MaskImage)
        Catch ex As Exception
            Log.WriteMessage(" Connect.CreateAndInitializeButtonProperties - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            Throw ex
        Finally
            Common_Functions.ReleaseObject(img)
            Log.WriteMessage(" Connect.CreateAndInitializeButtonProperties - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Purpose   			: Draws/redraws images on the toolbar buttons. Preserves layer-style imaging (when PNG with a mask is used)
    '''                       
    ''' Inputs    			: MyButton - CommandBarButton we are dealing with. 
    '''                      NormalImage - image that you want to show, generally a PNG with alpha channel
    '''                      MaskImage   - the image that will show when something covered up the button - sort of like a PNG mask but it is opaque.
    ''' Dependencies    	:  CommandBarButton.Picture property is not exposed via VBA or MANAGED code - need to use COM interop
    ''' Algorithm   		: 1. Convert the images that are handed into IDispatch that CommandbarButton.Picture property understands.
    '''                       There is a simple "rule" in picture --- the mask should be done first, then image. Reversing the order will not show anything
    '''                       2. Free the temporary resources that id holding
    ''' Notes   	   		: !!!! any Office command bar is in transition starting from the middle of 2008.
    ''' </summary>
    Private Sub ApplyTransparentImage(ByRef MyButton As Microsoft.Office.Core.CommandBarButton, _
                          ByVal NormalImage As System.Drawing.Image, _
                          ByVal MaskImage As System.Drawing.Image)

        Dim myConverter As UI.ImageToPictureDispConverter
        Dim MyImageDisp As stdole.IPictureDisp = Nothing
        Dim MyMaskDisp As stdole.IPictureDisp = Nothing
        Dim MyConverter2 As UI.ImageToPictureDispConverter
        Try
            Log.WriteMessage(" Connect.ApplyTransparentImage - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Get the IPictureDisp object for the normal image
            myConverter = New UI.ImageToPictureDispConverter
            MyImageDisp = myConverter.GetIPictureDispFromImage(NormalImage)
            myConverter.Dispose()

            ' Get the IPictureDisp object for the mask image 
            MyConverter2 = New UI.ImageToPictureDispConverter
            ' The mask is converted separately from the normal image, so each IPictureDisp comes
            ' from its own converter instance.
            MyMaskDisp = MyConverter2.GetIPictureDispFromImage(MaskImage)
            MyConverter2.Dispose()

            ' assign the images to button 
            MyButton.Picture = MyImageDisp
            MyButton.Mask = MyMaskDisp

        Catch ex As Exception
            Log.WriteMessage(" Connect.ApplyTransparentImage - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            Throw ex
        End Try
        ' Reached only on success, because every exception above is rethrown.
        Log.WriteMessage(" Connect.ApplyTransparentImage - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' This method get the slide from which slide is playing
    ''' </summary>
    Sub GetCurrentSlide()
        Try
            Log.WriteMessage(" Connect.GetCurrentSlide - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Throws when no slideshow window is running. The exception is logged and
            ' PowerPointCurrentSlideObject keeps whatever value it had before.
            PowerPointCurrentSlideObject = PowerPointApplication.ActivePresentation.SlideShowWindow.View.Slide
        Catch ex As Exception
            Log.WriteMessage(" Connect.GetCurrentSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.GetCurrentSlide - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Purpose   			: This will find the position of the button that is built-in into IPP menubar
    '''                       programatically. This is more involved than you think.
    '''                       
    ''' Inputs    			: MenubarNameString - name of the menubar where this should be built in (Talrono for sure, maybe File)
    '''                      ButtonCaptionString - text that will be used for the caption
    '''                      
    ''' Dependencies    	:  add-in instance object
    ''' Algorithm   		:  Find the command bar by its name
    '''                      Look for the control with the given caption
    '''                      Return its index, or 0 if it is not found
    ''' </summary>
    Private Function GetIndexOfBuiltOption(ByVal MenubarNameString As String, _
                                           ByVal ButtonCaptionString As String) As Integer

        'Variable Definition 
        Dim CommandBar As Object = Nothing
        ' Command bar controls are numbered from 1, so 0 can only mean "not found". A missing
        ' command bar also yields 0, through the handler.
        Dim j As Integer = 0

        Try
            Log.WriteMessage(" Connect.GetIndexOfBuiltOption - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            'Find the specified command bar in the window's CommandBars collection
            CommandBar = Me.Application.CommandBars(MenubarNameString)

            ' Find our option 
            For i As Integer = 1 To CommandBar.Controls.Count
                ' The first control with a matching caption wins. Later duplicates are never
                ' returned.
                If CommandBar.Controls(i).Caption = ButtonCaptionString Then
                    j = i
                    Exit For
                End If
            Next i

            GetIndexOfBuiltOption = j
        Catch ex As Exception
            Log.WriteMessage(" Connect.GetIndexOfBuiltOption - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            GetIndexOfBuiltOption = 0
        Finally
            Common_Functions.ReleaseObject(CommandBar)
            Log.WriteMessage(" Connect.GetIndexOfBuiltOption - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Function

    ''' <summary>
    ''' Purpose   			: Initializes all the paths used in add-in
    ''' Inputs    			: none                         
    ''' Dependencies    	: constants
    ''' Algorithm   		:  Get the current exe path.
    ''' </summary>
    Private Sub InitializePaths()
        Try
            Log.WriteMessage(" Connect.InitializePaths - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Any exception from LoadXMLConfiguration stops here. The path variables then keep
            ' their previous values and start-up continues.
            LoadXMLConfiguration()

        Catch ex As Exception
            Log.WriteMessage(" Connect.InitializePaths - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.InitializePaths - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This method will load xml configuration of the product
    ''' </summary>
    Private Sub LoadXMLConfiguration()
        Try
            Log.WriteMessage(" Connect.LoadXMLConfiguration - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Dim ConfigXML As XmlDataDocument = New XmlDataDocument()
            Dim strInstallLocation As String = String.Empty
            strInstallLocation = Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.CodeBase).LocalPath)
            ' Drops the last folder, so "C:\Prog\Addin\bin" becomes "C:\Prog\Addin".
            ' The install location is the parent of the assembly's folder. A path with no
            ' separator makes Remove throw, and that exception is rethrown.
            strInstallLocation = strInstallLocation.Remove(strInstallLocation.LastIndexOf(Path.DirectorySeparatorChar))
            If strInstallLocation.Contains("file:\") Then
                ' Strips the URI prefix left by GetDirectoryName, so the example ends as
                ' "C:\Prog\Addin".
                strInstallLocation = strInstallLocation.Replace("file:\", "")
            End If
            InstallLocation = strInstallLocation

            ImagesPathString = InstallLocation & "\Images"
            ' Settings live under the user's roaming AppData and do not depend on where the add-in
            ' is installed.
            SettingsFilesPathString = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\EZ-VOTE\Settings"
            SupportPathString = InstallLocation
        Catch ex As Exception
            Log.WriteMessage(" Connect.LoadXMLConfiguration - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            Throw ex
        End Try
        Log.WriteMessage(" Connect.LoadXMLConfiguration - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This function will check if Presentation is open or not
    ''' </summary>
    ''' <param name="PresID">Presentation ID</param>
    ''' <returns>Return TRUE if Open else false</returns>
    Private Function IsPresentationOpen(ByVal PresID As String) As Boolean
        Dim bIsopen As Boolean = False
        Try
            Log.WriteMessage(" Connect.IsPresentationOpen - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            For Each pres As Microsoft.Office.Interop.PowerPoint.Presentation In PowerPointApplication.Presentations
                ' The per-presentation handler lets a presentation without a PresentationID
                ' property be skipped. The loop then moves on to the next one.
                Try
                    If (pres.CustomDocumentProperties("PresentationID").Value).ToString() = PresID Then
                        bIsopen = True
                        Exit For
                    End If
                Catch ex As Exception
                    Log.WriteMessage(" Connect.IsPresentationOpen - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                End Try
            Next
        Catch ex As Exception
            Log.WriteMessage(" Connect.IsPresentationOpen - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.IsPresentationOpen - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        ' False means either that no open presentation carries this ID or that enumerating the
        ' presentations failed.
        Return bIsopen
    End Function

End Class
