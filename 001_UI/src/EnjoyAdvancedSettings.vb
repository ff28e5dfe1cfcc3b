''' <summary>
''' Advanced settings for Enjoy bases: the ProVote advanced settings dialog over the Enjoy bases listed by the
''' Base Manager (EnjoyBaseSettingsDataTable).
''' </summary>
Public Class EnjoyAdvancedSettings
    Inherits ProvoteAdvanceSettings

    Public Sub New()
        Name = "EnjoyAdvancedSettings"
        Text = "Enjoy Advanced Settings"
    End Sub

    Protected Overrides Function BasesTable() As DataTable
        Return EnjoyBaseSettingsDataTable
    End Function

End Class
