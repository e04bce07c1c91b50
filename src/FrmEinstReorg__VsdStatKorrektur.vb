' Lists shop orders that have no 'versandstatus' row in shopconnect yet, and lets the user record
' such a row for selected orders or for every listed order older than 30 days. When the form is
' shown, Dgvaufbauen runs the query, stores the result as table "KORREKTUR" in the shared
' MySQLDataset and binds it to the grid. Selecting rows copies their first-column values into
' txtBestellposition as a comma-separated list, which CmdKorrektur_Click splits into one insert
' per value. Both correction handlers rebuild the grid afterwards, and corrected orders drop out
' because the join now finds their row.
Imports PureComponents.EntrySet

Public Class FrmEinstReorg__VsdStatKorrektur
    Private Sub FrmEinstReorgVsdStatKorrektur_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Meldung = "Es kann vorkommen, dass Versandstatus geprüft werden, die keinem gültigen Vorgang im büro+ mehr zuzuordnen sind." & vbNewLine
        Meldung += "Hier können Sie zu einer Bestellung den Versandstatus als 'bearbeitet' hinterlegen."
        lblHinweis.Text = Meldung
        Dgvaufbauen()
    End Sub
    Sub Dgvaufbauen()
        'Sucht alle Bestellungen aus MySQL, zu denen noch kein Versandstatus hinterlegt ist
        DGVKorrekturen.Enabled = False
        cmdKorrektur.Enabled = False
        Me.txtBestellposition.Text = ""
        Dim strSQL As String
        strSQL = "SELECT "
        strSQL += " `oxorder`.`OXID`,"
        strSQL += " `oxorder`.`OXBILLEMAIL`,"
        strSQL += " date_format(`oxorder`.`OXORDERDATE`,""%d.%m.%Y %H:%i:%S"") as OXORDERDATE,"
        strSQL += " `oxorder`.`OXSENDDATE`,"
        strSQL += " `shopconnect`.`screference`,"
        strSQL += " `shopconnect`.`oxreffieldname`"
        strSQL += " FROM"
        strSQL += " `oxorder`"
        ' The 'versandstatus' condition sits in the ON clause, so orders with other shopconnect
        ' rows still join as null, and the null test in WHERE keeps only orders lacking a
        ' 'versandstatus' row.
        strSQL += " LEFT OUTER JOIN `shopconnect` ON (`oxorder`.`OXID` = `shopconnect`.`oxid` and shopconnect.screference ='versandstatus')"
        strSQL += " WHERE "
        strSQL += " `shopconnect`.`oxid` is null"
        MySQLFillDataset("KORREKTUR", MySQLDataAdapter_KORREKTUR, "", strSQL, "")
        ' Reading the row count checks that a table named KORREKTUR exists in MySQLDataset; if it
        ' does not, the access throws, and the catch logs the SQL and hides the working controls.
        Try
            Dim i As Integer
            i = MySQLDataset.Tables("KORREKTUR").Rows.Count
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten beim Versuch den Versandstatus zu prüfen."
            Protokoll.WriteErrorEntry(Meldung & ex.Message & vbNewLine & strSQL)
            DGVKorrekturen.Visible = False
            lblBestellposition.Visible = False
            txtBestellposition.Visible = False
            cmdAllekorrigieren.Visible = False
            cmdKorrektur.Visible = False
            pbarFortschritt.Visible = False
            MessageBox.Show(Meldung)
            Exit Sub
        End Try
        ' With no rows the working controls are hidden and the method stops, so neither correction
        ' button can act on an empty list.
        If MySQLDataset.Tables("KORREKTUR").Rows.Count = 0 Then
            Meldung = "Keine Bestellung gefunden, dessen Versandstatus nicht schon zugewiesen wurden."
            DGVKorrekturen.Visible = False
            lblBestellposition.Visible = False
            txtBestellposition.Visible = False
            cmdAllekorrigieren.Visible = False
            cmdKorrektur.Visible = False
            pbarFortschritt.Visible = False
            MessageBox.Show(Meldung)
            Exit Sub
        End If
        DGVKorrekturen.Enabled = True
        lblBestellposition.Visible = True
        txtBestellposition.Visible = True
        cmdKorrektur.Visible = True
        cmdKorrektur.Enabled = True
        cmdAllekorrigieren.Visible = True
        DGVKorrekturen.ShowGridHeader = False
        DGVKorrekturen.ShowInsertRow = False
        DGVKorrekturen.ShowRowHeader = False
        DGVKorrekturen.ShowInsertRow = False
        DGVKorrekturen.ShowTotalRow = False
        DGVKorrekturen.ShowFilterRow = False
        DGVKorrekturen.AllowBanding = False
        DGVKorrekturen.AllowDeleting = False
        ' The grid binds to the shared dataset table itself, and CmdAllekorrigieren and the CSV
        ' export read the same table.
        DGVKorrekturen.DataSource = MySQLDataset.Tables("KORREKTUR")
        DGVKorrekturen.AutoBinding = True
        DGVKorrekturen.DataBind()
        DGVKorrekturen.ShowStatusRow = True
        DGVKorrekturen.StatusRowText = "Anzahl: " & MySQLDataset.Tables("KORREKTUR").Rows.Count.ToString
    End Sub
    Private Sub DGVKorrekturen_CellClick(source As Object, e As Lists.LightGrid.CellClickEventArgs) Handles DGVKorrekturen.CellClick
        DGVTabellenfelderClick(e)
    End Sub
    Private Sub DGVKorrekturen_RowSelected(sender As Object, e As Lists.LightGrid.RowSelectedEventArgs) Handles DGVKorrekturen.RowSelected
        ' Row selection is forwarded as a cell click, so both events rebuild the text box the same
        ' way.
        DGVKorrekturen_CellClick(DGVKorrekturen, New Lists.LightGrid.CellClickEventArgs(e.Cell))
    End Sub
    ''' <summary>
    ''' Scans every grid row rather than using the passed cell, collecting column 0 (OXID) of each
    ''' selected row. Example: selected rows a1 and b2 give "a1,b2," and the trailing comma is
    ''' trimmed to "a1,b2". With nothing selected the text stays empty, which CmdKorrektur_Click
    ''' refuses.
    ''' </summary>
    Sub DGVTabellenfelderClick(ByVal Zelle As Lists.LightGrid.CellClickEventArgs)
        Dim strWert As String = ""
        Dim intZeile As Integer = 0
        For intZeile = 0 To DGVKorrekturen.Rows.Count - 1
            If DGVKorrekturen.Rows(intZeile).Selected Then
                strWert += StringNOTDBNull(DGVKorrekturen.Rows(intZeile).Cells(0).Text, "") & ","
            End If
        Next
        If strWert.EndsWith(",") Then strWert = Strings.Left(strWert, strWert.Length - 1)
        txtBestellposition.Text = strWert
    End Sub
    Private Sub CmdKorrektur_Click(sender As Object, e As EventArgs) Handles cmdKorrektur.Click
        If Me.txtBestellposition.Text = "" Then
            Meldung = "Keine Zeile mit einer Bestellung ist markiert."
            MessageBox.Show(Meldung)
            Exit Sub
        End If
        Meldung = "Sind Sie sicher, dass zur markierten Bestellung der Versandstatus als 'bereits geprüft' markiert werden soll?"
        Dim Ergebnis As DialogResult
        Ergebnis = MessageBox.Show(Meldung, "ausbuchen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Ergebnis = System.Windows.Forms.DialogResult.Yes Then
            Dim arrOXIDs() As String = Me.txtBestellposition.Text.Split(","c)
            pbarFortschritt.Visible = True
            pbarFortschritt.Minimum = 0
            ' The maximum is the count plus one, so the value, which rises to the number of OXIDs,
            ' stays within range.
            pbarFortschritt.Maximum = arrOXIDs.Length + 1
            Dim intZaehler As Integer = 0
            Dim BestellOXID As String
            Dim strSQL As String
            For Each BestellOXID In arrOXIDs
                ' The row stores 'oxorder', the escaped OXID, empty oxreffieldname and oxrefid,
                ' and 'versandstatus', which is the pair the join in Dgvaufbauen matches.
                strSQL = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values " _
                         & " (" _
                                                                                                          & "'oxorder'," _
                                                                                                          & "'" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(BestellOXID) & "'," _
                                                                                                          & "''," _
                                                                                                          & "''," _
                                                                                                          & "   " _
                                                                                                          & "'versandstatus');"
                MySQLExecuteSQLNonQuery(strSQL, False)
                intZaehler += 1
                pbarFortschritt.Value = intZaehler
            Next
            pbarFortschritt.Visible = False
            ' Rebuilding reruns the query, so the marked orders leave the list and the text box is
            ' cleared.
            Dgvaufbauen()
        End If
    End Sub

    Private Sub CmdAllekorrigieren_Click(sender As Object, e As EventArgs) Handles cmdAllekorrigieren.Click
        Meldung = "Sollen wirklich alle nicht zuweisbaren Versandstatus zu Bestellungen, die älter sind als 30 Tage automatisch auf 'abgearbeitet' gesetzt werden?"
        Dim Ergebnis As DialogResult
        Ergebnis = MessageBox.Show(Meldung, "Alle abarbeiten?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        ' With only Yes and No offered, this continues on Yes.
        If Ergebnis <> System.Windows.Forms.DialogResult.No Then
            pbarFortschritt.Visible = True
            pbarFortschritt.Minimum = 0
            Try
                ' The count plus two leaves room for one step per row plus the final step after
                ' the loop. Example: 5 rows give a maximum of 7, the loop reaches 5 and the last
                ' step 6.
                pbarFortschritt.Maximum = MySQLDataset.Tables("Korrektur").Rows.Count + 2
            Catch ex As Exception
            End Try
            Dim intZaehler As Integer = 0
            ' The name differs in case from "KORREKTUR", but DataTableCollection lookup ignores
            ' case when only one table matches.
            For Each objZeile As DataRow In MySQLDataset.Tables("Korrektur").Rows
                ' An order is marked only when its date plus 30 days lies before now. Example:
                ' placed 45 days ago gives 15 days ago, marked. Placed 10 days ago gives 20 days
                ' ahead, skipped. A null date becomes 1900 and is always marked.
                If DateAdd(DateInterval.Day, 30, DateNOTDBNull(objZeile("OXORDERDATE"), #1/1/1900#)) < Now Then
                    MySQLExecuteSQLNonQuery("insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values " _
                         & " (" _
                                                                                                          & "'oxorder'," _
                                                                                                          & "'" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(objZeile("OXID").ToString) & "'," _
                                                                                                          & "''," _
                                                                                                          & "''," _
                                                                                                          & "   " _
                                                                                                          & "'versandstatus');", False)
                End If
                ' The counter advances for every row, marked or skipped, so progress shows rows
                ' checked.
                intZaehler += 1
                Try
                    pbarFortschritt.Value = intZaehler
                Catch ex As Exception
                End Try
            Next
            intZaehler += 1
            pbarFortschritt.Value = intZaehler
            Dgvaufbauen()
        End If
    End Sub

    Private Sub CmdCSVExport_Click(sender As Object, e As EventArgs) Handles cmdCSVExport.Click
        ' Exports the same KORREKTUR table that the grid shows.
        ExportDataset2CSV_Dialog(MySQLDataset, "KORREKTUR")
    End Sub
End Class
