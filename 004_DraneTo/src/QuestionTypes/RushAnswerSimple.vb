' Keeps only a start mode, StartAfresh unless set, and copies it into a new
' LorriDex.QuestionTypes.RushAnswerSimple each time MarshallDataType is called.
Namespace QuestionTypes
    Public Class RushAnswerSimple

        Dim startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh

        Friend Function MarshallDataType() As LorriDex.QuestionTypes.RushAnswerSimple
            Dim rushObj As New LorriDex.QuestionTypes.RushAnswerSimple
            rushObj.StartMode = StartMode
            Return rushObj
        End Function

        Public Property StartMode() As EnumsSimple.StartMode
            Get
                Return Me.startModeObj
            End Get
            Set(ByVal value As EnumsSimple.StartMode)
                Me.startModeObj = value
            End Set
        End Property

    End Class
End Namespace
