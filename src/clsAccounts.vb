Option Explicit On

Public Class clsAccounts
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Appends at the end and returns the zero-based position of the new account, e.g. 0 for the
    ''' first one added.
    ''' </summary>
    Public Overridable Function Add(ByVal ac As clsAccount) As Integer
        Return List.Add(ac)
    End Function

    ''' <summary>
    ''' Casts the stored object back to clsAccount; an index outside 0 to Count-1 throws.
    ''' </summary>
    Public Overridable Default Property Item(ByVal Index As Integer) As clsAccount
        Get
            Item = CType(List.Item(Index), clsAccount)
        End Get

        Set(ByVal value As clsAccount)
            List.Item(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

End Class
