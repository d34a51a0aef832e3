''' <summary>
''' One description/value pair for the log; the empty constructor leaves both properties Nothing.
''' </summary>
Public Class clsProtocolInfo
    Public Sub New()

    End Sub
    Public Sub New(Description As String, Value As String)
        Me.Description = Description
        Me.Value = Value
    End Sub
    Public Property Description As String
    Public Property Value As String
End Class
