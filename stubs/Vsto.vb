' Stand-in for the VSTO runtime, the add-in's host, which can't run here: only what the add-in calls.

Namespace Global.Microsoft.VisualStudio.Tools.Applications.Runtime

    ' Marks the add-in's class that the host creates at start.
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        ''' <summary>
        ''' The index is dropped in this stub; the runtime's StartupObjectAttribute keeps it in its
        ''' Index property.
        ''' </summary>
        Public Sub New(ByVal index As Integer)
        End Sub
    End Class

End Namespace

Namespace Global.Microsoft.Office.Tools

    ' Base of the add-in: the host runs its life through Load, Start and Unload.
    Public MustInherit Class AddInBase

        Private ReadOnly _serviceProvider As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(ByVal factory As Excel.ApplicationFactory, ByVal serviceProvider As IServiceProvider, ByVal primaryCookie As String, ByVal identifier As String)
            _serviceProvider = serviceProvider
        End Sub

        ' This host keeps no cached data.
        Protected ReadOnly Property DataHost() As Object
            Get
                Return Nothing
            End Get
        End Property

        Protected Function GetHostItem(Of T)(ByVal type As Type, ByVal cookie As String) As T
            Return DirectCast(_serviceProvider.GetService(type), T)
        End Function

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub InitializeDataBindings()
        End Sub

        Protected Overridable Function CreateRibbonExtensibilityObject() As Core.IRibbonExtensibility
            Return Nothing
        End Function

        Protected Overridable Sub FinishInitialization()
        End Sub

        Protected Sub BeginInit()
        End Sub

        Protected Sub EndInit()
        End Sub

        Protected Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Friend Sub Load()
            Initialize()
            InitializeDataBindings()
        End Sub

        ' The ribbon is asked for before Startup is raised.
        Friend Function Start() As Core.IRibbonExtensibility
            Dim ribbon As Core.IRibbonExtensibility = CreateRibbonExtensibilityObject()
            FinishInitialization()
            Return ribbon
        End Function

        Friend Sub Unload()
            OnShutdown()
        End Sub
    End Class

    Public Class CustomTaskPaneCollection
        Inherits ComponentModel.Component

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub
    End Class

    Public Class SmartTagCollection
        Inherits ComponentModel.Component

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub
    End Class

End Namespace

Namespace Global.Microsoft.Office.Tools.Excel

    Public Class ApplicationFactory

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return New Ribbon.RibbonFactory()
        End Function

        Public Function CreateCustomTaskPaneCollection(ByVal serviceProvider As IServiceProvider, ByVal hostContext As Object, ByVal primaryCookie As String, ByVal identifier As String, ByVal owner As Object) As CustomTaskPaneCollection
            Return New CustomTaskPaneCollection()
        End Function

        Public Function CreateSmartTagCollection(ByVal serviceProvider As IServiceProvider, ByVal hostContext As Object, ByVal primaryCookie As String, ByVal identifier As String, ByVal owner As Object) As SmartTagCollection
            Return New SmartTagCollection()
        End Function
    End Class

End Namespace

Namespace Global.Microsoft.Office.Tools.Ribbon

    Public Class RibbonFactory
    End Class

    Public MustInherit Class RibbonCollectionBase

        Protected Sub New(ByVal factory As RibbonFactory)
        End Sub
    End Class

End Namespace
