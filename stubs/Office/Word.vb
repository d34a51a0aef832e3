' Stand-in for Word (Microsoft.Office.Interop.Word) as Outlook's mail editor, reached only
' through Inspector.WordEditor: a Document works on the body text of the inspector's item
' (writing goes through the item's Body, so a mail's HTMLBody stays in step). Called members only.

Namespace Microsoft.Office.Interop.Word

    Public Enum WdCollapseDirection
        wdCollapseEnd = 0
        wdCollapseStart = 1
    End Enum

    Public Class Document
        Friend ReadOnly Inspector As Outlook.Inspector

        Friend Sub New(insp As Outlook.Inspector)
            Inspector = insp
            Windows = New Windows(Me)
        End Sub

        Public ReadOnly Property Windows As Windows

        ' Spelling isn't checked here: the collection is always empty.
        Public ReadOnly Property SpellingErrors As New ProofreadingErrors

        Friend Property Text As String
            Get
                Return CStr(Inspector.CurrentItem.Body)
            End Get
            Set(value As String)
                Inspector.CurrentItem.Body = value
            End Set
        End Property

        ' The whole body, or the part from Start to End.
        Public Function Range(Optional Start As Object = Nothing, Optional [End] As Object = Nothing) As Range
            Return New Range(Me, If(Start Is Nothing, 0, CInt(Start)), If([End] Is Nothing, Text.Length, CInt([End])))
        End Function
    End Class

    ' Character positions in the body; a paragraph mark is a line break.
    Public Class Range
        Private ReadOnly _doc As Document

        Friend Sub New(doc As Document, start As Integer, [end] As Integer)
            _doc = doc
            Me.Start = start
            Me.End = [end]
        End Sub

        Public Property Start As Integer
        Public Property [End] As Integer
        Public Property NoProofing As Integer

        Public Property Text As String
            Get
                Return _doc.Text.Substring(Start, [End] - Start)
            End Get
            Set(value As String)
                _doc.Text = _doc.Text.Remove(Start, [End] - Start).Insert(Start, value)
                [End] = Start + value.Length
            End Set
        End Property

        Public Sub Collapse(Optional ByRef Direction As Object = WdCollapseDirection.wdCollapseStart)
            If CInt(Direction) = WdCollapseDirection.wdCollapseStart Then [End] = Start Else Start = [End]
        End Sub

        Public Sub InsertAfter(Text As String)
            _doc.Text = _doc.Text.Insert([End], Text)
            [End] += Text.Length
        End Sub

        Public Sub InsertParagraphAfter()
            InsertAfter(vbCrLf)
        End Sub
    End Class

    Public Class ProofreadingErrors
        Implements IEnumerable

        Private ReadOnly _list As New List(Of Range)

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    ' A mail has one window, the inspector's: Windows(1).
    Public Class Windows
        Private ReadOnly _doc As Document

        Friend Sub New(doc As Document)
            _doc = doc
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Window
            Get
                Return New Window(_doc)
            End Get
        End Property
    End Class

    Public Class Window
        Friend Sub New(doc As Document)
            Selection = New Selection(doc)
        End Sub

        Public ReadOnly Property Selection As Selection
    End Class

    ' The caret of the mail window: Inspector.CaretPosition (-1 = end of the body).
    Public Class Selection
        Private ReadOnly _doc As Document

        Friend Sub New(doc As Document)
            _doc = doc
        End Sub

        Public Sub TypeText(Text As String)
            Dim body = _doc.Text
            Dim insp = _doc.Inspector
            Dim pos = If(insp.CaretPosition < 0 OrElse insp.CaretPosition > body.Length, body.Length, insp.CaretPosition)
            _doc.Text = body.Insert(pos, Text)
            If insp.CaretPosition >= 0 Then insp.CaretPosition = pos + Text.Length
        End Sub
    End Class
End Namespace
