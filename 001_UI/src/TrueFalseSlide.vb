' Sets up a true/false question slide as a SlideObject, whose constructor fills the inherited tag
' and shape fields with defaults. Tag values are stored as strings, and the question and answer
' text are placeholders the user can change.
Imports Microsoft.Office.Interop
Public Class TrueFalseSlide
    Inherits SlideObject

#Region "Default Properties"

    Sub New()
        Try
            Log.WriteMessage(" TrueFalseSlide.Constructor - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            _tagAutoAlignment = "True"
            _tagSlideName = "Q&A_QSlide"
            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"
            ' Flags are kept as text ("True", "No", "0") rather than Boolean values.
            _tagFirstEdit = "0"

            'default Values
            _questionShapName = "Q&A_questions"
            _questionText = "Is the statement...?"
            _answerShapeName = "Q&A_answers"

            ' vbCr splits the answers into two lines, "True" and "False", inside the one answer
            ' shape.
            _answerText = "True" & vbCr & "False"
        Catch ex As Exception
            Log.WriteMessage(" TrueFalseSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" TrueFalseSlide.Constructor - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

#End Region

End Class
