' Stand-in for the VSTO ribbon classes (Microsoft.Office.Tools.Ribbon), written from the calls in
' 001_UI's Main designer code, Main and Common_Functions. The controls only hold what the add-in
' sets; the host program (stubs/Host) draws them, raises Load through PerformLoad and Click
' through PerformClick.
Imports System.Drawing
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControl
        Public Property Name As String = String.Empty
        Public Property Label As String = String.Empty
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property ControlSize As RibbonControlSize
        Public Property Image As Image
        Public Property ShowImage As Boolean
        Public Property ScreenTip As String = String.Empty
        Public Property SuperTip As String = String.Empty
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Event Click As EventHandler(Of RibbonControlEventArgs)

        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonSplitButton
        Inherits RibbonControl

        Public Event Click As EventHandler(Of RibbonControlEventArgs)
        Public ReadOnly Property Items As New Collection(Of RibbonControl)
        Public Property ItemSize As RibbonControlSize

        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl

        Public ReadOnly Property Items As New Collection(Of RibbonControl)
        Public Property ItemSize As RibbonControlSize
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl

        Public ReadOnly Property Items As New Collection(Of RibbonControl)

        ' Layout is the host's: it draws the group from Items when it shows the ribbon.
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonControl

        Public ReadOnly Property Groups As New Collection(Of RibbonGroup)
        Public Property KeyTip As String = String.Empty

        ''' <summary>
        ''' Unlike VSTO's RibbonTab, whose SuspendLayout, ResumeLayout and PerformLayout defer and
        ''' then apply the tab's layout, these three do nothing in this stub. The host lays the tab
        ''' out from Groups when it shows the ribbon.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    ''' <summary>Creates the controls; keeps the ribbons built over it for RibbonCollectionBase.</summary>
    Public Class RibbonFactory
        Friend ReadOnly Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function

        Public Function CreateRibbonSplitButton() As RibbonSplitButton
            Return New RibbonSplitButton
        End Function

        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function
    End Class

    Public Class RibbonBase
        Private ReadOnly _factory As RibbonFactory

        Public Event Load As EventHandler(Of RibbonUIEventArgs)

        Protected Sub New(ByVal factory As RibbonFactory)
            _factory = factory
            factory.Ribbons.Add(Me)
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
            Get
                Return _factory
            End Get
        End Property

        Public ReadOnly Property Tabs As New Collection(Of RibbonTab)
        Public Property Name As String = String.Empty
        Public Property RibbonType As String = String.Empty

        ''' <summary>Called by the host once it has loaded the ribbon.</summary>
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub
    End Class

    Public Class RibbonCollectionBase
        Private ReadOnly _factory As RibbonFactory

        Protected Sub New(ByVal factory As RibbonFactory)
            _factory = factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return _factory.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

End Namespace
