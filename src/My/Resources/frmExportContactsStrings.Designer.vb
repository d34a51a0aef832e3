Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class frmExportContactsStrings
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Serienmail.frmExportContactsStrings", GetType(frmExportContactsStrings).Assembly)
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
        
        Friend Shared ReadOnly Property FemaleSaluation() As String
            Get
                Return ResourceManager.GetString("FemaleSaluation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FemaleStandardFirstName() As String
            Get
                Return ResourceManager.GetString("FemaleStandardFirstName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FemaleStandardLastName() As String
            Get
                Return ResourceManager.GetString("FemaleStandardLastName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GreetingFemale() As String
            Get
                Return ResourceManager.GetString("GreetingFemale", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GreetingMale() As String
            Get
                Return ResourceManager.GetString("GreetingMale", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GreetingNeutral() As String
            Get
                Return ResourceManager.GetString("GreetingNeutral", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MaleSaluation() As String
            Get
                Return ResourceManager.GetString("MaleSaluation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MaleStandardFirstName() As String
            Get
                Return ResourceManager.GetString("MaleStandardFirstName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MaleStandardLastName() As String
            Get
                Return ResourceManager.GetString("MaleStandardLastName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageContactFolder() As String
            Get
                Return ResourceManager.GetString("MessageContactFolder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageError() As String
            Get
                Return ResourceManager.GetString("MessageError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageMissingInformation() As String
            Get
                Return ResourceManager.GetString("MessageMissingInformation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNoContacts() As String
            Get
                Return ResourceManager.GetString("MessageNoContacts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NeutralSaluation() As String
            Get
                Return ResourceManager.GetString("NeutralSaluation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumberAllContacts() As String
            Get
                Return ResourceManager.GetString("NumberAllContacts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumberDistributionLists() As String
            Get
                Return ResourceManager.GetString("NumberDistributionLists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumberExportedContacts() As String
            Get
                Return ResourceManager.GetString("NumberExportedContacts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumberFoundContacts() As String
            Get
                Return ResourceManager.GetString("NumberFoundContacts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumberItems() As String
            Get
                Return ResourceManager.GetString("NumberItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumberNotExportedContacts() As String
            Get
                Return ResourceManager.GetString("NumberNotExportedContacts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumberSelectedContacts() As String
            Get
                Return ResourceManager.GetString("NumberSelectedContacts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NumberSelectedItems() As String
            Get
                Return ResourceManager.GetString("NumberSelectedItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Record() As String
            Get
                Return ResourceManager.GetString("Record", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Salutations() As String
            Get
                Return ResourceManager.GetString("Salutations", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
