Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class frmLizenzUserStrings
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Serienmail.frmLizenzUserStrings", GetType(frmLizenzUserStrings).Assembly)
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
        
        Friend Shared ReadOnly Property CaptionLicenseFile() As String
            Get
                Return ResourceManager.GetString("CaptionLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cDemo() As String
            Get
                Return ResourceManager.GetString("cDemo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cEmailAddress() As String
            Get
                Return ResourceManager.GetString("cEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cErrorHardwareInfo() As String
            Get
                Return ResourceManager.GetString("cErrorHardwareInfo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cErrorIdenticalLicenseFile() As String
            Get
                Return ResourceManager.GetString("cErrorIdenticalLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cErrorLicenseCodeEmail() As String
            Get
                Return ResourceManager.GetString("cErrorLicenseCodeEmail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cErrorMissingEmailAddress() As String
            Get
                Return ResourceManager.GetString("cErrorMissingEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cErrorMissingLicenseFile() As String
            Get
                Return ResourceManager.GetString("cErrorMissingLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cErrorUnknownEmailAddress() As String
            Get
                Return ResourceManager.GetString("cErrorUnknownEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cErrorUnknownLicenseFile() As String
            Get
                Return ResourceManager.GetString("cErrorUnknownLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cKeyAlreadyExists() As String
            Get
                Return ResourceManager.GetString("cKeyAlreadyExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorAccessLicenseDatabase() As String
            Get
                Return ResourceManager.GetString("ErrorAccessLicenseDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageEmailAddressAlreadyRegistered() As String
            Get
                Return ResourceManager.GetString("MessageEmailAddressAlreadyRegistered", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageIdenticalFiles() As String
            Get
                Return ResourceManager.GetString("MessageIdenticalFiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNoEmail() As String
            Get
                Return ResourceManager.GetString("MessageNoEmail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNoInteger() As String
            Get
                Return ResourceManager.GetString("MessageNoInteger", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RenameLicenseFile() As String
            Get
                Return ResourceManager.GetString("RenameLicenseFile", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
