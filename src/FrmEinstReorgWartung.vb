' Maintenance form that checks the shop's MySQL database for inconsistencies and can repair them.
' It looks for orphaned or missing article long-text rows, categories and articles with no shop
' assignment or with a shop that does not exist, duplicate attribute titles, repeated user rows in
' shopconnect, and OXMAPID values that disagree with the OXID. When the form is shown, each check
' runs in query-only mode and marks its button green (nothing to do) or pink (problem or error)
' and writes a label. Each button click calls the same check with its correction flag set, so it
' re-queries before repairing, and most checks then run themselves again in query-only mode to
' refresh the display. Several checks fill the same named table in the shared MySQLDataset, and
' all repairs share one progress bar.
Imports BpNT
Imports MySql.Data.MySqlClient

Public Class FrmEinstReorgWartung
    Private Sub FrmEinstReorgZeiten_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing


    End Sub

    ''' <summary>
    ''' Logs that the module was opened and hides the shared progress bar, which only the repair
    ''' loops make visible.
    ''' </summary>
    Private Sub FrmEinstReorgZeiten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->Reorg Wartung / Prüfung wurde aufgerufen", 999)

        pBarFortschritt.Visible = False
    End Sub

    ''' <summary>
    ''' The checks run in Shown rather than Load so the form is already on screen while the queries
    ''' block; the Refresh paints the waiting text before the first query starts.
    ''' </summary>
    Private Sub FrmEinstReorgZeiten_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Cursor.Current = Cursors.WaitCursor
        lblArtProbleme.Text = "Warten - Abfrage läuft..."
        Me.Refresh()

        ' CheckArt2Shop and CheckOXArticles2ShopZuweisung both fill the "oxarticles2shop" table,
        ' and the two category checks both fill "oxcategories2shop", so after startup those tables
        ' hold the later check's rows; this is harmless because every correction re-runs its own
        ' query first.
        CheckOXArtikelExtends()
        CheckKat2Shop(False)
        CheckArt2Shop(False)
        CheckAttrDoppelt(False)
        CheckOXArticles2ShopZuweisung(False)
        CheckOXCategories2ShopZuweisung(False)
        CheckShopConnectDoppelteUserID(False)
        CheckOXCategoriesOXMAPID(False)
        CheckOXArticlesOXMAPID(False)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Merges attributes that share the same oxtitle: for each duplicated title one OXID is kept,
    ''' all category and object links to the other OXIDs are pointed at it, and the other attribute
    ''' rows are then deleted.
    ''' </summary>
    Public Sub CheckAttrDoppelt(Optional korrigieren As Boolean = False)
        Dim SQLSelect As String
        Dim AnzAttr As Integer
        Dim DatRowMaster As DataRow
        Dim DatRowSlave As DataRow
        Dim LOGOriginal As String
        Dim LOGdoppelt As String
        Dim Slaves As New HashSet(Of String)

        ' Each result row is one title that occurs more than once, so AnzAttr counts titles, not
        ' surplus rows: three attributes titled "Farbe" and two titled "Größe" give AnzAttr = 2.
        SQLSelect = "SELECT count(OXid) as anz, oxattribute.oxtitle  FROM oxattribute GROUP BY oxattribute.oxtitle HAVING Anz > 1"
        MySQLFillDataset("oxattribute", MySQLDataAdapter_OXAttribute, "", SQLSelect, "")
        ' The code treats a missing result table as a failed query; the button is disabled and
        ' shown pink with a pointer to the log.
        If IsNothing(MySQLDataset.Tables("oxattribute")) Then
            Protokoll.WriteEntry("Es gab einen Fehler beim Versuch doppelte Attribute zu erkennen: " + SQLSelect, 999)
            CmdAttrDoppelt.Enabled = False
            CmdAttrDoppelt.BackColor = Color.LightPink
            CmdAttrDoppelt.Text = "doppelte Attribute Fehler -> Protokoll"

            Exit Sub
        End If
        AnzAttr = MySQLDataset.Tables("oxattribute").Rows.Count

        ' No duplicated title means nothing to merge, so the button stays disabled and green.
        If AnzAttr = 0 Then
            CmdAttrDoppelt.Text = "keine dopp. Attribute"
            LblAttrDoppelt.Text = "keine Attribute sind doppelt vorhanden."
            CmdAttrDoppelt.Enabled = False
            CmdAttrDoppelt.BackColor = Color.LightGreen
            Exit Sub
        End If

        CmdAttrDoppelt.Enabled = True
        CmdAttrDoppelt.BackColor = Color.LightPink
        CmdAttrDoppelt.Text = "Doppelte Attribute gefunden..."
        LblAttrDoppelt.Text = "Es gibt " + AnzAttr.ToString + " doppelte Attribute im Shop - kann korrigiert werden..."

        ' Repair path, reached only from the button click; the detection query above has just been
        ' re-run, so the rows are current.
        If korrigieren Then
            ' The button is disabled before the loop because Application.DoEvents below processes
            ' clicks, and a second click would start the merge again while it is running.
            CmdAttrDoppelt.Enabled = False
            pBarFortschritt.Visible = True
            pBarFortschritt.Minimum = 0
            pBarFortschritt.Maximum = MySQLDataset.Tables("oxattribute").Rows.Count
            Dim Anzcount As Integer = 0
            For Each DatRowMaster In MySQLDataset.Tables("oxattribute").Rows
                ' The keeper is whichever OXID the server returns first for this title.
                ' EscapeString keeps quotes in the title from breaking the SQL literal, and a null
                ' title becomes an empty string.
                SQLSelect = "Select OXID from oxattribute where oxattribute.oxtitle='" + MySqlHelper.EscapeString(StringNOTDBNull(DatRowMaster("oxtitle"), "")) + "' limit 1;"
                LOGOriginal = MySQLGetStringVALUE(SQLSelect)
                SQLSelect = "Select OXID from oxattribute where oxattribute.oxtitle='" + MySqlHelper.EscapeString(StringNOTDBNull(DatRowMaster("oxtitle"), "")) + "';"
                ' The attribute IDs go into a separate "Korrektur" table, so the "oxattribute"
                ' rows driving the outer loop stay intact; the lowercase "korrektur" lookup on the
                ' next line finds it because DataSet table lookup ignores case when only one table
                ' matches.
                MySQLFillDataset("Korrektur", MySQLDataAdapter_KORREKTUR, "", SQLSelect, "")
                For Each DatRowSlave In MySQLDataset.Tables("korrektur").Rows
                    ' Worked case: title "Farbe" with OXIDs a, b and c and keeper a; links to b
                    ' and c in both link tables are rewritten to a, and b and c are queued for
                    ' deletion.
                    If DatRowSlave("OXID").ToString <> LOGOriginal Then
                        LOGdoppelt = DatRowSlave("OXID").ToString
                        SQLSelect = "Update oxcategory2attribute set oxattrid='" + LOGOriginal + "' where oxattrid='" + LOGdoppelt + "';"
                        MySQLExecuteSQLNonQuery(SQLSelect, False)
                        SQLSelect = "Update oxobject2attribute set oxattrid='" + LOGOriginal + "' where oxattrid='" + LOGdoppelt + "';"
                        MySQLExecuteSQLNonQuery(SQLSelect, False)
                        ' The HashSet keeps each duplicate ID only once, so each one gets a single
                        ' delete.
                        Slaves.Add(LOGdoppelt)
                    End If
                Next
                Anzcount += 1
                ' The bar and the message loop are updated every 10 titles only; with 25 titles
                ' the bar shows 10 and 20, and the last 5 are not drawn before it is hidden.
                If Anzcount Mod 10 = 0 Then
                    pBarFortschritt.Value = Anzcount
                    Application.DoEvents()
                End If
            Next
            pBarFortschritt.Visible = False
            ' Deletions run only after all links have been moved, so every link that pointed at a
            ' duplicate already points at its keeper when that duplicate disappears.
            For Each Slave As String In Slaves

                SQLSelect = "Delete from oxattribute where oxattribute.oxid='" + Slave + "';"
                MySQLExecuteSQLNonQuery(SQLSelect, False)
            Next
            ' The check is not re-run here; the finished state is written to the button and label
            ' directly.
            CmdAttrDoppelt.Enabled = False
            CmdAttrDoppelt.BackColor = Color.LightGreen
            LblAttrDoppelt.Text = "Alle doppelten Attribute wurden zusammengefasst"
        End If
    End Sub

    ''' <summary>
    ''' Finds shopconnect rows that repeat the same oxrefid for the field name 'oxuserid' and, when
    ''' correcting, keeps one row per oxrefid and deletes the rest.
    ''' </summary>
    Public Sub CheckShopConnectDoppelteUserID(Optional Korrigieren As Boolean = False)
        Dim SQLSelect As String
        Dim anz As Integer
        Dim IDs As New HashSet(Of String)
        Dim DatRow As DataRow

        ' The subquery counts only rows with oxreffieldname='oxuserid' per oxrefid. The outer
        ' query filters on the same field name, so it returns only 'oxuserid' rows whose oxrefid
        ' occurs more than once as an 'oxuserid' entry.
        SQLSelect = "SELECT id, oxrefid FROM shopconnect s1 WHERE s1.oxreffieldname='oxuserid' AND (SELECT count(*) FROM shopconnect WHERE oxreffieldname='oxuserid' and oxrefid = s1.oxrefid) >1"
        MySQLFillDataset("shopconnect", MySQLDataAdapter_shopconnect, "", SQLSelect, "")

        ' A missing result table counts as a failed detection, and both button and label report
        ' the error.
        If IsNothing(MySQLDataset.Tables("shopconnect")) Then
            Protokoll.WriteEntry("Es gab einen Fehler beim Versuch doppelte UserID's in der Tabelle ShopConnect zu erkennen: " + SQLSelect, 999)
            CmdDoppelteUserID_in_shopconnect.Enabled = False
            CmdDoppelteUserID_in_shopconnect.BackColor = Color.LightPink
            CmdDoppelteUserID_in_shopconnect.Text = "doppelte UserID's  Fehler -> Protokoll"
            LblDoppelteUserID_in_shopconnect.Text = "Fehler beim Erkennen, ob es doppelte UserID's gibt!"
            Exit Sub
        End If
        anz = MySQLDataset.Tables("shopconnect").Rows.Count
        If anz = 0 Then
            CmdDoppelteUserID_in_shopconnect.Text = "keine dopp. UserID's"
            LblDoppelteUserID_in_shopconnect.Text = "In der Tabelle, in der sich SCO merkt, ob ein User schon existiert gibt keine unnötigen Einträge"
            CmdDoppelteUserID_in_shopconnect.Enabled = False
            CmdDoppelteUserID_in_shopconnect.BackColor = Color.LightGreen
            Exit Sub
        End If

        CmdDoppelteUserID_in_shopconnect.Enabled = True
        CmdDoppelteUserID_in_shopconnect.BackColor = Color.LightPink
        CmdDoppelteUserID_in_shopconnect.Text = "unnötige Einträge in der SC Tabelle"
        LblDoppelteUserID_in_shopconnect.Text = "In der Tabelle, in der sich SCO merkt, ob ein User schon existiert gibt es unnötig viele Einträge. (" + anz.ToString + ")"

        ' Query-only mode ends here after the count has been shown; the log notes that no
        ' correction was requested.
        If Not Korrigieren Then
            Protokoll.WriteEntry("Hier wurde nur abgefragt - keine Korrektur erwünscht.", 999)
            Exit Sub
        End If

        Protokoll.WriteEntry("Es gibt " + anz.ToString + " Datensätze, die analysiert werden.", 999)
        ' Disabled before the loop, because DoEvents inside it would otherwise let the button
        ' start a second run.
        CmdDoppelteUserID_in_shopconnect.Enabled = False
        pBarFortschritt.Visible = True
        pBarFortschritt.Minimum = 0
        pBarFortschritt.Maximum = anz
        Me.Refresh()
        Dim lfdno As Integer = 0
        Dim ID As Long
        Dim OXID As String

        ' The first row returned for each oxrefid is kept and later ones are deleted. Example:
        ' rows (id 5, A), (7, A), (9, B), (12, B) keep 5 and 9 and delete 7 and 12. The query has
        ' no ORDER BY, so the server's order decides which id survives. Every oxrefid here occurs
        ' at least twice, so each one loses at least one row.
        For Each DatRow In MySQLDataset.Tables("shopconnect").Rows
            ' A null id becomes 0, and a null oxrefid becomes an empty string that is grouped like
            ' any other value.
            ID = LongNotDBNull(DatRow("id"), 0)
            OXID = StringNOTDBNull(DatRow("oxrefid"), "")
            If IDs.Contains(OXID) Then
                SQLSelect = "Delete from shopconnect where shopconnect.id=" + CStr(ID) + ";"
                MySQLExecuteSQLNonQuery(SQLSelect, False)
                Protokoll.WriteEntry(lfdno.ToString + " / " + anz.ToString + " - " + SQLSelect, 999)
            Else
                IDs.Add(OXID)
                Protokoll.WriteEntry(lfdno.ToString + " / " + anz.ToString + " - OXID wird einmalig behalten: " + OXID, 999)
            End If
            ' lfdno counts processed rows for the log and drives the progress bar, which updates
            ' every 10 rows.
            lfdno += 1
            If lfdno Mod 10 = 0 Then
                pBarFortschritt.Value = lfdno
                Application.DoEvents()
            End If
        Next
        pBarFortschritt.Visible = False
        CmdDoppelteUserID_in_shopconnect.Enabled = False
        CmdDoppelteUserID_in_shopconnect.BackColor = Color.LightGreen
        ' The final state is set without re-querying the table.
        LblDoppelteUserID_in_shopconnect.Text = "keine UserID gibt es doppelt - alles OK."
    End Sub

    ''' <summary>
    ''' Finds categories that have an OXMAPID but no row in oxcategories2shop and, when correcting,
    ''' inserts an assignment to one shop for each of them.
    ''' </summary>
    Public Sub CheckKat2Shop(Optional Korrigieren As Boolean = False)
        Dim SQL As String
        Dim AnzShops As Integer
        Dim Shop As String
        Dim DatRow As DataRow
        Dim ShopNr As Long

        ' Without the link table this check does not apply, so it shows green and disabled rather
        ' than as an error.
        If Not MySQLExistsTable("oxcategories2shop") Then
            CmdKat2Shop.Enabled = False
            CmdKat2Shop.BackColor = Color.LightGreen
            CmdKat2Shop.Text = "Kategorie 2 Shop"
            LblKat2Shop.Text = "Keine oxcategories2shop Tabelle gefunden. Hier kann nichts korrigiert werden."
            Exit Sub
        End If

        ' The join below matches on oxcategories.OXMAPID, so the check cannot run without that
        ' column.
        If Not MySQLFieldExists("oxcategories", "oxmapid") Then
            CmdKat2Shop.Enabled = False
            CmdKat2Shop.BackColor = Color.LightGreen
            CmdKat2Shop.Text = "Kategorie 2 Shop"
            LblKat2Shop.Text = "Das Feld OXMAPID in der Tabelle oxcategories kann nicht gefunden werden. Hier kann nichts korrigiert werden."
            Exit Sub
        End If
        CmdKat2Shop.Enabled = True

        '--- Alle Kategorien rausfinden, die keine passende shopzuweisung haben, und im Kat2Shop übernommen wurden
        SQL = "SELECT "
        ' The LEFT OUTER JOIN keeps every category. A NULL OXSHOPID from the link table means no
        ' assignment row has this OXMAPID as OXMAPOBJECTID. Categories without an OXMAPID are left
        ' out because they could not be linked anyway.
        SQL = SQL + " `oxcategories`.`OXMAPID` as oxmapid,"
        SQL = SQL + " `oxcategories2shop`.`OXSHOPID`"
        SQL = SQL + " FROM"
        SQL = SQL + " `oxcategories`"
        SQL = SQL + " LEFT OUTER JOIN `oxcategories2shop` ON (`oxcategories`.`OXMAPID` = `oxcategories2shop`.`OXMAPOBJECTID`)"
        SQL = SQL + " WHERE"
        SQL = SQL + " `oxcategories2shop`.`OXSHOPID` IS NULL AND"
        SQL = SQL + " `oxcategories`.`oxmapid` IS NOT NULL"

        MySQLFillDataset("oxcategories2shop", MySQLDataAdapter_OXCategories2Shop, "", SQL, "")
        ' A missing result table is treated as a failed query and logged as an error together with
        ' the SQL.
        If IsNothing(MySQLDataset.Tables("oxcategories2shop")) Then
            Protokoll.WriteErrorEntry("Es gibt einen Fehler beim Versuch die nicht gültigen oxcategories2shop Zuweisungen zu erkennen." + vbNewLine + SQL)
            LblKat2Shop.Text = "Fehler Kat2Shop -> Protokoll"
            CmdKat2Shop.Enabled = False
            CmdKat2Shop.BackColor = Color.LightGreen
            Exit Sub
        End If
        AnzShops = MySQLDataset.Tables("oxcategories2shop").Rows.Count
        If AnzShops = 0 Then
            LblKat2Shop.Text = "Es wurden keine Kategorien gefunden, die ohne Shopzuweisung sind."
            CmdKat2Shop.Enabled = False
            CmdKat2Shop.BackColor = Color.LightGreen
            Exit Sub
        End If

        CmdKat2Shop.Enabled = True
        CmdKat2Shop.BackColor = Color.LightPink

        LblKat2Shop.Text = "Es wurden: " + AnzShops.ToString + " Kategorien gefunden, die keinem Shop zugewiesen sind."
        CmdKat2Shop.Text = "Kat2Shop korrigieren..."

        ' Correction needs a target shop: it is asked for when oxshops has more than one row, and
        ' otherwise the single shop's OXID is taken.
        If Korrigieren Then
            If MySQLGetRecordcount("oxshops", "") > 1 Then      '--- ex. mehr als 1 Shop -> abfragen
                ' InputBox returns an empty string on Cancel as well as on empty input; in both
                ' cases the affected OXMAPIDs are written to the log instead of being changed.
                Shop = InputBox("Welche Shopid sollen die Kategorien bekommen? Klicken Sie Abbrechen, dann wird im Protokoll dokumentiert, um welche OXID ID's und büro+ ID's es geht.")
                If Shop = "" Then
                    Protokoll.WriteEntry("Folgende Kategorien sind keinem Shop zugewiesen:", 999)
                    For Each DatRow In MySQLDataset.Tables("oxcategories2shop").Rows
                        Protokoll.WriteEntry("büro+ ID: " + StringNOTDBNull(DatRow("OXMAPID"), ""), 999)
                    Next
                    Exit Sub
                End If
                ' The parse only checks that the input is numeric; a non-numeric entry leaves
                ' without a message, and the accepted text in Shop is what goes into the inserts.
                If Not Long.TryParse(Shop, ShopNr) Then Exit Sub
            Else                                            '--- wenn nur ein Shop da ist --> nutzen
                SQL = "Select OXID from oxshops limit 1;"
                Shop = MySQLGetStringVALUE(SQL)
                ' An empty result means oxshops returned no OXID, so there is no shop to assign
                ' to.
                If Shop = "" Then
                    Protokoll.WriteErrorEntry("Es konnte keine SHOPID ermittelt werden - hier kann nichts korrigiert werden.")
                    Exit Sub
                End If
            End If

            CmdKat2Shop.Enabled = False
            pBarFortschritt.Visible = True
            pBarFortschritt.Minimum = 0
            ' The maximum is one above the row count, so the counter, which never exceeds the row
            ' count, always stays inside the bar's range.
            pBarFortschritt.Maximum = MySQLDataset.Tables("oxcategories2shop").Rows.Count + 1
            Dim ANZCNT As Integer = 0
            For Each DatRow In MySQLDataset.Tables("oxcategories2shop").Rows
                ' One link row per category, for example target shop 1 and oxmapid 42 produce
                ' values (1,42).
                SQL = "Insert into oxcategories2shop (oxshopid,oxmapobjectid) values (" + Shop + "," + DatRow("oxmapid").ToString + ");"
                MySQLExecuteSQLNonQuery(SQL, False)
                ANZCNT += 1
                If ANZCNT Mod 10 = 0 Then
                    pBarFortschritt.Value = ANZCNT
                    Application.DoEvents()
                End If
            Next
            pBarFortschritt.Visible = False
            ' Running the check again refreshes button and label; once the inserts have gone
            ' through, it finds no unassigned categories and turns green.
            CheckKat2Shop(False)
        End If
    End Sub

    ''' <summary>
    ''' Article counterpart of CheckKat2Shop. It finds articles with an OXMAPID but no
    ''' oxarticles2shop row and can insert assignments; unlike the category check it does not test
    ''' for the OXMAPID column first.
    ''' </summary>
    Public Sub CheckArt2Shop(Optional Korrigieren As Boolean = False)
        Dim SQL As String
        Dim AnzShops As Integer
        Dim Shop As String
        Dim DatRow As DataRow
        Dim ShopNr As Long

        ' No link table means nothing to check, so the button is shown green and disabled.
        If Not MySQLExistsTable("oxarticles2shop") Then
            CmdArt2Shop.Enabled = False
            CmdArt2Shop.Text = "Artikel 2 Shop"
            CmdArt2Shop.BackColor = Color.LightGreen
            LblArt2Shop.Text = "Keine oxarticles2shop Tabelle gefunden. Hier kann nichts korrigiert werden."
            Exit Sub
        End If
        CmdArt2Shop.Enabled = True

        '--- Alle Artikel rausfinden, die keine passende shopzuweisung haben, und im Art2shop übernommen wurden
        SQL = "SELECT "
        ' Same join pattern as for categories: a NULL OXSHOPID after the LEFT OUTER JOIN marks an
        ' article whose OXMAPID has no assignment row.
        SQL = SQL + " `oxarticles`.`OXMAPID` as oxmapid,"
        SQL = SQL + " `oxarticles2shop`.`OXSHOPID`"
        SQL = SQL + " FROM"
        SQL = SQL + " `oxarticles`"
        SQL = SQL + " LEFT OUTER JOIN `oxarticles2shop` ON (`oxarticles`.`OXMAPID` = `oxarticles2shop`.`OXMAPOBJECTID`)"
        SQL = SQL + " WHERE"
        SQL = SQL + " `oxarticles2shop`.`OXSHOPID` IS NULL AND"
        SQL = SQL + "  `oxarticles`.`oxmapid` IS NOT NULL"

        MySQLFillDataset("oxarticles2shop", MySQLDataAdapter_OXarticles2Shop, "", SQL, "")
        ' On a failed query this check colors the button pink, while the category version leaves
        ' it green.
        If IsNothing(MySQLDataset.Tables("oxarticles2shop")) Then
            Protokoll.WriteErrorEntry("Es gibt einen Fehler beim Versuch die nicht gültigen oxarticles2shop Zuweisungen zu erkennen." + vbNewLine + SQL)
            LblArt2Shop.Text = "Fehler Art2Shop -> Protokoll"
            CmdArt2Shop.BackColor = Color.LightPink
            CmdArt2Shop.Enabled = False
            Exit Sub
        End If
        AnzShops = MySQLDataset.Tables("oxarticles2shop").Rows.Count
        If AnzShops = 0 Then
            LblArt2Shop.Text = "Es wurden kein Artikel gefunden, der ohne Shopzuweisung ist."
            CmdArt2Shop.Enabled = False
            CmdArt2Shop.BackColor = Color.LightGreen
            Exit Sub
        End If

        CmdArt2Shop.Enabled = True
        CmdArt2Shop.BackColor = Color.LightPink
        LblArt2Shop.Text = "Es wurden: " + AnzShops.ToString + " Artikel gefunden, die keinem (Sub) Shop zugewiesen sind."
        CmdArt2Shop.Text = "Art2Shop korrigieren..."

        If Korrigieren Then
            ' With several shops the user picks the target; Cancel or empty input writes the
            ' unassigned OXMAPIDs to the log and stops.
            If MySQLGetRecordcount("oxshops", "") > 1 Then      '--- ex. mehr als 1 Shop -> abfragen
                Shop = "Welche Shopid sollen die Artikel bekommen? Klicken Sie Abbrechen, dann wird im Protokoll dokumentiert, um welche OXID ID's und büro+ ID's es geht."
                Shop = InputBox(Shop)
                If Shop = "" Then
                    Protokoll.WriteEntry("Folgende Artikel sind keinem Shop zugewiesen:", 999)
                    For Each DatRow In MySQLDataset.Tables("oxarticles2shop").Rows
                        Protokoll.WriteEntry("büro+ ID: " + StringNOTDBNull(DatRow("OXMAPID"), ""), 999)
                    Next
                    Exit Sub
                End If
                ' Non-numeric input ends the correction silently; the validated text in Shop is
                ' used for the inserts.
                If Not Long.TryParse(Shop, ShopNr) Then Exit Sub
            Else                                            '--- wenn nur ein Shop da ist --> nutzen
                SQL = "Select OXID from oxshops limit 1;"
                Shop = MySQLGetStringVALUE(SQL)
                If Shop = "" Then
                    Protokoll.WriteErrorEntry("Es konnte keine SHOPID ermittelt werden - hier kann nichts korrigiert werden.")
                    Exit Sub
                End If
            End If

            CmdArt2Shop.Enabled = False
            pBarFortschritt.Visible = True
            pBarFortschritt.Minimum = 0
            pBarFortschritt.Maximum = MySQLDataset.Tables("oxarticles2shop").Rows.Count + 1
            Dim ANzCnt As Integer = 0
            For Each DatRow In MySQLDataset.Tables("oxarticles2shop").Rows
                ' Each insert statement is also written to the log, so the log lists every
                ' assignment that was added.
                SQL = "Insert into oxarticles2shop (oxshopid,oxmapobjectid) values (" + Shop + "," + DatRow("oxmapid").ToString + ");"
                MySQLExecuteSQLNonQuery(SQL, False)
                Protokoll.WriteEntry(SQL, 999)
                ANzCnt += 1
                If ANzCnt Mod 10 = 0 Then
                    pBarFortschritt.Value = ANzCnt
                    Application.DoEvents()
                End If
            Next
            pBarFortschritt.Visible = False
            ' Re-running the check refreshes the display after the inserts.
            CheckArt2Shop(False)
        End If
    End Sub

    ''' <summary>
    ''' Checks in both directions that oxartextends and oxarticles match on OXID: first long-text
    ''' rows without an article, then articles without a long-text row. The group box color records
    ''' whether anything was found and decides at the end whether the correction button is enabled.
    ''' </summary>
    Public Sub CheckOXArtikelExtends()
        Dim SQL As String
        Dim DatRow As DataRow
        Dim AnzFelder As Integer

        ' Starts from the good state; each part only switches to pink, so any finding or error in
        ' either part leaves it pink.
        grpBoxArt.BackColor = Color.LightGreen
        lblArtProbleme.Text = "Alle Artikel haben auch Langtexteinträge."

        SQL = "SELECT "
        ' Part 1: the LEFT OUTER JOIN keeps every oxartextends row, and a NULL oxarticles.oxid
        ' marks a long-text row whose article no longer exists.
        SQL = SQL + " `oxartextends`.`OXID` as id"
        SQL = SQL + " FROM"
        SQL = SQL + " `oxartextends`"
        SQL = SQL + " LEFT OUTER JOIN `oxarticles` ON (`oxartextends`.`OXID` = `oxarticles`.`OXID`)"
        SQL = SQL + " WHERE"
        SQL = SQL + " `oxarticles`.`oxid` IS NULL"
        ' Both parts here and the correction handler fill the same "oxartextends" table name, each
        ' with its own query.
        MySQLFillDataset("oxartextends", 374, "", SQL, "")
        Protokoll.WriteEntryProcedure(SQL, 10)

        ' If the fill left no table, reading Rows throws; the error is logged and part 2 still
        ' runs, leaving part 1's color unchanged.
        Try
            AnzFelder = MySQLDataset.Tables("oxartextends").Rows.Count
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch herauszufinden, ob es Artikel ohne Langtexte gibt: " + ex.Message + vbNewLine + SQL)
            GoTo Teil2
        End Try

        ' Each orphaned OXID is appended to Meldung, one per line after the query text, and the
        ' result is written to the log as a single entry.
        If MySQLDataset.Tables("oxartextends").Rows.Count > 0 Then
            grpBoxArt.BackColor = Color.Pink
            Meldung = "Es gibt Artikellangtexte ohne passende Artikel dazu."
            lblArtProbleme.Text = Meldung
            Meldung += vbNewLine + SQL + vbNewLine
            Meldung += "Hier die Auflistung aller OXID Nummern, zu denen es keinen Eintrag in der OXARTICLES Tabelle gibt, aber einen in der OXARTEXTENDS --> Das sind Dateileichen!" + vbNewLine
            For Each DatRow In MySQLDataset.Tables("oxartextends").Rows
                Meldung += DatRow("id").ToString + vbNewLine
            Next
            Protokoll.WriteEntry(Meldung, 999)
        End If

Teil2:
        ' Part 2: the RIGHT OUTER JOIN keeps every article, and a NULL oxartextends.oxid marks an
        ' article with no long-text row; oxid and oxartnum are selected for the log.
        SQL = " SELECT "
        SQL = SQL + " `oxarticles`.`oxid` as id,"
        SQL = SQL + " `oxarticles`.`oxartnum` as ArtNr,"
        SQL = SQL + " `oxartextends`.`oxid`"
        SQL = SQL + " FROM "
        SQL = SQL + " `oxartextends`"
        SQL = SQL + " RIGHT OUTER JOIN `oxarticles` ON (`oxartextends`.`oxid` = `oxarticles`.`oxid`)"
        SQL = SQL + " WHERE"
        SQL = SQL + " `oxartextends`.`oxid` IS NULL"
        Protokoll.WriteEntryProcedure(SQL, 10)
        MySQLFillDataset("oxartextends", 374, "", SQL, "")

        ' A failure here turns the box pink, so the correction button is enabled and the user can
        ' try the repair anyway.
        Try
            AnzFelder = MySQLDataset.Tables("oxartextends").Rows.Count
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Ein Fehler (2) ist aufgetreten beim Versuch herauszufinden, ob es Artikel ohne Langtexte gibt: " + ex.Message + vbNewLine + SQL)
            grpBoxArt.BackColor = Color.Pink
            GoTo Abschluss
        End Try
        If MySQLDataset.Tables("oxartextends").Rows.Count > 0 Then
            grpBoxArt.BackColor = Color.Pink
            Meldung = "Es gibt Artikel ohne passende Artikellangtexte"
            lblArtProbleme.Text = Meldung
            Meldung += vbNewLine + SQL + vbNewLine
            Meldung += "Hier die Auflistung aller OXID Nummern, zu denen es keinen Eintrag in der OXARTICLES Tabelle gibt, aber einen in der OXARTEXTENDS --> Das sind Dateileichen!" + vbNewLine
            For Each DatRow In MySQLDataset.Tables("oxartextends").Rows
                ' Each logged line is "ArtNr,id", for example an article number and its OXID
                ' separated by a comma.
                Meldung += DatRow("ArtNR").ToString + "," + DatRow("id").ToString + vbNewLine
            Next
            Protokoll.WriteEntry(Meldung, 999)
        End If

Abschluss:
        ' The enabled state is derived only from the group box color set above: green disables the
        ' button, any other color enables it.
        If grpBoxArt.BackColor = Color.LightGreen Then cmdArtKorrigieren.Enabled = False Else cmdArtKorrigieren.Enabled = True
    End Sub

    ''' <summary>
    ''' Repairs what CheckOXArtikelExtends reports. It deletes long-text rows without an article,
    ''' inserts an empty long-text row for each article that lacks one, and touches the matching
    ''' record in the local article table so that its change date is updated.
    ''' </summary>
    Private Sub CmdArtKorrigieren_Click(sender As Object, e As EventArgs) Handles cmdArtKorrigieren.Click
        Dim Fieldname As String
        Dim SQLSelect As String
        Dim AnzFelder As Integer
        Dim DatRow As DataRow
        Dim ScoshopIDFieldname As String
        Dim ANZCNT As Integer

        ' Fieldname comes from program parameter BPARTSelFeld_WSHOPID and later receives the
        ' article OXID as the search key; ScoshopIDFieldname is the name of the article index
        ' selected for that search.
        Fieldname = FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ScoshopIDFieldname = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKEL, "SCOWSHOPID")
        Meldung = "Die Einträge werden in der OXARTEXTENDS vorgenommen. Die Tabelleneinträge werden dabei nur so korrigiert, dass der Artikel prinzipiell gültig ist. Die beim Artikel evtl. hinterlegten Langtexte werden hier nicht in den Shop geladen." + vbNewLine + "Korrigieren?"
        ' The second button, No, is the default, so pressing Enter cancels the repair.
        If MessageBox.Show(Meldung, "Info", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        '------------------------------------------------------------------------------
        '--- erst alle Artikel weg, die keinen passenden OXARTICLES Datensatz haben
        SQLSelect = "SELECT "
        ' Same orphan query as part 1 of CheckOXArtikelExtends, run again so the deletions use
        ' current data.
        SQLSelect = SQLSelect + " `oxartextends`.`OXID`"
        SQLSelect = SQLSelect + " FROM"
        SQLSelect = SQLSelect + " `oxartextends`"
        SQLSelect = SQLSelect + " LEFT OUTER JOIN `oxarticles` ON (`oxartextends`.`OXID` = `oxarticles`.`OXID`)"
        SQLSelect = SQLSelect + " WHERE"
        SQLSelect = SQLSelect + " `oxarticles`.`oxid` IS NULL"
        MySQLFillDataset("oxartextends", 374, "", SQLSelect, "")
        Protokoll.WriteEntryProcedure(SQLSelect, 10)
        ' If the table cannot be read, the deletion step is skipped and the method goes on to
        ' insert the missing rows.
        Try
            AnzFelder = MySQLDataset.Tables("oxartextends").Rows.Count
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch Einträge zu editieren: " + ex.Message + vbNewLine + SQLSelect)
            GoTo Teil2
        End Try
        If MySQLDataset.Tables("oxartextends").Rows.Count <> 0 Then
            ANZCNT = 0
            ' This loop updates the bar and repaints on every row, using Refresh instead of
            ' DoEvents, so no clicks are processed while it runs.
            pBarFortschritt.Maximum = MySQLDataset.Tables("oxartextends").Rows.Count + 1
            pBarFortschritt.Minimum = 0
            pBarFortschritt.Visible = True
            pBarFortschritt.Value = 0
            For Each DatRow In MySQLDataset.Tables("oxartextends").Rows
                ' Each orphan is deleted by its OXID, and the statement is logged.
                SQLSelect = "delete from oxartextends where oxid='" + DatRow("oxid").ToString + "';"
                MySQLExecuteSQLNonQuery(SQLSelect, False)
                Protokoll.WriteEntryProcedure(SQLSelect, 10)
                ANZCNT += 1
                pBarFortschritt.Value = ANZCNT
                Me.Refresh()
            Next
            pBarFortschritt.Value = pBarFortschritt.Maximum
        End If
Teil2:
        '----------------------------------------------------------------
        '--- jetzt alle Artikel neu ablegen, die keinen Langtexteintrag haben
        SQLSelect = " SELECT "
        ' Same query as part 2 of the check, with the article OXID aliased as oaid because the
        ' result also holds a NULL oxartextends.oxid column.
        SQLSelect = SQLSelect + " `oxarticles`.`oxid` as oaid,"
        SQLSelect = SQLSelect + " `oxartextends`.`oxid`"
        SQLSelect = SQLSelect + " FROM "
        SQLSelect = SQLSelect + " `oxartextends`"
        SQLSelect = SQLSelect + " RIGHT OUTER JOIN `oxarticles` ON (`oxartextends`.`oxid` = `oxarticles`.`oxid`)"
        SQLSelect = SQLSelect + " WHERE"
        SQLSelect = SQLSelect + " `oxartextends`.`oxid` IS NULL"
        Protokoll.WriteEntryProcedure(SQLSelect, 10)
        MySQLFillDataset("oxartextends", 374, "", SQLSelect, "")
        Try
            AnzFelder = MySQLDataset.Tables("oxartextends").Rows.Count
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch leere Datensätze zu erkennen: " + ex.Message + vbNewLine + SQLSelect)
            GoTo Abschluss
        End Try
        ' The bar is shown here even when no rows were found; its maximum is then 1.
        pBarFortschritt.Maximum = MySQLDataset.Tables("oxartextends").Rows.Count + 1
        pBarFortschritt.Minimum = 0
        pBarFortschritt.Visible = True
        pBarFortschritt.Value = 0
        ANZCNT = 0
        If MySQLDataset.Tables("oxartextends").Rows.Count <> 0 Then
            For Each DatRow In MySQLDataset.Tables("oxartextends").Rows
                ' Only oxid is set, so every other column of the new long-text row gets the table
                ' default; the article becomes formally complete without any text being loaded.
                SQLSelect = "insert into oxartextends (oxid) values ('" + DatRow("oaid").ToString + "');"
                MySQLExecuteSQLNonQuery(SQLSelect, False)
                Protokoll.WriteEntryProcedure(SQLSelect, 10)

                ' Index selection, SetKey, key assignment and GotoKey follow this order to look up
                ' the article by its shop OXID. Only when a record is found is it logged and its
                ' change date updated. Exceptions from that update are ignored so one record
                ' cannot stop the loop.
                BPARTIKEL.Indices(ScoshopIDFieldname).Select()
                BPARTIKEL.SetKey()
                BPARTIKEL.Fields(Fieldname).AsString = DatRow("oaid").ToString
                If BPARTIKEL.GotoKey Then
                    Protokoll.WriteEntryProcedure("Artikel: *" + StringNOTDBNull(BPARTIKEL_ARTNR.Text, "") + "* wurde editiert um ihn neu hochzuladen.", 999)
                    Try
                        BPChangeLastAendDat(BPTabellenname_Auswahl.ARTIKEL, False)
                    Catch ex As Exception
                        '--- nix Schlimmes
                    End Try
                End If
                ANZCNT += 1
                pBarFortschritt.Value = ANZCNT
                Me.Refresh()
            Next
            pBarFortschritt.Value = pBarFortschritt.Maximum

        End If

' Both success and the error jump end here: the bar is hidden and the check runs again to recolor
' the group box and set the button.
Abschluss:
        pBarFortschritt.Visible = False
        CheckOXArtikelExtends()
    End Sub

    ''' <summary>
    ''' After confirmation, rebuilds the left/right values of the category tree through
    ''' MySQLRebuild_RightLeft_Tree_oxid and logs how long it took.
    ''' </summary>
    Private Sub CmdKategoriebaumNeuAufbauen_Click(sender As Object, e As EventArgs) Handles CmdKategoriebaumNeuAufbauen.Click
        Dim sw As New Stopwatch()
        Meldung = "Der Kategoriebaum wird neu aufgebaut - einmal gestartet kann die Funktion nicht unterbrochen werden." + vbNewLine
        Meldung += "Bei dieser Funktion wird keine Kategorie in den Shop neu hochgeladen, aber der Shop kennt die jeweils 'rechts und links' vorhandene Kateogorie zur jeweils eigenen Kategorie. Dieses 'rechts und links' wird neu aufgebaut." + vbNewLine
        Meldung += "Dieses Prozedere könnte notwendig sein, wenn Kategorien verschoben wurden im büro+ und das nicht richtig im Shop dargestellt wird." + vbNewLine
        Meldung += "Der Ablauf dieses Prozesses dauert je nach Tiefe des Kategorienbaumes unterschiedlich lange - kann ab 1.000 Kategorien insgesamt aber schon mehrere Minuten dauern."

        ' Anything other than Yes, including closing the dialog, cancels; No is the default
        ' button.
        If MessageBox.Show(Meldung, "Starten?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        LblInfo.Text = "Der Kategoriebaum wird neu aufgebaut..."
        LblInfo.Visible = True
        Me.Refresh()
        ' The stopwatch measures only the rebuild call, and its elapsed milliseconds go into the
        ' second log entry.
        sw.Restart()
        Protokoll.WriteEntry("Der Kategoriebaum wird neu aufgebaut...", 999)
        ' The rebuild runs synchronously on the UI thread with no DoEvents, so the form does not
        ' respond until it returns.
        Call MySQLRebuild_RightLeft_Tree_oxid("oxcategories")
        Protokoll.WriteEntry("Der Kategoriebaum wurde neu aufgebaut... Zeit: " + sw.ElapsedMilliseconds.ToString + " ms", 999)
        Cursor.Current = Cursors.Default
        LblInfo.Text = "Der Kategoriebaum wurde komplett neu aufgebaut."
        MessageBox.Show("Der Kategoriebaum wurde neu aufgebaut.")
    End Sub

    ''' <summary>
    ''' Finds oxarticles2shop rows whose OXSHOPID matches no shop in oxshops and, when correcting,
    ''' moves each one to a target shop, or deletes it if the article is already assigned there.
    ''' </summary>
    Public Sub CheckOXArticles2ShopZuweisung(Optional Korrigieren As Boolean = False)
        Dim SQL As String
        Dim AnzShops As Integer
        Dim Shop As String
        Dim ShopNr As Long

        If Not MySQLExistsTable("oxarticles2shop") Then
            CmdUngültigeShopzuweisungArt.Enabled = False
            CmdUngültigeShopzuweisungArt.Text = "Artikel 2 Shop"
            LblUngültigeShopzuweisungArt.Text = "Keine oxarticles2shop Tabelle gefunden. Hier kann nichts korrigiert werden."
            CmdUngültigeShopzuweisungArt.BackColor = Color.LightGreen
            Exit Sub
        End If

        CmdUngültigeShopzuweisungArt.Enabled = True

        '--- Alle Artikel rausfinden, die mit dem Feld OXSHOPID keinen Bezug zum "LINKERSHOP" haben - solche Zuweisungen existieren bei mir alle mit Shopid=0
        SQL = "SELECT "
        ' The LEFT OUTER JOIN keeps every link row, and a NULL oxshops.OXID means its OXSHOPID
        ' points to no existing shop.
        SQL = SQL + " `oxshops`.`OXID`,"
        SQL = SQL + " `oxarticles2shop`.`OXSHOPID`,"
        SQL = SQL + " `oxarticles2shop`.`OXMAPOBJECTID`"
        SQL = SQL + " FROM"
        SQL = SQL + " `oxarticles2shop`"
        SQL = SQL + " LEFT OUTER JOIN `oxshops` ON (`oxarticles2shop`.`OXSHOPID` = `oxshops`.`OXID`)"
        SQL = SQL + " WHERE"
        SQL = SQL + " `oxshops`.`OXID` IS NULL"
        MySQLFillDataset("oxarticles2shop", MySQLDataAdapter_OXarticles2Shop, "", SQL, "")
        ' A missing result table is logged as an error and shown pink with a pointer to the log.
        If IsNothing(MySQLDataset.Tables("oxarticles2shop")) Then
            Protokoll.WriteErrorEntry("Es gibt einen Fehler beim Versuch die nicht gültigen oxarticles2shop Zuweisungen zu erkennen." + vbNewLine + SQL)
            LblUngültigeShopzuweisungArt.Text = "Fehler CheckOXArticles2ShopZuweisung -> Protokoll"
            CmdUngültigeShopzuweisungArt.Enabled = False
            CmdUngültigeShopzuweisungArt.BackColor = Color.LightPink
            Exit Sub
        End If
        AnzShops = MySQLDataset.Tables("oxarticles2shop").Rows.Count
        If AnzShops = 0 Then
            LblUngültigeShopzuweisungArt.Text = "Es wurden kein Artikel gefunden, der einem nicht existierenden Shop zugewiesen ist."
            CmdUngültigeShopzuweisungArt.Enabled = False
            CmdUngültigeShopzuweisungArt.BackColor = Color.LightGreen
            Exit Sub
        End If

        CmdUngültigeShopzuweisungArt.Enabled = True
        CmdUngültigeShopzuweisungArt.BackColor = Color.LightPink
        LblUngültigeShopzuweisungArt.Text = "Es wurden: " + AnzShops.ToString + " Artikel gefunden, die einem nicht existierenden Shop zugewiesen sind."
        CmdUngültigeShopzuweisungArt.Text = "Art2Shop korrigieren..."

        ' The target shop comes from user input when there are several shops, and otherwise is the
        ' only shop's OXID.
        If Korrigieren Then
            If MySQLGetRecordcount("oxshops", "") > 1 Then      '--- ex. mehr als 1 Shop -> abfragen
                ' Unlike CheckArt2Shop, an empty answer stops without writing the affected rows to
                ' the log.
                Shop = InputBox("Welche Shopid sollen die Artikel? Leer für Abbruch.")
                If Shop = "" Then Exit Sub
                If Not Long.TryParse(Shop, ShopNr) Then Exit Sub
            Else
                SQL = "Select OXID from oxshops limit 1;"
                Shop = MySQLGetStringVALUE(SQL)
                If Shop = "" Then
                    Protokoll.WriteErrorEntry("Es konnte keine SHOPID ermittelt werden - hier kann nichts korrigiert werden.")
                    Exit Sub
                End If
            End If
            ' A target of "0" is refused, because the existence test in the loop treats a returned
            ' oxshopid greater than 0 as found, and a zero target could never be recognized as
            ' already assigned.
            If Shop = "0" Then MessageBox.Show("Die ZielshopID von 0 kann nicht sein - hier wird abgebrochen.") : Exit Sub
            CmdUngültigeShopzuweisungArt.Enabled = False
            pBarFortschritt.Maximum = MySQLDataset.Tables("oxarticles2shop").Rows.Count + 1
            pBarFortschritt.Minimum = 0
            pBarFortschritt.Value = 0
            pBarFortschritt.Visible = True
            Dim AnzCount As Integer = 0

            For Each DatRow As System.Data.DataRow In MySQLDataset.Tables("oxarticles2shop").Rows
                ' Looks for an existing link between the target shop and this article before
                ' moving the orphaned row.
                SQL = "Select oxshopid from oxarticles2shop where oxarticles2shop.oxshopid=" + Shop + " AND oxarticles2shop.OXMAPOBJECTID=" + DatRow("OXMAPOBJECTID").ToString + ";"

                ' Example with target shop 1: for orphan row (0, 42), if (1, 42) already exists
                ' the orphan is deleted so that no duplicate appears; otherwise it is updated to
                ' (1, 42).
                If LongNotDBNull(MySQLGetLongVALUE(SQL), 0) > 0 Then    '--- wenn es die Kombi oxshopid + oxmapobject bereits gibt als Eintrag!
                    SQL = "Delete from oxarticles2shop where oxarticles2shop.oxshopid=" + DatRow("OXSHOPID").ToString + " AND oxarticles2shop.OXMAPOBJECTID=" + DatRow("OXMAPOBJECTID").ToString + ";"

                Else                                                    '--- andernfls noch anpassen -> update
                    SQL = "Update oxarticles2shop set oxshopid=" + Shop + " where oxarticles2shop.oxshopid=" + DatRow("OXSHOPID").ToString + " AND oxarticles2shop.OXMAPOBJECTID=" + DatRow("OXMAPOBJECTID").ToString + ";"
                End If
                MySQLExecuteSQLNonQuery(SQL, False)
                AnzCount += 1
                If AnzCount Mod 10 = 0 Then
                    pBarFortschritt.Value = AnzCount
                    Application.DoEvents()
                End If
            Next
            pBarFortschritt.Visible = False
            ' Both article checks run again because they fill the same "oxarticles2shop" table and
            ' both buttons depend on the rows just changed.
            CheckOXArticles2ShopZuweisung(False)
            CheckArt2Shop(False)
        End If
    End Sub
    ''' <summary>
    ''' Category counterpart of CheckOXArticles2ShopZuweisung: link rows whose OXSHOPID matches no
    ''' shop are moved to a target shop, or deleted if the category is already linked there.
    ''' </summary>
    Public Sub CheckOXCategories2ShopZuweisung(Optional Korrigieren As Boolean = False)
        Dim SQL As String
        Dim AnzShops As Integer
        Dim Shop As String
        Dim ShopNr As Long

        If Not MySQLExistsTable("oxcategories2shop") Then
            CmdUngültigeShopzuweisungKat.Enabled = False
            CmdUngültigeShopzuweisungKat.BackColor = Color.LightGreen
            CmdUngültigeShopzuweisungKat.Text = "Kategorie 2 Shop"
            LblUngültigeShopzuweisungKat.Text = "Keine oxcategories2shop Tabelle gefunden. Hier kann nichts korrigiert werden."
            Exit Sub
        End If
        CmdUngültigeShopzuweisungKat.Enabled = True

        '--- Alle Kategorien rausfinden, die mit dem Feld OXSHOPID keinen Bezug zum "LINKERSHOP" haben - solche Zuweisungen existieren bei mir alle mit Shopid=0
        SQL = "SELECT "
        ' A NULL oxshops.OXID after the LEFT OUTER JOIN marks a category link to a shop that does
        ' not exist.
        SQL = SQL + " `oxshops`.`OXID`,"
        SQL = SQL + " `oxcategories2shop`.`OXSHOPID`,"
        SQL = SQL + " `oxcategories2shop`.`OXMAPOBJECTID`"
        SQL = SQL + " FROM"
        SQL = SQL + " `oxcategories2shop`"
        SQL = SQL + " LEFT OUTER JOIN `oxshops` ON (`oxcategories2shop`.`OXSHOPID` = `oxshops`.`OXID`)"
        SQL = SQL + " WHERE"
        SQL = SQL + " `oxshops`.`OXID` IS NULL"
        MySQLFillDataset("oxcategories2shop", MySQLDataAdapter_OXCategories2Shop, "", SQL, "")
        If IsNothing(MySQLDataset.Tables("oxcategories2shop")) Then
            Protokoll.WriteErrorEntry("Es gibt einen Fehler beim Versuch die nicht gültigen oxcategories2shop Zuweisungen zu erkennen." + vbNewLine + SQL)
            LblUngültigeShopzuweisungKat.Text = "Fehler CheckOXCategories2ShopZuweisung -> Protokoll"
            CmdUngültigeShopzuweisungKat.Enabled = False
            CmdUngültigeShopzuweisungKat.BackColor = Color.LightPink
            Exit Sub
        End If
        AnzShops = MySQLDataset.Tables("oxcategories2shop").Rows.Count
        If AnzShops = 0 Then
            LblUngültigeShopzuweisungKat.Text = "Es wurden kein Kategorien gefunden, der eine falsche Shopzuweisung hat."
            CmdUngültigeShopzuweisungKat.Enabled = False
            CmdUngültigeShopzuweisungKat.BackColor = Color.LightGreen
            Exit Sub
        End If

        CmdUngültigeShopzuweisungKat.Enabled = True
        CmdUngültigeShopzuweisungKat.BackColor = Color.LightPink
        LblUngültigeShopzuweisungKat.Text = "Es wurden: " + AnzShops.ToString + " Kategorien gefunden, die einem falschen Shop zugewiesen sind."
        CmdUngültigeShopzuweisungKat.Text = "Kat2Shop korrigieren..."

        If Korrigieren Then
            If MySQLGetRecordcount("oxshops", "") > 1 Then      '--- ex. mehr als 1 Shop -> abfragen
                ' Cancel or empty input stops without changes, and non-numeric input is rejected
                ' on the next line.
                Shop = InputBox("Welche Shopid sollen die Kategorien bekommen? Leer für Abbruch.")
                If Shop = "" Then Exit Sub
                If Not Long.TryParse(Shop, ShopNr) Then Exit Sub
            Else
                SQL = "Select OXID from oxshops limit 1;"
                Shop = MySQLGetStringVALUE(SQL)
                If Shop = "" Then
                    Protokoll.WriteErrorEntry("Es konnte keine SHOPID ermittelt werden - hier kann nichts korrigiert werden.")
                    Exit Sub
                End If
            End If
            ' Zero is refused for the same reason as for articles: the existence test below counts
            ' only results greater than 0 as found.
            If Shop = "0" Then MessageBox.Show("Die ZielshopID von 0 kann nicht sein - hier wird abgebrochen.") : Exit Sub
            CmdUngültigeShopzuweisungKat.Enabled = False
            pBarFortschritt.Maximum = MySQLDataset.Tables("oxcategories2shop").Rows.Count + 1
            pBarFortschritt.Minimum = 0
            pBarFortschritt.Value = 0
            pBarFortschritt.Visible = True
            Dim AnzCount As Integer = 0

            For Each DatRow As System.Data.DataRow In MySQLDataset.Tables("oxcategories2shop").Rows
                SQL = "select oxshopid from oxcategories2shop where oxcategories2shop.oxshopid=" + Shop + " AND oxcategories2shop.OXMAPOBJECTID=" + DatRow("OXMAPOBJECTID").ToString + ";"
                ' A non-zero result means the target shop already links this category, so the
                ' orphaned row is deleted instead of updated to avoid a duplicate.
                If MySQLGetLongVALUE(SQL) > 0 Then
                    SQL = "delete from oxcategories2shop where oxcategories2shop.oxshopid=" + DatRow("OXSHOPID").ToString + " AND oxcategories2shop.OXMAPOBJECTID=" + DatRow("OXMAPOBJECTID").ToString + ";"
                Else
                    SQL = "Update oxcategories2shop set oxshopid=" + Shop + " where oxcategories2shop.oxshopid=" + DatRow("OXSHOPID").ToString + " AND oxcategories2shop.OXMAPOBJECTID=" + DatRow("OXMAPOBJECTID").ToString + ";"
                End If
                MySQLExecuteSQLNonQuery(SQL, False)
                AnzCount += 1
                If AnzCount Mod 10 = 0 Then
                    pBarFortschritt.Value = AnzCount
                    Application.DoEvents()
                End If
            Next
            pBarFortschritt.Visible = False
            ' Only this check runs again to refresh its display; CheckKat2Shop is not called here.
            CheckOXCategories2ShopZuweisung(False)
        End If
    End Sub

    ''' <summary>
    ''' Checks that every category's OXMAPID equals the number formed from its OXID starting at
    ''' character 23 and, when correcting, recomputes OXMAPID for all categories.
    ''' </summary>
    Public Sub CheckOXCategoriesOXMAPID(Optional Korrigieren As Boolean = False)
        Dim sql As String

        CmdCategoriesOxMapIDCheck.Enabled = True

        '--- gibt es überhaupt ein oxmapid Feld in der oxcategories Tabelle??
        If Not MySQLFieldExists("OXCATEGORIES", "OXMAPID") Then
            CmdCategoriesOxMapIDCheck.Text = "OXMAPID (OXCATEGORIES) n. vorhanden"
            LblCategoriesOxMapIDCheck.Text = "Das Feld OXMAPID ist in der Tabelle OXCATEGORIES nicht vorhanden. Alles in Ordnung."
            CmdCategoriesOxMapIDCheck.BackColor = Color.LightGreen
            CmdCategoriesOxMapIDCheck.Enabled = False
            Exit Sub
        End If

        ' MID(oxid,23) takes the OXID from its 23rd character (counted from 1) to the end, and
        ' CAST turns it into an unsigned number. An OXID whose tail from position 23 is
        ' "0000000123" must have oxmapid 123. Rows that differ or have a NULL oxmapid are counted.
        sql = "select count(*) as anz from (Select oxid from oxcategories where cast(mid(oxid,23) as unsigned)<>oxmapid or oxmapid is null) as OXX;"
        ' A count of zero from MySQLGetRecordcount for this query means every row matches, so the
        ' button is disabled and green.
        If MySQLGetRecordcount("OXCATEGORIES", sql) = 0 Then
            CmdCategoriesOxMapIDCheck.Text = "OXMAPID (OXCATEGORIES) korrekt"
            LblCategoriesOxMapIDCheck.Text = "Das Feld OXMAPID ist in der Tabelle OXCATEGORIES korrekt gefüllt. Alles in Ordnung."
            CmdCategoriesOxMapIDCheck.BackColor = Color.LightGreen
            CmdCategoriesOxMapIDCheck.Enabled = False
            Exit Sub
        End If

        ' Query-only mode ends here with the button enabled and pink, so the user can start the
        ' correction.
        If Not Korrigieren Then
            CmdCategoriesOxMapIDCheck.Text = "OXMAPID (OXCATEGORIES) Fehler!"
            LblCategoriesOxMapIDCheck.Text = "Das Feld OXMAPID ist in der Tabelle OXCATEGORIES nicht korrekt gefüllt --> Korrigieren!"
            CmdCategoriesOxMapIDCheck.BackColor = Color.LightPink
            CmdCategoriesOxMapIDCheck.Enabled = True
            Exit Sub

        End If

        ' The update rewrites oxmapid on every row, including correct ones, and the check then
        ' runs again to confirm and refresh the display.
        MySQLExecuteSQLNonQuery("update oxcategories set oxmapid=cast(mid(oxid,23) as unsigned);", False)
        CheckOXCategoriesOXMAPID(False)

    End Sub
    ''' <summary>
    ''' Same check and correction as CheckOXCategoriesOXMAPID, applied to oxarticles: OXMAPID must
    ''' equal the unsigned number taken from the OXID starting at character 23.
    ''' </summary>
    Public Sub CheckOXArticlesOXMAPID(Optional Korrigieren As Boolean = False)
        Dim sql As String

        CmdArticlesOxMapIDCheck.Enabled = True

        '--- gibt es überhaupt ein oxmapid Feld in der oxarticles Tabelle??
        If Not MySQLFieldExists("OXARTICLES", "OXMAPID") Then
            CmdArticlesOxMapIDCheck.Text = "OXMAPID (OXARTICLES) n. vorhanden"
            LblArticlesOxMapIDCheck.Text = "Das Feld OXMAPID ist in der Tabelle OXARTICLES nicht vorhanden. Alles in Ordnung."
            CmdArticlesOxMapIDCheck.BackColor = Color.LightGreen
            CmdArticlesOxMapIDCheck.Enabled = False
            Exit Sub
        End If

        ' Counts articles whose computed number differs from oxmapid or whose oxmapid is NULL;
        ' zero means the field is consistent.
        sql = "select count(*) as anz from (Select oxid from oxarticles where cast(mid(oxid,23) as unsigned)<>oxmapid or oxmapid is null) as OXX;"
        If MySQLGetRecordcount("OXARTICLES", sql) = 0 Then
            CmdArticlesOxMapIDCheck.Text = "OXMAPID (OXARTICLES) korrekt"
            LblArticlesOxMapIDCheck.Text = "Das Feld OXMAPID ist in der Tabelle OXARTICLES korrekt gefüllt. Alles in Ordnung."
            CmdArticlesOxMapIDCheck.BackColor = Color.LightGreen
            CmdArticlesOxMapIDCheck.Enabled = False
            Exit Sub
        End If

        If Not Korrigieren Then
            CmdArticlesOxMapIDCheck.Text = "OXMAPID (OXARTICLES) Fehler!"
            LblArticlesOxMapIDCheck.Text = "Das Feld OXMAPID ist in der Tabelle OXARTICLES nicht korrekt gefüllt --> Korrigieren!"
            CmdArticlesOxMapIDCheck.BackColor = Color.LightPink
            CmdArticlesOxMapIDCheck.Enabled = True
            Exit Sub

        End If

        ' Recomputes oxmapid for all articles and runs the check again to update button and label.
        MySQLExecuteSQLNonQuery("update oxarticles set oxmapid=cast(mid(oxid,23) as unsigned);", False)
        CheckOXArticlesOXMAPID(False)

    End Sub
    ''' <summary>
    ''' The button handlers below run their check with correction enabled; the check re-queries
    ''' first, so the repair uses current data rather than the rows found at startup.
    ''' </summary>
    Private Sub CmdKat2Shop_Click(sender As Object, e As EventArgs) Handles CmdKat2Shop.Click
        Call CheckKat2Shop(True)
    End Sub

    Private Sub CmdArt2Shop_Click(sender As Object, e As EventArgs) Handles CmdArt2Shop.Click
        Call CheckArt2Shop(True)
    End Sub

    Private Sub CmdAttrDoppelt_Click(sender As Object, e As EventArgs) Handles CmdAttrDoppelt.Click
        Call CheckAttrDoppelt(True)
    End Sub

    Private Sub CmdUngültigeShopzuweisungArt_Click(sender As Object, e As EventArgs) Handles CmdUngültigeShopzuweisungArt.Click
        Call CheckOXArticles2ShopZuweisung(True)
    End Sub

    Private Sub CmdUngültigeShopzuweisungKat_Click(sender As Object, e As EventArgs) Handles CmdUngültigeShopzuweisungKat.Click
        Call CheckOXCategories2ShopZuweisung(True)
    End Sub

    ''' <summary>
    ''' Only this handler asks for confirmation before calling the check. The correction deletes
    ''' rows and cannot be interrupted, and No is the default button.
    ''' </summary>
    Private Sub CmdDoppelteUserID_in_shopconnect_Click(sender As Object, e As EventArgs) Handles CmdDoppelteUserID_in_shopconnect.Click
        Meldung = "ShopConnectOXID merkt sich in der Datenbanktabelle 'shopconnect' in der OXID Datenbank, welche Kunden bereits im büro+ vorhanden sind." + vbNewLine
        Meldung += "Bis zum Update im Februar 2022 waren in dieser Tabelle unnötig viele Einträge drin." + vbNewLine
        Meldung += "Diese Routine löscht die überflüssigen Einträge." + vbNewLine
        Meldung += "Einmal gestartet kann die Routine nicht abgebrochen werden - der Vorgang kann eine Weile dauern."
        If MessageBox.Show(Meldung, "Starten?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        CheckShopConnectDoppelteUserID(True)
    End Sub

    ''' <summary>
    ''' The OXMAPID buttons are enabled only while a mismatch is shown, so a click recomputes the
    ''' whole column.
    ''' </summary>
    Private Sub CmdCategoriesOxMapIDCheck_Click(sender As Object, e As EventArgs) Handles CmdCategoriesOxMapIDCheck.Click
        Call CheckOXCategoriesOXMAPID(True)
    End Sub

    Private Sub CmdArticlesOxMapIDCheck_Click(sender As Object, e As EventArgs) Handles CmdArticlesOxMapIDCheck.Click
        Call CheckOXArticlesOXMAPID(True)
    End Sub
End Class
