' Shows the splash form at startup and prepares the program before the login form opens. The
' constructor sets component license keys, initialises List & Label and swaps its variable-help
' handler. The Load handler then runs its checks in order: one running instance, the data folder,
' the büro+ client, the start parameters (which also create the log file), the FTP component, the
' minimum büro+ version, the decimal separator and the system info. Only afterwards does
' Starttimer start, and its first tick opens FrmLogin.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports combit.ListLabel19
Imports FirebirdSql.Data.FirebirdClient

Public NotInheritable Class FrmSplashScreen
    Public Sub New()
        'Activate Entry Assist and Action Assist
        PureComponents.EntrySet.Licensing.RunTimeLicenseKey = "YOUR-ENTRYSET-LICENSE-KEY"
        PureComponents.ActionSet.Licensing.RunTimeLicenseKey = "YOUR-ACTIONSET-LICENSE-KEY"
        ' #################################### List & Label
        LL_Initialisieren()

        ' Variablenhilfe: Eigene Tabellenfelder führungslos! Nur in LL.VariableHelpTextApp, nicht in LL.VariableHelpText...
        RemoveHandler LL.VariableHelpText, AddressOf LL_VariableHelpText
        ' Variablenhilfe mit nachstehender Funktion realisieren
        AddHandler LL.VariableHelpText, AddressOf LL_VariableHelpText_BP

        InitializeComponent()
    End Sub

    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim AppdataFolderName As String
        Dim BPVersionRegistryText As String = ""
        Dim BPVersionText As String = ""
        Dim BPVersionWert As String = ""

        Dim startuppath As String

        ' The running instance is counted too, so a count above 1 means a second copy with the
        ' same executable name is already open.
        If Process.GetProcessesByName(Path.GetFileNameWithoutExtension(Application.ExecutablePath)).Length > 1 Then
            Meldung = "Das Programm ist bereits gestartet. Es kann nur einmal gestartet sein."
            MessageBox.Show(Meldung, "ShopConnectOXID läuft bereits.", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Programm_beenden()
        End If

        TransparencyKey = Color.White

        ' CommonAppDataFolder must be complete before StartParameterCheck runs, because the log
        ' file is created below it.
        CommonAppDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        CommonAppDataFolder = Path.Combine(CommonAppDataFolder, "Allerex")

        ' Programmversion ermitteln für Dateinamen und Verzeichnis verwenden
        AppdataFolderName = Mid(Path.GetDirectoryName(Application.ExecutablePath), InStrRev(Path.GetDirectoryName(Application.ExecutablePath), "\") + 1)

        startuppath = Path.GetDirectoryName(Application.StartupPath)
        ' Inside the IDE the build folder name varies, so a fixed folder name is used.
        If IsIde() Then
            ' wir sind in der Entwicklungsumgebung
            CommonAppDataFolder = Path.Combine(CommonAppDataFolder, "ShopConnectOXID")
        Else
            CommonAppDataFolder = Path.Combine(CommonAppDataFolder, AppdataFolderName)
        End If

        Version.Text = GetProgrammversion(False)
        Copyright.Text = My.Application.Info.Copyright

        Me.Refresh()

        ' Without the büro+ client nothing else can work, so the program ends here.
        If Not BPGetKundendaten() Then
            MessageBox.Show("büro+ Client nicht gefunden. Bitte installieren Sie zunächst den Client der Anwendung.", "Kein büro+ gefunden!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)

            Programm_beenden()
        End If

        ' Prüfen, ob irgendwelche Startparameter verwendet wurden
        StartParameterCheck()

        If Not ChilkatGLOB_Unlock_and_initialize() Then
            MessageBox.Show("Fehler beim Initialisieren der FTP Komponente --> Siehe Protokoll.")
        End If

        ' Protokoll exists only after StartParameterCheck, so these log calls must stay after it.
        ' The registry text is expected to be "Text|Wert", e.g. "abc|7120" gives Text "abc" and
        ' Wert "7120".
        BPVersionRegistryText = BPVersion_Registry()
        Protokoll.WriteEntry("büro+ Version Registry: *" & BPVersionRegistryText & "*", 999)

        ' Keeps everything before the first "|"; this needs at least one "|" in the text.
        BPVersionText = Strings.Left(BPVersionRegistryText, InStr(BPVersionRegistryText, "|") - 1)
        Protokoll.WriteEntry("büro+ Version Text: *" & BPVersionText & "*", 999)

        ' Keeps everything after the last "|", so with several separators only the last part is
        ' the version value.
        BPVersionWert = Mid(BPVersionRegistryText, InStrRev(BPVersionRegistryText, "|") + 1)
        Protokoll.WriteEntry("büro+ Wert: *" & BPVersionWert & "*", 999)
        Protokoll.WriteEntry("büro+ Mindestversion: *7115*", 999)

        ' Val compares numerically, e.g. "7050" gives 7050 < 7115 and shows the warning; a value
        ' without leading digits gives 0 and also warns.
        If Val(BPVersionWert) < Val("7115") Then
            Meldung = "ACHTUNG - Ihre Version vom " & BPVersionText & " ist zu alt." & vbCrLf
            Meldung = Meldung & "Ihr Versionsstand: " & BPVersionWert & vbCrLf
            Meldung = Meldung & "Mindestversionsstand: 7115" & vbCrLf
            Meldung = Meldung & "Wenn Sie das Programm fortsetzen, dann kann es zu Störungen kommen." & vbCrLf
            Meldung = Meldung & "Hinweis: " & BPProgrammversion & " muss OHNE Fehlermeldungen / Hinweismeldungen starten." & vbCrLf
            Meldung = Meldung & "kommt beispielsweise die Meldung 'Simple Mapi fehlt' ö.ä. muss erst dafür die Lösung gefunden werden." & vbCrLf
            Protokoll.WriteErrorEntry("SplashScreen LOAD: " & Meldung)

            ' The dialog has only an OK button, so confirming it always ends the program.
            If MessageBox.Show(Meldung, "Programmversion zu alt!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions), False) = DialogResult.OK Then
                Programm_beenden()
            End If
        End If

        Dezimaltrennerzeichen_Pruefen()

        ' Systeminfos für Protokoll zusammentragen
        SysInfo_in_Protokoll()

        ' In the IDE the login opens almost at once; otherwise the splash stays visible for one
        ' second.
        Starttimer.Enabled = True

        If IsIde() Then
            Starttimer.Interval = 1
        Else
            Starttimer.Interval = 1000
        End If
    End Sub

    Private Sub Starttimer_Tick(sender As Object, e As EventArgs) Handles Starttimer.Tick
        ' Disabled first so the timer fires only once and the login form is not opened again on
        ' later ticks.
        Starttimer.Enabled = False
        FrmLogin.Show()
    End Sub

#Region "Check and Handle Paramters"
    Public Sub StartParameterCheck()
        Dim Hilfe As Boolean = False
        Dim Co = New Regex("^/(?<name>\w+)(?:\:(?<value>.+)$|\:$|$)", RegexOptions.Compiled)


        ProgrammStartParameter = ""

        ' Check for other parameters
        For Each arg In Environment.GetCommandLineArgs
            ' Check for other arguments beginning with "/"
            If arg.StartsWith("/") Then
                ' The name is the text between "/" and the first ":", e.g. "/MaxProt:1" gives
                ' "MaxProt".
                Dim DoppelpunktPos As Integer = arg.IndexOf(":"c)
                Dim ParameterName As String
                If DoppelpunktPos <> -1 Then
                    ParameterName = arg.Substring(1, DoppelpunktPos - 1)
                Else
                    ParameterName = arg.Substring(1)
                End If
                ' Lower-casing makes names case-insensitive; unknown names are ignored, and if
                ' both dbsync and noauto are given, the later one wins.
                Select Case ParameterName.ToLower
                    Case "?"
                        Hilfe = True
                    Case "dbsync"
                        ProgrammStartParameter = "dbsync"
                        Protokollfunktion = True
                    Case "noauto"
                        ProgrammStartParameter = "noauto"
                    Case "maxprot", "maxprotokollierung"
                        Protokoll_Protokollierstufe = ProtokollSchalter.Max
                End Select
            End If
        Next

        ' Help is evaluated only after all arguments were read, so "/?" ends the program even when
        ' other parameters are present.
        If Hilfe Then
            Meldung = "Folgende Parameter sind möglich:" & vbCrLf
            Meldung = Meldung & "/DBSync        Startet die notwendige, regelmäßige Datenbanksynchronisierung. ShopConnectOXID wird anschließend beendet." & vbCrLf
            Meldung = Meldung & "/noAuto        deaktiviert alle Automatiken im Programm." & vbCrLf
            Meldung = Meldung & "/MaxProt       aktiviert die maximale Protokollierung dauerhaft" & vbCrLf
            Meldung = Meldung & vbCrLf
            Meldung = Meldung & "Der Aufruf des Programmes sieht dann beispielsweise so aus:" & vbCrLf
            Meldung = Meldung & Chr(34) & Application.ExecutablePath & Chr(34) & " /DBSync"

            MessageBox.Show(Meldung, "Mögliche Startparameter", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)

            ' The büro+ COM object is released before the program ends.
            If Not IsNothing(BPapp) Then
                BPAPP_ComObject_loeschen(True)
            End If

            Programm_beenden()
        End If


        Dim LogFileName As String

        LogFileName = "\Protokoll"

        ' Now.ToString follows the system culture; colons and slashes are replaced because they
        ' are not allowed in file names, e.g. 13:45:10 becomes 13-45-10.
        LogFileName = LogFileName & " " & Now.ToString & ".txt"
        LogFileName = Replacestr(LogFileName, ":", "-")
        LogFileName = Replacestr(LogFileName, "/", "-")

        If Not Directory.Exists(CommonAppDataFolder & "\Protokoll") Then
            Directory.CreateDirectory(CommonAppDataFolder & "\Protokoll")
        End If
        ' Every start writes a new timestamped log file.
        Protokoll = New Protokolldatei(CommonAppDataFolder & "\Protokoll" & LogFileName)
        Protokollfunktion = True

        Meldung = "Das Programm wurde gestartet." & vbCrLf & "Die Startparameter waren: " & vbCrLf & Environment.CommandLine
        Protokoll.WriteEntry(Meldung, 999)
        Protokoll.WriteEntry("Programmversion: " & GetProgrammversion(True) & " (" & (6018001).ToString & ")", 999)

    End Sub
#End Region

#Region " ###################### ProgressBar Methoden ##############################################################################"
    Public Sub PBarPlus()

        ' A ProgressBar rejects a Value above Maximum, so the maximum grows first, e.g. Value 10
        ' of 10 becomes 11 of 11.
        If PBarFortschritt.Value = PBarFortschritt.Maximum Then
            PBarFortschritt.Maximum += 1
        End If

        PBarFortschritt.Value += 1

    End Sub
#End Region

End Class
