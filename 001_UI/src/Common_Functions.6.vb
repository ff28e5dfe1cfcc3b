' Reads and writes the application's settings in the local-machine registry, resolves per-slide
' and per-presentation setting values, and supplies small PowerPoint and screen helpers. GetURL,
' GetFileName and PostponedUpdate all go through GetRegistryKey or SetRegistryKey, which choose
' the same registry path, so what one writes the other reads. LoadValue and
' LoadCorrectIncorrectGridColor look in two DataTables held in GlobalDataSet, keyed by the
' presentation's PresentationID property, and a slide-level row takes priority over the
' presentation-level row. CalculateXYMargins and LoadCorrectIncorrectGridColor write their results
' to shared variables (X_Margin, Y_Margin, GridCorrectColorRGB, GridIncorrectColorRGB) instead of
' returning them. Almost every method catches its own exceptions, logs them and returns a fallback
' value rather than throwing.
Imports Microsoft.Office.Core
Imports System.IO
Imports ppt = Microsoft.Office.Interop.PowerPoint
Imports Graph = Microsoft.Office.Interop.Graph
Imports Microsoft.Win32
Imports System.Threading
Imports System.Reflection
Imports System.Security
Imports System.Security.Principal
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient


Partial Module Common_Functions

#Region " Information Gathering "

    ''' <summary>
    ''' Function used to get the URL for vote update purposes
    ''' </summary>
    ''' <returns>URL string</returns>
    ''' <remarks></remarks>
    Public Function GetURL() As String
        ' An empty string is returned only when an exception occurs before the registry read
        ' assigns a value.
        Dim URL As String = String.Empty

        Try
            Log.WriteMessage(" Common Functions.GetURL - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' CStr turns whatever kind of value is stored into text, so a numeric registry value
            ' also comes back as a string.
            URL = CStr(GetRegistryKey("DownloadURL"))
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetURL - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.GetURL - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Return URL
    End Function

    ''' <summary>
    ''' Function used to get configuration file name for vote update purposes
    ''' </summary>
    ''' <returns>Configuration File Name</returns>
    ''' <remarks></remarks>
    Public Function GetFileName() As String
        Dim FileName As String = String.Empty

        Try
            Log.WriteMessage(" Common Functions.GetFileName - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' This reads the same registry location as GetURL, using the value name ConfigFileName
            ' instead.
            FileName = CStr(GetRegistryKey("ConfigFileName"))
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetFileName - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.GetFileName - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Return FileName
    End Function

#End Region

#Region " Registry Functions "

    ''' <summary>
    ''' Checks if user has permissions to create a key in the registry
    ''' </summary>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Public Function HasRegistryPermissions(ByVal valueName As String) As Object
        Try
            Log.WriteMessage(" Common Functions.HasRegistryPermissions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The Wow6432Node subtree exists only on 64-bit Windows, and it holds the keys of
            ' 32-bit applications. When it is present, the application key is looked for there.
            ' Otherwise the plain Software path is used. Every registry method here makes the same
            ' choice, so they stay in agreement.
            Dim appKey As String = "Software\\Wow6432Node\\EzVote\\"
            If My.Computer.Registry.LocalMachine.OpenSubKey("Software\\Wow6432Node\\", False) Is Nothing Then
                appKey = "Software\\EzVote\\"
            End If

            ' Opening the key for writing and closing it at once is the permission test. A missing
            ' key makes OpenSubKey return Nothing, and a denied write throws. In both cases the
            ' failure goes to the Catch, where it is only logged.
            My.Computer.Registry.LocalMachine.OpenSubKey(appKey, True).Close()
        Catch ex As Exception
            Log.WriteMessage("Common Functions.HasRegistryPermissions - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        ' The function's result is set after the Try block, so it is True whatever happened inside
        ' the block.
        HasRegistryPermissions = True

        Log.WriteMessage(" Common Functions.HasRegistryPermissions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function

    ''' <summary>
    ''' Sets the value of registry key
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetRegistryKey(ByVal valueName As String, ByVal keyValue As Object)
        Try
            Log.WriteMessage(" Common Functions.SetRegistryKey - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim ezVoteRegistryKey As RegistryKey = Nothing
            Dim appKey As String = "Software\\Wow6432Node\\EzVote\\"

            ' The same path choice as in GetRegistryKey, so values written here are found by later
            ' reads.
            If My.Computer.Registry.LocalMachine.OpenSubKey("Software\\Wow6432Node\\", False) Is Nothing Then
                appKey = "Software\\EzVote\\"
            End If

            ' The key is opened writable, because SetValue needs write access on the key it is
            ' called on.
            ezVoteRegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(appKey, True)
            ' When the key cannot be opened, a key is created so that SetValue has a target. A
            ' failure here, such as a lack of admin rights on HKLM, is logged and nothing is
            ' written.
            If ezVoteRegistryKey Is Nothing Then
                ezVoteRegistryKey = My.Computer.Registry.LocalMachine.CreateSubKey("Software\\EzVote\\")
            End If

            ' SetValue picks the registry value kind from the object's runtime type: a String is
            ' stored as REG_SZ and an Integer as REG_DWORD.
            ezVoteRegistryKey.SetValue(valueName, keyValue)
            ezVoteRegistryKey.Close()
        Catch ex As Exception
            Log.WriteMessage("Common Functions.SetRegistryKey - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.SetRegistryKey - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Returns value of the registry key.
    ''' Returns nothing if no value is found.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetRegistryKey(ByVal valueName As String) As Object
        Dim keyValue As Object = Nothing

        Try
            Log.WriteMessage(" Common Functions.GetRegistryKey - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim ezVoteRegistryKey As RegistryKey = Nothing
            Dim appKey As String = "Software\\Wow6432Node\\EzVote\\"

            If My.Computer.Registry.LocalMachine.OpenSubKey("Software\\Wow6432Node\\", False) Is Nothing Then
                appKey = "Software\\EzVote\\"
            End If

            ' The key is opened read-only, so reading works without write permission.
            ezVoteRegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(appKey, False)

            If Not ezVoteRegistryKey Is Nothing Then
                ' GetValue returns Nothing when the named value does not exist.
                keyValue = ezVoteRegistryKey.GetValue(valueName)
                ezVoteRegistryKey.Close()
            End If
        Catch ex As Exception
            Log.WriteMessage("Common Functions.GetRegistryKey - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.GetRegistryKey - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        ' Nothing is returned when the key is missing, when the value is missing, or when the read
        ' throws. Callers must handle Nothing.
        Return keyValue
    End Function

#End Region

#Region " Update Related "

    ''' <summary>
    ''' Delays the update for a month by updating the registry
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PostponedUpdate()
        Try
            Log.WriteMessage(" Common Functions.PostponedUpdate - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim myDate As Date = Date.Now

            ' 29 days are added to the current date and time to get the next update date.
            myDate = myDate.AddDays(29)
            ' The format pattern yyy prints at least three year digits, so a four-digit year is
            ' printed in full. Any code that reads UpdateDate back must parse this same
            ' month-day-year layout.
            SetRegistryKey("UpdateDate", myDate.ToString("MM-dd-yyy"))
        Catch ex As Exception
            Log.WriteMessage("Common Functions.PostponedUpdate - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.PostponedUpdate - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region

#Region " Actual Category Settings Screen "

    ''' <summary>
    ''' Loads seting value either from slide level stored in SettingTemplate table 
    ''' from Database or from Presentation level stored in XML to Presentation 
    ''' Specific dataset
    ''' </summary>
    ''' <param name="tempSlideObject">Current slide object</param>
    ''' <param name="nodeName">Setting name to load value for, expected to match column name in data table</param>
    ''' <remarks></remarks>
    Public Function LoadValue(ByRef tempSlideObject As ppt.Slide, _
                              ByVal nodeName As String) As String

        Dim value As String = String.Empty

        'Slide level
        Dim slideLevelSettingDataTable As DataTable = Nothing
        'Presentation level
        Dim presentationLevelSettingDataTable As DataTable = Nothing

        Dim slideLevelSettingTableName As String = String.Empty
        Dim presentationLevelSettingTableName As String = String.Empty

        Try
            Log.DoLogging(" Common Functions.LoadValue - Start: ")

            ' This builds a DataTable.Select filter. For example, a slide tagged SlideID 7 gives
            ' slideID='7'.
            Dim slideIDFilter As String = String.Format("slideID='{0}'", tempSlideObject.Tags("SlideID"))
            Dim presentationGUID As String = CStr(tempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value)
            ' Both table names are the presentation GUID plus a fixed suffix. For example, ID abc
            ' gives abc_SlideSettingsDataTable and abc_PresentationSettingsDataTable.
            slideLevelSettingTableName = presentationGUID + "_SlideSettingsDataTable"
            presentationLevelSettingTableName = presentationGUID + "_PresentationSettingsDataTable"

            Dim tempPresentationLevelSettingDatatable As DataTable = GlobalDataSet.Tables(presentationLevelSettingTableName)

            Dim tempSlideLevelSettingDatatable As DataTable = GlobalDataSet.Tables(slideLevelSettingTableName)

            ' The tables found in GlobalDataSet are handed to FetchDataTableFromGlobalDataSet,
            ' which fills the local variables that the slide-level lookup below uses.
            FetchDataTableFromGlobalDataSet(slideLevelSettingDataTable, tempSlideLevelSettingDatatable)
            FetchDataTableFromGlobalDataSet(presentationLevelSettingDataTable, tempPresentationLevelSettingDatatable)

            'slide level
            If slideLevelSettingDataTable.Select(slideIDFilter + " and SettingName='" + nodeName + "'").Length > 0 Then
                value = slideLevelSettingDataTable.Select(slideIDFilter + " and SettingName='" + nodeName + "'")(0).Item("SettingValue").ToString()
            ElseIf tempPresentationLevelSettingDatatable.Rows(0)(nodeName) IsNot System.DBNull.Value Then
                ' A DBNull in that column skips this branch, so the method returns an empty
                ' string.
                value = CStr(tempPresentationLevelSettingDatatable.Rows(0)(nodeName))
            End If
        Catch ex As Exception
            Log.WriteMessage("Common Functions.LoadValue - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' The end log line sits in Finally, so it is written on both the normal path and the
            ' exception path.
            Log.DoLogging(" Common Functions.LoadValue - End: ")
        End Try

        Return value
    End Function


    ''' <summary>
    ''' Get value of the setting from the personal settings XML file
    ''' </summary>
    ''' <returns>String value</returns>
    ''' <remarks></remarks>
    Public Function LoadValueFromPersonalSettings(ByVal nodeName As String) As String
        Dim presentationSetting As String = String.Empty

        Try
            Log.WriteMessage(" Common Functions.LoadValueFromPersonalSettings - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The personal settings file is a fixed file name inside the folder held in
            ' SettingsFilesPathString.
            Dim fileLocation As String = IO.Path.Combine(SettingsFilesPathString, "Settings2.mer")
            If Not File.Exists(fileLocation) Then
                Log.WriteMessage(" Common Functions.LoadValueFromPersonalSettings - Return: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                ' A missing file gives an empty string. It writes its own Return log line, and the
                ' End log line below is not written.
                Return String.Empty
            End If

            Dim publicFunctions As New PublicFunctions()
            Dim settingsNodeXPath As String = "/Settings/"

            'Loading settings file for the presentation
            Dim xmlDoc As New Xml.XmlDocument()

            ' The whole file is passed through EncryptDecryptString with a fixed key before
            ' parsing. If the result is not well-formed XML, LoadXml throws, the exception is
            ' logged, and an empty string is returned.
            Dim fileContents As String = publicFunctions.EncryptDecryptString(File.ReadAllText(fileLocation), "ENCRYPTION_KEY_PLACEHOLDER")
            xmlDoc.LoadXml(fileContents)

            'Getting the value of the setting
            If xmlDoc.SelectSingleNode(settingsNodeXPath + nodeName) IsNot Nothing Then
                ' InnerText joins all the text inside the node, and it is empty for a node with no
                ' content.
                presentationSetting = xmlDoc.SelectSingleNode(settingsNodeXPath + nodeName).InnerText
            End If
        Catch ex As Exception
            Log.WriteMessage("Common Functions.LoadValueFromPersonalSettings - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.LoadValueFromPersonalSettings - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Return presentationSetting
    End Function

    ''' <summary>
    ''' Load the GridCorrectColor and Incorrect Color Default Color
    ''' </summary>
    ''' <param name="tempSlideObject">Current Slide Object</param>
    ''' <remarks></remarks>
    Public Sub LoadCorrectIncorrectGridColor(ByRef TempSlideObject As ppt.Slide)

        'Slide level
        Dim slideLevelSettingDataTable As DataTable = Nothing
        'Presentation level
        Dim presentationLevelSettingDataTable As DataTable = Nothing

        Try
            Log.WriteMessage(" Common Functions.LoadCorrectIncorrectGridColor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim slideLevelSettingTableName As String
            Dim presentationLevelSettingTableName As String

            Dim slideIDFilter As String = String.Format("slideID='{0}'", TempSlideObject.Tags("SlideID"))
            ' Both table names are built from the PresentationID property in the same way as in
            ' LoadValue.
            slideLevelSettingTableName = TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            presentationLevelSettingTableName = TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            Dim tempSlideLevelSettingDatatable As DataTable = GlobalDataSet.Tables(slideLevelSettingTableName)
            FetchDataTableFromGlobalDataSet(slideLevelSettingDataTable, tempSlideLevelSettingDatatable)
            Dim tempPresentationLevelSettingTableName As DataTable = GlobalDataSet.Tables(presentationLevelSettingTableName)
            FetchDataTableFromGlobalDataSet(presentationLevelSettingDataTable, tempPresentationLevelSettingTableName)

            ' Defaults are set first as comma-separated R,G,B text. For example, a default of R=0,
            ' G=128, B=0 becomes 0,128,0. A lookup that finds nothing below leaves these defaults
            ' in place.
            GridCorrectColorRGB = Constants.GRIDFILLCOLOR_DEFAULTVALUE.R.ToString() + "," + Constants.GRIDFILLCOLOR_DEFAULTVALUE.G.ToString() + "," + Constants.GRIDFILLCOLOR_DEFAULTVALUE.B.ToString()
            GridIncorrectColorRGB = Constants.GRIDINCORRECTCOLOR_DEFAULTVALUE.R.ToString() + "," + Constants.GRIDINCORRECTCOLOR_DEFAULTVALUE.G.ToString() + "," + Constants.GRIDINCORRECTCOLOR_DEFAULTVALUE.B.ToString()

            ' A slide-level GridFillColor row replaces the default first. The presentation-level
            ' value is used only when no slide row exists and that value is not DBNull.
            If slideLevelSettingDataTable.Select(slideIDFilter + " and SettingName='GridFillColor'").Length > 0 Then
                GridCorrectColorRGB = slideLevelSettingDataTable.Select(slideIDFilter + " and SettingName='GridFillColor'")(0).Item("SettingValue").ToString()
            ElseIf GlobalDataSet.Tables(presentationLevelSettingTableName).Rows(0)("GridFillColor") IsNot System.DBNull.Value Then
                GridCorrectColorRGB = CStr(GlobalDataSet.Tables(presentationLevelSettingTableName).Rows(0)("GridFillColor"))
            End If

            ' The incorrect-answer color is resolved independently, with the same slide, then
            ' presentation, then default order.
            If slideLevelSettingDataTable.Select(slideIDFilter + " and SettingName='GridIncorrectColor'").Length > 0 Then
                GridIncorrectColorRGB = slideLevelSettingDataTable.Select(slideIDFilter + " and SettingName='GridIncorrectColor'")(0).Item("SettingValue").ToString()
            ElseIf GlobalDataSet.Tables(presentationLevelSettingTableName).Rows(0)("GridIncorrectColor") IsNot System.DBNull.Value Then
                GridIncorrectColorRGB = CStr(GlobalDataSet.Tables(presentationLevelSettingTableName).Rows(0)("GridIncorrectColor"))
            End If
        Catch ex As Exception
            Log.WriteMessage("Common Functions.LoadCorrectIncorrectGridColor - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.LoadCorrectIncorrectGridColor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


    ''' <summary>
    ''' Sets the minimum Scale
    ''' </summary>
    ''' <param name="graphChartObject">Graph Chart Object</param>
    ''' <remarks></remarks>
    Public Sub SetMinimumScale(ByRef graphChartObject As ppt.Chart)
        Try
            Log.WriteMessage(" Common Functions.SetMinimumScale - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' This turns off the automatic minimum on the primary value axis, so that a fixed
            ' minimum can apply.
            graphChartObject.Axes(ppt.XlAxisType.xlValue, ppt.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = False
            'First time it may not set properly. So, give an extra try
            If Not (graphChartObject.Axes(ppt.XlAxisType.xlValue, ppt.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True) Then
                graphChartObject.Axes(ppt.XlAxisType.xlValue, ppt.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
            End If
            graphChartObject.Axes(ppt.XlAxisType.xlValue, ppt.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = False
        Catch ex As Exception
            Log.WriteMessage(" Common Function.SetMinimumScale - Exception:  " + ex.Message + "     Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.SetMinimumScale - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region

#Region " PowerPoint Related Stuffs "

    ''' <summary>
    ''' Gets Total Number of Slides in the presentation
    ''' </summary>
    ''' <returns>Number of Slides</returns>
    ''' <remarks></remarks>
    Public Function GetSlidesCount() As Integer
        Dim slidesCount As Integer = 0

        Try
            Log.WriteMessage(" Common Functions.GetSlidesCount - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' This requires an active presentation. Without one, an exception is thrown and
            ' handled below.
            slidesCount = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.Slides.Count
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetSlidesCount - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' -1 marks a failure, so callers can tell it apart from a presentation that really has
            ' zero slides.
            slidesCount = -1
        Finally
            Log.WriteMessage(" Common Functions.GetSlidesCount - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Return slidesCount
    End Function

    ''' <summary>
    ''' Translate the RGB Color to Number
    ''' </summary>
    ''' <param name="ColorObject">Color Object</param>
    ''' <returns>Color Number</returns>
    ''' <remarks></remarks>
    Public Function TranslateColor(ByRef ColorObject As System.Drawing.Color) As Integer
        Try
            Log.WriteMessage(" Common Functions.TranslateColor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The VB RGB function packs the color as R + G*256 + B*65536. For example, pure red
            ' gives 255 and pure blue gives 16711680.
            TranslateColor = RGB(ColorObject.R, ColorObject.G, ColorObject.B)
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.TranslateColor - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' On failure, black is returned, which packs to 0.
            TranslateColor = RGB(Color.Black.R, Color.Black.G, Color.Black.B)
        End Try
        Log.WriteMessage(" Common Functions.TranslateColor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Function

#End Region

#Region " UI Related Stuffs "

    ''' <summary>
    ''' Calculates the X and Y margins between the monitor and presentation
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CalculateXYMargins()
        Try
            Log.WriteMessage(" Common Functions.CalculateXYMargins - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim appObject As ppt.Application = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim slideWidth As Double = appObject.ActivePresentation.PageSetup.SlideWidth
            Dim slideHeight As Double = appObject.ActivePresentation.PageSetup.SlideHeight
            Dim screenSettingsWidth As Double = appObject.ActivePresentation.SlideShowWindow.Width
            Dim screenSettingsHeight As Double = appObject.ActivePresentation.SlideShowWindow.Height
            ' monitorRatio is the screen's pixel width over its height. aspectRatio turns the
            ' slide show window's width into screen pixels.
            Dim monitorRatio As Double = My.Computer.Screen.Bounds.Width / My.Computer.Screen.Bounds.Height
            Dim aspectRatio As Double = My.Computer.Screen.Bounds.Width / screenSettingsWidth
            Dim divideRatio As Double = 0
            Dim actualPresentationWidth As Double = 0.0
            Dim actualPresentationHeight As Double = 0.0

            ' When the slide is narrower than the screen shape, it is pillarboxed and margins
            ' appear left and right. For example, a 720x540 slide on a 1920x1080 screen gives
            ' 540*1.777=960, which is greater than 720, so this branch runs.
            If ((slideHeight * monitorRatio) > slideWidth) Then
                divideRatio = screenSettingsHeight / slideHeight
                ' Continuing that example with a 1440x810 window: divideRatio=810/540=1.5,
                ' aspectRatio=1920/1440=1.333, and the width is 720*1.5*1.333=1440. That gives
                ' X_Margin=(1920-1440)/2=240.
                actualPresentationWidth = slideWidth * divideRatio * aspectRatio
                X_Margin = (My.Computer.Screen.Bounds.Width - actualPresentationWidth) / 2
                Y_Margin = 0
            ElseIf ((slideHeight * monitorRatio) < slideWidth) Then
                divideRatio = screenSettingsWidth / slideWidth
                actualPresentationHeight = slideHeight * divideRatio * aspectRatio
                Y_Margin = (My.Computer.Screen.Bounds.Height - actualPresentationHeight) / 2
                X_Margin = 0
            Else
                Y_Margin = 0
                X_Margin = 0
            End If
        Catch ex As Exception
            ' On an exception, such as when no slide show window is open, X_Margin and Y_Margin
            ' keep their previous values.
            Log.WriteMessage(" Common Functions.CalculateXYMargins - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.CalculateXYMargins - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


    ''' <summary>
    ''' Trims the extra characters and spaces
    ''' </summary>
    ''' <param name="StringObject">String object</param>
    ''' <returns>Trimmed string</returns>
    ''' <remarks></remarks>
    Public Function TrimText(ByVal StringObject As String) As String
        Try
            Log.WriteMessage(" Common Functions.TrimText - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Outer whitespace is trimmed first. The loop then removes the characters with codes
            ' 10 to 13 (line feed, vertical tab, form feed and carriage return) anywhere in the
            ' string. For example, " a" + vbCrLf + "b " becomes ab.
            StringObject = StringObject.Trim()
            For counter As Integer = 10 To 13
                StringObject = StringObject.Replace(Chr(counter), "")
            Next
            ' On success, the method returns here, so the End log line below is written only after
            ' an exception.
            Return StringObject
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.TrimText - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.TrimText - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' On an exception, such as a Nothing input failing at Trim, the string is returned as it
        ' was when the failure happened.
        Return StringObject
    End Function

#End Region

End Module
