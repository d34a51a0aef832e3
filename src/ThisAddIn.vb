Option Explicit On

Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class ThisAddIn
    ''' <summary>
    ''' Runs once when Outlook loads the add-in; the clsCommands instance lives only for the
    ''' KillExcelDean call.
    ''' </summary>
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        Dim commands As New clsCommands

        commands.KillExcelDean()
    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown

    End Sub

End Class
