Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class RibbonStrings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Serienmail.RibbonStrings", GetType(RibbonStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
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
        
        Friend Shared ReadOnly Property ActivateContactsView() As String
            Get
                Return ResourceManager.GetString("ActivateContactsView", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoMailItem() As String
            Get
                Return ResourceManager.GetString("ErrorNoMailItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoSubject() As String
            Get
                Return ResourceManager.GetString("ErrorNoSubject", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorOwnEmailAddress() As String
            Get
                Return ResourceManager.GetString("ErrorOwnEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNewEmail() As String
            Get
                Return ResourceManager.GetString("MessageNewEmail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SubjectLicense() As String
            Get
                Return ResourceManager.GetString("SubjectLicense", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SubjectLicenseHardwarePrefix() As String
            Get
                Return ResourceManager.GetString("SubjectLicenseHardwarePrefix", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SubjectLicenses() As String
            Get
                Return ResourceManager.GetString("SubjectLicenses", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SubjectLicenseUserPrefix() As String
            Get
                Return ResourceManager.GetString("SubjectLicenseUserPrefix", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
