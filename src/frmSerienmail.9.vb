' Fills the MRU list box from registry values named _cRegistryDatasource plus an index running
' from _cFirstIndex to _cLastIndex.
Partial Public Class frmSerienmail
    Private Sub GetRecentUsedFiles()
        Try
            Dim Registry As clsRegistry = New clsRegistry()
            Dim Counter As Integer

            For Counter = _cFirstIndex To _cLastIndex
                Dim MruEmpfaengerListe = Registry.GetRegistryValue(_cRegistryDatasource & Counter.ToString())
                ' Stops at the first empty value, so entries after a gap are not listed.
                If (MruEmpfaengerListe.Length > 0) Then
                    lboMRU.Items.Add(MruEmpfaengerListe)
                Else
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
