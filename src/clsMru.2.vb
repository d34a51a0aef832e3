''' <summary>
''' Keeps a most-recently-used list in the registry as numbered values named Term followed by 1 to
''' MaxEntries, with slot 1 the newest. Term, MaxEntries and, for AddEntry, KeyValue must be set
''' before either method is called, and all registry access goes through the clsRegistry created in
''' the constructor.
''' </summary>
Public Class clsMru

    Private _MaxEntries As Integer
    Public Property MaxEntries As Integer
        Get
            Return _MaxEntries
        End Get
        Set(value As Integer)
            _MaxEntries = value
        End Set
    End Property

    Private _Reg As clsRegistry

    Private _Term As String
    Public Property Term As String
        Get
            Return _Term
        End Get
        Set(value As String)
            _Term = value
        End Set
    End Property

    Private _KeyValue As String
    Public Property KeyValue As String
        Get
            Return _KeyValue
        End Get
        Set(value As String)
            _KeyValue = value
        End Set
    End Property
    Sub New()
        _Reg = New clsRegistry()
    End Sub

    Public Sub AddEntry()
        Dim CurrentEntry As String = Nothing
        Dim CurrentNewValue As String = Nothing
        ' Records values already written in this pass, ignoring case, so a value moved to the top
        ' is not written again when the shift reaches its old slot.
        Dim dicKeydic As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)(StringComparer.CurrentCultureIgnoreCase)

        CurrentNewValue = _KeyValue

        ' Trace with slots [A,B,C] and KeyValue B: slot 1 becomes B, slot 2 becomes A, and slot 3
        ' is skipped because B is already recorded, giving [B,A,C]; a new value D gives [D,A,B]
        ' and drops C.
        For i = 1 To MaxEntries
            With _Reg
                CurrentEntry = .GetRegistryValue(_Term & CStr(i))
                ' A match at slot 1 leaves the list unchanged.
                If String.Compare(CurrentNewValue, CurrentEntry, True) = 0 Then
                    Exit For
                Else
                    If dicKeydic.ContainsKey(CurrentNewValue) = False Then
                        .CreateRegistryKey(_Term & CStr(i), CurrentNewValue)
                        dicKeydic.Add(CurrentNewValue, i)
                        CurrentNewValue = CurrentEntry
                    End If
                End If

            End With
        Next

    End Sub

    Public Sub DeleteEntry(Index As Integer)
        Dim NextEntry As String = Nothing

        With _Reg
            ' Each later entry moves up one slot and the last slot is removed; for example,
            ' deleting 2 from [A,B,C] gives [A,C], and an empty successor deletes the current slot
            ' instead of copying.
            For IntCounter = Index To MaxEntries
                If IntCounter + 1 <= MaxEntries Then
                    NextEntry = .GetRegistryValue(_Term & CStr(IntCounter + 1))
                    If String.IsNullOrEmpty(NextEntry) = False Then
                        .CreateRegistryKey(_Term & CStr(IntCounter), NextEntry)
                    Else
                        .DeleteRegistryValue(_Term & CStr(IntCounter))
                    End If

                Else
                    .DeleteRegistryValue(_Term & CStr(IntCounter))
                End If
            Next

        End With
    End Sub
End Class
