Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class frmLizenzStrings
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Serienmail.frmLizenzStrings", GetType(frmLizenzStrings).Assembly)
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
        
        Friend Shared ReadOnly Property cDemo() As String
            Get
                Return ResourceManager.GetString("cDemo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cErrorHardwareInfo() As String
            Get
                Return ResourceManager.GetString("cErrorHardwareInfo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cErrorXmlFile() As String
            Get
                Return ResourceManager.GetString("cErrorXmlFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CityMissing() As String
            Get
                Return ResourceManager.GetString("CityMissing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cKeyAlreadyExists() As String
            Get
                Return ResourceManager.GetString("cKeyAlreadyExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cLicenseFile() As String
            Get
                Return ResourceManager.GetString("cLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cMessageNumber() As String
            Get
                Return ResourceManager.GetString("cMessageNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IsDemoLicense() As String
            Get
                Return ResourceManager.GetString("IsDemoLicense", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LicenseeMissing() As String
            Get
                Return ResourceManager.GetString("LicenseeMissing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LicenseKeyInvalid() As String
            Get
                Return ResourceManager.GetString("LicenseKeyInvalid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LicenseKeyMissing() As String
            Get
                Return ResourceManager.GetString("LicenseKeyMissing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RenameLicenseFile() As String
            Get
                Return ResourceManager.GetString("RenameLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaveLicense() As String
            Get
                Return ResourceManager.GetString("SaveLicense", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectLicenseFile() As String
            Get
                Return ResourceManager.GetString("SelectLicenseFile", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
