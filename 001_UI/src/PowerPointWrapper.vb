' Wraps one shared PowerPoint Application reference so other code can read the Office version, the
' slide index after the current slide, and the active presentation's "PresentationID" custom
' property, and can check whether presentations and slides exist. SetPowerPointApplication must
' run before any other member, because every other method dereferences the shared field.
' PresentationSavePres holds a second presentation that some methods fall back to when the active
' presentation cannot be reached. Each method catches its own exceptions and logs them, so a
' caller receives a default or fallback value instead of an error.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint

Public Class PowerPointWrapper
    ''' <summary>
    ''' Shared by every method and Nothing until SetPowerPointApplication assigns it; before that,
    ''' each access throws inside the callers' Try blocks and they return their defaults.
    ''' </summary>
    Private Shared _PowerPointApplication As PowerPoint.Application
    ''' <summary>
    ''' Fallback presentation supplied from outside through PresentationSavePres;
    ''' GetActivePresentationID and GetActivePresentation_WhileSavePP read it when the active
    ''' presentation cannot be read.
    ''' </summary>
    Private Shared _presentationSavePres As PowerPoint.Presentation = Nothing

#Region "Common Functions"

    ''' <summary>
    ''' This function sets the PowerPoint Appplication object in Common_Function Module to the global(one) slide deck.
    ''' </summary>
    ''' <param name="PowerPointApplication"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetPowerPointApplication(ByRef PowerPointApplication As PowerPoint.Application)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.SetPowerPointApplication -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Overwrites any earlier reference, so all later calls in the process act on whichever
            ' application was set last.
            _PowerPointApplication = PowerPointApplication
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.SetPowerPointApplication - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.SetPowerPointApplication -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub
    ''' <summary>
    ''' This function gets the PowerPoint Appplication object in Common_Function Module to the global(one) slide deck.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPowerPointApplicationObject() As PowerPoint.Application
        Return _PowerPointApplication
    End Function


    ''' <summary>
    ''' GetOfficeVersion used to get the Office version of the system
    ''' </summary>
    ''' <returns>Office Version</returns>
    ''' <remarks></remarks>
    Public Shared Function GetOfficeVersion() As String
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Common Functions.GetOfficeVersion - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' The version is cached in the shared variable, so only the first call with an empty
            ' cache reads it from PowerPoint. If the application is not set yet, the exception is
            ' logged and the cached value (possibly empty) is returned.
            If (String.IsNullOrEmpty(CommonVariableDeclaration.officeVersion)) Then
                CommonVariableDeclaration.officeVersion = _PowerPointApplication.Version.ToString()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetOfficeVersion - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Common Functions.GetOfficeVersion - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return CommonVariableDeclaration.officeVersion
    End Function

    ''' <summary>
    ''' Used to get the current slide index
    ''' </summary>
    ''' <returns>Active slide index</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSlideIndex() As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetSlideIndex -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim intSlideIndex As Integer
            ' With no slides, the next position is slide 1.
            If (_PowerPointApplication.ActivePresentation.Slides.Count = 0) Then
                CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetSlideIndex -  Return 1 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Return 1
            End If
            Try
                ' When nothing is selected, the window is switched to slide view and then back to
                ' its original view type before View.Slide is read below.
                If (_PowerPointApplication.ActiveWindow.Selection.Type = PpSelectionType.ppSelectionNone) Then
                    Dim currentView As PpSelectionType
                    currentView = _PowerPointApplication.ActiveWindow.ViewType
                    _PowerPointApplication.ActiveWindow.ViewType = PpViewType.ppViewSlide
                    _PowerPointApplication.ActiveWindow.ViewType = currentView

                End If
                ' The result is the position after the current slide; with slide 3 showing, this
                ' gives 4.
                intSlideIndex = CType(_PowerPointApplication.ActiveWindow.View.Slide, Slide).SlideIndex + 1
            Catch ex As Exception
                ' If the current slide cannot be read from the view, the position after the last
                ' slide is used instead; with 5 slides this gives 6.
                intSlideIndex = _PowerPointApplication.ActivePresentation.Slides.Count + 1
                CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetSlideIndex -  Return 2 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Return intSlideIndex
            End Try
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetSlideIndex -  Return 3 ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Return intSlideIndex
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetSlideIndex - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        ' Reached only when the outer Try fails, for example if no application is set. The
        ' function then ends without a Return and yields the Integer default 0.
        CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetSlideIndex -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Function

    Public Shared Function GetActivePresentationID() As String
        Dim strReturnvalue As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetActivePresentationID -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)


            ' An exception here (no active presentation, or no such property) skips to the Catch,
            ' which tries the saved presentation instead.
            strReturnvalue = _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value
            If String.IsNullOrEmpty(strReturnvalue) Then
                ' An empty ID on the active presentation also falls back to the saved
                ' presentation. If that property is Nothing, the resulting exception is caught and
                ' the Catch tries it again under a null check.
                strReturnvalue = PresentationSavePres.CustomDocumentProperties("PresentationID").value
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetActivePresentationID - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' If no saved presentation is set either, the method returns String.Empty.
            If Not PresentationSavePres Is Nothing Then
                strReturnvalue = PresentationSavePres.CustomDocumentProperties("PresentationID").value
            End If
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetActivePresentationID -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return strReturnvalue
    End Function

    ''' <summary>
    '''  Check if any presentation opened or not
    ''' </summary>
    ''' <returns>Return true if any presentation is opened</returns>
    ''' <remarks></remarks>
    Public Shared Function IsPresentationExist() As Boolean
        ' Starts as True, so if the count cannot be read (for example, no application set) the
        ' method still reports that a presentation exists.
        Dim retVal As Boolean = True
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.IsPresentationExist -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            If _PowerPointApplication.Presentations.Count = 0 Then
                retVal = False
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.IsPresentationExist - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.IsPresentationExist -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return retVal
    End Function

    ''' <summary>
    ''' Check if the active presentation has any slide
    ''' </summary>
    ''' <returns>Return true if the active presentation has slides</returns>
    ''' <remarks></remarks>
    Public Shared Function IsSlideExistInActivePresentation() As Boolean
        ' As in IsPresentationExist, a failure reading the slide count leaves the result True;
        ' only a successful read of zero gives False.
        Dim retVal As Boolean = True
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.IsSlideExistInActivePresentation -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If _PowerPointApplication.ActivePresentation.Slides.Count.Equals(0) Then
                retVal = False
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.IsSlideExistInActivePresentation - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.IsSlideExistInActivePresentation -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return retVal
    End Function

    ''' <summary>
    '''  Get the active presentation, or the saved presentation if none is active
    ''' </summary>
    ''' <returns>Return active presentation</returns>
    ''' <remarks></remarks>
    Public Shared Function GetActivePresentation_WhileSavePP() As Presentation
        Dim myPresentation As Presentation = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetActivePresentation_WhileSavePP -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Reading ActivePresentation throws when no presentation window is active; the Catch
            ' then returns PresentationSavePres, which may itself be Nothing.
            myPresentation = _PowerPointApplication.ActivePresentation
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetActivePresentation_WhileSavePP  - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            myPresentation = PresentationSavePres
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.GetActivePresentation_WhileSavePP -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return myPresentation
    End Function

    ''' <summary>
    ''' Plain shared accessor for the fallback presentation, set by external code and read in this
    ''' class.
    ''' </summary>
    Public Shared Property PresentationSavePres() As Presentation
        Get
            Return _presentationSavePres
        End Get
        Set(value As Presentation)
            _presentationSavePres = value
        End Set
    End Property
    Public Shared Function ReplacePresIDInCustomProerties()

        Dim docProp As Object
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.ReplaceCustomPropPressID - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            docProp = _PowerPointApplication.ActivePresentation.CustomDocumentProperties
            ' An existing ID is deleted first so the Add in the Finally does not collide with a
            ' property of the same name. If the lookup fails, the exception is logged and the
            ' Finally still runs.
            If Not IsNothing(docProp.Item("PresentationID")) Then
                docProp.Item("PresentationID").Delete()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("PowerPointWrapper.ReplaceCustomPropPressID - Exception1: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' Runs whether or not the delete succeeded. It writes a fresh string property, not
            ' linked to content, holding a new GUID with its dashes removed: the 36-character GUID
            ' text becomes 32 hexadecimal characters.
            docProp.Add("PresentationID", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, Replace(System.Guid.NewGuid().ToString(), "-", ""))
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" PowerPointWrapper.ReplaceCustomPropPressID - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Function
#End Region


End Class
