Option Explicit On

Public Class clsPlaceholders
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Returns the zero-based index of the added placeholder; names are not checked, so two
    ''' placeholders with the same name can coexist.
    ''' </summary>
    Public Overridable Function Add(ByVal ph As clsPlaceholder) As Integer
        Return List.Add(ph)
    End Function

    Public Overridable Default Property Item(ByVal Index As Integer) As clsPlaceholder
        Get
            Item = CType(List.Item(Index), clsPlaceholder)
        End Get

        Set(ByVal value As clsPlaceholder)
            List.Item(Index) = value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Walks the placeholders in insertion order and collects the names of those whose IsMandatory
    ''' is False; duplicates stay duplicated, and an empty collection or one with only mandatory
    ''' entries yields an empty list, never Nothing.
    ''' </summary>
    Public Function GetOptionalPlaceholders() As List(Of String)
        Dim lst As New List(Of String)
        For Each clsPlaceholder As clsPlaceholder In Me.List
            If Not clsPlaceholder.IsMandatory Then
                lst.Add(clsPlaceholder.PlaceholderName)
            End If
        Next
        Return lst
    End Function
End Class
