''' <summary>
''' Collects clsProtocolInfo objects in a CollectionBase list. Add returns the zero-based index of
''' the new entry, Item casts stored entries back when read or replaces them, and RemoveAt deletes
''' by position.
''' </summary>
Public Class clsProtocolInfos
    Inherits System.Collections.CollectionBase

    ' Add methods
    Public Overridable Function Add(ByVal ph As clsProtocolInfo) As Integer
        Return List.Add(ph)
    End Function

    Default Public Overridable Property Item(ByVal Index As Integer) As clsProtocolInfo
        Get
            Return CType(List(Index), clsProtocolInfo)
        End Get
        Set(ByVal value As clsProtocolInfo)
            List(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub
End Class
