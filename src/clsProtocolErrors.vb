Option Explicit On

Public Class clsProtocolErrors
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Errors are kept in the order added; the return value is the new error's zero-based index.
    ''' </summary>
    Public Overridable Function Add(ByVal ph As clsProtocolError) As Integer
        Return List.Add(ph)
    End Function

    ''' <summary>
    ''' Reading or writing outside 0 to Count-1 throws an ArgumentOutOfRangeException.
    ''' </summary>
    Public Overridable Default Property Item(ByVal Index As Integer) As clsProtocolError
        Get
            Item = CType(List.Item(Index), clsProtocolError)
        End Get

        Set(ByVal value As clsProtocolError)
            List.Item(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

End Class
