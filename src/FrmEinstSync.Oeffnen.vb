' Prepares the field-mapping settings form for one synchronisation direction, chosen by
' EinstFormName, each time it is shown. The Shown handler reads the direction's grid layout and
' stored preview record number from program parameters and adjusts the controls. It then loads up
' to 10 sample records: download directions query shop tables into the dataset table "oxlimit",
' and upload directions read key and search text from a local record source. Those samples fill
' the preview combo, after which DGVFuellen loads the direction's mapping rows into DGVFelder and
' rebuilds HashSpaltenindex. The later colouring and first-row display depend on that rebuilt
' column map, so DGVFuellen must run first; every failure jumps to auchraus, which logs
' HilfsString.
Option Explicit On


Partial Public Class FrmEinstSync
    Inherits System.Windows.Forms.Form

    Private Sub FrmEinstSync_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Starts as a plain object and only holds the array of sample rows after an upload case
        ' has read its chunk.
        Dim wert As Object = New Object
        GetAlleFormularControls(Me)
        Formular_DontShowIDEInformation(Me)
        ' Both shared flags start false on every opening, regardless of what an earlier use of the
        ' form left in them.
        LupenFeldercheck = False

        'Forms mit nur 1 Datensatz zur Konfiguration
        CmdFeldListeAktualisieren.Enabled = True
        CmdCheckAllForErrors.Enabled = True
        DGVFelder.Enabled = True
        ChkFeldNoUpdate.Enabled = True
        ChkFeldNoUpdate.Visible = True
        ChkHTML.Enabled = True
        ChkHTML_Schriftart.Enabled = True
        Chkinaktiv.Enabled = True
        TxtFeldzuweisung.Enabled = True
        LblVorschau.Enabled = True
        CmdLL_FX.Enabled = True
        CmdVorgabe.Enabled = True
        ComboVorschauDemoNr.Enabled = True
        ' A zero size hides the label without changing Visible; the download cases use the same
        ' trick for the HTML check boxes.
        LblFeldname.Size = New Size(0, 0)

        Strg_C_gedrückt = False

        Dim laufwerte As Integer
        Dim Abfrage As String
        Dim anzahldsMusterdaten, laufinteger As Integer
        Dim LLLayout As String
        Dim VorschauDemoNr As String
        Dim HilfsString As String
        Dim anzahldsMuster As Integer
        Dim musterArray As Array
        Dim musterZeile As Object()

        ' Each case sets the layout parameter, the preview number, the label caption and the
        ' button visibility, then loads samples. CmdSearchID ends up visible only for the four
        ' download cases, CmdAssistent is hidden in all of them, and only the download cases
        ' shrink the HTML check boxes.
        Select Case EinstFormName

            Case EinstFormluarAufrufName.ADRESSEDOWNLOAD
                Protokoll.WriteEntry("Modul: Einstellungen->Adresse Download wurde aufgerufen", 999)
                LLLayout = FBGetProgrammParameter("LAYOUT_ADRESSE_DOWNLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                VorschauDemoNr = StringNOTDBNull(FBGetProgrammParameter("OXVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
                ChkHTML.Size = New Size(0, 0)                           'ist aktuell gesperrt lt büro+
                ChkHTML_Schriftart.Size = New Size(0, 0)                'ist aktuell gesperrt lt büro+
                LblVorschauDemoNr.Text = "Kunde"
                CmdAssistent.Visible = False
                CmdSearchID.Visible = True
                ' Repaints so the new caption and visibility are shown before the database query
                ' runs.
                Refresh()

                'MySQL befragen - bpdemokundennr holen
                Abfrage = "Select `oxuser`.`oxid` as id,"
                ' COALESCE turns null parts into empty strings so concat still returns text; e.g.
                ' first name null, last name "X", city "Y" gives " X - Y".
                Abfrage += " concat(COALESCE(`oxuser`.`oxfname`,''), ' ',COALESCE(`oxuser`.`oxlname`,''),' - ', COALESCE(`oxuser`.`oxcity`,'')) As Wert1"
                Abfrage += " from `oxuser`"
                ' At most 10 rows are fetched, with no ORDER BY, so they are only examples for the
                ' preview list.
                Abfrage += " limit 10;"
                MySQLFillDataset("oxlimit", MySQLDataAdapter_OXLimit, "", Abfrage, "")
                ' A missing "oxlimit" table means the fill produced nothing. The query is appended
                ' to HilfsString after the message box, so only the log at auchraus records it.
                If IsNothing(MySQLDataset.Tables("oxlimit")) Then
                    HilfsString = "Fehler beim Öffnen des Formulars: Adresse --> Download"
                    HilfsString += "Die Select Abfrage ergibt 0 Datensätze! (Siehe Protokoll)" & vbNewLine 'CRLF
                    HilfsString += "Gibt es die Tabelle oxuser überhaupt in der Datenbank?" & vbNewLine 'CRLF
                    HilfsString += "Legen Sie mindestens eine Kundenbestellung im Shop an!"
                    MessageBox.Show(HilfsString)
                    HilfsString = HilfsString & vbNewLine & Abfrage
                    GoTo auchraus
                End If
                ' laufwerte is only assigned in the download cases; the test after the Select
                ' relies on it staying 0 in the upload cases.
                laufwerte = MySQLDataset.Tables("oxlimit").Rows.Count
                If laufwerte = 0 Then
                    HilfsString = "Es konnten keine Kundendaten als Muster aus dem Shop eingelesen werden." + vbNewLine
                    HilfsString += "Legen Sie mindestens eine Kundenbestellung im Shop an!"
                    MessageBox.Show(HilfsString)
                    HilfsString = HilfsString & vbNewLine & Abfrage
                    GoTo auchraus
                End If

            Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK
                Protokoll.WriteEntry("Modul: Einstellungen->Adresse Download ohne Kundenkonto wurde aufgerufen", 999)
                LLLayout = FBGetProgrammParameter("LAYOUT_ADRESSE_DOWNLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                ' Shares the address layout parameter with the normal address download but keeps
                ' its own preview record number.
                VorschauDemoNr = StringNOTDBNull(FBGetProgrammParameter("OXVORSCHAUDEMOADRNROHNEKK", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
                ChkHTML.Size = New Size(0, 0)                           'ist aktuell gesperrt lt büro+
                ChkHTML_Schriftart.Size = New Size(0, 0)                'ist aktuell gesperrt lt büro+
                LblVorschauDemoNr.Text = "Kunde"
                CmdAssistent.Visible = False
                CmdSearchID.Visible = True
                Refresh()

                'MySQL befragen - bpdemokundennr holen
                Abfrage = "Select `oxorder`.`oxuserid` as id,"
                Abfrage += " concat(COALESCE(`oxorder`.`oxbillfname`,''), ' ',COALESCE(`oxorder`.`oxbilllname`,''),' - ', COALESCE(`oxorder`.`oxbillcity`,'')) As Wert1"
                Abfrage += " from `oxorder`"
                Abfrage += " limit 10;"
                MySQLFillDataset("oxlimit", MySQLDataAdapter_OXLimit, "", Abfrage, "")
                If IsNothing(MySQLDataset.Tables("oxlimit")) Then
                    HilfsString = "Fehler beim Öffnen des Formulars: Adresse --> Download ohne Kundenkonto"
                    HilfsString += "Die Select Abfrage ergibt 0 Datensätze! (Siehe Protokoll)" & vbNewLine 'CRLF
                    HilfsString += "Gibt es die Tabelle oxorder überhaupt in der Datenbank?" & vbNewLine 'CRLF
                    HilfsString += "Legen Sie mindestens eine Kundenbestellung im Shop an, bei der hinterlegt wird: Kein Kundenkonto anlegen!"
                    MessageBox.Show(HilfsString)
                    HilfsString = HilfsString & vbNewLine & Abfrage
                    GoTo auchraus
                End If
                laufwerte = MySQLDataset.Tables("oxlimit").Rows.Count
                If laufwerte = 0 Then
                    HilfsString = "Es konnten keine Kundendaten als Muster aus dem Shop eingelesen werden." + vbNewLine
                    HilfsString += "Legen Sie mindestens eine Kundenbestellung im Shop an, bei der hinterlegt wird: Kein Kundenkonto anlegen!"
                    MessageBox.Show(HilfsString)
                    HilfsString = HilfsString & vbNewLine & Abfrage
                    GoTo auchraus
                End If


            Case EinstFormluarAufrufName.ADRESSEUPLOAD
                Protokoll.WriteEntry("Modul: Einstellungen->Adresse Upload wurde aufgerufen", 999)
                LLLayout = FBGetProgrammParameter("LAYOUT_ADRESSE_UPLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                VorschauDemoNr = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
                LblVorschauDemoNr.Text = "Adresse"
                CmdAssistent.Visible = False
                CmdSearchID.Visible = False
                Refresh()
                'Muster-Feldwerte in Einstellungen zuweisen
                If BPAdressen.IsRanged = True Then
                    BPAdressen.CancelRange()
                End If
                BPAdressen.First()
                ' With no records there is nothing to preview, so the form stops here and logs the
                ' message.
                If BPAdressen.RecordCount = 0 Then
                    HilfsString = "Bitte legen Sie im büro+ eine Adresse an - nur so können Sie die Funktionsweise richtig erkennen."
                    MessageBox.Show(HilfsString)
                    GoTo auchraus
                End If
                ' The two fields requested here become positions 0 and 1 of each sample row, which
                ' the combo-filling loop below reads. The returned value is only passed on to the
                ' chunk read with size 10, and the loop treats anzahldsMuster as the number of
                ' rows delivered in wert.
                anzahldsMusterdaten = BPAdressen.AcquireFieldList("AdrNr:String,Suchbeg:Text")
                wert = BPAdressen.ReadFieldListValuesChunk(anzahldsMusterdaten, 10, anzahldsMuster)

            Case EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD
                Protokoll.WriteEntry("Modul: Einstellungen->Kategorie Upload wurde aufgerufen", 999)
                LLLayout = FBGetProgrammParameter("LAYOUT_KATEGORIE_UPLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                VorschauDemoNr = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOKATEGORIENR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
                LblVorschauDemoNr.Text = "Artikelkategorie"
                CmdAssistent.Visible = False
                CmdSearchID.Visible = False
                Refresh()
                'Muster-Feldwerte in Einstellungen zuweisen
                If BPArtikelkategorien.IsRanged = True Then
                    BPArtikelkategorien.CancelRange()
                End If
                BPArtikelkategorien.First()
                If BPArtikelkategorien.RecordCount = 0 Then
                    HilfsString = "Bitte legen Sie im büro+ eine Artikelkategorie an - nur so können Sie die Funktionsweise richtig erkennen."
                    MessageBox.Show(HilfsString)
                    GoTo auchraus
                End If

                anzahldsMusterdaten = BPArtikelkategorien.AcquireFieldList("Nr:Integer,Bez:Text")
                wert = BPArtikelkategorien.ReadFieldListValuesChunk(anzahldsMusterdaten, 10, anzahldsMuster)

            Case EinstFormluarAufrufName.ARTIKELUPLOAD
                Protokoll.WriteEntry("Modul: Einstellungen->Artikel Upload wurde aufgerufen", 999)
                LLLayout = FBGetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                VorschauDemoNr = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
                LblVorschauDemoNr.Text = "Artikel"
                CmdAssistent.Visible = False
                CmdSearchID.Visible = False
                Refresh()
                'Muster-Feldwerte in Einstellungen zuweisen
                If BPArtikel.IsRanged = True Then
                    BPArtikel.CancelRange()
                End If
                BPArtikel.First()
                If BPArtikel.RecordCount = 0 Then
                    HilfsString = "Bitte legen Sie im büro+ einen Artikel an - nur so können Sie die Funktionsweise richtig erkennen."
                    MessageBox.Show(HilfsString)
                    GoTo auchraus
                End If

                anzahldsMusterdaten = BPArtikel.AcquireFieldList("ArtNr:String,Suchbeg:Text")
                wert = BPArtikel.ReadFieldListValuesChunk(anzahldsMusterdaten, 10, anzahldsMuster)

            Case EinstFormluarAufrufName.HERSTELLERUPLOAD
                Protokoll.WriteEntry("Modul: Einstellungen->Hersteller Upload wurde aufgerufen", 999)
                LLLayout = FBGetProgrammParameter("LAYOUT_HERSTELLER_UPLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                ' The manufacturer case reads the same preview parameter and the same address
                ' source as the address upload, so both forms share one stored preview number.
                VorschauDemoNr = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
                LblVorschauDemoNr.Text = "Hersteller"
                CmdAssistent.Visible = False
                CmdSearchID.Visible = False
                Refresh()
                'Muster-Feldwerte in Einstellungen zuweisen
                If BPAdressen.IsRanged = True Then
                    BPAdressen.CancelRange()
                End If
                BPAdressen.First()
                If BPAdressen.RecordCount = 0 Then
                    HilfsString = "Bitte legen Sie im büro+ eine Adresse an - nur so können Sie die Funktionsweise richtig erkennen."
                    MessageBox.Show(HilfsString)
                    GoTo auchraus
                End If
                anzahldsMusterdaten = BPAdressen.AcquireFieldList("AdrNr:String,Suchbeg:Text")
                wert = BPAdressen.ReadFieldListValuesChunk(anzahldsMusterdaten, 10, anzahldsMuster)


            Case EinstFormluarAufrufName.VORGANGDOWNLOAD
                Protokoll.WriteEntry("Modul: Einstellungen->Vorgang Download wurde aufgerufen", 999)
                ' Order and order-position download read the same layout parameter, so they load
                ' the same stored column order.
                LLLayout = FBGetProgrammParameter("LAYOUT_VORGANG", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                VorschauDemoNr = StringNOTDBNull(FBGetProgrammParameter("OXVORSCHAUDEMOORDERNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
                ChkHTML.Size = New Size(0, 0)                           'ist aktuell gesperrt lt büro+
                ChkHTML_Schriftart.Size = New Size(0, 0)                'ist aktuell gesperrt lt büro+
                LblVorschauDemoNr.Text = "Bestellung"
                CmdAssistent.Visible = False
                CmdSearchID.Visible = True
                Refresh()

                'MySQL befragen - bpdemokundennr holen
                Abfrage = "Select oxid as id,"
                ' Order date is appended so several orders from the same customer can be told
                ' apart in the list.
                Abfrage += " concat(COALESCE(`oxorder`.`oxbillfname`,''), ' ',COALESCE(`oxorder`.`oxbilllname`,''),' - ', COALESCE(`oxorder`.`oxbillcity`,''),'-',oxorder.oxorderdate) As Wert1"
                Abfrage += " from oxorder"
                Abfrage += " limit 10;"
                MySQLFillDataset("oxlimit", MySQLDataAdapter_OXLimit, "", Abfrage, "")
                If IsNothing(MySQLDataset.Tables("oxlimit")) Then
                    HilfsString = "Fehler beim Öffnen des Formulars: Vorgang --> Vorgang" + vbNewLine
                    HilfsString += "Die Select Abfrage ergibt 0 Datensätze! (Siehe Protokoll)" & vbNewLine 'CRLF
                    HilfsString += "Gibt es die Tabelle oxorder überhaupt in der Datenbank?" & vbNewLine 'CRLF
                    HilfsString += "Legen Sie mindestens eine Kundenbestellung im Shop an!"
                    MessageBox.Show(HilfsString)
                    HilfsString = HilfsString & vbNewLine & Abfrage
                    GoTo auchraus
                End If
                laufwerte = MySQLDataset.Tables("oxlimit").Rows.Count
                If laufwerte = 0 Then
                    HilfsString = "Es konnten keine Bestellungen als Muster aus dem Shop eingelesen werden." + vbNewLine
                    HilfsString += "Legen Sie mindestens eine Kundenbestellung im Shop an!"
                    MessageBox.Show(HilfsString)
                    HilfsString = HilfsString & vbNewLine & Abfrage
                    GoTo auchraus
                End If

            Case EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD
                Protokoll.WriteEntry("Modul: Einstellungen->Vorgangposition Download wurde aufgerufen", 999)
                LLLayout = FBGetProgrammParameter("LAYOUT_VORGANG", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                VorschauDemoNr = StringNOTDBNull(FBGetProgrammParameter("OXVORSCHAUDEMOORDERARTNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
                ChkHTML.Size = New Size(0, 0)                           'ist aktuell gesperrt lt büro+
                ChkHTML_Schriftart.Size = New Size(0, 0)                'ist aktuell gesperrt lt büro+
                LblVorschauDemoNr.Text = "Bestellposition"
                CmdAssistent.Visible = False
                CmdSearchID.Visible = True
                Refresh()

                'MySQL befragen - bpdemokundennr holen
                Abfrage = "Select oxid as id,"
                ' Positions are labelled by article number, title and timestamp, taken from
                ' oxorderarticles rather than from the order header.
                Abfrage += " concat(COALESCE(`oxorderarticles`.`oxartnum`,''), ' ',COALESCE(`oxorderarticles`.`oxtitle`,''),' - ', COALESCE(`oxorderarticles`.`oxtimestamp`,'')) As Wert1"
                Abfrage += " from oxorderarticles"
                Abfrage += " limit 10;"
                MySQLFillDataset("oxlimit", MySQLDataAdapter_OXLimit, "", Abfrage, "")
                If IsNothing(MySQLDataset.Tables("oxlimit")) Then
                    HilfsString = "Fehler beim Öffnen des Formulars: Vorgang --> Vorgangposition"
                    HilfsString += "Die Select Abfrage ergibt 0 Datensätze! (Siehe Protokoll)" & vbNewLine 'CRLF
                    HilfsString += "Gibt es die Tabelle oxorderarticles überhaupt in der Datenbank?" & vbNewLine 'CRLF
                    HilfsString += "Legen Sie mindestens eine Kundenbestellung im Shop an!"
                    MessageBox.Show(HilfsString)
                    HilfsString = HilfsString & vbNewLine & Abfrage
                    GoTo auchraus
                End If
                laufwerte = MySQLDataset.Tables("oxlimit").Rows.Count
                If laufwerte = 0 Then
                    HilfsString = "Es konnten keine Bestellungpositionen als Muster aus dem Shop eingelesen werden." + vbNewLine
                    HilfsString += "Legen Sie mindestens eine Kundenbestellung im Shop an!"
                    MessageBox.Show(HilfsString)
                    HilfsString = HilfsString & vbNewLine & Abfrage
                    GoTo auchraus
                End If
            Case Else
                ' Any value of EinstFormName not listed above shows this message and goes straight
                ' to logging, leaving the form unfilled.
                HilfsString = "Da stimmt was nicht beim Formularaufruf - Protokoll prüfen!" & vbNewLine
                HilfsString += "Der Aufrufparameter, welche Felder angezeigt werden sollen existiert nicht."
                MessageBox.Show(HilfsString)
                GoTo auchraus
        End Select

        ' Download cases only reach this point with laufwerte of at least 1, and upload cases
        ' leave laufwerte at 0. So the message can only appear when an upload case read zero
        ' sample rows.
        If anzahldsMuster = 0 And laufwerte = 0 Then
            HilfsString = "Es konnten keine Musterdaten im büro+ erkannt werden - bitte im Shop bzw. büro+ " &
                "zunächst wenigstens 1 Musterdatensatz für alle Bereiche anlegen."
            MessageBox.Show(HilfsString)
        Else
            ' The handler is detached while the items are cleared and the text is set, so those
            ' changes do not trigger a preview refresh before the grid exists.
            RemoveHandler ComboVorschauDemoNr.TextChanged, AddressOf ComboVorschauDemoNr_TextChanged
            ComboVorschauDemoNr.Items.Clear()
            Select Case EinstFormName
                Case EinstFormluarAufrufName.ADRESSEUPLOAD, EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD, EinstFormluarAufrufName.ARTIKELUPLOAD, EinstFormluarAufrufName.HERSTELLERUPLOAD
                    musterArray = wert
                    ' Runs zero times when anzahldsMuster is 0. Each element is an object array in
                    ' field-list order; e.g. a row ("4711", "Schrauben") becomes "4711 -
                    ' Schrauben".
                    For laufinteger = 0 To anzahldsMuster - 1
                        musterZeile = musterArray.GetValue(laufinteger)
                        HilfsString = StringNOTDBNull(musterZeile(0).ToString, "") & " - " & StringNOTDBNull(musterZeile(1).ToString, "")
                        Me.ComboVorschauDemoNr.Items.Add(HilfsString)
                    Next
                Case EinstFormluarAufrufName.ADRESSEDOWNLOAD, EinstFormluarAufrufName.VORGANGDOWNLOAD, EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK, EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD
                    For Each dr As DataRow In MySQLDataset.Tables("oxlimit").Rows
                        ' "id" and "Wert1" are the aliases defined in the case's query, so every
                        ' download query must keep both names.
                        HilfsString = StringNOTDBNull((dr("id")), "") & " - " & StringNOTDBNull((dr("Wert1")), "")
                        Me.ComboVorschauDemoNr.Items.Add(HilfsString)
                    Next
            End Select

            'Vorschau-Drop-Down-Feld aktualisieren auf DemoDatensatzNummer aus den Projekteinstellungen
            Try
                ' A stored preview number is put in as plain text, without the " - " description
                ' the list items carry. Without one, the first sample is selected.
                If VorschauDemoNr <> "" Then
                    Me.ComboVorschauDemoNr.Text = VorschauDemoNr
                Else
                    Me.ComboVorschauDemoNr.SelectedIndex = 0
                End If
            Catch ex As Exception
            End Try


            'Die Liste mit den Feldnamen einlesen/aktualisieren
            Call DGVFuellen()
            ' Runs after DGVFuellen has bound the grid, so the stored column order from LLLayout
            ' is applied to the columns of the new data source.
            LightGrid_LoadColumnLayoutOrder(DGVFelder, LLLayout)

            Call Formular_CheckGesperrt()

            'Anzeige der Felder einfärben, bei denen, die Feldinhalte im Quell- und Zielsystem unterschiedlichen sind
            Call LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex("FELDZUWEISUNG"), HashSpaltenindex("VORGABE"), True)
            ' Re-attaching the handler does not fire it for the text already set, so the preview
            ' is refreshed once by the explicit call that follows.
            AddHandler ComboVorschauDemoNr.TextChanged, AddressOf ComboVorschauDemoNr_TextChanged
            Call ComboVorschauDemoNr_Textchange()

            ' The assignment preview is only refreshed when Formular_DGVShowFirstRow reports True.
            If Formular_DGVShowFirstRow(HashSpaltenindex) = True Then

                Call Feldzuweisung_Textchange()
            End If

            ' The caption width varies with the case, e.g. "Kunde" versus "Artikelkategorie", so
            ' the combo is moved to sit 5 pixels right of the label each time.
            Me.ComboVorschauDemoNr.Left = LblVorschauDemoNr.Left + LblVorschauDemoNr.Width + 5


        End If
        ' Leaving here keeps the successful path away from the error logging below.
        Exit Sub
auchraus:
        ' HilfsString holds the message shown, plus the SQL text in the query failure cases; the
        ' log call is skipped when no Protokoll object exists.
        If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry(HilfsString)

    End Sub

    ''' <summary>
    ''' Loads the mapping rows for the current EinstFormName into the dataset table FELDZUWEISUNGEN,
    ''' binds them to DGVFelder and rebuilds HashSpaltenindex. Called from the Shown handler and
    ''' expected to run before anything reads column indices.
    ''' </summary>
    Sub DGVFuellen()
        'Die Liste mit den Feldnamen einlesen/aktualisieren
        HashSpaltenindex.Clear()

        Dim sqlstr As String
        ' The WHERE clause is built from a per-direction target-table filter followed by the
        ' direction flag, and every branch ends with a trailing space so the later " and
        ' invisible=0" joins cleanly.
        sqlstr = "Select * from Feldzuweisungen where "
        Select Case EinstFormName

            Case EinstFormluarAufrufName.ADRESSEDOWNLOAD
                ' Address download covers the address record plus the four related target tables,
                ' each limited to rows flagged DOWN.
                sqlstr += "(ZIELTabelle='ADRESSE' or ZIELTabelle='ANSCHRIFT_RE' or ZIELTabelle='ANSCHRIFT_LI' or ZIELTabelle='ANSPRECHPARTNER_RE' or ZIELTabelle='ANSPRECHPARTNER_LI') AND "
                sqlstr += "UPORDOWN='DOWN' "

            Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK
                ' Uses the _OHNEKK variants of the same five target tables, so mappings without a
                ' customer account are kept apart from the normal address download.
                sqlstr += "(ZIELTabelle='ADRESSE_OHNEKK' or ZIELTabelle='ANSCHRIFT_RE_OHNEKK' or ZIELTabelle='ANSCHRIFT_LI_OHNEKK' or ZIELTabelle='ANSPRECHPARTNER_RE_OHNEKK' or Zieltabelle='ANSPRECHPARTNER_LI_OHNEKK') AND "
                sqlstr += "UPORDOWN='DOWN' "

            Case EinstFormluarAufrufName.ADRESSEUPLOAD
                ' Upload filters name shop tables as targets and require UPORDOWN='UP'.
                sqlstr += "(ZIELTabelle='oxuser' or ZIELTabelle='oxaddress' or ZIELTabelle='OXGROUPSADR') AND "
                sqlstr += "UPORDOWN='UP' "

            Case EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD
                ' oxobject2seodata is a target for categories, articles and manufacturers alike.
                ' The quelltabelle condition limits each form to its own SEO rows, e.g. categories
                ' only see rows whose source is ARTIKELKATEGORIEN.
                sqlstr += "(Zieltabelle='oxcategories' or (Zieltabelle='oxobject2seodata' and quelltabelle='ARTIKELKATEGORIEN')) AND "
                sqlstr += "UPORDOWN='UP' "

            Case EinstFormluarAufrufName.ARTIKELUPLOAD
                sqlstr += "(Zieltabelle='oxarticles' or Zieltabelle='oxartextends' or (Zieltabelle='oxobject2seodata' and quelltabelle='ARTIKEL') ) AND "
                sqlstr += "UPORDOWN='UP' "

            Case EinstFormluarAufrufName.HERSTELLERUPLOAD
                sqlstr += "(Zieltabelle='oxmanufacturers' or (Zieltabelle='oxobject2seodata' and quelltabelle='HERSTELLER')) AND "
                sqlstr += "UPORDOWN='UP' "

            Case EinstFormluarAufrufName.VORGANGDOWNLOAD
                sqlstr += "(Zieltabelle='VORGANG') AND "
                sqlstr += "UPORDOWN='DOWN' "

            Case EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD
                sqlstr += "(Zieltabelle='VORGANGPOSITION') AND "
                sqlstr += "UPORDOWN='DOWN' "

            ' Only a message is shown here; no filter text is added for an unknown value.
            Case Else
                MessageBox.Show("Kein 'EinstFormName' hinterlegt! (DGVFuellen)")
        End Select
        ' Rows marked invisible are never loaded, and sorting by feldname gives the grid a stable
        ' alphabetical order.
        sqlstr += " and invisible=0 "
        sqlstr += " order by feldname;"

        ' The filled table replaces the grid's data source below, so the rows the user sees come
        ' from this query alone.
        FBFillDataset("FELDZUWEISUNGEN", FBDataAdapter_FELDZUWEISUNGEN, "", sqlstr, "", Nothing, Nothing)
        ' HashSpaltenindex is replaced by the map Formular_DGVFuellen returns. The Shown handler
        ' reads entries such as "FELDZUWEISUNG" and "VORGABE" from it to find column positions.
        HashSpaltenindex = Formular_DGVFuellen(Nothing, "")

        DGVFelder.DataSource = FBDataset.Tables("FELDZUWEISUNGEN")
    End Sub

End Class
