Option Explicit On

Public Class clsProtocolInfos
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Appends an info entry and returns its zero-based index; entries are enumerated in the order
    ''' of these calls.
    ''' </summary>
    Public Overridable Function Add(ByVal ph As clsProtocolInfo) As Integer
        Return List.Add(ph)
    End Function

    Public Overridable Default Property Item(ByVal Index As Integer) As clsProtocolInfo
        Get
            Item = CType(List.Item(Index), clsProtocolInfo)
        End Get

        Set(ByVal value As clsProtocolInfo)
            List.Item(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Removing shifts every later entry one index lower, so when deleting several entries go from
    ''' the highest index down.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

End Class
