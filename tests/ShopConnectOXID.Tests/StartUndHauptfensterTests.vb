Imports System.IO
Imports System.Runtime.InteropServices
Imports FirebirdSql.Data.FirebirdClient

' From the start to the main window, the main window's menu and the start parameters.
' The jobs that end the program (Programm_beenden calls End) run the built exe as a process of its
' own: in a folder of its own (under Mono its CommonAppDataFolder: INI, log, büro+ data) on a
' settings database made fresh from src/Datenbank/ShopConnectOXID.sql. Its windows are found on the
' X server by their titles and answered with the Return key, as a user does. The menu of the main
' window is clicked in this process, on the same fresh settings database.

''' <summary>A settings database made from the schema script, set up as a user sets up the program.</summary>
Public Class StartDatenbank
    Implements IDisposable

    ''' <summary>
    ''' Each fixture gets its own database file: 12 hex digits of a new GUID in the name keep runs
    ''' apart. The folder is a path on the Firebird server that the server opens for the schema
    ''' script and for the started program.
    ''' </summary>
    Public ReadOnly Datei As String = "/var/lib/firebird/3.0/data/sco-test-start-" & Guid.NewGuid().ToString("N").Substring(0, 12) & ".fdb"
    ''' <summary>
    ''' Points at the fresh file. It is made by copying every key of the previous connection and
    ''' changing only Database.
    ''' </summary>
    Private ReadOnly Verbindungstext As String
    ''' <summary>
    ''' The program's settings connection as it was before the fixture. Einstellen and Dispose
    ''' always return to it.
    ''' </summary>
    Private ReadOnly BisherigeVerbindung As String

    ''' <summary>
    ''' The order matters. The previous connection is captured before any switch, the file is made
    ''' from the schema, and only then are the settings written into it through Einstellen.
    ''' </summary>
    Public Sub New()
        TestUmgebung.BP_vorbereiten()
        BisherigeVerbindung = FBcsb.ToString
        ' Server, user, password and the other keys come from the current builder, so the fresh
        ' database is reached the same way as the usual one.
        Verbindungstext = New FbConnectionStringBuilder(BisherigeVerbindung) With {.Database = Datei}.ToString
        TestUmgebung.Datenbank_aus_Schema_anlegen(Verbindungstext)

        ' Written inside Einstellen so the values land in the fresh file and not in the database
        ' the program used before.
        Einstellen(Sub()
                       ' The stored login, the shop database (the MariaDB of start.sh) and the büro+
                       ' selection fields for the shop IDs, as entered on the settings pages.
                       FBSetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "Muster Haushaltswaren GmbH,SC", "APPPARAMETER", Nothing)
                       FBSetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
                       FBSetProgrammParameter("MySQLPort", FBProgramParameterType.STRING, "3306", "APPPARAMETER", Nothing)
                       FBSetProgrammParameter("MySQLDatabase", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
                       FBSetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
                       FBSetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD, "oxid", "APPPARAMETER", Nothing)
                       FBSetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                       ' The four selection fields named here all get Sel1. The delivery contact's
                       ' field alone gets Sel2 below.
                       For Each Name As String In {"BPARTSelFeld_WSHOPID", "BPARTKATSelFeld_WSHOPID", "BPHSTADRSelFeld_WSHOPID", "BPAnspSelFeld_RE"}
                           FBSetProgrammParameter(Name, FBProgramParameterType.STRING, "Sel1", "APPPARAMETER", Nothing)
                       Next
                       FBSetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "Sel2", "APPPARAMETER", Nothing)
                       ' The DB sync is done for today; it is due again tomorrow.
                       FBSetProgrammParameter("IntervallDBSyncTage", FBProgramParameterType.DOUBLE, 1, "APPPARAMETER", Nothing)
                       FBSetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, Now, "APPPARAMETER", Nothing)
                       ' A MySQL connection left open from before is closed before the table check
                       ' runs with the MySQL settings written above.
                       If Not IsNothing(MySQLVerbindung) Then MySQLVerbindung.Close()
                       ' On failure, the message carries the program's last message text to show
                       ' why the check failed.
                       Assert.True(Mysql_CheckTableState(), "MySQL: " & mdlAllgemein.Meldung)
                       OXID_Check_shopconnect_Table()
                   End Sub)
    End Sub

    ''' <summary>Runs Aktion with the program's settings connection on this database.</summary>
    Public Sub Einstellen(ByVal Aktion As Action)
        ' The switch back sits in Finally, so a failing Assert inside Aktion still leaves the
        ' program on its previous connection for the next test.
        Umschalten(Verbindungstext)
        Try
            Aktion()
        Finally
            Umschalten(BisherigeVerbindung)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the global builder, connects, and fails the test at once if the connection check
    ''' does not pass.
    ''' </summary>
    Private Shared Sub Umschalten(ByVal Text As String)
        FBcsb = New FbConnectionStringBuilder(Text)
        FBConnectToDatabase(Text)
        Assert.True(ReCheckFBConnection(), "Firebird: " & mdlAllgemein.Meldung)
        ' The first call on this thread replaces its own connection, so none stays on the database.
        FBGetProgrammParameter("MYSQLPORT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        ' Emptied after every switch, so nothing held for the other database carries over to this
        ' one.
        FBHashProgrammParameter.Clear()
    End Sub

    ''' <summary>
    ''' The program's own connection is moved off the file first. Pooled connections are then
    ''' cleared so the drop is not blocked by them.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Umschalten(BisherigeVerbindung)
        Try
            FbConnection.ClearAllPools()
            FbConnection.DropDatabase(Verbindungstext)
        Catch ex As Exception
            ' A background worker's thread may still hold a connection: those are shut out first.
            Try
                ' The fallback used when the first drop fails: a forced shutdown, then one more
                ' try. A second failure is swallowed, so the file may stay on the server.
                Dim Dienst As New FirebirdSql.Data.Services.FbConfiguration(Verbindungstext)
                ' ForceShutdown with a timeout of 0 cuts every attachment at once. Single mode
                ' still lets the one connection needed for the drop attach.
                Dienst.DatabaseShutdown2(FirebirdSql.Data.Services.FbShutdownOnlineMode.Single, FirebirdSql.Data.Services.FbShutdownType.ForceShutdown, 0)
                FbConnection.ClearAllPools()
                FbConnection.DropDatabase(Verbindungstext)
            Catch ex2 As Exception
            End Try
        End Try
    End Sub
End Class

''' <summary>
''' With IClassFixture, xUnit makes one StartDatenbank for all tests of this class and disposes it
''' after the last one. Every test shares its settings, so each test sets the parameters it relies
''' on and puts back those it changes.
''' </summary>
Public Class StartUndHauptfensterTests
    Implements IClassFixture(Of StartDatenbank)

    ''' <summary>
    ''' Both titles are matched as substrings by Bildschirm. The main window's title only has to
    ''' begin with "Version", whatever number follows.
    ''' </summary>
    Private Const Anmeldefenster As String = "ShopConnectOXID - Anmeldung"
    Private Const Hauptfenster As String = "ShopConnectOXID - Version"
    Private ReadOnly Datenbank As StartDatenbank

    Public Sub New(ByVal Datenbank As StartDatenbank)
        Me.Datenbank = Datenbank
    End Sub

#Region "Hilfen"

    ''' <summary>One start of the built program, in a folder of its own; ended when disposed.</summary>
    Private NotInheritable Class Programmlauf
        Implements IDisposable

        ''' <summary>
        ''' The extra GUID folder makes each run unique. Dispose deletes that parent, not just the
        ''' ShopConnectOXID folder.
        ''' </summary>
        Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "sco-start-" & Guid.NewGuid().ToString("N"), "ShopConnectOXID")
        Public ReadOnly Prozess As Process

        ''' <summary>
        ''' Builds a private copy of the program, writes its INI and data file, then starts it
        ''' through sh with the given start parameters.
        ''' </summary>
        Public Sub New(ByVal Datenbank As StartDatenbank, ParamArray Parameter As String())
            Directory.CreateDirectory(Path.Combine(Ordner, "Datenbank"))
            Directory.CreateDirectory(Path.Combine(Ordner, "BpNT"))
            For Each Datei As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
                Dim Name As String = Path.GetFileName(Datei)
                ' StartsWith also takes files whose names begin with the exe name, for example
                ' ShopConnectOXID.exe.config.
                If Name.EndsWith(".dll", StringComparison.OrdinalIgnoreCase) OrElse Name.StartsWith("ShopConnectOXID.exe", StringComparison.OrdinalIgnoreCase) Then
                    File.Copy(Datei, Path.Combine(Ordner, Name))
                End If
            Next
            ' The INI file as start.sh writes it, and the büro+ sample data.
            File.WriteAllText(Path.Combine(Ordner, "Datenbank", "ShopConnectOXID.INI"),
                              "[Database]" & vbLf & "FBServer=localhost" & vbLf & "DATABASEALIAS=" & Datenbank.Datei & vbLf)
            ' The büro+ sample data is copied, so the run cannot change the file in the
            ' repository.
            File.Copy(Path.Combine(TestUmgebung.Repo_Ordner(), "stubs", "BpNT", "sample", "BpNT.xml"), Path.Combine(Ordner, "BpNT", "BpNT.xml"))

            ' exec makes the shell replace itself with mono. Prozess, the sh process, is then the
            ' program itself, and Kill and ExitCode reach it.
            Dim Aufruf As String = "exec mono ShopConnectOXID.exe"
            For Each Wert As String In Parameter
                ' Each parameter is wrapped in single quotes so sh passes it as one word. For
                ' example, /? is not expanded as a file pattern.
                Aufruf &= " '" & Wert & "'"
            Next
            ' stdout and stderr of the program go into Ausgabe.txt in the run folder, which
            ' Bericht reads.
            Dim Info As New ProcessStartInfo("/bin/sh", "-c """ & Aufruf & " > Ausgabe.txt 2>&1""") With {.UseShellExecute = False, .WorkingDirectory = Ordner}
            ' MONO_IOMAP=all lets Mono resolve file paths case-insensitively and with backslashes.
            Info.EnvironmentVariables("MONO_IOMAP") = "all"
            ' The program runs under a German UTF-8 locale.
            Info.EnvironmentVariables("LANG") = "de_DE.UTF-8"
            ' Points the started process's environment at the copied sample file.
            Info.EnvironmentVariables("BPNT_DATAFILE") = Path.Combine(Ordner, "BpNT", "BpNT.xml")
            Prozess = Process.Start(Info)
        End Sub

        ''' <summary>The program's log (all files of its folder Protokoll).</summary>
        Public Function Protokoll() As String
            ' If the Protokoll folder does not exist yet, the result is an empty string. The help
            ' test relies on that.
            Dim Text As New System.Text.StringBuilder
            Dim Protokollordner As String = Path.Combine(Ordner, "Protokoll")
            If Directory.Exists(Protokollordner) Then
                For Each Datei As String In Directory.GetFiles(Protokollordner)
                    ' The file is shared for read, write and delete, so it can be read while the
                    ' running program still writes to it or removes it.
                    Using Leser As New StreamReader(New FileStream(Datei, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete))
                        Text.Append(Leser.ReadToEnd())
                    End Using
                Next
            End If
            Return Text.ToString
        End Function

        ''' <summary>Log and console output, for the failure messages.</summary>
        Public Function Bericht() As String
            Dim Ausgabe As String = ""
            Try
                ' If Ausgabe.txt is missing or cannot be opened, the console part stays empty and
                ' the report still holds the log.
                Using Leser As New StreamReader(New FileStream(Path.Combine(Ordner, "Ausgabe.txt"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    Ausgabe = Leser.ReadToEnd()
                End Using
            Catch ex As Exception
            End Try
            Return Protokoll() & vbLf & Ausgabe
        End Function

        ''' <summary>
        ''' A program still running is killed, with a wait of up to 10 seconds. Errors here are
        ''' ignored, so cleanup goes on to the folder.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                If Not Prozess.HasExited Then
                    Prozess.Kill()
                    Prozess.WaitForExit(10000)
                End If
            Catch ex As Exception
            End Try
            Try
                ' Deletes the GUID parent folder, which removes the whole run, including the
                ' console output and the log.
                Directory.Delete(Path.GetDirectoryName(Ordner), True)
            Catch ex As Exception
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' The top-level windows shown on the X server (the program's and this test's Mono draw through
    ''' libX11), found by title; the Return key is sent to them as a user answers a message box.
    ''' </summary>
    Private NotInheritable Class Bildschirm
        ''' <summary>
        ''' The Xlib functions below are bound by P/Invoke. A Display*, window IDs and pointers are
        ''' passed as IntPtr, and Xlib's Bool as Boolean.
        ''' </summary>
        Private Const X11 As String = "libX11.so.6"

        <DllImport(X11)>
        Private Shared Function XOpenDisplay(ByVal Name As IntPtr) As IntPtr
        End Function
        <DllImport(X11)>
        Private Shared Function XCloseDisplay(ByVal Anzeige As IntPtr) As Integer
        End Function
        <DllImport(X11)>
        Private Shared Function XDefaultRootWindow(ByVal Anzeige As IntPtr) As IntPtr
        End Function
        ''' <summary>
        ''' On success, Kinder points to an array of Anzahl child window IDs that Xlib allocated. It
        ''' is released with XFree after the loop.
        ''' </summary>
        <DllImport(X11)>
        Private Shared Function XQueryTree(ByVal Anzeige As IntPtr, ByVal Fenster As IntPtr, ByRef Wurzel As IntPtr, ByRef Eltern As IntPtr, ByRef Kinder As IntPtr, ByRef Anzahl As Integer) As Integer
        End Function
        <DllImport(X11)>
        Private Shared Function XFetchName(ByVal Anzeige As IntPtr, ByVal Fenster As IntPtr, ByRef Name As IntPtr) As Integer
        End Function
        <DllImport(X11)>
        Private Shared Function XGetWindowAttributes(ByVal Anzeige As IntPtr, ByVal Fenster As IntPtr, ByVal Attribute As IntPtr) As Integer
        End Function
        <DllImport(X11)>
        Private Shared Function XKeysymToKeycode(ByVal Anzeige As IntPtr, ByVal Taste As IntPtr) As Byte
        End Function
        <DllImport(X11)>
        Private Shared Function XSendEvent(ByVal Anzeige As IntPtr, ByVal Fenster As IntPtr, ByVal Weitergeben As Boolean, ByVal Maske As IntPtr, ByVal Ereignis As IntPtr) As Integer
        End Function
        <DllImport(X11)>
        Private Shared Function XSync(ByVal Anzeige As IntPtr, ByVal Verwerfen As Boolean) As Integer
        End Function
        <DllImport(X11)>
        Private Shared Function XFree(ByVal Daten As IntPtr) As Integer
        End Function
        <DllImport(X11)>
        Private Shared Function XSetErrorHandler(ByVal Behandlung As IntPtr) As IntPtr
        End Function

        ''' <summary>A window may vanish while it is looked at; X errors are then ignored.</summary>
        Private Delegate Function Fehlerbehandlung(ByVal Anzeige As IntPtr, ByVal Fehler As IntPtr) As Integer
        ''' <summary>
        ''' Kept in a shared field so the delegate stays alive as long as Xlib holds its function
        ''' pointer. Returning 0 drops the error.
        ''' </summary>
        Private Shared ReadOnly FehlerUebergehen As Fehlerbehandlung = Function(Anzeige, Fehler) 0

        ''' <summary>How many shown windows have a title that contains Titel.</summary>
        Public Shared Function Fenster(ByVal Titel As String) As Integer
            Return Durchsuchen(Titel, False)
        End Function

        ''' <summary>Presses Return in each shown window whose title contains Titel; returns how many.</summary>
        Public Shared Function Bestaetigen(ByVal Titel As String) As Integer
            Return Durchsuchen(Titel, True)
        End Function

        ''' <summary>
        ''' Opens its own display connection and walks only the root window's direct children. It
        ''' fetches each title, checks the substring and the viewable state, and counts the matches.
        ''' With Senden set, it also sends a Return press and release to each match. The previous
        ''' error handler is always put back.
        ''' </summary>
        Private Shared Function Durchsuchen(ByVal Titel As String, ByVal Senden As Boolean) As Integer
            Assert.Equal(8, IntPtr.Size) ' the offsets below are those of the 64-bit Xlib structures
            ' IntPtr.Zero makes Xlib take the display from the DISPLAY environment variable.
            Dim Anzeige As IntPtr = XOpenDisplay(IntPtr.Zero)
            Assert.NotEqual(IntPtr.Zero, Anzeige)
            Dim Vorher As IntPtr = XSetErrorHandler(Marshal.GetFunctionPointerForDelegate(FehlerUebergehen))
            ' 256 bytes hold the 64-bit XWindowAttributes with room to spare. 192 bytes is the
            ' size of the 64-bit XEvent union.
            Dim Attribute As IntPtr = Marshal.AllocHGlobal(256)
            Dim Ereignis As IntPtr = Marshal.AllocHGlobal(192)
            Dim Gefunden As Integer = 0
            Try
                Dim Wurzel As IntPtr = XDefaultRootWindow(Anzeige)
                Dim Oben, Eltern, Kinder As IntPtr
                Dim Anzahl As Integer
                ' Returns 0 if the tree query fails. The Finally block still frees the buffers and
                ' closes the display.
                If XQueryTree(Anzeige, Wurzel, Oben, Eltern, Kinder, Anzahl) = 0 Then Return 0
                For i As Integer = 0 To Anzahl - 1
                    ' Each window ID is an Xlib Window, a 64-bit value here, so the array is read
                    ' with an 8-byte stride.
                    Dim Id As IntPtr = Marshal.ReadIntPtr(Kinder, i * IntPtr.Size)
                    Dim Name As IntPtr = IntPtr.Zero
                    ' Windows without a name are skipped.
                    If XFetchName(Anzeige, Id, Name) = 0 OrElse Name = IntPtr.Zero Then Continue For
                    ' The title is copied into a managed string before XFree releases Xlib's copy.
                    Dim Text As String = Marshal.PtrToStringAnsi(Name)
                    XFree(Name)
                    ' map_state IsViewable: shown, not hidden or closed.
                    If Not Text.Contains(Titel) OrElse XGetWindowAttributes(Anzeige, Id, Attribute) = 0 OrElse Marshal.ReadInt32(Attribute, 92) <> 2 Then Continue For
                    ' A window is counted whether or not the key is sent, so both Fenster and
                    ' Bestaetigen return how many viewable windows matched.
                    Gefunden += 1
                    If Senden Then
                        ' 0xFF0D is the XK_Return keysym. The X server maps it to its own keycode.
                        Dim Taste As Byte = XKeysymToKeycode(Anzeige, New IntPtr(&HFF0D))
                        For Each Art As Integer In {2, 3} ' KeyPress, KeyRelease (XKeyEvent)
                            ' All 192 bytes are zeroed for each event, so the unwritten fields,
                            ' such as time, coordinates and state, are 0.
                            For Stelle As Integer = 0 To 191 Step 8
                                Marshal.WriteInt64(Ereignis, Stelle, 0)
                            Next
                            ' The offsets follow the 64-bit XKeyEvent: type at 0, send_event at
                            ' 16, display at 24, window at 32, root at 40, keycode at 84 and
                            ' same_screen at 88.
                            Marshal.WriteInt32(Ereignis, 0, Art)
                            Marshal.WriteInt32(Ereignis, 16, 1)
                            Marshal.WriteIntPtr(Ereignis, 24, Anzeige)
                            Marshal.WriteIntPtr(Ereignis, 32, Id)
                            Marshal.WriteIntPtr(Ereignis, 40, Wurzel)
                            Marshal.WriteInt32(Ereignis, 84, Taste)
                            Marshal.WriteInt32(Ereignis, 88, 1)
                            ' The event mask is KeyPressMask (1) for the press and KeyReleaseMask
                            ' (2) for the release. Propagate is True.
                            XSendEvent(Anzeige, Id, True, New IntPtr(If(Art = 2, 1, 2)), Ereignis)
                        Next
                    End If
                Next
                If Kinder <> IntPtr.Zero Then XFree(Kinder)
                ' XSync flushes the sent events and waits until the server has handled them,
                ' before the display is closed.
                XSync(Anzeige, False)
            Finally
                Marshal.FreeHGlobal(Attribute)
                Marshal.FreeHGlobal(Ereignis)
                XSetErrorHandler(Vorher)
                XCloseDisplay(Anzeige)
            End Try
            Return Gefunden
        End Function
    End Class

    ''' <summary>
    ''' Polls every 250 ms. The condition is checked before the deadline, so it can still succeed on
    ''' the last round. This wait blocks the thread and is used for windows of the started process.
    ''' </summary>
    Private Shared Function Warten(ByVal Bedingung As Func(Of Boolean), ByVal Sekunden As Integer) As Boolean
        Dim Ende As Date = Now.AddSeconds(Sekunden)
        Do
            If Bedingung() Then Return True
            If Now > Ende Then Return False
            Threading.Thread.Sleep(250)
        Loop
    End Function

    ''' <summary>
    ''' Shows the main window as FrmLogin does, started with /noAuto (so it opens nothing by
    ''' itself), and runs Aktion on the fresh settings database while message boxes are answered;
    ''' errors in the windows' event handlers fail the test. The main window is only hidden again:
    ''' closing it ends the program (Programm_beenden, End). Returns the message boxes' texts.
    ''' </summary>
    Private Function Im_Hauptfenster(ByVal Aktion As Action(Of FrmHauptForm)) As List(Of String)
        ' Exceptions from this process's UI event handlers arrive through
        ' Application.ThreadException. They are collected here and reported after cleanup.
        Dim Fehler As New List(Of Exception)
        Dim Fehlerbehandlung As Threading.ThreadExceptionEventHandler = Sub(s, e) Fehler.Add(e.Exception)
        ' Replaced by what Dialoge_schliessen returns, the texts of the message boxes it answered
        ' while Aktion ran.
        Dim Texte As New List(Of String)
        TestUmgebung.BP_vorbereiten()
        Dim Haupt As FrmHauptForm = ShopConnectOXID.My.MyProject.Forms.FrmHauptForm
        AddHandler Application.ThreadException, Fehlerbehandlung
        Try
            Datenbank.Einstellen(Sub()
                                     mdlGlobal.ProgrammStartParameter = "noauto"
                                     AutomaticShutDownCounter = 0
                                     Texte = TestUmgebung.Dialoge_schliessen(Sub()
                                                                                  Haupt.Show()
                                                                                  ' The clock timer is stopped right after Show, so
                                                                                  ' its Tick does not fire while Aktion runs. Finally
                                                                                  ' stops it again.
                                                                                  Haupt.Timer_Uhrzeit.Enabled = False
                                                                                  TestUmgebung.Warten(200)
                                                                                  Aktion(Haupt)
                                                                              End Sub)
                                 End Sub)
        Finally
            ' Cleanup runs even when Aktion or an Assert inside it fails. The handler, timer,
            ' visibility and start parameter are then back to normal for the next test.
            RemoveHandler Application.ThreadException, Fehlerbehandlung
            Haupt.Timer_Uhrzeit.Enabled = False
            Haupt.Hide()
            mdlGlobal.ProgrammStartParameter = ""
        End Try
        ' The check comes after cleanup, so a failure here does not leave the window showing. The
        ' message lists every collected exception.
        Assert.True(Fehler.Count = 0, String.Join(vbLf, Fehler.Select(Function(f) f.ToString)))
        Return Texte
    End Function

    ''' <summary>
    ''' Like Warten, but waits through TestUmgebung.Warten in 50 ms steps. It is used where the
    ''' awaited state belongs to a form of this test process.
    ''' </summary>
    Private Shared Function Warten_pumpend(ByVal Bedingung As Func(Of Boolean), ByVal Sekunden As Integer) As Boolean
        Dim Ende As Date = Now.AddSeconds(Sekunden)
        Do Until Bedingung()
            If Now > Ende Then Return False
            TestUmgebung.Warten(50)
        Loop
        Return True
    End Function

#End Region

#Region "Start, Anmeldung, Hauptfenster"

    <Fact>
    Public Sub Start_ueber_Splash_und_Anmeldung_ins_Hauptfenster()
        ' AutoLogon is off, so the started program stops at the login window and waits for a
        ' Return.
        Datenbank.Einstellen(Sub()
                                 FBSetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "Muster Haushaltswaren GmbH,SC", "APPPARAMETER", Nothing)
                                 FBSetProgrammParameter("AutoLogon", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                             End Sub)
        ' Main windows already viewable on the display are counted first. The test then compares
        ' counts, not absolute numbers.
        Dim Hauptfenster_vorher As Integer = Bildschirm.Fenster(Hauptfenster)
        Using Lauf As New Programmlauf(Datenbank)
            ' The splash screen starts the log; the login window shows the stored firm and user.
            Assert.True(Warten(Function() Bildschirm.Fenster(Anmeldefenster) = 1, 60), Lauf.Bericht())
            Assert.Contains("Das Programm wurde gestartet.", Lauf.Protokoll())
            ' While the login window is shown, no further main window has appeared.
            Assert.Equal(Hauptfenster_vorher, Bildschirm.Fenster(Hauptfenster))

            ' Return in the login window confirms the stored firm and user.
            Bildschirm.Bestaetigen(Anmeldefenster)
            ' Succeeds only when exactly one more main window is viewable and the login window has
            ' gone.
            Assert.True(Warten(Function() Bildschirm.Fenster(Hauptfenster) = Hauptfenster_vorher + 1 AndAlso Bildschirm.Fenster(Anmeldefenster) = 0, 60), Lauf.Bericht())
            Assert.Contains("Das Hauptfenster wurde geöffnet.", Lauf.Protokoll())
            Assert.DoesNotContain("FEHLER", Lauf.Protokoll())
            ' The program must still be running. Dispose then kills it.
            Assert.False(Lauf.Prozess.HasExited)
        End Using
    End Sub

    <Fact>
    Public Sub Start_nimmt_den_Datenbankbenutzer_aus_der_INI()
        ' Kept so Finally can put the global builder back after FB_Database_Connectionstring has
        ' run.
        Dim Bisher As FbConnectionStringBuilder = FBcsb
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "sco-ini-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Ordner, "Datenbank"))
        File.WriteAllText(Path.Combine(Ordner, "Datenbank", "ShopConnectOXID.INI"),
                          "[Database]" & vbLf & "FBServer=localhost" & vbLf & "DATABASEALIAS=" & Datenbank.Datei & vbLf & "FBUser=SCOADMIN" & vbLf & "FBPassword=geheim" & vbLf)
        ' Points this process at the temporary folder, so the INI with FBUser and FBPassword
        ' written above is the one that is read.
        mdlAllgemein.CommonAppDataFolder = Ordner
        Try
            FB_Database_Connectionstring()
            Assert.Equal("SCOADMIN", FBcsb.UserID)
            Assert.Equal("geheim", FBcsb.Password)
        Finally
            ' Finally restores the data folder and builder and deletes the temporary folder, even
            ' when an assertion failed.
            mdlAllgemein.CommonAppDataFolder = TestUmgebung.DatenOrdner
            FBcsb = Bisher
            Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub Anmeldung_mit_unbekannter_Firma_wird_abgewiesen()
        ' A firm that does not exist in the büro+ sample, with AutoLogon off, so the stored login
        ' is tried only on Return.
        Datenbank.Einstellen(Sub()
                                 FBSetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "Unbekannte Firma,SC", "APPPARAMETER", Nothing)
                                 FBSetProgrammParameter("AutoLogon", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                             End Sub)
        Dim Hauptfenster_vorher As Integer = Bildschirm.Fenster(Hauptfenster)
        Using Lauf As New Programmlauf(Datenbank)
            Assert.True(Warten(Function() Bildschirm.Fenster(Anmeldefenster) = 1, 60), Lauf.Bericht())
            Bildschirm.Bestaetigen(Anmeldefenster)

            ' The message box "Anmeldung an büro+" names the firm; the login window stays.
            Assert.True(Warten(Function() Bildschirm.Fenster("Anmeldung an b") = 1, 30), Lauf.Bericht())
            Assert.Contains("Die Firma 'Unbekannte Firma' gibt es in büro+ nicht.", Lauf.Protokoll())
            ' Answers the error box. The program must then stay on the login window and not open
            ' the main window.
            Bildschirm.Bestaetigen("Anmeldung an b")
            Assert.True(Warten(Function() Bildschirm.Fenster("Anmeldung an b") = 0, 10), Lauf.Bericht())
            Assert.Equal(1, Bildschirm.Fenster(Anmeldefenster))
            Assert.Equal(Hauptfenster_vorher, Bildschirm.Fenster(Hauptfenster))
            Assert.DoesNotContain("Das Hauptfenster wurde geöffnet.", Lauf.Protokoll())
            ' The rejected login does not end the program.
            Assert.False(Lauf.Prozess.HasExited)
        End Using
    End Sub

    <Fact>
    Public Sub Programm_endet_zur_eingestellten_Uhrzeit()
        ' The next full minute at least 10 seconds ahead, so the main window is open before it.
        Dim Ziel As Date = Now.Date.AddHours(Now.Hour).AddMinutes(Now.Minute + 1)
        ' Worked example: at 10:15:55 the next full minute, 10:16, is 5 seconds ahead, so the
        ' target becomes 10:17. At 10:15:30 it stays 10:16, 30 seconds ahead.
        If (Ziel - Now).TotalSeconds < 10 Then Ziel = Ziel.AddMinutes(1)
        ' The "HH:mm" string is stored as the setting and also expected word for word in the log
        ' message below.
        Dim Uhrzeit As String = Format(Ziel, "HH:mm")
        Datenbank.Einstellen(Sub()
                                 FBSetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "Muster Haushaltswaren GmbH,SC", "APPPARAMETER", Nothing)
                                 ' AutoLogon is on, so the started program goes straight to the
                                 ' main window without a key press.
                                 FBSetProgrammParameter("AutoLogon", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
                                 FBSetProgrammParameter("UhrzeitProgrammBeenden", FBProgramParameterType.STRING, Uhrzeit, "APPPARAMETER", Nothing)
                             End Sub)
        ' Main windows of earlier tests in this process must not end it at that minute.
        Dim AlterStartParameter As String = mdlGlobal.ProgrammStartParameter
        ' This only changes the global of this test process. The started program gets no start
        ' parameters.
        mdlGlobal.ProgrammStartParameter = "noauto"
        Try
            Using Lauf As New Programmlauf(Datenbank)
                Assert.True(Warten(Function() Lauf.Protokoll().Contains("Das Hauptfenster wurde geöffnet."), 60), Lauf.Bericht())
                ' The main window must have opened before the target minute, or the shutdown could
                ' not be observed from the main window.
                Assert.True(Now < Ziel, "Das Hauptfenster öffnete erst nach " & Uhrzeit)
                Assert.False(Lauf.Prozess.HasExited)

                ' Waits for the time left until the target plus 20 seconds of slack for the check
                ' to fire.
                Assert.True(Lauf.Prozess.WaitForExit(CInt((Ziel - Now).TotalMilliseconds) + 20000), Lauf.Bericht())
                Assert.True(Now >= Ziel)
                Dim Protokoll As String = Lauf.Protokoll()
                Assert.Contains("Die Uhrzeit zum Beenden des Programmes (" & Uhrzeit & ") ist erreicht.", Protokoll)
                Assert.Contains("Das Programm wurde beendet.", Protokoll)
                ' Ending at the set time counts as a normal end, with exit code 0.
                Assert.Equal(0, Lauf.Prozess.ExitCode)
            End Using
        Finally
            ' The end time is cleared on the shared database, so later runs are not ended. The
            ' start parameter and the counter are also put back.
            Datenbank.Einstellen(Sub() FBSetProgrammParameter("UhrzeitProgrammBeenden", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing))
            mdlGlobal.ProgrammStartParameter = AlterStartParameter
            AutomaticShutDownCounter = 0
        End Try
    End Sub

#End Region

#Region "Startparameter"

    <Fact>
    Public Sub Startparameter_Fragezeichen_zeigt_die_Hilfe_und_beendet_das_Programm()
        ' Started with /? only: the help box must appear and no login window.
        Using Lauf As New Programmlauf(Datenbank, "/?")
            Assert.True(Warten(Function() Bildschirm.Fenster("Mögliche Startparameter") = 1, 60), Lauf.Bericht())
            Assert.Equal(0, Bildschirm.Fenster(Anmeldefenster))
            Bildschirm.Bestaetigen("Mögliche Startparameter")
            ' After the help box is answered, the program must end by itself within 20 seconds.
            Assert.True(Lauf.Prozess.WaitForExit(20000), Lauf.Bericht())
            Assert.Equal(0, Lauf.Prozess.ExitCode)
            ' The help ends the program before the log is made.
            Assert.Equal("", Lauf.Protokoll())
        End Using
    End Sub

    <Fact>
    Public Sub Startparameter_DBSync_macht_den_DBSync_und_beendet_das_Programm()
        ' Taken before the run, to check later that DBSyncDatum was written during it.
        Dim Beginn As Date = Now
        Datenbank.Einstellen(Sub()
                                 ' No AutoLogon: the unattended run logs in with the stored login.
                                 FBSetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "Muster Haushaltswaren GmbH,SC", "APPPARAMETER", Nothing)
                                 FBSetProgrammParameter("AutoLogon", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                             End Sub)
        ' With /DBSync, the program is expected to open the main window, sync and end by itself.
        Using Lauf As New Programmlauf(Datenbank, "/DBSync")
            ' The DB sync warns in message boxes when büro+ has few shop articles (the sample has 3).
            Assert.True(Warten(Function()
                                   ' On each poll, warning boxes are answered. After any answer, a
                                   ' second's pause lets the next box appear before the exit is
                                   ' checked again. The whole loop has 120 seconds.
                                   If Bildschirm.Bestaetigen("HINWEIS - FEHLER?") > 0 Then Threading.Thread.Sleep(1000)
                                   Return Lauf.Prozess.HasExited
                               End Function, 120), Lauf.Bericht())
            Dim Protokoll As String = Lauf.Protokoll()
            Assert.Contains("Das Hauptfenster wurde geöffnet.", Protokoll)
            Assert.Contains("DBSync erledigt.", Protokoll)
            Assert.Contains("Das Programm wurde beendet.", Protokoll)
            Assert.Equal(0, Lauf.Prozess.ExitCode)
        End Using
        ' The DB sync notes when it was done, and büro+'s shop articles are in its snapshot.
        Dim Shopartikel As Integer = System.Xml.Linq.XDocument.Load(Path.Combine(TestUmgebung.Repo_Ordner(), "stubs", "BpNT", "sample", "BpNT.xml")).
            Descendants("Artikel").Count(Function(a) CStr(a.Attribute("WShopKz")) = "True")
        ' The expected number is the count of Artikel elements in the sample file whose WShopKz
        ' attribute is "True". The snapshot table must hold that many rows with WSHOPKZ = 1.
        Datenbank.Einstellen(Sub()
                                 ' One second of slack is allowed against Beginn when the stored
                                 ' date is compared.
                                 Assert.True(CDate(FBGetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)) >= Beginn.AddSeconds(-1))
                                 Assert.Equal(Shopartikel, FBGetRecordcount("SYNC_N_ARTIKEL", "SELECT * FROM SYNC_N_ARTIKEL WHERE WSHOPKZ = 1", Nothing))
                             End Sub)
    End Sub

    <Fact>
    Public Sub Startparameter_noAuto_laesst_Autologon_und_automatischen_Abgleich_aus()
        ' Both automatic actions are switched on, so /noAuto has something to suppress.
        Datenbank.Einstellen(Sub()
                                 FBSetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "Muster Haushaltswaren GmbH,SC", "APPPARAMETER", Nothing)
                                 FBSetProgrammParameter("AutoLogon", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
                                 FBSetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
                             End Sub)
        Try
            Using Lauf As New Programmlauf(Datenbank, "/noAuto")
                Assert.True(Warten(Function() Bildschirm.Fenster(Anmeldefenster) = 1, 60), Lauf.Bericht())
                ' Two seconds leave time for an autologon, if one were to happen. The login window
                ' must still be there afterwards.
                Threading.Thread.Sleep(2000)
                Assert.Equal(1, Bildschirm.Fenster(Anmeldefenster))
                Assert.DoesNotContain("Autologon", Lauf.Protokoll())
                ' Without /MaxProt the log has no detail entries.
                Assert.DoesNotContain("Gespeicherte Anmeldung", Lauf.Protokoll())

                Bildschirm.Bestaetigen(Anmeldefenster)
                Assert.True(Warten(Function() Lauf.Protokoll().Contains("Das Hauptfenster wurde geöffnet."), 60), Lauf.Bericht())
                ' Again two seconds, for an automatic sync window to be opened if it would be.
                Threading.Thread.Sleep(2000)
                Assert.DoesNotContain("Das Abgleichfenster wird geöffnet.", Lauf.Protokoll())
                Assert.False(Lauf.Prozess.HasExited)
            End Using
        Finally
            ' Only the auto-start setting is put back. Tests that need AutoLogon set it
            ' themselves.
            Datenbank.Einstellen(Sub() FBSetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing))
        End Try
    End Sub

    <Fact>
    Public Sub Startparameter_MaxProt_schreibt_die_Detaileintraege_ins_Protokoll()
        ' /noAuto keeps the program at the login window, so the log can be read while it waits
        ' there.
        Using Lauf As New Programmlauf(Datenbank, "/MaxProt", "/noAuto")
            Assert.True(Warten(Function() Bildschirm.Fenster(Anmeldefenster) = 1, 60), Lauf.Bericht())
            Assert.Contains("Gespeicherte Anmeldung: Muster Haushaltswaren GmbH,SC", Lauf.Protokoll())
        End Using
    End Sub

    ''' <summary>
    ''' /noAuto also keeps the time automation off when the user opens the sync window from the
    ''' menu; closing the window brings the main menu back.
    ''' </summary>
    <Fact>
    Public Sub Abgleichfenster_startet_unter_noAuto_keine_Zeitautomatik()
        ' Auto-start is switched on, so the test shows that /noAuto still suppresses the time
        ' automation.
        Datenbank.Einstellen(Sub() FBSetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing))
        Try
            Im_Hauptfenster(Sub(Haupt)
                                ' The menu click opens the default instance of FrmAbgleich in this
                                ' process.
                                Haupt.ToolStripMenuItemAbgleich.PerformClick()
                                Dim Abgleich As FrmAbgleich = ShopConnectOXID.My.MyProject.Forms.FrmAbgleich
                                ' The close menu item becoming enabled is taken as the sign that
                                ' the form's Shown handler has finished.
                                Assert.True(Warten_pumpend(Function() Abgleich.ToolStripMenuItemSchliessen.Enabled, 15), "FrmAbgleich_Shown lief nicht durch")
                                Assert.False(Abgleich.ChkZeitautomatikUpload.Checked)
                                Assert.NotEqual(Abgleich_Status.WARTEND, Status_Artikelabgleich)
                                ' While the sync window is open, the main menu is hidden. Closing
                                ' the window must show it again.
                                Assert.False(Haupt.MenuStripHaupt.Visible)
                                Abgleich.Close()
                                TestUmgebung.Warten(200)
                                Assert.True(Haupt.MenuStripHaupt.Visible)
                            End Sub)
        Finally
            Datenbank.Einstellen(Sub() FBSetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing))
        End Try
    End Sub

#End Region

#Region "Menü des Hauptfensters"
    ' Abgleich, Einstellungen, Statistik and Voraussetzungen prüfen are opened in FormulareTests.

    ''' <summary>
    ''' Help file and log folder are opened by the system (UseShellExecute). The help file ships
    ''' beside the exe, but the test host's startup folder is the test runner's, and no file manager
    ''' is set up, so the program says where the file or folder is.
    ''' </summary>
    <Fact>
    Public Sub Menue_Hilfedatei_und_Protokollordner_melden_was_sie_oeffnen()
        ' Each menu action runs in its own showing of the main window, and only its message boxes
        ' are collected.
        Dim Hilfe As List(Of String) = Im_Hauptfenster(Sub(Haupt) Haupt.ToolStripMenuItemHilfedateiAufrufen.PerformClick())
        Assert.Single(Hilfe)
        ' Exactly one message must appear, and it names the help file. The file itself lies beside
        ' the test assembly.
        Assert.Contains("ShopConnectOXID Anleitung.pdf", Hilfe(0))
        Assert.True(File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ShopConnectOXID Anleitung.pdf")))

        Dim Ordner As List(Of String) = Im_Hauptfenster(Sub(Haupt) Haupt.ToolStripMenuItemProtokollordnerÖffnen.PerformClick())
        Assert.True(Directory.Exists(Path.Combine(CommonAppDataFolder, "Protokoll")))
        ' Either no message appears, or the first one names the Protokoll folder.
        Assert.True(Ordner.Count = 0 OrElse Ordner(0).Contains("Protokoll"), String.Join(vbLf, Ordner))
    End Sub

    <Fact>
    Public Sub Menue_maximale_Protokollierung_schaltet_die_Protokollierstufe()
        Try
            Im_Hauptfenster(Sub(Haupt)
                                ' Starts from the Normal level, so the first click must switch to
                                ' Max and the second click must switch back.
                                Protokoll_Protokollierstufe = ProtokollSchalter.Normal
                                ' The menu state is set up before the item's Checked state is
                                ' read.
                                Haupt.MenueDarstellung(True, False)
                                Dim Eintrag As ToolStripMenuItem = Haupt.ToolStripMenuItemMaximaleProtokollierung
                                Assert.False(Eintrag.Checked)

                                Eintrag.PerformClick()
                                Assert.True(Eintrag.Checked)
                                Assert.Equal(CInt(ProtokollSchalter.Max), Protokoll_Protokollierstufe)
                                ' At Max, variable detail entries are logged. At Normal they are
                                ' not.
                                Assert.True(Protokolldatei.WirdProtokolliert(ProtokollStufe.PRO_Variablen))

                                Eintrag.PerformClick()
                                Assert.False(Eintrag.Checked)
                                Assert.Equal(CInt(ProtokollSchalter.Normal), Protokoll_Protokollierstufe)
                                Assert.False(Protokolldatei.WirdProtokolliert(ProtokollStufe.PRO_Variablen))
                            End Sub)
        Finally
            ' The level is reset in Finally, so a failed check does not leave later tests logging
            ' at Max.
            Protokoll_Protokollierstufe = ProtokollSchalter.Normal
        End Try
    End Sub

#End Region

End Class
