' Checks a loaded presentation against the shared question list. It also detects presentations
' whose slides carry a "Q&A_Charts" shape with a readable OLE object. IsValidPresentationData
' compares the number of distinct slides that have questions for a presentation ID against the
' polling-slide count. IsOldPresentation scans slides through HasOLEChart and stops at the first
' match. Every method logs and swallows its exceptions, so any failure yields False.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint

Public Class PresentationWrapper

    ''' <summary>
    ''' Validate loaded presentation data
    ''' </summary>
    ''' <returns>Return true if question has data.</returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidPresentationData(ByVal presID As String, ByRef presentationObj As Presentation) As Boolean
        Dim isValidPresentation As Boolean = False
        Try

            CommonVariableDeclaration.Log.DoLogging(" PresentationWrapper.ValidatePresentationData -  Start ")
            Dim pollingSlideCount As Integer = 0
            Dim questionsForCurrentPresentation As New List(Of Question)
            pollingSlideCount = Common_Functions.CountPollingSlides(presentationObj)
            ' Keeps the questions whose PresentationID matches presID regardless of case, then
            ' groups them by slideID and takes the first of each group, leaving one entry per
            ' distinct slide.
            Dim distinctSlideIDList As List(Of Question) = (From q In CommonVariableDeclaration.lstQuestions
                                                            Where q.PresentationID.Equals(presID, StringComparison.InvariantCultureIgnoreCase)
                    Group q By q.slideID Into myGroup = Group Select myGroup.First).ToList()
            ' Valid only when the counts match exactly: questions on slides A, A and B give 2
            ' distinct slides, which is valid for 2 polling slides but not for 3.
            If distinctSlideIDList.Count = pollingSlideCount Then
                isValidPresentation = True
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PresentationWrapper.ValidatePresentationData - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PresentationWrapper.ValidatePresentationData -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try

        Return isValidPresentation
    End Function

    Public Shared Function IsOldPresentation(ByRef presentationObj As Presentation) As Boolean
        Dim oldPresentation As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PresentationWrapper.IsOldPresentation -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Stops at the first slide that has an OLE chart. An exception partway through is
            ' logged, and the result stays whatever was found before it.
            For Each currentSlide As Slide In presentationObj.Slides
                If PresentationWrapper.HasOLEChart(currentSlide) Then
                    oldPresentation = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PresentationWrapper.IsOldPresentation - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PresentationWrapper.IsOldPresentation -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        Return oldPresentation
    End Function

    Private Shared Function HasOLEChart(ByRef slideObj As Slide) As Boolean
        Dim hasOleChartBool As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" PresentationWrapper.HasOLEChart - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim chartSlideObj As Object = Nothing
            ' The OLE object is read only when ChartHelper.HasShape reports a shape named
            ' "Q&A_Charts" on this slide.
            If ChartHelper.HasShape(slideObj, "Q&A_Charts") Then
                ' A failure to read OLEFormat.Object (for instance, when the shape is not an OLE
                ' object) is swallowed. chartSlideObj then stays Nothing, so the slide does not
                ' count as having an OLE chart.
                Try
                    chartSlideObj = slideObj.Shapes("Q&A_Charts").OLEFormat.Object
                Catch ex As Exception

                End Try
                If chartSlideObj IsNot Nothing Then
                    hasOleChartBool = True
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" PresentationWrapper.HasOLEChart - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" PresentationWrapper.HasOLEChart - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        Return hasOleChartBool
    End Function

End Class
