' Handles the sync form's controls: progress messages from the individual-price upload worker, the
' media FTP queue switch, the timed download and upload switches, menu actions, and cancelling
' running background workers. Both cancel buttons raise the same counter,
' Abbruch_Angefordert_Counter. Once it passes 3, each worker that is still busy is disposed and
' replaced with a fresh, idle BackgroundWorker, and the matching Abbruch routine runs. The close
' menu item reuses these cancel buttons by clicking each one up to five times. It then stops the
' FTP queue, cancels the BP data objects, empties a temp folder and closes the form.
Imports BpNT
Imports System.Threading
Imports combit.ListLabel19
Imports combit.ListLabel19.ListLabelConstants
Imports System.Management

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects every report to carry a BGWProgress as UserState and branches on its Art; a report
    ''' without one fails when Art is read.
    ''' </summary>
    Private Sub BGWUP_IndivPreise_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWUP_IndivPreise.ProgressChanged

        Dim Meldung As BGWProgress = e.UserState
        Select Case Meldung.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                If LblFortschritt.Visible = False Then
                    LblFortschritt.Visible = True
                    ' Refresh repaints the form at once, so the label appears before the bar and
                    ' text are set.
                    Refresh()
                End If

                If PBarFortschritt.Visible = False Then
                    PBarFortschritt.Visible = True
                End If

                If Meldung.Rekordanzahl > 0 Then
                    ' Clamps the counter so PBarFortschritt.Value never exceeds Maximum, which
                    ' would throw; e.g. Counter 105 with Rekordanzahl 100 shows "100/100" and a
                    ' full bar.
                    If Meldung.Counter > Meldung.Rekordanzahl Then Meldung.Counter = Meldung.Rekordanzahl
                    If Not Meldung.Labeltext = "" Then
                        LblFortschritt.Text = Meldung.Labeltext & " " & Meldung.Counter & "/" & Meldung.Rekordanzahl
                    Else
                        LblFortschritt.Text = Meldung.Counter & "/" & Meldung.Rekordanzahl
                    End If
                    ' Maximum is set before Value so the new value is checked against the new
                    ' maximum; e.g. old Maximum 50, new 100 and Value 80 works only in this order.
                    PBarFortschritt.Maximum = Meldung.Rekordanzahl
                    PBarFortschritt.Value = Meldung.Counter
                Else
                    ' Without a record count the bar is shown full (1 of 1) and only the label
                    ' text is displayed.
                    LblFortschritt.Text = Meldung.Labeltext
                    PBarFortschritt.Maximum = 1
                    PBarFortschritt.Value = 1
                End If
            Case BGWProgressArt.DGVSTATUSMELDUNG
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung.DGVStatusmeldung, Meldungsfarbe.neutral)
                ' Status lines go to the article grid in neutral colour and are logged at level
                ' 999.
                Protokoll.WriteEntryProcedure(Meldung.DGVStatusmeldung, 999)
            Case BGWProgressArt.FEHLER
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung.Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry("BGWUP_IndivPreise:" & Meldung.Meldung)
            Case BGWProgressArt.MESSAGEBOX
                ' The flag stays True while the modal dialog is open; ShowDialog blocks this
                ' handler until the dialog closes.
                BGWMessagebox_Is_Visible = True
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung.Meldung, Meldungsfarbe.rot)
                With FrmMessageboxTimer
                    .MessageboxCloseTime = AutoCloseMessageBoxTime
                    .Messageboxmeldung = Meldung.Meldung
                    .MessageboxTitel = "FEHLER"
                    .Btn = FrmMessageboxTimer.ButtonEnum.CancelButton
                    .Bild = FrmMessageboxTimer.BildEnum.Abbruch
                    ' The log records the automatic "Abbruch" confirmation before the dialog is
                    ' shown.
                    Protokoll.WriteErrorEntry(Meldung.Meldung & " - automatische Bestätigung: Abbruch")
                    .ShowDialog()
                End With
                BGWMessagebox_Is_Visible = False
            ' HINWEISFORMULAR, and any Art not listed, is ignored here.
            Case BGWProgressArt.HINWEISFORMULAR
        End Select


    End Sub

    Private Sub ChkMediaabarbeiten_CheckedChanged(sender As Object, e As EventArgs) Handles ChkMediaabarbeiten.CheckedChanged

        ' Checking starts the FTP queue timer; unchecking stops it and closes FrmChilkat if that
        ' window exists and is visible.
        If ChkMediaabarbeiten.Checked = True Then
            FTPQueueStartTimer("START")
        Else
            FTPQueueStartTimer("STOP")
            If IsNothing(FrmChilkat) = False Then
                If FrmChilkat.Visible = True Then
                    FrmChilkat.Close()
                End If
            End If
        End If

    End Sub

    Private Sub ToolStripMenuItemSchliessen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemSchliessen.Click
        Dim count As Integer = 0

        ' Closing is refused while FrmDBSync is visible, and a notice goes to both status grids.
        If FrmDBSync.Visible = True Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Solange DBSync läuft kann hier nicht geschlossen werden.", Meldungsfarbe.gelb)
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Solange DBSync läuft kann hier nicht geschlossen werden.", Meldungsfarbe.gelb)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        ' Each pass stops the timer, shows the attempt number, requests cancellation and sleeps
        ' one second. DoEvents lets completion events posted to this thread run, since IsBusy only
        ' turns False once that completion runs here.
        If IsNothing(BGW_FTPQueueUpload) = False Then
            Do While BGW_FTPQueueUpload.IsBusy = True
                FTPQueueStartTimer("STOP")
                count += 1
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "(" & count.ToString & ") " & "Warten auf FTP Abschluß...", Meldungsfarbe.gelb)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "(" & count.ToString & ") " & "Warten auf FTP Abschluß...", Meldungsfarbe.gelb)
                System.Windows.Forms.Application.DoEvents()
                BGW_FTPQueueUpload.CancelAsync()
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(1000)
                'abbruch nach 3 durchläufen
                If count >= 3 Then
                    If BGW_FTPQueueUpload.IsBusy = True Then
                        BGW_FTPQueueUpload.Dispose()
                        BGW_FTPQueueUpload = New System.ComponentModel.BackgroundWorker
                        BGW_FTPQueueUpload.WorkerReportsProgress = True
                        BGW_FTPQueueUpload.WorkerSupportsCancellation = True
                    End If
                End If
            Loop
        End If

        Try
            ' Stopped again after the loop; any error is ignored so closing continues.
            FTPQueueStartTimer("STOP")
        Catch ex As Exception

        End Try


        ' PerformClick runs CmdDownloadAbbruch_Click synchronously. Each click raises the shared
        ' counter, so four clicks starting from 0 push it past 3 and force the abort. Clicks stop
        ' once the button is disabled.
        If CmdDownloadAbbruch.Enabled = True Then
            CmdDownloadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)

        If CmdDownloadAbbruch.Enabled = True Then
            CmdDownloadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)

        If CmdDownloadAbbruch.Enabled = True Then
            CmdDownloadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)

        If CmdDownloadAbbruch.Enabled = True Then
            CmdDownloadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)

        If CmdDownloadAbbruch.Enabled = True Then
            CmdDownloadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)


        ' Same five clicks for the upload side; the counter is already raised by the download
        ' clicks, so forcing can happen on the first upload click.
        If CmdUploadAbbruch.Enabled = True Then
            CmdUploadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)

        If CmdUploadAbbruch.Enabled = True Then
            CmdUploadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)

        If CmdUploadAbbruch.Enabled = True Then
            CmdUploadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)

        If CmdUploadAbbruch.Enabled = True Then
            CmdUploadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)

        If CmdUploadAbbruch.Enabled = True Then
            CmdUploadAbbruch.PerformClick()
        End If
        Thread.Sleep(100)

        ' Each BP object is cancelled separately, and failures are ignored so the rest still run.
        Try
            BPVorgang.Cancel()
        Catch ex As Exception

        End Try
        Try
            BPVorgangPosition.Cancel()
        Catch ex As Exception

        End Try
        Try
            BPAdressen.Cancel()
        Catch ex As Exception

        End Try
        Try
            BPAnschriften.Cancel()
        Catch ex As Exception

        End Try

        Try
            BPAnsprechpartner.Cancel()
        Catch ex As Exception

        End Try

        ' Empties the TEMP_ARTIKEL temp folder before the form closes.
        Tempordner_Leeren("TEMP_ARTIKEL")

        Cursor.Current = Cursors.Default

        Try
            ' Errors during Close are ignored.
            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ToolStripMenuItemHilfedateiAufrufen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemHilfedateiAufrufen.Click
        ' Opens the manual PDF from the application's startup folder.
        PDFdatei_Aufrufen(Application.StartupPath & "\ShopConnectOXID Anleitung.pdf")
    End Sub

    Private Sub ToolStripMenuItemProtokollordnerÖffnen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemProtokollordnerÖffnen.Click
        Protokollordneröffnen()
    End Sub

    Private Sub ToolStripMenuItemMaximaleProtokollierung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMaximaleProtokollierung.Click
        ' Checked sets logging level 10, unchecked sets 0.
        If ToolStripMenuItemMaximaleProtokollierung.Checked = True Then
            Protokoll_Protokollierstufe = 10
        Else
            Protokoll_Protokollierstufe = 0
        End If
    End Sub

    Private Sub ChkZeitautomatikDownload_CheckedChanged(sender As Object, e As EventArgs) Handles ChkZeitautomatikDownload.CheckedChanged
        ' Unchecking sets the order sync status to AUS and resets the sync button's text and
        ' image.
        If ChkZeitautomatikDownload.Checked = False Then
            ChkZeitautomatikDownload.Text = "Zeitautomatik deaktiviert."
            Status_BestellungAbgleich = Abgleich_Status.AUS
            CmdSyncBestellungen.Text = "jetzt abgleichen"
            Me.CmdSyncBestellungen.Image = My.Resources.accept

        Else
            ' With an interval of 0 only a warning text is shown; the box stays checked but the
            ' status is not changed.
            If IntervallBestellungAbgleich = 0 Then
                ChkZeitautomatikDownload.Text = "Abgleichintervall 0 Min hinterlegt - Automatik nicht möglich!"
            Else
                ChkZeitautomatikDownload.Text = "Nächster Abgleich..."
                Status_BestellungAbgleich = Abgleich_Status.WARTEND
                ' Calls the tick handler directly so the WARTEND state is handled at once instead
                ' of at the next timer tick.
                TimerAbgleichen_Tick(Me, New EventArgs)
            End If
        End If
    End Sub

    Private Sub Statusleiste_Webshoplink_Click(sender As Object, e As EventArgs) Handles Statusleiste_Webshoplink.Click
        Webshopadresse_im_Browser_Öffnen(Statusleiste_Webshoplink.Text)
    End Sub

    Private Sub ChkZeitautomatikUpload_CheckedChanged(sender As Object, e As EventArgs) Handles ChkZeitautomatikUpload.CheckedChanged
        ' Mirrors the download switch for the article upload: status AUS, and the button is reset
        ' when unchecked.
        If ChkZeitautomatikUpload.Checked = False Then
            ChkZeitautomatikUpload.Text = "Zeitautomatik deaktiviert."
            Status_Artikelabgleich = Abgleich_Status.AUS
            CmdSyncUpload.Text = "jetzt abgleichen"
            Me.CmdSyncUpload.Image = My.Resources.accept
        Else
            ' With an interval of 0 the status is left unchanged, and the box stays checked with a
            ' warning.
            If IntervallArtikelAbgleich = 0 Then
                ChkZeitautomatikUpload.Text = "Abgleichintervall 0 Min hinterlegt - Automatik nicht möglich!"
            Else
                ChkZeitautomatikUpload.Text = "Nächster Abgleich..."
                Status_Artikelabgleich = Abgleich_Status.WARTEND
                ' Runs the tick handler immediately so the WARTEND state takes effect now.
                TimerAbgleichen_Tick(Me, New EventArgs)
            End If
        End If
    End Sub

    Private Sub CmdDownloadAbbruch_Click(sender As Object, e As EventArgs) Handles CmdDownloadAbbruch.Click

        ' The counter is shared with CmdUploadAbbruch_Click, so clicks on either button count
        ' toward forcing the abort.
        Abbruch_Angefordert_Counter += 1
        Protokoll.WriteEntryProcedure("Bestellungen: Abbruch geklickt...", 999)
        ' CancelAsync only sets CancellationPending; each worker stops only when its own code
        ' checks that flag.
        If BGWDown_Adresse.IsBusy Then
            BGWDown_Adresse.CancelAsync()
        End If

        If BGWDown_Order.IsBusy Then
            BGWDown_Order.CancelAsync()
        End If

        If BGWDown_Versandstatus.IsBusy Then
            BGWDown_Versandstatus.CancelAsync()
        End If

        If BGWDown_Bestellungstatus.IsBusy Then
            BGWDown_Bestellungstatus.CancelAsync()
        End If

        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch geklickt (" & Abbruch_Angefordert_Counter.ToString & ")", Meldungsfarbe.hellrot)

        'Wenn Abbruch Counter > 3 dann Abbruch erzwingen
        If Abbruch_Angefordert_Counter > 3 Then
            ' Reached on the fourth click when the counter started at 0, i.e. once
            ' Abbruch_Angefordert_Counter is 4 or more.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch erzwungen", Meldungsfarbe.hellrot)

            ' Dispose does not stop a DoWork that is still running. The field just points to a new
            ' idle worker with progress reporting and cancellation enabled, so later IsBusy checks
            ' see it as free.
            If BGWDown_Adresse.IsBusy Then
                BGWDown_Adresse.Dispose()
                BGWDown_Adresse = New System.ComponentModel.BackgroundWorker
                BGWDown_Adresse.WorkerReportsProgress = True
                BGWDown_Adresse.WorkerSupportsCancellation = True
            End If

            If BGWDown_Order.IsBusy Then
                BGWDown_Order.Dispose()
                BGWDown_Order = New System.ComponentModel.BackgroundWorker
                BGWDown_Order.WorkerReportsProgress = True
                BGWDown_Order.WorkerSupportsCancellation = True
            End If

            If BGWDown_Versandstatus.IsBusy Then
                BGWDown_Versandstatus.Dispose()
                BGWDown_Versandstatus = New System.ComponentModel.BackgroundWorker
                BGWDown_Versandstatus.WorkerReportsProgress = True
                BGWDown_Versandstatus.WorkerSupportsCancellation = True
            End If

            If BGWDown_Bestellungstatus.IsBusy Then
                BGWDown_Bestellungstatus.Dispose()
                BGWDown_Bestellungstatus = New System.ComponentModel.BackgroundWorker
                BGWDown_Bestellungstatus.WorkerReportsProgress = True
                BGWDown_Bestellungstatus.WorkerSupportsCancellation = True
            End If

            ' Runs the order sync abort routine after all busy download workers have been
            ' replaced.
            Bestellungabgleich_Abbruch()
        End If

    End Sub

    Private Sub CmdUploadAbbruch_Click(sender As Object, e As EventArgs) Handles CmdUploadAbbruch.Click

        ' The FTPUseQueue program parameter decides whether a direct FTP connection is dropped
        ' here.
        Dim UseQueue As Boolean = CBool(FBHashGetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN))
        Abbruch_Angefordert_Counter += 1
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch geklickt (" & Abbruch_Angefordert_Counter.ToString & ")", Meldungsfarbe.hellrot)
        Protokoll.WriteEntryProcedure("Abbruch geklickt...", 999)

        Try
            ' Only without the queue is ChilkatFTP disconnected; uploads through
            ' BGW_FTPQueueUpload are left alone here.
            If UseQueue = False Then
                ChilkatFTP.Disconnect()
            End If

        Catch ex As Exception
            ' The error text is stored in the form-level Meldung and logged; cancelling the
            ' workers continues.
            Meldung = "Abbruchfehler beim Versuch die FTP Verbindung zu kappen: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
        End Try

        ' All six upload workers are asked to cancel, and only those currently busy.
        If BGWUP_ArtikelKategorien.IsBusy Then
            BGWUP_ArtikelKategorien.CancelAsync()
        End If
        If BGWUP_Artikel.IsBusy Then
            BGWUP_Artikel.CancelAsync()
        End If
        If BGWUP_Hersteller.IsBusy Then
            BGWUP_Hersteller.CancelAsync()
        End If

        If BGWUP_Adresse.IsBusy Then
            BGWUP_Adresse.CancelAsync()
        End If
        If BGWUP_LagerUndUmsatz.IsBusy Then
            BGWUP_LagerUndUmsatz.CancelAsync()
        End If
        If BGWUP_IndivPreise.IsBusy Then
            BGWUP_IndivPreise.CancelAsync()
        End If

        'Wenn Abbruch Counter > 3 dann Abbruch erzwingen
        If Abbruch_Angefordert_Counter > 3 Then
            ' The forced abort follows the same replace-if-busy pattern as the download side, one
            ' worker at a time.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch erzwungen!", Meldungsfarbe.rot)
            If BGWUP_ArtikelKategorien.IsBusy Then
                BGWUP_ArtikelKategorien.Dispose()
                BGWUP_ArtikelKategorien = New System.ComponentModel.BackgroundWorker
                BGWUP_ArtikelKategorien.WorkerReportsProgress = True
                BGWUP_ArtikelKategorien.WorkerSupportsCancellation = True
            End If
            If BGWUP_Artikel.IsBusy Then
                BGWUP_Artikel.Dispose()
                BGWUP_Artikel = New System.ComponentModel.BackgroundWorker
                BGWUP_Artikel.WorkerReportsProgress = True
                BGWUP_Artikel.WorkerSupportsCancellation = True
            End If

            If BGWUP_Hersteller.IsBusy Then
                BGWUP_Hersteller.Dispose()
                BGWUP_Hersteller = New System.ComponentModel.BackgroundWorker
                BGWUP_Hersteller.WorkerReportsProgress = True
                BGWUP_Hersteller.WorkerSupportsCancellation = True
            End If

            If BGWUP_Adresse.IsBusy Then
                BGWUP_Adresse.Dispose()
                BGWUP_Adresse = New System.ComponentModel.BackgroundWorker
                BGWUP_Adresse.WorkerReportsProgress = True
                BGWUP_Adresse.WorkerSupportsCancellation = True
            End If

            If BGWUP_LagerUndUmsatz.IsBusy Then
                BGWUP_LagerUndUmsatz.Dispose()
                BGWUP_LagerUndUmsatz = New System.ComponentModel.BackgroundWorker
                BGWUP_LagerUndUmsatz.WorkerReportsProgress = True
                BGWUP_LagerUndUmsatz.WorkerSupportsCancellation = True
            End If

            If BGWUP_IndivPreise.IsBusy Then
                BGWUP_IndivPreise.Dispose()
                BGWUP_IndivPreise = New System.ComponentModel.BackgroundWorker
                BGWUP_IndivPreise.WorkerReportsProgress = True
                BGWUP_IndivPreise.WorkerSupportsCancellation = True
            End If


            ' Runs the article sync abort routine once the busy upload workers have been replaced.
            Artikelabgleich_Abbruch()
        End If
    End Sub

End Class
