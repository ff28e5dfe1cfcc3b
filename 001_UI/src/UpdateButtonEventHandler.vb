''' <summary>
''' ThisAddIn.UpdateButton: asks the ribbon to refresh the base-status button (Main.UpdateBaseButtonChanges).
''' </summary>
Public Delegate Sub UpdateButtonEventHandler()
