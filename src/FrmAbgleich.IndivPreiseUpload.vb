' Synchronises customer-specific article prices from the deviating article data table into the
' shop's b2bcustomprices table, using two comparison tables in the local database:
' SYNC_N_INDIVPREISE holds the wanted state and SYNC_O_INDIVPREISE mirrors what was written to the
' shop. DoWork runs on a BackgroundWorker thread and reports to the form through a reused
' BGWProgress object. It works in a fixed order: collect changed prices into the N table, flag
' rows N, C or D with set-based SQL, push N and C rows to the shop and mirror them into the O
' table, apply the D deletions, and finally store the start time as the new last-success time.
' RunWorkerCompleted then turns error, cancellation or the result value 100 into a status entry
' and BGWUP_IndivPreise_Status.
Imports System.ComponentModel

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every statement is sent as a separate call, so a failure part way leaves earlier steps
    ''' applied; an exception ends the worker and is handled in RunWorkerCompleted.
    ''' </summary>
    Private Sub BGWUP_IndivPreise_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWUP_IndivPreise.DoWork

        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

        Dim progress As New BGWProgress

        'Überträgt Preise aus der Tabelle abweichende Artikeldaten BPAbwArtikelDaten 
        'und ordnet die Preise dem den abweichenden Artikeldaten zugeordneten Ansprechpartner zu
        'dieser Ansprechpartner muss im Shop schon als Shopadresse existieren damit man den Preis zuweisen kann.

        Dim LetzterAbgleich As Date = CType(FBGetProgrammParameter("SYNCZEIT_INDIVPREISE_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), Date)

        ' Taken before any reading and saved only at the very end, so the next run's range starts
        ' at this run's start and does not miss rows changed while this run was working.
        Dim Abgleichzeit As Date = Now


        ' When set, zero prices are removed from the N table after collection, so shop entries for
        ' them end up flagged D and are deleted.
        Dim NoKundenspezifische0EuroPreise As Boolean = CType(FBGetProgrammParameter("NoKundenspezifische0EuroPreise", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), Boolean)


        ' IDCrypto and UseIDCrypto decide whether the shop article ID is generated from the
        ' numeric article ID or read from the field named by ArtID_Feldname.
        Dim IDCrypto As String = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        Dim UseIDCrypto As Boolean = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
        Dim ArtID_Feldname As String = StringNOTDBNull(FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")


        Dim LetzterAbgleichDateTime As Date


        Dim AdrNr As String
        Dim ArtNr As String

        Dim Preis As Double

        Dim Change As String


        Dim MaxZeilen As Integer

        Dim Zeilen As Integer


        Dim Bestandstatus As String


        Dim OXID As String = ""


        ' Names the contact field that holds the shop user ID; contacts with an empty value in it
        ' get no price row.
        Dim BPAnspSelFeld_RE As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

        Dim SELRANSP As String

        Dim Ansprrows As DataRow

        Dim SQLInsertUpdate As String


        Dim TextMenge As String


        Dim Anzahl As Integer


        ' Despite its name this maps ArtNr to the shop article ID, so each article is looked up at
        ' most once per run when found.
        Dim CountAdrNumArtNr As New Hashtable

        Dim Adressnr_Artikelnr_MD5 As String = ""


        Dim SQLAction As String


        Dim ArtID As String


        ' The range is cancelled first so RecordCount reports the whole table for the first status
        ' message.
        If BPAbwArtikelDaten.IsRanged Then BPAbwArtikelDaten.CancelRange()


        Anzahl = BPAbwArtikelDaten.RecordCount

        LetzterAbgleichDateTime = LetzterAbgleich


        Protokoll.WriteEntryProcedure("büro+ kundenspezifische Artikelpreise (abweichende Artikeldaten) prüfen ab: " & LetzterAbgleichDateTime.ToString, 999)

        Meldung = Anzahl.ToString() & " kundenspezifische Artikelpreise ab " & LetzterAbgleichDateTime.ToString() & " werden geprüft."
        progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        progress.DGVStatusmeldung = Meldung
        worker.ReportProgress(0, progress)

        '2. Jetzt muss man schauen welche Rekords geändert wurden

        BPAbwArtikelDaten.First()

        ' The range on the LtzAend index limits the loop to rows changed between the last
        ' successful run and now; for example a last success at 08:00 and a start at 09:30 selects
        ' rows with LtzAend from 08:00 to 09:30.
        BPAbwArtikelDaten.Indices("LtzAend").Select()

        BPAbwArtikelDaten.SetRangeStart()

        BPAbwArtikelDaten.Fields("LtzAend").AsDateTime = LetzterAbgleichDateTime

        BPAbwArtikelDaten.SetRangeEnd()

        BPAbwArtikelDaten.Fields("LtzAend").AsDateTime = Now


        BPAbwArtikelDaten.ApplyRange()


        ' Recounted after ApplyRange, so the progress total is the number of changed rows, not the
        ' whole table.
        Anzahl = BPAbwArtikelDaten.RecordCount


        progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        progress.Counter = 0
        progress.Rekordanzahl = Anzahl
        progress.Labeltext = "Kundenspezifische Preise:"
        worker.ReportProgress(0, progress)

        Zeilen = 0

        CountAdrNumArtNr.Clear()


        While BPAbwArtikelDaten.Eof = False

            AdrNr = StringNOTDBNull(BPAbwArtikelDaten.Fields("AdrNr").Text, "").Trim()

            ArtNr = StringNOTDBNull(BPAbwArtikelDaten.Fields("ArtNr").Text, "").Trim()
            Preis = DoubleNOTDBNull(BPAbwArtikelDaten.Fields("AbwPr").Value, 0)

            Bestandstatus = "0"
            ' A row with GspKz set gets the status "G", which is written into the CHANGE column
            ' and removed again after the loop, so it never reaches the shop.
            If BooleanNotDBnull(BPAbwArtikelDaten.Fields("GspKz").Value, False) = True Then Bestandstatus = "G"

            ' Rows without an address number jump to the label, so they still count for progress
            ' and cancellation.
            If AdrNr = "" Then
                Protokoll.WriteEntry("Beim Artikel: " & ArtNr & " ist zwar ein individueller Preis in der Datenbank - dazu fehlt aber eine Adressnummer - daher wird er hier nicht übernommen.", 10)
                GoTo ExitedIfAdrNummerIsNothing
            End If


            If CountAdrNumArtNr.ContainsKey(ArtNr) = True Then
                ArtID = CountAdrNumArtNr(ArtNr).ToString
            Else

                ' Each lookup cancels any range and seeks on the Nr index with ArtNr as the key.
                If BPArtikel.IsRanged Then BPArtikel.CancelRange()
                BPArtikel.First()
                BPArtikel.Indices("Nr").Select()

                BPArtikel.SetKey()
                BPArtikel.Fields("ArtNr").AsString = ArtNr

                If BPArtikel.GotoKey = True Then
                    If UseIDCrypto Then
                        ArtID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL, LongNotDBNull(BPArtikel.Fields("ID").Value, 0), IDCrypto, 1)
                    Else
                        ArtID = StringNOTDBNull(BPArtikel.Fields(ArtID_Feldname).Text, "")
                    End If
                    ' Only found articles are cached, so an unknown ArtNr is searched again for
                    ' every row that uses it.
                    CountAdrNumArtNr.Add(ArtNr, ArtID)
                Else
                    Protokoll.WriteErrorEntry("Es gibt einen Eintrag in der Tabelle abweichende Daten der die Artikelnummer: " & ArtNr & " enthält - diese Artikelnummer gibt es aber nicht.")
                    GoTo ExitedIfAdrNummerIsNothing
                End If

            End If


            'hier wird die Kunden-ID ausgelesen um Sie bei der Preisdefinition zu verwenden.

            If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()
            BPAnsprechpartner.First()
            ' KeyFieldCount = 1 makes GotoKey match only on AdrNr, the first field of the compound
            ' index, so the cursor lands on the first contact of that address.
            BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
            BPAnsprechpartner.SetKey()

            BPAnsprechpartner.Fields("AdrNr").AsString = AdrNr
            BPAnsprechpartner.KeyFieldCount = 1
            If BPAnsprechpartner.GotoKey = False Then
                Protokoll.WriteEntry("Es gibt einen Eintrag in der Tabelle abweichende Preisdaten, der die Adressnummer: " & AdrNr & " enhält - zu dieser Adresse ist kein Ansprechpartner vorhanden - somit kann dazu keine Shopadresse bestehen.", 999)
                GoTo ExitedIfAdrNummerIsNothing
            End If

            ' Each contact of the address with a shop user ID gets its own price row, so one
            ' source row can produce several N table rows.
            While BPAnsprechpartner.Eof = False And BPAnsprechpartner.Fields("AdrNr").Text = AdrNr

                SELRANSP = StringNOTDBNull(BPAnsprechpartner.Fields(BPAnspSelFeld_RE).Text, "")
                If SELRANSP <> "" Then

                    ' The key is shop user ID, "#" and article ID, for example "u1#a9"; MATCHING
                    ' on it makes repeated runs overwrite the row instead of adding a duplicate.
                    SQLInsertUpdate = "UPDATE OR INSERT into SYNC_N_INDIVPREISE (ASPIDARTID,ADRNR,ARTNR,LTZAEND,CHANGE,WSHOPKZ,PREIS) values "
                    SQLInsertUpdate = SQLInsertUpdate & "("
                    SQLInsertUpdate = SQLInsertUpdate & "'" & Replace(SELRANSP, "'", "''") & "#" & Replace(ArtID, "'", "''") & "',"
                    SQLInsertUpdate = SQLInsertUpdate & "'" & Replace(AdrNr, "'", "''") & "',"
                    SQLInsertUpdate = SQLInsertUpdate & "'" & Replace(ArtNr, "'", "''") & "',"
                    SQLInsertUpdate = SQLInsertUpdate & "'" & StringNOTDBNull(BPAbwArtikelDaten.Fields("LtzAend").Value, "") & "',"
                    SQLInsertUpdate = SQLInsertUpdate & "'" & Bestandstatus & "',"

                    '0=nichts - 1=Insert - 2=Update - 3=Delete
                    SQLInsertUpdate = SQLInsertUpdate & "1,"
                    ' The price is read again from the field and its decimal comma turned into a
                    ' point so it is a valid SQL number, for example 12,5 becomes 12.5.
                    SQLInsertUpdate = SQLInsertUpdate & Replacestr(DoubleNOTDBNull(BPAbwArtikelDaten.Fields("AbwPr").Value, 0).ToString, ",", ".")
                    SQLInsertUpdate = SQLInsertUpdate & ") matching (ASPIDARTID);"
                    TextMenge = ""
                    FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, TextMenge)
                End If


                BPAnsprechpartner.Next
            End While


' Reached by both finished and skipped rows.
ExitedIfAdrNummerIsNothing:

            ' Returning here skips saving the last-success time, so the next run covers the same
            ' window again.
            If worker.CancellationPending Then
                e.Cancel = True
                Return
            End If

            Zeilen = Zeilen + 1

            progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            progress.Counter = Zeilen
            progress.Rekordanzahl = Anzahl
            progress.Labeltext = "individuelle Preise..."
            worker.ReportProgress(0, progress)

            Protokoll.WriteEntry("Kundenindividuelle Preise: " & Zeilen.ToString & " / " & Anzahl.ToString, 10)

            BPAbwArtikelDaten.Next


        End While

        'Letzte Aller letzter Schritt - alle kundenindividuellen Preise mit 0,- löschen, wenn Ihre Löschung gewünscht.
        If NoKundenspezifische0EuroPreise Then

            ' Runs after collection, so zero prices from earlier runs are removed as well as new
            ' ones.
            SQLInsertUpdate = "Delete from SYNC_N_INDIVPREISE where PREIS=0;"

            FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, "")

            Protokoll.WriteEntry("Alle kundenindividuellen Preise mit 0,- wurden gelöscht.", 999)

        End If

        'Letzte Aller letzter Schritt - alle gesperrten kundendefinierten Preise löschen.
        SQLInsertUpdate = "Delete from SYNC_N_INDIVPREISE where change='G';"

        FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, "")

        Protokoll.WriteEntry("Alle gesperrten kundenindividuellen Preise wurden gelöscht.", 999)

        'einmal zählen wie viel Preise existierten
        Anzahl = FBGetRecordcount("SYNC_N_INDIVPREISE", "", Nothing)

        Meldung = Anzahl.ToString & " kundenspezifische Preise in Vergleichstabelle aufgenommen."

        Protokoll.WriteEntry(Meldung, 999)


        ' Prices whose article is missing from sync_n_artikel are kept but get wshopkz 0.
        SQLInsertUpdate = "update sync_n_indivpreise set wshopkz=0 where (artnr) not in (Select Artnr from sync_n_artikel)"
        FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, "")

        ' Leftover "N" flags from a previous run are reset first, so after the next statement only
        ' rows still missing from the O table carry "N".
        SQLInsertUpdate = "UPDATE SYNC_N_INDIVPREISE set SYNC_N_INDIVPREISE.Change='0' where SYNC_N_INDIVPREISE.Change='N';"
        FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, "")

        'jetzt prüfen welche Preise in irgendeiner Form nur in einer Tabelle vorkommen
        SQLInsertUpdate = "UPDATE SYNC_N_INDIVPREISE set SYNC_N_INDIVPREISE.Change='N' where "
        SQLInsertUpdate &= "(SYNC_N_INDIVPREISE.ASPIDARTID) not in ("
        SQLInsertUpdate &= "Select OXUSERIDOXARTID from SYNC_O_INDIVPREISE);"

        FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, "")

        'jetzt muss alles den Change verwalten
        SQLInsertUpdate = "Update sync_n_indivpreise set change='C' where sync_n_indivpreise.ASPIDARTID in "
        SQLInsertUpdate &= " ("
        SQLInsertUpdate &= " Select "
        SQLInsertUpdate &= " SYNC_N_INDIVPREISE.ASPIDARTID"
        SQLInsertUpdate &= " FROM"
        SQLInsertUpdate &= " SYNC_N_INDIVPREISE"
        SQLInsertUpdate &= " Left OUTER JOIN SYNC_O_INDIVPREISE ON (SYNC_N_INDIVPREISE.ASPIDARTID = SYNC_O_INDIVPREISE.OXUSERIDOXARTID)"
        SQLInsertUpdate &= " WHERE"
        SQLInsertUpdate &= " (SYNC_O_INDIVPREISE.B2BPRICE <> SYNC_N_INDIVPREISE.PREIS)"
        SQLInsertUpdate &= " )"


        FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, "")



        'jetzt muss alles den Change verwalten
        SQLInsertUpdate = "UPDATE SYNC_O_INDIVPREISE set SYNC_O_INDIVPREISE.Change='D' where "
        SQLInsertUpdate &= "(SYNC_O_INDIVPREISE.OXUSERIDOXARTID) not in "
        SQLInsertUpdate &= "(SELECT ASPIDARTID from SYNC_N_INDIVPREISE);"

        FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, "")



        'Löschvorgänge beziehen sich explizit auf den Preis sonst wären 
        'Artikeländerungen die kein Preischange beinhalten nicht erkennbar!

        SQLInsertUpdate = "Select ASPIDARTID,AdrNr,ArtNr,Change,Ltzaend,Preis from sync_n_IndivPreise where sync_n_IndivPreise.change='N' or sync_n_IndivPreise.change='C';"

        ' Loads only the rows flagged "N" or "C" into the shared FBDataset table.
        FBFillDataset("sync_n_IndivPreise", FBDataAdapter_Sync_N_IndivPreise, "", SQLInsertUpdate, "", Nothing, Nothing)

        MaxZeilen = FBDataset.Tables("sync_n_IndivPreise").Rows.Count

        ' Singular and plural wording for the status message.
        If MaxZeilen = 1 Then
            Meldung = "Ein kundenspezifischer Preis wird hinzugefügt/geändert."
        Else
            Meldung = "Es werden " & MaxZeilen.ToString & " kundenspezifische Preise hinzugefügt/geändert."
        End If
        progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        progress.DGVStatusmeldung = Meldung

        progress.Labeltext = "Kundenspezifische Preise:"
        worker.ReportProgress(0, progress)

        Anzahl = FBDataset.Tables("sync_n_IndivPreise").Rows.Count


        progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        progress.Counter = 0
        progress.Rekordanzahl = Anzahl
        progress.Labeltext = "Kundenspezifische Preise:"
        worker.ReportProgress(0, progress)


        Zeilen = 0

        For Each Ansprrows In FBDataset.Tables("sync_n_IndivPreise").Rows


            ' hier übertragen wir die Daten aus den Artikeldaten in den Shop für den neuen Artikel.

            If InStr(Ansprrows("ASPIDARTID").ToString, "#") <> 0 Then
                'Kleine Überprüfung ob die Anshprechpartner id die Artikel id enthält
                Try
                    ' Splits at the first "#": "u1#a9" gives user "u1" and article "a9"; on
                    ' failure both become empty.
                    SELRANSP = Microsoft.VisualBasic.Left(Ansprrows("ASPIDARTID").ToString, InStr(Ansprrows("ASPIDARTID").ToString, "#") - 1)
                    ArtID = Mid(Ansprrows("ASPIDARTID").ToString, InStr(Ansprrows("ASPIDARTID").ToString, "#") + 1)
                Catch ex As Exception
                    SELRANSP = ""
                    ArtID = ""
                End Try

                Preis = DoubleNOTDBNull(Ansprrows("PREIS"), 0)


                Adressnr_Artikelnr_MD5 = ""
                Change = Ansprrows("CHANGE").ToString

                Select Case Change

                    ' A changed price updates the existing shop row found by user and article ID.
                    Case "C"
                        'Es liegt ein Change vor - wir müssen die Sync Tabelle abgleichen
                        SQLAction = "Update b2bcustomprices set B2BPrice=" & Replacestr(Preis.ToString, ",", ".") & " where b2bcustomprices.oxuserid='" & Replace(SELRANSP, "'", "''") & "' and b2bcustomprices.oxarticleid='" & Replace(ArtID.ToString, "'", "''") & "';"
                    Case "N"

                        ' The new shop oxid is the MD5 of user ID followed by article ID, so the
                        ' same pair always gets the same oxid, and the same value is stored in the
                        ' O table below.
                        Adressnr_Artikelnr_MD5 = MySQLMD5Hash(SELRANSP & ArtID, "LATIN1")

                        SQLAction = "insert into b2bcustomprices (oxid,oxuserid,oxarticleid,B2BPrice) values ("
                        SQLAction = SQLAction & " '" & Adressnr_Artikelnr_MD5 & "',"
                        SQLAction = SQLAction & "'" & Replace(SELRANSP, "'", "''") & "',"
                        SQLAction = SQLAction & "'" & Replace(ArtID, "'", "''") & "',"
                        SQLAction = SQLAction & Replacestr(Preis.ToString, ",", ".") & ");"


                    ' Any other flag leaves both statements empty, so nothing is written in the
                    ' branch below.
                    Case Else
                        SQLAction = ""
                        SQLInsertUpdate = ""

                End Select

                ' Empty when the O table has no row for this key; decides below between updating
                ' and inserting the mirror row.
                OXID = FBGetOneStringValue("Select oxid from sync_o_indivpreise where sync_o_indivpreise.oxuseridoxartid='" & Replace(Ansprrows("ASPIDARTID").ToString, "'", "''") & "'", "", Nothing)

                ' The mirror row is written only after the shop statement, keeping the O table in
                ' line with what was sent to the shop.
                If SQLAction <> "" Then
                    MySQLExecuteSQLNonQuery(SQLAction, False)


                    ' An existing mirror row only gets the new price; its oxid and flag stay as
                    ' they are.
                    If OXID <> "" Then
                        SQLInsertUpdate = "Update sync_o_indivpreise set b2bprice=" & Replacestr(Preis.ToString, ",", ".") & " where sync_o_indivpreise.oxid='" & Replace(OXID.ToString, "'", "''") & "';"

                    Else

                        ' Without a hash from the "N" branch, a GUID without dashes, 32 hex
                        ' characters, is used as the oxid.
                        If Adressnr_Artikelnr_MD5 = "" Then
                            Adressnr_Artikelnr_MD5 = Guid.NewGuid().ToString().Replace("-", "")
                        End If

                        ' New mirror rows start with change "0", so they are not taken for
                        ' deletion until a later run flags them "D".
                        SQLInsertUpdate = "insert into sync_o_indivpreise (oxuseridoxartid,artnr,change,oxid,b2bprice) values ("
                        SQLInsertUpdate = SQLInsertUpdate & "'" & Replace(Ansprrows("ASPIDARTID").ToString, "'", "''") & "',"
                        SQLInsertUpdate = SQLInsertUpdate & "'" & Replace(Ansprrows("ArtNr").ToString.Trim, "'", "''") & "',"
                        SQLInsertUpdate = SQLInsertUpdate & "'0',"
                        SQLInsertUpdate = SQLInsertUpdate & "'" & Adressnr_Artikelnr_MD5 & "',"

                        SQLInsertUpdate = SQLInsertUpdate & Replacestr(Preis.ToString, ",", ".") & ");"

                    End If

                    FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, "")


                Else

                    'Es gibt wahrscheinlich einen Change - wir müssen die Sync Tabelle abgleichen
                    If OXID <> "" Then
                        SQLInsertUpdate = "Delete from sync_o_indivpreise where oxid='" & OXID.ToString & "';"
                    End If

                End If


            End If
            'Übertragen der Preise bis höher zu 100%

            Zeilen = Zeilen + 1


            ' Reports for each of the first rows and then every tenth row: 1 to 10, then 20, 30
            ' and so on.
            If Zeilen Mod 10 = 0 Or Zeilen < 10 Then

                progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                progress.Counter = Zeilen
                progress.Rekordanzahl = Anzahl
                progress.Labeltext = "individuelle Preise..."
                worker.ReportProgress(0, progress)

            End If


        Next Ansprrows

        ' A final report so the bar shows the true count when the total is not a multiple of ten.
        progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        progress.Counter = Zeilen
        progress.Rekordanzahl = Anzahl
        progress.Labeltext = "individuelle Preise..."
        worker.ReportProgress(0, progress)

        'Abschließende Umsetzung der Löschungen
        SQLInsertUpdate = "Select oxid from sync_o_IndivPreise where sync_o_IndivPreise.change='D';"

        ' Loads the oxids of all mirror rows flagged "D" for deletion from the shop.
        FBFillDataset("sync_o_IndivPreise", FBDataAdapter_Sync_o_IndivPreise, "", SQLInsertUpdate, "", Nothing, Nothing)

        Anzahl = FBDataset.Tables("sync_o_IndivPreise").Rows.Count

        If Anzahl = 1 Then
            Meldung = "Ein kundenspezifischer Preis wird im Shop gelöscht."
        Else
            Meldung = "Es werden " & Anzahl.ToString & " kundenspezifische Preise gelöscht."
        End If
        progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        progress.DGVStatusmeldung = Meldung

        progress.Labeltext = "Kundenspezifische Preise:"
        worker.ReportProgress(0, progress)

        progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        progress.Counter = 0
        progress.Rekordanzahl = Anzahl
        progress.Labeltext = "Kundenspezifische Preise:"
        worker.ReportProgress(0, progress)


        Zeilen = 0

        For Each Ansprrows In FBDataset.Tables("sync_o_IndivPreise").Rows

            ' The shop row is deleted by oxid first; the mirror row is removed after it, so a run
            ' that stops in between can retry the same deletion next time.
            SQLAction = "Delete from b2bcustomprices where b2bcustomprices.OXID='" & Replace(Ansprrows("OXID").ToString, "'", "''") & "';"
            MySQLExecuteSQLNonQuery(SQLAction, False)

            SQLInsertUpdate = "Delete from sync_o_indivpreise where sync_o_indivpreise.oxid='" & Replace(Ansprrows("OXID").ToString, "'", "''") & "';"

            FBExecuteSQLNonQuery(SQLInsertUpdate, Nothing, "")

            Zeilen = Zeilen + 1

            progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            progress.Counter = Zeilen
            progress.Rekordanzahl = Anzahl
            progress.Labeltext = "individuelle Preise..."
            worker.ReportProgress(0, progress)


        Next Ansprrows

        ' Cancellation is checked only after all deletions, so a cancel request during this loop
        ' still lets it finish before the last-success time is skipped.
        If worker.CancellationPending Then
            e.Cancel = True
            Return
        End If


        ' The start time, not the end time, becomes the lower bound of the next run's LtzAend
        ' range.
        FBSetProgrammParameter("SYNCZEIT_IndivPreise_LTZERFOLG", FBProgramParameterType.DATE, Abgleichzeit, "APPPARAMETER", Nothing)

        ' Drops this parameter's entry from FBHashProgrammParameter; any exception from the
        ' removal is ignored.
        Try
            FBHashProgrammParameter.Remove("SYNCZEIT_IndivPreise_LTZERFOLG")
        Catch ex As Exception

        End Try

        ' RunWorkerCompleted treats exactly 100 as success.
        e.Result = 100


    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork; the checks go in this order because e.Result throws when
    ''' the worker failed or was cancelled.
    ''' </summary>
    Private Sub BGWUP_IndivPreise_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWUP_IndivPreise.RunWorkerCompleted

        LblFortschritt.Text = "Kundenspezifische Preise bearbeitet."

        ' Builds a detailed text with message, stack trace, source and any inner exception for the
        ' log and the message box, then marks the job as aborted.
        If Not (e.Error Is Nothing) Then
            Meldung = "Ein Fehler ist bei UP_IndivPreise aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
            Meldung = Meldung & vbNewLine
            Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString() & vbNewLine
            Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
            If IsNothing(e.Error.InnerException) = False Then Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString() & vbNewLine

            Protokoll.WriteErrorEntry("BGWUP_IndivPreise_RunWorkerCompleted: " & Meldung)

            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            BGWUP_IndivPreise_Status = BGW_Status.ABBRUCH

        ElseIf e.Cancelled Then

            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)

            BGWUP_IndivPreise_Status = BGW_Status.ABBRUCH
        ElseIf CInt(e.Result) = 100 Then
            Protokoll.WriteEntryProcedure("FERTIG", 999)
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Alle kundenspezifischen Preise abgeglichen.", Meldungsfarbe.grün)
            BGWUP_IndivPreise_Status = BGW_Status.FERTIG
        Else

            Meldung = "Ein Fehler ist bei UP_IndivPreise aufgetreten. Bitte prüfen Sie das Protokoll."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)

            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

            BGWUP_IndivPreise_Status = BGW_Status.ABBRUCH
        End If


    End Sub
End Class
