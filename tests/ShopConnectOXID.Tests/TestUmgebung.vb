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

    ''' <summary>Data folder, log and settings database (as FrmSplashScreen and FrmLogin do).</summary>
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

End Module
