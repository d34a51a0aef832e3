Option Explicit On

Public Class clsCheckLinks
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Returns the zero-based index the link was stored at; the order of Add calls is the order of
    ''' enumeration.
    ''' </summary>
    Public Overridable Function Add(ByVal ph As clsCheckLink) As Integer
        Return List.Add(ph)
    End Function

    Public Overridable Default Property Item(ByVal Index As Integer) As clsCheckLink
        Get
            Item = CType(List.Item(Index), clsCheckLink)
        End Get

        Set(ByVal value As clsCheckLink)
            List.Item(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' An index outside 0 to Count-1 throws; later links shift one position down.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

End Class
