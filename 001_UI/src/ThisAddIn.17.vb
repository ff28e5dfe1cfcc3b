' Handles the add-in's help menu actions and the work done when PowerPoint opens a presentation:
' tagging it, checking its data, registering its slide IDs and offering to convert older
' presentations. The AfterPresentationOpen handler records a presentation whose data fails
' validation in dictCorruptPresentation and raises UpdateResetARSDataButton(True).
' ConfirmCorruptPresentaionConversion later repairs that presentation, saves it to a new path,
' removes its entry and raises the event with False. Both conversion paths ask for a save location
' before changing anything and write there with SaveAs. Shared state includes the question, answer
' and response-slide lists keyed by PresentationID, plus the isConvertingSlide and
' conversionStatus fields. Methods log entry and exit through Log.WriteMessage and catch their own
' exceptions; only GFOnlineHelp rethrows after logging.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.VisualStudio.Tools.Applications
Imports Fenvolor.TalronoAPI

<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)>
<Global.System.Security.Permissions.PermissionSet(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
    Inherits Global.Microsoft.Office.Tools.AddInBase

#Region "Help Menu Handlers"
    ''' <summary>
    ''' Shows the About_QA form modally and releases it in Finally, so the form is released whether
    ''' ShowDialog returns normally or throws; exceptions are logged and not passed on.
    ''' </summary>
    Public Sub AboutGFHelp()
        Dim objAbout As New About_QA
        Try
            ' Enum.Parse on a member's own name returns that member, so each of these arguments is
            ' simply the name string, here "Information" and "Text"; error entries use "Errors"
            ' the same way.
            Log.WriteMessage(" Connect.AboutGFHelp - Start: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            objAbout.ShowDialog()
        Catch ex As Exception
            Log.WriteMessage(" Connect.AboutGFHelp - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
        Finally
            Common_Functions.ReleaseObject(objAbout)
        End Try
        Log.WriteMessage(" Connect.AboutGFHelp - End: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Opens the online help address held in the resources, but only while a presentation is open;
    ''' with none open the call does nothing apart from logging.
    ''' </summary>
    Public Sub GFOnlineHelp()
        Try
            Log.WriteMessage(" Connect.GFOnlineHelp - Start: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            Dim onlineHelp As String = String.Empty
            If PowerPointWrapper.IsPresentationExist() Then
                ' Process.Start hands the resource string to the shell, which opens it with the
                ' default handler for that address.
                Process.Start(My.Resources.QNAONLINE_URL)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.GFOnlineHelp - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            ' Rethrows after logging, so the caller receives the failure, unlike the other
            ' handlers here.
            Throw ex
        End Try
        Log.WriteMessage(" Connect.GFOnlineHelp - End: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
    End Sub

#End Region

    ''' <summary>
    ''' Registers every slide of the collection under the given presentation ID through
    ''' Common_Functions.AddPPSlideID. If one call throws, the remaining slides are skipped and the
    ''' exception is only logged.
    ''' </summary>
    Private Sub AddPresSlidesToList(ByRef ppSlides As PowerPoint.Slides, ByVal presentationID As String)
        Try
            Log.WriteMessage(" Connect.AddPresSlidesToList - Start: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            For Each pSlide As PowerPoint.Slide In ppSlides
                Common_Functions.AddPPSlideID(pSlide.SlideID, presentationID)
            Next
        Catch ex As Exception
            Log.WriteMessage(" Connect.AddSlidesToList - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.AddPresSlidesToList - End: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
    End Sub

#Region "Converting Old Presentation to New Presentation(Add New Features & Properites)"

    ''' <summary>
    ''' This event function convert the existing presentation in to new presentation and add the content 
    ''' slide ID.
    ''' In Each release in to new presentation so that it can handle the new functionlity
    ''' </summary>
    ''' <param name="Pres">Current Presentation Object</param>
    Private Sub PowerPointApplication_AfterPresentationOpen(ByVal Pres As PowerPoint.Presentation) Handles Application.AfterPresentationOpen
        ' Runs each time PowerPoint finishes opening a presentation. It marks the file, flags
        ' invalid data, registers slide IDs and then offers a version conversion. Each later step
        ' sits in its own Try, so a failure in one step does not stop the steps that follow.
        Try
            Log.WriteMessage(" Connect.PowerPointApplication_AfterPresentationOpen - Start: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)

            ' Adds the marker property with the value "Yes" only when it is missing, so reopening
            ' the same file does not add it a second time.
            If (Not Common_Functions.IsPresCustomPropertyExists(Pres, "IsExistingPresentation")) Then
                Pres.CustomDocumentProperties.Add("IsExistingPresentation", False, MsoDocProperties.msoPropertyTypeString, "Yes")
            End If

            Dim strPresID As String = PowerPointWrapper.GetActivePresentationID()

            ' A presentation that fails validation is stored under its ID for
            ' ConfirmCorruptPresentaionConversion to repair. The event is raised only the first
            ' time an ID is added, so a second open of the same invalid presentation raises
            ' nothing.
            If (Not PresentationWrapper.IsValidPresentationData(strPresID, Pres)) Then
                If (Not dictCorruptPresentation.ContainsKey(strPresID)) Then
                    dictCorruptPresentation.Add(strPresID, Pres)
                    RaiseEvent UpdateResetARSDataButton(True)
                End If
            Else : RaiseEvent UpdateResetARSDataButton(False)
            End If

            ' An early exit here also skips slide registration and the conversion check, and the
            ' End entry is not logged.
            If Pres.Slides.Count < 1 Then
                If (Common_Functions.IsEZVoteSlide(Pres.Slides(1))) Then
                    Log.WriteMessage(" Connect.PowerPointApplication_AfterPresentationOpen - Exit 1: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
                    Exit Sub
                End If
            End If

            Try
                ' The presentation ID is read from the application's active presentation rather
                ' than from Pres, so this assumes that the opened presentation is the active one.
                AddPresSlidesToList(Pres.Slides, CStr(Pres.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value))
            Catch ex As Exception
                Log.WriteMessage(" Connect.PowerPointApplication_AfterPresentationOpen - Exception during AddPresSlides: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            End Try

            Dim actPresVersion As String = Nothing
            Try
                ' Reading a custom property that does not exist throws. The exception is logged
                ' and actPresVersion stays Nothing, which the check below treats as an old
                ' presentation.
                actPresVersion = CStr(Pres.CustomDocumentProperties("PresentationVersion").value)
            Catch ex As Exception
                Log.WriteMessage(" Connect.PowerPointApplication_AfterPresentationOpen - Exception1: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            End Try
            Dim objProgress As Progress = Common_Functions.GetProgressObject()

            Try
                ' Conversion is offered when the version property is missing or
                ' PresentationWrapper.IsOldPresentation reports the file as old. Answering No only
                ' sets conversionStatus to "No" and leaves the file untouched.
                If IsNothing(actPresVersion) OrElse PresentationWrapper.IsOldPresentation(Pres) Then
                    Dim result As DialogResult = MessageBox.Show("This presentation has been created in an older version of EZ-VOTE and must be converted to the newest format. Would you like to proceed?", APPLICATION_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then

                        Dim savefile As String = Nothing
                        Dim savefileMsg As String = Nothing
                        Dim fileExtension As String = Nothing


                        ' When officeVersion is one of the four listed strings, the dialog
                        ' defaults to pptx and also offers ppt; any other value offers ppt alone.
                        If officeVersion = "12.0" OrElse officeVersion = "14.0" OrElse officeVersion = "15.0" OrElse officeVersion = "16.0" Then
                            fileExtension = "pptx"
                            savefileMsg = "Presentation (*.pptx)|*.pptx|Presentation (*.ppt)|*.ppt"
                        Else
                            fileExtension = "ppt"
                            savefileMsg = "Presentation (*.ppt)|*.ppt"
                        End If

                        Dim saveFile1 As New SaveFileDialog
                        saveFile1.DefaultExt = fileExtension
                        saveFile1.Filter = savefileMsg
                        saveFile1.FileName = "Presentation1"

                        saveFile1.Title = "Save Converted Presentation"

                        ' Cancelling the dialog aborts the conversion before anything is written.
                        ' The Finally block below still runs on this Exit Sub.
                        If saveFile1.ShowDialog.Equals(Windows.Forms.DialogResult.OK) Then
                            savefile = saveFile1.FileName
                        Else
                            MessageBox.Show("The presentation is not being converted, as you have not specified a path for converted presentation to save on.", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                        ' isConvertingSlide stays True for the whole save-and-convert sequence.
                        ' The Finally block resets it, so it is cleared even when a step throws.
                        isConvertingSlide = True
                        objProgress.ShowWaitMessage1()
                        ' Saving to the new path first means the converter and the version
                        ' property change the copy, while the file that was opened stays as it was
                        ' on disk.
                        Pres.Application.ActivePresentation.SaveAs(savefile, PpSaveAsFileType.ppSaveAsDefault, MsoTriState.msoTriStateMixed)
                        Dim convertPres As New PresentationConverter()
                        convertPres.ConvertPresentation(Pres)

                        ' Stamping version "2.0" after ConvertPresentation means a converted file
                        ' is no longer treated as missing its version on the next open, assuming
                        ' IsOldPresentation also accepts it.
                        Pres.CustomDocumentProperties.Add("PresentationVersion", False, MsoDocProperties.msoPropertyTypeString, "2.0")
                        Pres.Application.ActivePresentation.Save()
                        Pres.Convert2(savefile)
                        Pres.Application.ActivePresentation.Save()

                    Else
                        conversionStatus = "No"
                    End If
                End If
            Catch ex As Exception
                Log.WriteMessage(" Connect.PowerPointApplication_AfterPresentationOpen - Exception2: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            Finally
                ' Runs whether or not a conversion took place, so EndWaitMessage1 is called even
                ' on paths where ShowWaitMessage1 was never reached.
                isConvertingSlide = False
                objProgress.EndWaitMessage1()
            End Try
        Catch ex As Exception
            Log.WriteMessage(" Connect.PowerPointApplication_AfterPresentationOpen - Exception3: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.PowerPointApplication_AfterPresentationOpen - End: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
    End Sub

#End Region

    ''' <summary>
    ''' Repairs a presentation recorded as holding invalid data. The optional DataCorruptionPrompt
    ''' must return OK, and the user must pick a save path. Passing False for
    ''' showCorruptDataMessagePrompt skips the prompt and goes straight to the save dialog.
    ''' </summary>
    Public Sub ConfirmCorruptPresentaionConversion(ByRef pres As Presentation, ByVal showCorruptDataMessagePrompt As Boolean)
        Dim dlgResult As DialogResult
        Dim savefile As String = String.Empty
        Dim conversionMessage As String = "EZ-VOTE removed some unrepairable data from current PPTX. Please scrutinize the PPTX file to avoid undesired behavior"

        Try
            Log.WriteMessage(" Connect.ConfirmPresentationConversion - Start: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            Dim PowerPointApplicationObj As PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject()

            If (showCorruptDataMessagePrompt) Then
                Dim dataCorruptPromptObj As New DataCorruptionPrompt()
                dataCorruptPromptObj.Icon = My.Resources.TalronoIcon
                dataCorruptPromptObj.Text = APPLICATION_NAME
                dlgResult = dataCorruptPromptObj.ShowDialog()
            Else
                dlgResult = Windows.Forms.DialogResult.OK
            End If

            If dlgResult = Windows.Forms.DialogResult.OK Then
                Dim saveFileDlg As New SaveFileDialog
                ' Same choice of extension and filter as in the open handler, keyed on the same
                ' four officeVersion strings.
                If (officeVersion = "12.0" OrElse officeVersion = "14.0" OrElse officeVersion = "15.0" OrElse officeVersion = "16.0") Then
                    saveFileDlg.DefaultExt = "pptx"
                    saveFileDlg.Filter = "Presentation (*.pptx)|*.pptx|Presentation (*.ppt)|*.ppt"
                Else
                    saveFileDlg.DefaultExt = "ppt"
                    saveFileDlg.Filter = "Presentation (*.ppt)|*.ppt"
                End If

                saveFileDlg.FileName = "Presentation1"
                If saveFileDlg.ShowDialog.Equals(Windows.Forms.DialogResult.OK) Then
                    savefile = saveFileDlg.FileName
                End If

                ' A cancelled save dialog leaves savefile empty, so nothing is repaired or saved
                ' and the presentation keeps its entry in dictCorruptPresentation.
                If (Not String.IsNullOrEmpty(savefile)) Then
                    ' The order matters. Slide ID tags are fixed first, then every list entry for
                    ' this presentation ID is removed before the Populate calls rebuild the
                    ' questions and then the answers. The indicator shapes are removed before the
                    ' result is written to the chosen path.
                    UpdateInvaildSlideIDs(pres)
                    ClearAllListsAndResponces(pres)
                    PopulateQuestionsList(pres)
                    PopulateAnswersList(pres, savefile)
                    RemoveAllCorrectAnswerIndicator(pres)
                    PowerPointApplicationObj.ActivePresentation.SaveAs(savefile, PpSaveAsFileType.ppSaveAsDefault, MsoTriState.msoTriStateMixed)
                    PowerPointApplicationObj.ActivePresentation.Save()

                    MessageBox.Show(conversionMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

                    ' The entry is looked up by the active presentation's ID after SaveAs. Only
                    ' when it is found is it removed and the reset button event raised with False.
                    If (dictCorruptPresentation.ContainsKey(PowerPointWrapper.GetActivePresentationID())) Then
                        dictCorruptPresentation.Remove(PowerPointWrapper.GetActivePresentationID())
                        RaiseEvent UpdateResetARSDataButton(False)
                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.ConfirmPresentationConversion - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.ConfirmPresentationConversion - End: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
    End Sub


    ''' <summary>
    ''' Update SlideIDs for Slides having same SlideID
    ''' </summary>
    Private Sub UpdateInvaildSlideIDs(ByRef pres As Presentation)
        ' Makes each recognised slide's "SlideID" tag agree with PowerPoint's own SlideID. A
        ' missing tag reads as an empty string, and Tags.Add replaces an existing tag of the same
        ' name. For example, a slide with SlideID 257 and tag "300" has its tag rewritten to
        ' "257", while a tag of "257" is left alone.
        Try
            Log.WriteMessage(" Connect.UpdateInvaildSlideIDs - Start: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            Dim SlideID As String = String.Empty
            For Each pslide As PowerPoint.Slide In pres.Slides
                SlideID = pslide.Tags.Item("SlideID")
                If (String.IsNullOrEmpty(SlideID)) Then
                    ' An empty tag is filled in only on slides Common_Functions recognises; other
                    ' slides are never tagged.
                    If (Common_Functions.IsEZVoteSlide(pslide)) Then
                        pslide.Tags.Add("SlideID", pslide.SlideID)
                    End If
                Else
                    If (Common_Functions.IsEZVoteSlide(pslide)) Then
                        If (IsNumeric(SlideID)) Then
                            If (Not SlideID.Equals(pslide.SlideID.ToString(), StringComparison.CurrentCultureIgnoreCase)) Then
                                pslide.Tags.Add("SlideID", pslide.SlideID)
                            End If
                        Else
                            ' A tag that is not numeric is replaced with whatever
                            ' Common_Functions.GetValidSlideID derives from the old tag and the
                            ' real SlideID.
                            pslide.Tags.Add("SlideID", Common_Functions.GetValidSlideID(SlideID, pslide.SlideID))
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception stops the loop, so later slides keep their old tags. The End entry is
            ' still written by Finally.
            Log.WriteMessage(" Connect.UpdateInvaildSlideIDs - Exception: " + ex.Message + "     Details: " + ex.StackTrace, [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
        Finally
            Log.WriteMessage(" Connect.UpdateInvaildSlideIDs - End: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every shape whose alternative text is exactly "CorrectAnswerIndicator". The match is
    ''' case-sensitive. It walks the active presentation's slides, not the Pres argument.
    ''' </summary>
    Private Sub RemoveAllCorrectAnswerIndicator(ByRef Pres As Presentation)
        Dim imgShape As PowerPoint.Shape = Nothing
        Dim PowerPointApplicationObj As PowerPoint.Application
        Try
            Log.WriteMessage(" Connect.RemoveAllCorrectAnswerIndicator - Start: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            PowerPointApplicationObj = PowerPointWrapper.GetPowerPointApplicationObject()
            For Each pslide In PowerPointApplicationObj.ActivePresentation.Slides
                ' The loop runs backwards so that a deletion does not shift shapes it has yet to
                ' visit. With three shapes, deleting shape 3 leaves shapes 1 and 2 at their old
                ' indexes.
                For shpIndex = pslide.Shapes.Count To 1 Step -1
                    imgShape = pslide.Shapes.Item(shpIndex)
                    If imgShape.AlternativeText.Equals("CorrectAnswerIndicator") Then
                        imgShape.Delete()
                    End If
                Next
            Next
        Catch ex As Exception
            Log.WriteMessage(" Connect.RemoveAllCorrectAnswerIndicator - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.RemoveAllCorrectAnswerIndicator - End: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Clears the shared question, answer and response-slide lists of every entry whose
    ''' PresentationID equals the active presentation's ID, then calls ClearAllResponces. Entries
    ''' belonging to other open presentations stay in the lists.
    ''' </summary>
    Private Sub ClearAllListsAndResponces(ByRef Pres As Presentation)
        Dim strPrId As String = Nothing
        Dim PowerPointApplicationObj As PowerPoint.Application
        Try
            Log.WriteMessage(" Connect.ClearAllListsAndResponces - Start: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
            strPrId = PowerPointWrapper.GetActivePresentationID()
            PowerPointApplicationObj = PowerPointWrapper.GetPowerPointApplicationObject()

            ' PresentationID.Equals is an ordinal, case-sensitive comparison, so only entries with
            ' exactly the same ID string are removed.
            lstQuestions.RemoveAll(Function(p) p.PresentationID.Equals(strPrId))
            lstAnswers.RemoveAll(Function(p) p.PresentationID.Equals(strPrId))
            lstResponseSlide.FindAll(Function(p) p.PresentationID.Equals(strPrId))
            lstResponseSlide.RemoveAll(Function(p) p.PresentationID.Equals(strPrId))
            ClearAllResponces()
        Catch ex As Exception
            Log.WriteMessage(" Connect.ClearAllListsAndResponces - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Errors.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Connect.ClearAllListsAndResponces - End: ", [Enum].Parse(GetType(TalronoEnum.LogType), TalronoEnum.LogType.Information.ToString()).ToString(), [Enum].Parse(GetType(TalronoEnum.Target), TalronoEnum.Target.Text.ToString()).ToString(), eventLogging)
    End Sub

End Class
