Imports System.IO
Imports System.Xml.Linq

' Büro+ (the BpNT stand-in) as the program reaches it: the splash screen finds büro+ and
' its version, the DB sync reads büro+ articles and categories into the SYNC_N tables, the sync
' settings page previews a büro+ demo record, Wartung -> Migration von SW5 links shop users to
' büro+ contacts and clears the links; and the order-status rule on the "done" flag.
Public Class BueroPlusTests

    ' ------------------------------------------------------------------ helpers

    ''' <summary>The selection fields for the shop IDs, as a user picks them on the settings pages.</summary>
    Private Shared Sub Selektionsfelder_einstellen()
        FBSetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "SEL1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPARTKATSelFeld_WSHOPID", FBProgramParameterType.STRING, "SEL1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPHSTADRSelFeld_WSHOPID", FBProgramParameterType.STRING, "SEL1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "SEL1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "SEL2", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        FBHashProgrammParameter.Clear()
    End Sub

    ''' <summary>The shop database (MariaDB of start.sh) as entered on the page "OXID MySQL", and its table shopconnect.</summary>
    Private Shared Sub MySQL_einstellen()
        FBSetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPort", FBProgramParameterType.STRING, "3306", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLDatabase", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        FBHashProgrammParameter.Clear()
        If Not IsNothing(MySQLVerbindung) Then MySQLVerbindung.Close()
        Assert.True(Mysql_CheckTableState(), "MySQL: " & mdlAllgemein.Meldung)
        ' As the page "OXID MySQL" does.
        OXID_Check_shopconnect_Table()
        Assert.True(MySQLExistsTable("shopconnect"))
    End Sub

    ''' <summary>Rows of a settings-database query as "VALUE|VALUE|..." texts.</summary>
    Private Shared Function FB_Zeilen(ByVal SQL As String) As List(Of String)
        Dim Zeilen As New List(Of String)
        Using Verbindung As New FirebirdSql.Data.FirebirdClient.FbConnection(FBcsb.ToString)
            Verbindung.Open()
            Using Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, Verbindung), Leser = Befehl.ExecuteReader()
                Do While Leser.Read()
                    Dim Werte As New List(Of String)
                    For i As Integer = 0 To Leser.FieldCount - 1
                        Werte.Add(Convert.ToString(Leser(i)).Trim())
                    Next
                    Zeilen.Add(String.Join("|", Werte))
                Loop
            End Using
        End Using
        Return Zeilen
    End Function

    ''' <summary>Sets selection fields of the büro+ contact AdrNr / entry 0 / AspNr (Feld, Wert, Feld, Wert, ...).</summary>
    Private Shared Sub Ansprechpartner_setzen(ByVal AdrNr As String, ByVal AspNr As Integer, ParamArray FeldWerte As String())
        BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
        BPAnsprechpartner.SetKey()
        BPAnsprechpartner.Fields("AdrNr").AsString = AdrNr
        BPAnsprechpartner.Fields("AnsNr").AsInteger = 0
        BPAnsprechpartner.Fields("AspNr").AsInteger = AspNr
        Assert.True(BPAnsprechpartner.GotoKey())
        BPAnsprechpartner.Edit()
        For i As Integer = 0 To FeldWerte.Length - 1 Step 2
            BPAnsprechpartner.Fields(FeldWerte(i)).AsString = FeldWerte(i + 1)
        Next
        BPAnsprechpartner.Post()
    End Sub

    ''' <summary>A record of the büro+ data file as the stand-in saved it (Nothing if there is none).</summary>
    Private Shared Function BP_Datei_Satz(ByVal Tabelle As String, ByVal Bedingung As Func(Of XElement, Boolean)) As XElement
        Return XDocument.Load(TestUmgebung.BPDatendatei).Root.Element("Daten").Elements(Tabelle).FirstOrDefault(Bedingung)
    End Function

    Private Shared Function Attribut(ByVal Satz As XElement, ByVal Name As String) As String
        If IsNothing(Satz) OrElse IsNothing(Satz.Attribute(Name)) Then Return ""
        Return Satz.Attribute(Name).Value
    End Function

    ''' <summary>Runs Aktion and answers every message box with Yes (an OK box just closes); returns their texts.</summary>
    Private Shared Function Mit_Ja_beantworten(ByVal Aktion As Action) As List(Of String)
        Dim Texte As New List(Of String)
        Dim Uhr As New Timer With {.Interval = 200}
        AddHandler Uhr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If Not f.Modal Then Continue For
                                     Dim Feld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                     Texte.Add(If(IsNothing(Feld), f.Text, CStr(Feld.GetValue(f))))
                                     f.DialogResult = DialogResult.Yes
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

    ''' <summary>
    ''' Starts the program (its own process: a failed check at the start ends it) with a büro+
    ''' registry entry of the given build, waits until its log holds Erwartet, ends it and returns
    ''' the log.
    ''' </summary>
    Private Shared Function Programmstart_Protokoll(ByVal Build As String, ByVal Erwartet As String) As String
        Dim Registry As String = Path.Combine(Path.GetTempPath(), "sco-reg-" & Guid.NewGuid().ToString("N"))
        Dim Schluessel As String = Path.Combine(Registry, "LocalMachine", "software", "bpnt")
        Directory.CreateDirectory(Schluessel)
        File.WriteAllText(Path.Combine(Schluessel, "values.xml"),
                          "<values>" & vbLf &
                          "<value name=""Produkt"" type=""string"">büro+</value>" & vbLf &
                          "<value name=""Version"" type=""string"">NEXT</value>" & vbLf &
                          "<value name=""Build"" type=""string"">" & Build & "</value>" & vbLf &
                          "<value name=""Firmenname"" type=""string"">Muster Haushaltswaren GmbH</value>" & vbLf &
                          "</values>" & vbLf)
        Dim Ordner As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        Dim Protokollordner As String = Path.Combine(Ordner, "Protokoll")
        Dim Vorher As New HashSet(Of String)(If(Directory.Exists(Protokollordner), Directory.GetFiles(Protokollordner), New String() {}))

        Dim Start As New ProcessStartInfo("mono", """" & Path.Combine(Ordner, "ShopConnectOXID.exe") & """") With {
            .UseShellExecute = False, .WorkingDirectory = Ordner, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Start.EnvironmentVariables("MONO_REGISTRY_PATH") = Registry
        Start.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim Programm As Process = Process.Start(Start)
        Programm.BeginOutputReadLine()
        Programm.BeginErrorReadLine()
        Dim Text As String = ""
        Try
            Dim Ende As DateTime = Now.AddSeconds(60)
            Do While Now < Ende AndAlso Not Programm.HasExited
                Threading.Thread.Sleep(250)
                If Not Directory.Exists(Protokollordner) Then Continue Do
                For Each Datei As String In Directory.GetFiles(Protokollordner)
                    If Vorher.Contains(Datei) Then Continue For
                    Using Leser As New FileStream(Datei, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), Lesen As New StreamReader(Leser)
                        Text = Lesen.ReadToEnd()
                    End Using
                Next
                If Text.Contains(Erwartet) Then Exit Do
            Loop
        Finally
            If Not Programm.HasExited Then Programm.Kill()
            Programm.WaitForExit(10000)
            Directory.Delete(Registry, True)
        End Try
        Return Text
    End Function

    ' ------------------------------------------------------------------ splash screen

    <Fact>
    Public Sub Startbild_meldet_eine_zu_alte_bueroplus_Version()
        Dim Protokolltext As String = Programmstart_Protokoll("7001", "zu alt")

        Assert.Contains("büro+ Wert: *7001*", Protokolltext)
        Assert.Contains("ACHTUNG - Ihre Version vom büro+ NEXT ist zu alt.", Protokolltext)
    End Sub

    ' ------------------------------------------------------------------ DB sync

    <Fact>
    Public Sub DBSync_liest_bueroplus_Artikel_und_Kategorien_in_die_SYNC_N_Tabellen()
        TestUmgebung.BP_vorbereiten()
        Selektionsfelder_einstellen()
        MySQL_einstellen()
        ' A new web-shop article without shop ID, and a new category.
        BPArtikel.Append()
        BPArtikel.Fields("ArtNr").AsString = "DBS-1"
        BPArtikel.Fields("Bez").AsString = "Kaffeedose DBSync"
        BPArtikel.Fields("WShopKz").AsBoolean = True
        BPArtikel.Post()
        BPArtikelkategorien.Append()
        BPArtikelkategorien.Fields("Nr").AsInteger = 40
        BPArtikelkategorien.Fields("ParentNr").AsInteger = 1
        BPArtikelkategorien.Fields("Bez").AsString = "Dosen"
        BPArtikelkategorien.Fields("WShopKz").AsBoolean = True
        BPArtikelkategorien.Post()

        Dim Sync As New FrmDBSync
        Dim Meldungen As List(Of String) = TestUmgebung.Dialoge_schliessen(Sub() Sync.Visible = True, Sync)
        ' The window ran to its end: the countdown to closing is shown.
        Assert.True(Sync.lblAutoSchliessen.Visible)
        Sync.Close()
        Sync.Dispose()

        ' Eleven web-shop articles (KM-200 ... KL-1, DBS-1); ER-01 is not offered in the shop.
        Dim Artikel As List(Of String) = FB_Zeilen("select ARTNR, WSHOPID, WSHOPKZ from SYNC_N_ARTIKEL order by ARTNR")
        Assert.True(Artikel.Count = 11, String.Join(", ", Artikel))
        Assert.DoesNotContain(Artikel, Function(z) z.StartsWith("ER-01|"))
        Dim Neu As String() = Artikel.Single(Function(z) z.StartsWith("DBS-1|")).Split("|"c)
        Assert.Equal(32, Neu(1).Length)
        Assert.Equal("1", Neu(2))
        ' The new shop ID was written back into the article's selection field in büro+.
        Assert.Equal(Neu(1), Attribut(BP_Datei_Satz("Artikel", Function(s) Attribut(s, "ArtNr") = "DBS-1"), "Sel1"))

        Dim Kategorien As List(Of String) = FB_Zeilen("select NR, KATID from SYNC_N_ARTIKELKATEGORIEN order by NR")
        Assert.Equal({"1", "2", "3", "40"}, Kategorien.Select(Function(z) z.Split("|"c)(0)).ToArray())
        Dim KatID As String = Kategorien.Last().Split("|"c)(1)
        Assert.Equal(32, KatID.Length)
        Assert.Equal(KatID, Attribut(BP_Datei_Satz("ArtikelKategorien", Function(s) Attribut(s, "Nr") = "40"), "Sel1"))
        Assert.DoesNotContain(Meldungen, Function(m) m.Contains("FEHLER"))
    End Sub

    ' ------------------------------------------------------------------ settings preview

    <Fact>
    Public Sub Einstellungen_Artikel_Upload_zeigen_einen_bueroplus_Musterartikel()
        TestUmgebung.BP_vorbereiten()
        Selektionsfelder_einstellen()
        BPArtikel.Append()
        BPArtikel.Fields("ArtNr").AsString = "AAA-VORSCHAU"
        BPArtikel.Fields("Suchbeg").AsString = "VORSCHAU"
        BPArtikel.Fields("Bez").AsString = "Vorschau-Kanne"
        BPArtikel.Fields("VkPr").AsFloat = 19.95
        BPArtikel.Fields("WShopKz").AsBoolean = True
        BPArtikel.Post()
        FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "AAA-VORSCHAU", "APPPARAMETER", Nothing)

        ' As the settings navigator opens the page "Artikel -> Upload".
        EinstFormName = EinstFormluarAufrufName.ARTIKELUPLOAD
        Dim Seite As New FrmEinstSync
        Dim Meldungen As List(Of String) = TestUmgebung.Dialoge_schliessen(Sub()
                                                                               Seite.Show()
                                                                               Application.DoEvents()
                                                                           End Sub, Seite)
        Try
            ' The first ten büro+ articles are offered as demo records, the demo record is shown.
            Dim Eintraege As List(Of String) = Seite.ComboVorschauDemoNr.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToList()
            Assert.Equal(10, Eintraege.Count)
            Assert.Equal("AAA-VORSCHAU - VORSCHAU", Eintraege(0))
            Assert.Equal("AAA-VORSCHAU", Seite.ComboVorschauDemoNr.Text)
            Assert.Equal(System.Drawing.Color.LightGreen, Seite.ComboVorschauDemoNr.BackColor)
            Assert.Equal("Vorschau-Kanne", CStr(LL.EvaluateExpression("ARTIKEL.Bez")))
            Assert.Equal(19.95, CDbl(LL.EvaluateExpression("ARTIKEL.VkPr")), 2)

            ' An article number that büro+ does not have is marked, the formula editor is locked.
            Seite.ComboVorschauDemoNr.Text = "GIBT-ES-NICHT"
            Seite.ComboVorschauDemoNr_Textchange()
            Assert.Equal(System.Drawing.Color.LightPink, Seite.ComboVorschauDemoNr.BackColor)
            Assert.False(Seite.CmdLL_FX.Enabled)
        Finally
            Meldungen.AddRange(TestUmgebung.Dialoge_schliessen(Sub() Seite.Close()))
            Seite.Dispose()
            ' Closing stores the demo number shown; the next test's data does not have it.
            FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
        End Try
        Assert.Empty(Meldungen)
    End Sub

    ' ------------------------------------------------------------------ migration from Shopware 5

    <Fact>
    Public Sub SW5_Migration_verbindet_Shopkunden_mit_bueroplus_Ansprechpartnern()
        TestUmgebung.BP_vorbereiten()
        Selektionsfelder_einstellen()
        MySQL_einstellen()
        Const Kunde As String = "SCOTESTSW5000000000000000000001A"
        Const Fremder As String = "SCOTESTSW5000000000000000000002B"
        ' The old Shopware 5 customer number of Eva Berger (10002, contact 2) in büro+ ...
        Ansprechpartner_setzen("10002", 2, "Sel3", "91001")
        ' ... and as the customer number of the migrated shop user; a second user has no contact.
        Using Verbindung = MariaDB(), Befehl As New MySql.Data.MySqlClient.MySqlCommand(
            "delete from oxuser where OXID in (@a, @b); delete from shopconnect where oxrefid in (@a, @b);" &
            "insert into oxuser (OXID, OXACTIVE, OXSHOPID, OXUSERNAME, OXCUSTNR, OXFNAME, OXLNAME) values " &
            "(@a, 1, 1, 'eva.berger@sw5.example', 91001, 'Eva', 'Berger'), (@b, 1, 1, 'niemand@sw5.example', 91002, 'Nie', 'Mand');", Verbindung)
            Befehl.Parameters.AddWithValue("@a", Kunde)
            Befehl.Parameters.AddWithValue("@b", Fremder)
            Befehl.ExecuteNonQuery()
        End Using

        Try
            Dim Seite As New FrmEinstReorgSW5Migration
            Seite.Show()
            Application.DoEvents()
            Seite.ComboOXUserAlleFelder.Text = Seite.ComboOXUserAlleFelder.Items.Cast(Of Object).Select(Function(o) CStr(o)).Single(Function(f) f.ToUpper = "OXCUSTNR")
            Seite.ComboSW5_ASPSELFELD.Text = Seite.ComboSW5_ASPSELFELD.Items.Cast(Of Object).Select(Function(o) CStr(o)).Single(Function(f) f.StartsWith("SEL3 - "))
            Dim Meldungen As List(Of String) = Mit_Ja_beantworten(Sub() Seite.CmdOXUserZuweisen.PerformClick())
            Seite.Close()
            Seite.Dispose()

            Assert.Contains("Alles abgearbeitet.", Meldungen)
            ' The contact holds the shop user's ID as its invoice-address user ...
            Dim Berger As XElement = BP_Datei_Satz("Ansprechpartner", Function(s) Attribut(s, "AdrNr") = "10002" AndAlso Attribut(s, "AspNr") = "2")
            Assert.Equal(Kunde, Attribut(Berger, "Sel1"))
            Assert.Equal("", Attribut(Berger, "Sel2"))
            Assert.Equal("", Attribut(BP_Datei_Satz("Ansprechpartner", Function(s) Attribut(s, "AdrNr") = "10002" AndAlso Attribut(s, "AspNr") = "1"), "Sel1"))
            ' ... and the shop knows the user as büro+ address 10002; the other user stays unlinked.
            Assert.Equal("10002", CStr(MariaDB_Wert("select screference from shopconnect where oxreffieldname='oxuserid' and oxrefid=@P0", Kunde)))
            Assert.Equal(0L, CLng(MariaDB_Wert("select count(*) from shopconnect where oxrefid=@P0", Fremder)))
        Finally
            MariaDB_Wert("delete from oxuser where OXID in (@P0, @P1)", Kunde, Fremder)
            MariaDB_Wert("delete from shopconnect where oxrefid in (@P0, @P1)", Kunde, Fremder)
        End Try
    End Sub

    <Fact>
    Public Sub SW5_Migration_loescht_alle_Verbindungen()
        TestUmgebung.BP_vorbereiten()
        Selektionsfelder_einstellen()
        MySQL_einstellen()
        Const Kunde As String = "SCOTESTSW5000000000000000000003C"
        ' Anna Meier is linked to a shop user for invoices and deliveries.
        Ansprechpartner_setzen("10001", 1, "Sel1", Kunde, "Sel2", "SCOTESTSW5LIEFER00000000000003C")
        ' Two more linked contacts: Eva Berger (ID 3) and a new one (ID 4) that comes first in
        ' address order, so that the contacts' first record is not the lowest ID.
        Ansprechpartner_setzen("10002", 2, "Sel1", "SCOTESTSW5000000000000000000004D")
        BPAnsprechpartner.Append()
        BPAnsprechpartner.Fields("AdrNr").AsString = "10001"
        BPAnsprechpartner.Fields("AnsNr").AsInteger = 0
        BPAnsprechpartner.Fields("AspNr").AsInteger = 0
        BPAnsprechpartner.Fields("Sel2").AsString = "SCOTESTSW5LIEFER00000000000005E"
        BPAnsprechpartner.Post()
        Assert.True(InsertUser_in_ShopConnect_Table(Kunde, "10001"))
        Assert.Equal(1L, CLng(MariaDB_Wert("select count(*) from shopconnect where oxreffieldname='oxuserid' and oxrefid=@P0", Kunde)))

        Try
            Dim Seite As New FrmEinstReorgSW5Migration
            Seite.Show()
            Application.DoEvents()
            Mit_Ja_beantworten(Sub() Seite.CmdOxUserAlleZuweisungenLöschen.PerformClick())
            Seite.Close()
            Seite.Dispose()

            For Each Ansprechpartner As XElement In XDocument.Load(TestUmgebung.BPDatendatei).Root.Element("Daten").Elements("Ansprechpartner")
                Assert.Equal("", Attribut(Ansprechpartner, "Sel1"))
                Assert.Equal("", Attribut(Ansprechpartner, "Sel2"))
            Next
            Assert.Equal(0L, CLng(MariaDB_Wert("select count(*) from shopconnect where oxreffieldname='oxuserid'")))
        Finally
            MariaDB_Wert("delete from shopconnect where oxrefid=@P0", Kunde)
        End Try
    End Sub

    ' ------------------------------------------------------------------ order status rules

    <Fact>
    Public Sub Bestellstatus_Regel_prueft_das_Erledigt_Kennzeichen_des_Vorgangs()
        TestUmgebung.BP_vorbereiten()
        ' An order confirmation (kind 2) for shop order SHOPBEST1, not yet done.
        Dim Vorgang As BpNT.AutoDataSet = BPDataSetErzeugen("Vorgang")
        Vorgang.Append()
        Vorgang.Fields("BelegNr").AsString = "AB-9001"
        Vorgang.Fields("Art").AsInteger = 2
        Vorgang.Fields("AdrNr").AsString = "10001"
        Vorgang.Fields("WShopID").AsString = "SCO:SHOPBEST1"
        Vorgang.Post()

        Dim Regeln As New DataTable("ABLAUFBESTELLSTATUS")
        For Each Spalte As String In {"VVART", "VERLEDIGTKZ", "VGEBUCHTKZ"}
            Regeln.Columns.Add(Spalte, GetType(String))
        Next
        Dim Erledigt As DataRow = Regeln.Rows.Add("2 - Auftragsbestätigung", "ja", "egal")
        Dim Offen As DataRow = Regeln.Rows.Add("2 - Auftragsbestätigung", "nein", "egal")

        Assert.False(BestellstatusPruefenVorgang(Erledigt, "SHOPBEST1", "1001", False))
        Assert.True(BestellstatusPruefenVorgang(Offen, "SHOPBEST1", "1001", False))

        Vorgang.Edit()
        Vorgang.Fields("ErlKz").AsBoolean = True
        Vorgang.Post()
        Assert.True(BestellstatusPruefenVorgang(Erledigt, "SHOPBEST1", "1001", False))
        Assert.False(BestellstatusPruefenVorgang(Offen, "SHOPBEST1", "1001", False))
        ' Another shop order has no such document.
        Assert.False(BestellstatusPruefenVorgang(Offen, "SHOPBEST2", "1002", False))
    End Sub

End Class
