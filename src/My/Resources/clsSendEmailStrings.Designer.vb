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
    Friend Class clsSendEmailStrings
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Serienmail.clsSendEmailStrings", GetType(clsSendEmailStrings).Assembly)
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
        
        Friend Shared ReadOnly Property AbortByUser() As String
            Get
                Return ResourceManager.GetString("AbortByUser", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Column() As String
            Get
                Return ResourceManager.GetString("Column", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EmailAddress() As String
            Get
                Return ResourceManager.GetString("EmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorAttachment() As String
            Get
                Return ResourceManager.GetString("ErrorAttachment", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMissingAttachment() As String
            Get
                Return ResourceManager.GetString("ErrorMissingAttachment", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMissingEmailAddress() As String
            Get
                Return ResourceManager.GetString("ErrorMissingEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMissingLinkText() As String
            Get
                Return ResourceManager.GetString("ErrorMissingLinkText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoEmailAddress() As String
            Get
                Return ResourceManager.GetString("ErrorNoEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoHyperlink() As String
            Get
                Return ResourceManager.GetString("ErrorNoHyperlink", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoValidEmailAddress() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoValidHyperlink() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidHyperlink", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorPlaceHolderBlank() As String
            Get
                Return ResourceManager.GetString("ErrorPlaceHolderBlank", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorPlaceHolderNoDate() As String
            Get
                Return ResourceManager.GetString("ErrorPlaceHolderNoDate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorPlaceHolderNotInDatasource() As String
            Get
                Return ResourceManager.GetString("ErrorPlaceHolderNotInDatasource", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InDatasource() As String
            Get
                Return ResourceManager.GetString("InDatasource", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageError() As String
            Get
                Return ResourceManager.GetString("MessageError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PlaceholderNoLinkInfo() As String
            Get
                Return ResourceManager.GetString("PlaceholderNoLinkInfo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PlaceholderNoLinkNumber() As String
            Get
                Return ResourceManager.GetString("PlaceholderNoLinkNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PlaceholderNoLinkText() As String
            Get
                Return ResourceManager.GetString("PlaceholderNoLinkText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Row() As String
            Get
                Return ResourceManager.GetString("Row", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TestEmail() As String
            Get
                Return ResourceManager.GetString("TestEmail", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
