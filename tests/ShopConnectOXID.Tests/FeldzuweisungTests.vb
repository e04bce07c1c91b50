Imports System.Drawing
Imports FirebirdSql.Data.FirebirdClient
Imports MySql.Data.MySqlClient

' The field-mapping editor FrmEinstSync in its modes, the Artikel pages' formulas and
' the Vorgang -> Sondernummer page, each created and worked as the settings navigator opens them.
Public Class FeldzuweisungTests

#Region "FrmEinstSync: Artikel Upload"

    ''' <summary>
    ''' The refresh itself is under test here, so the editor is opened with EinstSync_oeffnen and
    ''' not EinstSync_mit_Feldliste. The single answer Yes goes to the confirmation. Antworten would
    ''' close any further dialog without an answer.
    ''' </summary>
    <Fact>
    Public Sub Artikel_Upload_Feldliste_aktualisieren_legt_die_Feldzuweisungen_an()
        Dim Form As FrmEinstSync = EinstSync_oeffnen(EinstFormluarAufrufName.ARTIKELUPLOAD)
        Try
            ' Antworten records each dialog as "title: text". The Contains check below therefore
            ' matches the question text inside that combined string.
            Dim Texte = Antworten(Sub() Form.CmdFeldListeAktualisieren.PerformClick(), {DialogResult.Yes}, Form)
            Assert.Contains(Texte, Function(t) t.Contains("Soll die Feldliste aktualisiert werden?"))
            ' FB_Wert returns Nothing both for a missing row and for a NULL value, so this
            ' assertion also fails when the refresh did not create the OXARTNUM row.
            Assert.Equal("ARTIKEL.ARTNR", FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='oxarticles' and FELDNAME='OXARTNUM'"))
            ' upper() in the query makes the check independent of the letter case in which the
            ' GESPERRT flag was stored.
            Assert.Equal("TRUE", CStr(FB_Wert("select upper(GESPERRT) from FELDZUWEISUNGEN where ZIELTABELLE='oxarticles' and FELDNAME='OXARTNUM'")))
            ' The count is passed as the failure message, so a run with too few rows shows how
            ' many the grid held.
            Assert.True(Form.DGVFelder.Rows.Count > 20, "Zeilen im Grid: " & Form.DGVFelder.Rows.Count)
        Finally
            ' Closing runs in Finally so a failed assertion does not leave the form open for the
            ' next test. Schliessen closes through Antworten, so a dialog raised while closing is
            ' dismissed too.
            Schliessen(Form)
        End Try
    End Sub

    <Fact>
    Public Sub Artikel_Upload_Vorschau_Formeldialog_und_Speichern()
        Dim Form As FrmEinstSync = EinstSync_mit_Feldliste(EinstFormluarAufrufName.ARTIKELUPLOAD)
        ' The formula is read after the field list exists and before any edit, so the Finally
        ' block can write back exactly what was there.
        Dim Alt As Object = FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='oxarticles' and FELDNAME='OXTITLE'")
        Try
            ' Vorschaunummer_setzen types the article number and then waits 1400 ms, long enough
            ' for the form's preview timer to look the record up.
            Vorschaunummer_setzen(Form, "KB-500")
            Zeile_anklicken(Form, "OXARTNUM")
            ' With OXARTNUM selected, the preview evaluates that row's formula over the demo
            ' article, so it shows the article number itself.
            Assert.Equal("KB-500", Form.LblVorschau.Text)
            Assert.Equal(Color.LightGreen, Form.LblVorschau.BackColor)

            ' The formula dialog: answered by typing a formula and pressing OK.
            Zeile_anklicken(Form, "OXTITLE")
            Dim Formel As String = "ARTIKEL.Bez + ' (' + ARTIKEL.ArtNr + ')'"
            ' Formeldialog_beantworten types the formula into the dialog's first editable
            ' multiline text box and presses OK. The titles it returns include the target field
            ' name.
            Dim Texte = Formeldialog_beantworten(Sub() Form.CmdLL_FX.PerformClick(), Formel, Form)
            Assert.Contains(Texte, Function(t) t.Contains("OXTITLE"))
            Assert.Equal(Formel, Form.TxtFeldzuweisung.Text)
            Assert.Equal("Kaffeebohnen 500 g (KB-500)", Form.LblVorschau.Text)
            ' OK on the dialog saves the formula at once; no row change is needed before reading
            ' it back.
            Assert.Equal(Formel, FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='oxarticles' and FELDNAME='OXTITLE'"))
            ' USEDIDENTIFIERS holds the table fields the formula references, upper-cased and
            ' comma-separated. Here ARTIKEL.Bez and ARTIKEL.ArtNr give
            ' "ARTIKEL.BEZ,ARTIKEL.ARTNR".
            Assert.Equal("ARTIKEL.BEZ,ARTIKEL.ARTNR", FB_Wert("select USEDIDENTIFIERS from FELDZUWEISUNGEN where ZIELTABELLE='oxarticles' and FELDNAME='OXTITLE'"))

            ' Cancel keeps the formula.
            Formeldialog_beantworten(Sub() Form.CmdLL_FX.PerformClick(), "ARTIKEL.Suchbeg", Form, Abbrechen:=True)
            ' Cancel is pressed after typing a different formula, and the box still holds the
            ' earlier one, so the typed text was dropped.
            Assert.Equal(Formel, Form.TxtFeldzuweisung.Text)

            ' F2 opens the formula in the enlarged editor (FrmFeldlupe); OK takes it back.
            Dim Taste = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' OnKeyDown is protected, so Taste invokes it by reflection to send F2 without a real
            ' keystroke. The enlarged editor opens modally: Antworten records it as "Feldlupe: "
            ' plus its text, types the string answer into its first text box and presses OK.
            Texte = Antworten(Sub() Taste.Invoke(Form.TxtFeldzuweisung, {New KeyEventArgs(Keys.F2)}), {"ARTIKEL.Suchbeg"}, Form)
            Assert.Contains(Texte, Function(t) t.StartsWith("Feldlupe: ") AndAlso t.Contains(Formel))
            Assert.Equal("ARTIKEL.Suchbeg", Form.TxtFeldzuweisung.Text)
            ' The preview is recomputed as soon as the editor hands the new formula back, with no
            ' row change or timer in between.
            Assert.Equal("KAFFEEBOHNEN", Form.LblVorschau.Text)

            ' Typed in the box: a wrong formula is shown as an error; leaving the row saves it.
            Form.TxtFeldzuweisung.Text = "ARTIKEL.GibtEsNicht"
            ' Setting Text directly is enough to trigger the preview. An unknown field yields text
            ' starting with "FEHLER:" and a LightPink background.
            Assert.StartsWith("FEHLER:", Form.LblVorschau.Text)
            Assert.Equal(Color.LightPink, Form.LblVorschau.BackColor)
            ' Leaving the row saves the formula typed into the box, even one the preview rejected.
            Zeile_anklicken(Form, "OXARTNUM")
            Assert.Equal("ARTIKEL.GibtEsNicht", FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='oxarticles' and FELDNAME='OXTITLE'"))
        Finally
            Schliessen(Form)
            ' If the column was NULL, Alt is Nothing and FB_Ausfuehren binds DBNull, so the
            ' original NULL is restored.
            FB_Ausfuehren("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0 where ZIELTABELLE='oxarticles' and FELDNAME='OXTITLE'", Alt)
        End Try
    End Sub

    <Fact>
    Public Sub Artikel_Upload_Vorgabe_uebernehmen_und_alle_Felder_pruefen()
        Dim Form As FrmEinstSync = EinstSync_mit_Feldliste(EinstFormluarAufrufName.ARTIKELUPLOAD)
        ' This is saved before the test overwrites the OXHIDDEN formula with the default and later
        ' with a broken formula.
        Dim Alt As Object = FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='oxarticles' and FELDNAME='OXHIDDEN'")
        Try
            Vorschaunummer_setzen(Form, "KM-200")

            ' Vorgabe: OXHIDDEN's default is 0 (written by Feldliste_Vorgaben_Anpassen).
            Zeile_anklicken(Form, "OXHIDDEN")
            ' The box is emptied first, so taking over the default produces a visible change that
            ' the assertions can detect.
            Form.TxtFeldzuweisung.Text = ""
            ' CmdVorgabe reveals TxtVorgabe holding the stored default. CmdVorgabeUebernehmen then
            ' hides it again and copies the default into the formula box.
            Form.CmdVorgabe.PerformClick()
            Assert.True(Form.TxtVorgabe.Visible)
            Assert.Equal("0", Form.TxtVorgabe.Text)
            Form.CmdVorgabeUebernehmen.PerformClick()
            Assert.False(Form.TxtVorgabe.Visible)
            Assert.Equal("0", Form.TxtFeldzuweisung.Text)
            Assert.Equal("0", Form.LblVorschau.Text)
            ' Taking over the default also stores it immediately.
            Assert.Equal("0", FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='oxarticles' and FELDNAME='OXHIDDEN'"))

            ' Check all: a wrong formula (saved by leaving its row) is listed, the result code is
            ' 1000; corrected, the field is no longer listed.
            Form.TxtFeldzuweisung.Text = "ARTIKEL.GibtEsNicht + "
            ' A trailing "+" leaves the formula incomplete. Clicking another row saves it, so the
            ' check below finds it in the database.
            Zeile_anklicken(Form, "OXARTNUM")
            ' The answer list is empty, so every dialog the check opens is recorded and then
            ' closed.
            Dim Texte = Antworten(Sub() Form.CmdCheckAllForErrors.PerformClick(), {}, Form)
            Assert.True(Texte.Any(Function(t) t.Contains("Folgende Felder enthalten Fehler:") AndAlso t.Contains("OXHIDDEN")), String.Join("/", Texte))
            ' The check writes its result code to the LUPENCHECK_ART_UP program parameter, and
            ' this one faulty field yields 1000.
            Assert.Equal(1000, CInt(FBGetProgrammParameter("LUPENCHECK_ART_UP", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)))

            Zeile_anklicken(Form, "OXHIDDEN")
            Form.TxtFeldzuweisung.Text = "0"
            Zeile_anklicken(Form, "OXARTNUM")
            Texte = Antworten(Sub() Form.CmdCheckAllForErrors.PerformClick(), {}, Form)
            ' After the fix the check still shows exactly one dialog, and that dialog must no
            ' longer name OXHIDDEN.
            Assert.Single(Texte)
            Assert.DoesNotContain("OXHIDDEN", Texte(0))
        Finally
            ' Form is always set before Try here, so no Nothing check is needed, unlike the
            ' download tests.
            Schliessen(Form)
            FB_Ausfuehren("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0 where ZIELTABELLE='oxarticles' and FELDNAME='OXHIDDEN'", Alt)
        End Try
    End Sub

#End Region

#Region "FrmEinstSync: Vorgang Download"

    <Fact>
    Public Sub Vorgang_Download_Feldliste_ID_suchen_und_Vorgabe_mit_Demobestellung()
        ' Shopdaten_anlegen first deletes any leftovers of this process, then inserts one
        ' customer, one order and one position.
        Shopdaten_anlegen()
        ' Both variables are declared outside Try and start as Nothing, so Finally can tell how
        ' far the setup got before cleaning up.
        Dim Form As FrmEinstSync = Nothing
        Dim Alt As Object = Nothing
        Try
            Form = EinstSync_mit_Feldliste(EinstFormluarAufrufName.VORGANGDOWNLOAD)
            Alt = FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='VORGANG' and FELDNAME='BEZ'")
            ' The refresh creates the default for BEZ in download direction. Its value calls the
            ' locdate$ function.
            Assert.Contains("locdate$(", CStr(FB_Wert("select VORGABE from FELDZUWEISUNGEN where ZIELTABELLE='VORGANG' and FELDNAME='BEZ' and UPORDOWN='DOWN'")))

            ' "ID = ?": the order number typed into the input box finds the order's oxid.
            Form.ComboVorschauDemoNr.Text = "gibt es nicht"
            ' The search asks for an order number in an input box. The string answer is typed into
            ' that box and confirmed with OK.
            Dim Texte = Antworten(Sub() Form.CmdSearchID.PerformClick(), {CStr(Bestellnummer)}, Form)
            Assert.Contains(Texte, Function(t) t.Contains("Ordernumber -> ID = ?"))
            ' The combo text becomes the order's oxid followed by the customer's name and city.
            Assert.StartsWith(Bestellung & " - Anna Tester - Köln", Form.ComboVorschauDemoNr.Text)
            ' The wait runs inside Antworten so that dialogs raised while the combo's timer checks
            ' the number are still answered.
            Antworten(Sub() Warten(1400), {}, Form)
            Assert.Equal(Color.LightGreen, Form.ComboVorschauDemoNr.BackColor)

            ' Vorgabe of BEZ, previewed over the demo order.
            Zeile_anklicken(Form, "BEZ")
            Form.CmdVorgabe.PerformClick()
            Form.CmdVorgabeUebernehmen.PerformClick()
            ' The default formula combines the demo order's date with its number, 900000 plus the
            ' run number.
            Assert.Equal("Shopbestellung vom: 14.12.2026 10:11:12 Bestellnummer: " & Bestellnummer, Form.LblVorschau.Text)
            Assert.Equal(Color.LightGreen, Form.LblVorschau.BackColor)
        Finally
            ' Each cleanup step depends only on how far setup got. The shop data is deleted even
            ' when opening the form failed.
            If Not IsNothing(Form) Then Schliessen(Form)
            If Not IsNothing(Alt) Then FB_Ausfuehren("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0 where ZIELTABELLE='VORGANG' and FELDNAME='BEZ'", Alt)
            Shopdaten_loeschen()
        End Try
    End Sub

    <Fact>
    Public Sub Vorgang_Download_Magic_und_Relationen_fuer_die_Zahlungsbedingung()
        Shopdaten_anlegen()
        Dim Form As FrmEinstSync = Nothing
        Dim Alt As Object = Nothing
        Try
            Form = EinstSync_mit_Feldliste(EinstFormluarAufrufName.VORGANGDOWNLOAD)
            Alt = FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='VORGANG' and FELDNAME='ZAHLBED'")
            ' For download modes the demo number is the order's oxid, so the variable Bestellung
            ' is passed directly.
            Vorschaunummer_setzen(Form, Bestellung)
            Zeile_anklicken(Form, "ZAHLBED")
            ' Both buttons become visible once the ZAHLBED row is clicked, and the relations
            ' button is labelled for payment types.
            Assert.True(Form.CmdMagic.Visible)
            Assert.True(Form.CmdRelations.Visible)
            Assert.Equal("mögliche Zahlarten", Form.CmdRelations.Text)

            ' Magic builds the formula from the shop's payment types.
            Dim Texte = Antworten(Sub() Form.CmdMagic.PerformClick(), {DialogResult.Yes}, Form)
            ' The confirmation is answered Yes, and only then is the formula written into the box.
            Assert.Contains(Texte, Function(t) t.Contains("Soll die verwendete Zahlart als Zahlungsbedingung übernommen werden?"))
            ' The generated formula branches on the order's payment type.
            Assert.StartsWith("IF(oxorder.oxorder_OXPAYMENTTYPE='", Form.TxtFeldzuweisung.Text)
            ' Evaluated over the demo order, whose payment type is oxidinvoice, the generated
            ' formula gives "Rechnung".
            Assert.Equal("Rechnung", Form.LblVorschau.Text)
            Assert.Equal(Color.LightGreen, Form.LblVorschau.BackColor)

            ' Relations: the shop's payment types in FrmRelationen.
            Form.CmdRelations.PerformClick()
            ' The click shows the project's default FrmRelationen instance, so the test reaches it
            ' through My.Forms and not through a reference it created.
            Dim Relationen As FrmRelationen = ShopConnectOXID.My.MyProject.Forms.FrmRelationen
            Assert.True(Relationen.Visible)
            Assert.Equal("oxpayments", Relationen.Text)
            ' The grid must hold one row per shop payment type. The placeholder new row is
            ' excluded from the count.
            Assert.Equal(CInt(MySQL_Wert("select count(*) from oxpayments")), Relationen.DGVRelationen.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        Finally
            If Not IsNothing(Form) Then Schliessen(Form)
            If Not IsNothing(Alt) Then FB_Ausfuehren("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0 where ZIELTABELLE='VORGANG' and FELDNAME='ZAHLBED'", Alt)
            Shopdaten_loeschen()
        End Try
    End Sub

#End Region

#Region "FrmEinstSync: die übrigen Modi"

    ''' <summary>
    ''' Each mode of the editor as the navigator opens it: "Feldliste aktualisieren" creates the
    ''' mode's mappings (shop columns for uploads, büro+ fields for downloads), and the live
    ''' preview evaluates a typed formula over the mode's demo record.
    ''' </summary>
    <Theory>
    <InlineData("ADRESSEUPLOAD", "oxuser", "10001", "OXCITY", "ADRESSEN_RE_ANSCHRIFT.Ort + ' / ' + ADRESSEN.Suchbeg", "Köln / MEIER ANNA")>
    <InlineData("ARTIKELKATEGORIENUPLOAD", "oxcategories", "2", "OXTITLE", "ARTIKELKATEGORIEN.Bez", "Kaffee")>
    <InlineData("HERSTELLERUPLOAD", "oxmanufacturers", "70002", "OXTITLE", "ADRESSEN_RE_ANSCHRIFT.Na1", "Mühlenbau GmbH")>
    <InlineData("ADRESSEDOWNLOAD", "ADRESSE", "{Kunde}", "SUCHBEG", "upper$(oxuser.oxuser_OXLNAME_RE) + ' ' + oxuser.oxcountry_OXISOALPHA2_RE", "TESTER DE")>
    <InlineData("ADRESSEDOWNLOADOHNEKK", "ADRESSE_OHNEKK", "{Kunde}", "SUCHBEG", "oxorder.oxorder_OXBILLCITY", "Köln")>
    <InlineData("VORGANGDOWNLOAD", "VORGANG", "{Bestellung}", "BEZ", "oxorder.oxpayments_OXDESC", "Rechnung")>
    <InlineData("VORGANGPOSITIONDOWNLOAD", "VORGANGPOSITION", "{Position}", "ARTNR", "oxorderarticles.oxorderarticles_OXARTNUM + ' x ' + str$(oxorderarticles.oxorderarticles_OXAMOUNT,0,0)", "KB-500 x 2")>
    Public Sub Feldliste_und_Vorschau_in_jedem_Modus(ByVal Modus As String, ByVal Zieltabelle As String, ByVal Demonummer As String, ByVal Feldname As String, ByVal Formel As String, ByVal Erwartet As String)
        Shopdaten_anlegen()
        Dim Form As FrmEinstSync = Nothing
        Dim Alt As Object = Nothing
        Try
            ' The InlineData mode is passed as a string and parsed into the enum value that
            ' EinstSync_mit_Feldliste expects.
            Form = EinstSync_mit_Feldliste(CType([Enum].Parse(GetType(EinstFormluarAufrufName), Modus), EinstFormluarAufrufName))
            ' After the refresh, the mode's target table must have more than three visible
            ' mappings (INVISIBLE=0).
            Assert.True(CInt(FB_Wert("select count(*) from FELDZUWEISUNGEN where ZIELTABELLE=@p0 and INVISIBLE=0", Zieltabelle)) > 3, Zieltabelle)
            ' Parameters bind by position, so Zieltabelle becomes @p0 and Feldname becomes @p1.
            Alt = FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE=@p0 and FELDNAME=@p1", Zieltabelle, Feldname)

            ' Demo replaces the placeholders with this run's keys, for example "{Bestellung}"
            ' becomes "s8o" plus the run number. Literal numbers such as "10001" pass through
            ' unchanged.
            Vorschaunummer_setzen(Form, Demo(Demonummer))
            ' The green background confirms the demo record was found before the preview is
            ' judged.
            Assert.Equal(Color.LightGreen, Form.ComboVorschauDemoNr.BackColor)
            Zeile_anklicken(Form, Feldname)
            ' Typing the formula triggers the preview directly, so the expected result can be
            ' checked on the next line.
            Form.TxtFeldzuweisung.Text = Formel
            Assert.Equal(Erwartet, Form.LblVorschau.Text)
            Assert.Equal(Color.LightGreen, Form.LblVorschau.BackColor)
        Finally
            If Not IsNothing(Form) Then Schliessen(Form)
            ' A missing or NULL formula is written back as an empty string, not as NULL.
            FB_Ausfuehren("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0 where ZIELTABELLE=@p1 and FELDNAME=@p2", If(Alt, ""), Zieltabelle, Feldname)
            Shopdaten_loeschen()
        End Try
    End Sub

#End Region

#Region "Artikelseiten und Vorgang -> Sondernummer"

    <Fact>
    Public Sub Artikel_Attribute_Formel_Vorschau_und_Speichern()
        ' This ensures the page's mapping row exists, because the page reads and saves that row.
        Seite_vorbereiten("artikattributeuebernehmen", "oxobject2attribute")
        Dim Alt As Object = FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where FELDNAME='artikattributeuebernehmen'")
        ' The page is constructed directly and shown through Seite_oeffnen, not opened through
        ' FrmEinstSync.
        Dim Form As New FrmEinstSyncArtikAttribute()
        Try
            Seite_oeffnen(Form)
            Form.ComboBPVorschauDemoArtikNr.Text = "KM-200"
            ' The article number is validated on a timer, so the wait must pass before the combo
            ' turns green.
            Antworten(Sub() Warten(1400), {}, Form)
            Assert.Equal(Color.LightGreen, Form.ComboBPVorschauDemoArtikNr.BackColor)

            ' "¶" inside the literal is the page's line separator, so this formula yields two
            ' preview lines.
            Dim Formel As String = "'Gewicht:' + ToString$(ARTIKEL.Gew) + '¶Warengruppe:' + WARENGRUPPEN.Bez"
            Formeldialog_beantworten(Sub() Form.cmdLL_FX.PerformClick(), Formel, Form)
            Assert.Equal(Formel, Form.txtArtikAttributeUebernehmen.Text)
            ' The page turns "¶" into a line break (and then every CR once more into CR LF).
            Assert.Equal({"Gewicht:1.2", "Warengruppe:Küchengeräte"}, Zeilen(Form.TxtVorschauAttribute.Text))
            ' The preview box turns LightGreen when the formula evaluates without error.
            Assert.Equal(Color.LightGreen, Form.TxtVorschauAttribute.BackColor)
            Assert.Equal(Formel, FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where FELDNAME='artikattributeuebernehmen'"))
            ' Identifiers from two tables are recorded together: ARTIKEL.Gew and WARENGRUPPEN.Bez
            ' give "ARTIKEL.GEW,WARENGRUPPEN.BEZ".
            Assert.Equal("ARTIKEL.GEW,WARENGRUPPEN.BEZ", FB_Wert("select USEDIDENTIFIERS from FELDZUWEISUNGEN where FELDNAME='artikattributeuebernehmen'"))

            Form.txtArtikAttributeUebernehmen.Text = "'Farbe:' + "
            ' On this page an incomplete formula turns the preview Pink, not the LightPink used by
            ' FrmEinstSync.
            Assert.Equal(Color.Pink, Form.TxtVorschauAttribute.BackColor)
        Finally
            Schliessen(Form)
            FB_Ausfuehren("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0 where FELDNAME='artikattributeuebernehmen'", If(Alt, ""))
        End Try
        ' Closing the page stored the typed demo article number. This assertion sits after
        ' Finally, so it runs only once cleanup is done.
        Assert.Equal("KM-200", CStr(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)))
    End Sub

    <Fact>
    Public Sub Artikel_Cross_Selling_Bedingung_Vorschau_und_Speichern()
        Seite_vorbereiten("artikreferenzuebernehmen", "oxobject2article")
        Dim Alt As Object = FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where FELDNAME='artikreferenzuebernehmen'")
        Dim Form As New FrmEinstSyncArtikCross()
        Try
            Seite_oeffnen(Form)
            Form.ComboBPVorschauDemoArtikNr.Text = "ER-01"
            Antworten(Sub() Warten(1400), {}, Form)
            Assert.Equal(Color.LightGreen, Form.ComboBPVorschauDemoArtikNr.BackColor)

            ' The formula here is a condition. For ER-01 the flag is false, so the label reports
            ' that references would not be taken over.
            Formeldialog_beantworten(Sub() Form.cmdLL_FX.PerformClick(), "ARTIKEL.WShopKz", Form)
            Assert.Equal("False (Referenzen würde NICHT übernommen werden - Die Formel ist korrekt)", Form.lblVorschauReferenz.Text)
            ' Adding an "or" on the article group makes the condition true for ER-01, and the
            ' change is saved without a row change or OK.
            Form.txtArtikReferenzUebernehmen.Text = "ARTIKEL.WShopKz or ARTIKEL.WgrNr = '200'"
            Assert.Equal("True (Referenzen würde übernommen werden - Die Formel ist korrekt)", Form.lblVorschauReferenz.Text)
            Assert.Equal("ARTIKEL.WShopKz or ARTIKEL.WgrNr = '200'", FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where FELDNAME='artikreferenzuebernehmen'"))
            ' Both fields are recorded in the order they appear in the formula.
            Assert.Equal("ARTIKEL.WSHOPKZ,ARTIKEL.WGRNR", FB_Wert("select USEDIDENTIFIERS from FELDZUWEISUNGEN where FELDNAME='artikreferenzuebernehmen'"))
        Finally
            Schliessen(Form)
            FB_Ausfuehren("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0 where FELDNAME='artikreferenzuebernehmen'", If(Alt, ""))
        End Try
    End Sub

    <Fact>
    Public Sub Artikel_Dokumente_Formeln_Vorschau_und_Speichern_beim_Schliessen()
        ' The page needs all six mapping rows in oxmediaurls, so each one is created if missing.
        For Each Feld As String In {"artikdokumentuebernehmen", "OXURL", "OXDESC", "OXDESC_1", "OXDESC_2", "OXDESC_3"}
            Seite_vorbereiten(Feld, "oxmediaurls")
        Next
        ' The page saves several formulas when it closes, so every formula of the table is
        ' remembered and any changed one is written back afterwards.
        Dim Alt As Dictionary(Of Integer, Object) = Zuweisungen_merken("oxmediaurls")
        ' The demo article is preset as a program parameter, so the page loads it and its first
        ' document by itself.
        FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "KM-200", "APPPARAMETER", Nothing)
        Dim Form As New FrmEinstSyncArtikDokumente()
        Try
            Seite_oeffnen(Form)
            ' Waiting lets the page load the article's documents. The first one,
            ' "Bedienungsanleitung", is then selected.
            Antworten(Sub() Warten(1400), {}, Form)
            Assert.Equal("Bedienungsanleitung", Form.ComboBPVorschauDemoDokument.Text)
            ' The URL formula box is enabled only once a document is available.
            Assert.True(Form.txtoxurl.Enabled)

            Form.txtArtikDokumentUebernehmen.Text = "DOKUMENTE.WShopKz"
            Assert.Equal("True (Dokument würde übernommen werden - Die Formel ist korrekt)", Form.lblVorschauDokument.Text)
            Form.txtoxurl.Text = "DOKUMENTE.Na + '.' + DOKUMENTE.Ext"
            ' The document's own extension gives a file type the page refuses, so the hint label
            ' appears.
            Assert.True(Form.LblHinweis.Visible, "eine .txt Datei ist nicht zulässig")
            ' Forcing a ".pdf" extension through the formula dialog hides the hint again.
            Formeldialog_beantworten(Sub() Form.cmdLL_FX_oxurl.PerformClick(), "DOKUMENTE.Na + '.pdf'", Form)
            Assert.False(Form.LblHinweis.Visible)
            Assert.EndsWith(".pdf", Form.lbloxurl_vorschau.Text)
            Form.txtOXDESC.Text = "ARTIKEL.Bez + ' - ' + DOKUMENTE.Na"
            ' Article and document fields can be combined in one description formula.
            Assert.Equal("Kaffeemühle KM-200 - Bedienungsanleitung", Form.lblOxDesc_Vorschau.Text)
        Finally
            ' Closing the page is what saves these formulas, so the database checks come after it.
            Schliessen(Form)
        End Try
        ' A second Try ensures the remembered formulas are restored even when a check of the
        ' stored values fails.
        Try
            Assert.Equal("DOKUMENTE.Na + '.pdf'", FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where FELDNAME='OXURL' and ZIELTABELLE='oxmediaurls'"))
            ' Here OXDESC is checked only through its recorded identifiers.
            Assert.Equal("ARTIKEL.BEZ,DOKUMENTE.NA", FB_Wert("select USEDIDENTIFIERS from FELDZUWEISUNGEN where FELDNAME='OXDESC' and ZIELTABELLE='oxmediaurls'"))
        Finally
            Zuweisungen_zuruecksetzen(Alt)
        End Try
    End Sub

    <Fact>
    Public Sub Artikel_Links_Formeln_Vorschau_und_Speichern_beim_Schliessen()
        For Each Feld As String In {"artiklinkuebernehmen", "OXURLLINK", "OXDESCLINK", "OXDESCLINK_1", "OXDESCLINK_2", "OXDESCLINK_3"}
            Seite_vorbereiten(Feld, "oxmediaurls")
        Next
        ' The link fields share the oxmediaurls table with the document page, so the same
        ' remember-and-restore pattern is used.
        Dim Alt As Dictionary(Of Integer, Object) = Zuweisungen_merken("oxmediaurls")
        Dim Form As New FrmEinstSyncArtikLinks()
        Try
            Seite_oeffnen(Form)
            Form.ComboBPVorschauDemoArtikNr.Text = "KB-500"
            Antworten(Sub() Warten(1400), {}, Form)
            ' On this page the combo is a different control type, so its colour is read from
            ' Style.BackColor.
            Assert.Equal(Color.LightGreen, Form.ComboBPVorschauDemoArtikNr.Style.BackColor)

            Form.txtArtikLinkUebernehmen.Text = "not ARTIKEL.WShopKz"
            ' "not" inverts the flag, and the label reports whether links would be taken over.
            Assert.Equal("False (Link(s) würde NICHT übernommen werden - Die Formel ist korrekt)", Form.lblVorschauLink.Text)
            Formeldialog_beantworten(Sub() Form.cmdLL_FX_oxurllink.PerformClick(), "'https://example.org/' + lower$(ARTIKEL.ArtNr) + '¶https://example.org/faq'", Form)
            ' Zeilen splits on CR and LF and drops empty entries, so the doubled CR LF conversion
            ' does not create extra lines.
            Assert.Equal({"https://example.org/kb-500", "https://example.org/faq"}, Zeilen(Form.txtoxurllink_vorschau.Text))
        Finally
            Schliessen(Form)
        End Try
        Try
            ' The links formula is saved when the page closes, like the document formulas.
            Assert.Equal("'https://example.org/' + lower$(ARTIKEL.ArtNr) + '¶https://example.org/faq'", FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where FELDNAME='OXURLLINK' and ZIELTABELLE='oxmediaurls'"))
        Finally
            Zuweisungen_zuruecksetzen(Alt)
        End Try
    End Sub

    <Fact>
    Public Sub Artikel_Staffelpreise_neue_Preisgruppe_Formel_und_Vorschau()
        For Each Feld As String In {"oxamount0", "oxamountto0", "oxaddabs0", "oxaddperc0"}
            ' Tier 0 of price group A must exist, because the page copies group A's rows when
            ' group 0 is empty.
            Seite_vorbereiten(Feld, "oxprice2article", "A")
        Next
        ' This records whether group 0 was absent before the test. Only then does Finally delete
        ' the rows the page copied.
        Dim GruppeNeu As Boolean = CInt(FB_Wert("select count(*) from FELDZUWEISUNGEN where ZIELTABELLE='oxprice2article' and PRICEGROUP='0'")) = 0
        Dim Alt As Dictionary(Of Integer, Object) = Zuweisungen_merken("oxprice2article")
        Dim AltUebertragen As Object = FBGetProgrammParameter("ArtikStaffelpreiseuebertragen", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        Dim AltMitGruppe As Object = FBGetProgrammParameter("ARTIKStaffelpreisMitPriceGroup", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        ' Transfer is switched off, so the page opens with its tier boxes disabled. The fx button
        ' therefore still targets its starting box.
        FBSetProgrammParameter("ArtikStaffelpreiseuebertragen", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        Dim Form As New FrmEinstSyncArtikStaffelpreise()
        Try
            Seite_oeffnen(Form)
            ' Price group 0 has no rows yet: the page copies them from group A.
            Assert.True(CInt(FB_Wert("select count(*) from FELDZUWEISUNGEN where ZIELTABELLE='oxprice2article' and PRICEGROUP='0'")) >= 4)
            Form.ComboBPVorschauDemoArtikNr.Text = "KB-500"
            Antworten(Sub() Warten(1400), {}, Form)
            ' Checking the box enables the tier boxes for editing.
            Form.chkArtikStaffelpreiseuebertragen.Checked = True
            ' The page opened with the boxes disabled, so none has had focus: fx works on tier 0 "ab Menge".
            Formeldialog_beantworten(Sub() Form.cmdLL_FX.PerformClick(), "1", Form)
            ' Without an earlier focus, the fx result lands in tier 0's "ab Menge" box.
            Assert.Equal("1", Form.txtOXAMOUNT0.Text)
            ' Focusing the absolute-price box, then waiting 200 ms, lets the focus change be
            ' processed before fx is pressed again.
            Form.txtOXADDABS0.Focus()
            Antworten(Sub() Warten(200), {}, Form)
            Formeldialog_beantworten(Sub() Form.cmdLL_FX.PerformClick(), "Round(ARTIKEL.VkPr * 0.9, 2)", Form)
            Assert.Equal("Round(ARTIKEL.VkPr * 0.9, 2)", Form.txtOXADDABS0.Text)
            ' CStr(11.61) makes the expected text follow the current culture's decimal separator.
            ' Round(x * 0.9, 2) gives 11.61 for x = 12.90.
            Assert.Equal(CStr(11.61), Form.lblVorschautext.Text)
            ' The formula is stored under price group 0, so the PRICEGROUP filter is needed.
            Assert.Equal("Round(ARTIKEL.VkPr * 0.9, 2)", FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='oxprice2article' and FELDNAME='oxaddabs0' and PRICEGROUP='0'"))
        Finally
            Schliessen(Form)
            ' Copied group 0 rows are removed only if the test caused them. Rows that existed
            ' before stay.
            If GruppeNeu Then FB_Ausfuehren("delete from FELDZUWEISUNGEN where ZIELTABELLE='oxprice2article' and PRICEGROUP='0'")
            Zuweisungen_zuruecksetzen(Alt)
            ' If a parameter was unset, BooleanNotDBnull falls back to False when the old value is
            ' written back.
            FBSetProgrammParameter("ArtikStaffelpreiseuebertragen", FBProgramParameterType.BOOLEAN, BooleanNotDBnull(AltUebertragen, False), "APPPARAMETER", Nothing)
            FBSetProgrammParameter("ARTIKStaffelpreisMitPriceGroup", FBProgramParameterType.BOOLEAN, BooleanNotDBnull(AltMitGruppe, False), "APPPARAMETER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub Vorgang_Sondernummer_Formel_mit_Demobestellung_und_Speichern()
        Shopdaten_anlegen()
        ' This page is not prepared by Seite_vorbereiten, so the settings database and shop
        ' connection are set up here.
        TestUmgebung.BP_vorbereiten()
        MySQL_einstellen()
        ' The stored formula is kept as a program parameter and not as a FELDZUWEISUNGEN row, so
        ' that is what gets restored.
        Dim Alt As Object = FBGetProgrammParameter("SonderArtNr1", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Dim Form As New FrmEinstSyncVorgangSonderArtNr()
        Try
            Seite_oeffnen(Form)
            ' On load, the page lists the shop's orders, and the demo order's entry starts with
            ' its oxid and customer name.
            Assert.Contains(Form.ComboOXVorschauDemoOrderNr.Items.Cast(Of Object)(), Function(i) CStr(i).StartsWith(Bestellung & " - Anna Tester"))
            Form.ComboOXVorschauDemoOrderNr.Text = Bestellung
            Antworten(Sub() Warten(1400), {}, Form)
            Assert.Equal(Color.LightGreen, Form.ComboOXVorschauDemoOrderNr.BackColor)

            ' oxcountry_OXISOALPHA2_RE has no table prefix, and the preview turns Pink.
            Form.txtSonderArtNr1.Text = "'SO-' + str$(oxorder.oxorder_OXORDERNR,0,0) + '-' + oxcountry_OXISOALPHA2_RE"
            Assert.Equal(Color.Pink, Form.lblVorschau.Style.BackColor)
            Formeldialog_beantworten(Sub() Form.cmdLL_FX.PerformClick(), "'SO-' + str$(oxorder.oxorder_OXORDERNR,0,0) + '-' + oxorder.oxcountry_OXISOALPHA2_RE", Form)
            ' For a run number of 12345, Bestellnummer is 912345 and the preview reads
            ' "SO-912345-DE".
            Assert.Equal("SO-" & Bestellnummer & "-DE", Form.lblVorschau.Text)
            Assert.Equal(Color.LightGreen, Form.lblVorschau.Style.BackColor)
        Finally
            Schliessen(Form)
            ' The shop rows are removed before the stored parameter is checked, so a failed check
            ' does not leave them behind.
            Shopdaten_loeschen()
        End Try
        Try
            Assert.Equal("'SO-' + str$(oxorder.oxorder_OXORDERNR,0,0) + '-' + oxorder.oxcountry_OXISOALPHA2_RE", CStr(FBGetProgrammParameter("SonderArtNr1", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)))
        Finally
            ' A missing parameter is restored as an empty string.
            FBSetProgrammParameter("SonderArtNr1", FBProgramParameterType.STRING, If(Alt, ""), "APPPARAMETER", Nothing)
        End Try
    End Sub

#End Region

End Class

''' <summary>Opening the settings pages as the navigator does, answering their dialogs, and test data in the settings database and the shop database.</summary>
Friend Module FeldzuweisungTestHilfen

    ''' <summary>
    ''' The shop demo records of this test run: their keys carry the process number, so a run
    ''' in another process (the same tests started elsewhere) neither finds nor deletes them.
    ''' </summary>
    Friend ReadOnly Lauf As Integer = Process.GetCurrentProcess().Id Mod 100000
    ''' <summary>
    ''' Lauf is the process ID modulo 100000, so it ranges from 0 to 99999. For process 123456, Lauf
    ''' is 23456 and Kunde is "s8u23456".
    ''' </summary>
    Friend ReadOnly Kunde As String = "s8u" & Lauf.ToString
    Friend ReadOnly Bestellung As String = "s8o" & Lauf.ToString
    Friend ReadOnly Position As String = "s8p" & Lauf.ToString
    ''' <summary>
    ''' Bestellnummer lies between 900000 and 999999, following the same run number.
    ''' </summary>
    Friend ReadOnly Bestellnummer As Integer = 900000 + Lauf

    ''' <summary>A demo number of a test case: {Kunde}, {Bestellung} or {Position}, else as it is.</summary>
    Friend Function Demo(ByVal Nummer As String) As String
        ' Each placeholder is replaced independently. A string without braces comes back
        ' unchanged.
        Return Nummer.Replace("{Kunde}", Kunde).Replace("{Bestellung}", Bestellung).Replace("{Position}", Position)
    End Function


    ''' <summary>Opens FrmEinstSync in a mode, as FrmEinstAllgemein.Open_MDIForm_by_Name does, and waits for Shown.</summary>
    Friend Function EinstSync_oeffnen(ByVal Modus As EinstFormluarAufrufName) As FrmEinstSync
        ' The settings database and shop connection are prepared before the form exists, because
        ' the form reads them when it loads.
        TestUmgebung.BP_vorbereiten()
        MySQL_einstellen()
        ' EinstFormName must be set before the form is constructed, so that the form takes up this
        ' mode.
        EinstFormName = Modus
        Dim Form As New FrmEinstSync()
        ' Showing the form inside Antworten answers or closes any dialogs it raises at startup.
        ' The Warten call gives Load and Shown time to finish.
        Antworten(Sub()
                      Form.Show()
                      Warten(300)
                  End Sub, {}, Form)
        Return Form
    End Function

    ''' <summary>Opens FrmEinstSync in a mode and refreshes its field list ("Feldliste aktualisieren", answered Yes).</summary>
    Friend Function EinstSync_mit_Feldliste(ByVal Modus As EinstFormluarAufrufName) As FrmEinstSync
        Dim Form As FrmEinstSync = EinstSync_oeffnen(Modus)
        ' Exactly one dialog may appear, the refresh confirmation. Anything else fails with all
        ' dialog texts joined as the message.
        Dim Texte = Antworten(Sub() Form.CmdFeldListeAktualisieren.PerformClick(), {DialogResult.Yes}, Form)
        Assert.True(Texte.Count = 1 AndAlso Texte(0).Contains("Soll die Feldliste aktualisiert werden?"), String.Join(" / ", Texte))
        Return Form
    End Function

    Friend Sub Schliessen(ByVal Form As Form)
        ' The form closes inside Antworten so dialogs raised on closing are dismissed. Dispose
        ' follows, so the test leaves no live form behind.
        Antworten(Sub() Form.Close(), {}, Form)
        Form.Dispose()
    End Sub

    ''' <summary>The shop database settings (page "OXID MySQL") pointing at the local MariaDB.</summary>
    Friend Sub MySQL_einstellen()
        ' The values match the fixed connection string in MySQL_Ausfuehren and MySQL_Wert, so the
        ' form and the helpers use the same shop database.
        FBSetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPort", FBProgramParameterType.INTEGER, 3306, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLDataBase", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        ' The hash is cleared only after all six parameters are written.
        FBHashProgrammParameter.Clear()
    End Sub

    ''' <summary>Types the demo record number into the preview box and waits for its timer.</summary>
    Friend Sub Vorschaunummer_setzen(ByVal Form As FrmEinstSync, ByVal Nummer As String)
        ' Clearing the text first forces a change event even when the same number is entered
        ' again, so the timer always restarts.
        Form.ComboVorschauDemoNr.Text = ""
        Form.ComboVorschauDemoNr.Text = Nummer
        Antworten(Sub() Warten(1400), {}, Form)
    End Sub

    ''' <summary>Clicks the grid row of a target field (column 1), as the user does.</summary>
    Friend Sub Zeile_anklicken(ByVal Form As FrmEinstSync, ByVal Feldname As String)
        Dim Grid As DataGridView = Form.DGVFelder.Grid
        ' The FELDNAME column is found by its DataPropertyName, ignoring case, not by position.
        Dim Spalte As Integer = Grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) String.Equals(c.DataPropertyName, "FELDNAME", StringComparison.OrdinalIgnoreCase)).Index
        ' First throws if no row carries the field name, which fails the test.
        Dim Zeile As DataGridViewRow = Grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) String.Equals(CStr(r.Cells(Spalte).Value), Feldname, StringComparison.OrdinalIgnoreCase))
        ' Column 1 is set as the current cell, which is also the column passed to the click below.
        Grid.CurrentCell = Zeile.Cells(1)
        ' Setting CurrentCell does not raise CellClick, so the protected OnCellClick is invoked by
        ' reflection to run the form's row-change handling.
        Dim Klick = GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Antworten(Sub() Klick.Invoke(Grid, {New DataGridViewCellEventArgs(1, Zeile.Index)}), {}, Form)
    End Sub

    ''' <summary>The non-empty lines of a preview text.</summary>
    Friend Function Zeilen(ByVal Text As String) As String()
        ' vbCr(0) and vbLf(0) are the single characters. With RemoveEmptyEntries, "a" CR CR LF "b"
        ' gives {"a","b"}.
        Return Text.Split({vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Runs Aktion; every modal dialog that opens meanwhile (other than the forms given) is
    ''' answered with the next of Antwortliste (the button with that DialogResult; a String is
    ''' typed into the dialog's text box and answered OK), or closed when the list is used up.
    ''' Returns the dialogs' titles and texts.
    ''' </summary>
    Friend Function Antworten(ByVal Aktion As Action, ByVal Antwortliste As Object(), ParamArray Bleiben As Form()) As List(Of String)
        Dim Texte As New List(Of String)
        ' One queue serves every dialog, so answers are used up in the order the dialogs appear.
        Dim Offen As New Queue(Of Object)(Antwortliste)
        ' A WinForms timer ticks on the UI thread. A modal dialog runs its own message loop, so
        ' ticks arrive while Aktion waits in ShowDialog.
        Dim Uhr As New Timer With {.Interval = 150}
        AddHandler Uhr.Tick, Sub()
                                 ' A snapshot is taken with ToList because closing a dialog
                                 ' changes Application.OpenForms during the loop.
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     ' Only modal forms are handled. The forms passed as Bleiben
                                     ' are skipped even if modal.
                                     If Not f.Modal OrElse Bleiben.Contains(f) Then Continue For
                                     ' A dialog with a private msgbox_text field reports that
                                     ' field. Any other dialog reports the joined text of all its
                                     ' controls.
                                     Dim Feld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                     Texte.Add(f.Text & ": " & If(IsNothing(Feld), String.Join(" ", AlleControls(f).Select(Function(c) c.Text)), CStr(Feld.GetValue(f))))
                                     Dim Knopf As Button = Nothing
                                     If Offen.Count > 0 Then
                                         Dim Antwort As Object = Offen.Dequeue()
                                         ' OK is the default target. A DialogResult answer
                                         ' replaces it, while a String answer types the text and
                                         ' keeps OK.
                                         Dim Gesucht As DialogResult = DialogResult.OK
                                         If TypeOf Antwort Is String Then
                                             ' The string goes into the dialog's first text box in
                                             ' control order. A dialog without one just gets OK
                                             ' pressed.
                                             Dim Eingabe As TextBox = AlleControls(f).OfType(Of TextBox)().FirstOrDefault()
                                             If Not IsNothing(Eingabe) Then Eingabe.Text = CStr(Antwort)
                                         Else
                                             Gesucht = CType(Antwort, DialogResult)
                                         End If
                                         Knopf = AlleControls(f).OfType(Of Button)().FirstOrDefault(Function(b) b.DialogResult = Gesucht)
                                     End If
                                     ' The dialog is closed when no answer is left or no button
                                     ' carries the wanted result.
                                     If IsNothing(Knopf) Then f.Close() Else Knopf.PerformClick()
                                 Next
                             End Sub
        Uhr.Start()
        Try
            Aktion()
        Finally
            ' The timer is stopped in Finally, so it never answers dialogs opened after Aktion
            ' returns or throws.
            Uhr.Stop()
            Uhr.Dispose()
        End Try
        Return Texte
    End Function

    ''' <summary>
    ''' Runs Aktion and answers the List &amp; Label formula dialog it opens: types Formel and
    ''' presses OK (Abbrechen: Cancel). Returns the dialog's title.
    ''' </summary>
    Friend Function Formeldialog_beantworten(ByVal Aktion As Action, ByVal Formel As String, ByVal Form As Form, Optional ByVal Abbrechen As Boolean = False) As List(Of String)
        Dim Texte As New List(Of String)
        Dim Uhr As New Timer With {.Interval = 150}
        AddHandler Uhr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     ' Every modal form except the given one counts as the formula
                                     ' dialog.
                                     If Not f.Modal OrElse f Is Form Then Continue For
                                     Texte.Add(f.Text)
                                     ' The formula box is the first multiline text box that is not
                                     ' read-only. If there is none, nothing is typed but a button
                                     ' is still pressed.
                                     Dim Formelfeld As TextBox = AlleControls(f).OfType(Of TextBox)().FirstOrDefault(Function(t) t.Multiline AndAlso Not t.ReadOnly)
                                     If Not IsNothing(Formelfeld) Then Formelfeld.Text = Formel
                                     ' Cancel is chosen when Abbrechen is set, so the typed
                                     ' formula is discarded.
                                     Dim Knopf As Button = AlleControls(f).OfType(Of Button)().FirstOrDefault(Function(b) b.DialogResult = If(Abbrechen, DialogResult.Cancel, DialogResult.OK))
                                     If IsNothing(Knopf) Then f.Close() Else Knopf.PerformClick()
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

    Friend Function AlleControls(ByVal c As Control) As List(Of Control)
        Dim Liste As New List(Of Control)
        ' The search is depth-first: each control comes before its children, so first-match
        ' lookups prefer outer controls.
        For Each k As Control In c.Controls
            Liste.Add(k)
            Liste.AddRange(AlleControls(k))
        Next
        Return Liste
    End Function

    ''' <summary>A shop customer with one order and one order position (parameterised SQL).</summary>
    Friend Sub Shopdaten_anlegen()
        ' Deleting first lets the inserts succeed even if an earlier failed run of this process
        ' left rows behind.
        Shopdaten_loeschen()
        ' Values bind by position to @a, @b and onward, following MySQL_Ausfuehren's naming.
        MySQL_Ausfuehren("insert into oxuser (OXID,OXUSERNAME,OXFNAME,OXLNAME,OXCITY,OXCOUNTRYID) values (@a,@b,@c,@d,@e,@f)",
                         Kunde, Kunde & "@example.org", "Anna", "Tester", "Köln", "a7c40f631fc920687.20179984")
        MySQL_Ausfuehren("insert into oxorder (OXID,OXUSERID,OXORDERDATE,OXORDERNR,OXBILLFNAME,OXBILLLNAME,OXBILLCITY,OXBILLCOUNTRYID,OXPAYMENTTYPE,OXDELTYPE) values (@a,@b,@c,@d,@e,@f,@g,@h,@i,@j)",
                         Bestellung, Kunde, New Date(2026, 12, 14, 10, 11, 12), Bestellnummer, "Anna", "Tester", "Köln", "a7c40f631fc920687.20179984", "oxidinvoice", "oxidstandard")
        ' The quantity 2 is what the theory's position formula renders as "KB-500 x 2".
        MySQL_Ausfuehren("insert into oxorderarticles (OXID,OXORDERID,OXARTNUM,OXTITLE,OXAMOUNT,OXBPRICE,OXNPRICE) values (@a,@b,@c,@d,@e,@f,@g)",
                         Position, Bestellung, "KB-500", "Kaffeebohnen 500 g", 2, 12.9, 12.06)
    End Sub

    Friend Sub Shopdaten_loeschen()
        ' Rows go from position to order to customer, the reverse of the order in which they were
        ' inserted.
        MySQL_Ausfuehren("delete from oxorderarticles where OXID=@a", Position)
        MySQL_Ausfuehren("delete from oxorder where OXID=@a", Bestellung)
        MySQL_Ausfuehren("delete from oxuser where OXID=@a", Kunde)
    End Sub

    ''' <summary>
    ''' büro+ and shop settings for an Artikel page, and its mapping row (one of the rows the
    ''' settings database's schema script provides) when the database lacks it.
    ''' </summary>
    Friend Sub Seite_vorbereiten(ByVal Feldname As String, ByVal Zieltabelle As String, Optional ByVal Preisgruppe As String = Nothing)
        TestUmgebung.BP_vorbereiten()
        MySQL_einstellen()
        ' A row is inserted only when the field and table pair is missing, so existing formulas
        ' are never overwritten here.
        If CInt(FB_Wert("select count(*) from FELDZUWEISUNGEN where FELDNAME=@p0 and ZIELTABELLE=@p1", Feldname, Zieltabelle)) = 0 Then
            ' A missing Preisgruppe is bound as DBNull, giving a NULL price group.
            FB_Ausfuehren("insert into FELDZUWEISUNGEN (FELDNAME, FELDTYP, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, VORGABE, UPORDOWN, PRICEGROUP) values (@p0, 'STRING', 'ARTIKEL', @p1, '', '', 'UP', @p2)",
                          Feldname, Zieltabelle, Preisgruppe)
        End If
    End Sub

    ''' <summary>The formulas of a target table's mappings (by ID), to put back after a page saved its own.</summary>
    Friend Function Zuweisungen_merken(ByVal Zieltabelle As String) As Dictionary(Of Integer, Object)
        Dim Formeln As New Dictionary(Of Integer, Object)
        Using Con As New FbConnection(FBcsb.ToString)
            Con.Open()
            Using Cmd As New FbCommand("select ID, FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE=@p0", Con)
                Cmd.Parameters.AddWithValue("@p0", Zieltabelle)
                Using Leser As FbDataReader = Cmd.ExecuteReader()
                    Do While Leser.Read()
                        ' NULL formulas are kept as DBNull in the dictionary.
                        ' Zuweisungen_zuruecksetzen converts them back.
                        Formeln(CInt(Leser("ID"))) = Leser("FELDZUWEISUNG")
                    Loop
                End Using
            End Using
        End Using
        Return Formeln
    End Function

    Friend Sub Zuweisungen_zuruecksetzen(ByVal Formeln As Dictionary(Of Integer, Object))
        For Each Eintrag As KeyValuePair(Of Integer, Object) In Formeln
            ' DBNull becomes Nothing so it compares equal to FB_Wert's result for NULL. Only rows
            ' that actually changed are updated.
            Dim Wert As Object = If(IsDBNull(Eintrag.Value), Nothing, Eintrag.Value)
            If Not Equals(Wert, FB_Wert("select FELDZUWEISUNG from FELDZUWEISUNGEN where ID=@p0", Eintrag.Key)) Then
                FB_Ausfuehren("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0 where ID=@p1", Wert, Eintrag.Key)
            End If
        Next
    End Sub

    ''' <summary>Shows a settings page (Load and Shown) as the navigator does.</summary>
    Friend Sub Seite_oeffnen(ByVal Form As Form)
        ' The page is shown the same way as in EinstSync_oeffnen: any startup dialogs are
        ' dismissed and Load and Shown get time to run.
        Antworten(Sub()
                      Form.Show()
                      Warten(300)
                  End Sub, {}, Form)
    End Sub

    Friend Sub MySQL_Ausfuehren(ByVal SQL As String, ParamArray Werte As Object())
        ' A new connection is opened for each call, and Using closes it even when the command
        ' throws.
        Using Con As New MySqlConnection("server=127.0.0.1;port=3306;user id=oxid;password=oxid;database=oxid;charset=utf8")
            Con.Open()
            Using Cmd As New MySqlCommand(SQL, Con)
                For i As Integer = 0 To Werte.Length - 1
                    ' Parameter names come from the index: i = 0 gives @a and i = 2 gives @c.
                    Cmd.Parameters.AddWithValue("@" & ChrW(AscW("a"c) + i), Werte(i))
                Next
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Friend Function MySQL_Wert(ByVal SQL As String) As Object
        Using Con As New MySqlConnection("server=127.0.0.1;port=3306;user id=oxid;password=oxid;database=oxid;charset=utf8")
            Con.Open()
            Using Cmd As New MySqlCommand(SQL, Con)
                ' ExecuteScalar returns the first column of the first row. Unlike FB_Wert, DBNull
                ' is passed through unchanged.
                Return Cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Friend Function FB_Wert(ByVal SQL As String, ParamArray Parameter As Object()) As Object
        Using Con As New FbConnection(FBcsb.ToString)
            Con.Open()
            Using Cmd As New FbCommand(SQL, Con)
                For i As Integer = 0 To Parameter.Length - 1
                    ' Nothing becomes DBNull.Value, since a parameter needs an explicit database
                    ' null.
                    Cmd.Parameters.AddWithValue("@p" & i.ToString, If(Parameter(i), DBNull.Value))
                Next
                Dim Wert As Object = Cmd.ExecuteScalar()
                ' DBNull turns into Nothing, so callers can compare a NULL column with Nothing or
                ' use If(x, default).
                Return If(IsDBNull(Wert), Nothing, Wert)
            End Using
        End Using
    End Function

    Friend Sub FB_Ausfuehren(ByVal SQL As String, ParamArray Parameter As Object())
        Using Con As New FbConnection(FBcsb.ToString)
            Con.Open()
            Using Cmd As New FbCommand(SQL, Con)
                For i As Integer = 0 To Parameter.Length - 1
                    ' Parameters bind as @p0, @p1 and onward, matching the placeholders in the
                    ' callers' SQL.
                    Cmd.Parameters.AddWithValue("@p" & i.ToString, If(Parameter(i), DBNull.Value))
                Next
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
