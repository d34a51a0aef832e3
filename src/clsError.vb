''' <summary>
''' Fehlerhafte Datensätze für den Export nach Excel aufbereiten
''' </summary>
Public Class clsError

    ''' <summary>
    ''' liefert die Werte der fehlerhaften Datensätze als Matrix (Zeile, Spalte) in der Reihenfolge
    ''' der Spaltennamen; DBNull wird zu Nothing.
    ''' </summary>
    ''' <param name="ErrorRecords">fehlerhafte Datensätze</param>
    ''' <param name="ColumnNames">Spaltennamen</param>
    Public Shared Function GetValuesFromErrorRecords(ErrorRecords As List(Of DataRow), ColumnNames As List(Of String)) As Object(,)
        Dim values(ErrorRecords.Count - 1, ColumnNames.Count - 1) As Object

        For row As Integer = 0 To ErrorRecords.Count - 1
            For column As Integer = 0 To ColumnNames.Count - 1
                Dim value As Object = ErrorRecords(row).Item(ColumnNames(column))
                values(row, column) = If(IsDBNull(value), Nothing, value)
            Next
        Next

        Return values
    End Function

End Class
