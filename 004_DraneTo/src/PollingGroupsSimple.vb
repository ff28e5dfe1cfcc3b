''' <summary>
''' Carries five Boolean flags, each named for a block of one hundred numbers from 1 to 500, and
''' converts them to and from LorriDex.PollingGroupsSimple, which has the same five properties. The
''' instance MarshallDataType builds the LorriDex object that
''' UtilitySimple.ChangePollingGroupsToLong hands on. The Shared overload reads the same five
''' properties from any object by late binding, which compiles only with Option Strict Off.
''' </summary>
Public Class PollingGroupsSimple
    ''' <summary>
    ''' All five flags start False, so a new instance selects no group until a property is set.
    ''' </summary>
    Private _OneToHundred As Boolean = False
    Private _HundredOneToTwoHundred As Boolean = False
    Private _TwoHundredOneToThreeHundred As Boolean = False
    Private _ThreeHundredOneToFourHundred As Boolean = False
    Private _FourHundredOneToFiveHundred As Boolean = False

    ''' <summary>
    ''' Copies each flag into a new LorriDex object; that object keeps the values of this moment,
    ''' and later changes here do not reach it.
    ''' </summary>
    Friend Function MarshallDataType() As LorriDex.PollingGroupsSimple
        Dim obj As New LorriDex.PollingGroupsSimple
        obj.FourHundredOneToFiveHundred = FourHundredOneToFiveHundred
        obj.HundredOneToTwoHundred = HundredOneToTwoHundred
        obj.OneToHundred = OneToHundred
        obj.ThreeHundredOneToFourHundred = ThreeHundredOneToFourHundred
        obj.TwoHundredOneToThreeHundred = TwoHundredOneToThreeHundred
        Return obj
    End Function

    ''' <summary>
    ''' Looks up each property by name at run time. A source without one raises
    ''' MissingMemberException, and a Nothing argument fails on the first read.
    ''' </summary>
    Friend Shared Function MarshallDataType(ByVal comObject As Object) As PollingGroupsSimple
        Dim obj As New PollingGroupsSimple
        obj.FourHundredOneToFiveHundred = comObject.FourHundredOneToFiveHundred
        obj.HundredOneToTwoHundred = comObject.HundredOneToTwoHundred
        obj.OneToHundred = comObject.OneToHundred
        obj.ThreeHundredOneToFourHundred = comObject.ThreeHundredOneToFourHundred
        obj.TwoHundredOneToThreeHundred = comObject.TwoHundredOneToThreeHundred

        Return obj
    End Function

    Public Property OneToHundred() As Boolean
        Get
            Return Me._OneToHundred
        End Get
        Set(ByVal value As Boolean)
            Me._OneToHundred = value
        End Set
    End Property

    Public Property HundredOneToTwoHundred() As Boolean
        Get
            Return Me._HundredOneToTwoHundred
        End Get
        Set(ByVal value As Boolean)
            Me._HundredOneToTwoHundred = value
        End Set
    End Property

    Public Property TwoHundredOneToThreeHundred() As Boolean
        Get
            Return Me._TwoHundredOneToThreeHundred
        End Get
        Set(ByVal value As Boolean)
            Me._TwoHundredOneToThreeHundred = value
        End Set
    End Property

    Public Property ThreeHundredOneToFourHundred() As Boolean
        Get
            Return Me._ThreeHundredOneToFourHundred
        End Get
        Set(ByVal value As Boolean)
            Me._ThreeHundredOneToFourHundred = value
        End Set
    End Property


    Public Property FourHundredOneToFiveHundred() As Boolean
        Get
            Return Me._FourHundredOneToFiveHundred
        End Get
        Set(ByVal value As Boolean)
            Me._FourHundredOneToFiveHundred = value
        End Set
    End Property
End Class
