''' <summary>
''' Typed CollectionBase list of clsAttachment objects. Add returns the zero-based position of the
''' new entry, Item reads or replaces an entry by index with a cast, and RemoveAt deletes by index.
''' </summary>
Public Class clsAttachments
    Inherits System.Collections.CollectionBase

    ' Add methods
    Public Overridable Function Add(ByVal ph As clsAttachment) As Integer
        Return List.Add(ph)
    End Function

    Default Public Overridable Property Item(ByVal Index As Integer) As clsAttachment
        Get
            Return CType(List(Index), clsAttachment)
        End Get
        Set(ByVal value As clsAttachment)
            List(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub
End Class
