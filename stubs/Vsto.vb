' Stand-in for the Visual Studio Tools for Office runtime, which can't be had here. It holds only
' the members that ThisAddIn, Globals and the example call, and loads an add-in as the runtime
' would: the host hands in a service provider that gives out its own objects.

Namespace Microsoft.VisualStudio.Tools.Office

    ''' <summary>
    ''' The calls a host makes to load and unload an add-in.
    ''' </summary>
    Public Interface IOfficeEntryPoint
        Sub Initialize(ByVal hostContext As IServiceProvider)
        Sub InitializeDataBindings()
        Sub FinishInitialization()
        Sub OnShutdown()
    End Interface

End Namespace

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime

    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(ByVal index As Integer)
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Tools

    Public Class AddIn
        Implements Microsoft.VisualStudio.Tools.Office.IOfficeEntryPoint

        Private Context As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(ByVal primaryCookie As String, ByVal identifier As String)
        End Sub

        ''' <summary>
        ''' The service provider the host handed in when it loaded the add-in.
        ''' </summary>
        Protected ReadOnly Property HostContext() As IServiceProvider
            Get
                Return Context
            End Get
        End Property

        Protected ReadOnly Property ItemProvider() As IServiceProvider
            Get
                Return Context
            End Get
        End Property

        ''' <summary>
        ''' No document carries cached data here.
        ''' </summary>
        Protected ReadOnly Property DataHost() As Object
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Hands out the host's object of the given type, such as Word's Application.
        ''' </summary>
        Protected Function GetHostItem(Of T)(ByVal type As Type, ByVal primaryCookie As String) As T
            Return CType(Context.GetService(type), T)
        End Function

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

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

        Private Sub Load(ByVal hostContext As IServiceProvider) Implements Microsoft.VisualStudio.Tools.Office.IOfficeEntryPoint.Initialize
            Context = hostContext
            Initialize()
        End Sub

        Private Sub BindData() Implements Microsoft.VisualStudio.Tools.Office.IOfficeEntryPoint.InitializeDataBindings
            InitializeDataBindings()
        End Sub

        Private Sub Finish() Implements Microsoft.VisualStudio.Tools.Office.IOfficeEntryPoint.FinishInitialization
            FinishInitialization()
        End Sub

        Private Sub Unload() Implements Microsoft.VisualStudio.Tools.Office.IOfficeEntryPoint.OnShutdown
            OnShutdown()
        End Sub
    End Class

    ''' <summary>
    ''' The add-in's task panes; this add-in adds none.
    ''' </summary>
    Public Class CustomTaskPaneCollection
        Implements IDisposable

        Public Sub New(ByVal itemProvider As IServiceProvider, ByVal serviceProvider As IServiceProvider, ByVal primaryCookie As String, ByVal container As Object, ByVal identifier As String)
        End Sub

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    ''' <summary>
    ''' The add-in's ribbons; this add-in has none.
    ''' </summary>
    Public Class RibbonReadOnlyCollection

        Protected Sub New()
        End Sub
    End Class

End Namespace
