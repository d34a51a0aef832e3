''' <summary>
''' Gives typed access to the add-in's Outlook form regions for each window. The two default
''' indexers take an Explorer or an Inspector and have Globals.ThisAddIn.GetFormRegions return that
''' window's regions as a WindowFormRegionCollection, which only passes its list on to the base
''' collection.
''' </summary>
<System.Diagnostics.DebuggerNonUserCodeAttribute()>
Friend NotInheritable Class ThisFormRegionCollection
    Inherits Microsoft.Office.Tools.Outlook.FormRegionCollectionBase

    Public Sub New(list As Global.System.Collections.Generic.IList(Of Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub

    ''' <summary>
    ''' Overloaded with the Inspector version below, so the same index syntax works for both kinds
    ''' of window.
    ''' </summary>
    Friend Default ReadOnly Property WindowFormRegion(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As WindowFormRegionCollection
        Get
            Return Globals.ThisAddIn.GetFormRegions(explorer, GetType(WindowFormRegionCollection))
        End Get
    End Property

    Friend Default ReadOnly Property WindowFormRegion(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As WindowFormRegionCollection
        Get
            Return Globals.ThisAddIn.GetFormRegions(inspector, GetType(WindowFormRegionCollection))
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerNonUserCodeAttribute()>
Friend NotInheritable Class WindowFormRegionCollection
    Inherits Microsoft.Office.Tools.Outlook.FormRegionCollectionBase

    Public Sub New(list As Global.System.Collections.Generic.IList(Of Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub

End Class
