''' <summary>
''' Offers three shared helpers that forward to LorriDex.UtilitySimple: listing serial ports,
''' packing polling-group flags into a Long, and unpacking an Integer into flags. The last two
''' convert between PollingGroupsSimple and the LorriDex type on the way in and out.
''' </summary>
Public NotInheritable Class UtilitySimple

    Public Shared Function GetAllSerialPorts() As String()
        Return LorriDex.UtilitySimple.GetAllSerialPorts()
    End Function

    Public Shared Function ChangePollingGroupsToLong(ByVal objPollingGroup As PollingGroupsSimple) As Long
        ' objPollingGroup must not be Nothing, since its MarshallDataType is called before the
        ' forward.
        Return LorriDex.UtilitySimple.ChangePollingGroupsToLong(objPollingGroup.MarshallDataType())
    End Function

    Public Shared Function GetPollingGroups(ByVal pollingGroups As Integer) As PollingGroupsSimple
        Dim comGroups As LorriDex.PollingGroupsSimple
        Dim groups As New PollingGroupsSimple
        comGroups = LorriDex.UtilitySimple.GetPollingGroups(pollingGroups)
        groups.FourHundredOneToFiveHundred = comGroups.FourHundredOneToFiveHundred
        groups.HundredOneToTwoHundred = comGroups.HundredOneToTwoHundred
        groups.OneToHundred = comGroups.OneToHundred
        groups.ThreeHundredOneToFourHundred = comGroups.ThreeHundredOneToFourHundred
        groups.TwoHundredOneToThreeHundred = comGroups.TwoHundredOneToThreeHundred
        Return groups
    End Function

End Class
