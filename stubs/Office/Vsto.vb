' Stand-in for the VSTO runtime (Microsoft.Office.Tools.*): the add-in base class, its factory
' and the ribbon / form-region collections that ThisAddIn.Designer.vb names. Called members only;
' the host (stubs/OutlookHost) does what the VSTO loader does in Outlook.
Imports System.Collections.ObjectModel

Namespace Microsoft.Office.Tools
    Public Interface Factory
        Function GetRibbonFactory() As Ribbon.RibbonFactory
    End Interface
End Namespace

Namespace Microsoft.Office.Tools.Ribbon
    Public Class RibbonFactory
    End Class

    Public MustInherit Class RibbonCollectionBase
        Protected Sub New(factory As RibbonFactory)
        End Sub

        ' No designer ribbons exist here, so a window has none: the collection is empty.
        Protected Function GetRibbonContextCollection(Of T)(contextWindow As Object) As T
            Return Nothing
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Outlook
    Public Interface Factory
        Inherits Global.Microsoft.Office.Tools.Factory
    End Interface

    ''' <summary>The factory the host hands to the add-in.</summary>
    Public Class HostFactory
        Implements Factory

        Public Function GetRibbonFactory() As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory Implements Global.Microsoft.Office.Tools.Factory.GetRibbonFactory
            Return New Global.Microsoft.Office.Tools.Ribbon.RibbonFactory()
        End Function
    End Class

    Public Interface IFormRegion
    End Interface

    Public MustInherit Class FormRegionCollectionBase
        Inherits ReadOnlyCollection(Of IFormRegion)

        Protected Sub New(list As IList(Of IFormRegion))
            MyBase.New(list)
        End Sub
    End Class

    ''' <summary>
    ''' Base class of ThisAddIn. The host creates the add-in with its factory and a service
    ''' provider that hands out the host items (the Outlook Application), then calls Initialize,
    ''' OnStartup and RequestService as the VSTO loader does.
    ''' </summary>
    Public MustInherit Class OutlookAddInBase
        Private ReadOnly _factory As Factory
        Private ReadOnly _serviceProvider As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(factory As Factory, serviceProvider As IServiceProvider)
            _factory = factory
            _serviceProvider = serviceProvider
        End Sub

        Protected ReadOnly Property Factory As Factory
            Get
                Return _factory
            End Get
        End Property

        Protected Function GetHostItem(Of T)(type As Type, name As String) As T
            Return CType(_serviceProvider.GetService(type), T)
        End Function

        Public Overridable Sub Initialize()
        End Sub

        Public Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Function CreateRibbonExtensibilityObject() As Global.Microsoft.Office.Core.IRibbonExtensibility
            Return Nothing
        End Function

        ''' <summary>Office asks for the ribbon by the GUID of IRibbonExtensibility.</summary>
        Public Function RequestService(serviceGuid As Guid) As Object
            If serviceGuid = GetType(Global.Microsoft.Office.Core.IRibbonExtensibility).GUID Then
                Return CreateRibbonExtensibilityObject()
            End If
            Return Nothing
        End Function

        ' No form regions are registered here.
        Public Function GetFormRegions() As IList(Of IFormRegion)
            Return New List(Of IFormRegion)
        End Function

        Public Function GetFormRegions(explorer As Global.Microsoft.Office.Interop.Outlook.Explorer, type As Type) As IList(Of IFormRegion)
            Return New List(Of IFormRegion)
        End Function

        Public Function GetFormRegions(inspector As Global.Microsoft.Office.Interop.Outlook.Inspector, type As Type) As IList(Of IFormRegion)
            Return New List(Of IFormRegion)
        End Function
    End Class
End Namespace
