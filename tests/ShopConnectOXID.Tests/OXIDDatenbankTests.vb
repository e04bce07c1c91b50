Imports System.Drawing
Imports MySql.Data.MySqlClient

' The OXID shop database (MariaDB, started by start.sh) and the jobs run on it: the
' settings page "OXID MySQL", Statistik, Wartung → Prüfungen with its repairs, Kategoriebaum neu
' aufbauen, the import-marker correction (order mode), Wartung → Tests and the MySql page.
' The settings point at MariaDB as a user enters them; each test puts its own shop rows in
' (ids starting with "scot7") and removes them again.
Public Class OXIDDatenbankTests
    Implements IDisposable

    ''' <summary>First 22 characters of every test id; the last 10 are a number (the program's
    ''' rule: the numeric tail from the 23rd character on is the OXMAPID).</summary>
    Private Const Vorsatz As String = "scot700000000000000000"
    ''' <summary>Test OXMAPIDs lie in this range.</summary>
    Private Const MapVon As Long = 987000000
    Private Const MapBis As Long = 987999999
    ''' <summary>The test's own connection for putting rows in and reading them back.</summary>
    Private Const Testverbindung As String = "server=127.0.0.1;port=3306;user id=oxid;password=oxid;database=oxid;characterset=utf8"

    ''' <summary>
    ''' Created on the first call to Zeigen and shared by every later form in the same test. Dispose
    ''' stops and frees it, so answering dialogs never outlives the test.
    ''' </summary>
    Private Waechter As Timer
    ''' <summary>
    ''' Collects "title: text" for each dialog the timer closes, so tests can assert on messages
    ''' they never see, such as the rebuild and mark-before-date confirmations.
    ''' </summary>
    Private ReadOnly Dialogtexte As New List(Of String)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. The program's own
    ''' connection has to open without an error message (the empty string) and find shopconnect.
    ''' Then rows left by an earlier, aborted run are removed, so every test starts from a shop
    ''' without "scot7" rows.
    ''' </summary>
    Public Sub New()
        TestUmgebung.Einstellungen_vorbereiten()
        Auf_MariaDB_einstellen()
        AnzeigeFormular = Nothing
        Assert.Equal("", MySQLConnectToDatabase(GetMySQLZugangsdaten(True), False))
        Assert.True(OXID_Check_shopconnect_Table(), "shopconnect")
        Aufraeumen()
    End Sub

    ''' <summary>
    ''' Settings are written again because tests change them through the pages, for example the
    ''' stored database or the auto-connect checkbox. The test rows go last, after the timer can no
    ''' longer close anything.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not IsNothing(Waechter) Then
            Waechter.Stop()
            Waechter.Dispose()
        End If
        Auf_MariaDB_einstellen()
        Aufraeumen()
    End Sub

#Region "Hilfen"

    ''' <summary>The settings of the page "OXID MySQL" (and the shop id) pointing at MariaDB.</summary>
    Private Shared Sub Auf_MariaDB_einstellen()
        ' These are the same values MySQLSeite types into the page, so the program's own
        ' connection and the page's steps reach the same database.
        Einstellen("MySQLServerIP", FBProgramParameterType.STRING, "127.0.0.1")
        Einstellen("MySQLPort", FBProgramParameterType.STRING, "3306")
        Einstellen("MySQLUserID", FBProgramParameterType.STRING, "oxid")
        Einstellen("MySQLPassword", FBProgramParameterType.PASSWORD, "oxid")
        Einstellen("MySQLDataBase", FBProgramParameterType.STRING, "oxid")
        Einstellen("SSHUse", FBProgramParameterType.BOOLEAN, False)
        Einstellen("OXIDAutoConnectOnOpenSettings", FBProgramParameterType.BOOLEAN, False)
        Einstellen("OXBASISSHOPID", FBProgramParameterType.STRING, "1")
        FBHashProgrammParameter.Clear()
    End Sub

    ''' <summary>
    ''' Every setting goes to the "APPPARAMETER" section, the same section the Datenbanktest test
    ''' reads "MySQLDataBase" back from.
    ''' </summary>
    Private Shared Sub Einstellen(Name As String, Typ As FBProgramParameterType, Wert As Object)
        FBSetProgrammParameter(Name, Typ, Wert, "APPPARAMETER")
    End Sub

    ''' <summary>
    ''' Builds a 32-character OXID: the 22-character prefix plus Nr padded to 10 digits.
    ''' ID(987000011) gives the prefix followed by "0987000011". The numeric tail 987000011 then
    ''' equals the OXMAPID the tests use for it, which the OXMAPID repair relies on.
    ''' </summary>
    Private Shared Function ID(Nr As Long) As String
        Return Vorsatz & Nr.ToString.PadLeft(10, "0"c)
    End Function

    ''' <summary>Runs a statement on a connection of the test's own; values go in as @p0, @p1 …</summary>
    Private Shared Function Shop(SQL As String, ParamArray Werte As Object()) As Integer
        ' Each call opens and closes its own connection. Test rows are therefore written apart
        ' from the program's connection and are committed before the form under test reads them.
        Using Con As New MySqlConnection(Testverbindung)
            Con.Open()
            Using Befehl As New MySqlCommand(SQL, Con)
                For i As Integer = 0 To Werte.Length - 1
                    ' Placeholders are named by position, so a statement can use @p0 twice while
                    ' it is passed only once. The shopconnect inserts and the cleanup of
                    ' oxid/oxrefid do this.
                    Befehl.Parameters.AddWithValue("@p" & i.ToString, Werte(i))
                Next
                ' Returns the number of rows affected. No caller looks at it.
                Return Befehl.ExecuteNonQuery()
            End Using
        End Using
    End Function

    Private Shared Function ShopWert(SQL As String, ParamArray Werte As Object()) As Object
        Using Con As New MySqlConnection(Testverbindung)
            Con.Open()
            Using Befehl As New MySqlCommand(SQL, Con)
                For i As Integer = 0 To Werte.Length - 1
                    Befehl.Parameters.AddWithValue("@p" & i.ToString, Werte(i))
                Next
                ' ExecuteScalar gives the first column of the first row. It gives Nothing when the
                ' query returns no row.
                Return Befehl.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Function Anzahl(SQL As String, ParamArray Werte As Object()) As Long
        ' Used for counts and also for single values such as OXMAPID, OXLEFT and OXRIGHT.
        ' Convert.ToInt64 turns Nothing (no row) into 0, so a missing row reads as a count of
        ' zero.
        Return Convert.ToInt64(ShopWert(SQL, Werte))
    End Function

    Private Shared Sub Aufraeumen()
        Dim Muster As String = Vorsatz & "%"
        ' All of these tables hold test rows under a test OXID, so the prefix pattern finds them.
        For Each Tabelle As String In {"oxorder", "oxorderarticles", "oxarticles", "oxartextends", "oxcategories", "oxattribute", "oxobject2attribute", "oxcategory2attribute"}
            Shop("DELETE FROM " & Tabelle & " WHERE OXID LIKE @p0", Muster)
        Next
        ' Order marks use the order's id in oxid, user marks use it in oxrefid, so both columns
        ' are matched.
        Shop("DELETE FROM shopconnect WHERE oxid LIKE @p0 OR oxrefid LIKE @p0", Muster)
        For Each Tabelle As String In {"oxarticles2shop", "oxcategories2shop"}
            ' The shop-assignment tables carry no test OXID, only the OXMAPID, so their test rows
            ' are found by the reserved range instead.
            Shop("DELETE FROM " & Tabelle & " WHERE OXMAPOBJECTID BETWEEN @p0 AND @p1", MapVon, MapBis)
        Next
        ' The test OXMAPIDs raised the counters; back to the highest OXMAPID left (+1), so that
        ' rows made later without an OXMAPID do not land in the test range.
        For Each Tabelle As String In {"oxarticles", "oxcategories", "oxattribute"}
            ' Setting the counter to 1 cannot go below the rows that remain, so the next value
            ' becomes the highest remaining OXMAPID plus one.
            Shop("ALTER TABLE " & Tabelle & " AUTO_INCREMENT = 1")
        Next
    End Sub

    Private Shared Sub Bestellung(Nr As Long, Datum As Date, Optional Nachname As String = "Test")
        ' The order number is the last six digits of Nr. MapVon + 201 = 987000201 gives OXORDERNR
        ' 201.
        Shop("INSERT INTO oxorder (OXID, OXSHOPID, OXORDERDATE, OXORDERNR, OXBILLLNAME, OXBILLEMAIL) VALUES (@p0, 1, @p1, @p2, @p3, 'test@example.org')",
             ID(Nr), Datum, Nr Mod 1000000, Nachname)
    End Sub

    Private Shared Sub Artikel(Nr As Long, MapID As Long, Optional MitLangtext As Boolean = True)
        ' The article number "SCOT7-" & Nr marks test articles for people reading the shop data.
        ' Cleanup goes only by OXID.
        Shop("INSERT INTO oxarticles (OXID, OXMAPID, OXSHOPID, OXARTNUM, OXTITLE) VALUES (@p0, @p1, 1, @p2, 'Testartikel')", ID(Nr), MapID, "SCOT7-" & Nr.ToString)
        ' With MitLangtext False the article has no oxartextends row. That is the missing long
        ' text the check in Pruefungen_Langtexte has to find.
        If MitLangtext Then Shop("INSERT INTO oxartextends (OXID) VALUES (@p0)", ID(Nr))
    End Sub

    Private Shared Sub Kategorie(Nr As Long, MapID As Long, Eltern As String, Sortierung As Integer)
        ' OXROOTID stays empty. Callers pass "oxrootid" as the parent for a top category, and a
        ' test id for a child.
        Shop("INSERT INTO oxcategories (OXID, OXMAPID, OXPARENTID, OXROOTID, OXSORT, OXTITLE) VALUES (@p0, @p1, @p2, '', @p3, 'Testkategorie')",
             ID(Nr), MapID, Eltern, Sortierung)
    End Sub

    ''' <summary>
    ''' Shows a form as the navigator does (Show, then its Shown event). From then on a timer
    ''' answers every message box and dialog with Yes (also the questions whose default button is
    ''' No) and keeps their texts in Dialogtexte, so a dialog never blocks the test.
    ''' </summary>
    Private Sub Zeigen(Formular As Form)
        ' The timer starts only once, even when a test shows several forms.
        If IsNothing(Waechter) Then
            Waechter = New Timer With {.Interval = 200}
            AddHandler Waechter.Tick, AddressOf Dialoge_bejahen
            Waechter.Start()
        End If
        Formular.Show()
        ' Lets the Shown event and its loading work run before the test clicks anything.
        Application.DoEvents()
    End Sub

    Private Sub Dialoge_bejahen(sender As Object, e As EventArgs)
        ' The open forms are copied to a list first, because closing a dialog changes
        ' Application.OpenForms while it is being walked.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal Then
                ' Mono's message box draws its text; it keeps it in msgbox_text.
                Dim Feld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                ' On other platforms the field does not exist. The entry then keeps only the
                ' dialog title.
                Dialogtexte.Add(f.Text & ": " & If(IsNothing(Feld), "", CStr(Feld.GetValue(f))))
                ' Setting DialogResult on a modal form closes it and ends its ShowDialog with Yes.
                f.DialogResult = DialogResult.Yes
            End If
        Next
    End Sub

#End Region

#Region "Einstellungen OXID MySQL"

    ''' <summary>The page as the settings window holds it (AnzeigeFormular is that window).</summary>
    Private Function MySQLSeite() As FrmEinstAllgMySQL
        ' The page looks up its settings window through AnzeigeFormular. That window has to exist
        ' before the page is created, and later tests cast it to read the connection status label.
        AnzeigeFormular = New FrmEinstAllgemein()
        Dim Seite As New FrmEinstAllgMySQL()
        Zeigen(Seite)
        ' The fields are filled only after Zeigen, so they replace whatever the page put in while
        ' it was being shown.
        Seite.ChkSSHUse.Checked = False
        Seite.TxtMySQLServerIP.Text = "127.0.0.1"
        Seite.TxtMySQLPort.Text = "3306"
        Seite.TxtMySQLUserID.Text = "oxid"
        Seite.TxtMySQLPassword.Text = "oxid"
        Return Seite
    End Function

    ''' <summary>Steps 2 (server), 3 (database oxid) and 4 (table shopconnect) as the user clicks them.</summary>
    Private Shared Sub Schritte_2_bis_4(Seite As FrmEinstAllgMySQL)
        ' Each click enables the next step only when the step before it succeeded. The database
        ' name is chosen between the server test and the database test, as a user would choose it.
        Seite.Cmd2_MySQLTest.PerformClick()
        Seite.ComboMySQLDataBase.Text = "oxid"
        Seite.Cmd3_MySQLDatenbanktest.PerformClick()
        Seite.Cmd4_SCODBTabelleTest.PerformClick()
    End Sub

    <Fact>
    Public Sub Einstellungen_Servertest_mit_falschem_Kennwort_bleibt_gesperrt()
        Using Seite As FrmEinstAllgMySQL = MySQLSeite()
            ' Only the password differs from the working settings, so the pink state comes from
            ' the failed login alone.
            Seite.TxtMySQLPassword.Text = "falsch"
            Seite.Cmd2_MySQLTest.PerformClick()

            Assert.Equal(Color.LightPink, Seite.LblMySQLzustand.BackColor)
            Assert.False(Seite.ComboMySQLDataBase.Enabled)
            Assert.False(Seite.Cmd3_MySQLDatenbanktest.Enabled)
            ' The log has to name "oxid", one of the values the page was given.
            Assert.Contains("oxid", Seite.TxtProtokollMySQL.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Einstellungen_Datenbanktest_zaehlt_die_Tabellen()
        Using Seite As FrmEinstAllgMySQL = MySQLSeite()
            Seite.Cmd2_MySQLTest.PerformClick()
            ' The server test lists the shop's databases, not the server's own.
            Assert.Contains("oxid", Seite.ComboMySQLDataBase.Items.Cast(Of Object).Select(Function(o) o.ToString))
            Assert.DoesNotContain("information_schema", Seite.ComboMySQLDataBase.Items.Cast(Of Object).Select(Function(o) o.ToString))
            Assert.Equal(Color.LightGreen, Seite.LblMySQLzustand.BackColor)
            Seite.ComboMySQLDataBase.Text = "oxid"
            Seite.Cmd3_MySQLDatenbanktest.PerformClick()

            ' The expected count comes straight from information_schema over the test's own
            ' connection, so it follows whatever tables the shop has.
            Dim Tabellen As Long = Anzahl("SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = 'oxid'")
            Assert.Contains("insgesamt: " & Tabellen.ToString & " Datenbanktabellen", Seite.TxtProtokollMySQL.Text)
            Assert.Equal(Color.LightGreen, Seite.LblMySQLzustand.BackColor)
            Assert.True(Seite.Cmd4_SCODBTabelleTest.Enabled)
            ' The choice is stored for the rest of the program.
            Assert.Equal("oxid", CStr(FBGetProgrammParameter("MySQLDataBase", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)))
        End Using
    End Sub

    <Fact>
    Public Sub Einstellungen_SCO_Tabelle_pruefen_legt_shopconnect_an()
        ' The table of this run is set aside, so the step has to create it.
        Shop("DROP TABLE IF EXISTS shopconnect_scot7")
        ' A leftover shopconnect_scot7 from an aborted run is dropped first, so this rename cannot
        ' fail. The real table is renamed rather than dropped, so Finally can put it back with its
        ' content.
        Shop("RENAME TABLE shopconnect TO shopconnect_scot7")
        Try
            Using Seite As FrmEinstAllgMySQL = MySQLSeite()
                Schritte_2_bis_4(Seite)

                Assert.Equal(Color.LightGreen, Seite.TxtSCODBTabelleTest.BackColor)
                Assert.Equal("JA", MySQLVerbindungSteht)
                ' The settings window shows the shop database as connected and opens its navigator.
                Dim Fenster As FrmEinstAllgemein = DirectCast(AnzeigeFormular, FrmEinstAllgemein)
                Assert.Equal("OXID-DB verbunden", Fenster.lblMySQLVerbindungsstatus.Text)
                Assert.True(Fenster.Navigator.Enabled)
            End Using
            ' The table that step 4 created must have 7 columns and 5 indexes whose names start
            ' with "shopconnect".
            Assert.Equal(7L, Anzahl("SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = 'oxid' AND TABLE_NAME = 'shopconnect'"))
            Assert.Equal(5L, Anzahl("SELECT COUNT(DISTINCT INDEX_NAME) FROM information_schema.STATISTICS WHERE TABLE_SCHEMA = 'oxid' AND TABLE_NAME = 'shopconnect' AND INDEX_NAME LIKE 'shopconnect%'"))
        Finally
            ' The table made by step 4 is dropped before the original takes its name back.
            Shop("DROP TABLE IF EXISTS shopconnect")
            Shop("RENAME TABLE shopconnect_scot7 TO shopconnect")
        End Try
    End Sub

    <Fact>
    Public Sub Einstellungen_automatisch_verbinden_wird_nach_Schritt_4_waehlbar_und_verbindet_beim_Oeffnen()
        Using Seite As FrmEinstAllgMySQL = MySQLSeite()
            ' Auto-connect can only be chosen after step 4 has succeeded.
            Assert.False(Seite.ChkOXIDAutoConnectOnOpenSettings.Enabled)
            Schritte_2_bis_4(Seite)
            Assert.True(Seite.ChkOXIDAutoConnectOnOpenSettings.Enabled)
            Seite.ChkOXIDAutoConnectOnOpenSettings.Checked = True
            ' The page is closed with the checkbox set, before the stored value is tested on the
            ' second page.
            Seite.Close()
        End Using
        ' The program's connection is closed, so the green state on the second page can only come
        ' from connecting again when the page opens.
        MySQLVerbindung.Close()
        Using Seite As New FrmEinstAllgMySQL()
            Zeigen(Seite)
            Assert.Equal(Color.LightGreen, Seite.TxtSCODBTabelleTest.BackColor)
            ' AnzeigeFormular is still the settings window made by MySQLSeite, and it now shows
            ' the connection as set up again.
            Assert.Equal("OXID-DB verbunden", DirectCast(AnzeigeFormular, FrmEinstAllgemein).lblMySQLVerbindungsstatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Einstellungen_Schritt_4_legt_die_fehlende_Tabelle_shopconnect_an()
        ' Unlike the test above, nothing drops a leftover shopconnect_scot7 first. The rename
        ' fails if one is still there.
        Shop("RENAME TABLE shopconnect TO shopconnect_scot7")
        Try
            Using Seite As FrmEinstAllgMySQL = MySQLSeite()
                Schritte_2_bis_4(Seite)
                Assert.Equal(Color.LightGreen, Seite.TxtSCODBTabelleTest.BackColor)
            End Using
            ' Checked through the program's own function, on its connection.
            Assert.True(MySQLExistsTable("shopconnect"))
        Finally
            Shop("DROP TABLE IF EXISTS shopconnect")
            Shop("RENAME TABLE shopconnect_scot7 TO shopconnect")
        End Try
    End Sub

#End Region

#Region "Statistik"

    <Fact>
    Public Sub Statistik_zeigt_Bestellungen_Artikel_und_meistverkauften_Artikel()
        Bestellung(MapVon + 1, Date.Today)
        Bestellung(MapVon + 2, Date.Today.AddDays(-3))
        Bestellung(MapVon + 3, Date.Today.AddDays(-30))
        Artikel(MapVon + 1, MapVon + 1)
        ' The test's article sells more often than any other.
        Dim Spitze As Long = Anzahl("SELECT COALESCE(MAX(a), 0) FROM (SELECT COUNT(*) AS a FROM oxorderarticles GROUP BY OXARTNUM) x") + 2
        For i As Long = 1 To Spitze
            ' The order positions get ids from MapVon + 101 upward. They stay away from the ids of
            ' the orders and articles, and the prefix cleanup still removes them.
            Shop("INSERT INTO oxorderarticles (OXID, OXORDERID, OXAMOUNT, OXARTNUM) VALUES (@p0, @p1, 1, 'SCOT7-TOP')", ID(MapVon + 100 + i), ID(MapVon + 1))
        Next
        ' A second article number sold only once, on another order, so the top article has to win
        ' against at least one other.
        Shop("INSERT INTO oxorderarticles (OXID, OXORDERID, OXAMOUNT, OXARTNUM) VALUES (@p0, @p1, 1, '0-SCOT7-SELTEN')", ID(MapVon + 99), ID(MapVon + 2))

        Using Fenster As New FrmStatistik()
            Zeigen(Fenster)
            Dim Text As String = Fenster.lblStatistik.Text

            ' Every expected figure is counted in the database at assertion time, so rows outside
            ' the test do not break the comparison.
            Assert.Contains("Bestellungen gesamt: " & Anzahl("SELECT COUNT(*) FROM oxorder").ToString, Text)
            Assert.Contains("Bestellungen heute: " & Anzahl("SELECT COUNT(*) FROM oxorder WHERE OXORDERDATE = CURRENT_DATE").ToString, Text)
            ' Orders from today and from three days ago fall inside the seven days. The one from
            ' 30 days ago is only in the total.
            Assert.Contains("Bestellungen letzten 7 Tage: " & Anzahl("SELECT COUNT(*) FROM oxorder WHERE OXORDERDATE > ADDDATE(CURRENT_DATE, -7)").ToString, Text)
            Assert.Contains("Artikel gesamt: " & Anzahl("SELECT COUNT(*) FROM oxarticles").ToString, Text)
            Assert.Contains("meistverkaufter Artikel: SCOT7-TOP (" & Spitze.ToString & ")", Text)
            Assert.DoesNotContain("FEHLER", Text)
        End Using
    End Sub

#End Region

#Region "Wartung: Prüfungen"

    <Fact>
    Public Sub Pruefungen_Langtexte_werden_ergaenzt_und_verwaiste_geloescht()
        ' Sets up the büro+ test data that BPARTIKEL reads.
        TestUmgebung.BP_vorbereiten()
        ' The büro+ field "Sel1" is named as the one holding the shop id, which is why the article
        ' below gets the shop OXID in Sel1.
        Einstellen("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "Sel1")
        ' Article 11 has no long text, and the long text 12 has no article. The repair has to fix
        ' both at once.
        Artikel(MapVon + 11, MapVon + 11, MitLangtext:=False)
        Shop("INSERT INTO oxartextends (OXID) VALUES (@p0)", ID(MapVon + 12))
        ' The büro+ article carrying the shop article's id, changed long ago.
        BPARTIKEL.First()
        Dim ArtNr As String = BPARTIKEL.Fields("ArtNr").AsString
        BPARTIKEL.Edit()
        BPARTIKEL.Fields("Sel1").AsString = ID(MapVon + 11)
        ' A change date far back, so the assertion below can see that the repair marked the
        ' article again.
        BPARTIKEL.SetupLtzAendDat(New Date(2001, 1, 1))
        BPARTIKEL.Post()

        Using Seite As New FrmEinstReorgWartung()
            Zeigen(Seite)
            ' The group shows pink before the repair, which is also when its repair button is
            ' enabled.
            Assert.Equal(Color.Pink, Seite.grpBoxArt.BackColor)
            Assert.True(Seite.cmdArtKorrigieren.Enabled)

            Seite.cmdArtKorrigieren.PerformClick()

            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxartextends WHERE OXID = @p0", ID(MapVon + 11)))
            Assert.Equal(0L, Anzahl("SELECT COUNT(*) FROM oxartextends WHERE OXID = @p0", ID(MapVon + 12)))
        End Using
        ' The büro+ article is marked as changed, so the next upload sends it again.
        Assert.Equal(ArtNr, BPARTIKEL.Fields("ArtNr").AsString)
        Assert.True(BPARTIKEL.Fields("LtzAend").AsDateTime > New Date(2001, 1, 2))
    End Sub

    <Fact>
    Public Sub Pruefungen_Kategorie_ohne_Shopzuweisung_wird_dem_Shop_zugewiesen()
        ' A top category with no row in oxcategories2shop.
        Kategorie(MapVon + 21, MapVon + 21, "oxrootid", 1)

        Using Seite As New FrmEinstReorgWartung()
            Zeigen(Seite)
            Assert.Equal(Color.LightPink, Seite.CmdKat2Shop.BackColor)

            Seite.CmdKat2Shop.PerformClick()

            ' The repair adds the shop-1 assignment under the category's OXMAPID.
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxcategories2shop WHERE OXSHOPID = 1 AND OXMAPOBJECTID = @p0", MapVon + 21))
        End Using
    End Sub

    <Fact>
    Public Sub Pruefungen_Artikel_ohne_Shopzuweisung_wird_dem_Shop_zugewiesen()
        ' A new article is not assigned to any shop.
        Artikel(MapVon + 31, MapVon + 31)

        Using Seite As New FrmEinstReorgWartung()
            Zeigen(Seite)
            Assert.Equal(Color.LightPink, Seite.CmdArt2Shop.BackColor)

            Seite.CmdArt2Shop.PerformClick()

            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxarticles2shop WHERE OXSHOPID = 1 AND OXMAPOBJECTID = @p0", MapVon + 31))
        End Using
    End Sub

    <Fact>
    Public Sub Pruefungen_doppelte_Attribute_werden_zusammengefasst()
        ' Two attributes with the same title, each with its own OXMAPID.
        Shop("INSERT INTO oxattribute (OXID, OXMAPID, OXTITLE) VALUES (@p0, @p1, 'SCOT7 Farbe'), (@p2, @p3, 'SCOT7 Farbe')", ID(MapVon + 41), MapVon + 41, ID(MapVon + 42), MapVon + 42)
        ' Each duplicate carries one article value. After merging, both values have to point at
        ' the single attribute that is left.
        Shop("INSERT INTO oxobject2attribute (OXID, OXOBJECTID, OXATTRID, OXVALUE) VALUES (@p0, 'artikel', @p1, 'rot'), (@p2, 'artikel', @p3, 'blau')", ID(MapVon + 43), ID(MapVon + 41), ID(MapVon + 44), ID(MapVon + 42))
        ' The category link uses the second attribute, so the merge has to move links whichever of
        ' the two it keeps.
        Shop("INSERT INTO oxcategory2attribute (OXID, OXOBJECTID, OXATTRID) VALUES (@p0, 'kategorie', @p1)", ID(MapVon + 45), ID(MapVon + 42))

        Using Seite As New FrmEinstReorgWartung()
            Zeigen(Seite)
            Assert.True(Seite.CmdAttrDoppelt.Enabled)

            Seite.CmdAttrDoppelt.PerformClick()

            ' Which attribute survives is read back, not assumed, so the test does not depend on
            ' the order the merge keeps them in.
            Dim Bleibt As String = CStr(ShopWert("SELECT OXID FROM oxattribute WHERE OXTITLE = 'SCOT7 Farbe'"))
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxattribute WHERE OXTITLE = 'SCOT7 Farbe'"))
            Assert.Equal(2L, Anzahl("SELECT COUNT(*) FROM oxobject2attribute WHERE OXOBJECTID = 'artikel' AND OXATTRID = @p0", Bleibt))
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxcategory2attribute WHERE OXOBJECTID = 'kategorie' AND OXATTRID = @p0", Bleibt))
            Assert.Equal(Color.LightGreen, Seite.CmdAttrDoppelt.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub Pruefungen_Artikelzuweisung_an_fehlenden_Shop_wird_umgehaengt()
        ' Shop 99 is not a shop of this database. 51 exists only there, while 52 is also in shop
        ' 1, so both the move case and the drop case are covered.
        Shop("INSERT INTO oxarticles2shop (OXSHOPID, OXMAPOBJECTID) VALUES (99, @p0), (99, @p1), (1, @p1)", MapVon + 51, MapVon + 52)

        Using Seite As New FrmEinstReorgWartung()
            Zeigen(Seite)
            Assert.Equal(Color.LightPink, Seite.CmdUngültigeShopzuweisungArt.BackColor)

            Seite.CmdUngültigeShopzuweisungArt.PerformClick()

            ' Moved to shop 1, or dropped where shop 1 already has the article.
            Assert.Equal(0L, Anzahl("SELECT COUNT(*) FROM oxarticles2shop WHERE OXSHOPID = 99 AND OXMAPOBJECTID BETWEEN @p0 AND @p1", MapVon, MapBis))
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxarticles2shop WHERE OXSHOPID = 1 AND OXMAPOBJECTID = @p0", MapVon + 51))
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxarticles2shop WHERE OXSHOPID = 1 AND OXMAPOBJECTID = @p0", MapVon + 52))
        End Using
    End Sub

    <Fact>
    Public Sub Pruefungen_Kategoriezuweisung_an_fehlenden_Shop_wird_umgehaengt()
        ' The same two cases as the article test: 61 only in shop 99, and 62 also in shop 1.
        Shop("INSERT INTO oxcategories2shop (OXSHOPID, OXMAPOBJECTID) VALUES (99, @p0), (99, @p1), (1, @p1)", MapVon + 61, MapVon + 62)

        Using Seite As New FrmEinstReorgWartung()
            Zeigen(Seite)
            Assert.Equal(Color.LightPink, Seite.CmdUngültigeShopzuweisungKat.BackColor)

            Seite.CmdUngültigeShopzuweisungKat.PerformClick()

            Assert.Equal(0L, Anzahl("SELECT COUNT(*) FROM oxcategories2shop WHERE OXSHOPID = 99 AND OXMAPOBJECTID BETWEEN @p0 AND @p1", MapVon, MapBis))
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxcategories2shop WHERE OXSHOPID = 1 AND OXMAPOBJECTID = @p0", MapVon + 61))
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxcategories2shop WHERE OXSHOPID = 1 AND OXMAPOBJECTID = @p0", MapVon + 62))
        End Using
    End Sub

    <Fact>
    Public Sub Pruefungen_doppelte_UserIDs_in_shopconnect_werden_entfernt()
        For i As Integer = 1 To 3
            ' Three identical user marks for one id, plus one single mark for another. The repair
            ' has to keep one of each and must not touch the single one.
            Shop("INSERT INTO shopconnect (oxtable, oxid, oxreffieldname, oxrefid, screference) VALUES ('oxuser', @p0, 'oxuserid', @p0, '')", ID(MapVon + 71))
        Next
        Shop("INSERT INTO shopconnect (oxtable, oxid, oxreffieldname, oxrefid, screference) VALUES ('oxuser', @p0, 'oxuserid', @p0, '')", ID(MapVon + 72))

        Using Seite As New FrmEinstReorgWartung()
            Zeigen(Seite)
            Assert.True(Seite.CmdDoppelteUserID_in_shopconnect.Enabled)

            Seite.CmdDoppelteUserID_in_shopconnect.PerformClick()

            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM shopconnect WHERE oxreffieldname = 'oxuserid' AND oxrefid = @p0", ID(MapVon + 71)))
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM shopconnect WHERE oxreffieldname = 'oxuserid' AND oxrefid = @p0", ID(MapVon + 72)))
        End Using
    End Sub

    <Fact>
    Public Sub Pruefungen_falsche_OXMAPID_von_Kategorien_und_Artikeln_wird_aus_der_OXID_gesetzt()
        ' The OXMAPID is one higher than the number in the OXID, so it does not match the id.
        Kategorie(MapVon + 81, MapVon + 82, "oxrootid", 1)
        Artikel(MapVon + 83, MapVon + 84)

        Using Seite As New FrmEinstReorgWartung()
            Zeigen(Seite)
            Assert.Equal(Color.LightPink, Seite.CmdCategoriesOxMapIDCheck.BackColor)
            Assert.Equal(Color.LightPink, Seite.CmdArticlesOxMapIDCheck.BackColor)

            Seite.CmdCategoriesOxMapIDCheck.PerformClick()
            Seite.CmdArticlesOxMapIDCheck.PerformClick()

            ' After the repair, OXMAPID equals the 10-digit tail of the OXID: 987000081 for the
            ' category and 987000083 for the article.
            Assert.Equal(MapVon + 81, Anzahl("SELECT OXMAPID FROM oxcategories WHERE OXID = @p0", ID(MapVon + 81)))
            Assert.Equal(MapVon + 83, Anzahl("SELECT OXMAPID FROM oxarticles WHERE OXID = @p0", ID(MapVon + 83)))
            Assert.Equal(Color.LightGreen, Seite.CmdCategoriesOxMapIDCheck.BackColor)
            Assert.Equal(Color.LightGreen, Seite.CmdArticlesOxMapIDCheck.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub Kategoriebaum_neu_aufbauen_nummeriert_links_und_rechts()
        ' root → (child 1 → grandchild), child 2; sorted by OXSORT.
        Kategorie(MapVon + 91, MapVon + 91, "oxrootid", 1)
        ' OXSORT 2 puts child 92 after child 93, even though it is inserted first.
        Kategorie(MapVon + 92, MapVon + 92, ID(MapVon + 91), 2)
        Kategorie(MapVon + 93, MapVon + 93, ID(MapVon + 91), 1)
        Kategorie(MapVon + 94, MapVon + 94, ID(MapVon + 93), 1)

        Using Seite As New FrmEinstReorgWartung()
            Zeigen(Seite)
            ' The confirmation box is answered by the timer, and its text lands in Dialogtexte.
            Seite.CmdKategoriebaumNeuAufbauen.PerformClick()
            Assert.Contains(Dialogtexte, Function(t) t.Contains("Der Kategoriebaum wurde neu aufgebaut."))
        End Using

        ' Nested-set numbering in depth-first order, sorted by OXSORT: root 91 opens at 1, child
        ' 93 at 2, grandchild 94 takes 3/4, 93 closes at 5, 92 takes 6/7 and the root closes at 8.
        ' The numbers are MapVon offsets.
        Dim Erwartet As New Dictionary(Of Long, String) From {{91, "1/8"}, {93, "2/5"}, {94, "3/4"}, {92, "6/7"}}
        For Each Eintrag In Erwartet
            Dim Links As Long = Anzahl("SELECT OXLEFT FROM oxcategories WHERE OXID = @p0", ID(MapVon + Eintrag.Key))
            Dim Rechts As Long = Anzahl("SELECT OXRIGHT FROM oxcategories WHERE OXID = @p0", ID(MapVon + Eintrag.Key))
            Assert.Equal(Eintrag.Value, Links.ToString & "/" & Rechts.ToString)
        Next
    End Sub

    <Fact>
    Public Sub Kategoriepfad_fuer_den_CryptoID_Tausch_ueber_die_Programmverbindung()
        ' Step 4 of "Crypto ID tauschen" walks up to the root with the MySQL user variable @oxid.
        Kategorie(MapVon + 95, MapVon + 95, "oxrootid", 1)
        Kategorie(MapVon + 96, MapVon + 96, ID(MapVon + 95), 1)
        ' The path runs from the category up through its parents, joined with "/". The "oxrootid"
        ' parent of the top category does not appear in it.
        Assert.Equal(ID(MapVon + 96) & "/" & ID(MapVon + 95), GetFullPathOXCATEGORIESID_SQL(ID(MapVon + 96)))
    End Sub

#End Region

#Region "Import-Kennzeichen korrigieren (Bestellungen)"

    Private Function Korrekturseite() As FrmEinstReorgCS_SCOKorrektur
        ' Set before the page is created, so that it opens for orders.
        EinstFormName = EinstFormluarAufrufName.ORDERKORREKTUR
        Dim Seite As New FrmEinstReorgCS_SCOKorrektur()
        Zeigen(Seite)
        Return Seite
    End Function

    ''' <summary>Selects the grid row whose first cell is Schluessel; False if there is none.</summary>
    Private Shared Function ZeileWaehlen(Seite As FrmEinstReorgCS_SCOKorrektur, Schluessel As String) As Boolean
        ' Stops at the first row whose first cell matches exactly. Only that cell is selected, and
        ' the correction acts on it.
        For i As Integer = 0 To Seite.DGVKorrekturen.Rows.Count - 1
            If Seite.DGVKorrekturen.Rows(i).Cells(0).Text = Schluessel Then
                Seite.DGVKorrekturen.Rows(i).Cells(0).Selected = True
                Return True
            End If
        Next
        Return False
    End Function

    <Fact>
    Public Sub OrderKorrektur_neue_Bestellung_als_eingelesen_markieren()
        ' An old order date, so the order is clearly in the past.
        Bestellung(MapVon + 201, New Date(2001, 1, 1))

        Using Seite As FrmEinstReorgCS_SCOKorrektur = Korrekturseite()
            ' The page opens with "all new" chosen.
            Assert.True(Seite.RadButton_AlleNeuen.Checked)
            Assert.True(ZeileWaehlen(Seite, ID(MapVon + 201)), "die neue Bestellung fehlt in der Liste")

            Seite.CmdKorrektur.PerformClick()

            ' The correction writes an order mark with the text 'manuell ausgebucht'.
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM shopconnect WHERE oxtable = 'oxorder' AND oxid = @p0 AND oxreffieldname = 'oxid' AND screference = 'manuell ausgebucht'", ID(MapVon + 201)))
            ' The list is filled again after the correction, so the order no longer counts as new.
            Assert.False(ZeileWaehlen(Seite, ID(MapVon + 201)), "die markierte Bestellung steht noch in der Liste")
        End Using
    End Sub

    <Fact>
    Public Sub OrderKorrektur_eingelesene_Bestellung_erneut_holen()
        Bestellung(MapVon + 211, New Date(2001, 1, 1))
        Shop("INSERT INTO shopconnect (oxtable, oxid, oxreffieldname, oxrefid, screference) VALUES ('oxorder', @p0, 'oxid', @p0, 'importiert')", ID(MapVon + 211))
        ' In archive mode rows are keyed by the shopconnect row's id, not by the order's OXID.
        ' That id is read here so the row can be found.
        Dim Marke As String = ShopWert("SELECT id FROM shopconnect WHERE oxid = @p0", ID(MapVon + 211)).ToString

        Using Seite As FrmEinstReorgCS_SCOKorrektur = Korrekturseite()
            Assert.False(ZeileWaehlen(Seite, ID(MapVon + 211)), "eine eingelesene Bestellung steht bei den neuen")
            Seite.RadButton_Archiv.Checked = True
            Assert.True(ZeileWaehlen(Seite, Marke), "die eingelesene Bestellung fehlt in der Liste")

            Seite.CmdKorrektur.PerformClick()

            ' Taking the mark back deletes the shopconnect row, so the order shows as new again.
            Assert.Equal(0L, Anzahl("SELECT COUNT(*) FROM shopconnect WHERE oxid = @p0", ID(MapVon + 211)))
            Seite.RadButton_AlleNeuen.Checked = True
            Assert.True(ZeileWaehlen(Seite, ID(MapVon + 211)), "die Bestellung steht nicht wieder bei den neuen")
        End Using
    End Sub

    <Fact>
    Public Sub OrderKorrektur_alle_vor_einem_Datum_als_eingelesen_markieren()
        Bestellung(MapVon + 221, New Date(2001, 1, 10, 12, 0, 0))
        Bestellung(MapVon + 222, New Date(2001, 3, 1))

        Using Seite As FrmEinstReorgCS_SCOKorrektur = Korrekturseite()
            ' The button for marking all orders before a date must be visible in order mode.
            Assert.True(Seite.CmdAlleAusbuchenVor.Visible)
            ' 2001-01-10 lies before the chosen date and gets marked. 2001-03-01 lies after it and
            ' stays unmarked.
            Seite.DTP_VorDatum.Value = New Date(2001, 2, 1)

            Seite.CmdAlleAusbuchenVor.PerformClick()

            Assert.Contains(Dialogtexte, Function(t) t.Contains("Positionen als bearbeitet markiert"))
        End Using
        Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM shopconnect WHERE oxtable = 'oxorder' AND oxid = @p0", ID(MapVon + 221)))
        Assert.Equal(0L, Anzahl("SELECT COUNT(*) FROM shopconnect WHERE oxid = @p0", ID(MapVon + 222)))
    End Sub

#End Region

#Region "Wartung: Tests und MySql"

    <Fact>
    Public Sub Tests_Testkategorien_anlegen()
        Dim Muster As String = "(OXID LIKE '1234567890123456789012%' OR OXID LIKE '2234567890123456789012%' OR OXID LIKE '3234567890123456789012%')"
        Dim Weg As Action = Sub()
                                ' The shop assignments are removed first, because their subquery
                                ' finds the categories through the rows deleted next.
                                Shop("DELETE FROM oxcategories2shop WHERE OXSHOPID = 1 AND OXMAPOBJECTID IN (SELECT OXMAPID FROM oxcategories WHERE " & Muster & ")")
                                Shop("DELETE FROM oxcategories WHERE " & Muster)
                            End Sub
        ' Runs before the test as well as in Finally, so categories left by an earlier run do not
        ' raise the counts.
        Weg()
        Try
            Using Seite As New FrmEinstReorgTests()
                Zeigen(Seite)
                Seite.NudKatAnzahl.Value = 0
                Seite.CmdAnlegen.PerformClick()
                Assert.Contains("Alle Kategorien angelegt", Seite.TxtProtokoll.Text)
            End Using

            ' One top category with one sub-category, five below that and five below each of those.
            Assert.Equal(32L, Anzahl("SELECT COUNT(*) FROM oxcategories WHERE " & Muster))
            Assert.Equal(32L, Anzahl("SELECT COUNT(*) FROM oxcategories2shop WHERE OXSHOPID = 1 AND OXMAPOBJECTID IN (SELECT OXMAPID FROM oxcategories WHERE " & Muster & ")"))
            ' In a nested set the top node spans the whole tree with left 1, so its right value is
            ' 2 × 32 = 64.
            Assert.Equal(64L, Anzahl("SELECT OXRIGHT FROM oxcategories WHERE OXID = '12345678901234567890123456789012'"))
        Finally
            Weg()
        End Try
    End Sub

    <Fact>
    Public Sub MySql_Seite_zeigt_das_Ergebnis_einer_Abfrage()
        Kategorie(MapVon + 301, MapVon + 301, "oxrootid", 1)

        Using Seite As New FrmEinstReorgMySql()
            Zeigen(Seite)
            ' The query matches exactly the one test category made above, so the page has to
            ' report one row.
            Seite.TxtSQLBefehl.Text = "SELECT OXID, OXTITLE FROM oxcategories WHERE OXID LIKE '" & Vorsatz & "%'"
            Seite.CmdAusfuehren.PerformClick()

            Assert.Equal("1 Datenzeilen gefunden.", Seite.LblErgebnis.Text)
            Dim Tabelle As DataTable = DirectCast(Seite.DGVErgebnis.DataSource, DataTable)
            Assert.Equal(ID(MapVon + 301), Tabelle.Rows(0)("OXID").ToString)
        End Using
    End Sub

    <Fact>
    Public Sub MySql_Seite_aendert_nur_nach_Freischaltung()
        Kategorie(MapVon + 311, MapVon + 311, "oxrootid", 1)
        Dim Befehl As String = "DELETE FROM oxcategories WHERE OXID = '" & ID(MapVon + 311) & "'"

        Using Seite As New FrmEinstReorgMySql()
            Zeigen(Seite)
            ' The panel's colour decides whether the page runs changing statements. With pink the
            ' DELETE must leave the row in place.
            Seite.PanelSQLFreischaltung.BackColor = Color.LightPink
            Seite.TxtSQLBefehl.Text = Befehl
            Seite.CmdAusfuehren.PerformClick()
            Assert.Equal(1L, Anzahl("SELECT COUNT(*) FROM oxcategories WHERE OXID = @p0", ID(MapVon + 311)))

            ' With green the same DELETE runs, and the row is gone.
            Seite.PanelSQLFreischaltung.BackColor = Color.LightGreen
            Seite.CmdAusfuehren.PerformClick()
            Assert.Equal("Der Befehl wurde ausgeführt.", Seite.LblErgebnis.Text)
            Assert.Equal(0L, Anzahl("SELECT COUNT(*) FROM oxcategories WHERE OXID = @p0", ID(MapVon + 311)))
        End Using
    End Sub

#End Region

End Class
