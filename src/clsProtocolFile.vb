''' <summary>
''' Writes a log text to a file: set Filename and FileContents, then call WriteProtocolFile, which
''' returns False and fills ErrorMessage when the write fails.
''' </summary>
Public Class clsProtocolFile
  Private ErrorMessageProtocolFile As String = My.Resources.frmSerienmailStrings.ErrorCreateProtocolFile
  Private _Filename As String
  Private _FileContents As String
  Private _ErrorMessage As String

  Public Property Filename As String
    Get
      Filename = _Filename
    End Get
    Set(ByVal value As String)
      _Filename = value
    End Set
  End Property

  Public Property FileContents As String
    Get
      FileContents = _FileContents
    End Get
    Set(ByVal value As String)
      _FileContents = value
    End Set
  End Property

  Public ReadOnly Property ErrorMessage As String
    Get
      ErrorMessage = _ErrorMessage
    End Get
  End Property

  Public Function WriteProtocolFile() As Boolean
    WriteProtocolFile = True
    ' Cleared on every call, so a message always belongs to the latest write.
    _ErrorMessage = Nothing
    Try
      'Datei erzeugen und schließen
      Using srwProtocolFile As New System.IO.StreamWriter(_Filename)
        srwProtocolFile.Write(_FileContents)
        srwProtocolFile.Flush()
        srwProtocolFile.Close()
      End Using

    Catch ex As Exception
      WriteProtocolFile = False
      ' The resource text is followed directly by the exception message, with no separator added.
      _ErrorMessage = ErrorMessageProtocolFile & ex.Message
    End Try

  End Function

End Class
