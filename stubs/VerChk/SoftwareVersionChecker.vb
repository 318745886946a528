' Stand-in for the outside update-check client VerChk.SoftwareVersionChecker. The real client asks
' the maker's server, which can't be had here. This one reads the newest version from a setting
' that points at this machine: the environment variable VERCHK_LATEST names a file whose content
' is the newest version, e.g. "6.6". With no setting it finds no version. Only the members that
' 004 calls are here.
Imports System.IO

Public Class SoftwareVersionChecker
    Public Const SETTING As String = "VERCHK_LATEST"

    Private ReadOnly _currentVersion As String
    Private _newVersion As String = ""

    Public Sub New(appName As String, flag As Boolean, currentVersion As String)
        _currentVersion = currentVersion
    End Sub

    ''' <summary>The newest version found by the last check, or "" when none was found.</summary>
    Public ReadOnly Property NewVersionNumber As String
        Get
            Return _newVersion
        End Get
    End Property

    ''' <summary>True when the newest version is above the current one.</summary>
    Public Function CheckIfUpdateNeeded() As Boolean
        _newVersion = ""
        Dim source As String = Environment.GetEnvironmentVariable(SETTING)
        If String.IsNullOrEmpty(source) Then Return False

        _newVersion = File.ReadAllText(source).Trim()
        Return New Version(_newVersion) > New Version(_currentVersion)
    End Function
End Class
