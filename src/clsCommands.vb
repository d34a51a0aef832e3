''' <summary>
''' Befehle, die beim Start des Add-Ins ausgeführt werden
''' </summary>
Public Class clsCommands

#Region "Konstanten"
    Private Const _cExcelProcessName As String = "EXCEL"
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Beendet Excel-Instanzen, die ohne Fenster weiterlaufen.
    ''' </summary>
    Public Sub KillExcelDean()
        For Each prc As Process In Process.GetProcessesByName(_cExcelProcessName)
            Try
                If prc.MainWindowHandle = IntPtr.Zero Then
                    prc.Kill()
                End If
            Catch ex As Exception
                ' A process that has ended meanwhile or may not be ended is left alone.
            End Try
        Next
    End Sub
#End Region

End Class
