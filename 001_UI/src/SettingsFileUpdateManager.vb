' Keeps an XML settings file in step with a one-time upgrade of the countdown clock and response
' counter options. ReadSettingsFileContent loads the file, first from the settings folder and else
' from the install folder, and remembers which path it found so that later writes go back to the
' same file. UpdateClockCounterAutoInsrt takes that document and asks three private checks whether
' the upgrade is still needed. If it is, the method rewrites four elements, appends an
' IsSettingFileUpdated marker and saves the whole document. Each method catches and logs its own
' exceptions instead of throwing them to the caller.
Imports System.IO
Imports System.Xml

Public Class SettingsFileUpdateManager

    'Member variable declaration
    Private settingsFilePath As String = String.Empty


    'Constructor
    Public Sub New()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.Constructor -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' If building this path throws, settingsFilePath stays String.Empty, and
            ' ReadSettingsFileContent then finds no file there and falls back to the install
            ' folder copy.
            settingsFilePath = Path.Combine(CommonVariableDeclaration.SettingsFilesPathString, "Settings2.mer")
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.Constructor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.Constructor -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub


    ''' <summary>
    ''' Applies the upgrade only when all three checks return False. That means at least one
    ''' auto-insert flag is No or missing, the style check found neither target value (a missing
    ''' style element also makes it False), and no IsSettingFileUpdated=Yes marker exists. The
    ''' caller's document is changed in place, so it holds the new values even if saving fails.
    ''' Example: CountdownAutoInsert=No, ResponseCounterAutoInsert=Yes, other style values and no
    ''' marker, so both flags become Yes, the styles become Stopwatch and Circle, the marker is
    ''' appended and the file is rewritten.
    ''' </summary>
    Public Sub UpdateClockCounterAutoInsrt(ByRef xMLDoc As System.Xml.XmlDocument)
        Dim objWriter As StreamWriter = Nothing
        Dim encryptSettings As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.UpdateClockCounterAutoInsrt -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If IsClockCounterAutoInsrt(xMLDoc) = False AndAlso IsClockCounterStyleDefault(xMLDoc) = False AndAlso IsSettingFileUpdated(xMLDoc) = False Then
                Dim xmlElement As Xml.XmlNode
                Dim ComponentElement As Xml.XmlNode
                'Update ClockCounter Autoinsert/Dispaly

                For Each xmlElement In xMLDoc.ChildNodes(0).ChildNodes

                    ' Only direct children of the document's first node are visited, matched by
                    ' name ignoring case. An element that is absent is not created, so a file
                    ' lacking one of the four still lacks it afterwards.
                    If xmlElement.Name.Equals("CountdownAutoInsert", StringComparison.CurrentCultureIgnoreCase) = True Then
                        xmlElement.InnerText = "Yes"
                    ElseIf xmlElement.Name.Equals("ResponseCounterAutoInsert", StringComparison.CurrentCultureIgnoreCase) = True Then
                        xmlElement.InnerText = "Yes"
                    ElseIf xmlElement.Name.Equals("countdownStyle", StringComparison.CurrentCultureIgnoreCase) = True Then
                        xmlElement.InnerText = "Stopwatch"
                    ElseIf xmlElement.Name.Equals("responsecounterstyle", StringComparison.CurrentCultureIgnoreCase) = True Then
                        xmlElement.InnerText = "Circle"
                    End If

                Next

                'Insert New Element
                ComponentElement = xMLDoc.CreateElement("IsSettingFileUpdated")
                ' Once saved, this marker makes IsSettingFileUpdated return True, so later calls
                ' leave the four elements alone even if they are edited back.
                ComponentElement.InnerText = "Yes"
                xMLDoc.ChildNodes(0).AppendChild(ComponentElement)

                'Open file and save configurations
                If Not System.IO.File.Exists(settingsFilePath) Then System.IO.File.Create(settingsFilePath, 1).Close()
                ' File.Create with a buffer size of 1 only makes sure the file exists and closes
                ' it at once. StreamWriter then opens it for overwriting, so the file ends up
                ' holding only the new content.
                objWriter = New StreamWriter(settingsFilePath)

                Dim meriCrypt As New PublicFunctions
                ' The whole InnerXml, marker included, goes through the same method and key that
                ' ReadSettingsFileContent applies to the file text before LoadXml, so the two
                ' calls must change together.
                encryptSettings = meriCrypt.EncryptDecryptString(xMLDoc.InnerXml, "ENCRYPTION_KEY_PLACEHOLDER")

                objWriter.Write(encryptSettings)
                objWriter.Flush()
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.UpdateClockCounterAutoInsrt - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' Closing here runs on success and on failure, so the file handle is released either
            ' way; Flush alone does not release it.
            If (objWriter IsNot Nothing) Then objWriter.Close()
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.UpdateClockCounterAutoInsrt -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Builds an element named ElementName with text ElementValue, adds one attribute per array
    ''' entry in array order, then appends it as the last child of RootNode. An empty array adds no
    ''' attributes. Because the array is ByRef, the caller's variable is set to Nothing afterwards.
    ''' If any step throws, the error is logged and the element is not appended.
    ''' </summary>
    Private Sub WriteNodeXML(ByRef XMLDoc As XmlDocument, ByRef RootNode As XmlNode, ByVal ElementName As String, ByVal ElementValue As String, ByRef XMLAttrCollection() As AttributeStructure)
        Dim nodechild As XmlNode = Nothing
        Dim attribute As XmlAttribute = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.WriteNodeXML -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            nodechild = XMLDoc.CreateElement(ElementName)
            nodechild.InnerText = ElementValue
            For index As Integer = 0 To XMLAttrCollection.Length - 1
                attribute = XMLDoc.CreateAttribute(XMLAttrCollection(index).AttributeName)
                attribute.Value = XMLAttrCollection(index).AttributeValue
                nodechild.Attributes.Append(attribute)
            Next
            RootNode.AppendChild(nodechild)
            XMLAttrCollection = Nothing
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.WriteNodeXML - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.WriteNodeXML -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub


    ''' <summary>
    ''' Returns True only when /Settings/IsSettingFileUpdated exists and its text is Yes, ignoring
    ''' case. A missing node, any other text, or a root element not named Settings gives False.
    ''' </summary>
    Private Function IsSettingFileUpdated(ByRef xMLDoc As System.Xml.XmlDocument) As Boolean
        Dim result As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.IsSettingFileUpdated -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If (Not xMLDoc.SelectSingleNode("/Settings/IsSettingFileUpdated") Is Nothing) Then
                If xMLDoc.SelectSingleNode("/Settings/IsSettingFileUpdated").InnerText.Equals("Yes", StringComparison.CurrentCultureIgnoreCase) = True Then
                    result = True
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.IsSettingFileUpdated - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.IsSettingFileUpdated -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return result
    End Function


    ''' <summary>
    ''' Returns True as soon as CountdownStyle is Stopwatch or, failing that, ResponseCounterStyle
    ''' is Circle, ignoring case. If an element it reads is missing, InnerText throws, the exception
    ''' is logged and False is returned.
    ''' </summary>
    Private Function IsClockCounterStyleDefault(ByRef xMLDoc As System.Xml.XmlDocument) As Boolean
        Dim result As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.IsClockCounterStyleDefault -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If xMLDoc.SelectSingleNode("/Settings/CountdownStyle").InnerText.Equals("Stopwatch", StringComparison.CurrentCultureIgnoreCase) = True OrElse _
                xMLDoc.SelectSingleNode("/Settings/ResponseCounterStyle").InnerText.Equals("Circle", StringComparison.CurrentCultureIgnoreCase) = True Then
                Return True
            Else
                Return result
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.IsClockCounterAutoInsrt - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.IsClockCounterStyleDefault -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return result
    End Function


    ''' <summary>
    ''' Returns True only when CountdownAutoInsert and ResponseCounterAutoInsert both exist and
    ''' neither is No, ignoring case, so Yes or even empty text counts as enabled. A missing element
    ''' throws on InnerText and yields False, which lets UpdateClockCounterAutoInsrt go ahead.
    ''' </summary>
    Private Function IsClockCounterAutoInsrt(ByRef xMLDoc As System.Xml.XmlDocument) As Boolean
        Dim result As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.IsClockCounterAutoInsrt -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If xMLDoc.SelectSingleNode("/Settings/CountdownAutoInsert").InnerText.Equals("No", StringComparison.CurrentCultureIgnoreCase) = True OrElse _
                xMLDoc.SelectSingleNode("/Settings/ResponseCounterAutoInsert").InnerText.Equals("No", StringComparison.CurrentCultureIgnoreCase) = True Then
                Return result
            Else
                result = True
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.IsClockCounterAutoInsrt - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.IsClockCounterAutoInsrt -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return result
    End Function


    ''' <summary>
    ''' Loads the settings as XML from settingsFilePath, or else from Settings2.mer in the install
    ''' folder, in which case the install path becomes the one UpdateClockCounterAutoInsrt later
    ''' writes to. When neither file exists, or reading or LoadXml fails, any error is logged and
    ''' the XmlDocument created at the start is returned instead of Nothing.
    ''' </summary>
    Public Function ReadSettingsFileContent() As XmlDocument
        Dim decryptedSettings As String = String.Empty
        Dim xMlDocSettings As XmlDocument = New XmlDocument()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.ReadSettingsFileContent -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            Dim sph As New PublicFunctions
            If File.Exists(settingsFilePath) Then
                decryptedSettings = sph.EncryptDecryptString(File.ReadAllText(settingsFilePath), "ENCRYPTION_KEY_PLACEHOLDER")
                xMlDocSettings.LoadXml(decryptedSettings)

                CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.ReadSettingsFileContent -  Return 1 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Return xMlDocSettings
            Else
                ' Cleared first so that, if the install folder copy is also absent,
                ' settingsFilePath stays empty and does not point at the missing settings-folder
                ' file.
                settingsFilePath = String.Empty

                Dim settingsFilepath1 As String = Path.Combine(CommonVariableDeclaration.InstallLocation, "Settings2.mer")

                If File.Exists(settingsFilepath1) Then
                    decryptedSettings = sph.EncryptDecryptString(File.ReadAllText(settingsFilepath1), "ENCRYPTION_KEY_PLACEHOLDER")
                    xMlDocSettings.LoadXml(decryptedSettings)

                    ' Set only after LoadXml succeeds, so an install copy that fails to parse does
                    ' not become the write target.
                    settingsFilePath = settingsFilepath1
                    CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.ReadSettingsFileContent -  Return 2 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                    Return xMlDocSettings
                End If

            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.ReadSettingsFileContent - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SettingsFileUpdateManager.ReadSettingsFileContent -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return xMlDocSettings
    End Function


    ''' <summary>
    ''' Name and value pair that WriteNodeXML turns into one attribute on the element it creates.
    ''' </summary>
    Private Structure AttributeStructure
        Dim AttributeName As String, AttributeValue As String
    End Structure

End Class
