Imports System.Net
Imports System.Net.Sockets

Namespace MinoDor
''' <summary>
''' Compares the running plug-in version with the version text published at a URL.
''' </summary>
Public Class MyVersionCheck

    ''' <summary>
    ''' True when the version server (Paths.url), or the proxy that WebClient would use for it,
    ''' takes a connection within 3 seconds.
    ''' </summary>
    Public Function IsConnectedToInternet(owner As Form) As Boolean
        Dim server As New Uri(Paths.url)
        If WebRequest.DefaultWebProxy IsNot Nothing Then server = WebRequest.DefaultWebProxy.GetProxy(server)
        Using client As New TcpClient()
            Try
                Return client.ConnectAsync(server.Host, server.Port).Wait(3000)
            Catch ex As Exception
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Downloads the version text from url and tells the user whether it is newer than
    ''' currentVersion. With onlyIfNewer set, nothing is shown when no newer version exists.
    ''' Download errors go to the caller.
    ''' </summary>
    Public Sub CheckVerOnline(owner As Form, currentVersion As String, url As String, onlyIfNewer As Boolean)
        Dim online As String
        Using client As New WebClient()
            online = client.DownloadString(url).Trim()
        End Using
        Dim cur As String = If(currentVersion, "").Trim()
        Dim vOnline, vCur As Version
        Dim newer As Boolean = Version.TryParse(online, vOnline) AndAlso Version.TryParse(cur, vCur) AndAlso vOnline > vCur
        If Not newer AndAlso onlyIfNewer Then Return
        If newer Then
            RalteNiaMsgBox.Show(owner, "A newer version of MinoDor is available: " & online & vbCrLf & "Installed version: " & cur, "Version check")
        Else
            RalteNiaMsgBox.Show(owner, "MinoDor is up to date (version " & cur & ").", "Version check")
        End If
    End Sub

End Class
End Namespace
