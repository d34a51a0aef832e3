' Gives shared access to the running add-in, its Office tools factory, its ribbons and its form
' regions. ThisAddIn and Factory can each be set only once: the first assignment is kept and any
' later one throws NotSupportedException. Ribbons and FormRegions are built on their first read
' from the factory and the add-in, so both must be assigned before either is read.
' ThisRibbonCollection then narrows the ribbons to a single Explorer or Inspector window.
Option Strict On
Option Explicit On

<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute( _
    "Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "16.0.0.0")> _
Partial Friend NotInheritable Class Globals

    ''' <summary>
    ''' Private, so Globals is never instantiated and is used only through its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(ByVal value As ThisAddIn)
            If _ThisAddIn Is Nothing Then
                _ThisAddIn = value
            Else
                Throw New System.NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared Property Factory() As Microsoft.Office.Tools.Outlook.Factory
        Get
            Return _factory
        End Get
        Set(ByVal value As Microsoft.Office.Tools.Outlook.Factory)
            If _factory Is Nothing Then
                _factory = value
            Else
                Throw New System.NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            If _ThisRibbonCollection Is Nothing Then
                ' Casts to the general Tools factory to reach GetRibbonFactory; the result is
                ' cached, so later reads reuse the same collection.
                _ThisRibbonCollection = New ThisRibbonCollection(CType(_factory, Microsoft.Office.Tools.Factory).GetRibbonFactory())
            End If
            Return _ThisRibbonCollection
        End Get
    End Property

    Friend Shared ReadOnly Property FormRegions() As ThisFormRegionCollection
        Get
            If _ThisFormRegionCollection Is Nothing Then
                ' Reads the ThisAddIn property, which must already be set.
                _ThisFormRegionCollection = New ThisFormRegionCollection(ThisAddIn.GetFormRegions())
            End If
            Return _ThisFormRegionCollection
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute( _
    "Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "16.0.0.0")> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
    Default Friend ReadOnly Property Item(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As ThisRibbonCollection
        Get
            ' Returns only the ribbons of the given window, typed as this same collection class.
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(inspector)
        End Get
    End Property
    Default Friend ReadOnly Property Item(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As ThisRibbonCollection
        Get
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(explorer)
        End Get
    End Property
End Class
