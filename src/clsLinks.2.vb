''' <summary>
''' Typed CollectionBase list for clsLink objects. Add returns the zero-based index assigned, Item
''' gets or sets by index with a cast to clsLink, and RemoveAt deletes by position.
''' </summary>
Public Class clsLinks
    Inherits System.Collections.CollectionBase

    ' Add methods
    Public Overridable Function Add(ByVal ph As clsLink) As Integer
        Return List.Add(ph)
    End Function

    Default Public Overridable Property Item(ByVal Index As Integer) As clsLink
        Get
            Return CType(List(Index), clsLink)
        End Get
        Set(ByVal value As clsLink)
            List(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub
End Class
