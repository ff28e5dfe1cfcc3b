' Creates slide objects by class name through reflection. GetSlideObject looks up "UI." plus the
' given name in the running assembly, creates it with its parameterless constructor and casts the
' result to SlideObject.
Imports CommonFunctions
Public Class SlideFactory

    Public Shared Function GetSlideObject(className As String) As SlideObject
        Dim slide As SlideObject = Nothing
        Try
            Log.WriteMessage(" SlideFactory.GetSlideObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            slide = DirectCast(System.Activator.CreateInstance(System.Reflection.Assembly.GetExecutingAssembly().[GetType]("UI." & className)), SlideObject)
        Catch ex As Exception
            Log.WriteMessage(" SlideFactory.GetSlideObject - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" SlideFactory.GetSlideObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Returns Nothing when the type is not found, cannot be created or is not a SlideObject,
        ' because the exception is logged and slide keeps its initial value.
        Return slide
    End Function
End Class
