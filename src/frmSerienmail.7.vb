' Adds the current workbook path to, or removes the selected entry from, the registry MRU list
' under _cRegistryDatasource, capped at _cMaxEntriesRegistry entries.
Partial Public Class frmSerienmail
    Private Function WriteRegistryKey() As Boolean
        Dim Success As Boolean = True

        Try
            _ErrorMessage = String.Empty

            Dim CReg As New clsMru()
            CReg.MaxEntries = _cMaxEntriesRegistry
            CReg.Term = _cRegistryDatasource
            CReg.KeyValue = tboWorkbook.Text
            CReg.AddEntry()
        Catch ex As Exception
        End Try

        ' Returns True in every case; registry errors are caught and ignored.
        Return Success
    End Function

    Private Function DeleteRegistryKey() As Boolean
        Dim Success As Boolean = True

        Try
            Dim CReg As New clsMru()
            CReg.MaxEntries = _cMaxEntriesRegistry
            CReg.Term = _cRegistryDatasource
            ' The list box index is zero-based, so one is added to give the entry position.
            CReg.DeleteEntry(lboMRU.SelectedIndex + 1)
        Catch ex As Exception
        End Try

        Return Success
    End Function
End Class
