' Describes a set of up to ten team labels so that a property grid can edit them and show them as
' one summary. TeamIdentification stores each label in its own String property. The TypeConverter
' attribute links the class to TeamIdentificationConverter, whose ExpandableObjectConverter base
' shows the ten properties as child rows. The converter's ConvertTo override builds the summary
' text by joining the non-empty labels with commas. Each converter method logs its start and its
' exit, logs any exception, and then returns the base converter's answer.
Imports System.ComponentModel
Imports System.Globalization
Imports TalronoEnum


''' <summary>
''' Type descriptors and property grids look up this attribute to find the converter, so removing it
''' drops both the expandable rows and the comma summary.
''' </summary>
<TypeConverter(GetType(TeamIdentificationConverter))> _
Public Class TeamIdentification
    ''' <summary>
    ''' Backing fields hold Nothing until the matching property is assigned, and ConvertTo treats
    ''' Nothing the same as an empty string.
    ''' </summary>
    Private _Team1 As String
    Private _Team2 As String
    Private _Team3 As String
    Private _Team4 As String
    Private _Team5 As String
    Private _Team6 As String
    Private _Team7 As String
    Private _Team8 As String
    Private _Team9 As String
    Private _Team10 As String

    ''' <summary>
    ''' The two-digit display names keep the rows in numeric order when the grid sorts them
    ''' alphabetically, so "Team 10" lands after "Team 09" instead of after "Team 01".
    ''' </summary>
    <DisplayName("Team 01")> _
    Public Property Team1() As String
        Get
            Return _Team1
        End Get
        Set(ByVal Value As String)
            _Team1 = Value
        End Set
    End Property

    <DisplayName("Team 02")> _
    Public Property Team2() As String
        Get
            Return _Team2
        End Get
        Set(ByVal Value As String)
            _Team2 = Value
        End Set
    End Property

    <DisplayName("Team 03")> _
    Public Property Team3() As String
        Get
            Return _Team3
        End Get
        Set(ByVal Value As String)
            _Team3 = Value
        End Set
    End Property

    <DisplayName("Team 04")> _
    Public Property Team4() As String
        Get
            Return _Team4
        End Get
        Set(ByVal Value As String)
            _Team4 = Value
        End Set
    End Property

    <DisplayName("Team 05")> _
    Public Property Team5() As String
        Get
            Return _Team5
        End Get
        Set(ByVal Value As String)
            _Team5 = Value
        End Set
    End Property

    <DisplayName("Team 06")> _
    Public Property Team6() As String
        Get
            Return _Team6
        End Get
        Set(ByVal Value As String)
            _Team6 = Value
        End Set
    End Property

    <DisplayName("Team 07")> _
    Public Property Team7() As String
        Get
            Return _Team7
        End Get
        Set(ByVal Value As String)
            _Team7 = Value
        End Set
    End Property

    <DisplayName("Team 08")> _
    Public Property Team8() As String
        Get
            Return _Team8
        End Get
        Set(ByVal Value As String)
            _Team8 = Value
        End Set
    End Property

    <DisplayName("Team 09")> _
    Public Property Team9() As String
        Get
            Return _Team9
        End Get
        Set(ByVal Value As String)
            _Team9 = Value
        End Set
    End Property

    <DisplayName("Team 10")> _
    Public Property Team10() As String
        Get
            Return _Team10
        End Get
        Set(ByVal Value As String)
            _Team10 = Value
        End Set
    End Property

End Class

''' <summary>
''' Friend scope limits direct use to this assembly, while the attribute on TeamIdentification still
''' lets type descriptors find the converter.
''' </summary>
Friend Class TeamIdentificationConverter
    Inherits ExpandableObjectConverter

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        Try
            ' Each converter method writes a Start entry first, a Return entry on its own early
            ' exit, and an End entry just before deferring to the base class.
            Log.WriteMessage(" TeamIdentificationConverter.CanConvertFrom -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' A String source type answers True at once; any other type falls through to the base
            ' converter's answer.
            If (sourceType Is GetType(String)) Then
                Log.WriteMessage(" TeamIdentificationConverter.CanConvertFrom -  Return ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                Return True
            End If

        Catch excep As Exception
            ' The exception is logged with its stack trace and not rethrown, so control continues
            ' to the base call below.
            Log.WriteMessage(" TeamIdentificationConverter.CanConvertFrom - Exception: " & excep.Message & "   -    Details: " & excep.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" TeamIdentificationConverter.CanConvertFrom -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return MyBase.CanConvertFrom(context, sourceType)

    End Function

    Public Overloads Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object

        Try
            Log.WriteMessage(" TeamIdentificationConverter.ConvertTo -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' Both conditions must hold; any other pair of value and destination type goes
            ' straight to the base ConvertTo.
            If (destinationType Is GetType(String) AndAlso TypeOf value Is TeamIdentification) Then
                Dim teamIdentificationValue As TeamIdentification = DirectCast(value, TeamIdentification)
                ' Starting at Nothing works because VB's & operator treats Nothing as an empty
                ' string when later pieces are appended.
                Dim result As String = Nothing
                ' Team1 is taken without a separator, as the first piece of the list.
                If Not String.IsNullOrEmpty(teamIdentificationValue.Team1) Then
                    result = teamIdentificationValue.Team1
                End If

                ' Each later team adds "," plus its value only when non-empty, so Team1 "A", Team2
                ' empty and Team3 "C" give "A,C".
                If Not String.IsNullOrEmpty(teamIdentificationValue.Team2) Then
                    result = result & "," & teamIdentificationValue.Team2
                End If

                If Not String.IsNullOrEmpty(teamIdentificationValue.Team3) Then
                    result = result & "," & teamIdentificationValue.Team3
                End If

                If Not String.IsNullOrEmpty(teamIdentificationValue.Team4) Then
                    result = result & "," & teamIdentificationValue.Team4
                End If

                If Not String.IsNullOrEmpty(teamIdentificationValue.Team5) Then
                    result = result & "," & teamIdentificationValue.Team5
                End If

                If Not String.IsNullOrEmpty(teamIdentificationValue.Team6) Then
                    result = result & "," & teamIdentificationValue.Team6
                End If

                If Not String.IsNullOrEmpty(teamIdentificationValue.Team7) Then
                    result = result & "," & teamIdentificationValue.Team7
                End If

                If Not String.IsNullOrEmpty(teamIdentificationValue.Team8) Then
                    result = result & "," & teamIdentificationValue.Team8
                End If

                If Not String.IsNullOrEmpty(teamIdentificationValue.Team9) Then
                    result = result & "," & teamIdentificationValue.Team9
                End If

                If Not String.IsNullOrEmpty(teamIdentificationValue.Team10) Then
                    result = result & "," & teamIdentificationValue.Team10
                End If

                Log.WriteMessage(" TeamIdentificationConverter.ConvertTo -  Return ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                ' When all ten properties are Nothing or empty, result is still Nothing, and that
                ' is what gets returned.
                Return result
            End If

        Catch excep As Exception
            ' Any failure while reading or joining the properties is logged and swallowed, and the
            ' base conversion below supplies the value instead.
            Log.WriteMessage(" TeamIdentificationConverter.ConvertTo - Exception: " & excep.Message & "   -    Details: " & excep.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" TeamIdentificationConverter.ConvertTo -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        ' This is reached for every other destination type, for values that are not
        ' TeamIdentification, and after a caught exception.
        Return MyBase.ConvertTo(context, culture, value, destinationType)


    End Function

    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
        Try
            Log.WriteMessage(" TeamIdentificationConverter.CanConvertTo -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' Only the TeamIdentification type itself gets a True here; a String destination is
            ' decided by the base converter below.
            If (destinationType Is GetType(TeamIdentification)) Then
                Log.WriteMessage(" TeamIdentificationConverter.CanConvertTo -  Return ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                Return True
            End If

        Catch excep As Exception
            Log.WriteMessage(" TeamIdentificationConverter.CanConvertTo - Exception: " & excep.Message & "   -    Details: " & excep.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" TeamIdentificationConverter.CanConvertTo -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        ' The base ExpandableObjectConverter decides every destination type other than
        ' TeamIdentification, and also answers after any logged exception.
        Return MyBase.CanConvertTo(context, destinationType)
    End Function
End Class
