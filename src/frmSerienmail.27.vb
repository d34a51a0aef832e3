Partial Public Class frmSerienmail
    ''' <summary>
    ''' Rebuilds the MRU list from every registry value whose name starts with "Datenquelle", in the
    ''' order they are returned. An error stops filling the list where it was reached.
    ''' </summary>
    Public Sub GetRegistryKeys()
        Try
            Dim Registry As clsRegistry = New clsRegistry()
            Dim MruString As String
            Dim LstOfRuKeys As String()

            ' remove all entries in listbox 
            lboMRU.Items.Clear()

            ' get all values from registry key 
            LstOfRuKeys = Registry.GetRegistryValues()

            ' was a entry written to registry key yet 
            If (LstOfRuKeys.Length > 0) Then
                ' yes , loop entries and add files into listbox 
                For Index As Integer = LstOfRuKeys.GetLowerBound(0) To LstOfRuKeys.GetUpperBound(0)
                    If (LstOfRuKeys(Index).StartsWith(_cRegistryDatasource)) Then
                        MruString = Registry.GetRegistryValue(LstOfRuKeys(Index))
                        lboMRU.Items.Add(MruString)
                    End If
                Next
            End If

            Registry = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Class
