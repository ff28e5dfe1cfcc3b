' Stand-in for the VSTO runtime's add-in side (Microsoft.Office.Tools: AddInBase, Factory,
' CustomTaskPaneCollection), written from the calls in 001_UI's ThisAddIn and Globals. The host
' program (stubs/Host) plays the VSTO loader: it constructs the add-in with a Factory and a
' service provider that hands out the host's Application, then calls LoadAddIn, CreateRibbons and
' UnloadAddIn.
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Tools

    Public Class AddInBase
        Private ReadOnly _factory As Factory
        Private ReadOnly _serviceProvider As IServiceProvider
        Private ReadOnly _dataHost As New CachedDataHost

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(ByVal factory As Factory, ByVal serviceProvider As IServiceProvider, ByVal primaryCookie As String, ByVal identifier As String)
            _factory = factory
            _serviceProvider = serviceProvider
        End Sub

        Protected ReadOnly Property DataHost As CachedDataHost
            Get
                Return _dataHost
            End Get
        End Property

        ''' <summary>The host item of that type, as the host's service provider gives it.</summary>
        Protected Function GetHostItem(Of T)(ByVal type As Type, ByVal name As String) As T
            Return CType(_serviceProvider.GetService(type), T)
        End Function

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub InitializeDataBindings()
        End Sub

        Protected Overridable Sub FinishInitialization()
        End Sub

        Protected Overridable Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Function CreateRibbonObjects() As RibbonBase()
            Return New RibbonBase() {}
        End Function

        Protected Sub BeginInit()
        End Sub

        Protected Sub EndInit()
        End Sub

        ' The loader's side: what the host calls when it loads and unloads the add-in.
        Public Sub LoadAddIn()
            Initialize()
            InitializeDataBindings()
            FinishInitialization()
        End Sub

        Public Function CreateRibbons() As RibbonBase()
            Return CreateRibbonObjects()
        End Function

        Public Sub UnloadAddIn()
            OnShutdown()
        End Sub
    End Class

    ''' <summary>Members the add-in keeps in the document's data cache.</summary>
    Public Class CachedDataHost
        Private ReadOnly _cached As New HashSet(Of String)

        Public ReadOnly Property IsCacheInitialized As Boolean
            Get
                Return _cached.Count > 0
            End Get
        End Property

        ' Documents of this host carry no data cache, so there is nothing to fill from.
        Public Sub FillCachedData(ByVal hostObject As Object)
        End Sub

        Public Function NeedsFill(ByVal hostObject As Object, ByVal memberName As String) As Boolean
            Return False
        End Function

        Public Sub StartCaching(ByVal hostObject As Object, ByVal memberName As String)
            _cached.Add(memberName)
        End Sub

        Public Sub StopCaching(ByVal hostObject As Object, ByVal memberName As String)
            _cached.Remove(memberName)
        End Sub

        Public Function IsCached(ByVal hostObject As Object, ByVal memberName As String) As Boolean
            Return _cached.Contains(memberName)
        End Function
    End Class

    Public Class Factory
        Private ReadOnly _ribbonFactory As New RibbonFactory

        Public Function GetRibbonFactory() As RibbonFactory
            Return _ribbonFactory
        End Function

        Public Function CreateCustomTaskPaneCollection(ByVal host As Object, ByVal container As Object, ByVal primaryCookie As String, ByVal identifier As String, ByVal owner As Object) As CustomTaskPaneCollection
            Return New CustomTaskPaneCollection
        End Function
    End Class

    ''' <summary>The add-in's task panes; it never adds one, so only the designer's calls are here.</summary>
    Public Class CustomTaskPaneCollection
        Implements IDisposable

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime

    <AttributeUsage(AttributeTargets.Class, AllowMultiple:=True)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(ByVal order As Integer)
        End Sub
    End Class

End Namespace
