' Runs the article upload synchronisation when the upload button is clicked. It refuses to start
' while an order download worker or a DBSync is running, or while the precheck has not passed.
' Otherwise it opens the FTP connection with a bounded number of retries and then runs a fixed
' chain of background workers: addresses, optional customer-specific prices, article categories,
' articles, manufacturers, and stock and sales. Each stage sets its shared status field to LAEUFT,
' starts its worker and pumps messages until that status changes or cancellation escalates; only
' FERTIG with no pending cancel request lets the next stage begin. Between the manufacturer and
' stock stages, manufacturers without articles can be deleted directly in MySQL. Three labels end
' the method: Uploadabbruch restores the UI and status and starts a waiting order sync,
' Uploadabbruchlabelschreiben reports a cancelled run, and Programmierfehler reports a failed
' precheck.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports ShopConnectOXID.mdlGlobal
Imports ShopConnectOXID.mdlAllgemein
Imports ShopConnectOXID.mdlBP_LL_Felder
Imports ShopConnectOXID.mdlFBDatenbank
Imports ShopConnectOXID.mdlConnectProgramme
Imports ShopConnectOXID.mdlMySQLDatenbank
Imports ShopConnectOXID.mdlChilkat
Imports ShopConnectOXID.mdlShopConnectOXID
Imports ShopConnectOXID.mdlLL_Felder
Imports ShopConnectOXID.mdlBPKonstTabellen
Imports ShopConnectOXID.mdlbpkonstArtikel

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the UI thread and returns only after every stage has finished or the run has been
    ''' abandoned; because the wait loops call Application.DoEvents, other event handlers of this
    ''' form can run while it is still inside this method.
    ''' </summary>
    Private Sub CmdSyncUpload_Click(sender As Object, e As EventArgs) Handles CmdSyncUpload.Click
        ' This variable holds the FTP connection attempt count, read from FTPRetryConnectAttempt
        ' and clamped to 1..10 further down.
        Dim EinträgeArtikelkat As Integer = 1            'sichere Festlegung um CA2241 zu verhindern
        'obiger Warnhinweis kommt im "Release" Modus, nicht im Debug Modus :( sichere Festlegung
        Dim Meldungstext As String
        Dim letzte_erfolgreiche_Startzeit As Date
        ' Read once before the retry loop; when it is true, the loop below makes no connection
        ' attempt of its own.
        Dim FTPQueueEnabled As Boolean = CBool(FBHashGetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN))
        Dim Herstellerzeile As DataRow
        Dim OXMAPID As Integer
        Dim OXID As String
        Dim SQL As String

        ' The buttons are switched before anything else because the DoEvents loops process UI
        ' messages, so a second click on upload could otherwise enter this handler again during a
        ' run; each exit label enables them again.
        CmdSyncUpload.Enabled = False
        CmdUploadAbbruch.Enabled = True

        CmdAdrDublette.Enabled = False

        ' While any of the four order download workers reports LAEUFT, nothing is started; this
        ' branch only writes the status and log, then falls through to Uploadabbruch, which
        ' restores the buttons.
        If BGWDown_Adresse_Status = BGW_Status.LAEUFT _
                            Or BGWDown_Order_Status = BGW_Status.LAEUFT _
                            Or BGWDown_Versandstatus_Status = BGW_Status.LAEUFT _
                            Or BGWDown_Bestellungstatus_Status = BGW_Status.LAEUFT Then

            Meldungstext = "Während eines Bestellabgleichs können keine Artikel abgeglichen werden"
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldungstext, Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure(Meldungstext, 999)


        ElseIf DBSync_gestartet Then
            ' Same fall-through for a running DBSync, so no worker of this run competes with it
            ' for the database.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "DBSync läuft gerade...", Meldungsfarbe.hellrot)
            'Ende abgebrochen durch DBSync als Massnahme gegen Deadlock
        Else
            ' PRECHECKOK must be stored as true; otherwise both status grids are marked, the user
            ' is warned and the run jumps to Programmierfehler before Status_Artikelabgleich is
            ' set to GESTARTET.
            If Not CBool(FBGetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) Then
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Voraussetzungen prüfen wurde nicht ausgeführt!", Meldungsfarbe.hellrot)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Voraussetzungen prüfen wurde nicht ausgeführt!", Meldungsfarbe.hellrot)

                MessageBox.Show("Nicht alle Voraussetzungen für einen reibungslosen Ablauf sind erfüllt. Bitte starten Sie 'Konfiguration --> Voraussetzungen prüfen' und korrigieren Sie die bemängelten Fehler.",
                                "Nicht alle Voraussetzungen sind erfüllt...",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning,
                                MessageBoxDefaultButton.Button1)
                GoTo Programmierfehler
            End If

            'Artikelstatus auf GESTARTET
            Status_Artikelabgleich = Abgleich_Status.GESTARTET
            'Ende gestartet durch Uploadclick

            MySQLRetryConnectAttempt = IntegerNotDBNull(FBGetProgrammParameter("MySQLRetryConnectAttempt", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)
            ' IntegerNotDBNull turns missing or DBNull parameters into 0, which the clamping below
            ' then raises to the lower bound.
            MySQLRetryConnectWaitTimeInSeconds = IntegerNotDBNull(FBGetProgrammParameter("MySQLRetryConnectWaitTimeInSeconds", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)
            FTPRetryConnectWaitTimeInSeconds = IntegerNotDBNull(FBGetProgrammParameter("FTPRetryConnectWaitTimeInSeconds", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)
            EinträgeArtikelkat = IntegerNotDBNull(FBGetProgrammParameter("FTPRetryConnectAttempt", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)

            ' Clamps the wait to 1..60 seconds and the attempt count to 1..10. Example: a stored
            ' wait of 0 becomes 1 second and 90 becomes 60; a stored attempt count of 0 becomes 1
            ' and 25 becomes 10.
            If FTPRetryConnectWaitTimeInSeconds < 1 Then FTPRetryConnectWaitTimeInSeconds = 1
            If FTPRetryConnectWaitTimeInSeconds > 60 Then FTPRetryConnectWaitTimeInSeconds = 60
            If EinträgeArtikelkat < 1 Then EinträgeArtikelkat = 1
            If EinträgeArtikelkat > 10 Then EinträgeArtikelkat = 10


            ' While an order sync is running, this run does not start; the caption "warten..."
            ' stays, because Uploadabbruch only resets it when no order sync is running.
            If Status_BestellungAbgleich = Abgleich_Status.GESTARTET Then
                CmdSyncUpload.Text = "warten..."
                Meldung = "Bestellungabgleich abwarten..."
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.gelb)
            Else
                Dim bearbeiten As Boolean
                ' Tries the FTP connection up to the clamped count, and an empty return string
                ' counts as success. Example with 3 attempts: attempts 1 and 2 fail, and each is
                ' logged, followed by a sleep and a disconnect; if attempt 3 also fails, the red
                ' status is set and the run jumps to Uploadabbruch.
                For i As Integer = 1 To EinträgeArtikelkat

                    ' With the FTP queue enabled, both inner branches set bearbeiten to False, so
                    ' the loop runs through without connecting; only a disabled queue makes each
                    ' iteration try.
                    If FTPQueueEnabled Then
                        If FTPQueueTimer.Enabled Then
                            'Alle FTPQueue Check Schritte wurden durch den Timer abgetrennt um Interferrenzen zu vermeiden, bzw. Wartezeiten zu vermeiden
                            bearbeiten = False
                        Else
                            bearbeiten = False
                        End If
                    Else
                        bearbeiten = True
                    End If

                    If bearbeiten Then
                        If ChilkatFtp_Verbindung_Aufbauen(False) = "" Then Exit For
                        If i = EinträgeArtikelkat Then
                            'der letzte Verbindungsaufbauversuch brachte keine Lösung
                            Meldung = "FEHLER BEIM FTP VERBINDUNGSAUFBAU!"         ''Es konnte keine Verbindung aufgebaut werden.
                            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL,
                                                         Meldung,
                                                         Meldungsfarbe.rot)
                            GoTo Uploadabbruch
                        Else
                            Meldung = "Beim " & i.ToString & ". Versuch konnte keine Verbindung zum FTP Server hergestellt werden."
                            Protokoll.WriteErrorEntry(Meldung)

                            ' The wait is given in milliseconds, e.g. 5 seconds gives Sleep(5000);
                            ' the UI thread is blocked for that time.
                            System.Threading.Thread.Sleep(FTPRetryConnectWaitTimeInSeconds * 1000)

                            ' Disconnects before the next attempt so that each try starts from a
                            ' closed connection; any exception from Disconnect is ignored.
                            Try
                                ChilkatFTP.Disconnect()
                            Catch ex As Exception
                                'Nothing to do; Connection schon geschlossen
                            End Try
                        End If
                    End If
                Next
                WriteZugangsdaten2Protokoll("") 'Zugangsdaten in Protokoll schreiben, wenn so eingestellt

                'Wasserzeichen
                Wasserzeichen_Initialisieren()

                'Artikelabgleich
                If Abbruch_Angefordert_Counter <= 0 Then
                    ' The cancel counter is checked here, once, after the FTP phase, so a request
                    ' made during the retries ends the run through Uploadabbruch; the stored time
                    ' is only written to the protocol.
                    letzte_erfolgreiche_Startzeit = CDate(FBGetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing))
                    Protokoll.WriteEntryProcedure("letzte erfolgreiche Artikel Synchronisation:" & letzte_erfolgreiche_Startzeit, 999)
                Else
                    GoTo Uploadabbruch
                End If

                ' Both hashes are emptied before any worker starts, so no entries from an earlier
                ' run are reused in this one.
                FeldzuweisungenHash.Clear()
                HashOXCountryID.Clear()
                PBarFortschritt.Visible = True
                PBarFortschritt.Value = 0

                Meldung = "Artikelabgleich gestartet" & vbNewLine & "---------------------------------------"
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.neutral)

                Meldungstext = "-------------------------------------------------------------------------" & vbNewLine
                Meldungstext = Meldungstext & "----------------                                  -----------------------" & vbNewLine
                Meldungstext = Meldungstext & "----------------                                  -----------------------" & vbNewLine
                Meldungstext = Meldungstext & "----------------    Artikelabgleich gestartet     -----------------------" & vbNewLine
                Meldungstext = Meldungstext & "----------------                                  -----------------------" & vbNewLine
                Meldungstext = Meldungstext & "----------------                                  -----------------------" & vbNewLine
                Meldungstext = Meldungstext & "-------------------------------------------------------------------------" & vbNewLine

                ' The banner marks the start of the run in the protocol.
                Protokoll.WriteEntry(Meldungstext, 999)

                Protokoll.WriteEntry(vbNewLine & "Die maximale Protokollierung ist eingeschaltet !!!" & vbNewLine, 10)
                ' Runs only when IsIde() is true. It looks up one fixed article and one fixed
                ' address through their "Nr" indices with SetKey/GotoKey, passes each through its
                ' edit routine and Post, and reports this in red in the status grid.
                If IsIde() Then
                    Protokoll.WriteEntry("Test für Allerex am Artikel WT-1000100 und Adresse 80061", 999)
                    BPArtikel.Indices("Nr").Select()
                    BPArtikel.SetKey()
                    BPArtikel.Fields("ArtNr").AsString = "WT-1000100"
                    BPArtikel.GotoKey()
                    BPArtikel_Edit()
                    BPArtikel.Post()
                    BPAdressen.First()
                    BPAdressen.Indices("Nr").Select()
                    BPAdressen.SetKey()
                    BPAdressen.Fields("AdrNr").AsString = "80061"
                    BPAdressen.GotoKey()
                    BPAdressen_Edit()
                    BPAdressen.Post()
                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "IDE Test: WT-1000100 und Adr 80061 geändert.", Meldungsfarbe.hellrot)
                End If

                Meldung = "Adressen werden abgeglichen"
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.grün)

                ' Every stage below follows the same pattern: log the start, set its status field
                ' to LAEUFT, refuse a busy worker, call RunWorkerAsync, wait, and then abort
                ' unless the status is FERTIG and no cancel request is pending.
                Protokoll.WriteEntryProcedure("BGWUP_Adresse_Status = LAEUFT", 999)

                'Backgroundworker da Adressetabelle während Artikelabgleich nicht gesperrt

                BGWUP_Adresse_Status = BGW_Status.LAEUFT
                ' RunWorkerAsync throws InvalidOperationException on a worker that is still busy.
                ' This can happen when an earlier wait loop stopped at a counter above 3. The run
                ' is then aborted instead of starting a second worker beside the busy one.
                If BGWUP_Adresse.IsBusy Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                BGWUP_Adresse.RunWorkerAsync()

                ' The loop ends only when the status leaves LAEUFT or the counter exceeds 3.
                ' Example: with a counter of 1, CancelAsync is called on every pass but the loop
                ' keeps waiting; with a counter of 4, it exits at once while the status is still
                ' LAEUFT, which the next check treats as an abort. DoEvents lets UI events be
                ' handled while the loop waits.
                While BGWUP_Adresse_Status = BGW_Status.LAEUFT
                    If Abbruch_Angefordert_Counter > 0 Then BGWUP_Adresse.CancelAsync()
                    If Abbruch_Angefordert_Counter > 3 Then Exit While
                    Application.DoEvents()
                End While

                ' Any status other than FERTIG, including LAEUFT after an early exit from the wait
                ' loop, aborts the run through Artikelabgleich_Abbruch and the cancelled label.
                If BGWUP_Adresse_Status <> BGW_Status.FERTIG Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If

                ' Even after a FERTIG stage, a cancel request received meanwhile aborts the run,
                ' so the next stage never starts.
                If Abbruch_Angefordert_Counter > 0 Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If

                DGVSync_Status_Setzen(False, True)

                ' Customer-specific prices need three things: this parameter, UseIDCrypto set to
                ' true, and a licence module whose end date lies after Now. If any of these is
                ' missing, the stage is only logged and skipped; the rest of the run continues.
                Dim KundenspezifischePreise As Boolean = CBool(FBGetProgrammParameter("KundenspezifischePreiseÜbertragen", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
                If Not KundenspezifischePreise Then
                    Protokoll.WriteEntry("Kundenspezifische Preise sollen nicht abgeglichen werden", 999)
                Else
                    If Not BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False) Then
                        Protokoll.WriteEntry(" ------ Kundenspezifische Preise funktionieren nur mit der Verwendung der CryptoID", 999)
                    Else
                        'Kundenspezifische Preise machen nur mit einer evtl. verfügbaren Verschlüsselung Sinn, da sonst die Shops die Preise nicht decodieren können
                        If CSProgrammLizenz.ModulKundenspezifischePreise And CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum > Now And KundenspezifischePreise Then
                            KundenspezifischePreise = True
                        Else
                            KundenspezifischePreise = False
                            Protokoll.WriteErrorEntry("Keine gültige Lizenz gefunden um kundenspezifische Preise zu übertragen - die Funktion wird deaktiviert.")
                            ' A failed licence check also stores 0 for the parameter, so later
                            ' runs read it as false and skip this stage before the licence is
                            ' checked again.
                            FBSetProgrammParameter("KundenspezifischePreiseÜbertragen", FBProgramParameterType.BOOLEAN, 0, "APPPARAMETER", Nothing)
                        End If
                        If KundenspezifischePreise Then
                            Meldung = "Kundenspezifische Preise werden abgeglichen"
                            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.grün)

                            ' If the database connection is lost, the program is ended through
                            ' Programm_beenden and the method then jumps to Uploadabbruch.
                            If Not ReCheckFBConnection() Then
                                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. SCSWFLEX muss neu gestartet werden", Meldungsfarbe.rot)
                                Programm_beenden()
                                GoTo Uploadabbruch
                            End If

                            Protokoll.WriteEntryProcedure("BGWUP_IndivPreise_Status = LAEUFT", 999)

                            'Preise sind kundenbezogen, deshalb wäre abgleich von Einzelartikeln besser, da die Durchschnittspreise aller Adressen eingetragen werden
                            'Die langsamere Methode alles jedes mal zu überschreiben ist auch an dieser Stelle notwendig
                            BGWUP_IndivPreise_Status = BGW_Status.LAEUFT
                            ' Same busy-worker guard as for the address stage.
                            If BGWUP_IndivPreise.IsBusy Then
                                Artikelabgleich_Abbruch()
                                GoTo Uploadabbruchlabelschreiben
                            End If
                            BGWUP_IndivPreise.RunWorkerAsync()

                            While BGWUP_IndivPreise_Status = BGW_Status.LAEUFT
                                If Abbruch_Angefordert_Counter > 0 Then BGWUP_IndivPreise.CancelAsync()
                                If Abbruch_Angefordert_Counter > 3 Then Exit While
                                ' An exception while pumping messages sets the counter to 10,
                                ' which is above 3, so the wait ends on the next pass. Either the
                                ' status check or the counter check after the loop then aborts the
                                ' run.
                                Try
                                    Application.DoEvents()
                                Catch ex As Exception
                                    Abbruch_Angefordert_Counter = 10
                                End Try
                            End While

                            If BGWUP_IndivPreise_Status <> BGW_Status.FERTIG Then
                                Artikelabgleich_Abbruch()
                                GoTo Uploadabbruchlabelschreiben
                            End If

                            If Abbruch_Angefordert_Counter > 0 Then
                                Artikelabgleich_Abbruch()
                                GoTo Uploadabbruchlabelschreiben
                            End If

                            DGVSync_Status_Setzen(False, True)
                        End If
                    End If
                End If

                'Artikelkategorien
                Meldung = "Artikelkategorien werden abgeglichen"
                ' The category stage runs whether or not the customer-specific price stage ran.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.grün)

                Protokoll.WriteEntryProcedure("BGWUP_ArtikelKategorien_Status = LAEUFT", 999)
                BGWUP_ArtikelKategorien_Status = BGW_Status.LAEUFT
                If BGWUP_ArtikelKategorien.IsBusy Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                BGWUP_ArtikelKategorien.RunWorkerAsync()

                While BGWUP_ArtikelKategorien_Status = BGW_Status.LAEUFT
                    If Abbruch_Angefordert_Counter > 0 Then BGWUP_ArtikelKategorien.CancelAsync()
                    If Abbruch_Angefordert_Counter > 3 Then Exit While
                    Application.DoEvents()
                End While
                If BGWUP_ArtikelKategorien_Status <> BGW_Status.FERTIG Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                If Abbruch_Angefordert_Counter > 0 Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If

                DGVSync_Status_Setzen(True, True)


                'Artikel
                Meldung = "Artikel werden abgeglichen"
                ' Articles are synchronised only after categories have finished with FERTIG.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.grün)

                Protokoll.WriteEntryProcedure("BGWUP_Artikel_Status = LAEUFT", 999)

                'Backgroundworker da Adressetabelle während Artikelabgleich nicht gesperrt

                BGWUP_Artikel_Status = BGW_Status.LAEUFT
                If BGWUP_Artikel.IsBusy Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                BGWUP_Artikel.RunWorkerAsync()


                While BGWUP_Artikel_Status = BGW_Status.LAEUFT
                    If Abbruch_Angefordert_Counter > 0 Then BGWUP_Artikel.CancelAsync()
                    If Abbruch_Angefordert_Counter > 3 Then Exit While
                    Application.DoEvents()
                End While

                If BGWUP_Artikel_Status <> BGW_Status.FERTIG Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                If Abbruch_Angefordert_Counter > 0 Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If

                DGVSync_Status_Setzen(True, True)

                Meldung = "Hersteller werden abgeglichen"
                ' Manufacturers follow the articles.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.grün)

                Protokoll.WriteEntryProcedure("BGWUP_Hersteller_Status = LAEUFT", 999)

                'Hersteller
                'Backgroundworker da Adressetabelle während Artikelabgleich nicht gesperrt
                BGWUP_Hersteller_Status = BGW_Status.LAEUFT
                If BGWUP_Hersteller.IsBusy Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                BGWUP_Hersteller.RunWorkerAsync()

                While BGWUP_Hersteller_Status = BGW_Status.LAEUFT
                    If Abbruch_Angefordert_Counter > 0 Then BGWUP_Hersteller.CancelAsync()
                    If Abbruch_Angefordert_Counter > 3 Then Exit While
                    Application.DoEvents()
                End While

                If BGWUP_Hersteller_Status <> BGW_Status.FERTIG Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                If Abbruch_Angefordert_Counter > 0 Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                DGVSync_Status_Setzen(False, True)

                'Wenn ein Hersteller keine Artikel zugewiesen hat, dann wird er nicht angezeigt.
                'Die gelöschten Artikel werden zwar aus der Mapping getabelle gelöscht, aber die Hersteller aber nicht !!!
                'Es wird aber die ID gelöscht, wenn der Artikel selbst gelöscht wird und der Hersteller nicht mehr existiert.
                'Es wird leider die ID nicht mit Amper markiert.
                If BooleanNotDBnull(FBHashGetProgrammParameter("Hersteller_ohne_Artikel_loeschen", FBProgramParameterType.BOOLEAN), False) Then
                    ' Selects manufacturers that have no article. The LEFT OUTER JOIN keeps every
                    ' manufacturer, a manufacturer without a matching article gets NULL in
                    ' OXARTNUM, and GROUP BY OXID yields one row per manufacturer. OXMAPID is the
                    ' OXID from character 23 on, via MySQL's MID. The query runs only when
                    ' Hersteller_ohne_Artikel_loeschen is true.
                    SQL = " SELECT "
                    SQL = SQL & " `oxmanufacturers`.`OXSHORTDESC`,"
                    SQL = SQL & " `oxmanufacturers`.`OXID`,"
                    SQL = SQL & " mid(`oxmanufacturers`.`OXID`,23) as OXMAPID"
                    SQL = SQL & " FROM"
                    SQL = SQL & " `oxmanufacturers`"
                    SQL = SQL & " LEFT OUTER JOIN `oxarticles` ON (`oxmanufacturers`.`OXID` = `oxarticles`.`OXMANUFACTURERID`) "
                    SQL = SQL & " WHERE"
                    SQL = SQL & " `oxarticles`.`OXARTNUM` IS NULL"
                    SQL = SQL & " GROUP BY"
                    SQL = SQL & " `oxmanufacturers`.`OXID`"
                    ' The result is loaded into the MySQLDataset table "manufacturer"; a missing
                    ' table and zero rows are logged with the same message.
                    MySQLFillDataset("manufacturer", 538, "", SQL, "")
                    If IsNothing(MySQLDataset.Tables("manufacturer")) Then
                        Protokoll.WriteEntry("Alle Hersteller haben jeweils mind. 1 Artikel zugewiesen.", 999)
                    Else
                        If MySQLDataset.Tables("manufacturer").Rows.Count = 0 Then
                            Protokoll.WriteEntry("Alle Hersteller haben jeweils mind. 1 Artikel zugewiesen.", 999)
                        Else
                            Meldung = "Folgende Hersteller haben keine Artikel zugewiesen und wurden gelöscht:" & vbNewLine
                            For Each Herstellerzeile In MySQLDataset.Tables("manufacturer").Rows
                                Try
                                    ' An OXMAPID that is not an integer becomes -1, so the mapping
                                    ' delete below then targets OXMAPOBJECTID -1.
                                    OXMAPID = CInt(Herstellerzeile("OXMAPID").ToString)
                                Catch
                                    OXMAPID = -1
                                End Try
                                OXID = Herstellerzeile("OXID").ToString

                                'Mapping Tabelle
                                If MySQLExistsTable("oxmanufacturers2shop") Then
                                    ' Mapping rows are deleted only when the oxmanufacturers2shop
                                    ' table exists; the manufacturer row itself is deleted in
                                    ' every case.
                                    SQL = "delete from oxmanufacturers2shop where oxmanufacturers2shop.OXMAPOBJECTID = " & OXMAPID.ToString & ";"
                                    MySQLExecuteSQLNonQuery(SQL, False)
                                End If

                                'Objekt löschen
                                SQL = "delete from oxmanufacturers where oxmanufacturers.oxid = '" & MySqlHelper.EscapeString(OXID) & "';"
                                MySQLExecuteSQLNonQuery(SQL, False)

                                ' Collects the short description of each deleted manufacturer for
                                ' a single protocol entry after the loop.
                                Meldung = Meldung & Herstellerzeile("OXSHORTDESC").ToString & vbNewLine
                            Next
                            Protokoll.WriteEntry(Meldung, 999)
                            ' Cancellation is checked only after all deletions, not after each
                            ' row.
                            If Abbruch_Angefordert_Counter > 0 Then
                                Artikelabgleich_Abbruch()
                                GoTo Uploadabbruchlabelschreiben
                            End If
                        End If
                    End If
                End If

                ' Stock and sales is the last worker stage of the run.
                Meldung = "Lager und Umsatz werden geprüft"
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.grün)

                Protokoll.WriteEntryProcedure("BGWUP_LagerundUmsatz_Status = LAEUFT", 999)

                'Backgroundworker da Adressetabelle während Artikelabgleich nicht gesperrt
                BGWUP_LagerundUmsatz_Status = BGW_Status.LAEUFT
                If BGWUP_LagerUndUmsatz.IsBusy Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                BGWUP_LagerUndUmsatz.RunWorkerAsync()

                While BGWUP_LagerundUmsatz_Status = BGW_Status.LAEUFT
                    If Abbruch_Angefordert_Counter > 0 Then BGWUP_LagerUndUmsatz.CancelAsync()
                    If Abbruch_Angefordert_Counter > 3 Then Exit While
                    Application.DoEvents()
                End While

                If BGWUP_LagerundUmsatz_Status <> BGW_Status.FERTIG Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                If Abbruch_Angefordert_Counter > 0 Then
                    Artikelabgleich_Abbruch()
                    GoTo Uploadabbruchlabelschreiben
                End If
                DGVSync_Status_Setzen(False, True)

                Meldung = "---------------------------------------" & vbNewLine & "Artikelabgleich beendet"
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.grün)
                ' The shop cache is cleared after a complete run unless ShopCache_Nie_Leeren is
                ' true; aborted runs never reach this line.
                If Not CBool(FBGetProgrammParameter("ShopCache_Nie_Leeren", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) Then
                    Shopcache_leeren(False)
                End If
            End If
        End If

' Shared end for a finished run, a refused start and a failed FTP connection. It hides the
' progress bar, restores captions and buttons, resets the cancel counter to 0, and sets
' Status_Artikelabgleich to WARTEND when ChkZeitautomatikUpload is checked, otherwise to AUS.
Uploadabbruch:
        PBarFortschritt.Visible = False
        LblFortschritt.Text = "Artikelsynchronisation"
        ' The caption is left as "warten..." while an order sync is still marked GESTARTET.
        If Status_BestellungAbgleich <> Abgleich_Status.GESTARTET Then CmdSyncUpload.Text = "jetzt abgleichen"
        CmdSyncUpload.Image = My.Resources.accept
        Abbruch_Angefordert_Counter = 0
        CmdUploadAbbruch.Enabled = False
        CmdSyncUpload.Enabled = True
        CmdAdrDublette.Enabled = True
        If ChkZeitautomatikUpload.Checked Then
            Status_Artikelabgleich = Abgleich_Status.WARTEND
        Else
            Status_Artikelabgleich = Abgleich_Status.AUS
        End If

        ' An order sync that was waiting for this run shows "warten..." on its button; the caption
        ' is reset and PerformClick starts that sync now that the article run has ended.
        If CmdSyncBestellungen.Text = "warten..." Then
            CmdSyncBestellungen.Text = "jetzt abgleichen"
            CmdSyncBestellungen.PerformClick()
        End If


        Exit Sub

' Reached after Artikelabgleich_Abbruch or a busy worker. It writes the red cancelled message and
' enables the buttons again; unlike Uploadabbruch, it leaves the progress bar, the upload caption,
' Abbruch_Angefordert_Counter and Status_Artikelabgleich unchanged and does not start a waiting
' order sync.
Uploadabbruchlabelschreiben:

        Meldungstext = "---------------------------------------" & vbNewLine & "Abgleich abgebrochen"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldungstext, Meldungsfarbe.rot)

        CmdUploadAbbruch.Enabled = False
        CmdSyncUpload.Enabled = True
        CmdAdrDublette.Enabled = True

        Exit Sub

' Reached only from the failed precheck. It reports an end with errors in red and enables the
' buttons again without touching any status field.
Programmierfehler:
        Meldungstext = "---------------------------------------" & vbNewLine & "Abgleich mit Fehler beendet"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldungstext, Meldungsfarbe.rot)

        CmdUploadAbbruch.Enabled = False
        CmdSyncUpload.Enabled = True
        CmdAdrDublette.Enabled = True

    End Sub
End Class
