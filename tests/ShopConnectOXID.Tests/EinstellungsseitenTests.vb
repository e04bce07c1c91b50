Imports System.Drawing
Imports System.IO
Imports MySql.Data.MySqlClient

' The settings and maintenance pages that the settings navigator opens by name. Each
' page is opened as the navigator does, worked through its controls and buttons, closed (which
' saves) and opened again; what it saved is read back the way the code that uses it reads it.
' The settings database is a fresh one (EinstellungenDatenbank), büro+ a fresh copy of the
' sample, the shop database the MariaDB of start.sh (the test's own rows are removed again).
Public Class EinstellungsseitenTests
    Implements IClassFixture(Of EinstellungenDatenbank)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test: the ERP data is
    ''' prepared again and FBHashProgrammParameter is emptied, so FBHashGetProgrammParameter reads
    ''' values that pages saved to the database, not values held over from another test.
    ''' </summary>
    Public Sub New(ByVal Datenbank As EinstellungenDatenbank)
        TestUmgebung.BP_vorbereiten()
        FBHashProgrammParameter.Clear()
    End Sub

#Region "Hilfen"

    ''' <summary>Creates and shows a page as the settings navigator does (Load, then Shown).</summary>
    Private Shared Function Oeffnen(Of T As {Form, New})() As T
        ' The New constraint allows the page to be created here. Show raises Load and then Shown,
        ' where the pages fill their controls. The short Warten afterwards gives work queued by
        ' Shown time to run before the test reads any control.
        Dim Seite As New T
        Seite.Show()
        Warten(100)
        Return Seite
    End Function

    ''' <summary>Closes a page as the navigator does when another page is chosen (FormClosing saves).</summary>
    Private Shared Sub Schliessen(ByVal Seite As Form)
        ' Close raises FormClosing, where the pages save. DoEvents handles the messages queued by
        ' closing before Dispose releases the form. Reopening therefore builds a new instance
        ' whose contents come only from what was stored.
        Seite.Close()
        Application.DoEvents()
        Seite.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the stored value directly with FBGetProgrammParameter from APPPARAMETER, unlike
    ''' FBHashGetProgrammParameter, which other tests use.
    ''' </summary>
    Private Shared Function Parameter(ByVal Name As String, ByVal Typ As FBProgramParameterType) As Object
        Return FBGetProgrammParameter(Name, Typ, "APPPARAMETER", Nothing)
    End Function

    ''' <summary>The grid's row whose column Spalte shows Wert.</summary>
    Private Shared Function Gridzeile(ByVal Grid As PureComponents.EntrySet.Lists.LightGrid, ByVal Spalte As String, ByVal Wert As String) As DataGridViewRow
        ' Searches the rows of the LightGrid's inner grid in order and returns the first match.
        ' The comparison is ordinal and ignores case, so a stored "Sel1" matches a cell showing
        ' "SEL1".
        For Each Zeile As DataGridViewRow In Grid.Grid.Rows
            If String.Equals(CStr(Zeile.Cells(Spalte).Value), Wert, StringComparison.OrdinalIgnoreCase) Then Return Zeile
        Next
        ' A missing row throws instead of returning Nothing, so a test can prove a row is absent
        ' with Assert.Throws.
        Throw New InvalidOperationException(Wert & " fehlt in " & Grid.Name)
    End Function

    ''' <summary>How many records of a table the sample data of the büro+ stand-in holds.</summary>
    Private Shared Function Beispielanzahl(ByVal Tabelle As String) As Integer
        ' Loads the sample XML file on every call and counts all elements named after the table at
        ' any depth. The expected counts therefore come from the same data the ERP was filled
        ' from.
        Return XDocument.Load(TestUmgebung.BPDatendatei).Descendants(Tabelle).Count
    End Function

#End Region

#Region "Datenbankzugriff"

    <Fact>
    Public Sub eMail_behaelt_die_SMTP_Daten_und_sendet_die_Testmail()
        ' The local SMTP receiver supplies the port to send to, a wait handle that is signalled
        ' when a mail arrives, and the protocol text it received.
        Using Server As New SmtpPostfach()
            Dim Seite As FrmEinstAllgMail = Oeffnen(Of FrmEinstAllgMail)()
            Try
                Seite.txtsmtpserver.Text = "127.0.0.1"
                Seite.txtSMTPport.Text = Server.Port.ToString
                ' The user name is left empty while a password is set; the password is still saved
                ' and read back afterwards.
                Seite.txtsmtpAuthUser.Text = ""
                Seite.txtsmtpauthpassword.Text = "geheim"
                Seite.txtSMTPAbsender.Text = "sco@muster-haushalt.example"
                Seite.txtSMTPEmpfaenger.Text = "admin@muster-haushalt.example"
                Seite.chkEmailNotice_Hard_Error.Checked = True
                ' Sends the test mail. The wait allows up to 15 seconds for delivery, and a green
                ' label is how the page reports success.
                Seite.CmdTestmail.PerformClick()
                Assert.True(Server.Angekommen.WaitOne(15000), "keine Mail angekommen")
                Assert.Equal(Color.LightGreen, Seite.LblTestmail.BackColor)
            Finally
                Schliessen(Seite)
            End Try
            ' The envelope sender and receiver in the received protocol must be the ones typed
            ' into the page.
            Assert.Contains("MAIL FROM:<sco@muster-haushalt.example>", Server.Text)
            Assert.Contains("RCPT TO:<admin@muster-haushalt.example>", Server.Text)
        End Using

        ' The page was closed and has saved by now. Rebuilding SMTPProtokollParameter from storage
        ' proves that the values were written.
        Try
            ' As the sync window reads them for the log and error mails.
            Email_ProtokollParameter_Zusammenstellen()
            Assert.Equal("127.0.0.1", SMTPProtokollParameter.SMTPServer)
            Assert.True(SMTPProtokollParameter.SMTPPort > 0)
            Assert.Equal("geheim", SMTPProtokollParameter.AuthPassword)
            Assert.True(SMTPProtokollParameter.EmailNotice_Hard_Error)
            ' The password column must not hold the typed text, yet the reopened page shows
            ' "geheim" again. The page stores the password in another form and turns it back on
            ' load. coalesce turns a missing value into "".
            Assert.NotEqual("geheim", FBGetOneStringValue("select coalesce(PASSWORDVALUE, '') from APPPARAMETER where PARANAME='SMTPAUTHPASSWORD'", ""))

            Dim Seite As FrmEinstAllgMail = Oeffnen(Of FrmEinstAllgMail)()
            Try
                Assert.Equal("admin@muster-haushalt.example", Seite.txtSMTPEmpfaenger.Text)
                Assert.Equal("geheim", Seite.txtsmtpauthpassword.Text)
                Assert.True(Seite.chkEmailNotice_Hard_Error.Checked)
                ' Without a receiver no mail is tried.
                Seite.txtSMTPEmpfaenger.Text = ""
                Seite.chkEmailNotice_Hard_Error.Checked = False
                Seite.CmdTestmail.PerformClick()
                Assert.Equal(Color.LightPink, Seite.LblTestmail.BackColor)
            Finally
                Schliessen(Seite)
            End Try
        Finally
            ' Runs even when an assert above fails, so the hard-error flag is off and the derived
            ' parameters are rebuilt for what follows. The final assert checks that the reset took
            ' effect.
            FBSetProgrammParameter("EmailNotice_Hard_Error", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            Email_ProtokollParameter_Zusammenstellen()
        End Try
        Assert.False(SMTPProtokollParameter.EmailNotice_Hard_Error)
    End Sub

    <Fact>
    Public Sub bueroPlus_Felder_zeigt_Felder_Index_Einstellung_und_Formeln()
        ' The article setting is stored in mixed case and the position setting in upper case. The
        ' grid's Einstellung column must show each one on its field's row in either case.
        FBSetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "Sel1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPVPOSelFeld_WSHOPID", FBProgramParameterType.STRING, "SEL2", "APPPARAMETER", Nothing)
        ' USEDIDENTIFIERS lists ARTIKEL.ARTNR, so ArtNr's "in Formeln" cell is expected to count 1
        ' in the otherwise fresh settings database.
        Dim Zuweisung As New Hashtable From {{"FELDNAME", "scot10feld"}, {"ZIELTABELLE", "oxarticles"}, {"UPORDOWN", "UP"},
                                             {"FELDZUWEISUNG", "ARTIKEL.ArtNr + ARTIKEL.Bez"}, {"USEDIDENTIFIERS", "ARTIKEL.ARTNR,ARTIKEL.BEZ"}}
        FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "FELDZUWEISUNGEN", Zuweisung, "", Nothing)
        Dim Seite As FrmEinstAllgBPFelder = Oeffnen(Of FrmEinstAllgBPFelder)()
        Try
            ' On opening, the page starts on the article table.
            Assert.Equal("Artikel", Seite.ComboTabelle.Text)
            Assert.Contains("VorgangPosition", Seite.ComboTabelle.Items.Cast(Of Object).Select(Function(o) o.ToString))
            Dim ArtNr As DataGridViewRow = Gridzeile(Seite.DGVBPFelder, "Feld", "ArtNr")
            Assert.Equal("Nr", CStr(ArtNr.Cells("Index").Value))
            Assert.Equal(1, CInt(ArtNr.Cells("in Formeln").Value))
            Assert.Equal("String", CStr(ArtNr.Cells("Typ").Value))
            Assert.Equal("BPARTSelFeld_WSHOPID", CStr(Gridzeile(Seite.DGVBPFelder, "Feld", "Sel1").Cells("Einstellung").Value))

            ' Another table: its own fields and the setting that names one of them.
            Seite.ComboTabelle.SelectedItem = "VorgangPosition"
            Assert.Throws(Of InvalidOperationException)(Function() Gridzeile(Seite.DGVBPFelder, "Feld", "Suchbeg"))
            Assert.Equal("", CStr(Gridzeile(Seite.DGVBPFelder, "Feld", "Sel1").Cells("Einstellung").Value))
            Assert.Equal("BPVPOSelFeld_WSHOPID", CStr(Gridzeile(Seite.DGVBPFelder, "Feld", "Sel2").Cells("Einstellung").Value))
        Finally
            Schliessen(Seite)
            ' The inserted mapping is removed in Finally so that no other test sees it.
            FBExecuteSQLNonQuery("delete from FELDZUWEISUNGEN where FELDNAME='scot10feld'")
        End Try
    End Sub

#End Region

#Region "Synchronisation"

    <Fact>
    Public Sub Zubehoer_behaelt_Formel_und_Schalter_fuer_den_Artikelupload()
        ' Without its mapping row the page creates it when it saves.
        FBExecuteSQLNonQuery("delete from FELDZUWEISUNGEN where FELDNAME='artikzubehoeruebernehmen'")
        Dim Seite As FrmEinstSyncArtikZubehoer = Oeffnen(Of FrmEinstSyncArtikZubehoer)()
        Try
            ' Without a mapping no accessories are transferred, as before.
            Assert.Equal("", Seite.FormelArtikZubehoerUebernehmen.Text)
            Assert.StartsWith("Es wird kein Zubehör übernommen", Seite.LblVorschau.Text)
            Assert.Equal("FB-10 - FILTERBEUTEL", Seite.ComboBPVorschauDemoZubehoerArtikNr.Text)

            ' The preview evaluates the formula per accessory row, as the upload does.
            Seite.FormelArtikZubehoerUebernehmen.Text = "if(ARTIKELZUSAETZE.ArtNr=""KM-200"",false,true)"
            Seite.chkNoSyncZubehoer.Checked = True
            Assert.False(Seite.FormelArtikZubehoerUebernehmen.Enabled)
            Assert.Equal("Zubehör wird nicht synchronisiert.", Seite.LblVorschau.Text)
            ' Unchecking the switch refreshes the preview per accessory row. After the formula
            ' changes to TRUE, the switch is toggled so the preview is recomputed and shows KM-200
            ' as transferred.
            Seite.chkNoSyncZubehoer.Checked = False
            Assert.Contains("KM-200: wird nicht übernommen", Seite.LblVorschau.Text)
            Seite.FormelArtikZubehoerUebernehmen.Text = "TRUE"
            Seite.chkNoSyncZubehoer.Checked = True
            Seite.chkNoSyncZubehoer.Checked = False
            Assert.Contains("KM-200: wird übernommen", Seite.LblVorschau.Text)
            ' The state left here is what closing must save: the KM-200 formula with the no-sync
            ' switch on.
            Seite.FormelArtikZubehoerUebernehmen.Text = "if(ARTIKELZUSAETZE.ArtNr=""KM-200"",false,true)"
            Seite.chkNoSyncZubehoer.Checked = True
        Finally
            Schliessen(Seite)
        End Try

        ' As the article upload (FrmAbgleich.ArtikelUpload, ArtikZubehoerUebertragen) reads them.
        Assert.Equal("if(ARTIKELZUSAETZE.ArtNr=""KM-200"",false,true)", GetFeldzuweisung("oxaccessoire2article", "artikzubehoeruebernehmen", -100, Nothing))
        Assert.Contains("ARTIKELZUSAETZE.ARTNR", GetUsedIdentifiers("oxaccessoire2article", "artikzubehoeruebernehmen"))
        Assert.True(CBool(Parameter("NoSyncZubehoer", FBProgramParameterType.BOOLEAN)))
        ' The row created by the page must carry the source table ARTIKELZUSAETZE and direction
        ' UP.
        Assert.Equal(1, FBGetRecordcount("FELDZUWEISUNGEN", "FELDNAME = 'artikzubehoeruebernehmen' and QUELLTABELLE = 'ARTIKELZUSAETZE' and UPORDOWN = 'UP'"))

        ' Reopened, the page shows the saved switch and formula, and its preview already follows
        ' the switch. Unchecking the switch makes the next close save again.
        Seite = Oeffnen(Of FrmEinstSyncArtikZubehoer)()
        Try
            Assert.True(Seite.chkNoSyncZubehoer.Checked)
            Assert.Equal("if(ARTIKELZUSAETZE.ArtNr=""KM-200"",false,true)", Seite.FormelArtikZubehoerUebernehmen.Text)
            Assert.Equal("Zubehör wird nicht synchronisiert.", Seite.LblVorschau.Text)
            Seite.chkNoSyncZubehoer.Checked = False
        Finally
            Schliessen(Seite)
        End Try
        ' Saved again: the row is updated, not added a second time.
        Assert.Equal(1, FBGetRecordcount("FELDZUWEISUNGEN", "FELDNAME = 'artikzubehoeruebernehmen'"))
    End Sub

    <Fact>
    Public Sub Vorgang_Allgemein_behaelt_Buchen_Tage_und_Selektionsfeld()
        Dim Seite As FrmEinstSyncVorgangAllgemein = Oeffnen(Of FrmEinstSyncVorgangAllgemein)()
        Try
            ' The selection fields of the büro+ document positions are offered.
            Assert.Contains("SEL1", Seite.cmbBPVPOSelFeld_WSHOPID.Items.Cast(Of Object).Select(Function(o) o.ToString))
            Assert.Contains("SEL1 - SCOWSHOPID", Seite.LblSelFelder.Text)
            Seite.chkVorgangBuchen.Checked = True
            ' Typed, as a user does (Mono's spin box keeps a typed number in its text only).
            Seite.NUDVorgangEinlesenTagePrüfen.Text = "5"
            ' Lower case and a trailing space are typed on purpose. The stored value reads back as
            ' "SEL1", so the page normalizes the entry before saving.
            Seite.cmbBPVPOSelFeld_WSHOPID.Text = "sel1 "
        Finally
            Schliessen(Seite)
        End Try

        ' As the order download (FrmAbgleich.BestellungenDownload, mdlShopConnectOXID.BPVorgangposAnlegen) reads them.
        Assert.True(CBool(Parameter("VorgangBuchen", FBProgramParameterType.BOOLEAN)))
        ' The day count is stored as DOUBLE and converted to Integer, with 0 used when nothing is
        ' stored.
        Assert.Equal(5, IntegerNotDBNull(Parameter("VorgangEinlesenTagePrüfen", FBProgramParameterType.DOUBLE), 0))
        Assert.Equal("SEL1", Parameter("BPVPOSelFeld_WSHOPID", FBProgramParameterType.STRING).ToString)

        Seite = Oeffnen(Of FrmEinstSyncVorgangAllgemein)()
        Try
            Assert.True(Seite.chkVorgangBuchen.Checked)
            ' The number typed as text must reach the saved value and come back as the spin box's
            ' Value.
            Assert.Equal(5D, Seite.NUDVorgangEinlesenTagePrüfen.Value)
            Assert.Equal("SEL1", Seite.cmbBPVPOSelFeld_WSHOPID.Text)
        Finally
            Schliessen(Seite)
        End Try
    End Sub

    <Fact>
    Public Sub Versand_behaelt_Vorgangsarten_wie_der_Versandabgleich_sie_liest()
        Dim Seite As FrmEinstSyncVorgangVersand = Oeffnen(Of FrmEinstSyncVorgangVersand)()
        Try
            Seite.chkVersandstatus_uebermitteln.Checked = True
            Seite.chkVersandUseHyDat.Checked = True
            ' DoEvents after each Text change lets the spin box's change handling run and update
            ' the labels. 9 is marked pink, while 3 is shown as Lieferschein.
            Seite.NUDVersandVorgangartArchiv.Text = "9"
            Application.DoEvents()
            Assert.Equal(Color.LightPink, Seite.LblVorgangart1.BackColor)
            Seite.NUDVersandVorgangartArchiv.Text = "3"
            Application.DoEvents()
            Assert.Equal("Lieferschein", Seite.LblVorgangart1.Text)
            ' No second document type is set, so its label says so. The list label shows every
            ' type as "number - name", for example "4 - Rechnung".
            Assert.Equal("keine zweite Vorgangsart", Seite.LblVorgangart2.Text)
            Assert.Contains("4 - Rechnung", Seite.LblVorgangarten.Text)
        Finally
            Schliessen(Seite)
        End Try

        ' As the shipping status download (FrmAbgleich.VersandstatusDownload) and the prerequisites check read them:
        ' the document types as text that must convert to a number.
        Dim VersandVorgangart As Integer = FBHashGetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.STRING)
        Dim VersandVorgangart2 As Integer = IntegerNotDBNull(FBHashGetProgrammParameter("VersandVorgangart2Archiv", FBProgramParameterType.STRING), 0)
        Assert.Equal(3, VersandVorgangart)
        Assert.Equal(0, VersandVorgangart2)
        ' 3 must be a key of the document types the sync knows.
        Assert.True(BPVorgangarten_Hash.ContainsKey(VersandVorgangart))
        Assert.True(CBool(FBHashGetProgrammParameter("Versandstatus_uebermitteln", FBProgramParameterType.BOOLEAN)))
        Assert.True(CBool(FBHashGetProgrammParameter("VersandUseHyDat", FBProgramParameterType.BOOLEAN)))

        Seite = Oeffnen(Of FrmEinstSyncVorgangVersand)()
        Try
            Assert.Equal(3D, Seite.NUDVersandVorgangartArchiv.Value)
            Assert.True(Seite.chkVersandstatus_uebermitteln.Checked)
            ' A valid stored type makes the reopened page's label green.
            Assert.Equal(Color.LightGreen, Seite.LblVorgangart1.BackColor)
        Finally
            Schliessen(Seite)
        End Try
    End Sub

    <Fact>
    Public Sub Bestellstatus_Regel_der_Seite_setzt_den_Status_im_Bestellabgleich()
        Const Bestellung As String = "scot10bestellstatus0000000000001"
        Dim Alte_Shop_ID As String = OXBasisShopID
        Try
            ' The shop order with this fixed OXID is deleted first and then inserted as new in
            ' shop 1. A row left over from an interrupted run cannot block the insert.
            Using Verbindung As MySqlConnection = MariaDB(), Befehl As New MySqlCommand("delete from oxorder where OXID=@P0; insert into oxorder (OXID, OXSHOPID, OXORDERNR, OXFOLDER) values (@P0, 1, 987001, 'ORDERFOLDER_NEW')", Verbindung)
                Befehl.Parameters.AddWithValue("@P0", Bestellung)
                Befehl.ExecuteNonQuery()
            End Using
            ' büro+ holds the invoice (document type 4) of this shop order in its archive.
            Dim Archiv As BpNT.AutoDataSet = BPDataSetErzeugen("VorgangArchiv")
            ' The archived invoice (Art 4) carries "SCO:" followed by the shop OXID in WShopID.
            ' This is how the status download can find the order for it.
            Archiv.Append()
            Archiv.Fields("BelegNr").AsString = "RE-987001"
            Archiv.Fields("Art").AsInteger = 4
            Archiv.Fields("WShopID").AsString = "SCO:" & Bestellung
            Archiv.Post()

            ' The page reads the shop's order statuses (the shop id from the settings).
            OXBasisShopID = ""
            FBSetProgrammParameter("OXBASISSHOPID", FBProgramParameterType.STRING, "1", "APPPARAMETER", Nothing)
            ' An empty return means the connection to the shop database opened without an error
            ' text.
            Assert.Equal("", MySQLConnectToDatabase(GetMySQLZugangsdaten(True), False))
            Dim Seite As FrmEinstSyncVorgangBestellungStatus = Oeffnen(Of FrmEinstSyncVorgangBestellungStatus)()
            Try
                ' Dialoge_schliessen clicks the button, closes any dialogs the page raises and
                ' returns their texts. An empty list means reading the statuses raised no message.
                Dim Meldungen As List(Of String) = TestUmgebung.Dialoge_schliessen(Sub() Seite.CmdBestellstatusEinlesen.PerformClick(), Seite)
                Assert.Empty(Meldungen)
                Assert.Equal(3, Seite.DGVAblaufBestellstatus.Grid.Rows.Count)
                ' The rule for "finished": an archived invoice exists; orders in it are not checked again.
                Dim Regel As DataGridViewRow = Gridzeile(Seite.DGVAblaufBestellstatus, "SHOPSTATUS", "ORDERFOLDER_FINISHED")
                ' POS 1 should put this rule first after reloading, so on reopening its row index
                ' is 0.
                Regel.Cells("VAVART").Value = "4 - Rechnung"
                Regel.Cells("CHECKNEVERAGAIN").Value = True
                Regel.Cells("POS").Value = 1
                ' Left empty: saved as "not checked" and "egal".
                Regel.Cells("VVART").Value = ""
                Regel.Cells("VAERLEDIGTKZ").Value = ""
                ' Saved as False, which the read-back after closing checks.
                Seite.chkNoBestellungStatus.Checked = False
            Finally
                Schliessen(Seite)
            End Try
            Assert.Equal("4 - Rechnung", FBGetOneStringValue("select VAVART from ABLAUFBESTELLSTATUS where SHOPSTATUS='ORDERFOLDER_FINISHED'", ""))
            Assert.Equal("-----", FBGetOneStringValue("select VVART from ABLAUFBESTELLSTATUS where SHOPSTATUS='ORDERFOLDER_FINISHED'", ""))
            Assert.Equal("egal", FBGetOneStringValue("select VAERLEDIGTKZ from ABLAUFBESTELLSTATUS where SHOPSTATUS='ORDERFOLDER_FINISHED'", ""))
            Assert.False(CBool(FBHashGetProgrammParameter("NoBestellungStatus", FBProgramParameterType.BOOLEAN)))

            ' The order status download of the sync window applies the rule.
            Dim Abgleich As New FrmAbgleich
            Try
                ' The status is set to LAEUFT before the worker starts. Otherwise the polling loop
                ' could see an old value and stop before the worker has begun. The worker changes
                ' the status when it ends.
                BGWDown_Bestellungstatus_Status = BGW_Status.LAEUFT
                Abgleich.BGWDown_Bestellungstatus.RunWorkerAsync()
                Dim Ende As Date = Now.AddSeconds(60)
                ' Polls every 20 ms for at most 60 seconds. A timeout leaves LAEUFT, so the FERTIG
                ' assert fails instead of the test hanging.
                Do While BGWDown_Bestellungstatus_Status = BGW_Status.LAEUFT And Now < Ende
                    Warten(20)
                Loop
                Assert.Equal(BGW_Status.FERTIG, BGWDown_Bestellungstatus_Status)
            Finally
                Abgleich.Dispose()
            End Try
            ' The archived invoice matched the saved rule, so the order's folder in the shop is
            ' now the finished status.
            Assert.Equal("ORDERFOLDER_FINISHED", MariaDB_Wert("select OXFOLDER from oxorder where OXID=@P0", Bestellung))

            ' After a restart the page shows the rule as saved.
            Seite = Oeffnen(Of FrmEinstSyncVorgangBestellungStatus)()
            Try
                Dim Regel As DataGridViewRow = Gridzeile(Seite.DGVAblaufBestellstatus, "SHOPSTATUS", "ORDERFOLDER_FINISHED")
                Assert.True(CBool(Regel.Cells("CHECKNEVERAGAIN").Value))
                Assert.Equal(0, Regel.Index)
            Finally
                Schliessen(Seite)
            End Try
        Finally
            ' The global shop id is restored and the test order deleted even on failure. The
            ' archive entry stays, because the ERP data is prepared again before each test.
            OXBasisShopID = Alte_Shop_ID
            MariaDB_Wert("delete from oxorder where OXID=@P0", Bestellung)
        End Try
    End Sub

#End Region

#Region "Wartung"

    <Fact>
    Public Sub Diagnose_schaltet_die_maximale_Protokollierung_und_schreibt_ins_Protokoll()
        ' The global log level is saved and set to Normal, so the checkbox must open unchecked.
        ' The level is restored in Finally.
        Dim Vorher As Integer = Protokoll_Protokollierstufe
        Protokoll_Protokollierstufe = ProtokollSchalter.Normal
        Dim Seite As FrmEinstReorgDiag = Oeffnen(Of FrmEinstReorgDiag)()
        Try
            Assert.False(Seite.CheckBoxMaximaleProtokollierung.Checked)
            ' The diagnosis text names the settings database from FBcsb, reports the ERP login,
            ' and gives the article count of the sample data.
            Assert.Contains("Einstellungsdatenbank: localhost:" & FBcsb.Database & " - verbunden", Seite.TextDiagnose.Text)
            Assert.Contains("büro+: angemeldet", Seite.TextDiagnose.Text)
            Assert.Contains("Artikel: " & Beispielanzahl("Artikel").ToString, Seite.TextDiagnose.Text)

            ' Checking the box changes the global level at once to Max. Logging of variables is
            ' switched on with it, and unchecking returns the level to Normal.
            Seite.CheckBoxMaximaleProtokollierung.Checked = True
            Assert.Equal(CInt(ProtokollSchalter.Max), Protokoll_Protokollierstufe)
            Assert.True(Protokolldatei.WirdProtokolliert(ProtokollStufe.PRO_Variablen))
            ' Writes the diagnosis into the log file and reports success with a green label.
            Seite.CmdInsProtokoll.PerformClick()
            Assert.Equal(Color.LightGreen, Seite.LblErgebnis.BackColor)
            Seite.CheckBoxMaximaleProtokollierung.Checked = False
            Assert.Equal(CInt(ProtokollSchalter.Normal), Protokoll_Protokollierstufe)
        Finally
            Schliessen(Seite)
            Protokoll_Protokollierstufe = Vorher
        End Try
        Dim Inhalt As String
        ' FileShare.ReadWrite lets the read succeed even if the log writer still has the file
        ' open.
        Using Datei As New FileStream(Protokoll.Dateiname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), Leser As New StreamReader(Datei)
            Inhalt = Leser.ReadToEnd()
        End Using
        Assert.Contains("Systeminformationen:", Inhalt)
        ' "maximal" shows the diagnosis was written while maximum logging was on.
        Assert.Contains("Protokollierung: maximal", Inhalt)
    End Sub

    <Fact>
    Public Sub FTP_Warteschlange_zeigt_und_loescht_die_eingereihten_Eintraege()
        ' An article picture queued as the article upload queues it.
        Assert.True(FTPBPQueueCheckTable())
        ' The queue table is checked first so the insert has a table. The entry is an OXPIC1
        ' picture of article KM-200 with file name km-200_1.
        Assert.True(FTPInsertQueue(BPTabellenname_Auswahl.ARTIKEL, "OXPIC1", "km-200_1", "ARTIKEL.BILD", "KM-200", "", "scot10shopid"))
        Dim Seite As FrmEinstReorgFTPBPQueue = Oeffnen(Of FrmEinstReorgFTPBPQueue)()
        Try
            ' Opening the page registers it as MediaQueueFormular, and closing it clears that
            ' reference again.
            Assert.Same(Seite, MediaQueueFormular)
            Dim Eintrag As DataGridViewRow = Gridzeile(Seite.DGVFTPQueue, "ARTNR", "KM-200")
            Assert.Equal("km-200_1", CStr(Eintrag.Cells("FILENAME").Value))
            Assert.Equal("Einträge in der Warteschlange: 1", Seite.LblAnzahl.Text)

            ' The upload shows the file it transfers on the open page.
            MediaQueueFormularupdate(New Bitmap(8, 8), 40)
            Assert.Equal(40, Seite.PBarMedium.Value)
            Assert.NotNull(Seite.PBoxMedium.Image)
            MediaQueueFormularupdate(Nothing, 0)
            Assert.Null(Seite.PBoxMedium.Image)

            ' The current cell picks the row that the delete button removes. The grid and the
            ' queue table must both be empty afterwards.
            Seite.DGVFTPQueue.Grid.CurrentCell = Eintrag.Cells("ARTNR")
            Seite.CmdEintragLoeschen.PerformClick()
            Assert.Equal(0, Seite.DGVFTPQueue.Grid.Rows.Count)
        Finally
            Schliessen(Seite)
        End Try
        Assert.Equal(0, FTPQueueGetRecordCount())
        Assert.Null(MediaQueueFormular)
    End Sub

    <Fact>
    Public Sub bueroPlus_Tabellen_zaehlt_die_Datensaetze()
        ' The count is taken before the page opens, from the sample file the ERP was filled from.
        ' The green label reports that counting succeeded.
        Dim Anzahl As Integer = Beispielanzahl("Artikel")
        Dim Seite As FrmEinstReorgBPTabellen = Oeffnen(Of FrmEinstReorgBPTabellen)()
        Try
            Assert.Equal(Anzahl, CInt(Gridzeile(Seite.DGVBPTabellen, "Tabelle", "Artikel").Cells("Datensätze").Value))
            Assert.Equal(Beispielanzahl("Vorgangarten"), CInt(Gridzeile(Seite.DGVBPTabellen, "Tabelle", "Vorgangarten").Cells("Datensätze").Value))
            Assert.Equal(Color.LightGreen, Seite.LblErgebnis.BackColor)

            ' A new article is counted when the page counts again.
            Dim Artikel As BpNT.AutoDataSet = BPDataSetErzeugen("Artikel")
            Artikel.Append()
            Artikel.Fields("ArtNr").AsString = "SCOT10-NEU"
            Artikel.Post()
            Seite.CmdAktualisieren.PerformClick()
            Assert.Equal(Anzahl + 1, CInt(Gridzeile(Seite.DGVBPTabellen, "Tabelle", "Artikel").Cells("Datensätze").Value))
        Finally
            Schliessen(Seite)
        End Try
    End Sub

    <Fact>
    Public Sub bueroPlus_Speedtest_liest_die_Artikel_auf_drei_Wegen()
        Dim Seite As FrmEinstReorgBPSpeedtest = Oeffnen(Of FrmEinstReorgBPSpeedtest)()
        Try
            ' 0 means all articles.
            Seite.AnzahlArtikel.Value = 0
            Seite.CmdStart.PerformClick()
            Dim Ergebnis As DataTable = CType(Seite.DGVErgebnis.DataSource, DataTable)
            Assert.Equal(3, Ergebnis.Rows.Count)
            For Each Zeile As DataRow In Ergebnis.Rows
                Assert.Equal(Beispielanzahl("Artikel"), CInt(Zeile("Artikel")))
                Assert.True(CDbl(Zeile("Millisekunden")) >= 0)
            Next
            Seite.AnzahlArtikel.Value = 5
            Seite.CmdStart.PerformClick()
            Ergebnis = CType(Seite.DGVErgebnis.DataSource, DataTable)
            For Each Zeile As DataRow In Ergebnis.Rows
                Assert.Equal(5, CInt(Zeile("Artikel")))
            Next
            Assert.Equal(Color.LightGreen, Seite.LblErgebnis.BackColor)
        Finally
            Schliessen(Seite)
        End Try
    End Sub

#End Region

End Class
