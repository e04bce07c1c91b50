''' <summary>
''' Lets the user mark orders as already handled for one of up to eight configured special article
''' numbers, by inserting link rows into shopconnect. On Shown the combo is filled with the indices
''' whose SONDERARTNR parameter is non-empty. Dgvaufbauen then loads into the shared MySQLDataset
''' table KORREKTUR each oxorder row that has no shopconnect row with screference 'sonderartnr' plus
''' that index. Grid selection writes the chosen OXIDs into txtBestellposition, which the
''' single-correction button splits and inserts; the bulk button inserts for each loaded order older
''' than 30 days. Both then call Dgvaufbauen, so the marked orders drop out of the grid.
''' </summary>
Public Class FrmEinstReorg__SonderArtNrKorrektur
    Private Sub FrmEinstReorgSonderArtNrKorrektur_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        '-------------------------------------------------------------------------------
        '--- ist eine Sonderartikelnummer hinterlegt?
        ComboSonderArtNr.Items.Clear()
        ' Only indices 1 to 8 are checked. The combo holds the index (e.g. "3"), not the parameter
        ' value, and that index is what gets appended to 'sonderartnr' in the queries and inserts.
        For i = 1 To 8
            If CStr(FBGetProgrammParameter("SONDERARTNR" & i.ToString, FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim.Length > 0 Then
                ComboSonderArtNr.Items.Add(i.ToString)
            End If
        Next
        Meldung = "Es kann vorkommen, dass Sonderartikelnummern zu Vorgängen hinzugebucht werden sollen, dessen Vorgänge aber nicht im büro+ existieren." & vbCrLf
        Meldung &= "Hier können Sie diese Sonderartikelnummern als 'bearbeitet' markieren."
        lblHinweis.Text = Meldung

        '-------------------------------------------------------------------------------
        If ComboSonderArtNr.Items.Count = 0 Then
            ' With no configured number there is nothing to query, so every input control is
            ' disabled and the exit comes before the dataset table is cleared.
            Meldung = "Es sind keine Sonderartikelnummern hinterlegt. Somit kann hier nichts eingestellt werden."
            MessageBox.Show(Meldung)
            DGVKorrekturen.Enabled = False
            cmdKorrektur.Enabled = False
            txtBestellposition.Enabled = False
            ComboSonderArtNr.Enabled = False
            Exit Sub
        End If

        '-------------------------------------------------------------------------------
        Try
            ' Empties rows left in the shared dataset from an earlier load. When the table was
            ' never filled the lookup yields nothing and Clear throws, which is ignored.
            MySQLDataset.Tables("Korrektur").Clear()
        Catch ex As Exception
            '--- kann vorkommen, dass keine Tabelle existiert
        End Try

        '-------------------------------------------------------------------------------
        DGVKorrekturen.Enabled = True
        cmdKorrektur.Enabled = True
        txtBestellposition.Enabled = True
        ComboSonderArtNr.Enabled = True

        '-------------------------------------------------------------------------------
        ComboSonderArtNr.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Rebuilds the KORREKTUR table and grid for the number shown in the combo. The grid and button
    ''' are disabled and the selection text cleared first, so no stale OXIDs survive a reload.
    ''' </summary>
    Sub Dgvaufbauen()
        DGVKorrekturen.Enabled = False
        cmdKorrektur.Enabled = False
        txtBestellposition.Text = ""
        Dim SQLString As String = "SELECT "
        SQLString &= " `oxorder`.`OXID`,"
        SQLString &= " `oxorder`.`OXORDERNR`,"
        SQLString &= " `oxorder`.`OXBILLEMAIL`,"
        SQLString &= " `oxorder`.`OXBILLFNAME`,"
        SQLString &= " `oxorder`.`OXBILLLNAME`,"
        SQLString &= " `oxorder`.`OXORDERDATE` as oxorder_oxorderdate"
        SQLString &= " FROM"
        SQLString &= " `oxorder`"
        ' The LEFT JOIN together with the IS NULL test below keeps only orders lacking a
        ' shopconnect row for this number. For example, combo "2" excludes orders already linked
        ' with screference 'sonderartnr2'.
        SQLString &= " LEFT OUTER JOIN `shopconnect` ON (`oxorder`.`OXID` = `shopconnect`.`oxid` and shopconnect.screference ='sonderartnr" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(ComboSonderArtNr.Text.ToString) & "')"
        SQLString &= " WHERE "
        SQLString &= " `shopconnect`.`oxid` is null"

        MySQLFillDataset("KORREKTUR", MySQLDataAdapter_KORREKTUR, "", SQLString, "")
        Try
            ' Reading the row count is only a probe: if the fill left no KORREKTUR table, the
            ' lookup yields nothing and the catch logs the message with the query and hides the
            ' grid controls.
            Dim AnzahlZeilen As Integer = MySQLDataset.Tables("KORREKTUR").Rows.Count
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten bei der Reorganisation von Sonderartikelnummern."
            Protokoll.WriteErrorEntry(Meldung & ex.Message & vbCrLf & SQLString)
            DGVKorrekturen.Visible = False
            lblBestellposition.Visible = False
            txtBestellposition.Visible = False
            cmdKorrektur.Visible = False
            cmdAllekorrigieren.Visible = False
            MessageBox.Show(Meldung)
            Exit Sub
        End Try
        ' An empty result hides the same controls, so neither correction button can be used while
        ' there is nothing to mark.
        If MySQLDataset.Tables("KORREKTUR").Rows.Count = 0 Then
            Meldung = "Keine Bestellung gefunden, wo die Sonderartikelnummer: " & ComboSonderArtNr.Text & " nicht schon zugewiesen wurden."
            DGVKorrekturen.Visible = False
            lblBestellposition.Visible = False
            txtBestellposition.Visible = False
            cmdKorrektur.Visible = False
            cmdAllekorrigieren.Visible = False
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        DGVKorrekturen.Enabled = True
        DGVKorrekturen.Visible = True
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

        ' Binding happens only after the checks above, so the grid always shows a table with at
        ' least one row.
        DGVKorrekturen.DataSource = MySQLDataset.Tables("KORREKTUR")
        DGVKorrekturen.AutoBinding = True
        DGVKorrekturen.DataBind()
        DGVKorrekturen.ShowStatusRow = True
        DGVKorrekturen.StatusRowText = "Anzahl: " & MySQLDataset.Tables("KORREKTUR").Rows.Count.ToString

    End Sub
    Private Sub DGVKorrekturen_CellClick(source As Object, e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVKorrekturen.CellClick
        DGVTabellenfelderClick(e)
    End Sub
    Private Sub DGVKorrekturen_RowSelected(sender As Object, e As PureComponents.EntrySet.Lists.LightGrid.RowSelectedEventArgs) Handles DGVKorrekturen.RowSelected
        ' Row selection is routed through the cell-click path, so both ways of selecting update
        ' the ID list in the same way.
        DGVKorrekturen_CellClick(DGVKorrekturen, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(e.Cell))
    End Sub
    ''' <summary>
    ''' The event argument is not used; the list is rebuilt from every selected row, taking cell 0,
    ''' which is OXID as the first column of the query. Selecting rows with OXIDs a1 and b2 gives
    ''' "a1,b2" once the trailing comma is cut.
    ''' </summary>
    Sub DGVTabellenfelderClick(Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)
        '-------------------------------------------------------------------------------------------------
        Dim selectedOrdersIds As String = ""
        Dim i As Integer = 0

        For i = 0 To DGVKorrekturen.Rows.Count - 1
            If DGVKorrekturen.Rows(i).Selected Then
                selectedOrdersIds &= StringNOTDBNull(DGVKorrekturen.Rows(i).Cells(0).Text, "") & ","
            End If
        Next
        If selectedOrdersIds.EndsWith(",") Then
            selectedOrdersIds = Strings.Left(selectedOrdersIds, selectedOrdersIds.Length - 1)
        End If
        txtBestellposition.Text = selectedOrdersIds
    End Sub
    Private Sub CmdKorrektur_Click(sender As Object, e As EventArgs) Handles cmdKorrektur.Click
        '-------------------------------------------------------------------------------------------------
        If txtBestellposition.Text = "" Then
            Meldung = "Keine Zeile mit einer Bestellung ist markiert."
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        '-------------------------------------------------------------------------------------------------
        Meldung = "Sind Sie sicher, dass für die markierten Bestellung die SonderArtNr: " & ComboSonderArtNr.Text & " als 'bereits abgeholt' markiert werden soll?"
        ' The default button is No, so pressing Enter cancels.
        If MessageBox.Show(Meldung, "löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        '-------------------------------------------------------------------------------------------------
        Dim OrderIDs() As String = txtBestellposition.Text.Split(","c)
        ' --- Fortschrittsbalken
        PBarFortschritt.Visible = True
        PBarFortschritt.Minimum = 0
        ' The text box can also be edited by hand. Each comma-separated piece becomes one insert,
        ' an empty piece included. With Maximum one above the count, the bar stops one step short
        ' of full.
        PBarFortschritt.Maximum = OrderIDs.Length + 1
        Dim OrderID As String
        Dim lngHochschrittgeber As Integer = 0

        For Each OrderID In OrderIDs
            ' Both oxid and oxrefid get the order ID. The screference value is what Dgvaufbauen's
            ' join matches, so the order no longer appears after the reload.
            MySQLExecuteSQLNonQuery("insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values " &
                                    " (" &
                                    "'oxorder'," &
                                    "'" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(OrderID) & "'," &
                                    "'oxid'," &
                                    "'" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(OrderID) & "'," &
                                    "'sonderartnr" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(ComboSonderArtNr.Text.ToString) & "');", False)
            lngHochschrittgeber += 1
            PBarFortschritt.Value = lngHochschrittgeber
        Next
        ' --- Fortschrittsbalken
        PBarFortschritt.Visible = False
        Dgvaufbauen()

    End Sub

    Private Sub CmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        Dgvaufbauen()
    End Sub

    Private Sub CmdAllekorrigieren_Click(sender As Object, e As EventArgs) Handles cmdAllekorrigieren.Click
        Dim zaehler As Integer = 0
        '-------------------------------------------------------------------------------------------------
        Meldung = "Sind Sie sicher, dass für alle Bestellung die älter als 30 Tage sind die SonderArtNr: " & ComboSonderArtNr.Text & " als 'bereits abgeholt' markiert werden soll?"
        ' Only an explicit No stops here; a YesNo box returns Yes otherwise, and processing
        ' continues.
        If MessageBox.Show(Meldung, "Alle abarbeiten?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        '-------------------------------------------------------------------------------------------------
        Dim OrderID As String
        PBarFortschritt.Minimum = 0
        Try
            ' Wrapped in Try because the table may not exist. The +2 keeps Maximum above the
            ' highest counter value the loop reaches.
            PBarFortschritt.Maximum = MySQLDataset.Tables("Korrektur").Rows.Count + 2
        Catch ex As Exception
            'ignorieren
        End Try
        PBarFortschritt.Visible = True
        For Each drZeile As DataRow In MySQLDataset.Tables("Korrektur").Rows
            ' An order qualifies once its order date plus 30 days lies before now: one dated 1
            ' March qualifies from 31 March on. The fallback passed for an unusable date is 1
            ' January 1900, which would always qualify.
            If DateAdd(DateInterval.Day, 30,
                       DateNOTDBNull(drZeile("oxorder_oxorderdate").ToString, #1/1/1900#)) _
                             <
                                 Now Then
                '-----------------------------
                OrderID = drZeile("oxid").ToString
                ' Runs over every row of the loaded table, not just the selected ones, using the
                ' same insert as the single correction.
                MySQLExecuteSQLNonQuery("insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values " &
                                        " (" &
                                        "'oxorder'," &
                                        "'" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(OrderID) & "'," &
                                        "'oxid'," &
                                        "'" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(OrderID) & "'," &
                                        "'sonderartnr" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(ComboSonderArtNr.Text.ToString) & "');", False)
            End If
            ' The counter advances for every row, qualifying or not, so the bar tracks rows
            ' examined rather than inserts made.
            zaehler += 1
            Try
                PBarFortschritt.Value = zaehler
            Catch ex As Exception
                'ignorieren
            End Try
        Next
        PBarFortschritt.Visible = False
        Dgvaufbauen()

    End Sub

    Private Sub CmdCSVExport_Click(sender As Object, e As EventArgs) Handles cmdCSVExport.Click
        ' Exports whatever KORREKTUR currently holds, which is the list from the last load.
        ExportDataset2CSV_Dialog(MySQLDataset, "KORREKTUR")
    End Sub

End Class
