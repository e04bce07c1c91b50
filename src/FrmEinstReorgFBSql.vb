''' <summary>
''' Maintenance page "FBSql": runs a statement on the program's own settings database (Firebird).
''' Queries are shown in the grid; any other statement runs only while the page is unlocked, i.e.
''' PanelSQLFreischaltung is green (password in FrmEinstAllgemein).
''' </summary>
Public Class FrmEinstReorgFBSql

    Private Const Ergebnistabelle As String = "ReorgFBSql"

    Private Sub FrmEinstReorgFBSql_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Protokoll.WriteEntry("Modul Einstellungen FBSql wurde aufgerufen", 999)
    End Sub

    Private Sub CmdAusfuehren_Click(sender As Object, e As EventArgs) Handles CmdAusfuehren.Click
        Dim SQL As String = TxtSQLBefehl.Text.Trim
        Dim Fehlertext As String = ""
        If SQL = "" Then
            LblErgebnis.Text = "Es ist kein SQL Befehl eingetragen."
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        DGVErgebnis.DataSource = Nothing
        Try
            If FrmEinstReorgMySql.IstAbfrage(SQL) Then
                If FBDataset.Tables.Contains(Ergebnistabelle) Then FBDataset.Tables.Remove(Ergebnistabelle)
                Protokoll.WriteEntry("FBSql Abfrage: " & SQL, 999)
                ' On an error FBFillDataset leaves an empty table and the reason in Meldung.
                If FBFillDataset(Ergebnistabelle, FBDataAdapter_ShowTables, "", SQL, "", Nothing, Nothing) Then
                    DGVErgebnis.DataSource = FBDataset.Tables(Ergebnistabelle)
                    LblErgebnis.Text = FBDataset.Tables(Ergebnistabelle).Rows.Count.ToString & " Datenzeilen gefunden."
                Else
                    LblErgebnis.Text = "Die Abfrage konnte nicht ausgeführt werden. " & Meldung
                End If
            Else
                If Not FrmEinstReorgMySql.AenderungErlaubt(PanelSQLFreischaltung, LblErgebnis, "Einstellungsdatenbank", SQL) Then Exit Try
                Protokoll.WriteEntry("FBSql Befehl: " & SQL, 999)
                If FBExecuteSQLNonQuery(SQL, Nothing, Fehlertext) Then
                    LblErgebnis.Text = "Der Befehl wurde ausgeführt."
                    ' Parameters may have been changed by the statement.
                    FBHashProgrammParameter.Clear()
                Else
                    LblErgebnis.Text = "Der Befehl konnte nicht ausgeführt werden. " & Fehlertext
                End If
            End If
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch den SQL Befehl auszuführen: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            LblErgebnis.Text = Meldung
        End Try
        Cursor.Current = Cursors.Default
    End Sub
End Class
