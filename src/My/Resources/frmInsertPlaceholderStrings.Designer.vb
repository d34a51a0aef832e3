Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class frmInsertPlaceholderStrings
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Serienmail.frmInsertPlaceholderStrings", GetType(frmInsertPlaceholderStrings).Assembly)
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
        
        Friend Shared ReadOnly Property AskForEMailColumn() As String
            Get
                Return ResourceManager.GetString("AskForEMailColumn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ButtonCancelText() As String
            Get
                Return ResourceManager.GetString("ButtonCancelText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ButtonCloseText() As String
            Get
                Return ResourceManager.GetString("ButtonCloseText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FormCaptionInsertPlaceholder() As String
            Get
                Return ResourceManager.GetString("FormCaptionInsertPlaceholder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageAttachmentColumn() As String
            Get
                Return ResourceManager.GetString("MessageAttachmentColumn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNoMailInspector() As String
            Get
                Return ResourceManager.GetString("MessageNoMailInspector", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNoSelectedItem() As String
            Get
                Return ResourceManager.GetString("MessageNoSelectedItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageWrongColumnName() As String
            Get
                Return ResourceManager.GetString("MessageWrongColumnName", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
