Imports Microsoft.Office.Interop

''' <summary>
''' Keeps a most-recently-used list in registry values named Term followed by a slot number from
''' 1 to MaxEntries, with slot 1 the newest.
''' </summary>
Public Class clsMru

    ''' <summary>
    ''' Both AddEntry and DeleteEntry loop up to this value, so it must be set before either is
    ''' called.
    ''' </summary>
    Private _MaxEntries As Integer
    Private _Reg As clsRegistry
    Private _Term As String
    Private _KeyValue As String

    Property MaxEntries As Integer
        Get
            Return _MaxEntries
        End Get
        Set(value As Integer)
            _MaxEntries = value
        End Set
    End Property

    Property Term As String
        Get
            Return _Term
        End Get
        Set(value As String)
            _Term = value
        End Set
    End Property

    Property KeyValue As String
        Get
            Return _KeyValue
        End Get
        Set(value As String)
            _KeyValue = value
        End Set
    End Property

    Sub New()
        _Reg = New clsRegistry
    End Sub

    ''' <summary>
    ''' Writes KeyValue into slot 1 and pushes each older entry down one slot, carrying the
    ''' displaced value forward. For example, [A,B,C] plus D gives [D,A,B,C], and whatever sat
    ''' in the last slot is lost.
    ''' </summary>
    Sub AddEntry()
        Dim _StoredValue As String
        Dim _NewValue As String
        Dim _NewKeyNummber As Integer
        Dim _Collection As New Dictionary(Of String, Integer)(StringComparer.CurrentCultureIgnoreCase)


        _NewValue = _KeyValue
        'Wert in Liste vorhanden?
        For i As Integer = 1 To Me.MaxEntries
            With _Reg
                ' Because & binds looser than +, the value name is Term plus the slot number,
                ' for example "Mru3".
                _StoredValue = .GetRegistryValue(_Term & i)
                ' The comparison ignores case. A carried value that matches the stored one
                ' ends the whole update, so adding the current slot-1 entry changes nothing.
                If String.Compare(_NewValue, _StoredValue, True) = 0 Then
                    'Wert befindet sich schon in Liste
                    Exit Sub
                End If

                ' Once a value has been written it is in _Collection and is never written
                ' again. This stops the shift where an existing entry was overwritten, so
                ' [A,B,C] plus B becomes [B,A,C] with no duplicate.
                If Not _Collection.ContainsKey(_NewValue) Then

                    _NewKeyNummber = i

                    .CreateRegistryKey(_Term & _NewKeyNummber, _NewValue)
                    _Collection.Add(_NewValue, _NewKeyNummber)

                    ' The value just displaced becomes the one written into the next slot.
                    _NewValue = _StoredValue
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Removes the entry at Index by moving every later entry up one slot and then deleting the
    ''' last slot. With MaxEntries 5 and Index 2, slots 3 to 5 move to 2 to 4 and slot 5 is
    ''' removed.
    ''' </summary>
    Sub DeleteEntry(ByVal Index As Integer)
        Dim _StoredValue As String
        With _Reg
            For i As Integer = Index To Me.MaxEntries
                If i + 1 <= Me.MaxEntries Then
                    _StoredValue = .GetRegistryValue(_Term & i + 1)
                    ' An empty follower deletes the current slot instead of copying an empty
                    ' value, so gaps at the tail stay missing from the registry.
                    If Not String.IsNullOrEmpty(_StoredValue) Then
                        .CreateRegistryKey(_Term & i, _StoredValue)
                    Else
                        .DeleteRegistryValue(_Term & i)
                    End If
                Else
                    .DeleteRegistryValue(_Term & i)
                End If
            Next
        End With
    End Sub

End Class
