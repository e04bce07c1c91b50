' Stand-in for Chilkat.SshTunnel (Chilkat .NET library, assembly ChilkatDotNet47). This is not
' Chilkat: it keeps Chilkat's member names for a local port forward and does the work through
' SSH.NET (SshClient with a ForwardedPortLocal). Connect only checks that the SSH server answers;
' the SSH session itself opens in AuthenticatePw, because SSH.NET connects and logs in in one step.
Imports System.Net
Imports System.Net.Sockets
Imports Renci.SshNet

Namespace Chilkat

    Public Class SshTunnel
        Implements IDisposable

        Private _host As String = ""
        Private _port As Integer = 22
        Private _client As SshClient
        Private _forward As ForwardedPortLocal
        Private _lastError As String = ""

        ''' <summary>Host the tunnel leads to, seen from the SSH server (e.g. the MySQL host).</summary>
        Public Property DestHostname As String = ""
        ''' <summary>Port the tunnel leads to (e.g. the MySQL port).</summary>
        Public Property DestPort As Integer = 0
        ''' <summary>Local address the listen port binds to; empty means the loopback address.</summary>
        Public Property ListenBindIpAddress As String = ""
        ''' <summary>Time in milliseconds to wait for the SSH server.</summary>
        Private Const ConnectTimeoutMs As Integer = 30000

        Public ReadOnly Property LastErrorText As String
            Get
                Return _lastError
            End Get
        End Property

        Public ReadOnly Property IsAccepting As Boolean
            Get
                Return _forward IsNot Nothing AndAlso _forward.IsStarted
            End Get
        End Property

        ''' <summary>The library's own unlock call; any non-empty code is taken (no licensing here).</summary>
        Public Function UnlockComponent(unlockCode As String) As Boolean
            Return Not String.IsNullOrEmpty(unlockCode)
        End Function

        ''' <summary>Remembers the SSH server and checks that it accepts a TCP connection.</summary>
        Public Function Connect(hostname As String, port As Integer) As Boolean
            _lastError = ""
            CloseTunnel(True)
            If String.IsNullOrWhiteSpace(hostname) Then
                _lastError = "Connect: kein SSH Hostname angegeben."
                Return False
            End If
            _host = hostname.Trim()
            _port = If(port > 0, port, 22)
            Try
                Using tcp As New TcpClient()
                    Dim ar As IAsyncResult = tcp.BeginConnect(_host, _port, Nothing, Nothing)
                    If Not ar.AsyncWaitHandle.WaitOne(Math.Max(1000, ConnectTimeoutMs)) Then
                        _lastError = "Connect: Zeitüberschreitung bei " & _host & ":" & _port.ToString()
                        Return False
                    End If
                    tcp.EndConnect(ar)
                End Using
                Return True
            Catch ex As Exception
                _lastError = "Connect: " & _host & ":" & _port.ToString() & vbCrLf & ex.GetType().Name & ": " & ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Opens the SSH session to the server given in Connect and logs in with a password.</summary>
        Public Function AuthenticatePw(login As String, password As String) As Boolean
            _lastError = ""
            If _host = "" Then
                _lastError = "AuthenticatePw: zuerst Connect aufrufen."
                Return False
            End If
            CloseSession()
            Try
                Dim info As New PasswordConnectionInfo(_host, _port, If(login, ""), If(password, ""))
                info.Timeout = TimeSpan.FromMilliseconds(Math.Max(1000, ConnectTimeoutMs))
                Dim c As New SshClient(info)
                c.KeepAliveInterval = TimeSpan.FromSeconds(30)
                c.Connect()
                _client = c
                Return True
            Catch ex As Exception
                _lastError = "AuthenticatePw: " & login & "@" & _host & ":" & _port.ToString() & vbCrLf & ex.GetType().Name & ": " & ex.Message
                Return False
            End Try
        End Function

        Public Function IsSshConnected() As Boolean
            Return _client IsNot Nothing AndAlso _client.IsConnected
        End Function

        ''' <summary>Starts listening on ListenBindIpAddress:listenPort and forwards every
        ''' connection through the SSH session to DestHostname:DestPort.</summary>
        Public Function BeginAccepting(listenPort As Integer) As Boolean
            _lastError = ""
            If Not IsSshConnected() Then
                _lastError = "BeginAccepting: keine SSH Verbindung."
                Return False
            End If
            If String.IsNullOrWhiteSpace(DestHostname) OrElse DestPort <= 0 Then
                _lastError = "BeginAccepting: DestHostname/DestPort fehlen."
                Return False
            End If
            StopAccepting()
            Dim bindIp As String = If(String.IsNullOrWhiteSpace(ListenBindIpAddress), IPAddress.Loopback.ToString(), ListenBindIpAddress.Trim())
            Try
                Dim fw As New ForwardedPortLocal(bindIp, CUInt(listenPort), DestHostname.Trim(), CUInt(DestPort))
                AddHandler fw.Exception, AddressOf OnForwardException
                _client.AddForwardedPort(fw)
                fw.Start()
                _forward = fw
                Return True
            Catch ex As Exception
                _lastError = "BeginAccepting: " & bindIp & ":" & listenPort.ToString() & " -> " & DestHostname & ":" & DestPort.ToString() & vbCrLf & ex.GetType().Name & ": " & ex.Message
                Return False
            End Try
        End Function

        Private Function StopAccepting() As Boolean
            If _forward Is Nothing Then Return True
            Try
                If _forward.IsStarted Then _forward.Stop()
                If _client IsNot Nothing Then _client.RemoveForwardedPort(_forward)
                _forward.Dispose()
                Return True
            Catch ex As Exception
                _lastError = "StopAccepting: " & ex.Message
                Return False
            Finally
                _forward = Nothing
            End Try
        End Function

        ''' <summary>Stops listening and closes the SSH session.</summary>
        Public Function CloseTunnel(waitForThreads As Boolean) As Boolean
            Dim ok As Boolean = StopAccepting()
            CloseSession()
            Return ok
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseTunnel(True)
        End Sub

        Private Sub CloseSession()
            If _client Is Nothing Then Return
            Try
                If _client.IsConnected Then _client.Disconnect()
                _client.Dispose()
            Catch
            End Try
            _client = Nothing
        End Sub

        Private Sub OnForwardException(sender As Object, e As Renci.SshNet.Common.ExceptionEventArgs)
            _lastError = "Tunnel: " & e.Exception.GetType().Name & ": " & e.Exception.Message
        End Sub

    End Class

End Namespace
