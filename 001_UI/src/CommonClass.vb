' Supplies the drop-down lists of the slide settings grid through TypeConverter classes.
' ChoiceConverter holds the key of one setting, and its GetStandardValues asks GetChoices for the
' list. By default GetChoices builds a new NewSettings on every call and returns the list stored
' under that key. Most subclasses only pass their key. YesNoClass returns a fixed list, and
' CountDownSoundClass returns the files it finds in a folder; both pass Nothing as the key because
' their own GetChoices never reads it.
Imports System.ComponentModel
Imports System.IO

''' <summary>
''' The choice lists of the slide settings grid (SlideLevelSettings). Each nested class is the
''' TypeConverter of one property and offers as its drop-down the choices the settings dialog offers
''' for the same setting (NewSettings.GetCollection), so the grid and the dialog cannot disagree.
''' </summary>
Public Class CommonClass

    ''' <summary>
    ''' Offers only the choices of one setting; a value typed in that is not a choice is refused.
    ''' </summary>
    Public MustInherit Class ChoiceConverter
        Inherits StringConverter

        ''' <summary>
        ''' The lookup key into NewSettings.GetCollection. It is Nothing in the subclasses that
        ''' override GetChoices.
        ''' </summary>
        Private ReadOnly _settingName As String

        ''' <param name="settingName">The key of the choices in NewSettings.GetCollection.</param>
        Protected Sub New(ByVal settingName As String)
            _settingName = settingName
        End Sub

        ''' <summary>
        ''' Subclasses override this to supply a fixed or computed list instead of the NewSettings
        ''' one.
        ''' </summary>
        Protected Overridable Function GetChoices() As String()
            Return New NewSettings().GetCollection()(_settingName)
        End Function

        ''' <summary>
        ''' Returning True makes the grid show a drop-down for the property.
        ''' </summary>
        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
            Dim choices As String() = New String() {}
            ' Any exception from GetChoices is logged here, and the empty array is returned. The
            ' grid then shows no choices instead of failing.
            Try
                choices = GetChoices()
            Catch ex As Exception
                Log.WriteMessage(" CommonClass.GetStandardValues - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            End Try
            Return New StandardValuesCollection(choices)
        End Function
    End Class

    Public Class YesNoClass
        Inherits ChoiceConverter
        Public Sub New()
            ' The list is fixed, so no key is needed.
            MyBase.New(Nothing)
        End Sub
        Protected Overrides Function GetChoices() As String()
            Return New String() {"Yes", "No"}
        End Function
    End Class

    ''' <summary>
    ''' The sound files (.wav) of SupportPathString\Sounds, by file name, as the countdown looks a
    ''' bare name up there.
    ''' </summary>
    Public Class CountDownSoundClass
        Inherits ChoiceConverter
        Public Sub New()
            ' No key is needed, because the list comes from the folder contents.
            MyBase.New(Nothing)
        End Sub
        Protected Overrides Function GetChoices() As String()
            ' If SupportPathString is Nothing, Path.Combine throws. GetStandardValues then catches
            ' the exception and the list is empty.
            Dim soundsFolder As String = Path.Combine(SupportPathString, "Sounds")
            If Not Directory.Exists(soundsFolder) Then
                ' With no Sounds folder, only the default sound is offered, so the grid still has
                ' a valid value.
                Return New String() {COUNTDOWNSOUND_DEFAULTVALUE}
            End If
            ' Only bare file names are offered, so "…\Sounds\TicToc.wav" becomes "TicToc.wav". A
            ' folder that exists but holds no .wav file gives an empty list.
            Return Directory.GetFiles(soundsFolder, "*.wav").Select(Function(file) Path.GetFileName(file)).ToArray()
        End Function
    End Class

    ''' <summary>
    ''' From here on each class only passes its key, which must match a key of
    ''' NewSettings.GetCollection exactly.
    ''' </summary>
    Public Class BulletFormatClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("AnswerBulletFormat")
        End Sub
    End Class

    Public Class PointsToClockClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("PointsToClock")
        End Sub
    End Class

    Public Class AnswerNowStyleClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("AnswerNowStyle")
        End Sub
    End Class

    Public Class ColorValueClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("ChartColor")
        End Sub
    End Class

    Public Class ChartTypeClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("ChartType")
        End Sub
    End Class

    Public Class ChartVotesViewClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("VotesView")
        End Sub
    End Class

    Public Class XAxisLabelsClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("XAxisLabel")
        End Sub
    End Class

    Public Class ChartModelClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("ChartModel")
        End Sub
    End Class

    ''' <summary>
    ''' CountDownClockIndicator uses the chosen style as the name of the .png file it loads for the
    ''' clock.
    ''' </summary>
    Public Class CountDownStyleClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("CountdownStyle")
        End Sub
    End Class

    Public Class GridFillStyleClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("GridFillStyle")
        End Sub
    End Class

    Public Class GridTextStyleClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("GridTextStyle")
        End Sub
    End Class

    Public Class ResponseCounterStyleClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("ResponseCounterStyle")
        End Sub
    End Class

    Public Class ResponseCounterDisplayValueClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("ResponseCounterDisplayValue")
        End Sub
    End Class

    Public Class CorrectAnswerIndicatorClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("CorrectAnswerIndicator")
        End Sub
    End Class

    Public Class MultipleResponseDivisorClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("MultipleResponseDivisor")
        End Sub
    End Class

    Public Class ShowResultsClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("ShowResults")
        End Sub
    End Class

    Public Class ShowControlBarClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("ShowControlBar")
        End Sub
    End Class

    ''' <summary>
    ''' CountDownClockIndicator uses this setting as the colour folder under
    ''' ImagesPathString\objects, so each choice names such a folder.
    ''' </summary>
    Public Class InsertObjectUsingColorClass
        Inherits ChoiceConverter
        Public Sub New()
            MyBase.New("InsertObjectUsingColor")
        End Sub
    End Class

End Class
