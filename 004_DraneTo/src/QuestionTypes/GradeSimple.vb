' Keeps a grade question's start, modify and secrecy modes and a numeric grade, and copies them
' into LorriDex.QuestionTypes.GradeSimple through MarshallDataType.
Namespace QuestionTypes
    Public Class GradeSimple
        ''' <summary>
        ''' The enum fields start at each enum's Default alias: StartAfresh, Modifiable and
        ''' Classified.
        ''' </summary>
        Dim startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        Dim modifyModeObj As LorriDex.EnumsSimple.ModifyMode = EnumsSimple.ModifyMode.Modifiable
        Dim secracyModeObj As EnumsSimple.SecrecyMode = EnumsSimple.SecrecyMode.Classified
        ''' <summary>
        ''' NumericalGrade starts at 9 and accepts any Integer without a range check.
        ''' </summary>
        Dim numericalGradeObj As Integer = 9

        ''' <summary>
        ''' Builds a fresh LorriDex object per call, so two calls give separate objects holding
        ''' equal values.
        ''' </summary>
        Friend Function MarshallDataType() As LorriDex.QuestionTypes.GradeSimple
            Dim gradeObj As New LorriDex.QuestionTypes.GradeSimple
            gradeObj.ModifyMode = ModifyMode
            gradeObj.NumericalGrade = NumericalGrade
            gradeObj.SecracyMode = SecracyMode
            gradeObj.StartMode = StartMode
            Return gradeObj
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

        Public Property NumericalGrade() As Integer
            Get
                Return Me.numericalGradeObj
            End Get
            Set(ByVal value As Integer)
                Me.numericalGradeObj = value
            End Set
        End Property

    End Class
End Namespace
