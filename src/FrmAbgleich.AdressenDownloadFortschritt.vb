Imports System.ComponentModel
Imports CHL = Chilkat

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    Private Sub BGWDown_Adresse_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWDown_Adresse.ProgressChanged

        ' What kind of progress is this?
        ' Bei BGW immer der erste Progress
        Dim CurrentProgress As BGWProgress = e.UserState
        ' Every ReportProgress call of this worker must pass a BGWProgress as user state. Without
        ' it, reading .Art here throws on the UI thread.
        Select Case CurrentProgress.Art

            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' Fortschrittsanzeige erzeugen.
                If LblFortschritt.Visible = False Then
                    LblFortschritt.Visible = True
                    ' The label is repainted at once, so it appears before the first count is
                    ' written.
                    Me.Refresh()
                End If
                If PBarFortschritt.Visible = False Then
                    PBarFortschritt.Visible = True
                End If
                ' With a known total the label reads e.g. "Adressen - 5/20". Without one, only the
                ' label text is shown.
                If CurrentProgress.Rekordanzahl > 0 Then
                    If CurrentProgress.Labeltext.Trim <> "" Then
                        LblFortschritt.Text = CurrentProgress.Labeltext & " - " & CurrentProgress.Counter & "/" & CurrentProgress.Rekordanzahl
                    Else
                        LblFortschritt.Text = CurrentProgress.Counter & "/" & CurrentProgress.Rekordanzahl
                    End If
                Else
                    LblFortschritt.Text = CurrentProgress.Labeltext
                End If
                ' ProgressBar.Value throws when set above Maximum, so larger percentages are
                ' capped. With Maximum 100, a report of 120 shows 99.
                If e.ProgressPercentage > PBarFortschritt.Maximum Then
                    PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                Else
                    PBarFortschritt.Value = e.ProgressPercentage
                End If

            Case BGWProgressArt.DGVSTATUSMELDUNG
                ' Formular FrmInput_alt weist sich selbst die Meldungen zu (Ausführung im GUI) und sendet ein BGRW.ReportProgress.
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, CurrentProgress.DGVStatusmeldung, Meldungsfarbe.neutral)
                ' Status messages go to both the status grid and the log.
                Call Protokoll.WriteEntryProcedure(CurrentProgress.DGVStatusmeldung, 999)

            Case BGWProgressArt.MESSAGEBOX
                ' ???Für diesen BGW nicht vorgesehen, weil nicht im GUI darstellbar???
                ' Einem frei Konfigurierbarem MessageBox mit mehreren Button zuweisen.

            Case BGWProgressArt.FEHLER
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, CurrentProgress.Meldung, Meldungsfarbe.rot)
                ' Each error report from the worker is logged with this prefix, so log entries can
                ' be traced to this worker.
                Call Protokoll.WriteErrorEntry("BGWDown_Adresse:" & CurrentProgress.Meldung)

            Case BGWProgressArt.HINWEISFORMULAR
        End Select

    End Sub

    Private Sub BGWDown_Adresse_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWDown_Adresse.RunWorkerCompleted

        LblFortschritt.Text = "Adressen bearbeitet."
        ' Error is checked before Cancelled and Result because reading e.Result throws when the
        ' worker failed or was cancelled. Only the last branch may touch it.
        If Not e.Error Is Nothing Then
            ' Fehler wurde ausgelöst.
            Meldung = "Ein Fehler ist bei Down_Adresse aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
            Meldung &= vbNewLine
            Meldung &= "Message: " & e.Error.Message & vbNewLine
            Meldung &= "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
            Meldung &= "Source: " & e.Error.Source & vbNewLine
            If Not IsNothing(e.Error.InnerException) Then
                Meldung &= "InnerException: " & e.Error.InnerException.ToString & vbNewLine
            End If
            Call Protokoll.WriteErrorEntry("BGWDown_Adresse_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Errors and cancellations both leave the status at ABBRUCH. Callers cannot tell them
            ' apart from the status alone.
            BGWDown_Adresse_Status = BGW_Status.ABBRUCH

        ElseIf e.Cancelled Then
            ' Ein Abbruch wurde ausgelöst.
            Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch", Meldungsfarbe.hellrot)
            Call Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWDown_Adresse_Status = BGW_Status.ABBRUCH

        Else
            ' DO_WORK wurde ordnungsgemäß abgearbeitet. Prüfen, ob alles im grünen Bereich ist:
            ' Ergebnis könnte ein Hochzählen der bearbeiteten Datensätze sein.
            If CInt(e.Result) = 100 Then
                ' Alles wurde abgearbeitet.
                Call Protokoll.WriteEntryProcedure("FERTIG", 999)
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Alle Adressen abgeglichen.", Meldungsfarbe.grün)
                BGWDown_Adresse_Status = BGW_Status.FERTIG

            Else
                ' Any result other than exactly 100 is treated as a failure, even though DoWork
                ' finished without an exception.
                Meldung = "Ein Fehler ist bei Down_Adresse aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BGWDown_Adresse_Status = BGW_Status.ABBRUCH
            End If

        End If
    End Sub

    Private Sub CmdDiag_Click(sender As Object, e As EventArgs) Handles CmdDiag.Click
        FrmDiagnose.Show()
    End Sub

    Private Sub FrmAbgleich_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Diagnose ist in ShopConnect4Joomla seit 20220929 eingefügt - das ist für Softwareentwicklung und -fehlererkennung gedacht.
        ' Kunden können seine Funktion nicht nachvollziehen - der Button wird hier grundsätzlich ausgeblendet.
        CmdDiag.Visible = False

        ' Email für Protokollversand komplett zusammenstellen:
        ' ==================================================
        Email_ProtokollParameter_Zusammenstellen()

        ' FBHash komplett löschen:
        FBHashProgrammParameter.Clear()

        AutoCloseMessageBoxTime = 15

        ' Events für Chilkat-Objekte schaffen:
        ' ==================================
        ChilkatFTP_Unlock_and_initialize()



        ' Defaultprüfung auf Mysql und Return
        ' ===================================
        If Not Mysql_CheckTableState() Then
            ' If the table check fails, the rest of Load is skipped. The field lists,
            ' OXBasisShopID and the FTP queue timer then stay as they were before the form opened.
            CmdSyncBestellungen.Enabled = False
            CmdSyncUpload.Enabled = False
            Exit Sub
        End If

        ' OXuser
        OXuserFeldnamenListe.Clear()
        OXuserFeldnamenListe = MySQLGetFieldnames("oxuser", False, False)

        OXaddressfeldnamenListe.Clear()
        OXaddressfeldnamenListe = MySQLGetFieldnames("oxaddress", False, False)

        OXuserpaymentsFeldnamenListe.Clear()
        OXuserpaymentsFeldnamenListe = MySQLGetFieldnames("oxuserpayments", False, False)

        ' oxorder
        OXorderFeldnamenListe.Clear()
        OXorderFeldnamenListe = MySQLGetFieldnames("oxorder", False, False)

        ' oxcountry
        OXCountryFeldnamenListe.Clear()
        OXCountryFeldnamenListe = MySQLGetFieldnames("oxcountry", False, False)

        OXorderFeldnamenListe.Clear()
        OXorderFeldnamenListe = MySQLGetFieldnames("oxorder", False, False)

        OXOrderArticlesFeldnamenListe.Clear()
        OXOrderArticlesFeldnamenListe = MySQLGetFieldnames("oxorderarticles", False, False)

        OXpaymentsFeldnamenListe.Clear()
        OXpaymentsFeldnamenListe = MySQLGetFieldnames("oxpayments", False, False)

        ' The sync buttons are enabled only after all field lists have been read.
        CmdSyncBestellungen.Enabled = True
        CmdSyncUpload.Enabled = True

        ' Wert aus der Datenbank holen - Tabellen bereits eingelesen:
        ' ===========================
        OXBasisShopID = FBGetProgrammParameter("OXBASISSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' An empty parameter falls back to the default shop ID.
        If OXBasisShopID = "" Then OXBasisShopID = "oxbaseshop"

        ' Daten sind aufbereitet für LL - es fehlen jetzt noch die "lastfields" - die statischen Felder für LL.
        ' Projektspezifisch - wenn noch nicht gesetzt.
        LL_Define_Fields_LastField = ""

        ' ChkMedia im Formular abgleich abarbeiten:
        ' =========================================
        ' Durch ChkMedia prüfen den Wert in Programmparameter eintragen und prüfen und ob der Timer ein- oder auszuschalten ist:
        If CBool(FBGetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) Then
            ' With the queue enabled but the box unchecked, the timer is neither started nor
            ' stopped.
            If ChkMediaabarbeiten.Checked = True Then FTPQueueStartTimer("START")
        Else
            ' nur stoppen 
            FTPQueueStartTimer("STOP")
        End If

    End Sub

    Private Sub CmdAdrDublette_Click(sender As Object, e As EventArgs) Handles CmdAdrDublette.Click

        ' Formular FrmAdressDubletten muss immer dann angezeigt werden, wenn Textbezeichnung des Buttons nicht gesetzt ist.
        Dim Meldung As String = ""

        ' This text must match the one set in DublettenButton_Anzeigen exactly. Any other caption,
        ' including the initial one, counts as a pending duplicate.
        If CmdAdrDublette.Text = "keine Adressdublette zuzuweisen" Then
            ' Einfach kein Aufruf.

        Else
            ' Da ist eine Dublette am Start.

            If Status_BestellungAbgleich = Abgleich_Status.GESTARTET Then
                Meldung = "Während eines Bestellabgleichs können keine Dubletten zugewiesen werden."
            End If
            ' Each later check overwrites Meldung, so only the last matching message is shown. Any
            ' non-empty message blocks the duplicate form.
            If Status_Artikelabgleich = Abgleich_Status.GESTARTET Then
                Meldung = "Während eines Artikelabgleichs können keine Dubletten zugewiesen werden."
            End If
            If BGWUP_IndivPreise.IsBusy = True Then
                Meldung = "Während eines Artikelabgleichs können keine Dubletten zugewiesen werden."
            End If

            If Meldung <> "" Then
                MessageBox.Show(Meldung)
            Else
                ' Ruft sich für alle möglichen Dubletten auf.
                FrmAdressDubletten.Show()
            End If
        End If

    End Sub

    ''' <summary>
    ''' This sets control properties, so it must run on the UI thread.
    ''' </summary>
    Public Sub DublettenButton_Anzeigen()
        ' Ausfüllen des Buttons zum Auffinden allfälliger Dubletten

        ' Both Down and Upload,
        ' also called from clsMain End of BGWs.
        Dim DubletteVorhanden As Integer

        DubletteVorhanden = DublettenPruefung()
        ' Zero or a negative count resets the caption to the text that CmdAdrDublette_Click treats
        ' as "nothing to assign". For example, 3 gives "3 Adressdubletten gefunden".
        If DubletteVorhanden > 0 Then
            If DubletteVorhanden = 1 Then
                CmdAdrDublette.Text = "1 Adressdublette gefunden"
            Else
                CmdAdrDublette.Text = DubletteVorhanden.ToString & " Adressdubletten gefunden"
            End If
            CmdAdrDublette.BackColor = Color.LightPink

        Else
            CmdAdrDublette.BackColor = Color.LightSteelBlue
            CmdAdrDublette.Text = "keine Adressdublette zuzuweisen"
        End If

    End Sub

End Class
