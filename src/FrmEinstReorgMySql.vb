''' <summary>
''' Maintenance page "MySql": runs a statement on the OXID shop database. Queries (SELECT, SHOW,
''' DESCRIBE, EXPLAIN) are shown in the grid; any other statement runs only while the page is
''' unlocked, i.e. PanelSQLFreischaltung is green (password in FrmEinstAllgemein).
''' </summary>
Public Class FrmEinstReorgMySql

    Private Const Ergebnistabelle As String = "ReorgMySql"

    Private Sub FrmEinstReorgMySql_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Protokoll.WriteEntry("Modul Einstellungen MySql wurde aufgerufen", 999)
    End Sub

    Private Sub CmdAusfuehren_Click(sender As Object, e As EventArgs) Handles CmdAusfuehren.Click
        Dim SQL As String = TxtSQLBefehl.Text.Trim
        If SQL = "" Then
            LblErgebnis.Text = "Es ist kein SQL Befehl eingetragen."
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        If Not Mysql_CheckTableState() Then
            Cursor.Current = Cursors.Default
            LblErgebnis.Text = "Es besteht keine Verbindung zur OXID Datenbank (siehe Einstellungen 'OXID MySQL')."
            Exit Sub
        End If

        DGVErgebnis.DataSource = Nothing
        Try
            If IstAbfrage(SQL) Then
                If MySQLDataset.Tables.Contains(Ergebnistabelle) Then MySQLDataset.Tables.Remove(Ergebnistabelle)
                Protokoll.WriteEntry("MySql Abfrage: " & SQL, 999)
                If MySQLFillDataset(Ergebnistabelle, MySQLDataAdapter_AlleFelder, "", SQL, "") AndAlso MySQLDataset.Tables.Contains(Ergebnistabelle) Then
                    DGVErgebnis.DataSource = MySQLDataset.Tables(Ergebnistabelle)
                    LblErgebnis.Text = MySQLDataset.Tables(Ergebnistabelle).Rows.Count.ToString & " Datenzeilen gefunden."
                Else
                    LblErgebnis.Text = "Die Abfrage konnte nicht ausgeführt werden - siehe Protokoll."
                End If
            Else
                If Not AenderungErlaubt(PanelSQLFreischaltung, LblErgebnis, "OXID Datenbank", SQL) Then Exit Try
                Protokoll.WriteEntry("MySql Befehl: " & SQL, 999)
                If MySQLExecuteSQLNonQuery(SQL) Then
                    LblErgebnis.Text = "Der Befehl wurde ausgeführt."
                Else
                    LblErgebnis.Text = "Der Befehl konnte nicht ausgeführt werden - siehe Protokoll."
                End If
            End If
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch den SQL Befehl auszuführen: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            LblErgebnis.Text = Meldung
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>True for statements that only read (the first word decides).</summary>
    Friend Shared Function IstAbfrage(ByVal SQL As String) As Boolean
        Dim Woerter() As String = SQL.Split({" "c, "("c, vbCr(0), vbLf(0), vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
        If Woerter.Length = 0 Then Return False
        Select Case Woerter(0).ToUpper
            Case "SELECT", "SHOW", "DESCRIBE", "DESC", "EXPLAIN", "WITH"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' A changing statement runs only while the page is unlocked (Freischaltung green) and after
    ''' the user has confirmed it for the Datenbank named; otherwise Ergebnis tells why not.
    ''' </summary>
    Friend Shared Function AenderungErlaubt(ByVal Freischaltung As Panel, ByVal Ergebnis As Label, ByVal Datenbank As String, ByVal SQL As String) As Boolean
        If Freischaltung.BackColor <> System.Drawing.Color.LightGreen Then
            Ergebnis.Text = "Ändernde Befehle sind erst nach der Freischaltung möglich."
            Return False
        End If
        Return MessageBox.Show("Soll dieser Befehl wirklich in der " & Datenbank & " ausgeführt werden?" & vbNewLine & vbNewLine & SQL, "ACHTUNG",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function
End Class
