' Defines the plain question slide type, which keeps SlideObject's behaviour and only supplies its
' own default tag values, shape names and placeholder prompts.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Threading.Thread


Public Class DefaultSlide
    Inherits SlideObject

    Public Sub New()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" DefaultSlide.Constructor - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' These use the same tag values and shape names as the other slide types, so code that
            ' finds shapes by "Q&A_questions" and "Q&A_answers" works on this slide too; only the
            ' prompts differ.
            _tagAutoAlignment = "True"
            _tagSlideName = "Q&A_QSlide"                'Tag Slide Name
            _tagIsPolled = "No"                         'Tag IsPolled
            _tagIsImagesAssociated = "No"               'Tag IsImagesAssociated
            _tagFirstEdit = "0"
            _questionShapName = "Q&A_questions"         'Shape name for the Question Shape
            _questionText = "Enter your question....." 'Static text for the Question shape
            _answerShapeName = "Q&A_answers"            'Shape name for the answer shape
            _answerText = "Enter your answer options....."      'Default text for the Answer shape
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" DefaultSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" DefaultSlide.Constructor - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Setting this or AnswerText only replaces the stored placeholder text; nothing on a slide
    ''' changes until the field is next written to a shape.
    ''' </summary>
    Public Property QuestionText() As String
        Get
            Return _questionText
        End Get
        Set(ByVal value As String)
            _questionText = value
        End Set
    End Property

    Public Property AnswerText() As String
        Get
            Return _answerText
        End Get
        Set(ByVal value As String)
            _answerText = value
        End Set
    End Property

End Class
