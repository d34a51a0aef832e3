''' <summary>
''' Lets the user choose a contiguous range of record numbers to process from a data source. The
''' caller sets Filename, Datasource and CountRecords before showing the form. Load copies these
''' into text boxes and defaults the range to 1 through CountRecords. Each range box is checked as
''' focus leaves it, and OK also rejects a start above the end. Only then are FromRecordNumber and
''' ToRecordNumber filled and the dialog closed with DialogResult.OK.
''' </summary>
Public Class frmFilterRecords

    ''' <summary>
    ''' Lowest record number allowed in either box, and the default start of the range.
    ''' </summary>
    Const _cFirstRecord As Integer = 1
    ''' <summary>
    ''' Placeholder in the NumberBandwidth resource text that is replaced by the record count.
    ''' </summary>
    Const _cPercent As String = "%"

    Private _Filename As String
    Private _Datasource As String
    Private _CountRecords As Integer
    ''' <summary>
    ''' Set only by btnOK_Click after CheckEingaben passes; it stays 0 on a new form that is
    ''' cancelled.
    ''' </summary>
    Private _FromRecordNumber As Integer
    Private _ToRecordNumber As Integer


    Public Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(value As String)
            _Filename = value
        End Set
    End Property
    Public Property Datasource() As String
        Get
            Return _Datasource
        End Get
        Set(value As String)
            _Datasource = value
        End Set
    End Property
    Public Property CountRecords() As Integer
        Get
            Return _CountRecords
        End Get
        Set(value As Integer)
            _CountRecords = value
        End Set
    End Property
    Public ReadOnly Property FromRecordNumber() As Integer
        Get
            Return _FromRecordNumber
        End Get
    End Property
    Public ReadOnly Property ToRecordNumber() As Integer
        Get
            Return _ToRecordNumber
        End Get
    End Property
    ''' <summary>
    ''' Reads the backing fields, so the properties must be set before the form loads; with
    ''' CountRecords 0 the allowed range 1..0 is empty and every entry will be rejected.
    ''' </summary>
    Private Sub PrepareForm()
        tboFilename.Text = _Filename
        tboDatasource.Text = _Datasource
        tboCountRecords.Text = _CountRecords.ToString()
        tboFrom.Text = _cFirstRecord.ToString()
        tboTo.Text = _CountRecords.ToString()
    End Sub
    ''' <summary>
    ''' Converts both boxes with CInt, which throws on non-numeric text. Example: From 50 and To 10
    ''' shows the message and returns False, so the dialog stays open.
    ''' </summary>
    Private Function CheckEingaben() As Boolean
        Dim CheckOK As Boolean = True
        Dim MessageFilterInfo As String = Nothing
        Dim MessageText As String = My.Resources.frmFilterRecordsStrings.MesssageNoFilter
        Dim MessageValueAbove As String = My.Resources.frmFilterRecordsStrings.MaxValueGreaterThanMin

        ' Filterung der Empfänger
        If CInt(tboFrom.Text) > CInt(tboTo.Text) Then
            MessageFilterInfo = MessageValueAbove
        End If

        ' zum Schluss: Abbruch der Sendung anzeigen
        If Not String.IsNullOrEmpty(MessageFilterInfo) Then
            CheckOK = False
            MessageBox.Show(MessageText & MessageFilterInfo, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return CheckOK
    End Function
    ''' <summary>
    ''' Accepts only text that is numeric, fits an Integer and lies within 1.._CountRecords; with
    ''' 200 records "0" and "201" fail, and "2.5" passes IsNumeric but fails Integer.TryParse.
    ''' </summary>
    Private Sub ValidateTextboxOnInteger(ByVal tbo As TextBox, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim DefinedError As String = My.Resources.frmFilterRecordsStrings.NumberBandwidth
        Dim numberdigit As Integer
        Dim checkOK As Boolean = True

        If tbo.TextLength > 0 Then
            If IsNumeric(tbo.Text) Then
                If Integer.TryParse(tbo.Text, numberdigit) Then
                    If numberdigit < _cFirstRecord OrElse numberdigit > _CountRecords Then
                        checkOK = False
                    End If
                Else
                    checkOK = False
                End If
            Else
                checkOK = False
            End If
        Else
            checkOK = False
        End If

        If Not checkOK Then
            tbo.SelectAll()
            MessageBox.Show(DefinedError.Replace(_cPercent, _CountRecords.ToString()), "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Cancelling the event keeps focus in the box until the value is corrected.
            e.Cancel = True
        End If

    End Sub
    Private Sub frmFilterRecords_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            PrepareForm()
            tboFrom.Select()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienmail", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If CheckEingaben() Then
            ' The range is copied only after the check passes, so the read-only properties change
            ' only on a confirmed OK.
            _FromRecordNumber = CInt(tboFrom.Text)
            _ToRecordNumber = CInt(tboTo.Text)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Leaves the stored range untouched, so callers should check DialogResult before reading
        ' it.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub tboFrom_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles tboFrom.Validating
        ValidateTextboxOnInteger(tboFrom, e)
    End Sub
    Private Sub tboTo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles tboTo.Validating
        ValidateTextboxOnInteger(tboTo, e)
    End Sub
End Class
