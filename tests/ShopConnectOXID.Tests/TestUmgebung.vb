Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Prepares the program's globals the way the start does (splash screen, login) for the tests:
''' a data folder of its own, the log, the settings database on the Firebird server that
''' start.sh runs, and a büro+ stand-in with a fresh copy of the sample data.
''' </summary>
Public Module TestUmgebung

    ''' <summary>The test run's data folder (CommonAppDataFolder).</summary>
    Public DatenOrdner As String = ""

    ''' <summary>The test run's copy of the büro+ data.</summary>
    Public ReadOnly Property BPDatendatei As String
        Get
            Return Path.Combine(DatenOrdner, "BpNT", "BpNT.xml")
        End Get
    End Property

    ''' <summary>Data folder, log, no start parameter and settings database (as FrmSplashScreen and FrmLogin do).</summary>
    Public Sub Einstellungen_vorbereiten()
        If DatenOrdner <> "" Then
            mdlAllgemein.CommonAppDataFolder = DatenOrdner
            Exit Sub
        End If
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "sco-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Ordner, "Datenbank"))
        Directory.CreateDirectory(Path.Combine(Ordner, "Protokoll"))
        mdlAllgemein.CommonAppDataFolder = Ordner
        mdlAllgemein.Protokoll = New Protokolldatei(Path.Combine(Ordner, "Protokoll", "Protokoll Test.txt"))
        mdlAllgemein.Protokollfunktion = True
        mdlGlobal.ProgrammStartParameter = ""

        Dim Datenbank As String = Environment.GetEnvironmentVariable("SCO_FBDATABASE")
        If String.IsNullOrEmpty(Datenbank) Then Datenbank = "/var/lib/firebird/3.0/data/shopconnectoxid.fdb"
        File.WriteAllText(Path.Combine(Ordner, "Datenbank", "ShopConnectOXID.INI"),
                          "[Database]" & vbLf & "FBServer=localhost" & vbLf & "DATABASEALIAS=" & Datenbank & vbLf)
        FB_Database_Connectionstring()
        FBConnectToDatabase(FBcsb.ToString)
        Assert.True(ReCheckFBConnection(), "Firebird: " & mdlAllgemein.Meldung)
        DatenOrdner = Ordner
    End Sub

    ''' <summary>
    ''' büro+ login on a fresh copy of the stand-in's sample data, and its tables opened
    ''' (as FrmLogin.Anmelden does).
    ''' </summary>
    Public Sub BP_vorbereiten()
        Einstellungen_vorbereiten()
        If Not IsNothing(BPapp) Then BPAPP_ComObject_loeschen(False)
        Directory.CreateDirectory(Path.GetDirectoryName(BPDatendatei))
        File.Copy(Path.Combine(Repo_Ordner(), "stubs", "BpNT", "sample", "BpNT.xml"), BPDatendatei, True)
        Environment.SetEnvironmentVariable("BPNT_DATAFILE", BPDatendatei)
        Assert.True(BP_Anmelden("Muster Haushaltswaren GmbH", "SC", ""), "büro+: " & mdlAllgemein.Meldung)
        Assert.True(BP_Tabellen_Initialisieren(), "büro+ Tabellen: " & mdlAllgemein.Meldung)
    End Sub

    ''' <summary>The checkout's root folder (holds stubs/ and src/).</summary>
    Public Function Repo_Ordner() As String
        Dim Ordner As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IsNothing(Ordner) OrElse File.Exists(Path.Combine(Ordner.FullName, "ShopConnectOXID.sln"))
            Ordner = Ordner.Parent
        Loop
        Return Ordner.FullName
    End Function

    ''' <summary>
    ''' Runs Aktion while a timer closes every message box and dialog that opens on top of the
    ''' forms given (answering with the dialog's default button); returns the texts it closed.
    ''' </summary>
    Public Function Dialoge_schliessen(ByVal Aktion As Action, ParamArray Bleiben As Form()) As List(Of String)
        Dim Texte As New List(Of String)
        Dim Uhr As New Timer With {.Interval = 200}
        AddHandler Uhr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.Modal AndAlso Not Bleiben.Contains(f) Then
                                         ' Mono's message box draws its text; it keeps it in msgbox_text.
                                         Dim Feld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                         Dim Inhalt As String = If(IsNothing(Feld), String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)), CStr(Feld.GetValue(f)))
                                         Texte.Add(f.Text & ": " & Inhalt)
                                         f.Close()
                                     End If
                                 Next
                             End Sub
        Uhr.Start()
        Try
            Aktion()
        Finally
            Uhr.Stop()
            Uhr.Dispose()
        End Try
        Return Texte
    End Function

    ''' <summary>Waits while the forms go on working (their events and timers).</summary>
    Public Sub Warten(ByVal Millisekunden As Integer)
        Dim Ende As Date = Now.AddMilliseconds(Millisekunden)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < Ende
    End Sub

    ''' <summary>A connection of its own to the shop database (the MariaDB of start.sh).</summary>
    Public Function MariaDB() As MySql.Data.MySqlClient.MySqlConnection
        Dim Verbindung As New MySql.Data.MySqlClient.MySqlConnection("Server=127.0.0.1;Port=3306;User ID=oxid;Password=oxid;Database=oxid;CharSet=utf8;ConvertZeroDateTime=True")
        Verbindung.Open()
        Return Verbindung
    End Function

    ''' <summary>Runs SQL on the shop database with the values as @P0, @P1, ...; returns the first value.</summary>
    Public Function MariaDB_Wert(ByVal SQL As String, ParamArray Werte As Object()) As Object
        Using Verbindung = MariaDB(), Befehl As New MySql.Data.MySqlClient.MySqlCommand(SQL, Verbindung)
            For i As Integer = 0 To Werte.Length - 1
                Befehl.Parameters.AddWithValue("@P" & i.ToString, Werte(i))
            Next
            Return Befehl.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Makes a settings database from the schema script, as start.sh does.</summary>
    Public Sub Datenbank_aus_Schema_anlegen(ByVal Verbindungstext As String)
        FirebirdSql.Data.FirebirdClient.FbConnection.CreateDatabase(Verbindungstext, 16384, False, False)
        Using Verbindung As New FirebirdSql.Data.FirebirdClient.FbConnection(Verbindungstext)
            Verbindung.Open()
            Dim Skript As New FirebirdSql.Data.Isql.FbScript(File.ReadAllText(Path.Combine(Repo_Ordner(), "src", "Datenbank", "ShopConnectOXID.sql")))
            Skript.Parse()
            Dim Ausfuehrung As New FirebirdSql.Data.Isql.FbBatchExecution(Verbindung)
            Ausfuehrung.AppendSqlStatements(Skript)
            Ausfuehrung.Execute(True)
        End Using
    End Sub

End Module

''' <summary>A small SMTP server on 127.0.0.1 that takes one mail and keeps what it was sent.</summary>
Public Class SmtpPostfach
    Implements IDisposable

    Private ReadOnly Lauscher As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
    Private ReadOnly Mitschrift As New System.Text.StringBuilder
    Public ReadOnly Angekommen As New Threading.ManualResetEvent(False)
    Public ReadOnly Port As Integer

    Public Sub New()
        Lauscher.Start()
        Port = CType(Lauscher.LocalEndpoint, Net.IPEndPoint).Port
        Dim Faden As New Threading.Thread(AddressOf Bedienen) With {.IsBackground = True}
        Faden.Start()
    End Sub

    Private Sub Bedienen()
        Try
            Using Client As Net.Sockets.TcpClient = Lauscher.AcceptTcpClient(), Strom As Net.Sockets.NetworkStream = Client.GetStream(),
                  Leser As New StreamReader(Strom), Schreiber As New StreamWriter(Strom) With {.NewLine = vbCrLf, .AutoFlush = True}
                Schreiber.WriteLine("220 localhost ESMTP")
                Dim ImText As Boolean = False
                Do
                    Dim Zeile As String = Leser.ReadLine()
                    If Zeile Is Nothing Then Exit Do
                    SyncLock Mitschrift
                        Mitschrift.AppendLine(Zeile)
                    End SyncLock
                    If ImText Then
                        If Zeile = "." Then
                            ImText = False
                            Schreiber.WriteLine("250 OK")
                            Angekommen.Set()
                        End If
                    ElseIf Zeile.StartsWith("DATA", StringComparison.OrdinalIgnoreCase) Then
                        ImText = True
                        Schreiber.WriteLine("354 Ende mit <CRLF>.<CRLF>")
                    ElseIf Zeile.StartsWith("QUIT", StringComparison.OrdinalIgnoreCase) Then
                        Schreiber.WriteLine("221 Tschuess")
                        Exit Do
                    Else
                        Schreiber.WriteLine("250 OK")
                    End If
                Loop
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property Text As String
        Get
            SyncLock Mitschrift
                Return Mitschrift.ToString
            End SyncLock
        End Get
    End Property

    ''' <summary>The decoded content of the attachment with this file name.</summary>
    Public Function Anhang(ByVal Dateiname As String) As String
        Dim Zeilen As String() = Text.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
        Dim i As Integer = Array.FindIndex(Zeilen, Function(z) z.Contains("filename") AndAlso z.Contains(Dateiname))
        If i < 0 Then Return ""
        Do While i < Zeilen.Length AndAlso Zeilen(i).Trim <> ""
            i += 1
        Loop
        Dim Inhalt As New System.Text.StringBuilder
        For i = i + 1 To Zeilen.Length - 1
            If Zeilen(i).StartsWith("--") OrElse Zeilen(i) = "." Then Exit For
            Inhalt.Append(Zeilen(i).Trim)
        Next
        Return System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(Inhalt.ToString))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Lauscher.Stop()
    End Sub
End Class
