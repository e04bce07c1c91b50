' Handles the database-sync button. It refuses to start while any upload or download background
' worker reports a running status, posting a light-red message to both status grids and the log.
' Otherwise it opens the sync form. In every case it then recolours the button from DBSyncCheck.
Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    Private Sub CmdDBSync_Click(sender As Object, e As EventArgs) Handles CmdDBSync.Click
        Dim protokollmeldung As String
        ' Uploads are checked before downloads, so if both kinds are running, only the
        ' article-upload message is written.
        If BGWUP_ArtikelKategorien_Status = BGW_Status.LAEUFT Or BGWUP_Artikel_Status = BGW_Status.LAEUFT Or
       BGWUP_Hersteller_Status = BGW_Status.LAEUFT Or BGWUP_Adresse_Status = BGW_Status.LAEUFT Or
       BGWUP_LagerundUmsatz_Status = BGW_Status.LAEUFT Or BGWUP_IndivPreise_Status = BGW_Status.LAEUFT Then
            'Es läuft eine Artikel- oder Kundenupload. Synchronisaierung nicht möglich
            protokollmeldung = "Während eines Artikelabgleichs kann kein DBSync erstellt werden"
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, protokollmeldung, Meldungsfarbe.hellrot)
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, protokollmeldung, Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure(protokollmeldung, 999)
        ElseIf BGWDown_Adresse_Status = BGW_Status.LAEUFT Or BGWDown_Order_Status = BGW_Status.LAEUFT Or
           BGWDown_Versandstatus_Status = BGW_Status.LAEUFT Or BGWDown_Bestellungstatus_Status = BGW_Status.LAEUFT Then
            protokollmeldung = "Während eines Bestellabgleichs kann kein DBSync erstellt werden"
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, protokollmeldung, Meldungsfarbe.hellrot)
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, protokollmeldung, Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure(protokollmeldung, 999)
        Else
            'Dem Dbsync zurücksetzen falls Mediasyn pausiert wurde
            If FBGetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing) Then
                ChkMediaabarbeiten.Checked = False
            End If
            DBSync_gestartet = True

            My.Forms.FrmDBSync.Visible = True
        End If
        ' This runs after every branch, including refused starts, so the button is light pink
        ' whenever DBSyncCheck returns True and light green otherwise.
        If DBSyncCheck() Then
            CmdDBSync.BackColor = Color.LightPink
        Else
            CmdDBSync.BackColor = Color.LightGreen
        End If
    End Sub


End Class
