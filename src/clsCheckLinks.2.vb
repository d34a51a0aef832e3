''' <summary>
''' Holds clsCheckLink objects in a CollectionBase list. Add returns the new zero-based index, the
''' default Item property casts entries back to clsCheckLink, and RemoveAt removes one by position.
''' </summary>
Public Class clsCheckLinks
    Inherits System.Collections.CollectionBase

    ' Add methods
    Public Overridable Function Add(ByVal ph As clsCheckLink) As Integer
        Return List.Add(ph)
    End Function

    Default Public Overridable Property Item(ByVal Index As Integer) As clsCheckLink
        Get
            Return CType(List(Index), clsCheckLink)
        End Get
        Set(ByVal value As clsCheckLink)
            List(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub
End Class
