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
    Friend Class clsCheckLicenseStrings
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Serienmail.clsCheckLicenseStrings", GetType(clsCheckLicenseStrings).Assembly)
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
        
        Friend Shared ReadOnly Property ErrorFileMissing() As String
            Get
                Return ResourceManager.GetString("ErrorFileMissing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorLicenseExpired() As String
            Get
                Return ResourceManager.GetString("ErrorLicenseExpired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorLicenseInvalid() As String
            Get
                Return ResourceManager.GetString("ErrorLicenseInvalid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMessageEmailAddressCodeInvalid() As String
            Get
                Return ResourceManager.GetString("ErrorMessageEmailAddressCodeInvalid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMessageHardwareCodeInvalid() As String
            Get
                Return ResourceManager.GetString("ErrorMessageHardwareCodeInvalid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMessageHardwareNotInLicenseFile() As String
            Get
                Return ResourceManager.GetString("ErrorMessageHardwareNotInLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMessageLicenseVersionNotNumeric() As String
            Get
                Return ResourceManager.GetString("ErrorMessageLicenseVersionNotNumeric", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMessageMissingLicenseInformation() As String
            Get
                Return ResourceManager.GetString("ErrorMessageMissingLicenseInformation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMessageSidCodeInvalid() As String
            Get
                Return ResourceManager.GetString("ErrorMessageSidCodeInvalid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMessageSidNotInLicenseFile() As String
            Get
                Return ResourceManager.GetString("ErrorMessageSidNotInLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMessageWrongVersion() As String
            Get
                Return ResourceManager.GetString("ErrorMessageWrongVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorStructureFile() As String
            Get
                Return ResourceManager.GetString("ErrorStructureFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageLicenseFile() As String
            Get
                Return ResourceManager.GetString("MessageLicenseFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageLicenseFor() As String
            Get
                Return ResourceManager.GetString("MessageLicenseFor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageOnlyLicense() As String
            Get
                Return ResourceManager.GetString("MessageOnlyLicense", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageSingleLicense() As String
            Get
                Return ResourceManager.GetString("MessageSingleLicense", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
