' Scans a mail subject or body for placeholders written as %%Name%% and checks each one against
' the data-source columns passed in through Columns. Every match becomes a clsPlaceholder with an
' OK flag and, on failure, an annotation built from resource strings. Link placeholders such as
' Link1 are checked against two column templates (hyperlink and mailto) prepared in the
' constructor; if exactly one fits, a clsLink is also recorded naming the columns that hold its
' parts. Set Columns, Expression and MailRange before calling FindPlaceholders; results accumulate
' in Placeholders, Links and MissingPlaceholder across calls on the same instance.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Public Class clsCheckPlaceholder
#Region "Konstanten"
  Private _RegexPlaceholder As String
  Private _RegexLink As String
  Private _RegexAttachment As String
  ''' <summary>
  ''' Set by CheckLinkColumns to the message for its first missing mandatory column and reset at the
  ''' start of each call, so it must be read right after the call it belongs to.
  ''' </summary>
  Private _ErrorMessage As String
  ''' <summary>
  ''' Column templates that a link placeholder is checked against; filled once by the Prepare
  ''' methods at the end of the constructor.
  ''' </summary>
  Private _clsHyperlink As clsCheckLinks
  Private _clsMailTo As clsCheckLinks

  ''' <summary>
  ''' Allows letters, digits, underscore, space and hyphen, so a name with leading or trailing
  ''' spaces still matches and is reported separately later.
  ''' </summary>
  Private Const _cRegExCharacter As String = "[\w -]+"
  Private Const _cRegExNumber As String = "\d+"

  Private Const _cUnderscore As String = "_"
  Private Const _cText As String = "Text"
  Private _cAdresse As String
  Private _cAn As String
  Private Const _cCc As String = "Cc"
  Private _cBetreff As String
  Private Const _cPercent As String = "%"
  Private _cOr As String
  Private Const _cSemicolon As String = "; "

#End Region

#Region "Ressources"
  Private _cErrorColumn As String
  Private _cErrorLinkType As String
  Private _cErrorSpaces As String
  Private _cErrorLinkInSubject As String
  Private _cErrorAttachment As String
  Private _cErrorNotIndatasource As String
  Private Const _cBlank As String = " "
#End Region

#Region "Felder"
  Private _Expression As String
  Private _PlaceholderSign As String
  Private _Placeholders As clsPlaceholders
  Private _Links As clsLinks
  Private _MailRange As enMailRange
  Private _Columns As List(Of clsRecord)
  Private _MissingPlaceholder As Boolean
#End Region

#Region "Eigenschaften"
  Public Property Expression() As String
    Get
      Return _Expression
    End Get
    Set(ByVal value As String)
      _Expression = value
    End Set
  End Property

  Public Property PlaceholderSign() As String
    Get
      Return _PlaceholderSign
    End Get
    Set(ByVal value As String)
      _PlaceholderSign = value
    End Set
  End Property
  Public ReadOnly Property Placeholders() As clsPlaceholders
    Get
      Return _Placeholders
    End Get
  End Property

  Public ReadOnly Property Links() As clsLinks
    Get
      Return _Links
    End Get
  End Property
  Public Property MailRange() As enMailRange
    Get
      Return _MailRange
    End Get
    Set(ByVal value As enMailRange)
      _MailRange = value
    End Set
  End Property
  Public WriteOnly Property Columns As List(Of clsRecord)
    Set(ByVal value As List(Of clsRecord))
      _Columns = value
    End Set
  End Property
  Public ReadOnly Property MissingPlaceholder As Boolean
    Get
      Return _MissingPlaceholder
    End Get
  End Property
#End Region

#Region "Methoden"

  Public Sub New()
    ' Resource strings are loaded first because the Prepare calls at the end build their column
    ' templates from _cAdresse, _cAn and _cBetreff.
    _cAdresse = My.Resources.clsCheckPlaceholderStrings.Address
    _cAn = My.Resources.clsCheckPlaceholderStrings.cTo
    _cBetreff = My.Resources.clsCheckPlaceholderStrings.Subject
    _cOr = My.Resources.clsCheckPlaceholderStrings.cOr
    _cErrorColumn = My.Resources.clsCheckPlaceholderStrings.ErrorMissingColumn
    _cErrorLinkType = My.Resources.clsCheckPlaceholderStrings.ErrorLinkType
    _cErrorSpaces = My.Resources.clsCheckPlaceholderStrings.ErrorSpaces
    _cErrorLinkInSubject = My.Resources.clsCheckPlaceholderStrings.ErrLinkInSubject
    _cErrorAttachment = My.Resources.clsCheckPlaceholderStrings.ErrorAttachment
    _cErrorNotIndatasource = My.Resources.clsCheckPlaceholderStrings.ErrorNotInDatasource
    _PlaceholderSign = _cPercent & _cPercent
    _Placeholders = New clsPlaceholders
    _Links = New clsLinks
    _MissingPlaceholder = False
    ' Yields the pattern %%[\w -]+%%, which matches for example %%First Name%% inside 'Dear
    ' %%First Name%%'.
    _RegexPlaceholder = _cPercent & _cPercent & _cRegExCharacter & _cPercent & _cPercent
    ' Neither pattern is anchored, and both are applied case-insensitively, so any name containing
    ' Link or Anlage followed by digits is caught.
    _RegexLink = "Link" & _cRegExNumber
    _RegexAttachment = "Anlage" & _cRegExNumber
    PrepareCheckHyperlink()
    PrepareCheckMailTo()
  End Sub

  ''' <summary>
  ''' Returns the number of matches found in this call, failed ones included; each failure also sets
  ''' MissingPlaceholder, which stays True afterwards.
  ''' </summary>
  Public Function FindPlaceholders() As Integer
    Dim iCount As Integer
    Dim objPlaceholder As clsPlaceholder

    Dim regExp As New Regex(_RegexPlaceholder)
    Dim Hyperlinks As New Regex(_RegexLink)
    Dim iLinkCount As Integer


    For Each match As Match In Regex.Matches(_Expression, regExp.ToString, RegexOptions.IgnoreCase)
      Dim strPlatzhalter As String
      Dim IsOK As Boolean
      Dim ErrMsgLink As String = Nothing
      Dim ErrMsgMailTo As String = Nothing

      objPlaceholder = New clsPlaceholder
      ' Strips every %% pair, so '%%Link2%%' becomes the name 'Link2' used by all further checks.
      strPlatzhalter = match.ToString.Replace(_cPercent & _cPercent, String.Empty)
      objPlaceholder.PlaceholderName = strPlatzhalter
      If Regex.IsMatch(strPlatzhalter, Hyperlinks.ToString, RegexOptions.IgnoreCase) Then
        ' Links are allowed only in the mail text (plain, or HTML, which frmSerienmail passes as
        ' 2). In the subject they are flagged as errors.
        If _MailRange <> enMailRange.Subject Then
          Dim Number As Integer
          Dim IsOKHyperlink As Boolean
          Dim IsOKMailTo As Boolean

          iLinkCount = iLinkCount + 1
          Number = GetLinkNumber(strPlatzhalter)
          ' Both templates are checked independently; the branches below accept the link only when
          ' exactly one of them passes, so its type is unambiguous.
          IsOKHyperlink = CheckLinkColumns(strPlatzhalter, Number, _clsHyperlink)
          If Not IsOKHyperlink Then ErrMsgLink = _ErrorMessage
          IsOKMailTo = CheckLinkColumns(strPlatzhalter, Number, _clsMailTo)
          If Not IsOKMailTo Then ErrMsgMailTo = _ErrorMessage
          ' Both passing means the columns fit hyperlink and mailto at once, so no type can be
          ' chosen and the placeholder is rejected.
          If IsOKHyperlink AndAlso IsOKMailTo Then
            IsOK = False
            objPlaceholder.Annotation = _cErrorLinkType
          ElseIf Not IsOKHyperlink AndAlso Not IsOKMailTo Then
            IsOK = False
            ' Each check stops at its first missing mandatory column; with no link columns at all,
            ' both fail on the same Text column and the message is shown once, otherwise the two
            ' messages are joined with the localized 'or'.
            If String.Compare(ErrMsgLink, ErrMsgMailTo, True) = 0 Then
              objPlaceholder.Annotation = ErrMsgLink
            Else
              objPlaceholder.Annotation = ErrMsgLink & Space(1) & _cOr & Space(1) & ErrMsgMailTo
            End If
          Else
            IsOK = True
            Dim lnk As New clsLink
            lnk.LinkNumber = Number
            ' Column names are derived from the placeholder: Link2 gives Link2_Text plus address,
            ' to or subject columns suffixed with the resource word.
            lnk.ColumnNameText = strPlatzhalter & _cUnderscore & _cText
            If IsOKHyperlink Then
              lnk.LinkType = clsLink.enLinkType.Hyperlink
              lnk.ColumnNameAddress = strPlatzhalter & _cUnderscore & _cAdresse
            Else
              With lnk
                .LinkType = clsLink.enLinkType.MailTo
                .ColumnNameTo = strPlatzhalter & _cUnderscore & _cAn
                .ColumnNameSubject = strPlatzhalter & _cUnderscore & _cBetreff
                ' Cc is optional in the mailto template, so its column is recorded only when the
                ' data source actually has it.
                If ExistsPlaceholder(strPlatzhalter & _cUnderscore & _cCc) Then
                  .ColumnNameCc = strPlatzhalter & _cUnderscore & _cCc
                End If
              End With
            End If
            Links.Add(lnk)
          End If
        Else
          IsOK = False
          objPlaceholder.Annotation = _cErrorLinkInSubject
        End If
      ElseIf Regex.IsMatch(strPlatzhalter, _RegexAttachment.ToString, RegexOptions.IgnoreCase) Then
        IsOK = False
        objPlaceholder.Annotation = _cErrorAttachment
      Else
        IsOK = ExistsPlaceholder(strPlatzhalter)
        If Not IsOK Then
          ' Spacing is checked only for names missing from the data source, adding a hint that
          ' leading or trailing blanks may be the reason.
          If strPlatzhalter.StartsWith(_cBlank) OrElse strPlatzhalter.EndsWith(_cBlank) Then
            objPlaceholder.Annotation = _cErrorNotIndatasource & _cSemicolon & _cErrorSpaces
          Else
            objPlaceholder.Annotation = _cErrorNotIndatasource
          End If
        End If
      End If
      If Not IsOK Then _MissingPlaceholder = True
      objPlaceholder.IsPlaceholderOk = IsOK
      _Placeholders.Add(objPlaceholder)
      iCount = iCount + 1
    Next

    Return iCount
  End Function

  ''' <summary>
  ''' Case-insensitive lookup in _Columns that falls through to the default False when nothing
  ''' matches; Columns must have been set, since the loop fails on a Nothing list.
  ''' </summary>
  Private Function ExistsPlaceholder(ByVal Placeholdername As String) As Boolean
    For Each record As clsRecord In _Columns
      If String.Compare(Placeholdername, record.ColumnName, True) = 0 Then
        Return True
      End If
    Next
  End Function
  ''' <summary>
  ''' Gibt anhand des Platzhalternamens die Nummer des Links zurück.
  ''' </summary>
  Private Function GetLinkNumber(Placeholdername As String) As Integer
    ' Takes the text after the four characters of 'Link', so 'Link12' gives 12; a name too short,
    ' or whose remainder is not an integer, gives 0.
    If Placeholdername.Length > "Link".Length Then
      If Not Integer.TryParse(Placeholdername.Substring("Link".Length()), GetLinkNumber) Then
        GetLinkNumber = Nothing
      End If
    End If
  End Function
  ''' <summary>
  ''' Returns True unless a mandatory template column named Placeholder_Column is missing; the error
  ''' text is the resource string with its % replaced by that name, e.g. 'Link3_Text'.
  ''' </summary>
  Private Function CheckLinkColumns(ByVal PlaceholderName As String, ByVal Number As Integer, ByVal cls As clsCheckLinks) As Boolean
    CheckLinkColumns = True
    _ErrorMessage = Nothing
    Dim strPlatzhalter As String

    For Each checklink As clsCheckLink In cls
      strPlatzhalter = PlaceholderName & _cUnderscore & checklink.ColumnName
      ' Optional entries such as Cc never fail the check, even when absent.
      If Not ExistsPlaceholder(strPlatzhalter) And checklink.Mandatory Then
        CheckLinkColumns = False
        _ErrorMessage = _cErrorColumn.Replace(_cPercent, strPlatzhalter)
        Exit Function
      End If
    Next
  End Function

  ''' <summary>
  ''' A hyperlink needs both a Text and an address column, both mandatory.
  ''' </summary>
  Private Sub PrepareCheckHyperlink()
    _clsHyperlink = New clsCheckLinks
    'Hinzufügen der Spalten, die Hyperlink enthalten muss
    Dim lnk As New clsCheckLink(_cText, clsCheckLink.enLinkType.Hyperlink, True)
    _clsHyperlink.Add(lnk)
    lnk = New clsCheckLink(_cAdresse, clsCheckLink.enLinkType.Hyperlink, True)
    _clsHyperlink.Add(lnk)
  End Sub
  ''' <summary>
  ''' A mailto link needs Text, To and Subject columns; Cc is listed but not mandatory.
  ''' </summary>
  Private Sub PrepareCheckMailTo()
    _clsMailTo = New clsCheckLinks
    'Hinzufügen der Spalten, die MailTo enthalten muss
    Dim lnk As New clsCheckLink(_cText, clsCheckLink.enLinkType.MailTo, True)
    _clsMailTo.Add(lnk)
    lnk = New clsCheckLink(_cAn, clsCheckLink.enLinkType.MailTo, True)
    _clsMailTo.Add(lnk)
    lnk = New clsCheckLink(_cCc, clsCheckLink.enLinkType.MailTo, False)
    _clsMailTo.Add(lnk)
    lnk = New clsCheckLink(_cBetreff, clsCheckLink.enLinkType.MailTo, True)
    _clsMailTo.Add(lnk)
  End Sub

#End Region

#Region "Enumerationen"
  Public Enum enMailRange
    Subject
    Text
  End Enum
#End Region

End Class
