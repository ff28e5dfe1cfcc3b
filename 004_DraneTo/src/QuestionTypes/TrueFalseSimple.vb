' Keeps a true/false question's start, modify, secrecy and answer modes, and copies the four into
' a new LorriDex.QuestionTypes.TrueFalseSimple through MarshallDataType.
Namespace QuestionTypes
    Public Class TrueFalseSimple

        Dim startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        ''' <summary>
        ''' ModifyMode and SecracyMode start at Modifiable and Classified, the Default alias of each
        ''' enum.
        ''' </summary>
        Dim modifyModeObj As LorriDex.EnumsSimple.ModifyMode = EnumsSimple.ModifyMode.Modifiable
        Dim secracyModeObj As EnumsSimple.SecrecyMode = EnumsSimple.SecrecyMode.Classified
        ''' <summary>
        ''' Starts at YesNo (2) rather than TrueFalse (1). TrueFalseMode has no 0 member, so this
        ''' initializer keeps the field on a named value until a caller assigns one.
        ''' </summary>
        Dim trueFalseModeObj As EnumsSimple.TrueFalseMode = EnumsSimple.TrueFalseMode.YesNo

        ''' <summary>
        ''' Takes a snapshot; the returned object does not follow later changes to these properties.
        ''' </summary>
        Friend Function MarshallDataType() As LorriDex.QuestionTypes.TrueFalseSimple
            Dim trueFalseObj As New LorriDex.QuestionTypes.TrueFalseSimple
            trueFalseObj.ModifyMode = ModifyMode
            trueFalseObj.SecracyMode = SecracyMode
            trueFalseObj.StartMode = StartMode
            trueFalseObj.TrueFalseMode = TrueFalseMode
            Return trueFalseObj
        End Function

        Public Property StartMode() As EnumsSimple.StartMode
            Get
                Return Me.startModeObj
            End Get
            Set(ByVal value As EnumsSimple.StartMode)
                Me.startModeObj = value
            End Set
        End Property
        Public Property ModifyMode() As LorriDex.EnumsSimple.ModifyMode
            Get
                Return Me.modifyModeObj
            End Get
            Set(ByVal value As LorriDex.EnumsSimple.ModifyMode)
                Me.modifyModeObj = value
            End Set
        End Property

        Public Property SecracyMode() As EnumsSimple.SecrecyMode
            Get
                Return Me.secracyModeObj
            End Get
            Set(ByVal value As EnumsSimple.SecrecyMode)
                Me.secracyModeObj = value
            End Set
        End Property
        Public Property TrueFalseMode() As EnumsSimple.TrueFalseMode
            Get
                Return Me.trueFalseModeObj
            End Get
            Set(ByVal value As EnumsSimple.TrueFalseMode)
                Me.trueFalseModeObj = value
            End Set
        End Property

    End Class
End Namespace
