' Lets the user mark shop orders that have no link row in the shopconnect table as already
' handled, so the order sync stops trying to fetch them, and lets a handled order be unlinked
' again so it is re-imported. Dgvaufbauen loads the unlinked orders into the KORREKTUR table of
' the shared MySQLDataset and binds the grid to it. The grid selection is copied into
' txtBestellung as a comma-separated OXID list, which the single-correction handler splits and
' processes. Every handler that writes to shopconnect ends by calling Dgvaufbauen, so orders that
' now have a link row drop out of the grid. The bulk handler and the CSV export read the KORREKTUR
' table left by the last load, so Dgvaufbauen must have run first, which the Shown handler
' ensures.
Imports PureComponents.EntrySet.Controls
Imports PureComponents.EntrySet.Lists

Public Class FrmEinstReorg__OrderKorrektur
    ''' <summary>
    ''' Fills the hint label with the explanation text through the shared Meldung, then loads the
    ''' grid; because this runs on Shown, the form is already visible when the empty-result message
    ''' box may appear.
    ''' </summary>
    Private Sub FrmEinstReorgOrderKorrektur_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Meldung = "Es kann vorkommen, dass Bestellungen vorhanden sind, die im Shop ungültig sind - z.B. weil die Benutzeradresse dazu im Shop nicht mehr existiert." & vbNewLine
        Meldung = Meldung & "Bei jedem Bestellung-Sync würde dann versucht werden diese Bestellung abzuholen, was zu Fehlern führt." & vbNewLine
        Meldung = Meldung & "Hier können Sie diese Bestellung als 'bearbeitet' markieren."
        lblHinweis.Text = Meldung

        Call Dgvaufbauen()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database on every call, so it also serves as the refresh after
    ''' each change. The grid and the button are disabled and the OXID box is cleared first, so a
    ''' stale selection cannot be corrected during the reload.
    ''' </summary>
    Public Sub Dgvaufbauen()
        Dim sql As String
        Dim AnzahlOffen As Integer
        DGVKorrekturen.Enabled = False
        cmdKorrektur.Enabled = False

        txtBestellung.Text = ""

        sql = "SELECT "
        sql = sql & " `oxorder`.`OXID` as oxorder_oxid,"
        sql = sql & " `oxorder`.`OXUSERID` as oxorder_oxuserid,"
        sql = sql & " `oxorder`.`OXORDERNR` as oxorder_oxordernr,"
        sql = sql & " `oxorder`.`OXBILLEMAIL` as oxorder_oxbillemail,"
        sql = sql & " `oxorder`.`OXBILLFNAME` as oxorder_oxbillfname,"
        sql = sql & " `oxorder`.`OXBILLLNAME` as oxorder_oxbilllname,"
        sql = sql & " `oxorder`.`OXORDERDATE` as oxorder_oxorderdate"
        sql = sql & " FROM"
        sql = sql & " `oxorder`"
        ' The left join plus the null test below keeps only orders that have no shopconnect row of
        ' oxtable 'oxorder' pointing at their OXID; inserting such a row is what removes an order
        ' from this list.
        sql = sql & " LEFT OUTER JOIN `shopconnect` ON (`oxorder`.`OXID` = `shopconnect`.`oxrefid` and `shopconnect`.`oxtable`='oxorder')"
        sql = sql & " where shopconnect.oxrefid is null;"

        ' Fills the shared dataset's KORREKTUR table; the column order matters because the
        ' selection handler reads column 0 as the order OXID.
        Call MySQLFillDataset("KORREKTUR", MySQLDataAdapter_KORREKTUR, "", sql, "")

        Try
            AnzahlOffen = MySQLDataset.Tables("KORREKTUR").Rows.Count
        Catch ex As Exception
            Meldung = "Fehler: Keine Bestellung gefunden, die nicht schon zugewiesen wurden."
            DGVKorrekturen.Visible = False
            lblBestellung.Visible = False
            txtBestellung.Visible = False
            cmdKorrektur.Visible = False
            cmdAllekorrigieren.Visible = False
            pbarFortschritt.Visible = False
            Protokoll.WriteErrorEntry("Es gab einen Fehler: " & ex.Message() & vbNewLine & sql)
            MessageBox.Show(Meldung)
            AnzahlOffen = 0
        End Try


        ' Hides the grid and all action controls so that nothing can be corrected from an empty
        ' list.
        If AnzahlOffen = 0 Then
            Meldung = "Keine Bestellung gefunden, die nicht schon zugewiesen wurden."
            DGVKorrekturen.Visible = False
            lblBestellung.Visible = False
            txtBestellung.Visible = False
            cmdKorrektur.Visible = False
            cmdAllekorrigieren.Visible = False
            pbarFortschritt.Visible = False
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        DGVKorrekturen.Enabled = True
        DGVKorrekturen.Visible = True
        lblBestellung.Visible = True
        txtBestellung.Visible = True
        cmdKorrektur.Visible = True
        cmdAllekorrigieren.Visible = True
        cmdKorrektur.Enabled = True

        DGVKorrekturen.ShowGridHeader = False 'das ist die abzeilung vor dem Filter. Kann Copyright Text enthalte. Bei mir ausgeschaltet
        DGVKorrekturen.ShowInsertRow = False  'Hinzufügezeile am Grid-Ende, zum direkten hinzufügen von neuen Zeilen.
        DGVKorrekturen.ShowRowHeader = False  'Zeilenheader mit laufender Zeilennummer und Markierungsstift für jede Zeile. Bei mir ausgeschaltet
        DGVKorrekturen.ShowInsertRow = False  ' blendet die InsertRow aus
        DGVKorrekturen.ShowTotalRow = False   'blendet die Summezeile unten aus.
        DGVKorrekturen.ShowFilterRow = False  'blendet der Filter aus
        DGVKorrekturen.AllowBanding = False
        DGVKorrekturen.AllowDeleting = False  'Zeilen können nicht gelöscht werden

        ' Binding happens only after the layout flags are set; the status row shows the same row
        ' count as AnzahlOffen.
        DGVKorrekturen.DataSource = MySQLDataset.Tables("KORREKTUR")
        DGVKorrekturen.AutoBinding = True
        DGVKorrekturen.DataBind()
        DGVKorrekturen.ShowStatusRow = True
        DGVKorrekturen.StatusRowText = "Anzahl: " & MySQLDataset.Tables("KORREKTUR").Rows.Count.ToString
    End Sub

    Private Sub DGVKorrekturen_CellClick(source As Object, e As LightGrid.CellClickEventArgs) Handles DGVKorrekturen.CellClick
        Call DGVTabellenfelderClick(e)
    End Sub

    ''' <summary>
    ''' Keyboard or programmatic row selection goes through the same path as a click, which keeps
    ''' txtBestellung in step with the selection.
    ''' </summary>
    Private Sub DGVKorrekturen_RowSelected(sender As Object, e As LightGrid.RowSelectedEventArgs) Handles DGVKorrekturen.RowSelected
        Call DGVKorrekturen_CellClick(DGVKorrekturen, New LightGrid.CellClickEventArgs(e.Cell))
    End Sub

    ''' <summary>
    ''' Ignores its argument and scans every grid row, so it can be called with Nothing. Example:
    ''' selected rows with OXIDs a1 and b2 give 'a1,b2', and no selection gives an empty string.
    ''' </summary>
    Public Sub DGVTabellenfelderClick(ByVal Zelle As LightGrid.CellClickEventArgs)
        Dim RowCounter As Integer = 0                     'laufender Zeilenzähler im DGV
        Dim OrderIDlst As String = ""              'Liste der oxids aller markierten Zeilen

        RowCounter = 0
        For RowCounter = 0 To DGVKorrekturen.Rows.Count - 1
            If DGVKorrekturen.Rows(RowCounter).Selected = True Then
                OrderIDlst = OrderIDlst & StringNOTDBNull(DGVKorrekturen.Rows(RowCounter).Cells(0).Text, "") & ","
            End If
        Next

        ' Drops the trailing separator so that the later Split yields no empty entry.
        If OrderIDlst.EndsWith(",") Then
            OrderIDlst = Strings.Left(OrderIDlst, OrderIDlst.Length - 1)
        End If

        txtBestellung.Text = OrderIDlst
    End Sub

    Private Sub CmdKorrektur_Click(sender As Object, e As EventArgs) Handles cmdKorrektur.Click
        Dim sql As String
        Dim Bestellungen() As String
        Dim BEST As String
        Dim Counter As Integer
        Dim SonderArtikelList As New List(Of Integer)
        Dim ListCounter As Integer

        ' Re-reads the selection directly before acting, so the list matches what is highlighted
        ' now rather than at the last click.
        DGVTabellenfelderClick(Nothing)

        If txtBestellung.Text = "" Then
            Meldung = "Keine Zeile mit einer Bestellung ist markiert."
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        Meldung = "Sind Sie sicher, dass die markierten Bestellungen als 'bereits abgeholt' markiert werden soll?"
        ' Button2 makes No the default answer, so pressing Enter cancels.
        If MessageBox.Show(Meldung, "löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions), False) = DialogResult.No Then
            Exit Sub
        End If

        Bestellungen = txtBestellung.Text.Split(","c)

        SonderArtikelList.Clear()
        ' Collects the numbers 1 to 8 whose SONDERARTNRn parameter is non-blank. For example, if
        ' only SONDERARTNR2 and SONDERARTNR5 are set, the list is {2, 5}, and each order later
        ' gets the rows 'sonderartnr2' and 'sonderartnr5'. The list is built once, outside the
        ' order loop.
        For ListCounter = 1 To 8
            If CStr(FBGetProgrammParameter("SONDERARTNR" & ListCounter.ToString, FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim.Length > 0 Then
                SonderArtikelList.Add(ListCounter)
            End If
        Next

        pbarFortschritt.Visible = True
        pbarFortschritt.Minimum = 0
        ' The maximum is the order count plus one, so after the last order the bar stops one step
        ' short of full before it is hidden.
        pbarFortschritt.Maximum = Bestellungen.Length + 1
        Counter = 0

        For Each BEST In Bestellungen
            ' This link row with the '<manuell_ausgebucht>' marker is what makes the grid query
            ' skip the order from now on.
            sql = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values "
            sql = sql & " ("
            sql = sql & "'oxorder',"
            sql = sql & "'" & BEST & "',"
            sql = sql & "'oxid',"
            sql = sql & "'" & BEST & "',"
            sql = sql & "'<manuell_ausgebucht>');"
            Call MySQLExecuteSQLNonQuery(sql, False)

            sql = "Select OXID from oxorderarticles where oxorderarticles.oxorderid='" & BEST & "';"
            ' Reuses the shared 'ooa' table, which is refilled for each order with that order's
            ' article OXIDs.
            Call MySQLFillDataset("ooa", 372, "", sql, "")
            For Each ROW As DataRow In MySQLDataset.Tables("ooa").Rows
                ' Deleting first leaves each article with exactly one link row, the manual marker,
                ' whatever rows it had before.
                sql = "delete from shopconnect where oxtable='oxorderarticles' and oxid='" & ROW("oxid").ToString() & "';"
                Call MySQLExecuteSQLNonQuery(sql, False)

                sql = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values "
                sql = sql & " ("
                sql = sql & "'oxorderarticles',"
                sql = sql & "'" & ROW("oxid").ToString() & "',"
                sql = sql & "'oxid',"
                sql = sql & "'" & ROW("oxid").ToString() & "',"
                sql = sql & "'<manuell_ausgebucht>');"
                Call MySQLExecuteSQLNonQuery(sql, False)
            Next

            ' Clears earlier special-article rows of this order so the inserts below do not
            ' duplicate them when an order is corrected again.
            sql = "Delete from shopconnect where oxtable='oxorder' and oxid='" & BEST & "' and screference like 'sonderart%';"
            Call MySQLExecuteSQLNonQuery(sql, False)


            For Each ListCounter In SonderArtikelList
                sql = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values "
                sql = sql & " ("
                sql = sql & "'oxorder',"
                sql = sql & "'" & BEST & "',"
                sql = sql & "'oxid',"
                sql = sql & "'" & BEST & "',"
                sql = sql & "'sonderartnr" & ListCounter.ToString & "');"
                Call MySQLExecuteSQLNonQuery(sql, False)
            Next

            Counter += 1
            pbarFortschritt.Value = Counter
        Next

        pbarFortschritt.Visible = False

        Call Dgvaufbauen()
    End Sub

    ''' <summary>
    ''' Unlike the single correction, this works on all rows already loaded in the grid table rather
    ''' than on the selection, and it writes no special-article rows.
    ''' </summary>
    Private Sub CmdAllekorrigieren_Click(sender As Object, e As EventArgs) Handles cmdAllekorrigieren.Click
        Dim sql As String
        Dim Counter As Integer
        Dim KT As String

        Counter = 0

        Meldung = "Sollen wirklich alle nicht zuweisbaren Bestellpositionen, die älter sind als 30 Tage automatisch auf 'abgearbeitet' gesetzt werden?"
        If MessageBox.Show(Meldung, "Alle abarbeiten?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions), False) = DialogResult.No Then
            Exit Sub
        End If

        pbarFortschritt.Minimum = 0
        Try
            ' The lookup name here is 'Korrektur'; the DataSet resolves it to the KORREKTUR table
            ' as long as no other table differs only in case. The Try keeps the old maximum if the
            ' table is absent.
            pbarFortschritt.Maximum = MySQLDataset.Tables("Korrektur").Rows.Count + 1
        Catch ex As Exception
        End Try
        pbarFortschritt.Visible = True

        For Each VRow As DataRow In MySQLDataset.Tables("Korrektur").Rows
            ' An order is processed only when its date plus 30 days lies before now; for example,
            ' an order dated 1 March is handled from 31 March on. The fallback passed for a
            ' missing date is 1/1/1900, which would pass this test.
            If DateAdd(DateInterval.Day, 30, DateNOTDBNull(VRow("oxorder_oxorderdate").ToString, #1/1/1900#)) < Now Then
                KT = VRow("oxorder_oxid").ToString
                sql = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values "
                sql = sql & " ("
                sql = sql & "'oxorder',"
                sql = sql & "'" & KT & "',"
                sql = sql & "'oxid',"
                sql = sql & "'" & KT & "',"
                sql = sql & "'<manuell_ausgebucht>');"
                Call MySQLExecuteSQLNonQuery(sql, False)

                sql = "Select OXID from oxorderarticles where oxorderarticles.oxorderid='" & KT & "';"
                Call MySQLFillDataset("ooa", 372, "", sql, "")
                For Each ROWa As DataRow In MySQLDataset.Tables("ooa").Rows
                    sql = "delete from shopconnect where oxtable='oxorderarticles' and oxid='" & ROWa("oxid").ToString() & "';"
                    Call MySQLExecuteSQLNonQuery(sql, False)

                    sql = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values "
                    sql = sql & " ("
                    sql = sql & "'oxorderarticles',"
                    sql = sql & "'" & ROWa("oxid").ToString() & "',"
                    sql = sql & "'oxid',"
                    sql = sql & "'" & ROWa("oxid").ToString() & "',"
                    sql = sql & "'<manuell_ausgebucht>');"
                    Call MySQLExecuteSQLNonQuery(sql, False)
                Next
            End If

            ' Counts every row, skipped ones too, so the bar tracks the rows inspected; the Try
            ' ignores a value beyond the maximum.
            Counter += 1

            Try
                pbarFortschritt.Value = Counter
            Catch ex As Exception
            End Try
        Next

        pbarFortschritt.Visible = False
        ' The reload replaces the KORREKTUR table only after the loop has finished iterating it.
        Call Dgvaufbauen()
    End Sub

    ''' <summary>
    ''' Reverses a correction for one order: removing its shopconnect rows makes it unlinked again,
    ''' so the next order sync fetches it anew and the grid lists it.
    ''' </summary>
    Private Sub CmdRedoOrder_Click(sender As Object, e As EventArgs) Handles cmdRedoOrder.Click
        Dim OxidListe As String
        Dim sql As String
        Dim Ausgabe As String
        Dim OrderNr As Long

        Meldung = "Für Testzwecke kann es sinnvoll sein eine bereits eingelesene Bestellung erneut einzulesen." & vbNewLine
        Meldung = Meldung & "Damit das funktioniert MUSS der Vorgang im büro+ manuell gelöscht werden." & vbNewLine
        Meldung = Meldung & "im SCO wird lediglich hinterlegt, dass die Bestellung erneut geholt wird. Das passiert beim nächsten Bestellung-Sync." & vbNewLine
        Meldung = Meldung & "Alle Positionen zu dieser Bestellung werden ebenfalls neu eingelesen." & vbNewLine
        Meldung = Meldung & "Geben Sie die Shopware-Bestellnummer ein, die erneut geholt werden soll:"
        Ausgabe = InputBox(Meldung, "Bestellung neu einlesen", "", -1, -1)

        ' An empty answer, including a cancelled input box, does nothing.
        If Not Ausgabe = "" Then
            ' Only a whole number is accepted, and the parsed value rather than the raw text goes
            ' into the query.
            If Not Long.TryParse(Ausgabe.Trim, OrderNr) Then
                MessageBox.Show("diese Ordernummer kann nicht gefunden werden.")
                Exit Sub
            End If
            sql = "select oxid from oxorder where oxorder.oxordernr=" & OrderNr.ToString & ";"
            OxidListe = MySQLGetStringVALUE(sql)
            ' An empty result is treated as an unknown order number.
            If OxidListe = "" Then
                MessageBox.Show("diese Ordernummer kann nicht gefunden werden.")
                Exit Sub
            End If

            sql = "Select oxid from oxorderarticles where oxorderarticles.oxorderid='" & OxidListe & "';"
            Call MySQLFillDataset("ooa", 372, "", sql, "")

            pbarFortschritt.Minimum = 0
            pbarFortschritt.Maximum = MySQLDataset.Tables("ooa").Rows.Count
            pbarFortschritt.Value = 0
            pbarFortschritt.Visible = True

            Dim zeilenzaehler As Integer = 0
            For Each VRow As DataRow In MySQLDataset.Tables("ooa").Rows
                ' Article link rows are removed first so that every position is fetched again
                ' along with the order; each delete statement is written to the protocol.
                sql = "delete from shopconnect where oxtable='oxorderarticles' and oxid='" & VRow("oxid").ToString() & "';"
                Call MySQLExecuteSQLNonQuery(sql, False)

                'Aufzeichnung im Protokoll
                Call Protokoll.WriteEntryProcedure(sql, 10)
                zeilenzaehler += 1
                pbarFortschritt.Value = zeilenzaehler
            Next

            pbarFortschritt.Minimum = 0
            pbarFortschritt.Maximum = 1
            pbarFortschritt.Value = 0
            pbarFortschritt.Visible = True

            ' The order's link rows are deleted last; this removes all of its shopconnect rows of
            ' table 'oxorder', including any special-article rows.
            sql = "delete from shopconnect where oxtable='oxorder' and oxid='" & OxidListe & "';"
            Call MySQLExecuteSQLNonQuery(sql, False)
            pbarFortschritt.Visible = False
            Call Dgvaufbauen()
            Meldung = "Die Bestellung " & Ausgabe & " wird beim nächsten Sync neu eingelesen. Bitte daran denken diese zunächst im büro+ zu löschen."
            MessageBox.Show(Meldung)
        End If
    End Sub

    Private Sub CmdCSVExport_Click(sender As Object, e As EventArgs) Handles cmdCSVExport.Click
        ' Exports whatever the KORREKTUR table currently holds, which is the result of the last
        ' grid load.
        Call ExportDataset2CSV_Dialog(MySQLDataset, "KORREKTUR")
    End Sub
End Class
