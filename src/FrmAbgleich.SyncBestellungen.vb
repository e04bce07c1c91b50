' Downloads new orders into the local database as a fixed chain of background workers: addresses,
' then orders, then optionally shipping status and, nested inside that step, order status. Each
' worker is started after its shared status flag is set to LAEUFT, and the handler then polls that
' flag while pumping UI messages, so the cancel button can raise Abbruch_Angefordert_Counter in
' the meantime. Exits go through three labels: Bestellabgleich_abgebrochen for the normal end and
' early skips, Bestellabgleich_Fehler for a missing precheck, and Bestellabgleich_Abbruch after
' Bestellungabgleich_Abbruch has reset the shared state. Artikelabgleich_Abbruch does the same
' reset for the article sync and releases an order button left waiting on it. The last-success
' timestamp is only advanced when no unresolved address duplicates remain at the end.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports FirebirdSql.Data.FirebirdClient
Imports ShopConnectOXID.mdlAllgemein
Imports ShopConnectOXID.mdlFBDatenbank
Imports ShopConnectOXID.mdlGlobal
Imports ShopConnectOXID.mdlLL_Felder
Imports ShopConnectOXID.mdlMySQLDatenbank
Imports ShopConnectOXID.mdlShopConnectOXID
Imports ShopConnectOXID.MdlBP_Haupt
Imports MySql.Data.MySqlClient
Imports ShopConnectOXID.mdlConnectProgramme
Imports mdlLogging
Imports ShopConnectOXID.SCOLib

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every exit path re-enables the three buttons disabled below, so a new run can only start
    ''' once the previous one has reached one of the labels.
    ''' </summary>
    Private Sub CmdSyncBestellungen_Click(sender As Object, e As System.EventArgs) Handles CmdSyncBestellungen.Click

        Dim counter As Integer = 0

        Dim datLetzterErfolg As Date
        Dim startZeit As Date
        Dim abgleichMeldung As String

        Dim downloadVersandstatus_uebermitteln As Boolean = FBHashGetProgrammParameter("Versandstatus_uebermitteln", FBProgramParameterType.BOOLEAN)
        ' When this parameter is True, the order-status step further down is skipped (see the
        ' check on this variable inside the shipping-status branch).
        Dim downloadBestellungStatusTabelleAbgleichen As Boolean = FBHashGetProgrammParameter("NoBestellungStatus", FBProgramParameterType.BOOLEAN)
        Dim useQueue As Boolean = FBHashGetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN)

        CmdSyncBestellungen.Enabled = False
        CmdDownloadAbbruch.Enabled = True
        CmdAdrDublette.Enabled = False

        ' This skip uses the normal end label, so the status grid still shows "fertig" and
        ' Status_BestellungAbgleich becomes WARTEND or AUS, but the sync timestamp is not touched.
        If DBSync_gestartet = True Then
            abgleichMeldung = "Während der DBSync läuft können keine Bestellungen abgeglichen werden"
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "DBSync läuft gerade...", Meldungsfarbe.hellrot)
            GoTo Bestellabgleich_abgebrochen
        End If

        'Ab hier können alle Parameter ausgelesen werden
        'MySQL-Anbindung: Parameterwerte auslesen
        ' ------------------------------------------------------------------------
        MySQLRetryConnectAttempt = IntegerNotDBNull(FBGetProgrammParameter("MySQLRetryConnectAttempt", FBProgramParameterType.DOUBLE), 0)
        ' Both retry settings are stored as DOUBLE parameters and converted to Integer, falling
        ' back to 0 when the stored value is DBNull.
        MySQLRetryConnectWaitTimeInSeconds = IntegerNotDBNull(FBGetProgrammParameter("MySQLRetryConnectWaitTimeInSeconds", FBProgramParameterType.DOUBLE), 0)
        ' ------------------------------------------------------------------------

        If BGWUP_ArtikelKategorien_Status = BGW_Status.LAEUFT Or BGWUP_Artikel_Status = BGW_Status.LAEUFT Or BGWUP_LagerundUmsatz_Status = BGW_Status.LAEUFT Or
                Status_Artikelabgleich = Abgleich_Status.GESTARTET Then

            ' The "warten..." caption marks this sync as deferred; Artikelabgleich_Abbruch resets
            ' it to "jetzt abgleichen". In the same way, the normal end of this handler restarts
            ' an upload button showing "warten...".
            CmdSyncBestellungen.Text = "warten..."
            Meldung = "Artikelabgleich abwarten..."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.gelb)
            GoTo Bestellabgleich_abgebrochen
        End If

        'Prüfung ob Voraussetzungen-prüfen ausgelöst wurde wird nur durchgeführt, wenn keine Connect-Daten abgeglichen werden
        If Not CBool(FBGetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN)) Then
            ' This check runs before Status_BestellungAbgleich is set to GESTARTET, so the Fehler
            ' label can leave the status unchanged.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Voraussetzungen prüfen wurde nicht ausgeführt!", Meldungsfarbe.hellrot)
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Voraussetzungen prüfen wurde nicht ausgeführt!", Meldungsfarbe.hellrot)
            System.Windows.Forms.MessageBox.Show("Nicht alle Voraussetzungen für einen reibungslosen Ablauf sind erfüllt. Bitte starten Sie " & "'" _
                                                 & "Konfiguration --> Voraussetzungen prüfen" & "'" & " und korrigieren Sie die bemängelten Fehler.", "Nicht alle Voraussetzungen sind erfüllt...",
                                                 System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation,
                                                 System.Windows.Forms.MessageBoxDefaultButton.Button1, CType(0, System.Windows.Forms.MessageBoxOptions), False)
            GoTo Bestellabgleich_Fehler
        End If

        ' Refresh repaints the form now, because the UI is only serviced through DoEvents in the
        ' wait loops that follow.
        Status_BestellungAbgleich = Abgleich_Status.GESTARTET
        Refresh()

        'Sind noch unbearbeitete Dubletten vorhanden, werden nur die Daten bis zu diesem Zeitpunkt heruntergeladen
        counter = mdlBP_LL_Felder.DublettenPruefung()

        ' Duplicates do not stop the run; they only warn. With counter = 3, the button reads "3
        ' Adressdubletten  gefunden" and turns light pink.
        If counter > 0 Then
            If counter = 1 Then
                CmdAdrDublette.Text = "1 Adressdublette gefunden"
            Else
                CmdAdrDublette.Text = counter.ToString & " Adressdubletten  gefunden"
            End If
            CmdAdrDublette.BackColor = Drawing.Color.LightPink
            Meldung = CmdAdrDublette.Text & " - es werden nicht alle Bestellungen geladen."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
        Else
            CmdAdrDublette.BackColor = Drawing.Color.LightSteelBlue
            CmdAdrDublette.Text = "keine Adressdublette zuzuweisen"
        End If

        WriteZugangsdaten2Protokoll("")

        'nur starten, wenn kein Abbruch gewünscht 
        If Abbruch_Angefordert_Counter > 0 Then GoTo Bestellabgleich_abgebrochen

        'sichern der Startzeit
        datLetzterErfolg = CDate(FBGetProgrammParameter("SYNCZEIT_BESTELLUNGEN_LTZERFOLG", FBProgramParameterType.DATE))
        ' The previous success time is only logged here. startZeit is captured before any download
        ' starts, and it is the value stored as the new success time at the end.
        Protokoll.WriteEntryProcedure("letzte erfolgreiche Bestellung Synchronisation:" & datLetzterErfolg, 999)
        startZeit = Now

        'Bestellparameter laden und auslesen
        FeldzuweisungenHash.Clear()

        ' The progress bar is hidden again at both the normal end and the abort reset.
        PBarFortschritt.Visible = True
        PBarFortschritt.Value = 0

        Meldung = "Bestellungabgleich gestartet" & vbNewLine & "---------------------------------------"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.neutral)
        Meldung = "-------------------------------------------------------------------------" & vbNewLine
        Meldung += "----------------   Bestellungabgleich gestartet   -----------------------"
        Protokoll.WriteEntry(Meldung, 999)

        '------------------------------
        'Download der Adressdaten aus IN_Adresse in die Locale Datenbank (neue ADressen werden ADRESSE, ANSPRECHPARTNER und BP-Partner hinzugefügt / Status in IN_Adresse auf "UPLOADED" gesetzt)
        Meldung = "Adressen von neuen Bestellungen werden abgeglichen"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.grün)
        Protokoll.WriteEntry("BGWDown_Adresse_Status = LAEUFT", 999)
        ' The flag must be LAEUFT before the worker starts, otherwise the wait loop below would
        ' end at once. The loop ends only when something moves the flag away from LAEUFT.
        BGWDown_Adresse_Status = BGW_Status.LAEUFT

        ' Calling RunWorkerAsync on a busy BackgroundWorker throws, so a worker still busy from an
        ' earlier run is discarded and replaced by a fresh one with reporting and cancellation
        ' enabled.
        If BGWDown_Adresse.IsBusy Then
            BGWDown_Adresse.Dispose()
            BGWDown_Adresse = New BackgroundWorker
            BGWDown_Adresse.WorkerReportsProgress = True
            BGWDown_Adresse.WorkerSupportsCancellation = True
        End If

        BGWDown_Adresse.RunWorkerAsync()

        ' DoEvents keeps the form responsive so clicks on the cancel button can raise the counter.
        ' While the counter is above 0, CancelAsync is re-sent on every pass. After more than
        ' three requests the loop is left without waiting, and the flag is then usually still
        ' LAEUFT.
        While BGWDown_Adresse_Status = BGW_Status.LAEUFT

            If Abbruch_Angefordert_Counter > 0 Then
                BGWDown_Adresse.CancelAsync()
            End If
            If Abbruch_Angefordert_Counter > 3 Then
                'Abbruchabfrage noch manuell durchführen
                Exit While
            End If


            Application.DoEvents()
        End While

        ' Any final state other than FERTIG, including an error, a cancellation or a forced exit
        ' while still LAEUFT, resets the shared state and ends through the Abbruch label.
        If BGWDown_Adresse_Status <> BGW_Status.FERTIG Then
            Bestellungabgleich_Abbruch()
            GoTo Bestellabgleich_Abbruch
        End If

        'Abbruchkontrolle
        'Wenn Abbruch, dann ist BGW_Status immer noch LAEUFT und Download wird abgebrochen
        If Abbruch_Angefordert_Counter > 0 Then
            Bestellungabgleich_Abbruch()
            GoTo Bestellabgleich_Abbruch
        End If

        'Status soll als Keine Fehler gespeichert werden
        DGVSync_Status_Setzen(False, True)

        'Sind noch unbearbeitete Dubletten vorhanden, werden nur die Daten bis zu diesem Zeitpunkt heruntergeladen
        counter = mdlBP_LL_Felder.DublettenPruefung()

        ' The count is repeated because the address download may have added new duplicates; unlike
        ' the first check, this message has no warning suffix.
        If counter > 0 Then
            If counter = 1 Then
                CmdAdrDublette.Text = "1 Adressdublette gefunden"
            Else
                CmdAdrDublette.Text = counter.ToString & " Adressdubletten gefunden"
            End If
            CmdAdrDublette.BackColor = Drawing.Color.LightPink
            Meldung = CmdAdrDublette.Text
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
        Else
            CmdAdrDublette.BackColor = Drawing.Color.LightSteelBlue
            CmdAdrDublette.Text = "keine Adressdublette zuzuweisen"
        End If

        '------------------------------
        'Download der Bestellungsdaten aus IN_Order in die lokale Datenbank (BesteLLUNG und BESTELLPOSITION)
        Meldung = "Neue Bestellungen werden abgeglichen"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.grün)
        Protokoll.WriteEntry("BGWDown_Order_Status = LAEUFT", 999)
        BGWDown_Order_Status = BGW_Status.LAEUFT

        If BGWDown_Order.IsBusy Then
            BGWDown_Order.Dispose()
            BGWDown_Order = New BackgroundWorker
            BGWDown_Order.WorkerReportsProgress = True
            BGWDown_Order.WorkerSupportsCancellation = True
        End If

        BGWDown_Order.RunWorkerAsync()

        ' Same wait-and-cancel pattern as for the address worker, applied to the order download.
        While BGWDown_Order_Status = BGW_Status.LAEUFT

            If Abbruch_Angefordert_Counter > 0 Then
                BGWDown_Order.CancelAsync()
            End If
            If Abbruch_Angefordert_Counter > 3 Then
                'Abbruchabfrage noch manuell durchführen
                Exit While
            End If

            Application.DoEvents()
        End While

        If BGWDown_Order_Status <> BGW_Status.FERTIG Then
            Bestellungabgleich_Abbruch()
            GoTo Bestellabgleich_Abbruch
        End If

        'Abbruchkontrolle
        If Abbruch_Angefordert_Counter > 0 Then
            Bestellungabgleich_Abbruch()
            GoTo Bestellabgleich_Abbruch
        End If


        '------------------------------
        'Download der VERSANDSTATUS_INFO  in der lokale Datenbank aktuallisieren - QUelle ORDERS

        If downloadVersandstatus_uebermitteln = False Then
            ' The order-status step lives inside the Else branch, so turning off shipping status
            ' also skips the order status.
            Meldung = "Versandstatus soll nicht abgelichen werden."
            Protokoll.WriteEntry(Meldung, 999)
        Else
            Meldung = "Versandstatus wird abgeglichen"
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.grün)
            Protokoll.WriteEntry("BGWDown_Versandstatus_Status = LAEUFT", 999)
            BGWDown_Versandstatus_Status = BGW_Status.LAEUFT

            If BGWDown_Versandstatus.IsBusy Then
                BGWDown_Versandstatus.Dispose()
                BGWDown_Versandstatus = New BackgroundWorker
                BGWDown_Versandstatus.WorkerReportsProgress = True
                BGWDown_Versandstatus.WorkerSupportsCancellation = True
            End If

            BGWDown_Versandstatus.RunWorkerAsync()

            While BGWDown_Versandstatus_Status = BGW_Status.LAEUFT

                If Abbruch_Angefordert_Counter > 0 Then
                    BGWDown_Versandstatus.CancelAsync()
                End If
                If Abbruch_Angefordert_Counter > 3 Then
                    'Abbruchabfrage noch manuell durchführen
                    Exit While
                End If

                Application.DoEvents()
            End While

            If BGWDown_Versandstatus_Status <> BGW_Status.FERTIG Then
                Bestellungabgleich_Abbruch()
                GoTo Bestellabgleich_Abbruch
            End If

            If Abbruch_Angefordert_Counter > 0 Then
                Bestellungabgleich_Abbruch()
                GoTo Bestellabgleich_Abbruch
            End If

            ' Status_BestellungAbgleich set to AUS here is overwritten at the end label with
            ' WARTEND or AUS, depending on the time-automatic checkbox.
            If downloadBestellungStatusTabelleAbgleichen = True Then
                Status_BestellungAbgleich = Abgleich_Status.AUS
                BGWDown_Bestellungstatus_Status = BGW_Status.AUS
                Meldung = "Bestellstatus soll nicht abgeglichen werden."
                Protokoll.WriteEntry(Meldung, 999)
            Else
                '[FBConnection] kontrollieren und ggf. wiederherstellen.
                '------------------------------
                'Download der Kundennummer, Kundengruppe und Zahlart der bereits in der LOS-DB gespeicherten Adressen aktualisieren
                Meldung = "Bestellungstatus wird abgeglichen"
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.grün)

                ' A lost Firebird connection jumps to the normal end label; the timestamp code is
                ' skipped, so the next run covers the same period again.
                If Not ReCheckFBConnection() Then
                    'FB-Server ist nicht mehr verbunden.
                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Verbindung zur Datenbank getrennt. SCO muss neu gestartet werden", Meldungsfarbe.rot)
                    GoTo Bestellabgleich_abgebrochen
                Else
                    'FB-Server ist verbunden.
                    BGWDown_Bestellungstatus_Status = BGW_Status.LAEUFT
                    If BGWDown_Bestellungstatus.IsBusy Then
                        BGWDown_Bestellungstatus.Dispose()
                        BGWDown_Bestellungstatus = New BackgroundWorker
                        BGWDown_Bestellungstatus.WorkerReportsProgress = True
                        BGWDown_Bestellungstatus.WorkerSupportsCancellation = True
                    End If

                    BGWDown_Bestellungstatus.RunWorkerAsync()

                    While BGWDown_Bestellungstatus_Status = BGW_Status.LAEUFT

                        If Abbruch_Angefordert_Counter > 0 Then
                            BGWDown_Bestellungstatus.CancelAsync()
                        End If
                        If Abbruch_Angefordert_Counter > 3 Then
                            'Abbruchabfrage noch manuell durchführen
                            Exit While
                        End If

                        Application.DoEvents()
                    End While

                    If BGWDown_Bestellungstatus_Status <> BGW_Status.FERTIG Then
                        Bestellungabgleich_Abbruch()
                        GoTo Bestellabgleich_Abbruch
                    End If

                    If Abbruch_Angefordert_Counter > 0 Then
                        Bestellungabgleich_Abbruch()
                        GoTo Bestellabgleich_Abbruch
                    End If
                End If
            End If
        End If

        'Wenn manuell noch Dubletten hinzugekommen und nicht bearbeitet sind, dann DATUM IN SYNC-Tabelle nicht übernehmen, weil das
        'nächste Mal die Bestellungen bis zum heutigen Datum nochmals berücksichtigt werden 
        counter = mdlBP_LL_Felder.DublettenPruefung()

        ' Third duplicate check: if duplicates were added during the run and are still unresolved,
        ' the old timestamp is kept so the next run picks up these orders again.
        If counter > 0 Then
            Meldung = "Das Datum des letzten Bestellabgleichs wird nicht verändert, weil Dubletten erst noch zugewiesen werden müssen."
            Protokoll.WriteEntry(Meldung, 999)
        Else
            ' das aktuelle Datum als Datum der letzte erfolgreichen Synchronisation in die SYNC-Tabelle eintragen
            DGVSync_Status_Setzen(False, True)
            ' startZeit is saved rather than the current time, so anything that arrived while the
            ' downloads were running is still newer than the stored value.
            FBSetProgrammParameter("SYNCZEIT_BESTELLUNGEN_LTZERFOLG", FBProgramParameterType.DATE, startZeit)
            Try
                ' Removing the key from FBHashProgrammParameter drops any copy of the old value
                ' kept there; an exception from Remove is swallowed.
                FBHashProgrammParameter.Remove("SYNCZEIT_BESTELLUNGEN_LTZERFOLG")
            Catch ex As Exception
            End Try
        End If

        ' This label is reached after success and after the early skips (DBSync running, article
        ' sync running, cancel before start, lost connection). Resetting the counter stops a stale
        ' cancel request from affecting the next run.
        Bestellabgleich_abgebrochen:

        Abbruch_Angefordert_Counter = 0
        LblFortschritt.Text = "Bestellungensynchronisation"
        PBarFortschritt.Visible = False

        Meldung = "--------------------------------------" & vbNewLine & "Bestellungabgleich fertig"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.grün)
        Meldung = "----------------   Bestellungabgleich fertig   -----------------------" & vbNewLine
        Meldung += "----------------------------------------------------------------------"
        Protokoll.WriteEntry(Meldung, 999)
        ' With automatic timing checked, the status returns to WARTEND so the next scheduled run
        ' can start; otherwise it is AUS.
        If ChkZeitautomatikDownload.Checked = True Then
            Status_BestellungAbgleich = Abgleich_Status.WARTEND
        Else
            Status_BestellungAbgleich = Abgleich_Status.AUS
        End If

        CmdAdrDublette.Enabled = True
        CmdDownloadAbbruch.Enabled = False
        CmdSyncBestellungen.Enabled = True

        ' An upload deferred while orders were syncing is restarted here via PerformClick. The
        ' abort reset only restores the caption without starting the upload.
        If CmdSyncUpload.Text = "warten..." Then
            CmdSyncUpload.Text = "jetzt abgleichen"
            CmdSyncUpload.Image = My.Resources.accept
            CmdSyncUpload.PerformClick()
        End If
        Exit Sub


        ' This path changes neither Status_BestellungAbgleich nor Abbruch_Angefordert_Counter; it
        ' only reports the error and re-enables the buttons.
        Bestellabgleich_Fehler:

        abgleichMeldung = "---------------------------------------" & vbNewLine & "Bestellabgleich mit Fehler beendet"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, abgleichMeldung, Meldungsfarbe.hellrot)

        CmdDownloadAbbruch.Enabled = False
        CmdSyncBestellungen.Enabled = True
        CmdAdrDublette.Enabled = True

        Exit Sub

        ' This path is reached only after Bestellungabgleich_Abbruch has already set the status to
        ' AUS and cleared the counter, so it only reports and re-enables the buttons.
        Bestellabgleich_Abbruch:

        abgleichMeldung = "---------------------------------------" & vbNewLine & "Bestellabgleich mit Abbruch beendet"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, abgleichMeldung, Meldungsfarbe.hellrot)

        CmdDownloadAbbruch.Enabled = False
        CmdSyncBestellungen.Enabled = True
        CmdAdrDublette.Enabled = True

        Exit Sub

    End Sub

    ''' <summary>
    ''' Resets the article sync to an idle state: it logs, marks the article row in the status grid,
    ''' restores the upload button, clears the cancel counter, hides the progress display and drops
    ''' the MySQL connection reference.
    ''' </summary>
    Private Sub Artikelabgleich_Abbruch()

        'Alle Statuswerte wieder zurücksetzen

        Protokoll.WriteEntry("Artikelabgleich_Abbruch: Alle Statuswerte sind wieder auf AUS", 999)
        Protokoll.WriteEntry("-------------------------------------------------------------", 999)
        Protokoll.WriteEntry("-------------------------------------------------------------", 999)

        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)

        CmdSyncUpload.Text = "jetzt abgleichen"
        CmdSyncUpload.Image = My.Resources.accept

        ' The counter is shared by all wait loops, so it must be 0 before any later sync polls it.
        Abbruch_Angefordert_Counter = 0 'Wert wird in jedem spaeterern Schleifendurchlauf abgefragt, um bei WERT > 0  den Abbruch einzuleiten
        CmdSyncUpload.Image = My.Resources.accept


        PBarFortschritt.Visible = False
        LblFortschritt.Visible = False

        ' Setting MySQLVerbindung to Nothing only drops this reference; together with
        ' MYSQL_EXECUTE = False, it marks that no MySQL work is in progress.
        MySQLVerbindung = Nothing
        MYSQL_EXECUTE = False

        Status_Artikelabgleich = Abgleich_Status.AUS

        ' Releases an order sync that had been deferred with "warten..." while the article sync
        ' ran; it is not restarted, only its caption is restored.
        If CmdSyncBestellungen.Text = "warten..." Then
            CmdSyncBestellungen.Text = "jetzt abgleichen"
        End If
    End Sub

    ''' <summary>
    ''' Counterpart for the order sync. It is called before each jump to Bestellabgleich_Abbruch,
    ''' and that label leaves the status at AUS even when automatic timing is checked.
    ''' </summary>
    Private Sub Bestellungabgleich_Abbruch()

        'Alle Statuswerte wieder zurücksetzen
        Protokoll.WriteEntry("Bestellungabgleich_Abbruch: Alle Statuswerte sind wieder auf AUS", 999)
        Protokoll.WriteEntry("----------------------------------------------------------------", 999)
        Protokoll.WriteEntry("----------------------------------------------------------------", 999)

        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch", Meldungsfarbe.hellrot)

        CmdSyncBestellungen.Text = "jetzt abgleichen"
        ' Clearing the counter here means the Abbruch label and the next run start without a
        ' pending cancel request.
        Abbruch_Angefordert_Counter = 0 'Wert wird in jedem spaeterern Schleifendurchlauf abgefragt, um bei WERT > 0  den Abbruch einzuleiten
        CmdSyncBestellungen.Image = My.Resources.accept

        PBarFortschritt.Visible = False
        LblFortschritt.Visible = False

        MySQLVerbindung = Nothing
        MYSQL_EXECUTE = False

        Status_BestellungAbgleich = Abgleich_Status.AUS


        ' A deferred upload is only given back its normal caption and icon after an abort; unlike
        ' the normal end, no click is performed.
        If CmdSyncUpload.Text = "warten..." Then
            CmdSyncUpload.Text = "jetzt abgleichen"
            CmdSyncUpload.Image = My.Resources.accept
        End If
    End Sub

End Class
