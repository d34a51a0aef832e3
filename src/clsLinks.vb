Option Explicit On

Public Class clsLinks
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Appends the link and returns its zero-based index, so the first Add returns 0.
    ''' </summary>
    Public Overridable Function Add(ByVal ph As clsLink) As Integer
        Return List.Add(ph)
    End Function

    ''' <summary>
    ''' The setter replaces the link at an existing index and cannot append; an index equal to Count
    ''' throws.
    ''' </summary>
    Public Overridable Default Property Item(ByVal Index As Integer) As clsLink
        Get
            Item = CType(List.Item(Index), clsLink)
        End Get

        Set(ByVal value As clsLink)
            List.Item(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

End Class
