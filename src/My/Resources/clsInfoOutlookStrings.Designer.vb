Option Strict Off
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class clsInfoOutlookStrings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Serienmail.clsInfoOutlookStrings", GetType(clsInfoOutlookStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property ExchangeCacheDisconnected() As String
            Get
                Return ResourceManager.GetString("ExchangeCacheDisconnected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExchangeCacheHeaders() As String
            Get
                Return ResourceManager.GetString("ExchangeCacheHeaders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExchangeCacheHeadersHeadersText() As String
            Get
                Return ResourceManager.GetString("ExchangeCacheHeadersHeadersText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExchangeCacheMode() As String
            Get
                Return ResourceManager.GetString("ExchangeCacheMode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExchangeCacheOffline() As String
            Get
                Return ResourceManager.GetString("ExchangeCacheOffline", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExchangeDisconnected() As String
            Get
                Return ResourceManager.GetString("ExchangeDisconnected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExchangeOnline() As String
            Get
                Return ResourceManager.GetString("ExchangeOnline", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoExchange() As String
            Get
                Return ResourceManager.GetString("NoExchange", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoExchangeOffline() As String
            Get
                Return ResourceManager.GetString("NoExchangeOffline", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Unknown() As String
            Get
                Return ResourceManager.GetString("Unknown", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
