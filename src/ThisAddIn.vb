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
        clsFunctions.CheckLicense()
    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown

    End Sub

    Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
        Return New Ribbon()
    End Function

End Class
