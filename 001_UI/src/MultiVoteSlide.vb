''' <summary>
''' Sets the default tag values and placeholder shape names for a multiple-vote slide by assigning
''' fields it does not declare itself. Auto alignment is on, the slide starts as not polled and
''' without images, the first-edit tag starts at 0, and the question and answer shapes get their
''' names and prompt texts. Any exception during these assignments is logged rather than thrown, and
''' the constructor logs its start and end.
''' </summary>
Public Class MultiVoteSlide
    Inherits SlideObject

    Public Sub New()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" MultiVoteSlide.Constructor - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ''Tag Values:


            _tagAutoAlignment = "True"
            _tagSlideName = "MultiVoteSlide"

            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"

            _tagFirstEdit = "0"


            'question slide shape names:
            _questionShapName = "Q&A_questions"
            _questionText = "Enter your question....."

            _answerShapeName = "Q&A_answers"
            _answerText = "Enter your answer options....."
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" MultiVoteSlide.Constructor - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" MultiVoteSlide.Constructor - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

End Class
