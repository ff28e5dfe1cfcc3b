''' <summary>
''' ThisAddIn.UpdateResetARSDataButton: enables or disables the ribbon's Reset ARS Data button
''' (Main.UpdateResetARSDataButtonHandler).
''' </summary>
Public Delegate Sub UpdateResetARSDataButtonEventHandler(ByVal SetEnable As Boolean)
