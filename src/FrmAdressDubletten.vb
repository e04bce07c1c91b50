' Lets a user resolve address duplicates listed in the USER_DUBLETTE table: shop users from oxuser
' (with account) and from oxorder (without account) fill two tabs, and clicking one loads the
' BPAnschriften records its entry points to. A shop cell click stores the id in LblOxUserID. A BP
' cell click stores the "AdrNr/AnsNr" key in LblBPAdrNr. These two labels are the shared selection
' state that the action buttons read. CmdNeueAdr_Click creates a new BP address and
' CmdNeuerAsp_Click attaches to the selected one, and both end in Dublette_entfernen. Grid layouts
' are applied by a one-shot timer after each rebind.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports BpNT
Imports PureComponents.EntrySet.Lists
Public Class FrmAdressDubletten
    ''' <summary>
    ''' Holds only the BPDublette table, which BPAdressen_holen drops and rebuilds on each call that
    ''' gets past its USER_DUBLETTE lookup, so its columns and rows match the current shop
    ''' selection.
    ''' </summary>
    Private ReadOnly BPDubletteDataset As New DataSet
    ''' <summary>
    ''' Returns focus to the main form whenever this form closes, whether through CmdExit or the
    ''' window frame.
    ''' </summary>
    Private Sub FrmAdressDubletten_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        FrmHauptForm.BringToFront()
    End Sub

    ''' <summary>
    ''' Clears both selection labels before any handler can read them. When the MySQL check fails,
    ''' the message is shown and LblHinweis is left as it is; otherwise the hint label is hidden
    ''' until an action reports a result.
    ''' </summary>
    Private Sub FrmAdressDubletten_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        LblOxUserID.Text = ""
        LblBPAdrNr.Text = ""
        If Not Mysql_CheckTableState() Then
            Cursor = Cursors.Default
            MessageBox.Show("Kein Zugriff auf die MySQL Tabelle möglich - hier kann nicht fortgesetzt werden.")
            Exit Sub
        End If
        LblHinweis.Visible = False
    End Sub

    ''' <summary>
    ''' Builds both shop grids from the ids stored in USER_DUBLETTE. For each tab it appends one
    ''' equality test per non-empty id, joined with OR, to a select on oxuser or oxorder, then
    ''' strips the trailing OR. A WHERE clause that never got an id means no query is run and the
    ''' caption shows zero. When the shop returns no rows for the stored ids, every USER_DUBLETTE
    ''' entry of that kind is deleted.
    ''' </summary>
    Public Sub Datagridview_initialisieren()
        Dim Abfrage As String = ""
        Dim AnzahUsers As Integer = 0

        ' Reloads USER_DUBLETTE into FBDataset so both loops below work on the current list,
        ' including rows deleted since the form opened.
        FBFillDataset("USER_DUBLETTE", FBDataAdapter_USER_DUBLETTE, "", "", "", Nothing, Nothing)

        AnzahUsers = 0
        ' Kundenname, Strasse and Ort are concatenated in MySQL. OXID is selected last so the cell
        ' click handler can read it from the hidden column.
        Abfrage = "Select OXUSERNAME, OXCOMPANY,concat(OXFNAME,' ',OXLNAME) as Kundenname,concat(OXSTREET,' ',OXSTREETNR) as Strasse,concat(OXZIP,' ',OXCITY) as Ort,OXID  from oxuser where "
        For Each DBAdressDataRow As DataRow In FBDataset.Tables("USER_DUBLETTE").Rows
            If StringNOTDBNull(DBAdressDataRow.Item("OXID_USER"), "") <> "" Then
                ' Single quotes are doubled inside the literal. Example with ids a and b: the
                ' clause grows to "where  oxid='a' OR oxid='b' OR", and the last two characters
                ' are cut off after the loop.
                Abfrage &= " oxid='" & StringNOTDBNull(DBAdressDataRow.Item("OXID_USER"), "").Replace("'", "''") & "' OR"
                AnzahUsers += 1
            End If
            ' The count is checked after each added id, so when the cap is reached the clause
            ' holds exactly 25 ids and the notice is shown once.
            If AnzahUsers = 25 AndAlso AnzahUsers = 25 Then
                Meldung = "Wenn Sie alle Dubletten zugewiesen haben, dann beenden Sie das Formular und öffnen Sie es erneut." & vbNewLine
                Meldung &= "Die Beschränkung auf 25 erhöht die Geschwindigkeit der Abarbeitung."
                MessageBox.Show(Meldung, "Nur 25 werden angezeigt...", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                Exit For
            End If
        Next
        ' No row had an OXID_USER value, so the clause still ends in "where " and no shop query is
        ' run.
        If Not Abfrage.EndsWith("OR") Then
            TP_MitKK.Text = "Mit Kundenkonto (0)"
        Else
            ' Removing "OR" leaves a trailing space, which SQL ignores: "... oxid='b' OR" becomes
            ' "... oxid='b' ".
            Abfrage = Strings.Left(Abfrage, Abfrage.Length - 2)
            MySQLFillDataset("Dubletten_mitKK", MySQLDataAdapter_Dubletten_mitKK, "", Abfrage, "")

            ' The grid is bound directly to the MySQLDataset table, so rows that
            ' Dublette_entfernen deletes from that table disappear from the grid.
            DGVSHOP_mitKK.DataSource = MySQLDataset.Tables("Dubletten_mitKK")
            DGVSHOP_mitKK.AutoBinding = True

            TP_MitKK.Text = "Mit Kundenkonto (" & AnzahUsers.ToString & ")"
            ' The result is checked only below the cap. At 25 the method returns in the Else
            ' branch, and the without-account tab is not filled.
            If AnzahUsers < 25 Then
                LblOxUserID.Text = ""
                Dim DublettenGelesen As Boolean = True
                Try
                    ' Reading Rows.Count is the probe. If the fill failed and the table is
                    ' missing, the indexer returns Nothing and the access throws. The error is
                    ' logged with the query text, and the cleanup below is skipped.
                    Dim AnzahDatens As Integer = MySQLDataset.Tables("Dubletten_mitKK").Rows.Count
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch Dubletten zu finden: " & ex.Message & vbNewLine & Abfrage)
                    DublettenGelesen = False
                End Try

                ' Zero rows for at least one stored id means none of those users exist in oxuser
                ' any more. The delete then clears every USER_DUBLETTE row with a non-empty
                ' oxid_user, not only the listed ones.
                If DublettenGelesen AndAlso MySQLDataset.Tables("Dubletten_mitKK").Rows.Count = 0 Then
                    MessageBox.Show("In der Dublettentabelle sind Datensätze enthalten, die es im Shop als Adresse gar nicht mehr gibt. Die Dublettentabelle wurde bereinigt.")
                    FBExecuteSQLNonQuery("Delete from USER_DUBLETTE where user_dublette.oxid_user<>'';", Nothing, "")
                End If
            Else
                Exit Sub
            End If
        End If
        AnzahUsers = 0
        ' Same pattern for orders placed without an account, matched on oxorder.OXUSERID. This
        ' loop has no 25-entry cap. One user id can match several orders, so the caption counts
        ' ids while the grid may show more rows.
        Abfrage = "Select OXBILLEMAIL, OXBILLCOMPANY,concat(OXBILLFNAME,' ',OXBILLLNAME) as Kundenname,concat(OXBILLSTREET,' ',OXBILLSTREETNR) as Strasse,concat(OXBILLZIP,' ',OXBILLCITY) as Ort,OXUSERID from oxorder where "
        For Each DBAdressDataRow As DataRow In FBDataset.Tables("USER_DUBLETTE").Rows
            If StringNOTDBNull(DBAdressDataRow.Item("OXID_USER_OHNEKK"), "") <> "" Then
                Abfrage &= " oxuserid='" & StringNOTDBNull(DBAdressDataRow.Item("OXID_USER_OHNEKK"), "").Replace("'", "''") & "' OR"
                AnzahUsers += 1
            End If
        Next
        If Not Abfrage.EndsWith("OR") Then
            TP_OhneKK.Text = "Ohne Kundenkonto (0)"
        Else
            Abfrage = Strings.Left(Abfrage, Abfrage.Length - 2)
            MySQLFillDataset("Dubletten_ohneKK", MySQLDataAdapter_Dubletten_ohneKK, "", Abfrage, "")

            DGVShop_OhneKK.DataSource = MySQLDataset.Tables("Dubletten_ohneKK")
            DGVShop_OhneKK.AutoBinding = True

            TP_OhneKK.Text = "Ohne Kundenkonto (" & AnzahUsers.ToString & ")"
            LblOxUserID.Text = ""
            Try
                ' Same probe as for the first tab, but a failure here leaves the method before the
                ' cleanup.
                Dim AnzahDatens As Integer = MySQLDataset.Tables("Dubletten_ohneKK").Rows.Count
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch Dubletten ohne KK zu ermitteln: " & ex.Message & vbNewLine & Abfrage)
                Exit Sub
            End Try
            ' As for the first tab, an empty result removes every row whose OXID_USER_OHNEKK is
            ' non-empty.
            If MySQLDataset.Tables("Dubletten_ohneKK").Rows.Count = 0 Then
                MessageBox.Show("In der Dublettentabelle sind Datensätze enthalten, die es im Shop als Adresse gar nicht mehr gibt. Die Dublettentabelle wurde bereinigt.")
                FBExecuteSQLNonQuery("Delete from USER_DUBLETTE where user_dublette.OXID_USER_OHNEKK<>'';", Nothing, "")
            End If
        End If

    End Sub
    ''' <summary>
    ''' AnzeigeFormular must hold a FrmAbgleich for this cast and call to succeed; its duplicates
    ''' button is refreshed before this form closes. CmdAlleLöschen_Click reaches this path through
    ''' PerformClick.
    ''' </summary>
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        CType(AnzeigeFormular, FrmAbgleich).DublettenButton_Anzeigen()
        Try
            Me.Close()
        Catch Exc As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows in DGVBP the BPAnschriften records listed for the shop id in LblOxUserID. The
    ''' USER_DUBLETTE column searched depends on the active tab: index 0 uses oxid_user, any other
    ''' index uses oxid_user_ohnekk. BPAdrNr holds a comma-separated list of "AdrNr/AnsNr" keys.
    ''' Entries without a slash, or without a matching record, are logged and skipped, so the grid
    ''' can hold fewer rows than the list has entries.
    ''' </summary>
    Public Sub BPAdressen_holen()
        Dim BPAdrNummern As String = ""
        Dim BPAdrNr As String = ""
        Dim BPAnsNr As Integer = 0
        Dim Idx As Integer = 0

        Dim BPAdrNummernListe() As String
        Dim Email As String = ""
        Dim BPDublettenDataset As New DataSet
        Dim Abfrage As String = ""
        If TC_Kundenkonto.SelectedIndex = 0 Then
            abfrage = "Select BPAdrNr from USER_DUBLETTE where oxid_user='" & LblOxUserID.Text.Replace("'", "''") & "';"
        Else
            abfrage = "Select BPAdrNr from USER_DUBLETTE where oxid_user_ohnekk='" & LblOxUserID.Text.Replace("'", "''") & "';"
        End If

        ' FBGetOneStringValue yields a single value, so one BPAdrNr list is read per shop id. An
        ' empty or blank result is treated as having no BP numbers.
        BPAdrNummern = FBGetOneStringValue(abfrage, "", Nothing)

        ' Without BP numbers the entry cannot be resolved, so its USER_DUBLETTE row is deleted at
        ' once. No in-memory row is removed here, so the shop grid still lists it until the grids
        ' are rebuilt.
        If BPAdrNummern.Trim = "" Then
            Meldung = "Keine büro+ Adressnummer zu dieser OXID UserID gefunden..." + vbNewLine
            Meldung &= "Die Dublette wird entfernt."
            MessageBox.Show(Meldung)
            If TC_Kundenkonto.SelectedIndex = 0 Then
                abfrage = "Delete from USER_DUBLETTE where oxid_user='" & LblOxUserID.Text.Replace("'", "''") & "';"
            Else
                abfrage = "Delete from USER_DUBLETTE where oxid_user_ohnekk='" & LblOxUserID.Text.Replace("'", "''") & "';"
            End If
            FBExecuteSQLNonQuery(abfrage, Nothing, "")
            Exit Sub
        End If

        Try
            ' Example: "10023/1,10023/2" splits into two keys, and a value without commas gives a
            ' one-element array.
            BPAdrNummernListe = Split(BPAdrNummern, ",")
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            ' DataTableCollection.Remove throws when the table does not exist yet, as on the first
            ' call. The error is ignored, and the table is recreated below with fresh columns.
            BPDubletteDataset.Tables.Remove("BPDublette")
        Catch ex As Exception

        End Try

        BPDubletteDataset.Tables.Add("BPDublette")
        With BPDubletteDataset.Tables("BPDublette")
            .Columns.Add("BPAdrNr", GetType(String))
            .Columns.Add("NA1", GetType(String))
            .Columns.Add("NA2", GetType(String))
            .Columns.Add("NA3", GetType(String))
            .Columns.Add("STRASSE", GetType(String))
            .Columns.Add("ORT", GetType(String))
            .Columns.Add("EMAIL", GetType(String))
        End With
        ' Each key is split at its first slash. For "10023/2", InStr gives 6, Left(...,5) yields
        ' "10023", and Mid from position 7 yields "2", which is converted to 2.
        For Idx = 0 To BPAdrNummernListe.Length - 1
            If InStr(BPAdrNummernListe(Idx), "/") = 0 Then
                Meldung = "Da stimmt was nicht mit Dublettennummern: " & BPAdrNummernListe(Idx)
                Protokoll.WriteErrorEntry(Meldung)
                Continue For
            End If
            Try
                BPAdrNr = Strings.Left(BPAdrNummernListe(Idx), InStr(BPAdrNummernListe(Idx), "/") - 1)
                BPAnsNr = CInt(Mid(BPAdrNummernListe(Idx), InStr(BPAdrNummernListe(Idx), "/") + 1))
            Catch ex As Exception

            End Try
            ' The lookup runs in this order: select the AdrNrAnsNr index, call SetKey, set both
            ' key fields, then GotoKey. A False result from GotoKey is treated as not found.
            BPAnschriften.Indices("AdrNrAnsNr").Select()
            BPAnschriften.SetKey()
            BPAnschriften_AdrNr.AsString = BPAdrNr
            BPAnschriften_AnsNr.AsInteger = BPAnsNr
            If Not BPAnschriften.GotoKey Then
                Meldung = "Kann die Adresse: " & BPAdrNr & " mit der Anschrift: " & BPAnsNr.ToString & " im büro+ nicht finden..."
                Protokoll.WriteErrorEntry(Meldung)
                Me.Top = CInt(Screen.PrimaryScreen.Bounds.Height / 2) + 100
                MessageBox.Show(Meldung)
                Continue For
            End If

            Dim BPDatensatz As DataRow = BPDubletteDataset.Tables("BPDublette").NewRow
            ' The key is written back in the same "AdrNr/AnsNr" form, because DGVBP_CellClick
            ' copies it into LblBPAdrNr and CmdNeuerAsp_Click splits it again at the slash.
            BPDatensatz.Item("BPAdrNr") = BPAdrNr & "/" & BPAnsNr.ToString
            BPDatensatz.Item("NA1") = StringNOTDBNull(BPAnschriften.Fields("Na1").Text, "")
            BPDatensatz.Item("NA2") = StringNOTDBNull(BPAnschriften.Fields("Na2").Text, "")
            BPDatensatz.Item("NA3") = StringNOTDBNull(BPAnschriften.Fields("Na3").Text, "")
            BPDatensatz.Item("STRASSE") = StringNOTDBNull(BPAnschriften.Fields("STR").Text, "")
            ' ORT joins postal code and town with one space, the same form as the Ort column of
            ' the shop grids.
            BPDatensatz.Item("ORT") = StringNOTDBNull(BPAnschriften.Fields("PLZ").Text, "") & " " & StringNOTDBNull(BPAnschriften.Fields("ORT").Text, "")
            Email = StringNOTDBNull(BPAnschriften.Fields("EMAIL1").Text, "").Trim
            ' A blank mail address is replaced by a placeholder text, so the EMAIL cell is never
            ' empty.
            If Email = "" Then Email = "<ohne Mailadresse bei Anschriften>"
            BPDatensatz.Item("EMAIL") = Email
            BPDubletteDataset.Tables("BPDublette").Rows.Add(BPDatensatz)
        Next

        DGVBP.DataSource = BPDubletteDataset.Tables("BPDublette")
        DGVBP.AutoBinding = True
        ' Re-enabling the timer applies SetLayOutOrder to the newly bound DGVBP on its next tick.
        Timer_SetLayoutOrderShop.Enabled = True
    End Sub

    ''' <summary>
    ''' Finds the OXID column by header text rather than by position, copies that cell of the
    ''' clicked row into LblOxUserID, and loads the BP candidates. An index of 0 counts as not
    ''' found, so the id column must not come first; the query selects it last.
    ''' </summary>
    Private Sub DGVSHOP_mitKK_CellClick(ByVal source As Object, ByVal e As LightGrid.CellClickEventArgs) Handles DGVSHOP_mitKK.CellClick
        Dim ColIdxOXID As Integer = 0

        ' Cleared first, so a click that yields no id does not leave an earlier selection for the
        ' action buttons.
        LblOxUserID.Text = ""

        For Each Gridspalte As LightGridColumn In DGVSHOP_mitKK.Columns
            If Gridspalte.Text.ToUpper = "OXID" Then
                ColIdxOXID = Gridspalte.Index
                Exit For
            End If
        Next
        If ColIdxOXID > 0 Then
            LblOxUserID.Text = StringNOTDBNull(DGVSHOP_mitKK.Rows(e.Cell.Row.Index).Cells(ColIdxOXID).Text, "")
        End If
        If LblOxUserID.Text <> "" Then
            BPAdressen_holen()
        End If

    End Sub

    ''' <summary>
    ''' Same as the with-account handler, but keyed on the OXUSERID column of the order query.
    ''' </summary>
    Private Sub DGVShop_OhneKK_CellClick(ByVal source As Object, ByVal e As LightGrid.CellClickEventArgs) Handles DGVShop_OhneKK.CellClick
        Dim ColIdxOXID As Integer = 0

        LblOxUserID.Text = ""

        For Each Gridspalte As LightGridColumn In DGVShop_OhneKK.Columns
            If Gridspalte.Text.ToUpper = "OXUSERID" Then
                ColIdxOXID = Gridspalte.Index
                Exit For
            End If
        Next
        If ColIdxOXID > 0 Then
            LblOxUserID.Text = StringNOTDBNull(DGVShop_OhneKK.Rows(e.Cell.Row.Index).Cells(ColIdxOXID).Text, "")
        End If
        If LblOxUserID.Text <> "" Then
            BPAdressen_holen()
        End If
    End Sub
    ''' <summary>
    ''' Each layout line is a set of Key:Value pairs separated by "@@@", one line per column, passed
    ''' to LightGrid_LoadColumnLayoutOrder. All columns are then made read-only, so the grids serve
    ''' only for selection.
    ''' </summary>
    Sub SetLayOutOrder()
        Dim LayoutOrder As String

        LayoutOrder = "Text:OXUSERNAME@@@Width:300@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:OXCOMPANY@@@Width:300@@@BandVerticalIndex:1@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:Kundenname@@@Width:300@@@BandVerticalIndex:2@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:Strasse@@@Width:300@@@BandVerticalIndex:3@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:Ort@@@Width:300@@@BandVerticalIndex:4@@@BandHorizontalIndex:-1@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        ' Width 0 keeps the id column out of sight, while its cell text stays readable for
        ' DGVSHOP_mitKK_CellClick.
        LayoutOrder &= "Text:OXID@@@Width:0@@@BandVerticalIndex:4@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LightGrid_LoadColumnLayoutOrder(DGVSHOP_mitKK, LayoutOrder)
        For x As Integer = 0 To DGVSHOP_mitKK.Columns.Count - 1
            DGVSHOP_mitKK.Columns(x).ReadOnly = True
        Next

        LayoutOrder = "Text:OXBILLEMAIL@@@Width:300@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:OXBILLCOMPANY@@@Width:300@@@BandVerticalIndex:1@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:Kundenname@@@Width:300@@@BandVerticalIndex:2@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:Strasse@@@Width:300@@@BandVerticalIndex:3@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:Ort@@@Width:300@@@BandVerticalIndex:4@@@BandHorizontalIndex:-1@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        ' Same hidden-id arrangement for the order grid, read by DGVShop_OhneKK_CellClick.
        LayoutOrder &= "Text:OXUSERID@@@Width:0@@@BandVerticalIndex:4@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LightGrid_LoadColumnLayoutOrder(DGVShop_OhneKK, LayoutOrder)
        For x As Integer = 0 To DGVShop_OhneKK.Columns.Count - 1
            DGVShop_OhneKK.Columns(x).ReadOnly = True
        Next

        ' The BP grid has no hidden column, and BPAdrNr is its first column; this is why
        ' DGVBP_CellClick uses -1 rather than 0 as its not-found value.
        LayoutOrder = "Text:BPAdrNr@@@Width:300@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:NA1@@@Width:300@@@BandVerticalIndex:1@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:NA2@@@Width:300@@@BandVerticalIndex:2@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:NA3@@@Width:300@@@BandVerticalIndex:3@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:STRASSE@@@Width:300@@@BandVerticalIndex:4@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:ORT@@@Width:300@@@BandVerticalIndex:5@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LayoutOrder &= "Text:EMAIL@@@Width:300@@@BandVerticalIndex:6@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" + vbNewLine
        LightGrid_LoadColumnLayoutOrder(DGVBP, LayoutOrder)
        For x As Integer = 0 To DGVBP.Columns.Count - 1
            DGVBP.Columns(x).ReadOnly = True
        Next

    End Sub

    ''' <summary>
    ''' Outside the IDE the two selection labels are shrunk to nothing, yet they still carry the
    ''' selected shop id and BP key between handlers. The grids are filled here, after the form is
    ''' visible, and the layout follows on the timer tick.
    ''' </summary>
    Private Sub FrmAdressDubletten_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If Not IsIde() Then
            LblOxUserID.Size = New Size(0, 0)
            LblBPAdrNr.Size = New Size(0, 0)
        End If
        Datagridview_initialisieren()

        Timer_SetLayoutOrderShop.Enabled = True
    End Sub

    ''' <summary>
    ''' One-shot timer: it applies the layout and disables itself. Handlers that rebind or clear a
    ''' grid just re-enable it, so the layout runs after those handlers have returned.
    ''' </summary>
    Private Sub Timer_SetLayoutOrder_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_SetLayoutOrderShop.Tick
        SetLayOutOrder()
        Timer_SetLayoutOrderShop.Enabled = False
    End Sub

    ''' <summary>
    ''' Switching tabs discards the selection on both sides, because the tab index decides which
    ''' USER_DUBLETTE column later queries and deletes use. An id from the other tab would be
    ''' matched against the wrong column.
    ''' </summary>
    Private Sub TC_Kundenkonto_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TC_Kundenkonto.SelectedIndexChanged
        DGVBP.Rows.Clear()
        LblOxUserID.Text = ""
        LblBPAdrNr.Text = ""
        DGVSHOP_mitKK.Rows.ClearSelection()
        DGVShop_OhneKK.Rows.ClearSelection()
        Timer_SetLayoutOrderShop.Enabled = True
    End Sub

    Private Sub CmdNeueAdr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNeueAdr.Click

        ' Fewer than 10 characters counts as no shop address selected; the empty label left after
        ' a cleared selection fails this test.
        If LblOxUserID.Text.Length < 10 Then
            MessageBox.Show("Bitte erst die Adresse auswählen.")
            Exit Sub
        End If

        Meldung = "Sind Sie sicher, dass die OXID Adresse als komplett neue Adresse im büro+ angelegt werden soll?"
        If MessageBox.Show(Meldung, "Adresse neu anlegen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1,
                           CType(0, MessageBoxOptions), False) = DialogResult.No Then
            Protokoll.WriteEntry("cmdNeueAdresse_Click: NEIN wurde gewählt " & Meldung, 999)
            Exit Sub
        Else
            Protokoll.WriteEntry("cmdNeueAdresse_Click: JA wurde gewählt " & Meldung, 999)
        End If
        Cursor.Current = Cursors.WaitCursor

        Dim NeueBPAdrNr As String
        Dim Abfrage As String

        ' The field mappings must be loaded before BPAdresse_Anlegen runs. Both branches fill the
        ' same dataset table names: the with-account tab loads the plain target tables, and the
        ' other tab loads the _OHNEKK variants. Only active, visible rows with direction DOWN and
        ' a non-empty Feldzuweisung are taken, ordered by feldname.
        If TC_Kundenkonto.SelectedIndex = 0 Then
            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ADRESSE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' " &
                      " and invisible=0  order by feldname;"
            FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataADapter_Feldzuweisungen_Adresse, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSCHRIFT_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataADapter_Feldzuweisungen_Anschrift_RE, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSCHRIFT_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataADapter_Feldzuweisungen_Anschrift_LI, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSPRECHPARTNER_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataADapter_Feldzuweisungen_Ansprechpartner_RE, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSPRECHPARTNER_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataADapter_Feldzuweisungen_Ansprechpartner_LI, "", Abfrage, "", Nothing, Nothing)

            ' This call passes an empty number and 0 as the last two arguments, where
            ' CmdNeuerAsp_Click passes the selected BP key. The third argument is True only on the
            ' with-account tab.
            NeueBPAdrNr = BPAdresse_Anlegen(LblOxUserID.Text, False, True, "", 0)
        Else
            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ADRESSE_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataADapter_Feldzuweisungen_Adresse, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSCHRIFT_RE_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataADapter_Feldzuweisungen_Anschrift_RE, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSCHRIFT_LI_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataADapter_Feldzuweisungen_Anschrift_LI, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSPRECHPARTNER_RE_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataADapter_Feldzuweisungen_Ansprechpartner_RE, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSPRECHPARTNER_LI_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataADapter_Feldzuweisungen_Ansprechpartner_LI, "", Abfrage, "", Nothing, Nothing)

            NeueBPAdrNr = BPAdresse_Anlegen(LblOxUserID.Text, False, False, "", 0)
        End If
        Cursor.Current = Cursors.Default

        ' "-1" or an empty string is the failure result. The selection and the USER_DUBLETTE entry
        ' are kept, so the action can be repeated after the log has been checked.
        If NeueBPAdrNr = "-1" OrElse NeueBPAdrNr = "" Then
            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Adresse:  zuzuweisen. " + vbNewLine + "Bitte prüfen Sie das Protokoll."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            LblHinweis.Text = Meldung
            LblHinweis.Visible = True
            Exit Sub
        End If
        ' The new BP number is recorded against the shop id before the duplicate entry is removed.
        InsertUser_in_ShopConnect_Table(LblOxUserID.Text, NeueBPAdrNr)
        LblHinweis.Text = "Adresse: " & NeueBPAdrNr & " wurde angelegt."
        LblHinweis.Visible = True
        Dublette_entfernen()
    End Sub

    ''' <summary>
    ''' Removes the resolved shop id from USER_DUBLETTE and from the in-memory shop table of the
    ''' active tab. It then resets the selection, recounts the tab captions from the remaining grid
    ''' rows and empties DGVBP. It relies on LblOxUserID still holding the id, so it must run before
    ''' anything clears that label.
    ''' </summary>
    Public Sub Dublette_entfernen()
        Dim Dr() As DataRow
        Dim Abfrage As String
        Dim Idx As Integer

        Dim FehlerNr As String = ""

        If TC_Kundenkonto.SelectedIndex = 0 Then
            Abfrage = "delete from USER_Dublette where OXID_USER='" & LblOxUserID.Text.Replace("'", "''") & "';"
        Else
            Abfrage = "delete from USER_Dublette where OXID_USER_OHNEKK='" & LblOxUserID.Text.Replace("'", "''") & "';"
        End If

        FBExecuteSQLNonQuery(Abfrage, Nothing, FehlerNr)

        If TC_Kundenkonto.SelectedIndex = 0 Then
            Abfrage = "OXID = '" & LblOxUserID.Text.Replace("'", "''") & "'"
            Dr = MySQLDataset.Tables("Dubletten_mitKK").Select(Abfrage)
            ' Only the first match is deleted here. The without-account table can hold several rows
            ' for one user, one per order, so all its matches are deleted below.
            If Dr.Length > 0 Then
                Dr(0).Delete()
            End If
            DGVSHOP_mitKK.Refresh()
        Else
            Abfrage = "OXUSERID = '" & LblOxUserID.Text.Replace("'", "''") & "'"
            Dr = MySQLDataset.Tables("Dubletten_ohneKK").Select(Abfrage)
            For Each Zeile As DataRow In Dr
                Zeile.Delete()
            Next
            DGVShop_OhneKK.Refresh()
        End If
        LblOxUserID.Text = ""
        LblBPAdrNr.Text = ""
        DGVSHOP_mitKK.Rows.ClearSelection()
        DGVShop_OhneKK.Rows.ClearSelection()

        ' The captions now count grid rows, not ids, so after a removal the without-account
        ' caption can differ from the id count shown at load.
        TP_MitKK.Text = "Mit Kundenkonto (" & DGVSHOP_mitKK.Rows.Count.ToString & ")"
        TP_OhneKK.Text = "Ohne Kundenkonto (" & DGVShop_OhneKK.Rows.Count.ToString & ")"

        ' The loop bound is read once, so with 3 rows RemoveAt(0) runs three times, each time
        ' taking the new first row. The grid is empty before its data source is detached.
        For Idx = 0 To DGVBP.Rows.Count - 1
            DGVBP.Rows.RemoveAt(0)
        Next
        DGVBP.DataSource = Nothing
        DGVBP.Refresh()

        Timer_SetLayoutOrderShop.Enabled = True
    End Sub
    ''' <summary>
    ''' Attaches the selected shop customer to the selected existing BP address instead of creating
    ''' a new one. Both labels must hold at least two characters. LblBPAdrNr is split at its slash,
    ''' as in BPAdressen_holen: "10023/2" gives "10023" and 2.
    ''' </summary>
    Private Sub CmdNeuerAsp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNeuerAsp.Click
        Dim BPAdrNr As String = ""
        Dim BPAnsNr As Integer = 0
        Dim NeueAnsNr As String = ""
        Dim Abfrage As String = ""

        If LblOxUserID.Text.Length < 2 Then
            MessageBox.Show("Bitte erst die Adresse vom Shop auswählen.")
            Exit Sub
        End If
        If LblBPAdrNr.Text.Length < 2 Then
            MessageBox.Show("Bitte erst die Adresse vom büro+ auswählen.")
            Exit Sub
        End If
        BPAdrNr = Strings.Left(LblBPAdrNr.Text, InStr(LblBPAdrNr.Text, "/") - 1)
        BPAnsNr = CInt(Mid(LblBPAdrNr.Text, InStr(LblBPAdrNr.Text, "/") + 1))

        If BPAdrNr = "" Then
            MessageBox.Show("Kann die passende Adressnummer im büro+ nicht finden!")
            Exit Sub
        End If

        ' A shop id that is not 32 characters long needs explicit confirmation, and this dialog
        ' defaults to No.
        If LblOxUserID.Text.Length <> 32 Then
            Meldung = "ACHTUNG ! - Die OXID des Users hat nicht wie üblich 32 Zeichen - das ist äusserst ungewöhnlich! " + "Wirklich fortsetzen?"
            Protokoll.WriteEntry(Meldung, 999)
            If MessageBox.Show(Meldung, "OXID keine 32 Zeichen lang!", MessageBoxButtons.YesNo, MessageBoxIcon.Error,
                               MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If
        End If

        Meldung = "Sind Sie sicher, dass die OXID Adresse mit der ID: " & LblOxUserID.Text & " der büro+ Adresse: " & BPAdrNr & " mit der Anschrift: " & BPAnsNr.ToString & " als neuer Ansprechaprtner zugewiesen werden soll?"

        If MessageBox.Show(Meldung, "Adresse neu anlegen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1,
                           CType(0, MessageBoxOptions), False) = DialogResult.No Then
            Protokoll.WriteEntry("Neuer Ansprechpartner: NEIN wurde gewählt " & Meldung, 999)
            Exit Sub
        Else
            Protokoll.WriteEntry("Neuer Ansprechpartner: JA wurde gewählt " & Meldung, 999)
        End If
        Cursor.Current = Cursors.WaitCursor

        ' Same mapping load as in CmdNeueAdr_Click, needed before BPAdresse_Anlegen runs.
        If TC_Kundenkonto.SelectedIndex = 0 Then
            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ADRESSE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' " &
                      " and invisible=0 order by feldname;"
            FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataADapter_Feldzuweisungen_Adresse, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSCHRIFT_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataADapter_Feldzuweisungen_Anschrift_RE, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSCHRIFT_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataADapter_Feldzuweisungen_Anschrift_LI, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSPRECHPARTNER_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataADapter_Feldzuweisungen_Ansprechpartner_RE, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSPRECHPARTNER_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataADapter_Feldzuweisungen_Ansprechpartner_LI, "", Abfrage, "", Nothing, Nothing)

            ' Passing the selected address and Anschrift numbers points BPAdresse_Anlegen at the
            ' existing BP record. Its result is checked below for "-1" or empty.
            NeueAnsNr = BPAdresse_Anlegen(LblOxUserID.Text, False, True, BPAdrNr, BPAnsNr)
        Else
            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ADRESSE_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataADapter_Feldzuweisungen_Adresse, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSCHRIFT_RE_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataADapter_Feldzuweisungen_Anschrift_RE, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSCHRIFT_LI_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataADapter_Feldzuweisungen_Anschrift_LI, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSPRECHPARTNER_RE_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataADapter_Feldzuweisungen_Ansprechpartner_RE, "", Abfrage, "", Nothing, Nothing)

            Abfrage = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.ZielTabelle)='ANSPRECHPARTNER_LI_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataADapter_Feldzuweisungen_Ansprechpartner_LI, "", Abfrage, "", Nothing, Nothing)

            NeueAnsNr = BPAdresse_Anlegen(LblOxUserID.Text, False, False, BPAdrNr, BPAnsNr)
        End If
        Cursor.Current = Cursors.Default

        If NeueAnsNr = "-1" OrElse NeueAnsNr = "" Then
            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Adresse zuzuweisen. " + vbNewLine + "Bitte prüfen Sie das Protokoll."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            LblHinweis.Text = Meldung
            LblHinweis.Visible = True
            Exit Sub
        End If
        LblHinweis.Text = "Adresse: " & NeueAnsNr & " wurde angelegt."
        LblHinweis.Visible = True
        Dublette_entfernen()
    End Sub

    ''' <summary>
    ''' Copies the AdrNr/AnsNr key of the clicked BP row into LblBPAdrNr, which CmdNeuerAsp_Click
    ''' reads. Unlike the shop handlers, it does not clear the label first, so a click that finds no
    ''' BPAdrNr column keeps the earlier value.
    ''' </summary>
    Private Sub DGVBP_CellClick(ByVal source As Object, ByVal e As LightGrid.CellClickEventArgs) Handles DGVBP.CellClick
        Dim ColIdxBPAdrNr As Integer = -1

        For Each Gridspalte As LightGridColumn In DGVBP.Columns
            If Gridspalte.Text.ToUpper = "BPADRNR" Then
                ColIdxBPAdrNr = Gridspalte.Index
                Exit For
            End If
        Next
        If ColIdxBPAdrNr >= 0 Then
            LblBPAdrNr.Text = StringNOTDBNull(DGVBP.Rows(e.Cell.Row.Index).Cells(ColIdxBPAdrNr).Text, "")
        End If
    End Sub

    ''' <summary>
    ''' After a confirmation that defaults to No, deletes every USER_DUBLETTE row. It then closes
    ''' through CmdExit, so the calling form refreshes its button as on a normal exit.
    ''' </summary>
    Private Sub CmdAlleLöschen_Click(sender As Object, e As EventArgs) Handles CmdAlleLöschen.Click
        Meldung = "Insbesondere in der Testphase kann es notwendig sein, alle Merker, welche Adresse noch einer möglichen Dublette zuzuweisen ist zu löschen." & vbNewLine
        Meldung &= "Sollen alle Informationen zu Adressdubletten gelöscht werden?"
        If MessageBox.Show(Meldung, "Löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        FBDeleteTableContent("USER_DUBLETTE", Nothing)
        MessageBox.Show("Alle Werte wurden gelöscht - dieses Formular wird nun geschlossen.")
        CmdExit.PerformClick()
    End Sub
End Class
