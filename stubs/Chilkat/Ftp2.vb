' Stand-in for Chilkat.Ftp2 (Chilkat .NET library, assembly ChilkatDotNet47). This is not
' Chilkat: it keeps the member names the program calls and does the FTP work through FluentFTP
' (plain FTP, implicit TLS for Ssl = True, explicit AUTH TLS for AuthTls = True, passive or
' active data connections).
Imports System.IO
Imports System.Net.Sockets
Imports FluentFTP
Imports FluentFTP.Exceptions

Namespace Chilkat

    Public Class Ftp2
        Implements IDisposable

        Private _client As FtpClient
        Private _lastError As String = ""
        Private _failReason As Integer = 0
        Private _unlocked As Boolean = False
        Private _listPattern As String = "*"
        Private _listing As List(Of FtpListItem)
        ''' <summary>Time in seconds to wait for the connection to open.</summary>
        Private Const ConnectTimeoutSekunden As Integer = 30

        Public Property Hostname As String = ""
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property Port As Integer = 21
        ''' <summary>Idle time in milliseconds a read on the control or data connection may wait.</summary>
        Public Property IdleTimeoutMs As Integer = 60000
        Public Property Passive As Boolean = True
        ''' <summary>Implicit TLS (FTPS, usually port 990).</summary>
        Public Property Ssl As Boolean = False
        ''' <summary>Explicit TLS via AUTH TLS on the normal port.</summary>
        Public Property AuthTls As Boolean = False

        ''' <summary>Wildcard pattern (optionally with a folder part) for GetDirCount and the listing by index.</summary>
        Public Property ListPattern As String
            Get
                Return _listPattern
            End Get
            Set(value As String)
                _listPattern = If(String.IsNullOrEmpty(value), "*", value)
                _listing = Nothing
            End Set
        End Property

        Public ReadOnly Property LastErrorText As String
            Get
                Return _lastError
            End Get
        End Property

        ''' <summary>0 = success, 1 empty hostname, 2 DNS lookup failed, 6 timeout, 7 rejected/failed,
        ''' 5 internal failure, 103 TLS handshake failed, 104 certificate, 301 login failure.</summary>
        Public ReadOnly Property ConnectFailReason As Integer
            Get
                Return _failReason
            End Get
        End Property

        ''' <summary>True while the control connection is open and logged in.</summary>
        Public ReadOnly Property IsConnected As Boolean
            Get
                Try
                    Return _client IsNot Nothing AndAlso _client.IsConnected AndAlso _client.IsAuthenticated
                Catch
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>The library's own unlock call. The stand-in has no licensing of its own: any
        ''' non-empty code is taken, an empty one is not.</summary>
        Public Function UnlockComponent(unlockCode As String) As Boolean
            _unlocked = Not String.IsNullOrEmpty(unlockCode)
            If Not _unlocked Then _lastError = "UnlockComponent: kein Code übergeben."
            Return _unlocked
        End Function

        Public Function IsUnlocked() As Boolean
            Return _unlocked
        End Function

        Public Function Connect() As Boolean
            _failReason = 0
            _lastError = ""
            _listing = Nothing
            CloseClient()
            If String.IsNullOrWhiteSpace(Hostname) Then
                _failReason = 1
                _lastError = "Connect: empty hostname"
                Return False
            End If
            Dim cfg As New FtpConfig()
            If Ssl Then
                cfg.EncryptionMode = FtpEncryptionMode.Implicit
            ElseIf AuthTls Then
                cfg.EncryptionMode = FtpEncryptionMode.Explicit
            Else
                cfg.EncryptionMode = FtpEncryptionMode.None
            End If
            ' Like Chilkat's default, the server certificate is not required to verify.
            cfg.ValidateAnyCertificate = True
            cfg.DataConnectionType = If(Passive, FtpDataConnectionType.AutoPassive, FtpDataConnectionType.AutoActive)
            Dim connectMs As Integer = ConnectTimeoutSekunden * 1000
            Dim idleMs As Integer = If(IdleTimeoutMs > 0, IdleTimeoutMs, 60000)
            cfg.ConnectTimeout = connectMs
            cfg.DataConnectionConnectTimeout = connectMs
            cfg.ReadTimeout = idleMs
            cfg.DataConnectionReadTimeout = idleMs
            Dim p As Integer = Port
            If p <= 0 Then p = If(Ssl, 990, 21)
            ' An empty user name logs in anonymously.
            Dim user As String = If(String.IsNullOrEmpty(Username), "anonymous", Username)
            Dim c As FtpClient = Nothing
            Try
                c = New FtpClient(Hostname.Trim(), user, If(Password, ""), p, cfg, Nothing)
                c.Connect()
                _client = c
                Return True
            Catch ex As Exception
                _failReason = FailReasonOf(ex)
                ' FluentFTP hides the socket error behind its own message, so the cause of a failed
                ' connect (name lookup, refused, timeout) is found out once more directly.
                If _failReason = 5 OrElse _failReason = 6 OrElse _failReason = 7 Then
                    _failReason = SocketFailReason(Hostname.Trim(), p, connectMs, _failReason)
                End If
                _lastError = "Connect: " & Hostname & ":" & p.ToString() & vbCrLf & ErrorText(ex)
                Try
                    If c IsNot Nothing Then c.Dispose()
                Catch
                End Try
                Return False
            End Try
        End Function

        ''' <summary>Sends a NOOP to see whether the connection is still alive.</summary>
        Public Function CheckConnection() As Boolean
            If Not IsConnected Then Return False
            Try
                Return _client.Execute("NOOP").Success
            Catch ex As Exception
                SetError("CheckConnection", ex)
                Return False
            End Try
        End Function

        Public Function Disconnect() As Boolean
            _listing = Nothing
            If _client Is Nothing Then Return True
            Try
                If _client.IsConnected Then _client.Disconnect()
                Return True
            Catch ex As Exception
                SetError("Disconnect", ex)
                Return False
            Finally
                CloseClient()
            End Try
        End Function

        ''' <summary>Creates one remote folder (MKD); False if it cannot be made or already exists.</summary>
        Public Function CreateRemoteDir(dir As String) As Boolean
            Return Command("CreateRemoteDir", "MKD " & dir)
        End Function

        Public Function DeleteRemoteFile(remotePath As String) As Boolean
            Return Command("DeleteRemoteFile", "DELE " & remotePath)
        End Function

        Public Function ChangeRemoteDir(dir As String) As Boolean
            If Not RequireConnection("ChangeRemoteDir") Then Return False
            _listing = Nothing
            Try
                _client.SetWorkingDirectory(dir)
                Return True
            Catch ex As Exception
                SetError("ChangeRemoteDir", ex)
                Return False
            End Try
        End Function

        ''' <summary>The current remote folder, or Nothing on failure.</summary>
        Public Function GetCurrentRemoteDir() As String
            If Not RequireConnection("GetCurrentRemoteDir") Then Return Nothing
            Try
                Return _client.GetWorkingDirectory()
            Catch ex As Exception
                SetError("GetCurrentRemoteDir", ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>Uploads a local file, overwriting the remote one. Remote folders are not created.</summary>
        Public Function PutFile(localPath As String, remotePath As String) As Boolean
            If Not File.Exists(localPath) Then
                _lastError = "PutFile: lokale Datei nicht gefunden: " & localPath
                Return False
            End If
            If Not RequireConnection("PutFile") Then Return False
            _listing = Nothing
            Try
                Dim st As FtpStatus = _client.UploadFile(localPath, remotePath, FtpRemoteExists.Overwrite, False, FtpVerify.None, Nothing)
                If st = FtpStatus.Success Then Return True
                _lastError = "PutFile: " & localPath & " -> " & remotePath & ": " & st.ToString()
                Return False
            Catch ex As Exception
                SetError("PutFile " & localPath & " -> " & remotePath, ex)
                Return False
            End Try
        End Function

        ''' <summary>Size of a remote file in bytes, -1 if it does not exist or cannot be read.</summary>
        Public Function GetSizeByName64(remotePath As String) As Long
            If Not RequireConnection("GetSizeByName") Then Return -1
            Try
                Dim size As Long = _client.GetFileSize(remotePath, -1)
                If size < 0 Then _lastError = "GetSizeByName: Datei nicht gefunden: " & remotePath
                Return size
            Catch ex As Exception
                SetError("GetSizeByName " & remotePath, ex)
                Return -1
            End Try
        End Function

        ''' <summary>Reads the listing of ListPattern (relative to the current remote folder) and
        ''' returns the number of entries, -1 on failure.</summary>
        Public Function GetDirCount() As Integer
            If Not RequireConnection("GetDirCount") Then Return -1
            Dim folder As String = ""
            Dim pattern As String = _listPattern
            Dim pos As Integer = pattern.LastIndexOf("/"c)
            If pos >= 0 Then
                folder = pattern.Substring(0, pos + 1)
                pattern = pattern.Substring(pos + 1)
            End If
            If pattern = "" Then pattern = "*"
            Try
                Dim items As FtpListItem() = If(folder = "", _client.GetListing(), _client.GetListing(folder))
                Dim result As New List(Of FtpListItem)
                For Each it As FtpListItem In items
                    If it.Name = "." OrElse it.Name = ".." Then Continue For
                    If it.Name.ToLowerInvariant() Like pattern.ToLowerInvariant() Then result.Add(it)
                Next
                _listing = result
                Return result.Count
            Catch ex As Exception
                _listing = Nothing
                SetError("GetDirCount " & _listPattern, ex)
                Return -1
            End Try
        End Function

        Public Function GetFilename(index As Integer) As String
            Dim it As FtpListItem = ListItem(index)
            Return If(it Is Nothing, Nothing, it.Name)
        End Function

        Public Function GetIsDirectory(index As Integer) As Boolean
            Dim it As FtpListItem = ListItem(index)
            Return it IsNot Nothing AndAlso it.Type = FtpObjectType.Directory
        End Function

        Public Function GetSize64(index As Integer) As Long
            Dim it As FtpListItem = ListItem(index)
            Return If(it Is Nothing, -1L, it.Size)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                If _client IsNot Nothing AndAlso _client.IsConnected Then _client.Disconnect()
            Catch
            End Try
            CloseClient()
        End Sub

        ' --- internal ---

        Private Function ListItem(index As Integer) As FtpListItem
            If _listing Is Nothing Then
                If GetDirCount() < 0 Then Return Nothing
            End If
            If index < 0 OrElse index >= _listing.Count Then
                _lastError = "Index außerhalb der Verzeichnisliste: " & index.ToString()
                Return Nothing
            End If
            Return _listing(index)
        End Function

        Private Function Command(method As String, cmd As String) As Boolean
            If Not RequireConnection(method) Then Return False
            _listing = Nothing
            Try
                Dim reply As FtpReply = _client.Execute(cmd)
                If reply.Success Then Return True
                _lastError = method & ": " & cmd & vbCrLf & reply.Code & " " & reply.Message
                Return False
            Catch ex As Exception
                SetError(method, ex)
                Return False
            End Try
        End Function

        Private Function RequireConnection(method As String) As Boolean
            If IsConnected Then Return True
            _lastError = method & ": nicht mit dem FTP Server verbunden."
            Return False
        End Function

        Private Sub SetError(method As String, ex As Exception)
            _lastError = method & vbCrLf & ErrorText(ex)
        End Sub

        Private Sub CloseClient()
            If _client Is Nothing Then Return
            Try
                _client.Dispose()
            Catch
            End Try
            _client = Nothing
        End Sub

        Private Shared Function ErrorText(ex As Exception) As String
            Dim sb As New System.Text.StringBuilder()
            Dim e As Exception = ex
            While e IsNot Nothing
                sb.AppendLine(e.GetType().Name & ": " & e.Message)
                e = e.InnerException
            End While
            Return sb.ToString()
        End Function

        Private Shared Function SocketFailReason(host As String, port As Integer, timeoutMs As Integer, fallback As Integer) As Integer
            Try
                If System.Net.Dns.GetHostAddresses(host).Length = 0 Then Return 2
            Catch ex As SocketException
                Return If(ex.SocketErrorCode = SocketError.TryAgain, 3, 2)
            Catch
                Return 2
            End Try
            Try
                Using tcp As New TcpClient()
                    Dim ar As IAsyncResult = tcp.BeginConnect(host, port, Nothing, Nothing)
                    If Not ar.AsyncWaitHandle.WaitOne(timeoutMs) Then Return 6
                    tcp.EndConnect(ar)
                End Using
            Catch ex As SocketException
                Return If(ex.SocketErrorCode = SocketError.TimedOut, 6, 7)
            Catch
                Return fallback
            End Try
            Return fallback
        End Function

        Private Shared Function FailReasonOf(ex As Exception) As Integer
            Dim e As Exception = ex
            While e IsNot Nothing
                If TypeOf e Is FtpAuthenticationException Then Return 301
                If TypeOf e Is FtpInvalidCertificateException Then Return 104
                If TypeOf e Is System.Security.Authentication.AuthenticationException Then Return 103
                ' A server that refuses AUTH TLS makes FluentFTP throw
                ' FtpSecurityNotAvailableException, so this stub reports 103 (handshake failed),
                ' whereas Chilkat reports a failed AUTH TLS as 201.
                If TypeOf e Is FtpSecurityNotAvailableException Then Return 103
                If TypeOf e Is TimeoutException Then Return 6
                If TypeOf e Is SocketException Then
                    Select Case DirectCast(e, SocketException).SocketErrorCode
                        Case SocketError.HostNotFound, SocketError.NoData, SocketError.NoRecovery
                            Return 2
                        Case SocketError.TryAgain
                            Return 3
                        Case SocketError.TimedOut
                            Return 6
                        Case Else
                            Return 7
                    End Select
                End If
                e = e.InnerException
            End While
            If TypeOf ex Is IOException OrElse TypeOf ex Is FtpException Then Return 7
            Return 5
        End Function

    End Class

End Namespace
