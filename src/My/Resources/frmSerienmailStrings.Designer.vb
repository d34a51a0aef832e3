Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class frmSerienmailStrings
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Serienmail.frmSerienmailStrings", GetType(frmSerienmailStrings).Assembly)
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
        
        Friend Shared ReadOnly Property AskForCancelSending() As String
            Get
                Return ResourceManager.GetString("AskForCancelSending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AskForDeleteEntry() As String
            Get
                Return ResourceManager.GetString("AskForDeleteEntry", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AskForSending() As String
            Get
                Return ResourceManager.GetString("AskForSending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ColumnSending() As String
            Get
                Return ResourceManager.GetString("ColumnSending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DataColumnColumn() As String
            Get
                Return ResourceManager.GetString("DataColumnColumn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DataColumnValue() As String
            Get
                Return ResourceManager.GetString("DataColumnValue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DemoVersion() As String
            Get
                Return ResourceManager.GetString("DemoVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorCellValidating() As String
            Get
                Return ResourceManager.GetString("ErrorCellValidating", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorEmailTestRun() As String
            Get
                Return ResourceManager.GetString("ErrorEmailTestRun", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorExcelFile() As String
            Get
                Return ResourceManager.GetString("ErrorExcelFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorInvalidEmailAddress() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorInvalidEmailColumn() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidEmailColumn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMessageNoOwnEmailAddress() As String
            Get
                Return ResourceManager.GetString("ErrorMessageNoOwnEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorMissingPlaceholders() As String
            Get
                Return ResourceManager.GetString("ErrorMissingPlaceholders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoDatasource() As String
            Get
                Return ResourceManager.GetString("ErrorNoDatasource", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoEmailAddress() As String
            Get
                Return ResourceManager.GetString("ErrorNoEmailAddress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoFilter() As String
            Get
                Return ResourceManager.GetString("ErrorNoFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoRecords() As String
            Get
                Return ResourceManager.GetString("ErrorNoRecords", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoRecordSelected() As String
            Get
                Return ResourceManager.GetString("ErrorNoRecordSelected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorNoSelectedRecords() As String
            Get
                Return ResourceManager.GetString("ErrorNoSelectedRecords", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorRecordSelectedNotForSend() As String
            Get
                Return ResourceManager.GetString("ErrorRecordSelectedNotForSend", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorRecordSelectedNotOK() As String
            Get
                Return ResourceManager.GetString("ErrorRecordSelectedNotOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorTestEmail() As String
            Get
                Return ResourceManager.GetString("ErrorTestEmail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorVersand() As String
            Get
                Return ResourceManager.GetString("ErrorVersand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FilterExcelFiles() As String
            Get
                Return ResourceManager.GetString("FilterExcelFiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property From() As String
            Get
                Return ResourceManager.GetString("From", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LabelSending() As String
            Get
                Return ResourceManager.GetString("LabelSending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LabelTesting() As String
            Get
                Return ResourceManager.GetString("LabelTesting", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageEndSensing() As String
            Get
                Return ResourceManager.GetString("MessageEndSensing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageEndTestrun() As String
            Get
                Return ResourceManager.GetString("MessageEndTestrun", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNoEntrySelected() As String
            Get
                Return ResourceManager.GetString("MessageNoEntrySelected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNotOkSending() As String
            Get
                Return ResourceManager.GetString("MessageNotOkSending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNotOkTestrun() As String
            Get
                Return ResourceManager.GetString("MessageNotOkTestrun", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNumberEmailsNotOk() As String
            Get
                Return ResourceManager.GetString("MessageNumberEmailsNotOk", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageNumberEmailsOk() As String
            Get
                Return ResourceManager.GetString("MessageNumberEmailsOk", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageOkSending() As String
            Get
                Return ResourceManager.GetString("MessageOkSending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageOkTestrun() As String
            Get
                Return ResourceManager.GetString("MessageOkTestrun", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageOutlookOffline() As String
            Get
                Return ResourceManager.GetString("MessageOutlookOffline", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageOutlookOnline() As String
            Get
                Return ResourceManager.GetString("MessageOutlookOnline", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageSending() As String
            Get
                Return ResourceManager.GetString("MessageSending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageStartSending() As String
            Get
                Return ResourceManager.GetString("MessageStartSending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageStartTestrun() As String
            Get
                Return ResourceManager.GetString("MessageStartTestrun", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageTestmailOk() As String
            Get
                Return ResourceManager.GetString("MessageTestmailOk", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MessageTestrun() As String
            Get
                Return ResourceManager.GetString("MessageTestrun", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewMailCopy() As String
            Get
                Return ResourceManager.GetString("NewMailCopy", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewMailDatasource() As String
            Get
                Return ResourceManager.GetString("NewMailDatasource", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewMailDelay() As String
            Get
                Return ResourceManager.GetString("NewMailDelay", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewMailLocked() As String
            Get
                Return ResourceManager.GetString("NewMailLocked", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewMailNo() As String
            Get
                Return ResourceManager.GetString("NewMailNo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewMailSelected() As String
            Get
                Return ResourceManager.GetString("NewMailSelected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewMailSubject() As String
            Get
                Return ResourceManager.GetString("NewMailSubject", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewMailWorkbook() As String
            Get
                Return ResourceManager.GetString("NewMailWorkbook", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NewMailYes() As String
            Get
                Return ResourceManager.GetString("NewMailYes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoExcelFile() As String
            Get
                Return ResourceManager.GetString("NoExcelFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Notice() As String
            Get
                Return ResourceManager.GetString("Notice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Placeholder() As String
            Get
                Return ResourceManager.GetString("Placeholder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PlaceholderAttachment() As String
            Get
                Return ResourceManager.GetString("PlaceholderAttachment", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Record() As String
            Get
                Return ResourceManager.GetString("Record", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RecordSelectionAll() As String
            Get
                Return ResourceManager.GetString("RecordSelectionAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RecordSelectionDuplicates() As String
            Get
                Return ResourceManager.GetString("RecordSelectionDuplicates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RecordSelectionExcelNotVisible() As String
            Get
                Return ResourceManager.GetString("RecordSelectionExcelNotVisible", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RecordSelectionExcelVisible() As String
            Get
                Return ResourceManager.GetString("RecordSelectionExcelVisible", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RecordSelectionNotSelected() As String
            Get
                Return ResourceManager.GetString("RecordSelectionNotSelected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RecordSelectionOnlyErroneous() As String
            Get
                Return ResourceManager.GetString("RecordSelectionOnlyErroneous", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RecordSelectionSelected() As String
            Get
                Return ResourceManager.GetString("RecordSelectionSelected", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RegistryDatasource() As String
            Get
                Return ResourceManager.GetString("RegistryDatasource", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Sending() As String
            Get
                Return ResourceManager.GetString("Sending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TsmDeleteFromMruText() As String
            Get
                Return ResourceManager.GetString("TsmDeleteFromMruText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TsmOpenWorkbookText() As String
            Get
                Return ResourceManager.GetString("TsmOpenWorkbookText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WaitMinute() As String
            Get
                Return ResourceManager.GetString("WaitMinute", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WaitMinutes() As String
            Get
                Return ResourceManager.GetString("WaitMinutes", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
