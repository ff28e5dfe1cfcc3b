Imports System.CodeDom.Compiler
Imports Microsoft.VisualStudio.Tools.Applications.Runtime

<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
    Inherits Global.Microsoft.Office.Tools.AddInBase

    ''' <summary>The ribbons the host loads for this add-in: the designer ribbon Main.</summary>
    Protected Overrides Function CreateRibbonObjects() As Global.Microsoft.Office.Tools.Ribbon.RibbonBase()
        Return New Global.Microsoft.Office.Tools.Ribbon.RibbonBase() {New Main()}
    End Function

End Class
