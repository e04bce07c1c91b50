' Lists order positions from oxorderarticles that have no shopconnect row of type
' 'oxorderarticles', and lets the user mark them as handled. Handled means a shopconnect row is
' inserted, for the selected positions or for every listed one older than 30 days. It can also
' queue a whole order to be read in again by deleting its shopconnect rows. Dgvaufbauen runs the
' query, binds the grid and switches controls, and each action calls it again afterwards. The
' "KORREKTUR" table in MySQLDataset is shared: Dgvaufbauen fills it, and the bulk action and CSV
' export read it.
Imports System.Data
Imports PureComponents.EntrySet.Lists.LightGrid
Imports FirebirdSql.Data.FirebirdClient
Imports MySql.Data.MySqlClient

Public Class FrmEinstReorg__PosKorrektur
    ''' <summary>
    ''' Builds the grid on Shown rather than Load, so the form is already visible when the query
    ''' runs or a message box appears.
    ''' </summary>
    Private Sub FrmEinstReorgKorrektur_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Meldung = "Es kann vorkommen, dass Bestellpositionen vorhanden sind, die keinem gültigen Vorgang im büro+ mehr zuzuordnen sind." & vbCrLf
        Meldung &= "Hier können Sie diese Bestellpositionen als 'bearbeitet' markieren."
        lblHinweis.Text = Meldung
        Dgvaufbauen()
    End Sub

    ''' <summary>
    ''' The grid and the correction button are disabled and the text box is cleared first, so a
    ''' stale selection cannot be applied during reloading; they are enabled again only when rows
    ''' are found.
    ''' </summary>
    Sub Dgvaufbauen()
        DGVKorrekturen.Enabled = False
        cmdKorrektur.Enabled = False
        txtBestellposition.Text = ""

        Dim MySQL As String = "SELECT "
        MySQL &= " `oxorderarticles`.`OXID` AS `oxorderarticles_oxid`," & vbCrLf
        MySQL &= " `oxorderarticles`.`OXARTNUM` AS `Artikelnummer`," & vbCrLf
        MySQL &= " `oxorder`.`OXBILLFNAME` as Vorname," & vbCrLf
        MySQL &= " `oxorder`.`OXBILLLNAME` as Nachname," & vbCrLf
        MySQL &= " `oxorder`.`OXBILLEMAIL` as eMail," & vbCrLf
        MySQL &= " `oxorder`.`OXBILLCOMPANY` as Firma," & vbCrLf
        MySQL &= " `oxorder`.`OXORDERNR` as BstNr," & vbCrLf
        ' The date comes back as text; CmdAllekorrigieren_Click converts it back with
        ' DateNOTDBNull for its 30-day check.
        MySQL &= " date_format(`oxorder`.`OXORDERDATE`,""%d.%m.%Y %H:%i:%S"") as Bestelldatum," & vbCrLf
        MySQL &= " `oxorderarticles`.`oxorderid` AS `oxorderarticles_oxorderid`" & vbCrLf
        MySQL &= " FROM "
        MySQL &= " `oxorderarticles`" & vbCrLf
        ' The LEFT JOIN together with the IS NULL test keeps only positions without a matching
        ' shopconnect row. The oxtable condition sits in ON so that shopconnect rows for other
        ' tables with the same oxid do not count as a match.
        MySQL &= " LEFT OUTER JOIN `shopconnect` ON (`oxorderarticles`.`OXID` = `shopconnect`.`oxid` and `shopconnect`.`oxtable`='oxorderarticles')" & vbCrLf
        ' The INNER JOIN also drops positions whose order row no longer exists.
        MySQL &= " INNER JOIN `oxorder` ON (`oxorderarticles`.`OXORDERID` = `oxorder`.`OXID`)" & vbCrLf
        MySQL &= " WHERE "
        MySQL &= " `shopconnect`.`oxid` IS NULL"

        MySQLFillDataset("KORREKTUR", MySQLDataAdapter_KORREKTUR, "", MySQL, "")
        If IsIDE() Then Protokoll.WriteEntryProcedure("PosKorrektur:" & MySQL, 999)
        Try
            ' Reading the row count checks that the table was filled; if it is missing, the access
            ' throws and the catch hides all controls.
            Dim Anzahl As Integer = MySQLDataset.Tables("KORREKTUR").Rows.Count

        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten beim Versuch neue Bestellpositionen zu ermitteln."
            Protokoll.WriteErrorEntry(Meldung & ex.Message & vbCrLf & MySQL)
            Me.DGVKorrekturen.Visible = False
            lblBestellposition.Visible = False
            txtBestellposition.Visible = False
            cmdKorrektur.Visible = False
            cmdAllekorrigieren.Visible = False
            MessageBox.Show(Meldung)
            Exit Sub
        End Try
        ' An empty result hides the controls and returns before any binding is done.
        If (MySQLDataset.Tables("KORREKTUR").Rows.Count = 0) Then
            Meldung = "Keine Bestellpositionen gefunden, die nicht schon zugewiesen wurden."
            Me.DGVKorrekturen.Visible = False
            lblBestellposition.Visible = False
            txtBestellposition.Visible = False
            cmdKorrektur.Visible = False
            cmdAllekorrigieren.Visible = False
            MessageBox.Show(Meldung)
            Exit Sub
        End If
        Me.DGVKorrekturen.Enabled = True
        Me.DGVKorrekturen.Visible = True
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
        DGVKorrekturen.DataSource = MySQLDataset.Tables("KORREKTUR")
        DGVKorrekturen.AutoBinding = True
        DGVKorrekturen.DataBind()
        DGVKorrekturen.ShowStatusRow = True
        DGVKorrekturen.StatusRowText = "Anzahl: " & MySQLDataset.Tables("KORREKTUR").Rows.Count.ToString

    End Sub

    Private Sub DGVKorrekturen_CellClick(source As Object, e As CellClickEventArgs) Handles DGVKorrekturen.CellClick
        DGVTabellenfelderClick(e)
    End Sub

    ''' <summary>
    ''' Forwards row selection to the click handler, so selecting a row updates the text box the
    ''' same way a mouse click does.
    ''' </summary>
    Private Sub DGVKorrekturen_RowSelected(sender As Object, e As RowSelectedEventArgs) Handles DGVKorrekturen.RowSelected
        DGVKorrekturen_CellClick(DGVKorrekturen, New CellClickEventArgs(e.Cell))
    End Sub

    ''' <summary>
    ''' Joins the first column (oxorderarticles_oxid in the query) of every selected row. For
    ''' example, if the selected rows have ids a and b, the result is "a,b".
    ''' </summary>
    Sub DGVTabellenfelderClick(zelle As CellClickEventArgs)
        Dim bestellnummern As String = ""
        Dim i As Integer = 0
        For i = 0 To DGVKorrekturen.Rows.Count - 1
            If DGVKorrekturen.Rows(i).Selected Then
                bestellnummern &= StringNOTDBNull(DGVKorrekturen.Rows(i).Cells(0).Text, "") & ","
            End If
        Next
        ' Removes the trailing comma; with no selection the string stays empty.
        If bestellnummern.EndsWith(",") = True Then
            bestellnummern = Microsoft.VisualBasic.Left(bestellnummern, bestellnummern.Length - 1)
        End If
        txtBestellposition.Text = bestellnummern

    End Sub

    Private Sub CmdKorrektur_Click(sender As Object, e As EventArgs) Handles cmdKorrektur.Click
        Dim MySQL As String
        ' An empty text box means no row is selected.
        If (txtBestellposition.Text = "") Then
            Meldung = "Keine Zeile mit einer Bestellposition ist markiert."
            MessageBox.Show(Meldung)
            Exit Sub
        End If
        Meldung = "Sind Sie sicher, dass die markierten Bestellpositionen als 'bereits abgeholt' markiert werden soll?"

        If (MessageBox.Show(Meldung, "löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, Nothing, False) <> DialogResult.Yes) Then
            Exit Sub
        End If
        Dim bestellpos As String()
        bestellpos = txtBestellposition.Text.Split(","c)
        pbarFortschritt.Visible = True
        pbarFortschritt.Minimum = 0
        ' The maximum is count+1, so the last value (count) never exceeds it; for example, 3
        ' positions give a maximum of 4 and a final value of 3.
        pbarFortschritt.Maximum = bestellpos.Length + 1
        Dim repind As Integer = 0
        For Each einePosition As String In bestellpos
            ' Writes the position id into both oxid and oxrefid, with the marker
            ' '<manuell_ausgebucht>'. This row makes the anti-join in Dgvaufbauen leave the
            ' position out.
            MySQL = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values  (" &
                   "'oxorderarticles'," &
                   "'" & MySqlHelper.EscapeString(einePosition) & "'," &
                   "'oxid'," &
                   "'" & MySqlHelper.EscapeString(einePosition) & "'," &
                   "'" & "<manuell_ausgebucht>');"

            MySQLExecuteSQLNonQuery(MySQL, False)
            repind += 1
            pbarFortschritt.Value = repind
        Next
        pbarFortschritt.Visible = False
        ' Reloads so the marked positions disappear from the list.
        Dgvaufbauen()
    End Sub
    Private Sub CmdAllekorrigieren_Click(sender As Object, e As EventArgs) Handles cmdAllekorrigieren.Click
        Meldung = "Sollen wirklich alle nicht zuweisbaren Bestellpositionen, die älter sind als 30 Tage automatisch auf 'abgearbeitet' gesetzt werden?"
        If (MessageBox.Show(Meldung, "Alle abarbeiten?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, Nothing, False) = DialogResult.No) Then
            Exit Sub
        End If
        pbarFortschritt.Visible = True
        pbarFortschritt.Minimum = 0
        Try
            ' The name differs in case from "KORREKTUR". DataSet.Tables finds it
            ' case-insensitively when there is no exact-case match. The empty catch leaves the
            ' default maximum in place if the table is missing.
            pbarFortschritt.Maximum = MySQLDataset.Tables("Korrektur").Rows.Count + 1
        Catch ex As Exception
        End Try
        Dim s As Integer = 0
        For Each Zeile As DataRow In MySQLDataset.Tables("Korrektur").Rows
            ' A missing date falls back to 1900-01-01, which always passes the test. A position 31
            ' days old is marked; one 10 days old is skipped.
            If DateAdd(DateInterval.Day, 30, DateNOTDBNull(Zeile.Item("Bestelldatum"), #1900-1-1#)) < Now Then
                ' Unlike the manual correction, screference is left empty here.
                MySQLExecuteSQLNonQuery("insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values  (" &
                   "'oxorderarticles'," &
                   "'" & MySqlHelper.EscapeString(Zeile.Item("oxorderarticles_oxid").ToString) & "'," &
                   "'oxid'," &
                   "'" & MySqlHelper.EscapeString(Zeile.Item("oxorderarticles_oxid").ToString) & "'," &
                   "'');", False)
            End If
            ' Counts every scanned row, marked or not, so the bar tracks rows read rather than
            ' rows inserted.
            s += 1
            Try
                ' The empty catch keeps the loop running if the value exceeds a maximum that could
                ' not be set.
                pbarFortschritt.Value = s
            Catch ex As Exception
            End Try
        Next
        pbarFortschritt.Visible = False

        Dgvaufbauen()
    End Sub

    Private Sub CmdRedoOrder_Click(sender As Object, e As EventArgs) Handles cmdRedoOrder.Click

        Meldung = "Für Testzwecke kann es sinnvoll sein eine bereits eingelesene Bestellung erneut einzulesen." & vbCrLf
        Meldung &= "Damit das funktioniert MUSS der Vorgang im büro+ manuell gelöscht werden." & vbCrLf
        Meldung &= "im SCOFlex wird lediglich hinterlegt, dass die Bestellung erneut geholt wird. Das passiert beim nächsten Bestellung-Sync." & vbCrLf
        Meldung &= "Alle Positionen zu dieser Bestellung werden ebenfalls neu eingelesen." & vbCrLf
        Meldung &= "Geben Sie die OXID-Bestellnummer ein, die erneut geholt werden soll:"

        ' Cancel or non-numeric input turns into 0, which ends the routine.
        Dim bstnr As Integer = IntegerNotDBNull(InputBox(Meldung, "Bestellung neu einlesen"), 0)

        If bstnr = 0 Then
            Exit Sub
        End If
        Dim MySQL As String
        Dim zeile As DataRow


        ' bstnr is an Integer, so only digits reach the SQL text.
        MySQL = "Select oxid from oxorder where oxorder.OXordernr=" & bstnr.ToString & ";"
        ' An empty result means no order has this number.
        Dim orderOXID As String = MySQLGetStringVALUE(MySQL)
        If (orderOXID = "") Then
            MessageBox.Show("kann die OXID zur gewünschten Bestellung nicht finden.")
            Exit Sub
        End If
        MySQL = "Select oxid from oxorderarticles where oxorderarticles.oxorderid='" & MySqlHelper.EscapeString(orderOXID.ToString) & "';"
        ' Loads the OXIDs of all positions of that order into table "od".
        MySQLFillDataset("od", 370, "", MySQL, "")

        pbarFortschritt.Minimum = 0
        pbarFortschritt.Maximum = MySQLDataset.Tables("od").Rows.Count
        pbarFortschritt.Value = 0
        pbarFortschritt.Visible = True
        Dim repind As Integer = 0
        For Each zeile In MySQLDataset.Tables("od").Rows
            ' Deleting each position's shopconnect row makes it count as not yet handled again.
            MySQL = "delete from shopconnect where oxtable='oxorderarticles' and oxid='" & MySqlHelper.EscapeString(zeile.Item("oxid").ToString) & "';"
            MySQLExecuteSQLNonQuery(MySQL, False)
            Protokoll.WriteEntryProcedure(MySQL, 10)
            repind += 1
            pbarFortschritt.Value = repind
        Next
        ' The order's own row is deleted after its positions, so the order itself is also fetched
        ' again.
        MySQL = "delete from shopconnect where oxtable='oxorder' and oxid='" & MySqlHelper.EscapeString(orderOXID) & "';"
        MySQLExecuteSQLNonQuery(MySQL, False)
        pbarFortschritt.Visible = False
        ' Reloads the grid; the re-queued positions now appear in it.
        Dgvaufbauen()

        Meldung = "Die Bestellung " & bstnr & " wird beim nächsten Sync neu eingelesen. Bitte daran denken diese zunächst im büro+ zu löschen."
        MessageBox.Show(Meldung)

    End Sub
    Private Sub CmdCSVExport_Click(sender As Object, e As EventArgs) Handles cmdCSVExport.Click
        ' Exports the KORREKTUR table as last loaded by Dgvaufbauen.
        ExportDataset2CSV_Dialog(MySQLDataset, "KORREKTUR")
    End Sub
End Class
