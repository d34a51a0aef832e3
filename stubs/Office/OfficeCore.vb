' Stand-in for Office core (Microsoft.Office.Core ribbon interfaces) and stdole.IPictureDisp:
' called members only. The host implements IRibbonControl and IRibbonUI.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Core
    <Guid("000C0396-0000-0000-C000-000000000046")>
    Public Interface IRibbonExtensibility
        Function GetCustomUI(RibbonID As String) As String
    End Interface

    Public Interface IRibbonUI
        Sub Invalidate()
        Sub InvalidateControl(ControlID As String)
    End Interface

    Public Interface IRibbonControl
        ReadOnly Property Id As String
        ReadOnly Property Context As Object
        ReadOnly Property Tag As String
    End Interface
End Namespace

Namespace stdole
    Public Interface IPictureDisp
    End Interface
End Namespace
