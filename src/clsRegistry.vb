Imports Microsoft.Win32

''' <summary>
''' Reads and writes string values under one subkey of HKEY_CURRENT_USER, chosen by SubKey; set
''' SubKey before calling a method to work on another path.
''' </summary>
Public Class clsRegistry
    '=== public variables =====================================================================;

    Private _SubKey As String
    Public Property SubKey() As String
        Get
            Return _SubKey
        End Get
        Set(ByVal Value As String)
            _SubKey = Value
        End Set
    End Property


    '=== public functions =====================================================================;

    Public Sub New()
        ' Every instance starts at the add-in's own per-user settings key.
        _SubKey = "Software\ZalraRen\Serienmail"
    End Sub

    ''' <summary>
    ''' Any exception is caught and ignored, so a missing subkey, a missing value (whose Nothing
    ''' makes ToString throw) or a read error all yield the empty string set at the start.
    ''' </summary>
    Public Function GetRegistryValue(key As String) As String
        Dim regkey As RegistryKey = Nothing
        Dim retKeyValue As String = String.Empty
        Try
            regkey = Registry.CurrentUser.OpenSubKey(_SubKey)
            If Not regkey Is Nothing Then
                retKeyValue = regkey.GetValue(key).ToString
                If retKeyValue Is Nothing Then
                    retKeyValue = String.Empty
                End If
            Else
                retKeyValue = String.Empty
            End If
        Catch ex As Exception
        Finally
            If regkey IsNot Nothing Then
                regkey.Close()
            End If
        End Try
        Return retKeyValue
    End Function

    ''' <summary>
    ''' Returns the names of all values under the subkey, or Nothing when the subkey is absent or
    ''' opening it fails, so callers must test for Nothing before iterating.
    ''' </summary>
    Public Function GetRegistryValues() As String()
        Dim regkey As RegistryKey
        Dim result As String() = Nothing

        Try
            regkey = Registry.CurrentUser.OpenSubKey(_SubKey)
            If regkey IsNot Nothing Then
                result = regkey.GetValueNames()
            End If
            If regkey IsNot Nothing Then
                regkey.Close()
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Opens the subkey writable and removes the value; it returns True in every case, including
    ''' when the subkey or value does not exist, so the result says nothing about success.
    ''' </summary>
    Public Function DeleteRegistryValue(key As String) As Boolean
        Dim regkey As RegistryKey = Nothing

        Try
            regkey = Registry.CurrentUser.OpenSubKey(_SubKey, True)
            If regkey IsNot Nothing Then
                regkey.DeleteValue(key)
            End If
        Catch ex As Exception
        Finally
            If regkey IsNot Nothing Then
                regkey.Close()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes keyName as a string value under SubKey, building the key path when the writable open
    ''' finds nothing; it returns True once SetValue succeeds, and every failure is rethrown as a
    ''' new exception, access denial as a plain Exception, so False never reaches the caller.
    ''' </summary>
    Public Function CreateRegistryKey(keyName As String, keyValue As String) As Boolean
        Dim regkey As RegistryKey = Nothing
        Dim returnvalue As Boolean = False

        Try
            regkey = Registry.CurrentUser.OpenSubKey(_SubKey, True)
            If regkey Is Nothing Then
                ' CreateSubKey opens the key if it already exists, so this step works whether or
                ' not the key or any of its parents was present.
                regkey = Registry.CurrentUser.CreateSubKey(_SubKey)
            End If
            regkey.SetValue(keyName, keyValue)
            returnvalue = True
        Catch ex As System.Security.SecurityException
            Throw New System.Security.SecurityException
        Catch ex As ArgumentException
            Throw New ArgumentException
        Catch ex As ObjectDisposedException
            Throw New ObjectDisposedException(regkey.ToString)
        Catch ex As UnauthorizedAccessException
            Throw New Exception
        Catch ex As Exception
            Throw New Exception
        Finally
            If regkey IsNot Nothing Then
                regkey.Close()
            End If
        End Try
        Return returnvalue
    End Function

End Class
