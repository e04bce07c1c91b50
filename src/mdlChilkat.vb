''' <summary>
''' FTP, HTTP und SSH-Tunnel über die Chilkat-Komponenten: die FTP-Verbindung zum Shop
''' (ChilkatFTP, aufgebaut von ChilkatFtp_Verbindung_Aufbauen in mdlShopConnectOXID.FeldzuweisungslisteOX.vb), der
''' HTTP-Aufruf der hochgeladenen PHP-Skripte (ChilKatHTTP) und der SSH-Tunnel zur MySQL-Datenbank
''' des Shops. Die FTP-Hilfen sind gegeneinander gesperrt, weil Oberfläche und FTP-Queue dieselbe
''' Verbindung benutzen.
''' </summary>
Public Module mdlChilkat

    ''' <summary>Ergebnis von ChilkatFTP_Uploadfile.</summary>
    Public Enum Chilkat_Upload_Result
        ''' <summary>Noch kein Ergebnis.</summary>
        empty = 0
        ''' <summary>Die Datei wurde hochgeladen.</summary>
        uploaded
        ''' <summary>Die Datei liegt in gleicher Größe schon auf dem Server und wurde nicht erneut gesendet.</summary>
        existing
        ''' <summary>Die lokale Datei gibt es nicht.</summary>
        sourcenotfound
        ''' <summary>Verbindung oder Übertragung fehlgeschlagen.</summary>
        [error]
    End Enum

    ''' <summary>
    ''' Zugangsdaten des SSH-Tunnels (Seite "OXID MySQL"): der Tunnel meldet sich bei
    ''' SSHHostname:SSHPort an, nimmt lokal auf SSHListenIP:MySQLPort Verbindungen an und leitet sie
    ''' vom SSH-Server aus an MySQLServerIP:SSHHostPort weiter.
    ''' </summary>
    Public Structure Chilkat_SSHTunnel_Struktur
        Public SSHHostname As String
        Public SSHPort As Integer
        Public SSHUserID As String
        Public SSHPassword As String
        ''' <summary>Lokale Adresse, auf der der Tunnel Verbindungen annimmt (meistens 127.0.0.1).</summary>
        Public SSHListenIP As String
        ''' <summary>Port der MySQL-Datenbank, vom SSH-Server aus gesehen (meistens 3306).</summary>
        Public SSHHostPort As Integer
        ''' <summary>Adresse der MySQL-Datenbank, vom SSH-Server aus gesehen (meistens 127.0.0.1).</summary>
        Public MySQLServerIP As String
        ''' <summary>Lokaler Port des Tunnels, an den sich die MySQL-Verbindung wendet.</summary>
        Public MySQLPort As Integer
    End Structure

    ''' <summary>Ein Eintrag eines FTP-Verzeichnisses.</summary>
    Public Structure Chilkat_FTPDatei_struktur
        Public Dateiname As String
    End Structure

    ''' <summary>Die FTP-Verbindung zum Shop.</summary>
    Public ChilkatFTP As Chilkat.Ftp2
    ''' <summary>Für den Aufruf der PHP-Skripte auf dem Webserver des Shops.</summary>
    Public ChilKatHTTP As New Chilkat.Http
    ''' <summary>Der SSH-Tunnel zur MySQL-Datenbank (ChilkatSSHTunnel_Verbindung_Aufbauen).</summary>
    Public ChilkatSSHTunnel As Chilkat.SshTunnel
    ''' <summary>Pause zwischen zwei Verbindungsversuchen zum FTP-Server.</summary>
    Public FTPRetryConnectWaitTimeInSeconds As Integer = 1
    ''' <summary>Einstellung FTPSHOWSTATUS: das FTP-Statusfenster anzeigen.</summary>
    Public FTPStatusAnzeigen As Boolean = False

    ''' <summary>
    ''' Der Code, mit dem die Chilkat-Komponenten freigeschaltet werden. Das Programm hat hier keinen
    ''' Lizenzschlüssel; Chilkat nimmt jeden Text als Beginn der Testphase.
    ''' </summary>
    Private Const ChilkatFreischaltcode As String = "Anything for 30-day trial"
    Private ChilkatGlobalFreigeschaltet As Boolean = False
    Private ReadOnly FTPSperre As New Object
    Private ReadOnly SSHSperre As New Object

#Region "Freischaltung"

    ''' <summary>
    ''' Schaltet die Chilkat-Komponenten frei (einmal je Programmlauf). False, wenn das nicht geht;
    ''' der Grund steht im Protokoll.
    ''' </summary>
    Public Function ChilkatGLOB_Unlock_and_initialize() As Boolean
        If ChilkatGlobalFreigeschaltet Then Return True
        Try
            Dim Glob As New Chilkat.Global
            If Glob.UnlockBundle(ChilkatFreischaltcode) Then
                ChilkatGlobalFreigeschaltet = True
                Protokoll?.WriteEntryProcedure("Chilkat freigeschaltet, Status: " & Glob.UnlockStatus.ToString, 10)
                Return True
            End If
            Protokoll?.WriteErrorEntry("ChilkatGLOB_Unlock_and_initialize: " & Glob.LastErrorText)
            Return False
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("ChilkatGLOB_Unlock_and_initialize: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Legt die FTP-Komponente an, wenn es noch keine gibt, und schaltet sie frei. Eine bestehende
    ''' Verbindung bleibt erhalten.
    ''' </summary>
    Public Sub ChilkatFTP_Unlock_and_initialize()
        SyncLock FTPSperre
            Try
                ChilkatGLOB_Unlock_and_initialize()
                If ChilkatFTP Is Nothing Then ChilkatFTP = New Chilkat.Ftp2
                If Not ChilkatFTP.IsUnlocked Then
                    If Not ChilkatFTP.UnlockComponent(ChilkatFreischaltcode) Then
                        Protokoll?.WriteErrorEntry("ChilkatFTP_Unlock_and_initialize: " & ChilkatFTP.LastErrorText)
                    End If
                End If
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("ChilkatFTP_Unlock_and_initialize: " & ex.Message)
            End Try
        End SyncLock
    End Sub

#End Region

#Region "FTP"

    ''' <summary>Sorgt für eine angemeldete FTP-Verbindung; False, wenn sie nicht herzustellen ist.</summary>
    Private Function FTPVerbunden() As Boolean
        If ChilkatFTP Is Nothing Then ChilkatFTP_Unlock_and_initialize()
        If ChilkatFTP.IsConnected Then Return True
        Dim Fehlertext As String = ChilkatFtp_Verbindung_Aufbauen(False)
        If Fehlertext <> "" Then
            Protokoll?.WriteErrorEntry("FTP Verbindung: " & Fehlertext)
            Return False
        End If
        Return ChilkatFTP.IsConnected
    End Function

    ''' <summary>
    ''' Lädt eine lokale Datei auf den FTP-Server. Mit GroesseVergleichen wird eine Datei gleicher
    ''' Größe auf dem Server nicht erneut gesendet (existing); mit OrdnerAnlegen werden fehlende
    ''' Ordner des Zielpfads angelegt. Bricht die Verbindung ab, wird einmal neu verbunden und die
    ''' Übertragung wiederholt.
    ''' </summary>
    Public Function ChilkatFTP_Uploadfile(ByVal LokaleDatei As String, ByVal Zieldatei As String, ByVal GroesseVergleichen As Boolean, ByVal OrdnerAnlegen As Boolean) As Chilkat_Upload_Result
        If String.IsNullOrWhiteSpace(LokaleDatei) OrElse Not System.IO.File.Exists(LokaleDatei) Then
            Protokoll?.WriteErrorEntry("ChilkatFTP_Uploadfile: Die Datei " & LokaleDatei & " gibt es nicht.")
            Return Chilkat_Upload_Result.sourcenotfound
        End If
        Dim Ziel As String = FTPPfad(Zieldatei)
        If Ziel = "" OrElse Ziel.EndsWith("/") Then
            Protokoll?.WriteErrorEntry("ChilkatFTP_Uploadfile: kein Dateiname im Ziel " & Zieldatei)
            Return Chilkat_Upload_Result.error
        End If

        SyncLock FTPSperre
            Try
                If Not FTPVerbunden() Then Return Chilkat_Upload_Result.error

                If GroesseVergleichen Then
                    Dim Lokal As Long = New System.IO.FileInfo(LokaleDatei).Length
                    If ChilkatFTP.GetSizeByName64(Ziel) = Lokal Then Return Chilkat_Upload_Result.existing
                End If

                For Versuch As Integer = 1 To 2
                    If OrdnerAnlegen Then
                        Dim Ordner As String = Ziel.Substring(0, Ziel.LastIndexOf("/"c) + 1)
                        If Ordner.Length > 1 Then ChilkatFTP_CreateDir(Ordner)
                    End If
                    FTPStatusMelden(System.IO.Path.GetFileName(LokaleDatei.Replace("\", "/")) & " wird hochgeladen nach " & Ziel)
                    If ChilkatFTP.PutFile(LokaleDatei, Ziel) Then
                        FTPStatusMelden(Ziel & " ist hochgeladen.")
                        Return Chilkat_Upload_Result.uploaded
                    End If
                    FTPStatusMelden("FEHLER beim Hochladen nach " & Ziel)
                    Protokoll?.WriteErrorEntry("ChilkatFTP_Uploadfile: " & LokaleDatei & " -> " & Ziel & vbNewLine & ChilkatFTP.LastErrorText)
                    If Versuch = 1 AndAlso Not ChilkatFTP.CheckConnection() Then
                        ' Verbindung verloren: nach der eingestellten Pause neu verbinden.
                        System.Threading.Thread.Sleep(Math.Max(1, Math.Min(FTPRetryConnectWaitTimeInSeconds, 60)) * 1000)
                        If ChilkatFtp_Verbindung_Aufbauen(True) <> "" Then Exit For
                    Else
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("ChilkatFTP_Uploadfile: " & ex.Message)
            End Try
        End SyncLock
        Return Chilkat_Upload_Result.error
    End Function

    ''' <summary>True, wenn es den Ordner auf dem FTP-Server gibt.</summary>
    Public Function ChilKatFTP_ExistsDir(ByVal Ordner As String) As Boolean
        SyncLock FTPSperre
            Try
                If Not FTPVerbunden() Then Return False
                Return FTPOrdnerDa(FTPPfad(Ordner))
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("ChilKatFTP_ExistsDir: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>Legt einen Ordner samt fehlender übergeordneter Ordner an; True, wenn er danach da ist.</summary>
    Private Function ChilkatFTP_CreateDir(ByVal Ordner As String) As Boolean
        SyncLock FTPSperre
            Try
                If Not FTPVerbunden() Then Return False
                Dim Pfad As String = FTPPfad(Ordner).TrimEnd("/"c)
                If Pfad = "" Then Return True
                Dim Teile As String() = Pfad.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim Aktuell As String = If(Pfad.StartsWith("/"), "", ".")
                For Each Teil As String In Teile
                    Aktuell &= "/" & Teil
                    If Aktuell.StartsWith("./") Then Aktuell = Aktuell.Substring(2)
                    If Not FTPOrdnerDa(Aktuell) Then
                        If Not ChilkatFTP.CreateRemoteDir(Aktuell) AndAlso Not FTPOrdnerDa(Aktuell) Then
                            Protokoll?.WriteErrorEntry("ChilkatFTP_CreateDir: " & Aktuell & vbNewLine & ChilkatFTP.LastErrorText)
                            Return False
                        End If
                    End If
                Next
                Return True
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("ChilkatFTP_CreateDir: " & ex.Message)
                Return False
            End Try
        End SyncLock
    End Function

    ''' <summary>Größe einer Datei auf dem FTP-Server in Byte; -1, wenn es sie nicht gibt.</summary>
    Public Function ChilkatFTP_GetFileSize(ByVal Datei As String) As Double
        SyncLock FTPSperre
            Try
                If Not FTPVerbunden() Then Return -1
                Return CDbl(ChilkatFTP.GetSizeByName64(FTPPfad(Datei)))
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("ChilkatFTP_GetFileSize: " & ex.Message)
                Return -1
            End Try
        End SyncLock
    End Function

    ''' <summary>Die Namen der Unterordner eines Ordners; Nothing, wenn er nicht zu lesen ist.</summary>
    Public Function ChilKatFTP_GetSubDirsList(ByVal Ordner As String) As List(Of String)
        SyncLock FTPSperre
            Try
                If Not FTPVerbunden() Then Return Nothing
                Dim Pfad As String = FTPPfad(Ordner)
                If Pfad <> "" AndAlso Not Pfad.EndsWith("/") Then Pfad &= "/"
                ChilkatFTP.ListPattern = Pfad & "*"
                Dim Anzahl As Integer = ChilkatFTP.GetDirCount()
                If Anzahl < 0 Then
                    Protokoll?.WriteErrorEntry("ChilKatFTP_GetSubDirsList: " & Pfad & vbNewLine & ChilkatFTP.LastErrorText)
                    Return Nothing
                End If
                Dim Namen As New List(Of String)
                For i As Integer = 0 To Anzahl - 1
                    If ChilkatFTP.GetIsDirectory(i) Then Namen.Add(ChilkatFTP.GetFilename(i))
                Next
                Return Namen
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("ChilKatFTP_GetSubDirsList: " & ex.Message)
                Return Nothing
            End Try
        End SyncLock
    End Function

    ''' <summary>Prüft einen Ordner durch Hineinwechseln; das aktuelle Verzeichnis bleibt danach wie vorher.</summary>
    Private Function FTPOrdnerDa(ByVal Ordner As String) As Boolean
        Dim Vorher As String = ChilkatFTP.GetCurrentRemoteDir()
        If Not ChilkatFTP.ChangeRemoteDir(If(Ordner = "", "/", Ordner)) Then Return False
        If Vorher IsNot Nothing Then ChilkatFTP.ChangeRemoteDir(Vorher)
        Return True
    End Function

    ''' <summary>
    ''' Schreibt einen Schritt der FTP-Übertragung in das Statusfenster FrmChilkat, wenn die
    ''' Einstellung FTPSHOWSTATUS an ist. Das Fenster ist die Standardinstanz des
    ''' Oberflächen-Threads, die auch der Abgleich schließt, sobald die Warteschlange leer ist;
    ''' aus einem Hintergrund-Thread (FTP-Warteschlange, Abgleich) wird der Eintrag über das
    ''' Anzeigeformular an den Oberflächen-Thread weitergereicht.
    ''' </summary>
    Private Sub FTPStatusMelden(ByVal Statustext As String)
        If Not FTPStatusAnzeigen Then Exit Sub
        Try
            Dim Oberflaeche As Form = AnzeigeFormular
            If Oberflaeche Is Nothing OrElse Oberflaeche.IsDisposed OrElse Not Oberflaeche.IsHandleCreated Then
                Oberflaeche = Nothing
                For Each Offen As Form In Application.OpenForms
                    If Offen.IsHandleCreated AndAlso Not Offen.IsDisposed Then Oberflaeche = Offen : Exit For
                Next
            End If
            If Oberflaeche IsNot Nothing AndAlso Oberflaeche.InvokeRequired Then
                Oberflaeche.BeginInvoke(New Action(Of String)(AddressOf FTPStatusMelden), Statustext)
            ElseIf Oberflaeche IsNot Nothing Then
                My.Forms.FrmChilkat.FTPStatus_Eintragen(Statustext)
            End If
        Catch ex As Exception
            Protokoll?.WriteEntryProcedure("FTP Status: " & ex.Message, 10)
        End Try
    End Sub

    ''' <summary>Ein FTP-Pfad mit / statt \ und ohne doppelte Schrägstriche.</summary>
    Private Function FTPPfad(ByVal Pfad As String) As String
        Dim p As String = If(Pfad, "").Trim.Replace("\", "/")
        While p.Contains("//")
            p = p.Replace("//", "/")
        End While
        Return p
    End Function

#End Region

#Region "SSH-Tunnel"

    ''' <summary>Die gespeicherten Zugangsdaten des SSH-Tunnels (Seite "OXID MySQL").</summary>
    Public Function GetSSHTunneldaten() As Chilkat_SSHTunnel_Struktur
        Dim Daten As New Chilkat_SSHTunnel_Struktur
        Daten.SSHHostname = CStr(FBGetProgrammParameter("SSHHostname", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim
        Daten.SSHPort = CInt(FBGetProgrammParameter("SSHPort", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing))
        Daten.SSHUserID = CStr(FBGetProgrammParameter("SSHUSERID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim
        Daten.SSHPassword = CStr(FBGetProgrammParameter("SSHPassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
        Daten.SSHListenIP = CStr(FBGetProgrammParameter("SSHListenIP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim
        Daten.SSHHostPort = CInt(FBGetProgrammParameter("SSHHostPort", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing))
        Daten.MySQLServerIP = CStr(FBGetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim
        Daten.MySQLPort = CInt(FBGetProgrammParameter("MySQLPort", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing))
        If Daten.SSHPort <= 0 Then Daten.SSHPort = 22
        If Daten.SSHListenIP = "" Then Daten.SSHListenIP = "127.0.0.1"
        If Daten.SSHHostPort <= 0 Then Daten.SSHHostPort = 3306
        If Daten.MySQLServerIP = "" Then Daten.MySQLServerIP = "127.0.0.1"
        If Daten.MySQLPort <= 0 Then Daten.MySQLPort = 3306
        Return Daten
    End Function

    ''' <summary>
    ''' Baut den SSH-Tunnel zur MySQL-Datenbank auf. Ohne NeuAufbauen bleibt ein stehender Tunnel,
    ''' wie er ist. Leerer Rückgabewert: der Tunnel steht; sonst die Fehlermeldung.
    ''' </summary>
    Public Function ChilkatSSHTunnel_Verbindung_Aufbauen(ByVal NeuAufbauen As Boolean, ByVal Zugangsdaten As Chilkat_SSHTunnel_Struktur) As String
        SyncLock SSHSperre
            Try
                If Not NeuAufbauen AndAlso ChilkatSSHTunnel IsNot Nothing AndAlso ChilkatSSHTunnel.IsSshConnected() AndAlso ChilkatSSHTunnel.IsAccepting Then
                    Return ""
                End If
                ChilkatSSHTunnel_Verbindung_Trennen()
                ChilkatGLOB_Unlock_and_initialize()

                If String.IsNullOrWhiteSpace(Zugangsdaten.SSHHostname) Then Return "Kein SSH Hostname hinterlegt."
                Dim Tunnel As New Chilkat.SshTunnel
                Tunnel.UnlockComponent(ChilkatFreischaltcode)
                If Not Tunnel.Connect(Zugangsdaten.SSHHostname, If(Zugangsdaten.SSHPort > 0, Zugangsdaten.SSHPort, 22)) Then
                    Return SSHFehler("Der SSH Server antwortet nicht.", Tunnel)
                End If
                If Not Tunnel.AuthenticatePw(If(Zugangsdaten.SSHUserID, ""), If(Zugangsdaten.SSHPassword, "")) Then
                    Return SSHFehler("Die Anmeldung am SSH Server ist fehlgeschlagen.", Tunnel)
                End If
                Tunnel.DestHostname = If(String.IsNullOrWhiteSpace(Zugangsdaten.MySQLServerIP), "127.0.0.1", Zugangsdaten.MySQLServerIP.Trim)
                Tunnel.DestPort = If(Zugangsdaten.SSHHostPort > 0, Zugangsdaten.SSHHostPort, 3306)
                Tunnel.ListenBindIpAddress = If(String.IsNullOrWhiteSpace(Zugangsdaten.SSHListenIP), "127.0.0.1", Zugangsdaten.SSHListenIP.Trim)
                If Not Tunnel.BeginAccepting(If(Zugangsdaten.MySQLPort > 0, Zugangsdaten.MySQLPort, 3306)) Then
                    Return SSHFehler("Der SSH Tunnel kann keine Verbindungen annehmen.", Tunnel)
                End If
                ChilkatSSHTunnel = Tunnel
                Protokoll?.WriteEntryProcedure("SSH Tunnel steht: " & Tunnel.ListenBindIpAddress & ":" & Zugangsdaten.MySQLPort.ToString & " -> " &
                               Zugangsdaten.SSHHostname & " -> " & Tunnel.DestHostname & ":" & Tunnel.DestPort.ToString, 10)
                Return ""
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("ChilkatSSHTunnel_Verbindung_Aufbauen: " & ex.Message)
                Return ex.Message
            End Try
        End SyncLock
    End Function

    ''' <summary>Schließt einen bestehenden SSH-Tunnel.</summary>
    Public Sub ChilkatSSHTunnel_Verbindung_Trennen()
        SyncLock SSHSperre
            If ChilkatSSHTunnel Is Nothing Then Exit Sub
            Try
                ChilkatSSHTunnel.CloseTunnel(True)
                ChilkatSSHTunnel.Dispose()
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("ChilkatSSHTunnel_Verbindung_Trennen: " & ex.Message)
            End Try
            ChilkatSSHTunnel = Nothing
        End SyncLock
    End Sub

    Private Function SSHFehler(ByVal Text As String, ByVal Tunnel As Chilkat.SshTunnel) As String
        Dim Details As String = Tunnel.LastErrorText
        Protokoll?.WriteErrorEntry("SSH Tunnel: " & Text & vbNewLine & Details)
        Try
            Tunnel.CloseTunnel(True)
            Tunnel.Dispose()
        Catch ex As Exception
        End Try
        Return Text & If(Details <> "", vbNewLine & Details, "")
    End Function

#End Region

End Module
