''' <summary>
''' Typed CollectionBase list of clsPlaceholder objects. Add returns the new entry's zero-based
''' index, the default Item property reads or replaces entries by position, and RemoveAt deletes one
''' by index.
''' </summary>
Public Class clsPlaceholders
    Inherits System.Collections.CollectionBase

    ' Add methods
    Public Overridable Function Add(ByVal ph As clsPlaceholder) As Integer
        Return List.Add(ph)
    End Function

    Default Public Overridable Property Item(ByVal Index As Integer) As clsPlaceholder
        Get
            Return CType(List(Index), clsPlaceholder)
        End Get
        Set(ByVal value As clsPlaceholder)
            List(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub
End Class
