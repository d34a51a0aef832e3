''' <summary>
''' Typed list of clsAccount objects built on CollectionBase. Add returns the new zero-based index,
''' the default Item property casts each stored entry back to clsAccount, and RemoveAt deletes by
''' position.
''' </summary>
Public Class clsAccounts
    Inherits System.Collections.CollectionBase

    ' Add methods
    Public Overridable Function Add(ByVal ac As clsAccount) As Integer
        Return List.Add(ac)
    End Function

    Default Public Overridable Property Item(ByVal Index As Integer) As clsAccount
        Get
            Return CType(List(Index), clsAccount)
        End Get
        Set(ByVal value As clsAccount)
            List(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub
End Class
