' Keeps a sign-in item's start mode and sign-in mode, and copies both into a new
' LorriDex.QuestionTypes.SignInSimple through MarshallDataType.
Namespace QuestionTypes

    Public Class SignInSimple
        Dim startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        ''' <summary>
        ''' PressKey is 0, so this initializer gives the same value an unset field would. StartMode,
        ''' by contrast, starts at StartAfresh rather than 0.
        ''' </summary>
        Dim signInModeObj As EnumsSimple.SignInMode = EnumsSimple.SignInMode.PressKey

        Friend Function MarshallDataType() As LorriDex.QuestionTypes.SignInSimple
            Dim signInObj As New LorriDex.QuestionTypes.SignInSimple
            signInObj.SignInMode = SignInMode
            signInObj.StartMode = StartMode
            Return signInObj
        End Function

        Public Property StartMode() As EnumsSimple.StartMode
            Get
                Return Me.startModeObj
            End Get
            Set(ByVal value As EnumsSimple.StartMode)
                Me.startModeObj = value
            End Set
        End Property
        Public Property SignInMode() As EnumsSimple.SignInMode
            Get
                Return Me.signInModeObj
            End Get
            Set(ByVal value As EnumsSimple.SignInMode)
                Me.signInModeObj = value
            End Set
        End Property
    End Class
End Namespace
