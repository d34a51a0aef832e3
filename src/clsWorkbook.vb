Imports System.Data.OleDb

''' <summary>
''' Lists the worksheet and named range names of an Excel workbook through the OLE DB schema, not
''' its cell data; Filename must be set before GetTables, and the two lists exist only after it has
''' run.
''' </summary>
Public Class clsWorkbook

    ''' <summary>
    ''' Texts come from the resources when the instance is created; below, the first format
    ''' placeholder gets the file name and, in _MessageWorkbook, the second gets the error code.
    ''' </summary>
    Private _MessageWorkbookWithPassword As String = My.Resources.clsWorkbookStrings.MessageWorkbookWithPassword
    Private _MessageWorkbookAlreadyOpened As String = My.Resources.clsWorkbookStrings.MessageWorkbookAlreadyOpened
    Private _MessageWorkbook As String = My.Resources.clsWorkbookStrings.MessageWorkbook

    Private _ErrorMessageRead As String = My.Resources.clsWorkbookStrings.ErrorMesssageRead
    Private _ErrorConnectionString As String = My.Resources.clsWorkbookStrings.ErrorConnectionString

    ''' <summary>
    ''' OLE DB reports worksheets with this suffix and named ranges without it.
    ''' </summary>
    Private Const _cCodeWorksheet As String = "$"
    Private Const _cErrorMessageRead As String = "Fehler beim Lesen: "
    Private Const _cErrorConnectionString As String = "Die Verbindungszeichenfolge konnte nicht zusammengestellt werden."

    ''' <summary>
    ''' Kompletter Pfad zu Excelmappe
    ''' </summary>
    ''' <remarks></remarks>
    Private _Filename As String

    ''' <summary>
    ''' Alle Arbeitsblätter in der Arbeitsmappe
    ''' </summary>
    ''' <remarks></remarks>
    Private _Worksheets As List(Of String)

    ''' <summary>
    ''' Alle Namen im Workpace
    ''' </summary>
    ''' <remarks></remarks>
    Private _NamedRanges As List(Of String)


    Public Property Filename() As String
        Get
            Return _Filename
        End Get

        Set(ByVal value As String)
            _Filename = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until GetTables has found at least one table; the list object itself is returned, so
    ''' changes by the caller are visible here.
    ''' </summary>
    Public ReadOnly Property Worksheets() As List(Of String)
        Get
            Return _Worksheets
        End Get
    End Property

    Public ReadOnly Property NamedRanges() As List(Of String)
        Get
            Return _NamedRanges
        End Get
    End Property

    'Der erste Konstruktor ist nur da, damit das Singleton funktioniert - Klasse muss ohne Filenamen zu instanzieren sein
    Public Sub New()

    End Sub

    Public Sub New(ByVal Filename As String)
        _Filename = Filename
    End Sub

    Public Sub GetTables()

        Dim Verbindungszeichenfolge As String
        Dim ds As DataTable
        Dim MessageError As String
        Dim FullMessage As String
        Dim SheetName As String
        Dim ErrorCode As Integer

        'Verbindungszeichenfolge zusammenstellen
        Verbindungszeichenfolge = clsFunctions.GetConnectionString(_Filename)

        ' An empty connection string leads to an ArgumentException without any connection attempt.
        If Verbindungszeichenfolge.Length > 0 Then
            Try
                Using con As New Data.OleDb.OleDbConnection(Verbindungszeichenfolge)
                    con.Open()

                    ds = con.GetSchema(OleDbMetaDataCollectionNames.Tables)

                    'Make sure there are sheets to look at
                    If ds.Rows.Count > 0 Then
                        ' Both lists are replaced on every read that returns rows; with no rows at
                        ' all the previous lists stay, which on a fresh instance means Nothing.
                        _Worksheets = New List(Of String)
                        _NamedRanges = New List(Of String)

                        For Each dr As DataRow In ds.Rows
                            SheetName = dr("TABLE_Name").ToString()

                            ' Names containing spaces or special characters arrive wrapped in
                            ' apostrophes with inner apostrophes doubled; after unwrapping, the
                            ' doubled ones are made single, so O''Brien becomes O'Brien.
                            If SheetName.StartsWith("'") Then
                                SheetName = SheetName.Substring("'".Length)
                            End If
                            If SheetName.EndsWith("'") Then
                                SheetName = clsFunctions.CutRightCharacters(SheetName, "'")
                            End If
                            'Zeichensatz wandeln
                            SheetName = SheetName.Replace("''", "'")
                            'Only look at entries that are actual sheets
                            If String.Compare(dr("TABLE_Type").ToString(), "Table", True) = 0 Then
                                ' Entries of any other TABLE_Type are skipped; a table named Data$
                                ' goes to Worksheets, passed through CutRightCharacters with the $
                                ' suffix, while Kunden, without $, goes to NamedRanges as is.
                                If SheetName.EndsWith("$") Then
                                    _Worksheets.Add(clsFunctions.CutRightCharacters(SheetName, _cCodeWorksheet))
                                Else
                                    _NamedRanges.Add(SheetName)
                                End If
                            End If
                        Next
                    End If
                    con.Close()
                End Using
            Catch ex As OleDb.OleDbException
                ' Only this one error code gets a detailed message; any other OleDb error passes
                ' its own message through.
                ErrorCode = ex.ErrorCode
                Select Case ErrorCode
                    Case -2147467259
                        'ADODB.Connection.6.0-Fehler: '80004005'.
                        'Im System wurde kein anderer Prozess angezeigt.

                        'Mit Ursache gesplittete Fehlermeldung zusammensetzen
                        If ex.Errors.Count > 0 Then
                            'Die echte Fehlerursache befindet sich im ersten Error des Collections
                            Select Case ex.Errors(0).NativeError
                                ' The native code of the first error picks the text: one value
                                ' maps to the password message, another to the already-opened
                                ' message, and any other is shown with its number.
                                Case -328602519
                                    FullMessage = String.Format(_MessageWorkbookWithPassword, _Filename)
                                Case -67568648
                                    FullMessage = String.Format(_MessageWorkbookAlreadyOpened, _Filename)
                                Case Else
                                    FullMessage = String.Format(_MessageWorkbook, _Filename, ex.Errors(0).NativeError)
                            End Select

                        Else
                            ' Without error details the outer error code is shown in place of a
                            ' native one.
                            FullMessage = String.Format(_MessageWorkbook, _Filename, ex.ErrorCode)
                        End If
                    Case Else
                        FullMessage = ex.Message
                End Select

                ' Thrown from inside this Catch, so the general Catch below does not handle it;
                ' callers get the read prefix, a line break and the chosen text.
                Throw New Exception(_ErrorMessageRead + Environment.NewLine + FullMessage)
            Catch ex As Exception
                ' Any other failure is rethrown as a plain Exception with the same message.
                Throw New Exception(ex.Message)
            End Try
        Else
            Throw New ArgumentException(_ErrorConnectionString)
        End If

    End Sub
End Class
