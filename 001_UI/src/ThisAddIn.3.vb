' Handles PowerPoint's presentation open and save events for the add-in, and clears stored data
' for slides that have been deleted. On open, it makes sure the presentation has a PresentationID
' custom property and builds data tables and a session keyed by that ID. It then walks every
' slide, recomputes block-vote results for election slides and caches them by presentation and
' slide. On save, it may write a numbered shadow copy and may show a save dialog for unsaved or
' recovered files. It then saves session data under the full name recorded at open and saves the
' presentation. The two handlers share state through CommonVariableDeclaration and fields such as
' dictPresentsFullName, _RecentRecoveredFile and IsSaveCopyAsCalled, and the open handler fills
' the name and recovery-path values that save later reads.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Tools.Ribbon
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Windows
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
Imports log4net
Imports System.Collections.Generic
Imports System.Linq
Imports System.Data

Partial Public Class ThisAddIn
    Private Sub PowerPointApplication_PresentationOpen(ByVal Pres As Microsoft.Office.Interop.PowerPoint.Presentation) Handles Application.PresentationOpen

        ' Set before any other work; the save handler clears this flag the first time a file with
        ' the recovery file's name is saved, so the save dialog for a recovered file appears only
        ' once per open.
        CommonVariableDeclaration._isPresOpen = True

        Try

            Dim dataTableName As String = String.Empty
            Dim dataTableObject As DataTable = Nothing
            Dim slideObject As Slide = Nothing
            Dim slideIDStr As String

            Dim pptApp As Microsoft.Office.Interop.PowerPoint.Application
            Dim listOfDescriptorValuesList As List(Of String) = Nothing
            Dim electionSlideManagerObject As ElectionSlideManager = Nothing
            Dim selectedDescriptorString As String = String.Empty
            Dim blockVoteResultArray(30) As Integer
            Dim xmlDocumentObject As XmlDocument = New XmlDocument()

            Dim currentPresIDKey As String
            Dim currentPresIDAndSlideKey As String
            Dim currentPresName As String

            Dim presIdObject As Object


            Log.WriteMessage(" Connect.PowerPointApplication_PresentationOpen - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The application reference is stored before ActivePresentation is read below, and the
            ' wrapper gets the same object, which the slide loop reads back.
            PowerPointApplication = Pres.Application

            'setting the pp application object in powerpointwrapper
            PowerPointWrapper.SetPowerPointApplication(Pres.Application)

            currentPresIDKey = Nothing
            ' This is the active presentation's property collection, not necessarily Pres; a newly
            ' created PresentationID is added here, and the later read from Pres falls back to
            ' this presentation.
            presIdObject = PowerPointApplication.ActivePresentation.CustomDocumentProperties

            ' Presentations opened through the reuse feature build their tables and session
            ' straight from Pres and then return. This skips the slide scan, the recovery path
            ' setup, the autosave update and the dictPresentsFullName entry, but the Finally block
            ' still runs.
            If (IsOpenViaReUseFeature(Pres) = True) Then

                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable()
                CommonVariableDeclaration.CreateDataTableObject.CreateDataTables(Pres.CustomDocumentProperties("PresentationID").value)

                _sessionCreatorObject = New SessionCreator()
                _sessionCreatorObject.OpenSession(Pres)
                With _sessionCreatorObject
                    Common_Functions.ReleaseObject(_sessionCreatorObject)
                End With
                Return
            Else

                ' The new ID is a GUID with its hyphens removed, so it is a 32-character hex
                ' string.
                Try
                    'If CustomProperty does not exist Throw an Exception and catch it.
                    If (Not IsNothing(presIdObject("PresentationID"))) Then

                    End If
                Catch ex As Exception

                    'The contorl reaches here when custom property does not exist
                    'We now need to add the Unique ID for the Presentation 
                    presIdObject.Add("PresentationID", False, MsoDocProperties.msoPropertyTypeString, Replace(Guid.NewGuid().ToString(), "-", ""))
                    ' This is logged as an error even on this expected path, so the first open of
                    ' a new presentation always writes Exception1 to the log.
                    Log.WriteMessage(" Connect.PowerPointApplication_PresentationOpen - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try

                ' The shared chart, grid and counter objects are fetched before the session opens
                ' and before the slide scan uses them.
                _chartsManagerObject = Common_Functions.GetChartsManagerObject()

                CommonVariableDeclaration.ResponseGridObject = Common_Functions.GetResponseGridObject()
                CommonVariableDeclaration.ResponseCounterObject = Common_Functions.GetResponseCounterObject()

                Try
                    ' If reading from Pres fails, the active presentation is tried; if that fails
                    ' too, the exception reaches the outer Catch and the slide scan is skipped.
                    currentPresIDKey = Pres.CustomDocumentProperties("PresentationID").value
                Catch ex As Exception
                    Log.WriteMessage(" Connect.PowerPointApplication_PresentationOpen - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    currentPresIDKey = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value
                End Try

                'adding the pres full name to dictionary holding the data
                If Not dictPresentsFullName.ContainsKey(currentPresIDKey) Then
                    ' Only the first full name seen for an ID is kept, so a later save writes
                    ' session data under that path even if the file has since been opened from
                    ' elsewhere.
                    dictPresentsFullName.Add(currentPresIDKey, Pres.FullName)
                End If

                ' The data tables must exist before OpenSession fills them for this ID; the
                ' session object is released as soon as the session is opened.
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable()
                CommonVariableDeclaration.CreateDataTableObject.CreateDataTables(currentPresIDKey)
                _sessionCreatorObject = New SessionCreator()
                _sessionCreatorObject.OpenSession(currentPresIDKey)

                With _sessionCreatorObject
                    Common_Functions.ReleaseObject(_sessionCreatorObject)
                End With
            End If

            'Now enumerate through all the slides in the opened file
            pptApp = PowerPointWrapper.GetPowerPointApplicationObject()

            ' Slides are indexed from 1, and each slide is visited in order.
            For slideCounter = 1 To pptApp.ActivePresentation.Slides.Count

                ' A slide without a SlideID tag gives an empty string and is skipped. A tag that
                ' is not numeric makes FindBySlideID throw, which ends the whole scan in the outer
                ' Catch.
                slideIDStr = pptApp.ActivePresentation.Slides.Item(slideCounter).Tags.Item("SlideID").ToString()

                If Not (String.IsNullOrEmpty(slideIDStr)) Then

                    slideObject = pptApp.ActivePresentation.Slides.FindBySlideID(slideIDStr)

                    If ElectionSlideManager.IsElectionSlide(slideObject) = True Then

                        ' The BlockVote tag is compared to "True" without regard to case; other
                        ' election slides only have the shared result array cleared.
                        If slideObject.Tags.Item("BlockVote").Equals("True", StringComparison.CurrentCultureIgnoreCase) = True Then

                            ' Each row holds one accepted response: the keypad serial, its answer
                            ' and the voter's value for the selected descriptor.
                            Dim currentSlideKeypadSerialList As DataTable = New DataTable()
                            currentSlideKeypadSerialList.Columns.Add("KeypadSerialNumber")
                            currentSlideKeypadSerialList.Columns.Add("ResponseAnswers")
                            currentSlideKeypadSerialList.Columns.Add("DescriptorValues")

                            electionSlideManagerObject = New ElectionSlideManager()
                            ' The team members table is looked up in the global data set by this
                            ' ID-prefixed name.
                            dataTableName = pptApp.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"

                            Common_Functions.FetchDataTableFromGlobalDataSet(dataTableObject, CommonVariableDeclaration.GlobalDataSet.Tables(dataTableName))

                            Dim currentAcceptedResponses As List(Of ResponseSlide) = Common_Functions.GetSlideResponses(slideIDStr, currentPresIDKey)

                            ' ResponseCountInteger is set even when the team table is missing, but
                            ' in that case no block-vote result is cached for the slide.
                            If (currentAcceptedResponses.Count > 0) Then

                                CommonVariableDeclaration.ResponseCountInteger = currentAcceptedResponses.Count
                                selectedDescriptorString = electionSlideManagerObject.GetSelectedDescriptor(slideObject)

                                If Not dataTableObject Is Nothing Then
                                    Dim currentDescVal As List(Of Integer) = New List(Of Integer)()

                                    For Each item In currentAcceptedResponses

                                        ' Responses whose keypad serial is not in the team table
                                        ' are dropped; if a serial appears more than once, only
                                        ' the first matching row is used.
                                        Dim foundRow As DataRow = dataTableObject.Select("KeypadserialNumber='" & item.keyPadSerialNumber & "'").FirstOrDefault()

                                        If Not foundRow Is Nothing Then
                                            Dim currentDescriptVal As String

                                            ' The column is the one named by the slide's selected
                                            ' descriptor; a DBNull cell makes CStr throw, which
                                            ' ends the scan in the outer Catch.
                                            currentDescriptVal = CStr(foundRow.Item(selectedDescriptorString))

                                            currentSlideKeypadSerialList.Rows.Add(item.keyPadSerialNumber, item.responseAnswer, currentDescriptVal)

                                        End If
                                    Next item

                                    listOfDescriptorValuesList = electionSlideManagerObject.GetSelectedDescriptorValues(selectedDescriptorString)
                                    CommonVariableDeclaration.publicFunctionObject = Common_Functions.GetPublicFunctionObject()

                                    ' BlockVoteCalculation gives a count per descriptor value,
                                    ' which BlockVoteResult then turns into the integer result
                                    ' array.
                                    Dim descCounterDict As Dictionary(Of String, Integer) = CommonVariableDeclaration.publicFunctionObject.BlockVoteCalculation(currentSlideKeypadSerialList, slideObject, dataTableObject, selectedDescriptorString, listOfDescriptorValuesList)
                                    blockVoteResultArray = CommonVariableDeclaration.publicFunctionObject.BlockVoteResult(descCounterDict, selectedDescriptorString, dataTableObject)
                                    ' Cleared after each block-vote slide so that no entries carry
                                    ' into the next slide's calculation.
                                    CommonVariableDeclaration.dictGroupMajorityOpt.Clear()

                                    ' The cached array is a separate 31-element copy, so clearing
                                    ' blockVoteResultArray at the end of the slide does not change
                                    ' it; Array.Copy needs the returned array to have at most 31
                                    ' elements.
                                    Dim resultArrayCopy(30) As Integer
                                    currentPresIDAndSlideKey = currentPresIDKey & "_" & slideIDStr
                                    Array.Copy(blockVoteResultArray, resultArrayCopy, blockVoteResultArray.Length)

                                    ' Dictionary.Add throws on a key that already exists, so if
                                    ' the same presentation and slide are processed again the
                                    ' first cached result is kept and the duplicate is logged as
                                    ' Exception4.
                                    Try
                                        CommonVariableDeclaration.slideResponsesDict.Add(currentPresIDAndSlideKey, resultArrayCopy)
                                    Catch ex As Exception
                                        Log.WriteMessage(" Connect.PowerPointApplication_PresentationOpen - Exception4: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                                    End Try

                                End If
                            End If

                        End If

                        ' Runs for every election slide, block vote or not, so each slide starts
                        ' with a zeroed array.
                        Array.Clear(blockVoteResultArray, 0, blockVoteResultArray.Length)

                    End If
                End If

            Next

            ' Office versions "12.0" to "16.0" use the pptx recovery name; any other version
            ' string uses ppt.
            If (CommonVariableDeclaration.officeVersion.Equals("12.0") OrElse CommonVariableDeclaration.officeVersion.Equals("14.0") OrElse CommonVariableDeclaration.officeVersion.Equals("15.0") OrElse CommonVariableDeclaration.officeVersion.Equals("16.0")) = True Then
                _RecentRecoveredFile = "Presentation_1.pptx"
            Else
                _RecentRecoveredFile = "Presentation_1.ppt"
            End If

            ' The save handler uses this path both to write a recovery copy and to delete the
            ' recovery file after a normal save.
            CommonVariableDeclaration.PRESENTATIONSAVEPATH = _FilesSavePath & _RecentRecoveredFile

            'Now that the data has been added to dictionary please trigger the autosave on the file
            currentPresName = currentPresIDKey & "_PresentationSettingsDataTable"
            ' Autosave is keyed by the presentation's settings table name, for example
            ' "<ID>_PresentationSettingsDataTable".
            UpdateAutoRecoveryInformation(currentPresName)

            Pres.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString()

            Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^    Exit In PowerPointApplication_PresentationOpen    ^^^^^^^^^^^^^^^^^^^^  ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_PresentationOpen - Exception3: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on every exit, including the early return for reused presentations and any
            ' failure in the scan.
            AlertForDuplicateSlideIDs()
            Log.WriteMessage(" Connect.PowerPointApplication_PresentationOpen - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    Private Sub PowerPointApplication_PresentationSave(ByVal PresBeingSaved As Microsoft.Office.Interop.PowerPoint.Presentation) Handles Application.PresentationSave
        ' Created up front so that the Catch and Finally blocks can always call EndWaitMessage,
        ' even when the wait message was never shown.
        Dim progressBarObject As Progress = New Progress()
        Dim fullFileName As String = String.Empty
        Dim currentPresIDKey As String
        Try
            Log.WriteMessage(" Connect.PowerPointApplication_PresentationSave - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim slideObject As Slide = Nothing

            ' Marks the presentation as existing on its first save; later saves find the property
            ' and leave it alone.
            If Common_Functions.IsPresCustomPropertyExists(PresBeingSaved, "IsExistingPresentation") = False Then
                PresBeingSaved.CustomDocumentProperties.Add("IsExistingPresentation", False, MsoDocProperties.msoPropertyTypeString, "Yes")
            End If

            ' Any status other than "No", case-insensitive, enters this block; a failure to add
            ' the version property is only logged, and the status is reset either way.
            If (Not CommonVariableDeclaration.conversionStatus.Equals("No", StringComparison.CurrentCultureIgnoreCase)) Then

                Try
                    PresBeingSaved.CustomDocumentProperties.Add("PresentationVersion", False, MsoDocProperties.msoPropertyTypeString, "2.0")
                Catch ex As Exception
                    Log.WriteMessage(" Connect.PowerPointApplication_PresentationSave - Exception1: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
                CommonVariableDeclaration.conversionStatus = String.Empty
            End If

            ' A shadow copy is written only when copies are allowed and the dirty bit is set; the
            ' bit is cleared only after SaveCopyAs succeeds.
            If (CommonVariableDeclaration.isShadowCopyAllowed = True) Then
                If (CommonVariableDeclaration.shadowCopyDirtyBit = True) Then
                    '' Do a shadow save of the presentation
                    Dim presFileNameStr As String = PresBeingSaved.Name
                    ' Only the text before the first dot is kept, so "My.Deck.pptx" gives the
                    ' prefix "My".
                    presFileNameStr = presFileNameStr.Split(".")(0)
                    Dim shadowCopyDirStr As String = Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\Talrono\"

                    Dim maxVal As Integer = 0
                    Dim currentVal As Integer = 0
                    ' Shadow copies are named "<name> - copy N" in LocalApplicationData\Talrono\,
                    ' and the next N is the highest existing N plus 1. For example, "Deck - copy
                    ' 2.pptx" and "Deck - copy 5.pptx" give 6. N is read from the last
                    ' space-separated token, up to its first dot. The "<name>*" pattern also
                    ' matches other files that share the prefix. If a matched name does not end in
                    ' a number, or the folder is missing, an exception goes to the outer Catch and
                    ' the rest of this handler is skipped.
                    Dim fileEntries() As String = Directory.GetFiles(shadowCopyDirStr, presFileNameStr & "*")

                    If (fileEntries.Length > 0) Then
                        For counter As Integer = 0 To (fileEntries.Count - 1)
                            Dim fileSplitArray() As String = fileEntries(counter).Split(" ")
                            currentVal = Convert.ToInt16(fileSplitArray(fileSplitArray.Length - 1).Split(".")(0))
                            If (currentVal > maxVal) Then
                                maxVal = currentVal
                            End If
                        Next
                    End If

                    ' With no matching files maxVal stays 0, so the first copy is numbered 1.
                    maxVal = maxVal + 1

                    Dim newFileCopy As String = Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\Talrono\" & presFileNameStr & " - copy " & maxVal
                    PresBeingSaved.Application.ActivePresentation.SaveCopyAs(newFileCopy, PpSaveAsFileType.ppSaveAsDefault)
                    CommonVariableDeclaration.shadowCopyDirtyBit = False

                End If
            End If

            ' The presentation being saved is stored in the wrapper for other code to read during
            ' the save.
            PowerPointWrapper.PresentationSavePres = PresBeingSaved

            ' For a presentation that still needs a first save, only the dialog runs: session data
            ' is not saved in this branch, and cancelling leaves IsSaveRequired set so the next
            ' save asks again.
            If (IsSaveRequired = True) Then

                ' Need to show the File save browser dialog

                Dim fileSave As New SaveFileDialog

                If (CommonVariableDeclaration.officeVersion.Equals("12.0") OrElse CommonVariableDeclaration.officeVersion.Equals("14.0") OrElse CommonVariableDeclaration.officeVersion.Equals("15.0") OrElse CommonVariableDeclaration.officeVersion.Equals("16.0")) = True Then
                    fileSave.DefaultExt = "pptx"
                    fileSave.Filter = "Presentation (*.pptx)|*.pptx"
                Else
                    fileSave.DefaultExt = "ppt"
                    fileSave.Filter = "Presentation (*.ppt)|*.ppt"
                End If

                fileSave.FileName = "Presentation1"

                Dim fileDialogResult As DialogResult

                fileDialogResult = fileSave.ShowDialog()

                If (fileDialogResult.Equals(DialogResult.OK)) Then

                    IsSaveRequired = False

                    Dim fileName As String

                    fileName = fileSave.FileName

                    PresBeingSaved.SaveAs(fileName)

                End If

            Else

                'New Instance
                If (Me._publicFunctionsUpdateAutoSavingObject Is Nothing) Then
                    _publicFunctionsUpdateAutoSavingObject = New PublicFunctions()
                End If

                ' The ID comes from the presentation the wrapper reports as active during the
                ' save, not from PresBeingSaved.
                currentPresIDKey = PowerPointWrapper.GetActivePresentation_WhileSavePP.CustomDocumentProperties("PresentationID").value
                slideObject = Nothing

                If PresBeingSaved Is Nothing Then
                    If CommonVariableDeclaration._RecoveryRequired = True Then

                        CommonVariableDeclaration._waitingMsgBoxShow = True

                        PresBeingSaved.SaveCopyAs(CommonVariableDeclaration.PRESENTATIONSAVEPATH, PpSaveAsFileType.ppSaveAsDefault)
                        IsSaveCopyAsCalled = True
                        Return

                    End If
                End If

                ' The wait message is not shown while a filter slide is being inserted or while a
                ' waiting message box is flagged.
                If (Not CommonVariableDeclaration._isFilterSlideInsert) Then
                    If Not CommonVariableDeclaration._waitingMsgBoxShow = True Then
                        progressBarObject.ShowWaitMessage()
                    End If
                End If

                ' AndAlso binds tighter than OrElse, so the test is (auto-recovery not done and
                ' clear-response in progress) or the file has the recovery name. For example,
                ' saving "Presentation_1.pptx" always passes.
                If CommonVariableDeclaration._isAutoRecDone = False AndAlso CommonVariableDeclaration._isInClearResponse = True OrElse PresBeingSaved.Name.Equals(_RecentRecoveredFile) Then
                    ' Only the first save of the recovered file after an open asks for a real
                    ' name; choosing one saves there and returns, skipping the session save, while
                    ' cancelling falls through to the normal save.
                    If CommonVariableDeclaration._isPresOpen = True AndAlso PresBeingSaved.Name.Equals(_RecentRecoveredFile) Then
                        CommonVariableDeclaration._isPresOpen = False
                        Dim fileSave As New SaveFileDialog

                        If (CommonVariableDeclaration.officeVersion.Equals("12.0") OrElse CommonVariableDeclaration.officeVersion.Equals("14.0") OrElse CommonVariableDeclaration.officeVersion.Equals("15.0") OrElse CommonVariableDeclaration.officeVersion.Equals("16.0")) = True Then
                            fileSave.DefaultExt = "pptx"
                            fileSave.Filter = "Presentation (*.pptx)|*.pptx"
                        Else
                            fileSave.DefaultExt = "ppt"
                            fileSave.Filter = "Presentation (*.ppt)|*.ppt"
                        End If

                        fileSave.FileName = "Presentation1"

                        Dim fileDialogResult As DialogResult

                        fileDialogResult = fileSave.ShowDialog()

                        If (fileDialogResult.Equals(DialogResult.OK)) Then

                            Dim fileName As String

                            fileName = fileSave.FileName

                            PresBeingSaved.SaveAs(fileName)

                            Return
                        End If
                    End If
                End If

                ' The wait cursor is skipped while responses are being cleared, and the matching
                ' reset below uses the same test.
                If (CommonVariableDeclaration._isInClearResponse = False) Then
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                End If

                Common_Functions.ReleaseObject(slideObject)

                ' Prefers the full name recorded at open, so session data follows the original
                ' path; the current full name is used only for presentations the open handler did
                ' not record.
                If dictPresentsFullName.ContainsKey(currentPresIDKey) Then
                    fullFileName = dictPresentsFullName(currentPresIDKey)
                Else
                    fullFileName = PresBeingSaved.FullName
                End If

                ' The session is saved first and then DeleteFile is called with the same ID and
                ' path, before the presentation itself is saved.
                _sessionCreatorObject = New SessionCreator()
                _sessionCreatorObject.SaveSession(currentPresIDKey, fullFileName)

                'Remove the existing SessionData, TeamData, PresenterData and PresentationSettingsData 
                Dim _dataSavingMangerObject As DataSavingManger = New DataSavingManger()
                _dataSavingMangerObject.DeleteFile(currentPresIDKey, fullFileName)
                Common_Functions.ReleaseObject(_dataSavingMangerObject)
                Common_Functions.ReleaseObject(_sessionCreatorObject)
                ' A pending SaveCopyAs consumes exactly one skipped Save, and the flag is reset so
                ' the next save goes through.
                If Not IsSaveCopyAsCalled Then
                    PresBeingSaved.Save()
                Else
                    'To avoid recall of save from SaveCopyAs
                    IsSaveCopyAsCalled = False
                End If

                ' The recovery file is deleted only when recovery is not required; the existence
                ' check and the delete use the same path only while PRESENTATIONSAVEPATH still
                ' holds the value built at open.
                If CommonVariableDeclaration._RecoveryRequired = False Then
                    'check if file exists in temp folder
                    If IO.File.Exists(_FilesSavePath + _RecentRecoveredFile) Then
                        'delete the recovery file
                        IO.File.Delete(CommonVariableDeclaration.PRESENTATIONSAVEPATH)
                    End If

                End If
                If (CommonVariableDeclaration._isInClearResponse = False) Then
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    If progressBarObject Is Nothing Then
                        progressBarObject = New Progress()
                        progressBarObject.EndWaitMessage()
                    Else
                        progressBarObject.EndWaitMessage()
                    End If
                End If
            End If
        Catch ex As Exception
            ' On failure the wait message is ended and the active window's selection is cleared
            ' before the Finally block runs.
            Log.WriteMessage(" Connect.PowerPointApplication_PresentationSave - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Kill the busy cursor

            progressBarObject.EndWaitMessage()
            PowerPointApplication.ActiveWindow.Selection.Unselect()

        Finally
            ' Kill the busy cursor
            progressBarObject.EndWaitMessage()
            ' The Finally block resets the cursor on every path and clears the pending-save flag
            ' whether or not the save succeeded.
            Cursor.Current = Cursors.Default
            Cursor.Show()
            isPresSaveRequiredFlag = False

            ' A close that was held back during the save clears the presentation's data only now,
            ' after the save has finished, and then resets the close flag.
            If isPresClosedFlag Then
                ClearActivePresentationData()
                isPresClosedFlag = False
            End If

            Log.WriteMessage(" Connect.PowerPointApplication_PresentationSave - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Asks Common_Functions whether any slides were removed, fetches their details and passes a
    ''' non-null, non-empty list to RemoveSelectedSlideData; failures are logged, and the End
    ''' message is written on every path because it sits outside the Try.
    ''' </summary>
    Private Sub RemoveSlideDataOnSlideDeletion()
        Try

            Log.WriteMessage(" Connect.RemoveSlideDataOnSlideDeletion - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If (Common_Functions.IsSlideRemoved() = True) Then

                Dim listOfRemovedSlidesInfo As List(Of PPSlide) = Common_Functions.GetListOfSlidesRemoved()

                If Not listOfRemovedSlidesInfo Is Nothing Then
                    If listOfRemovedSlidesInfo.Count > 0 Then
                        Common_Functions.RemoveSelectedSlideData(listOfRemovedSlidesInfo)
                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.RemoveSlideDataOnSlideDeletion - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.RemoveSlideDataOnSlideDeletion - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

End Class
