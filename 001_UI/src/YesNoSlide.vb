' Defines a preset slide type whose constructor fills the tag and shape fields inherited from
' SlideObject with defaults for a yes/no question. The slide gets one question shape and one
' answer shape, each with starting text.
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Windows.Forms
Imports Pres = Microsoft.Office.Interop.PowerPoint
Imports CommonFunctions
Public Class YesNoSlide
    Inherits SlideObject

    Public Sub New()
        Try
            Log.WriteMessage(" YesNoSlide.Constructor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Tag values are stored as strings, even the flag-like and numeric ones such as "True"
            ' and "0".
            _tagAutoAlignment = "True"
            _tagSlideName = "Q&A_QSlide"
            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"
            _tagFirstEdit = "0"
            _questionShapName = "Q&A_questions"
            _questionText = "Do you agree?"
            _answerShapeName = "Q&A_answers"
            ' Chr(13) is a carriage return, so the answer shape starts with two lines: Yes and No.
            _answerText = "Yes" & Chr(13) & "No"
        Catch ex As Exception
            Log.WriteMessage(" YesNoSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" YesNoSlide.Constructor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
