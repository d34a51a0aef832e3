Option Explicit On

Public Class clsAttachments
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Appends the attachment and returns its zero-based index; the same object may be added twice
    ''' and then occupies two positions.
    ''' </summary>
    Public Overridable Function Add(ByVal ph As clsAttachment) As Integer
        Return List.Add(ph)
    End Function

    Public Overridable Default Property Item(ByVal Index As Integer) As clsAttachment
        Get
            Item = CType(List.Item(Index), clsAttachment)
        End Get

        Set(ByVal value As clsAttachment)
            List.Item(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Later attachments move down one place, so indexes read before the removal no longer match.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

End Class
