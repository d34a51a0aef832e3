Option Explicit On

Imports System.Drawing
Imports System.Management

''' <summary>
''' Ein PC mit Betriebssystem
''' </summary>
''' <remarks>
''' 22.04.2016	Arbeit mit Win32_OperatingSystem eingebaut, um die Art des Betriebssystems festzustellen
''' </remarks>
Public Class clsHost

    ''' <summary>
    ''' Enthält einen Teil aller Betriebssysteme.
    ''' Siehe ms-help://MS.MSDNQTR.v90.de/wmisdk/wmi/win32_operatingsystem.htm
    ''' </summary>
    ''' <remarks></remarks>
    Enum enumOSNumbers
        Win10 = 10
        Win81 = 6
        Win7 = 7
        WinVista = 6
    End Enum

    ''' <summary>
    ''' Das Betriebssystem
    ''' </summary>
    ''' <remarks></remarks>
    Private _os As Operatingsystem

    ''' <summary>
    ''' Ein Netzwerkadapter kann mehrere Verbindungen haben
    ''' </summary>
    ''' <remarks></remarks>
    Private _NetworkAdapters As List(Of WindowsNetworkAdapter)

    ''' <summary>
    ''' Nur der Hardwareteil der dazugehörigen Funktion, bei der die IP-Adresse eingetragen wird
    ''' </summary>
    ''' <remarks></remarks>
    Private _AllNetworkAdapters As List(Of WindowsNetworkAdapter)

    ''' <summary>
    ''' Eigenschaft für serialisierungsfähige Variable
    ''' </summary>
    Public Property OperatingSystem() As Operatingsystem
        Get
            Return _os
        End Get

        Set(ByVal value As Operatingsystem)
            _os = value
        End Set
    End Property

    ''' <summary>
    ''' Eigenschaft für serialisierungsfähige Variable
    ''' </summary>
    Public Property NetworkAdapters() As List(Of WindowsNetworkAdapter)
        Get
            Return _NetworkAdapters
        End Get

        Set(ByVal value As List(Of WindowsNetworkAdapter))
            _NetworkAdapters = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt alle physikalischen und virtuellen Netzwerkkarten zurück
    ''' </summary>
    ''' <returns></returns>
    Public Function GetAllNetworkAdapters() As List(Of WindowsNetworkAdapter)
        ' Returns the same list object that AllNetworkAdapters holds, so both routes see and
        ' change the same adapters; no adapters are gathered here.
        Return _AllNetworkAdapters
    End Function

    ''' <summary>
    ''' The setter swaps the whole list; a list obtained earlier from GetAllNetworkAdapters keeps
    ''' pointing to the old one.
    ''' </summary>
    Public Property AllNetworkAdapters() As List(Of WindowsNetworkAdapter)
        Get
            Return _AllNetworkAdapters
        End Get

        Set(ByVal value As List(Of WindowsNetworkAdapter))
            _AllNetworkAdapters = value
        End Set
    End Property

    ''' <summary>
    ''' A new host starts with no operating system and two separate empty lists, so callers can add
    ''' adapters without checking for Nothing; assigning Nothing through the setters later undoes
    ''' that.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.OperatingSystem = Nothing                       'Der Computer hat ein bekanntes Betriebssystem
        NetworkAdapters = New List(Of WindowsNetworkAdapter)
        AllNetworkAdapters = New List(Of WindowsNetworkAdapter)
    End Sub

    ''' <summary>
    ''' Holt auf eigene Faust die bekannten Betriebssysteme
    ''' Die Bilder werden jedesmal neu erzeugt!
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' 27.11.15	Icon für Win10 verkleinert, damit es im richtigen Verhältinis zu den anderen steht
    ''' </remarks>
    Public Shared Function GetKnownOperatingsystems() As List(Of Operatingsystem)
        ' A new list with new entries is built on every call, so changes made to one result never
        ' reach the next call.
        Dim Regexes As New List(Of Operatingsystem)
        ' Each pattern is anchored with ^, so it matches only text that begins with it: "Microsoft
        ' Windows 10 Pro" matches this entry and none of the three below.
        Regexes.Add(New Operatingsystem("^Microsoft Windows 10", "Global.Serienmail.Win10.bmp"))
        Regexes.Add(New Operatingsystem("^Microsoft Windows 8.1", "Global.Serienmail.Win81.bmp"))
        Regexes.Add(New Operatingsystem("^Microsoft Windows 7", "Global.Serienmail.Win7.bmp"))
        ' Text that begins with none of these four patterns, such as "Microsoft Windows 11 Pro",
        ' matches no entry in the list.
        Regexes.Add(New Operatingsystem("^Microsoft Windows Vista", "Global.Serienmail.Winvista.bmp"))
        Return Regexes
    End Function

End Class
