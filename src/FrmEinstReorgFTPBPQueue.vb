''' <summary>
''' Einstellungen -> Wartung -> FTP Warteschlange: zeigt die Bilder und Dokumente, die der Abgleich
''' im Hintergrund per FTP in den Shop überträgt (FB-Tabelle FTPQUEUE, mdlFTPBPQueue). Solange die
''' Seite offen ist, ist sie MediaQueueFormular: MediaQueueFormularupdate zeigt darauf die Datei,
''' die gerade übertragen wird, und den Fortschritt. Einträge können gelöscht werden.
''' </summary>
Public Class FrmEinstReorgFTPBPQueue

    Private Const Tabellenname As String = "MEDIAQUEUEANZEIGE"
    ''' <summary>Einträge ab dieser Priorität übergeht die Übertragung (mdlFTPBPQueue).</summary>
    Private Const PrioZurueckgestellt As Integer = 50000

    Private Sub FrmEinstReorgFTPBPQueue_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->Wartung FTP Warteschlange wurde aufgerufen", 999)
        If Not FBExistsTable("FTPQUEUE", Nothing) Then FTPBPQueueCheckTable()
        MediumAnzeigen(Nothing, 0)
        WarteschlangeLaden()
        MediaQueueFormular = Me
        TimerAktualisieren.Start()
    End Sub

    Private Sub FrmEinstReorgFTPBPQueue_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        TimerAktualisieren.Stop()
        If MediaQueueFormular Is Me Then MediaQueueFormular = Nothing
    End Sub

    ''' <summary>Liest die Warteschlange in der Reihenfolge, in der sie abgearbeitet wird (Priorität, Zeit).</summary>
    Private Sub WarteschlangeLaden()
        FBFillDataset(Tabellenname, FBDataAdapter_MEDIAQueueanzeige, "", "", "", Nothing, Nothing)
        Dim Eintraege As DataTable = FBDataset.Tables(Tabellenname)
        DGVFTPQueue.DataSource = Eintraege

        Dim Grid As DataGridView = DGVFTPQueue.Grid
        For Each Spalte As String In New String() {"FTPID", "SHOPID", "DESTTNPATH", "DOCTYPE", "CHECKSIZE", "DELETESOURCE", "UPLOADTIME"}
            If Grid.Columns.Contains(Spalte) Then Grid.Columns(Spalte).Visible = False
        Next
        Dim Ueberschriften As String(,) = {{"ARTNR", "Artikel / Nr"}, {"NR", "Dokument"}, {"TABLENAME", "Tabelle"}, {"FIELDNAME", "Feld"},
                                           {"FILENAME", "Datei"}, {"DESTPATH", "Ziel im Shop"}, {"PRIO", "Priorität"}, {"CHANGETIME", "eingereiht am"}}
        For i As Integer = 0 To Ueberschriften.GetUpperBound(0)
            If Grid.Columns.Contains(Ueberschriften(i, 0)) Then Grid.Columns(Ueberschriften(i, 0)).HeaderText = Ueberschriften(i, 1)
        Next

        Dim Zurueckgestellt As Integer = 0
        If Eintraege.Columns.Contains("PRIO") Then
            For Each Zeile As DataRow In Eintraege.Rows
                If IntegerNotDBNull(Zeile("PRIO"), 0) >= PrioZurueckgestellt Then Zurueckgestellt += 1
            Next
        End If
        LblAnzahl.Text = "Einträge in der Warteschlange: " & Eintraege.Rows.Count.ToString &
                         If(Zurueckgestellt > 0, " (davon " & Zurueckgestellt.ToString & " zurückgestellt)", "")
        LblAnzahl.BackColor = If(Eintraege.Rows.Count = 0, Color.LightGreen, Color.Aquamarine)
    End Sub

    ''' <summary>
    ''' Zeigt die Datei, die gerade übertragen wird, und den Fortschritt der Warteschlange in Prozent;
    ''' ohne Bild oder mit 0 Prozent wird die Anzeige geleert.
    ''' </summary>
    Public Sub MediumAnzeigen(ByVal Bild As System.Drawing.Image, ByVal Prozent As Integer)
        Dim Alt As System.Drawing.Image = PBoxMedium.Image
        PBoxMedium.Image = Bild
        If Alt IsNot Nothing AndAlso Alt IsNot Bild Then Alt.Dispose()
        PBarMedium.Value = Math.Max(PBarMedium.Minimum, Math.Min(PBarMedium.Maximum, Prozent))
        LblMedium.Text = If(Prozent > 0, "Übertragung: " & Prozent.ToString & " %", "Es wird gerade nichts übertragen.")
    End Sub

    Private Sub CmdAktualisieren_Click(sender As Object, e As EventArgs) Handles CmdAktualisieren.Click
        WarteschlangeLaden()
    End Sub

    ''' <summary>Solange die Seite offen ist, wird die Liste neu gelesen, wenn sich die Anzahl geändert hat.</summary>
    Private Sub TimerAktualisieren_Tick(sender As Object, e As EventArgs) Handles TimerAktualisieren.Tick
        Dim Eintraege As DataTable = FBDataset.Tables(Tabellenname)
        Dim Anzahl As Integer = FBGetRecordcount("FTPQUEUE", "", Nothing)
        If Eintraege Is Nothing OrElse Anzahl <> Eintraege.Rows.Count Then WarteschlangeLaden()
        If Anzahl = 0 And PBarMedium.Value > 0 Then MediumAnzeigen(Nothing, 0)
    End Sub

    Private Sub CmdEintragLoeschen_Click(sender As Object, e As EventArgs) Handles CmdEintragLoeschen.Click
        Dim Zeile As DataGridViewRow = DGVFTPQueue.Grid.CurrentRow
        If Zeile Is Nothing OrElse Not DGVFTPQueue.Grid.Columns.Contains("FTPID") Then
            MessageBox.Show("Bitte wählen Sie zuerst einen Eintrag aus.")
            Exit Sub
        End If
        Dim Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand("delete from FTPQUEUE where FTPID=@FTPID")
        Befehl.Parameters.AddWithValue("@FTPID", StringNOTDBNull(Zeile.Cells("FTPID").Value, ""))
        FBExecuteQueryWithParameter(Befehl, Nothing)
        WarteschlangeLaden()
    End Sub

    Private Sub CmdAlleLoeschen_Click(sender As Object, e As EventArgs) Handles CmdAlleLoeschen.Click
        If MessageBox.Show("Sollen wirklich alle Einträge der Warteschlange gelöscht werden? Die Bilder und Dokumente werden dann erst wieder übertragen, wenn sich die Artikel ändern.",
                           "FTP Warteschlange", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        FBExecuteSQLNonQuery("delete from FTPQUEUE", Nothing, "")
        WarteschlangeLaden()
    End Sub

End Class
