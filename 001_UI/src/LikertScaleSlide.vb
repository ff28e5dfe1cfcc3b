Imports Microsoft.Office.Interop

''' <summary>
''' Opinion scale slide. It is built the same way as DefaultSlide and differs only in its default
''' question and answer text.
''' </summary>
Public Class LikertScaleSlide
    Inherits SlideObject

    Public Sub New()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" LikertScaleSlide.Constructor - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            _tagAutoAlignment = "True"
            ' This slide uses the same slide name tag as DefaultSlide, so that tag alone cannot
            ' tell the two slide types apart.
            _tagSlideName = "Q&A_QSlide"                'Tag Slide Name
            _tagIsPolled = "No"                         'Tag IsPolled
            _tagIsImagesAssociated = "No"               'Tag IsImagesAssociated
            _tagFirstEdit = "0"
            _questionShapName = "Q&A_questions"         'Shape name for the Question Shape
            _questionText = "What is your opinion?"            'Static text for the Question shape
            _answerShapeName = "Q&A_answers"            'Shape name for the answer shape
            ' Each option is separated by vbCr so that it becomes its own paragraph. The option
            ' count is taken from the paragraph count, which gives five options here.
            _answerText = "Strongly Agree" & vbCr & "Agree" & vbCr & "Neutral" & vbCr & "Disagree" & vbCr & "Strongly Disagree"      'Default text for the Answer shape

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" LikertScaleSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" LikertScaleSlide.Constructor - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

End Class
