Imports System.ComponentModel

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the worker thread and handles the manufacturer addresses flagged in
    ''' sync_n_hersteller. It first refreshes their change dates and runs the table comparison. For
    ''' every row with change N or C, it evaluates the configured field assignments and builds one
    ''' statement for oxmanufacturers and one for oxobject2seodata. It runs both statements on
    ''' MySQL, then writes the OXID back to sync_o_manufacturers. Cancellation is checked after
    ''' every field and every manufacturer; a cancel leaves the current manufacturer's statements
    ''' unexecuted.
    ''' </summary>
    Private Sub BGWUP_Hersteller_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWUP_Hersteller.DoWork
        ' The sender is cast so the method can report progress and poll CancellationPending on the
        ' same worker that raised the event.
        Dim BGW As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim SQL As String = ""
        ' Befehl_OXINSERT and Befehl_SEOINSERT hold either the column list of an INSERT or the SET
        ' list of an UPDATE, depending on IsInsert. The two VALUES strings are only read when
        ' building INSERT statements.
        Dim Befehl_OXINSERT As String = ""
        Dim Befehl_OXVALUES As String = ""
        Dim Befehl_SEOINSERT As String = ""
        Dim Befehl_SEOVALUES As String = ""
        Dim IsInsert As Boolean = False
        ' A single progress object is reused for every ReportProgress call; only its Art, counter
        ' and text fields are changed between reports.
        Dim BGWBP As New BGWProgress
        ' Holds the target table names that are passed to GetBenötigteZuweisungsVariablen to find
        ' out which variables the field assignments need.
        Dim WUArtikelliste As New HashSet(Of String)
        ' Set by the address scan: True while no default billing address has been found for the
        ' current manufacturer.
        Dim Fehler As Boolean = False
        Dim ArtikelAnzahl As Integer = 0
        Dim ArtikelParameter_ZuweisungsVarList As New HashSet(Of String)
        Dim ArtikelParameter_ZuweisungsVar As String = ""
        Dim DSBest As System.Data.DataRow
        Dim DSbp As System.Data.DataRow
        Dim Zielfeldinhalt_double As Double = 0.0#
        Dim Zielfeldinhalt As String = ""
        Dim IntegerZielFeld As Integer = 0
        Dim Rechdatum As DateTime = DateTime.MinValue
        Dim Bool As Boolean = False
        Dim Artikelnummer As String = ""
        ' Filled from the OXTIMESTAMP assignment and written as ltzaend into sync_o_manufacturers.
        ' It stays at the 01.01.1900 reset value when no such assignment yields a date.
        Dim Änderungsdatum As Date
        ' Set only when the OXID field assignment is processed. It is then used as the key in the
        ' UPDATE WHERE clauses, as OXOBJECTID for the SEO insert, and as the key of the
        ' sync_o_manufacturers row.
        Dim OXID_Of_Hersteller As String
        Dim Herstelleranzahl As Integer = 0
        ' Name of the address field whose text is used as OXID when ID encryption is off.
        Dim Zielabruf_Key As String = FBHashGetProgrammParameter("BPHSTADRSelFeld_WSHOPID", FBProgramParameterType.STRING).ToString
        ' When True, manufacturer images are put into FTPQUEUE instead of being uploaded directly
        ' through OXID_UPLOAD_IMAGE.
        Dim FTPverwenden As Boolean = CBool(FBHashGetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN))
        Dim CurrentParameter As String = ""
        ' OXID used for the FTPQUEUE SHOPID column. It is copied from OXID_Of_Hersteller either
        ' while an image is queued or after all fields are done.
        Dim ZielFeldInhalt_Besteller_OXID As String = ""
        ' With UseIDCrypto set, the OXID is generated from the address ID and the IDCrypto string
        ' instead of being read from an address field.
        Dim Use_Ox_IDCrypto As Boolean = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
        Dim Ox_IDCrypto As String = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        Dim Is_MehrherstellerVersion As Boolean = False
        ' Filled by the SCO_ZIELSHOP assignment. When it is still empty at shop-mapping time,
        ' every shop id from GetAllOxShopIds is used.
        Dim ziele_subshops As New HashSet(Of Integer)
        Dim Tabellenvergleich As BP_OXID_Tabellenvergleich_sync_struct

        If CSProgrammLizenz.EnterpriseEdition Then
            ' The shop-mapping step only runs when the license is Enterprise and the
            ' oxmanufacturers2shop table exists.
            If MySQLExistsTable("oxmanufacturers2shop") Then Is_MehrherstellerVersion = True
        End If

        BGWBP.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        BGWBP.Counter = 0
        BGWBP.Rekordanzahl = 0
        BGWBP.Labeltext = "Hersteller..."
        ' Initial report with zero counts, so the progress display shows the manufacturer step
        ' before any work starts.
        BGW.ReportProgress(0, BGWBP)

        ' Selects the rows whose ltzaend still has the 1900.01.01 value, which is the same
        ' placeholder date the date handling below treats as empty.
        SQL = "Select * from sync_n_hersteller where ltzaend='1900.01.01';"
        FBFillDataset("SYNC_N_HERSTELLER", FBDataAdapter_SYNC_N_Hersteller, "", SQL, "", Nothing, Nothing)
        'Sync_x_data Füllen
        If FBDataset.Tables("SYNC_N_HERSTELLER").Rows.Count = 0 Then
            Protokoll.WriteEntryProcedure("Keine neuen Hersteller zur Synchronisation vorhanden.", 999)
            ' Jumping to ende skips the whole upload part of this method for this run, including
            ' any rows with change N or C, and sets e.Result to 100.
            GoTo ende
        End If
        ' Any active range on the address table is removed, so the key search below covers all
        ' addresses.
        If BPAdressen.IsRanged Then BPAdressen.CancelRange()
        '-- das letzte Änderungsdatum aus büro+ übernehmen
        For Each DSBest In FBDataset.Tables("SYNC_N_HERSTELLER").Rows
            Artikelnummer = StringNOTDBNull(DSBest("ADRNR"), "")
            ' SetKey, assignment of the search value and GotoKey together position the address
            ' cursor on the record with this number. GotoKey returns False when no address
            ' matches.
            BPAdressen.Indices("Nr").Select()
            BPAdressen.SetKey()
            BPAdressen_AdrNr.AsString = Artikelnummer
            If BPAdressen.GotoKey Then
                ' Copies the address's Ltzaend into the sync row; a null value becomes 12/31/1899.
                ' Apostrophes in the address number are doubled so the string literal stays
                ' intact.
                SQL = "Update sync_n_hersteller set ltzaend='" & DateNOTDBNull(BPAdressen.Fields("Ltzaend").Value, #12/31/1899#).ToString & "' where adrnr = '" & Replacestr(Artikelnummer, "'", "''") & "';"
                FBExecuteSQLNonQuery(SQL)
                Protokoll.WriteEntry("Zur Herstelleradresse: " & Artikelnummer & " wurde das letzte Änderungsdatum aus büro+ geladen.", 10)
            Else
                ' An address that cannot be found keeps the 1900.01.01 value in its sync row, so
                ' it is selected again by the query above on the next run.
                Protokoll.WriteErrorEntry("Die Herstelleradresse: " & Artikelnummer & " kann im büro+ nicht gefunden werden!")
            End If
        Next
        '--die OXID Id's holen
        Tabellenvergleich.BPTabellenname = "SYNC_N_HERSTELLER"
        Tabellenvergleich.BPFeldname = "WSHOPID"
        Tabellenvergleich.OXIDTabellenname = "SYNC_o_manufacturers"
        Tabellenvergleich.OXIDFeldname = "OXID"
        Tabellenvergleich.Prüfdatum_String = "1900.1.1 01:08:06"
        ' Uses the table pair and field names set above. It is called before the change N/C rows
        ' are selected below.
        BP_OXID_DBCompare(Tabellenvergleich, CSProgrammLizenz.ModulGeschwindigkeit)

        '--die noch nicht übertragenen Hersteller in die OXID abgleichen
        '-- ist ähnlich wie der Artikelabgleich aufgebaut
        SQL = "Select WSHOPID,AdrNR,change,ltzaend from sync_n_Hersteller where " &
              "sync_n_Hersteller.change='N' or " &
              "sync_n_Hersteller.change='C';"
        ' N rows become INSERT statements and C rows become UPDATE statements in the loop below.
        FBFillDataset("sync_n_Hersteller", FBDataAdapter_SYNC_N_Hersteller, "", SQL, "", Nothing, Nothing)
        'Die Feldzuweisungen holen
        SQL = "Select * from Feldzuweisungen where " &
                     "(zielTabelle='oxmanufacturers' " &
                     "or (Quelltabelle='HERSTELLER' and Zieltabelle='oxobject2seodata')" &
                     ")" &
                     " and char_length(FELDZUWEISUNG )>0" &
                     " and UPPER(INAKTIV)<>'TRUE' " &
                     " and invisible=0 " &
                     " order by feldname;"
        ' Only active, visible, non-empty assignments are loaded, ordered by feldname. That order
        ' decides the field sequence: OXICON fields sort before OXID and OXTIMESTAMP sorts after
        ' it. So during an OXICON field the OXID is usually still empty.
        FBFillDataset("Feldzuweisungen_Manufacturers", 80, "", SQL, "", Nothing, Nothing)
        Herstelleranzahl = FBDataset.Tables("sync_n_Hersteller").Rows.Count
        If Herstelleranzahl = 1 Then
            ' Singular or plural status text: 1 gives the first text, while 0 or 5 give the
            ' second.
            Meldung = "1 Hersteller wird hinzugefügt/geändert."
        Else
            Meldung = Herstelleranzahl.ToString & " Hersteller werden hinzugefügt/geändert."
        End If
        BGWBP.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWBP.DGVStatusmeldung = Meldung
        BGWBP.Labeltext = "Hersteller"
        BGW.ReportProgress(0, BGWBP)
        ' Nothing to send; ende sets e.Result to 100 unless a cancellation is pending.
        If Herstelleranzahl = 0 Then GoTo ende

        WUArtikelliste.Clear()
        WUArtikelliste.Add("oxmanufacturers")
        WUArtikelliste.Add("oxobject2seodata")

        ArtikelParameter_ZuweisungsVarList.Clear()
        ' The returned set lists the variables the HERSTELLER assignments for both target tables
        ' need. It is passed on each time variables are loaded for an address.
        ArtikelParameter_ZuweisungsVarList = GetBenötigteZuweisungsVariablen(WUArtikelliste, Nothing, "HERSTELLER", "", True, Nothing)
        ' The comma-joined form is only used for the ANSCHRIFT substring test below.
        ArtikelParameter_ZuweisungsVar = String.Join(",", ArtikelParameter_ZuweisungsVarList)

        ' Called once before the loop, not once per manufacturer.
        LL_Define_Fields("ALLEFELDER", True)

        For Each DSBest In FBDataset.Tables("sync_n_Hersteller").Rows
            ' The stopwatch is restarted for each manufacturer.
            StopUhr.Reset()
            StopUhr.Start()
            ' The OXID holders are cleared so one manufacturer's OXID cannot leak into the next
            ' manufacturer's statements or its FTPQUEUE rows.
            OXID_Of_Hersteller = ""
            ZielFeldInhalt_Besteller_OXID = ""
            Änderungsdatum = CDate("01.01.1900")
            Artikelnummer = CType(DSBest("AdrNR"), String).Trim
            Meldung = "Herstelleradressnummer: " & Artikelnummer & " wird bearbeitet."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            'Artikeldatensatz suchen
            If BPAdressen.IsRanged Then BPAdressen.CancelRange()
            BPAdressen.Indices("Nr").Select()
            BPAdressen.SetKey()
            BPAdressen_AdrNr.AsString = Artikelnummer
            ' A sync entry without a matching address is deleted instead of retried, so it will
            ' not appear in later runs.
            If Not BPAdressen.GotoKey Then
                Meldung = "Es gab einen Fehler: Die Adresse: " & DSBest("AdrNR").ToString & " kann nicht gefunden werden - sie wird aus der Liste der Hersteller gelöscht."
                Protokoll.WriteErrorEntry(Meldung)
                SQL = "Delete from sync_n_hersteller where adrnr='" & Replacestr(DSBest("AdrNR").ToString, "'", "''") & "';"
                FBExecuteSQLNonQuery(SQL)
                GoTo nächsterHersteller
            End If

            'Damit die LL-Formeln funktionieren muss die Bpadresse in BRSbest gesetzt werden!!!!
            LL_GetVariables_From_BP("ADRESSEN", "ADRESSEN", True, ArtikelParameter_ZuweisungsVarList, False, CSProgrammLizenz.ModulGeschwindigkeit)
            ' Address data is only loaded when some needed variable name contains ANSCHRIFT in any
            ' letter case. Otherwise the address lookup is skipped entirely.
            If ArtikelParameter_ZuweisungsVar.ToUpper.Contains("ANSCHRIFT") Then
                BPAnschriften.Indices("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                ' With KeyFieldCount 1, only the AdrNr part of the AdrNrAnsNr index is searched.
                ' The cursor therefore lands on the first address record belonging to this address
                ' number.
                BPAnschriften.KeyFieldCount = 1
                BPAnschriften_AdrNr.AsString = Artikelnummer
                If Not BPAnschriften.GotoKey Then
                    Meldung = "Herstelleradresse: " & Artikelnummer & " soll hochgeladen werden - es ist aber keine einzige Anschrift vorhanden"
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    BGWBP.Art = BGWProgressArt.FEHLER
                    BGWBP.Meldung = Meldung
                    BGW.ReportProgress(0, BGWBP)
                    ' The manufacturer is skipped without writing anything, so its sync row keeps
                    ' change N or C and is processed again next time.
                    GoTo nächsterHersteller
                End If

                Do Until BPAnschriften.Eof Or (BPAnschriften_AdrNr.Text <> Artikelnummer)
                    If BooleanNotDBnull(BPAnschriften.Fields("StdReKZ").Value, False) Then
                        Fehler = False
                        Exit Do
                    Else
                        Fehler = True
                    End If
                    BPAnschriften.Next()
                Loop
                If Fehler Then
                    Meldung = "Zur Herstelleradresse: " & Artikelnummer & " kann keine standard Rechnungsanschrift gefunden werden."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    BGWBP.Art = BGWProgressArt.FEHLER
                    BGWBP.Meldung = Meldung
                    BGW.ReportProgress(0, BGWBP)
                    GoTo nächsterHersteller
                End If
                LL_GetVariables_From_BP("ADRESSEN_RE_ANSCHRIFT", "ADRESSEN_RE_ANSCHRIFT", False, ArtikelParameter_ZuweisungsVarList, False, CSProgrammLizenz.ModulGeschwindigkeit)
            End If


            '*******************************
            'Update oder Insert feststellen
            '********************************
            If DSBest("CHANGE").ToString = "N" Then
                ' New manufacturers get an INSERT with separate column and value lists. Every
                ' other change value, which means C here, gets an UPDATE with a SET list.
                IsInsert = True
                Befehl_OXINSERT = "Insert into oxmanufacturers ("
                Befehl_OXVALUES = ""
                Befehl_SEOINSERT = "Insert into oxobject2seodata ("
                Befehl_SEOVALUES = ""
            Else
                IsInsert = False
                Befehl_OXINSERT = "Update oxmanufacturers set "
                Befehl_SEOINSERT = "Update oxobject2seodata set "
                Befehl_SEOVALUES = ""
            End If
            '****************************************
            'Alle Daten neu füllen
            '****************************************
            '-------------------------------------------------------
            'Die Feldzuweisungen in alle Dataset aufnehmen
            '--------------------------------------------------------

            For Each DSbp In FBDataset.Tables("Feldzuweisungen_Manufacturers").Rows
                ' The Feldname column is the target column name. Fields flagged FELDNOUPDATE are
                ' written only on insert; on update the empty Then branch below skips them.
                CurrentParameter = DSbp("Feldname").ToString

                '-------------------
                '---insert/update---
                '-------------------
                If DSbp("FELDNOUPDATE").ToString.ToUpper = "TRUE" And IsInsert = False Then

                Else

                    ' Each branch evaluates the assignment expression, formats the result as a SQL
                    ' literal and appends it to the statement of the row's Zieltabelle. An
                    ' evaluation error skips only this field, and the statement is still run with
                    ' the remaining fields.
                    Select Case DSbp("FeldTyp").ToString.ToUpper
                        Case "DOUBLE"
                            Zielfeldinhalt_double = 0.0#
                            Try
                                ' A null result becomes 0.0.
                                Zielfeldinhalt_double = DoubleNOTDBNull(LL19.LL.EvaluateExpression(DSbp("Feldzuweisung").ToString, True), 0.0#)
                            Catch ex As Exception
                                Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & CurrentParameter & " zu machen. " & vbCrLf
                                Meldung = Meldung & "Das Zielfeld ist vom Typ: " & DSbp("FeldTyp").ToString & vbCrLf
                                Meldung = Meldung & "Die Zuweisung lautet: *" & DSbp("Feldzuweisung").ToString & "*" & vbCrLf
                                Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                                ' The failing field is simply left out of the statement, so on
                                ' update that column keeps its old value.
                                GoTo nächstesFeld
                            End Try

                            If IsInsert Then
                                Select Case DSbp("Zieltabelle").ToString.ToUpper
                                    Case "OXMANUFACTURERS"
                                        Befehl_OXINSERT &= CurrentParameter & ","
                                        ' ToString uses the current culture, so a comma decimal
                                        ' separator is turned into a dot. For example, 12,5 is
                                        ' written as 12.5.
                                        Befehl_OXVALUES &= Replacestr(Zielfeldinhalt_double.ToString(), ",", ".") & ","
                                    Case "OXOBJECT2SEODATA"
                                        Befehl_SEOINSERT &= CurrentParameter & ","
                                        Befehl_SEOVALUES &= Replacestr(Zielfeldinhalt_double.ToString(), ",", ".") & ","
                                End Select
                                ' The log level for each field comes from the PROTOKOLLSTUFE
                                ' column of the assignment.
                                Protokoll.WriteEntryProcedure("Hersteller(neu):" & CurrentParameter & ":" & Zielfeldinhalt_double.ToString, CInt(DSbp("PROTOKOLLSTUFE")))
                            Else
                                Select Case DSbp("Zieltabelle").ToString.ToUpper
                                    Case "OXMANUFACTURERS"
                                        Befehl_OXINSERT &= CurrentParameter & "=" & Replacestr(Zielfeldinhalt_double.ToString(), ",", ".") & ","
                                    Case "OXOBJECT2SEODATA"
                                        Befehl_SEOINSERT &= CurrentParameter & "=" & Replacestr(Zielfeldinhalt_double.ToString(), ",", ".") & ","
                                End Select
                                Protokoll.WriteEntryProcedure(DSbp("Zieltabelle").ToString.ToUpper & "(update):" & CurrentParameter & ":" & Zielfeldinhalt_double.ToString, CInt(DSbp("PROTOKOLLSTUFE")))
                            End If
                            '------------------------------
                            '-- binär/boolean feststellen --
                            '------------------------------
                        Case "BOOLEAN"
                            Bool = False
                            Try
                                ' A null result counts as False.
                                Bool = BooleanNotDBnull(LL19.LL.EvaluateExpression(DSbp("Feldzuweisung").ToString, True), False)
                            Catch ex As Exception
                                Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & CurrentParameter & " zu machen. " & vbCrLf
                                Meldung = Meldung & "Das Zielfeld ist vom Typ: " & DSbp("FeldTyp").ToString & vbCrLf
                                Meldung = Meldung & "Die Zuweisung lautet: *" & DSbp("Feldzuweisung").ToString & "*" & vbCrLf
                                Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                                GoTo nächstesFeld
                            End Try

                            If IsInsert Then
                                Select Case DSbp("Zieltabelle").ToString.ToUpper
                                    Case "OXMANUFACTURERS"
                                        Befehl_OXINSERT &= CurrentParameter & ","
                                        If Bool Then
                                            ' Booleans are stored as 1 or 0, not as TRUE or FALSE
                                            ' literals.
                                            Befehl_OXVALUES &= "1,"
                                            Protokoll.WriteEntryProcedure("Hersteller(neu):" & CurrentParameter & ":True", CInt(DSbp("PROTOKOLLSTUFE")))
                                        Else
                                            Befehl_OXVALUES &= "0,"
                                            Protokoll.WriteEntryProcedure("Hersteller(neu):" & CurrentParameter & ":False", CInt(DSbp("PROTOKOLLSTUFE")))
                                        End If
                                    Case "OXOBJECT2SEODATA"
                                        Befehl_SEOINSERT &= CurrentParameter & ","
                                        If Bool Then
                                            Befehl_SEOVALUES &= "1,"
                                            Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(neu):" & CurrentParameter & ":True", CInt(DSbp("PROTOKOLLSTUFE")))
                                        Else
                                            Befehl_SEOVALUES &= "0,"
                                            Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(neu):" & CurrentParameter & ":False", CInt(DSbp("PROTOKOLLSTUFE")))
                                        End If
                                End Select
                            Else
                                Select Case DSbp("Zieltabelle").ToString.ToUpper
                                    Case "OXMANUFACTURERS"
                                        If Bool Then
                                            ' On update the 1/0 value is written directly into the
                                            ' SET list as column=1 or column=0.
                                            Befehl_OXINSERT &= CurrentParameter & "=1,"
                                            Protokoll.WriteEntryProcedure("OXMANUFACTURERS(update):" & CurrentParameter & ":True", CInt(DSbp("PROTOKOLLSTUFE")))
                                        Else
                                            Befehl_OXINSERT &= CurrentParameter & "=0,"
                                            Protokoll.WriteEntryProcedure("OXMANUFACTURERS(update):" & CurrentParameter & ":False", CInt(DSbp("PROTOKOLLSTUFE")))
                                        End If
                                    Case "OXOBJECT2SEODATA"


                                        If Bool Then
                                            Befehl_SEOINSERT &= CurrentParameter & "=1,"
                                            Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(update):" & CurrentParameter & ":True", CInt(DSbp("PROTOKOLLSTUFE")))
                                        Else
                                            Befehl_SEOINSERT &= CurrentParameter & "=0,"
                                            Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(update):" & CurrentParameter & ":False", CInt(DSbp("PROTOKOLLSTUFE")))
                                        End If
                                End Select
                            End If
                        Case "INTEGER"
                            '------------------------------
                            '--integer feststellen --
                            '------------------------------
                            IntegerZielFeld = 0
                            Try
                                ' A null result becomes 0.
                                IntegerZielFeld = IntegerNotDBNull(LL19.LL.EvaluateExpression(DSbp("Feldzuweisung").ToString, True), 0)
                            Catch ex As Exception
                                Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & CurrentParameter & " zu machen. " & vbCrLf
                                Meldung = Meldung & "Das Zielfeld ist vom Typ: " & DSbp("FeldTyp").ToString & vbCrLf
                                Meldung = Meldung & "Die Zuweisung lautet: *" & DSbp("Feldzuweisung").ToString & "*" & vbCrLf
                                Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                                GoTo nächstesFeld
                            End Try

                            If IsInsert Then
                                Select Case DSbp("Zieltabelle").ToString.ToUpper
                                    Case "OXMANUFACTURERS"
                                        Befehl_OXINSERT &= CurrentParameter & ","
                                        ' Integer literals need no quoting or separator
                                        ' conversion, unlike the DOUBLE branch.
                                        Befehl_OXVALUES &= IntegerZielFeld.ToString & ","
                                    Case "OXOBJECT2SEODATA"
                                        Befehl_SEOINSERT &= CurrentParameter & ","
                                        Befehl_SEOVALUES &= IntegerZielFeld.ToString & ","
                                End Select
                                Protokoll.WriteEntryProcedure(DSbp("Zieltabelle").ToString.ToUpper & "(neu):" & CurrentParameter & ":" & IntegerZielFeld.ToString, CInt(DSbp("PROTOKOLLSTUFE")))
                            Else
                                Select Case DSbp("Zieltabelle").ToString.ToUpper
                                    Case "OXMANUFACTURERS"
                                        Befehl_OXINSERT &= CurrentParameter & "=" & IntegerZielFeld.ToString & ","
                                    Case "OXOBJECT2SEODATA"
                                        Befehl_SEOINSERT &= CurrentParameter & "=" & IntegerZielFeld.ToString & ","
                                End Select
                                Protokoll.WriteEntryProcedure(DSbp("Zieltabelle").ToString.ToUpper & "(update):" & CurrentParameter & ":" & IntegerZielFeld.ToString, CInt(DSbp("PROTOKOLLSTUFE")))
                            End If

                        Case "DATE", "TIMESTAMP"
                            Rechdatum = CDate("01.01.1900")
                            Try
                                ' A null result falls back to 01.01.1900, which is the same value
                                ' the next steps treat as no date.
                                Rechdatum = DateNOTDBNull(LL19.LL.EvaluateExpression(DSbp("Feldzuweisung").ToString, True), CDate("01.01.1900"))
                            Catch ex As Exception
                                Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & CurrentParameter & " zu machen. " & vbCrLf
                                Meldung = Meldung & "Das Zielfeld ist vom Typ: " & DSbp("FeldTyp").ToString & vbCrLf
                                Meldung = Meldung & "Die Zuweisung lautet: *" & DSbp("Feldzuweisung").ToString & "*" & vbCrLf
                                Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                                GoTo nächstesFeld
                            End Try
                            ' The OXTIMESTAMP value is kept for the sync_o_manufacturers row, even
                            ' when it is the placeholder date.
                            If CurrentParameter = "OXTIMESTAMP" Then
                                Änderungsdatum = Rechdatum
                            End If
                            ' A placeholder date leaves the column out of the statement entirely,
                            ' so an UPDATE does not change that column.
                            If Rechdatum = CDate("01.01.1900") Then GoTo nächstesFeld


                            If IsInsert Then
                                Select Case DSbp("Zieltabelle").ToString.ToUpper
                                    Case "OXMANUFACTURERS"
                                        Befehl_OXINSERT &= CurrentParameter & ","
                                        ' Dates are sent as quoted text in the pattern
                                        ' year.month.day hours:minutes:seconds, with a four-digit
                                        ' year and 24-hour time.
                                        Befehl_OXVALUES &= "'" & Format(Rechdatum, "yyyy.MM.dd HH:mm:ss") & "',"
                                    Case "OXOBJECT2SEODATA"
                                        Befehl_SEOINSERT &= CurrentParameter & ","
                                        Befehl_SEOVALUES &= "'" & Format(Rechdatum, "yyyy.MM.dd HH:mm:ss") & "',"
                                End Select
                                Protokoll.WriteEntryProcedure(DSbp("Zieltabelle").ToString.ToUpper & "(neu):" & CurrentParameter & ":" & Format(Rechdatum, "yyyy.MM.dd HH:mm:ss"), CInt(DSbp("PROTOKOLLSTUFE")))
                            Else
                                Select Case DSbp("Zieltabelle").ToString.ToUpper
                                    Case "OXMANUFACTURERS"
                                        Befehl_OXINSERT &= CurrentParameter & "='" & Format(Rechdatum, "yyyy.MM.dd HH:mm:ss") & "',"
                                    Case "OXOBJECT2SEODATA"
                                        Befehl_SEOINSERT &= CurrentParameter & "='" & Format(Rechdatum, "yyyy.MM.dd HH:mm:ss") & "',"
                                End Select
                                Protokoll.WriteEntryProcedure(DSbp("Zieltabelle").ToString.ToUpper & "(update):" & CurrentParameter & ":" & Format(Rechdatum, "yyyy.MM.dd HH:mm:ss"), CInt(DSbp("PROTOKOLLSTUFE")))
                            End If

                        ' String fields and every type not matched above. OXID, SCO_ZIELSHOP and
                        ' OXICON fields are handled specially inside this branch.
                        Case Else
                            Zielfeldinhalt = ""
                            ' The OXID is never taken from the assignment expression. It comes
                            ' either from GenerateIDfromBPID with the address ID and the IDCrypto
                            ' value, or from the address field named by BPHSTADRSelFeld_WSHOPID.
                            If CurrentParameter.ToUpper = "OXID" Then
                                If Use_Ox_IDCrypto Then
                                    Zielfeldinhalt = GenerateIDfromBPID(BPTabellenname_Auswahl.HERSTELLER, CLng(BPAdressen.Fields("ID").Value), Ox_IDCrypto, 1)
                                Else
                                    Zielfeldinhalt = StringNOTDBNull(BPAdressen.Fields(Zielabruf_Key).Text, "")
                                End If
                                OXID_Of_Hersteller = Zielfeldinhalt
                            Else
                                Try
                                    ' The ¶ character in the evaluated text is turned into CR LF
                                    ' line breaks.
                                    Zielfeldinhalt = Replacestr(StringNOTDBNull(LL19.LL.EvaluateExpression(DSbp("Feldzuweisung").ToString, True), ""), "¶", vbCrLf)
                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & CurrentParameter & " zu machen. " & vbCrLf
                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & DSbp("FeldTyp").ToString & vbCrLf
                                    Meldung = Meldung & "Die Zuweisung lautet: *" & DSbp("Feldzuweisung").ToString & "*" & vbCrLf
                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    GoTo nächstesFeld
                                End Try
                            End If
                            'Spezialzeichen umbauen
                            If CurrentParameter.ToUpper = "SCO_ZIELSHOP" Then
                                ' The SCO_ZIELSHOP value is parsed into shop ids for the shop
                                ' mapping and is not written to any column.
                                ziele_subshops = String2HashsetOfInteger(Zielfeldinhalt)
                            Else
                                If DSbp("HTML").ToString.ToUpper = "TRUE" Then
                                    If DSbp("HTML_SCHRIFTART").ToString.ToUpper = "TRUE" Then
                                        ' HTML_SCHRIFTART decides whether the second argument of
                                        ' the RTF conversion is TRUE or FALSE.
                                        Zielfeldinhalt = ConvertRTF2HTML(Zielfeldinhalt, "TRUE")
                                    Else
                                        Zielfeldinhalt = ConvertRTF2HTML(Zielfeldinhalt, "FALSE")
                                    End If
                                End If
                                ' Escaping happens before the image handling, so the image prefix
                                ' check below works on the escaped text.
                                Zielfeldinhalt = MySql.Data.MySqlClient.MySqlHelper.EscapeString(Zielfeldinhalt)
                                'Bilder hochladen
                                If CurrentParameter.StartsWith("OXICON") Then
                                    ' A value shorter than 7 characters cannot hold the
                                    ' 6-character (BLOB) prefix plus a name, so the field is
                                    ' skipped.
                                    If Zielfeldinhalt.Trim.Length < 7 Then GoTo nächstesFeld
                                    If Not Zielfeldinhalt.ToUpper.StartsWith("(BLOB)") Then
                                        Protokoll.WriteErrorEntry("Falsche Zuweisung beim Feld: " & CurrentParameter & " - die Feldzuweisung fängt nicht mit einem Bildfeld aus büro+ an.")
                                        GoTo nächstesFeld
                                    End If
                                    ' Mid from position 7 strips the prefix; for example,
                                    ' (BLOB)logo becomes logo.
                                    Zielfeldinhalt = Mid(Zielfeldinhalt, 7)
                                    Zielfeldinhalt = BPBildnameKorrektur(Zielfeldinhalt, False)
                                    If FTPverwenden Then
                                        If OXID_Of_Hersteller <> "" And ZielFeldInhalt_Besteller_OXID = "" Then
                                            ' Because OXICON sorts before OXID, this copy usually
                                            ' finds no OXID yet. The copy after the field loop
                                            ' covers that case.
                                            ZielFeldInhalt_Besteller_OXID = OXID_Of_Hersteller
                                        End If
                                        FTPInsertQueue(BPTabellenname_Auswahl.ADRESSEN, CurrentParameter, Zielfeldinhalt, DSbp("Feldzuweisung").ToString,
                                           Artikelnummer, "", ZielFeldInhalt_Besteller_OXID)
                                        ' With queued upload, the column gets the corrected name
                                        ' plus .jpg, while the image itself is sent through
                                        ' FTPQUEUE later.
                                        Zielfeldinhalt &= ".jpg"
                                    Else
                                        Zielfeldinhalt = OXID_UPLOAD_IMAGE(BPTabellenname_Auswahl.ADRESSEN, CurrentParameter, Zielfeldinhalt, DSbp("Feldzuweisung").ToString)
                                        ' A failed upload is logged and shown in the status grid,
                                        ' and the column is then written as an empty string.
                                        If Zielfeldinhalt = "FEHLER" Then
                                            Meldung = "Beim Upload von Herstellerbildern ist ein Fehler aufgetreten - Protokoll prüfen!"
                                            Protokoll.WriteErrorEntry(Meldung)
                                            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                                            Zielfeldinhalt = ""
                                        End If
                                        ' EMPTY from the upload also results in an empty string
                                        ' value for the column.
                                        If Zielfeldinhalt = "EMPTY" Then
                                            Zielfeldinhalt = ""
                                        End If
                                    End If

                                End If

                                If IsInsert Then
                                    Select Case DSbp("Zieltabelle").ToString.ToUpper
                                        Case "OXMANUFACTURERS"
                                            Befehl_OXINSERT &= CurrentParameter & ","
                                            ' The escaped text is wrapped in single quotes as a
                                            ' string literal.
                                            Befehl_OXVALUES &= "'" & Zielfeldinhalt.ToString & "',"
                                        Case "OXOBJECT2SEODATA"
                                            Befehl_SEOINSERT &= CurrentParameter & ","
                                            Befehl_SEOVALUES &= "'" & Zielfeldinhalt.ToString & "',"
                                    End Select
                                    Protokoll.WriteEntryProcedure(DSbp("Zieltabelle").ToString.ToUpper & "(neu):" & CurrentParameter & ":" & Zielfeldinhalt, CInt(DSbp("PROTOKOLLSTUFE")))
                                Else
                                    Select Case DSbp("Zieltabelle").ToString.ToUpper
                                        Case "OXMANUFACTURERS"
                                            Befehl_OXINSERT &= CurrentParameter & "='" & Zielfeldinhalt.ToString & "',"
                                        Case "OXOBJECT2SEODATA"
                                            Befehl_SEOINSERT &= CurrentParameter & "='" & Zielfeldinhalt.ToString & "',"
                                    End Select
                                    Protokoll.WriteEntryProcedure(DSbp("Zieltabelle").ToString.ToUpper & "(Update):" & CurrentParameter & ":" & Zielfeldinhalt, CInt(DSbp("PROTOKOLLSTUFE")))
                                End If
                            End If
                    End Select
                End If
' Reached after every field, including skipped ones. A cancel exits here before this
' manufacturer's statements are run.
nächstesFeld:
                '**************************************
                'Abbruch des Backgroundworkers abfrage
                If BGW.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
            '---------------------------------------
            'Letztes Komma weg machen bei alle Update ind Insert SQL-Befehlen
            '----------------------------------------
            If Microsoft.VisualBasic.Right(Befehl_OXINSERT, 1) = "," Then Befehl_OXINSERT = Microsoft.VisualBasic.Left(Befehl_OXINSERT, Befehl_OXINSERT.Length - 1)
            ' Each list ends with a comma after its last appended item, so one trailing comma is
            ' removed from each.
            If Microsoft.VisualBasic.Right(Befehl_OXVALUES, 1) = "," Then Befehl_OXVALUES = Microsoft.VisualBasic.Left(Befehl_OXVALUES, Befehl_OXVALUES.Length - 1)
            If Microsoft.VisualBasic.Right(Befehl_SEOINSERT, 1) = "," Then Befehl_SEOINSERT = Microsoft.VisualBasic.Left(Befehl_SEOINSERT, Befehl_SEOINSERT.Length - 1)
            If Microsoft.VisualBasic.Right(Befehl_SEOVALUES, 1) = "," Then Befehl_SEOVALUES = Microsoft.VisualBasic.Left(Befehl_SEOVALUES, Befehl_SEOVALUES.Length - 1)

            If IsInsert Then
                ' For example, columns OXID,OXTITLE with values 'a','b' give Insert into
                ' oxmanufacturers (OXID,OXTITLE) values ('a','b');.
                Befehl_OXINSERT &= ") values (" & Befehl_OXVALUES & ");"
                ' The SEO row is only inserted when at least one oxobject2seodata field produced a
                ' value. Its OXOBJECTID is the escaped manufacturer OXID.
                If Befehl_SEOVALUES = "" Then
                    Befehl_SEOINSERT = ""
                Else
                    Befehl_SEOINSERT &= ",OXOBJECTID) values (" & Befehl_SEOVALUES & ",'" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(OXID_Of_Hersteller) & "');"
                End If
            Else
                ' Both updates find their row by the trimmed, escaped OXID that was collected
                ' during the field loop.
                Befehl_OXINSERT &= " where OXID='" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(OXID_Of_Hersteller.Trim) & "';"
                Befehl_SEOINSERT &= " where OXOBJECTID='" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(OXID_Of_Hersteller.Trim) & "';"
            End If
            ' The manufacturer statement is always run, and it is logged after execution.
            MySQLExecuteSQLNonQuery(Befehl_OXINSERT, False)
            Protokoll.WriteEntry(Befehl_OXINSERT, 10)

            '-----------------------
            'SEODaten speichern
            '------------------------
            If Befehl_SEOINSERT <> "" AndAlso InStr(Befehl_SEOINSERT, "oxobject2seodata set  where OXOBJECTID") = 0 Then
                ' The condition skips the insert case with no SEO values and the update case with
                ' an empty SET list. An empty SET list produces the text set, two spaces, where
                ' OXOBJECTID, which is what the InStr test looks for.
                MySQLExecuteSQLNonQuery(Befehl_SEOINSERT, False)
                Protokoll.WriteEntry(Befehl_SEOINSERT, 10)
            Else
                Meldung = "Keine oxobject2seodata Aktualisierung beim Hersteller gefunden."
                Protokoll.WriteEntry(Meldung, 999)
            End If

            If Is_MehrherstellerVersion Then
                If ziele_subshops.Count = 0 Then
                    ' With no SCO_ZIELSHOP value, the manufacturer is assigned to every shop.
                    ziele_subshops = GetAllOxShopIds()
                End If
                ' Shop assignments are keyed by the address's internal ID, not by the OXID. An ID
                ' that cannot be read as an integer becomes 0.
                If Not Ox2Shop("oxmanufacturers2shop", IntegerNotDBNull(BPAdressen.Fields("ID").Value, 0), ziele_subshops) Then
                    Protokoll.WriteErrorEntry("Beim Setzen der Information, in welchen Subshop dieser Hersteller soll gab es einen Fehler.")
                End If
            End If

            '--------------------------------
            'Rückmeldung schreiben für OX-Tabelle (Sync-Table)
            '--------------------------------
            SQL = "update or insert into sync_o_manufacturers (OXID,ltzaend,change) values "
            ' The Matching clause updates the row with this OXID or inserts it, and change is
            ' reset to 0.
            SQL &= "("
            ' Änderungsdatum is concatenated through Visual Basic's implicit date-to-string
            ' conversion, so its text follows the current culture.
            SQL &= "'" & Replacestr(OXID_Of_Hersteller.Trim, "'", "''") & "','" & Änderungsdatum & "','0'"
            SQL &= ") Matching (OXID);"
            FBExecuteSQLNonQuery(SQL)

            '-------------------------
            'FTPQUEUE bearbeiten (Shopids einsetzen
            '---------------------------
            If FTPverwenden Then
                ' This fills in the OXID for queue entries whose image was queued before the OXID
                ' field was processed.
                If ZielFeldInhalt_Besteller_OXID = "" And OXID_Of_Hersteller <> "" Then
                    ZielFeldInhalt_Besteller_OXID = OXID_Of_Hersteller
                End If
                ' Every FTPQUEUE row for this address number in the ADRESSEN table gets the
                ' manufacturer OXID as SHOPID.
                SQL = "Update FTPQUEUE set SHOPID='" & Replacestr(ZielFeldInhalt_Besteller_OXID, "'", "''") &
                          "' where Tablename='ADRESSEN' and artnr='" & Replacestr(Artikelnummer, "'", "''") & "';"
                FBExecuteSQLNonQuery(SQL)
            End If
' Skipped manufacturers also arrive here, so they count toward progress and can be cancelled like
' processed ones.
nächsterHersteller:
            '**************************************
            'Abbruch des Backgroundworkers abfrage
            If BGW.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            ArtikelAnzahl += 1
            BGWBP.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            BGWBP.Counter = ArtikelAnzahl
            BGWBP.Rekordanzahl = Herstelleranzahl
            BGWBP.Labeltext = "Hersteller:"
            ' The / operator divides as Double and CInt rounds the result. With 3 manufacturers,
            ' the first gives 33.33, reported as 33, and the second gives 66.67, reported as 67.
            BGW.ReportProgress(CInt(ArtikelAnzahl * 100 / Herstelleranzahl), BGWBP)
        Next
ende:
        ' A cancel requested after the last manufacturer is still reported through e.Cancel.
        If BGW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        ' A run that was not cancelled always ends with Result 100, including the early exits for
        ' no new or no changed manufacturers.
        e.Result = 100
    End Sub
End Class
