' Reads, lists, deletes and writes string values under one subkey of the current user's registry
' hive, whose path is held in SubKey and defaulted by the constructor. Each method opens the key
' itself and closes it before returning, so no handle is shared between calls, and SubKey can be
' changed between calls to target another key. Reads, listing and deletes swallow errors, while
' writes rethrow them as new exceptions.
Imports System.Security
Imports Microsoft.Win32
Public Class clsRegistry
    Private _SubKey As String
    Public Property SubKey() As String
        Get
            Return _SubKey
        End Get
        Set(ByVal value As String)
            _SubKey = value
        End Set
    End Property

    Public Sub New()
        _SubKey = "Software\Fernwerk\Serienmail"
    End Sub

    Public Function GetRegistryValue(key As String) As String
        Dim strValue As String = String.Empty
        Dim rkKey As RegistryKey = Nothing

        Try
            rkKey = Registry.CurrentUser.OpenSubKey(_SubKey)
            If rkKey IsNot Nothing Then
                ' A missing value name makes ToString fail on Nothing; the empty Catch then leaves
                ' strValue as String.Empty.
                strValue = rkKey.GetValue(key).ToString
                If strValue Is Nothing Then
                    strValue = String.Empty
                End If
            Else
                strValue = String.Empty
            End If

        Catch ex As Exception

        Finally
            If rkKey IsNot Nothing Then rkKey.Close()
        End Try
        Return strValue
    End Function

    Public Function GetRegistryValues() As String()
        ' Stays Nothing, not an empty array, when the key is missing or opening fails, so callers
        ' must check for it.
        Dim arr As String() = Nothing

        Try
            Dim rkKey As RegistryKey

            rkKey = Registry.CurrentUser.OpenSubKey(_SubKey)
            If rkKey IsNot Nothing Then
                arr = rkKey.GetValueNames()
            End If
            If rkKey IsNot Nothing Then rkKey.Close()

        Catch ex As Exception

        End Try
        Return arr
    End Function

    Public Function DeleteRegistryValue(key As String) As Boolean
        Dim rkKey As RegistryKey = Nothing
        Try
            ' Opened writable so DeleteValue is allowed; the result is True even when the key or
            ' value is missing or deletion fails.
            rkKey = Registry.CurrentUser.OpenSubKey(_SubKey, True)
            If rkKey IsNot Nothing Then
                rkKey.DeleteValue(key)
            End If
        Catch ex As Exception

        Finally
            If rkKey IsNot Nothing Then rkKey.Close()
        End Try
        Return True
    End Function

    Public Function CreateRegistryKey(keyName As String, keyValue As String) As Boolean
        Dim created = False
        Dim regKey As RegistryKey = Nothing
        Try
            regKey = Registry.CurrentUser.OpenSubKey(_SubKey, True)
            ' Missing parent keys are created together with the key itself.
            If regKey Is Nothing Then

                regKey = Registry.CurrentUser.CreateSubKey(_SubKey)

            End If
            ' An existing value of the same name is overwritten.
            regKey.SetValue(keyName, keyValue)
            created = True
        Catch securityEx As SecurityException
            Throw New SecurityException
        Catch argEx As ArgumentException
            Throw New ArgumentException
        Catch objDisposeEx As ObjectDisposedException
            Throw New ObjectDisposedException(regKey.ToString)
        Catch accessEx As UnauthorizedAccessException
            Throw New Exception
        Catch ex As Exception
            Throw New Exception
        Finally
            If regKey IsNot Nothing Then regKey.Close()
        End Try
        Return created
    End Function


End Class
