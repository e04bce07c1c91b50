''' <summary>
''' Lets a user inspect and correct the read-in markers kept in the shopconnect table, in one of
''' four modes chosen by EinstFormName: orders, order positions, special article numbers or shipping
''' status. A row of oxorder or oxorderarticles counts as read in when a matching shopconnect row
''' exists. Marking inserts such rows, and re-opening deletes them by their shopconnect id. The two
''' radio buttons switch between a list of unmarked rows, whose first column is the OXID, and an
''' archive list of markers, whose first column is shopconnect.id, so the correction button knows
''' what the first cell of a selected row holds. Every listing writes its SQL into TxtSQLBefehl and
''' runs it through CmdSQLBefehl, which fills the Korrektur table that DGVDarstellen binds to the
''' grid.
''' </summary>
Public Class FrmEinstReorgCS_SCOKorrektur
    ''' <summary>
    ''' Sets the captions, headline and help text for the active mode and logs the call. It checks
    ''' the "new" radio button last, so the first listing is loaded by that button's CheckedChanged
    ''' handler only after captions and layout are in place.
    ''' </summary>
    Private Sub FrmEinstReorgCS_SCOKorrektur_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Select Case EinstFormName
            Case EinstFormluarAufrufName.ORDERKORREKTUR
                CmdKorrektur.Text = "Order als eingelesen markieren"
                lblHeadline.Text = "Order korrigieren"
                RadButton_AlleNeuen.Text = "zeige alle Bestellungen, die noch einzulesen sind"
                RadButton_Archiv.Text = "zeige alle Bestellungen, die bereits eingelesen sind"
                Meldung = "Hier können Sie einsehen, welche Bestellungen noch einzulesen sind, bzw. welche bereits eingelesen wurden." & vbNewLine &
                    "Die Zeilen können markiert - und dann als 'abgeholt' bzw. 'zur erneuten Abholung' markiert werden."
                Protokoll.WriteEntry("Orderkorrektur wurde aufgerufen", 999)
            Case EinstFormluarAufrufName.POSKORREKTUR
                CmdKorrektur.Text = "Positionen als eingelesen markieren"
                lblHeadline.Text = "Positionen korrigieren"
                RadButton_AlleNeuen.Text = "zeige alle Positionen, die noch einzulesen sind"
                RadButton_Archiv.Text = "zeige alle Positionen, die bereits eingelesen sind"
                Meldung = "Hier können Sie einsehen, welche Vorganspositionen noch einzulesen sind, bzw. welche bereits eingelesen wurden." & vbNewLine &
                    "Die Zeilen können markiert - und dann als 'abgeholt' bzw. 'zur erneuten Abholung' markiert werden."
                Protokoll.WriteEntry("Positionskorrektur wurde aufgerufen", 999)
            Case EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                lblHeadline.Text = "Sonderartikelnummern korrigieren"
                CmdKorrektur.Text = "SonderArtNr als eingelesen markieren"
                RadButton_Archiv.Text = "Vorgänge, deren SonderArtNr bereits eingelesen sind"
                RadButton_AlleNeuen.Text = "Vorgänge, deren SondArtNr noch einzulesen sind"
                Meldung = "Hier können Sie einsehen, welche Sonderartikelnummern noch einzulesen sind, bzw. welche bereits eingelesen wurden." & vbNewLine &
                    "Bei markierten Vorgängen werden die Sonderartikelnummern entweder nochmals hinzufügt - oder aber als bereits hinzugefügt markiert."
                Protokoll.WriteEntry("Sonderartikelnummerkorrektur wurde aufgerufen", 999)
            Case EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR
                lblHeadline.Text = "Versandstatus korrigieren"
                CmdKorrektur.Text = "Versandstatus als eingelesen markieren"
                RadButton_Archiv.Text = "Vorgänge, deren VsdStatus geprüft wurde"
                RadButton_AlleNeuen.Text = "Vorgänge, deren VsdStatus noch einzulesen sind"
                Meldung = "Es kann vorkommen, dass Versandstatus geprüft werden, die keinem gültigen Vorgang im büro+ mehr zuzuordnen sind." & vbNewLine &
                    "Hier können Sie zu einer Bestellung den Versandstatus als 'bearbeitet' hinterlegen."
                Protokoll.WriteEntry("Versandstatuskorrektur wurde aufgerufen", 999)
        End Select
        LblHinweis.Text = Meldung
        ' The context menu entry copies the button caption so both offer the same action under the
        ' same name.
        CMS_Korrektur.Text = CmdKorrektur.Text
        ' Fixed layout: the bottom panel gets a height of 95 and the right panel is collapsed to
        ' zero width.
        PanelUnten.Height = 95
        PanelRechts.Width = 0
        ' The bulk-marking button and its date picker stay hidden until RadButton_Neu_geklickt has
        ' built a listing for this mode.
        CmdAlleAusbuchenVor.Visible = False
        DTP_VorDatum.Visible = False
        ' Starting text for the row limit only; RadButton_Neu_geklickt resets its range and value
        ' after counting.
        NudLimit.Text = "10000"
        ' Repaints first so the new captions are visible before the possibly slow first query runs
        ' under the wait cursor.
        Refresh()
        Cursor.Current = Cursors.WaitCursor
        RadButton_AlleNeuen.Checked = True
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Hands wheel scrolling to PureLightGridMouseScroll and repaints the grid only when that call
    ''' returns a non-negative value.
    ''' </summary>
    Private Sub DGVKorrekturen_MouseWheel(sender As Object, e As MouseEventArgs) Handles DGVKorrekturen.MouseWheel
        If PureLightGridMouseScroll(e, DGVKorrekturen) >= 0 Then DGVKorrekturen.Refresh()
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when the button becomes unchecked, so loading happens only on the
    ''' checked transition.
    ''' </summary>
    Private Sub RadButton_AlleNeuen_CheckedChanged(sender As Object, e As EventArgs) Handles RadButton_AlleNeuen.CheckedChanged
        If RadButton_AlleNeuen.Checked Then
            RadButton_Neu_geklickt()
        End If
    End Sub
    ''' <summary>
    ''' Lists rows that have no read-in marker yet for the current mode. A COUNT query first sizes
    ''' the paging controls, then a SELECT with the same join logic plus a LIMIT clause is written
    ''' to TxtSQLBefehl and run through CmdSQLBefehl. It is also called after marking, so the grid
    ''' shows only what is still open.
    ''' </summary>
    Public Sub RadButton_Neu_geklickt()
        CmdAlleAusbuchenVor.Visible = False
        DTP_VorDatum.Visible = False

        Dim SQLBefehl As String = ""
        Dim RecCount As Integer

        ' The grid is emptied before counting, so an early exit below leaves no stale rows from
        ' the previous view.
        DGVKorrekturen.DataSource = Nothing
        DGVKorrekturen.Rows.Clear()
        ' The number selector is needed only in special article number mode; that branch shows it
        ' again.
        ComboSonderArtNr.Visible = False
        LblSonderArtNr.Visible = False
        Select Case EinstFormName
            Case EinstFormluarAufrufName.ORDERKORREKTUR
                CmdKorrektur.Text = "Bestellung als eingelesen markieren"
                Protokoll.WriteEntry("Bestellung als eingelesen markieren", 10)
                ' An order counts as open when it has no shopconnect row with table oxorder and
                ' field oxid. Special article number markers are filtered in the join condition,
                ' so an order that carries only such a marker still counts as open.
                SQLBefehl = "SELECT COUNT(*) AS anz"
                SQLBefehl &= " FROM oxorder"
                SQLBefehl &= " LEFT JOIN shopconnect ON oxorder.OXID = shopconnect.oxid"
                SQLBefehl &= " AND shopconnect.oxtable = 'oxorder'"
                SQLBefehl &= " AND shopconnect.oxreffieldname = 'oxid'"

                SQLBefehl &= " AND shopconnect.screference NOT IN ('sonderartnr1', 'sonderartnr2', 'sonderartnr3', 'sonderartnr4', 'sonderartnr5', 'sonderartnr6', 'sonderartnr7', 'sonderartnr8')"

                SQLBefehl &= " WHERE shopconnect.oxid IS NULL;"
                RecCount = MySQLGetRecordcount("shopconnect", SQLBefehl)
            Case EinstFormluarAufrufName.POSKORREKTUR
                CmdKorrektur.Text = "Bestellposition als eingelesen markieren"
                Protokoll.WriteEntry("Bestellposition als eingelesen markieren", 10)
                ' Any shopconnect row with table oxorderarticles marks the position as read in,
                ' whatever its screference holds.
                SQLBefehl = "SELECT COUNT(*) AS anz"
                SQLBefehl &= " FROM oxorderarticles"
                SQLBefehl &= " LEFT JOIN shopconnect ON oxorderarticles.OXID = shopconnect.oxid"
                SQLBefehl &= " AND shopconnect.oxtable = 'oxorderarticles'"
                SQLBefehl &= " WHERE shopconnect.oxid IS NULL;"
                RecCount = MySQLGetRecordcount("shopconnect", SQLBefehl)
            Case EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR
                CmdKorrektur.Text = "Versandstatus als eingelesen markieren"
                Protokoll.WriteEntry("Versandstatus als eingelesen markieren", 10)
                ' Only a marker with reference 'versandstatus' counts here, so this count does not
                ' depend on order or special number markers of the same order.
                SQLBefehl = "SELECT COUNT(*) AS anz"
                SQLBefehl &= " FROM oxorder"
                SQLBefehl &= " WHERE NOT EXISTS ("
                SQLBefehl &= " SELECT 1"
                SQLBefehl &= " FROM shopconnect"
                SQLBefehl &= " WHERE shopconnect.oxid = oxorder.OXID"
                SQLBefehl &= " AND shopconnect.oxtable = 'oxorder'"
                SQLBefehl &= " AND shopconnect.screference = 'versandstatus'"
                SQLBefehl &= ");"
                RecCount = MySQLGetRecordcount("shopconnect", SQLBefehl)
            Case EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                ' Offers only the numbers 1 to 8 whose program parameter SONDERARTNRn holds
                ' non-blank text. For example, if only SONDERARTNR2 and SONDERARTNR5 are set, the
                ' list holds "2" and "5".
                ComboSonderArtNr.Items.Clear()
                ComboSonderArtNr.Visible = True
                LblSonderArtNr.Visible = True
                For i As Integer = 1 To 8
                    If CStr(FBGetProgrammParameter("SONDERARTNR" & i.ToString, FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim.Length > 0 Then
                        ComboSonderArtNr.Items.Add(i.ToString)
                    End If
                Next
                ' With no configured number, the grid, button and selector are disabled and the
                ' method leaves before any query runs. The next call that finds a configured
                ' number enables them again.
                If ComboSonderArtNr.Items.Count = 0 Then
                    Meldung = "Es sind keine Sonderartikelnummern hinterlegt. Somit kann hier nichts eingestellt werden."
                    MessageBox.Show(Meldung)
                    DGVKorrekturen.Enabled = False
                    CmdKorrektur.Enabled = False
                    ComboSonderArtNr.Enabled = False
                    TxtSQLBefehl.Text = ""
                    Exit Sub
                Else
                    DGVKorrekturen.Enabled = True
                    CmdKorrektur.Enabled = True
                    ComboSonderArtNr.Enabled = True
                End If
                ' Defaults to the first configured number when nothing listed is selected. The
                ' text goes directly into the screference filter.
                If ComboSonderArtNr.Text = "" OrElse Not ComboSonderArtNr.Items.Contains(ComboSonderArtNr.Text) Then ComboSonderArtNr.Text = CStr(ComboSonderArtNr.Items(0))
                CmdKorrektur.Text = "SonderArtNr als eingelesen markieren"
                Protokoll.WriteEntry("SonderArtNr als eingelesen markieren", 10)
                ' The selector text is appended to 'sonderartnr', so choosing 3 filters on
                ' screference 'sonderartnr3'. The join does not restrict oxtable, so a marker of
                ' that reference from any table closes the order.
                SQLBefehl = "select count(*) as anz  FROM"
                SQLBefehl &= " `oxorder`"
                SQLBefehl &= " LEFT OUTER JOIN `shopconnect` ON (`oxorder`.`OXID` = `shopconnect`.`oxid` and shopconnect.screference ='sonderartnr" & ComboSonderArtNr.Text.ToString & "')"
                SQLBefehl &= " WHERE "
                SQLBefehl &= " `shopconnect`.`oxid` is null"
                RecCount = MySQLGetRecordcount("shopconnect", SQLBefehl)
        End Select
        CMS_Korrektur.Text = CmdKorrektur.Text

        ' With zero open rows, the hint label is shown, the SQL text is cleared and the method
        ' stops. The grid stays empty and the bulk button stays hidden.
        If RecCount = 0 Then
            LBLBenutzerhinweis.Text = "Keine Zeile gefunden, die noch einzulesen wäre."
            LBLBenutzerhinweis.Visible = True
            TxtSQLBefehl.Text = ""
            LBLBenutzerhinweis.BringToFront()
            Refresh()
            Exit Sub
        Else
            LBLBenutzerhinweis.Visible = False
            ' The skip offset cannot be set beyond the number of open rows.
            NudSkipLimiter.Maximum = RecCount
            ' The limit's maximum follows the count but is kept between 1000 and 10000, while its
            ' value starts at 1000. For example, 2500 rows give a maximum of 2500, 25000 rows a
            ' maximum of 10000, and 300 rows a maximum of 1000.
            If RecCount > 1000 Then
                If RecCount < 10000 Then
                    NudLimit.Maximum = RecCount
                Else
                    NudLimit.Maximum = 10000
                End If
                NudLimit.Value = 1000
            Else
                NudLimit.Maximum = 1000
                NudLimit.Value = 1000
            End If
        End If

        ' Each SELECT repeats the filter of its count query, so list and count describe the same
        ' rows. The first column is the OXID of the order or position, which CmdKorrektur_Click
        ' and CmdAlleAusbuchenVor_Click read as the key to mark.
        Select Case EinstFormName
            Case EinstFormluarAufrufName.ORDERKORREKTUR
                SQLBefehl = "SELECT oxorder.OXID, oxorder.OXORDERNR AS BstNr, oxorder.OXBILLFNAME AS Vorname,"
                SQLBefehl &= " oxorder.OXBILLLNAME AS Nachname, oxorder.OXBILLEMAIL AS eMail,"
                SQLBefehl &= " oxorder.OXBILLCOMPANY AS Firma, oxorder.OXFOLDER AS Ordner,"
                SQLBefehl &= " oxorder.OXTRANSSTATUS AS Status,"
                SQLBefehl &= " DATE_FORMAT(oxorder.OXORDERDATE, '%d.%m.%Y %H:%i:%S') AS Bestellzeit"
                SQLBefehl &= " FROM oxorder"
                SQLBefehl &= " LEFT JOIN shopconnect ON oxorder.OXID = shopconnect.oxid"
                SQLBefehl &= " AND shopconnect.oxtable = 'oxorder'"
                SQLBefehl &= " And shopconnect.oxreffieldname = 'oxid'"
                SQLBefehl &= " AND shopconnect.screference NOT IN ('sonderartnr1', 'sonderartnr2', 'sonderartnr3',"
                SQLBefehl &= " 'sonderartnr4', 'sonderartnr5', 'sonderartnr6',"
                SQLBefehl &= " 'sonderartnr7', 'sonderartnr8')"
                SQLBefehl &= " WHERE shopconnect.oxid IS NULL"
            ' Positions are joined to their order through OXORDERID with an outer join, so a
            ' position whose order row is missing still appears, with empty order columns.
            Case EinstFormluarAufrufName.POSKORREKTUR
                SQLBefehl = "SELECT "
                SQLBefehl &= " `oxorderarticles`.`OXID` AS `OXID`," & vbNewLine
                SQLBefehl &= " `oxorderarticles`.`OXARTNUM` AS `Artikelnummer`," & vbNewLine
                SQLBefehl &= " `oxorder`.`OXORDERNR` as BstNr," & vbNewLine
                SQLBefehl &= " `oxorder`.`OXBILLFNAME` as Vorname," & vbNewLine
                SQLBefehl &= " `oxorder`.`OXBILLLNAME` as Nachname," & vbNewLine
                SQLBefehl &= " `oxorder`.`OXBILLEMAIL` as eMail," & vbNewLine
                SQLBefehl &= " `oxorder`.`OXBILLCOMPANY` as Firma," & vbNewLine
                SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`,""%d.%m.%Y %H:%i:%S"") as Bestellzeit" & vbNewLine
                SQLBefehl &= " FROM "
                SQLBefehl &= " `oxorderarticles`" & vbNewLine
                SQLBefehl &= " LEFT OUTER JOIN `shopconnect` ON (`oxorderarticles`.`OXID` = `shopconnect`.`oxid` and `shopconnect`.`oxtable`='oxorderarticles')" & vbNewLine
                SQLBefehl &= " LEFT OUTER JOIN `oxorder` ON (`oxorderarticles`.`OXORDERID` = `oxorder`.`OXID`)" & vbNewLine
                SQLBefehl &= " WHERE " &
                    " `shopconnect`.`oxid` IS NULL"
            Case EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR
                SQLBefehl = "SELECT oxorder.OXID,"
                SQLBefehl &= " oxorder.OXORDERNR AS BstNr,"
                SQLBefehl &= " oxorder.OXBILLFNAME AS Vorname,"
                SQLBefehl &= " oxorder.OXBILLLNAME AS Nachname,"
                SQLBefehl &= " oxorder.OXBILLEMAIL AS eMail,"
                SQLBefehl &= " oxorder.OXBILLCOMPANY AS Firma,"
                SQLBefehl &= " DATE_FORMAT(oxorder.OXORDERDATE, '%d.%m.%Y %H:%i:%S') AS Bestellzeit"
                SQLBefehl &= " FROM oxorder"
                SQLBefehl &= " WHERE NOT EXISTS ("
                SQLBefehl &= " SELECT 1"
                SQLBefehl &= " FROM shopconnect"
                SQLBefehl &= " WHERE shopconnect.oxid = oxorder.OXID"
                SQLBefehl &= " AND shopconnect.oxtable = 'oxorder'"
                SQLBefehl &= " AND shopconnect.screference = 'versandstatus'"
                SQLBefehl &= " )"
            Case EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                SQLBefehl = "SELECT oxorder.OXID,"
                SQLBefehl &= " oxorder.OXORDERNR,"
                SQLBefehl &= " oxorder.OXBILLEMAIL,"
                SQLBefehl &= " oxorder.OXBILLFNAME,"
                SQLBefehl &= " oxorder.OXBILLLNAME,"
                ' Unlike the other open-row listings, this mode formats the order time year first.
                SQLBefehl &= " DATE_FORMAT(oxorder.OXORDERDATE, """ & "%Y/%m/%d %H:%i:%S" & """) AS Bestellzeit"
                SQLBefehl &= " FROM oxorder"
                SQLBefehl &= " WHERE NOT EXISTS ("
                SQLBefehl &= " SELECT 1"
                SQLBefehl &= " FROM shopconnect"
                SQLBefehl &= " WHERE shopconnect.oxid = oxorder.OXID"
                SQLBefehl &= " AND shopconnect.screference = 'sonderartnr" & ComboSonderArtNr.Text.ToString & "'"
                SQLBefehl &= " )"
        End Select
        ' MySQL "limit offset,count": skip 0 and limit 1000 return rows 1 to 1000, and skip 1000
        ' returns the next 1000. These open-row queries have no ORDER BY, so the database decides
        ' which rows fall into a page.
        SQLBefehl &= " limit " & NudSkipLimiter.Value.ToString & "," & NudLimit.Value.ToString & ";"
        ' The bulk button appears only once a listing query exists, because its handler checks the
        ' grid's column captions.
        CmdAlleAusbuchenVor.Visible = True
        DTP_VorDatum.Visible = True
        TxtSQLBefehl.Text = SQLBefehl
        ' PerformClick runs the same path as a manual click, so the text shown in TxtSQLBefehl is
        ' exactly what gets executed.
        CmdSQLBefehl.PerformClick()
    End Sub
    ''' <summary>
    ''' Same pattern as the "new" button: react only when this button becomes checked.
    ''' </summary>
    Private Sub RadButton_Archiv_CheckedChanged(sender As Object, e As EventArgs) Handles RadButton_Archiv.CheckedChanged
        If RadButton_Archiv.Checked Then
            RadButton_Archiv_Geklickt()
        End If
    End Sub
    ''' <summary>
    ''' Lists existing markers from shopconnect for the current mode. The first column is
    ''' shopconnect.id, which CmdKorrektur_Click passes to PosEinbuchen for deletion. Counting first
    ''' sizes the paging controls, as in RadButton_Neu_geklickt.
    ''' </summary>
    Public Sub RadButton_Archiv_Geklickt()
        Dim SQLBefehl As String = ""
        CmdAlleAusbuchenVor.Visible = False
        DTP_VorDatum.Visible = False
        Dim RecCount As Integer

        DGVKorrekturen.DataSource = Nothing
        DGVKorrekturen.Rows.Clear()
        Select Case EinstFormName
            Case EinstFormluarAufrufName.ORDERKORREKTUR
                CmdKorrektur.Text = "Bestellung erneut einlesen"
                Protokoll.WriteEntry("Bestellung erneut einlesen", 10)
                ' The order archive count leaves out markers whose reference starts with
                ' 'sonderart' and shipping-status markers, so only the orders' own read-in markers
                ' are counted.
                SQLBefehl = "SELECT COUNT(*) AS ANZ FROM `shopconnect` WHERE `shopconnect`.`oxtable` = 'oxorder' and `shopconnect`.`oxreffieldname` = 'oxid' and `shopconnect`.`screference` not like 'sonderart%' and `shopconnect`.`screference`<>'versandstatus';"
                RecCount = MySQLGetRecordcount("shopconnect", SQLBefehl)
            Case EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR
                CmdKorrektur.Text = "Versandstatus erneut einlesen"
                Protokoll.WriteEntry("Versandstatus erneut einlesen", 10)
                SQLBefehl = "SELECT COUNT(*) AS ANZ FROM `shopconnect` WHERE `shopconnect`.`oxtable` = 'oxorder' and `shopconnect`.`screference` = 'versandstatus';"
                RecCount = MySQLGetRecordcount("shopconnect", SQLBefehl)
            Case EinstFormluarAufrufName.POSKORREKTUR
                CmdKorrektur.Text = "Bestellposition erneut einlesen"
                Protokoll.WriteEntry("Bestellposition erneut einlesen", 10)
                SQLBefehl = "SELECT COUNT(*) AS ANZ FROM `shopconnect` WHERE `shopconnect`.`oxtable` = 'oxorderarticles';"
                RecCount = MySQLGetRecordcount("shopconnect", SQLBefehl)
            Case EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                CmdKorrektur.Text = "SonderArtNr erneut einlesen"
                Protokoll.WriteEntry("SonderArtNr erneut einlesen", 10)
                ' The selector text here is the number last chosen in the "new" view, since only
                ' RadButton_Neu_geklickt fills the selector.
                SQLBefehl = "SELECT COUNT(*) AS ANZ FROM `shopconnect` WHERE `shopconnect`.`screference` = 'sonderartnr" & ComboSonderArtNr.Text.ToString & "';"
                RecCount = MySQLGetRecordcount("shopconnect", SQLBefehl)
        End Select
        CMS_Korrektur.Text = CmdKorrektur.Text
        ' With nothing found, the method stops early; unlike the "new" view, the SQL text box
        ' keeps its previous content.
        If RecCount = 0 Then
            LBLBenutzerhinweis.Text = "Keine Zeilen gefunden, die bereits eingelesen sind."
            LBLBenutzerhinweis.Visible = True
            LBLBenutzerhinweis.BringToFront()
            Exit Sub
        Else
            LBLBenutzerhinweis.Visible = False
            ' Here the skip offset is capped at a fixed 1000 instead of the counted rows.
            NudSkipLimiter.Maximum = 1000
            If RecCount > 1000 Then
                If RecCount < 10000 Then
                    NudLimit.Maximum = RecCount
                Else
                    NudLimit.Maximum = 10000
                End If
                NudLimit.Value = 1000
            Else
                NudLimit.Maximum = 1000
                NudLimit.Value = 1000
            End If
        End If
        Select Case EinstFormName
            Case EinstFormluarAufrufName.ORDERKORREKTUR
                ' Joins each marker back to oxorder and keeps only those with an existing order
                ' and field oxid. Shipping-status markers written by PosAlsAbgeholtMarkieren have
                ' an empty oxreffieldname, so they drop out of this list.
                SQLBefehl = "SELECT shopconnect.id,"
                SQLBefehl &= " oxorder.OXORDERNR,"
                SQLBefehl &= " oxorder.OXBILLCOMPANY,"
                SQLBefehl &= " oxorder.OXBILLEMAIL,"
                SQLBefehl &= " oxorder.OXBILLFNAME,"
                SQLBefehl &= " oxorder.OXFOLDER AS Ordner,"
                SQLBefehl &= " oxorder.OXTRANSSTATUS AS Status,"
                ' The year-first text format makes the text sort of ORDER BY Bestellzeit DESC
                ' match time order, newest first; the other archive queries rely on the same
                ' format.
                SQLBefehl &= " DATE_FORMAT(oxorder.OXORDERDATE, '%Y/%m/%d %H:%i:%S') AS Bestellzeit"
                SQLBefehl &= " FROM shopconnect"
                SQLBefehl &= " LEFT OUTER JOIN oxorder ON shopconnect.oxid = oxorder.OXID"
                SQLBefehl &= " WHERE shopconnect.screference NOT IN ('sonderartnr1', 'sonderartnr2', 'sonderartnr3', "
                SQLBefehl &= " 'sonderartnr4', 'sonderartnr5', 'sonderartnr6', "
                SQLBefehl &= " 'sonderartnr7', 'sonderartnr8')"
                SQLBefehl &= " AND oxorder.OXORDERNR IS NOT NULL"
                SQLBefehl &= " AND shopconnect.oxreffieldname = 'oxid'"
                SQLBefehl &= " ORDER BY Bestellzeit DESC"
            Case EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR
                SQLBefehl = "Select"
                SQLBefehl &= " `shopconnect`.`id`,"
                SQLBefehl &= " `oxorder`.`OXORDERNR`,"
                SQLBefehl &= " `oxorder`.`OXBILLCOMPANY`,"
                SQLBefehl &= " `oxorder`.`OXBILLEMAIL`,"
                SQLBefehl &= " `oxorder`.`OXBILLFNAME`,"
                SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`, '%Y/%m/%d %H:%i:%S') AS `Bestellzeit`"
                SQLBefehl &= " FROM"
                SQLBefehl &= "  `shopconnect`"
                SQLBefehl &= "  LEFT OUTER JOIN `oxorder` ON (`shopconnect`.`oxid` = `oxorder`.`OXID`)"
                SQLBefehl &= " WHERE"
                SQLBefehl &= "   `shopconnect`.`screference`='versandstatus' AND "
                SQLBefehl &= "   `oxorder`.`OXORDERNR` IS NOT NULL "
                SQLBefehl &= "  order by Bestellzeit DESC"

            ' Inner joins here: a marker whose position or order no longer exists is not listed
            ' and cannot be reopened from this view.
            Case EinstFormluarAufrufName.POSKORREKTUR
                SQLBefehl = "Select"
                SQLBefehl &= " `shopconnect`.`id`,"
                SQLBefehl &= " `oxorder`.`OXORDERNR` as Bestellnummer,"
                SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`,""%Y/%m/%d %H:%i:%S"") as Bestellzeit,"
                SQLBefehl &= "  `oxorderarticles`.`OXARTNUM`,"
                SQLBefehl &= " `oxorder`.`OXBILLEMAIL`,"
                SQLBefehl &= " `oxorder`.`OXBILLFNAME`,"
                SQLBefehl &= " `oxorder`.`OXBILLLNAME`"
                SQLBefehl &= " FROM"
                SQLBefehl &= " `shopconnect`"
                SQLBefehl &= "  INNER JOIN `oxorderarticles` ON (`shopconnect`.`oxid` = `oxorderarticles`.`OXID`)"
                SQLBefehl &= "  INNER JOIN `oxorder` ON (`oxorderarticles`.`OXORDERID` = `oxorder`.`OXID`)"
                SQLBefehl &= " WHERE"
                SQLBefehl &= " `shopconnect`.`oxtable` = 'oxorderarticles'"
                SQLBefehl &= "  order by Bestellzeit DESC"
            Case EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                SQLBefehl = "Select"
                SQLBefehl &= " `shopconnect`.`id`,"
                SQLBefehl &= " `oxorder`.`OXORDERNR` as Bestellnummer,"
                SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`,""%Y/%m/%d %H:%i:%S"") as Bestellzeit,"
                SQLBefehl &= " `shopconnect`.`screference`"
                SQLBefehl &= " FROM"
                SQLBefehl &= " `shopconnect`"
                SQLBefehl &= " INNER JOIN `oxorder` ON (`shopconnect`.`oxid` = `oxorder`.`OXID`)"
                SQLBefehl &= " WHERE"
                SQLBefehl &= " `shopconnect`.`screference` = 'sonderartnr" & ComboSonderArtNr.Text & "'"
                SQLBefehl &= "  order by Bestellzeit DESC"
        End Select
        ' Same "offset,count" paging as the open-row listing, now applied after the descending
        ' sort by order time.
        SQLBefehl &= " limit " & NudSkipLimiter.Value.ToString & "," & NudLimit.Value.ToString & ";"
        TxtSQLBefehl.Text = SQLBefehl
        CmdSQLBefehl.PerformClick()
    End Sub
    ''' <summary>
    ''' Binds the grid to the Korrektur table that CmdSQLBefehl_Click has just filled, with a filter
    ''' row and with deleting turned off. It must run after that fill, because it reads
    ''' MySQLDataset.Tables("Korrektur") directly.
    ''' </summary>
    Public Sub DGVDarstellen()
        DGVKorrekturen.Enabled = True
        DGVKorrekturen.Visible = True
        CmdKorrektur.Visible = True
        CmdKorrektur.Enabled = True

        DGVKorrekturen.ShowGridHeader = False
        DGVKorrekturen.ShowInsertRow = False
        DGVKorrekturen.ShowRowHeader = False
        DGVKorrekturen.ShowInsertRow = False
        DGVKorrekturen.ShowTotalRow = False
        DGVKorrekturen.ShowFilterRow = True
        DGVKorrekturen.AllowBanding = False
        DGVKorrekturen.AllowDeleting = False
        DGVKorrekturen.AllowAutomaticColumnResizing = True
        DGVKorrekturen.AllowColumnWidthChange = True

        ' AutoBinding with DataBind builds the columns from the table, so column captions follow
        ' the aliases in the SQL, such as Bestellzeit or OXID.
        DGVKorrekturen.DataSource = MySQLDataset.Tables("Korrektur")
        DGVKorrekturen.AutoBinding = True
        DGVKorrekturen.DataBind()
        DGVKorrekturen.ShowStatusRow = True
        ' The status row shows the row count; a failure here is ignored so the bound grid stays
        ' usable.
        Try
            DGVKorrekturen.StatusRowText = "Anzahl: " & MySQLDataset.Tables("Korrektur").Rows.Count.ToString
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Acts on the selected rows according to the active view. In the "new" view the first cells
    ''' are OXIDs and get markers inserted; in the archive view they are shopconnect ids whose
    ''' markers get deleted. The same view is reloaded afterwards.
    ''' </summary>
    Private Sub CmdKorrektur_Click(sender As Object, e As EventArgs) Handles CmdKorrektur.Click
        Dim PosEinbuchenListe As List(Of String) = New List(Of String)
        Dim PosID As String
        Dim PosAusbuchenList As HashSet(Of String) = New HashSet(Of String)
        Dim PosEinbuchenList As HashSet(Of String) = New HashSet(Of String)
        Dim Fortschritt As Integer

        ' Only the first cell of each selected row is read; StringNOTDBNull is given an empty
        ' string as its fallback.
        Dim selRows As List(Of Integer) = DGVKorrekturen.Rows.SelectedIndicies
        PosEinbuchenListe.Clear()
        For Each selrow As Integer In selRows
            PosEinbuchenListe.Add(StringNOTDBNull(DGVKorrekturen.Rows(selrow).Cells(0).Text, ""))
        Next
        ' With nothing selected, the method stops before the progress bar or any dialog is shown.
        If PosEinbuchenListe.Count = 0 Then
            MessageBox.Show("Keine Zeile markiert.")
            Exit Sub
        End If

        pbarFortschritt.Visible = True
        pbarFortschritt.Minimum = 0
        ' The maximum is one above the item count, so every value the loops below can reach stays
        ' within range.
        pbarFortschritt.Maximum = PosEinbuchenListe.Count + 1
        Fortschritt = 0

        If RadButton_AlleNeuen.Checked Then
            Meldung = "Sind Sie sicher, dass die markierten Zeilen als 'bereits abgeholt' markiert werden soll?"
            ' The second button, No, is the default, so pressing Enter declines the action.
            If MessageBox.Show(Meldung, "löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                PosAusbuchenList.Clear()
                ' Copying into a HashSet drops duplicate IDs. The progress bar is updated every
                ' tenth item, and errors from setting its value are ignored.
                For Each PosID In PosEinbuchenListe
                    PosAusbuchenList.Add(PosID)
                    Fortschritt += 1
                    If Fortschritt Mod 10 = 0 Then
                        Try
                            pbarFortschritt.Value = Fortschritt
                        Catch ex As Exception

                        End Try
                    End If
                Next
                pbarFortschritt.Visible = False

                ' PosAlsAbgeholtMarkieren shows and hides its own progress bar while it sends the
                ' inserts.
                If PosAusbuchenList.Count > 0 Then PosAlsAbgeholtMarkieren(PosAusbuchenList)

                MessageBox.Show("Die Zeilen wurde ausgebucht.")

                ' Reloading the open-row view makes the rows just marked disappear from the list.
                RadButton_Neu_geklickt()
            End If
        Else
            ' Archive view: the selected first cells are shopconnect ids, and deleting them makes
            ' the rows open for reading in again.
            Meldung = "Sind Sie sicher, dass die markierten Zeilen wieder als 'zum Abholen'  markiert werden soll? Gegebenenfalls muss der Vorgang dazu im büro+ gelöscht werden, weil sonst die Position nochmals hinzugebucht wird."
            If MessageBox.Show(Meldung, "wieder einlesen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                PosEinbuchenList.Clear()
                For Each PosID In PosEinbuchenListe
                    PosEinbuchenList.Add(PosID)
                    Fortschritt += 1
                    If Fortschritt Mod 10 = 0 Then
                        Try
                            pbarFortschritt.Value = Fortschritt
                        Catch ex As Exception

                        End Try
                    End If
                Next
                pbarFortschritt.Visible = False

                If PosEinbuchenList.Count > 0 Then PosEinbuchen(PosEinbuchenList)

                MessageBox.Show("Die Zeilen wurde wieder zur Abholung markiert.")

                ' Reloading the archive view drops the deleted markers from the list.
                RadButton_Archiv_Geklickt()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes shopconnect rows by their numeric id, so the referenced rows count as not read in
    ''' again. The ids are joined with OR into statements of up to 100 ids, and each statement is
    ''' written to the log. With 230 ids, statements run after the 100th and 200th id, and the last
    ''' 30 are sent after the loop.
    ''' </summary>
    Public Sub PosEinbuchen(PosEinbuchenList As HashSet(Of String))
        Dim SQLBefehlListe As String
        Dim SQLBefehlKopf As String
        Dim PosID As String
        ' The counter starts at 1 and is checked before it is incremented, so at the check it
        ' equals the number of ids appended since the start.
        Dim Fortschritt As Integer = 1

        pbarFortschritt.Visible = True
        pbarFortschritt.Value = Fortschritt
        pbarFortschritt.Maximum = PosEinbuchenList.Count + 1

        Select Case EinstFormName
            Case EinstFormluarAufrufName.ORDERKORREKTUR,
                EinstFormluarAufrufName.POSKORREKTUR,
                EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR,
                EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                SQLBefehlListe = "Delete from shopconnect where ("
                SQLBefehlKopf = SQLBefehlListe
                For Each PosID In PosEinbuchenList
                    ' The ids are appended without quotes, as numeric comparisons against
                    ' shopconnect.id.
                    SQLBefehlListe &= "id=" & PosID & " OR "
                    If Fortschritt Mod 100 = 0 Then
                        ' Cutting three characters from the trailing " OR " leaves "id=7 " before
                        ' the closing parenthesis, which is still valid SQL.
                        SQLBefehlListe = Strings.Left(SQLBefehlListe, Len(SQLBefehlListe) - 3)
                        SQLBefehlListe &= ")"
                        MySQLExecuteSQLNonQuery(SQLBefehlListe, False)
                        Protokoll.WriteEntry(SQLBefehlListe, 10)
                        ' Starting again from the bare header marks the batch as sent for the
                        ' check after the loop.
                        SQLBefehlListe = SQLBefehlKopf
                    End If
                    Fortschritt += 1
                    If Fortschritt Mod 10 = 0 Then
                        pbarFortschritt.Value = Fortschritt
                    End If
                Next
                ' The text equals the header only when no ids are pending, that is when the set
                ' was empty or its size was a multiple of 100.
                If Not SQLBefehlListe = SQLBefehlKopf Then
                    SQLBefehlListe = Strings.Left(SQLBefehlListe, Len(SQLBefehlListe) - 3)
                    SQLBefehlListe &= ")"
                    MySQLExecuteSQLNonQuery(SQLBefehlListe, False)
                    Protokoll.WriteEntry(SQLBefehlListe, 10)
                End If
            Case Else
                SQLBefehlListe = ""
        End Select
        pbarFortschritt.Visible = False
    End Sub
    ''' <summary>
    ''' Inserts one shopconnect marker per OXID, in multi-row INSERT IGNORE statements of up to 100
    ''' rows, so a row that would break a unique key is skipped instead of aborting the statement.
    ''' The values written per row depend on the mode, and each statement is logged.
    ''' </summary>
    Public Sub PosAlsAbgeholtMarkieren(AusbuchenList As HashSet(Of String))
        Dim SQLBefehlListe As String
        Dim SQLBefehlKopf As String
        Dim Fortschritt As Integer
        Dim PosID As String
        ' An empty set returns at once and leaves the progress bar untouched, which lets callers
        ' pass a set that may be empty.
        If AusbuchenList.Count = 0 Then Exit Sub
        Fortschritt = 1
        pbarFortschritt.Visible = True
        pbarFortschritt.Value = Fortschritt
        pbarFortschritt.Maximum = AusbuchenList.Count + 1
        SQLBefehlKopf = "insert ignore into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values  "
        SQLBefehlListe = SQLBefehlKopf

        ' Order and position markers get reference 'manuell ausgebucht', field 'oxid' and the OXID
        ' as oxrefid. Special number markers get 'sonderartnr' plus the selector text, and
        ' shipping-status markers get empty reference fields.
        For Each PosID In AusbuchenList
            Select Case EinstFormName
                Case EinstFormluarAufrufName.ORDERKORREKTUR
                    ' For OXID abc in order mode this appends
                    ' ('oxorder','abc','oxid','abc','manuell ausgebucht'), which matches the join
                    ' in the open-order query and removes the order from that list.
                    SQLBefehlListe &= "("
                    SQLBefehlListe &= "'oxorder',"
                    SQLBefehlListe &= "'" & PosID & "',"
                    SQLBefehlListe &= "'oxid',"
                    SQLBefehlListe &= "'" & PosID & "',"
                    SQLBefehlListe &= "'manuell ausgebucht'),"
                Case EinstFormluarAufrufName.POSKORREKTUR
                    SQLBefehlListe &= "("
                    SQLBefehlListe &= "'oxorderarticles',"
                    SQLBefehlListe &= "'" & PosID & "',"
                    SQLBefehlListe &= "'oxid',"
                    SQLBefehlListe &= "'" & PosID & "',"
                    SQLBefehlListe &= "'manuell ausgebucht'),"
                Case EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                    SQLBefehlListe &= "("
                    SQLBefehlListe &= "'oxorder',"
                    SQLBefehlListe &= "'" & PosID & "',"
                    SQLBefehlListe &= "'oxid',"
                    SQLBefehlListe &= "'" & PosID & "',"
                    ' The reference matches the filter of the special number listing, so the order
                    ' leaves the list only for the selected number.
                    SQLBefehlListe &= "'" & "sonderartnr" & ComboSonderArtNr.Text & "'" & "),"
                Case EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR
                    SQLBefehlListe &= "("
                    SQLBefehlListe &= "'oxorder',"
                    SQLBefehlListe &= "'" & PosID & "',"
                    SQLBefehlListe &= "'',"
                    SQLBefehlListe &= "'',"
                    SQLBefehlListe &= "'versandstatus'" & "),"
                Case Else
                    SQLBefehlListe = ""
            End Select
            ' Every 100th row sends the batch. Cutting one character removes the trailing comma
            ' after the last tuple.
            If Fortschritt Mod 100 = 0 Then
                SQLBefehlListe = Strings.Left(SQLBefehlListe, Len(SQLBefehlListe) - 1)
                MySQLExecuteSQLNonQuery(SQLBefehlListe, False)
                Protokoll.WriteEntry(SQLBefehlListe, 10)
                SQLBefehlListe = SQLBefehlKopf
            End If
            Fortschritt += 1
            If Fortschritt Mod 10 = 0 Then
                pbarFortschritt.Value = Fortschritt
            End If
        Next
        ' Sends the remaining rows unless the text is back to the bare header.
        If Not SQLBefehlListe = SQLBefehlKopf Then
            SQLBefehlListe = Strings.Left(SQLBefehlListe, Len(SQLBefehlListe) - 1)
            MySQLExecuteSQLNonQuery(SQLBefehlListe, False)
            Protokoll.WriteEntry(SQLBefehlListe, 10)
        End If
        pbarFortschritt.Visible = False
    End Sub

    ''' <summary>
    ''' Marks every still-open row of the current mode whose order date lies before the date in
    ''' DTP_VorDatum, regardless of paging and selection. It first checks that the grid has
    ''' Bestellzeit and OXID columns; of the listings built in this class, only the open-row ones
    ''' provide both. It then reads all open rows without LIMIT and passes the matching OXIDs to
    ''' PosAlsAbgeholtMarkieren.
    ''' </summary>
    Private Sub CmdAlleAusbuchenVor_Click(sender As Object, e As EventArgs) Handles CmdAlleAusbuchenVor.Click
        Dim VorDatum As Date = DTP_VorDatum.Value
        Dim frage As DialogResult
        Dim i As Integer
        Dim Vorhanden As Boolean = False
        Dim j As Integer
        Dim AusbuchenIDList As HashSet(Of String) = New HashSet(Of String)
        Dim SQLBefehl As String = ""
        Dim drData As DataRow
        Dim AnzBereitsAusgebucht As Integer = 0

        ' The column captions are read through the cells of Rows(0), so this relies on the grid
        ' holding at least one row.
        For i = 0 To DGVKorrekturen.Rows(0).Cells.Count - 1
            If DGVKorrekturen.Rows(0).Cells(i).Column.Text = "Bestellzeit" Then
                Vorhanden = True
                Exit For
            End If
        Next
        If Not Vorhanden Then
            MessageBox.Show("Die Spalte: Bestellzeit konnte nicht erkannt werden - hier wird abgebrochen.")
            Exit Sub
        End If
        Vorhanden = False
        For j = 0 To DGVKorrekturen.Rows(0).Cells.Count - 1
            If DGVKorrekturen.Rows(0).Cells(j).Column.Text = "OXID" Then
                Vorhanden = True
                Exit For
            End If
        Next
        If Not Vorhanden Then
            MessageBox.Show("Die Spalte: OXID konnte nicht erkannt werden - hier wird abgebrochen.")
            Exit Sub
        End If
        Select Case EinstFormName
            Case EinstFormluarAufrufName.ORDERKORREKTUR
                ' Each mode asks its own question with No as the default; the text warns that the
                ' run cannot be cancelled once started.
                frage = MessageBox.Show("Sicher, dass alle Bestellungen vor dem " & DTP_VorDatum.Value.ToShortDateString & " als 'bearbeitet' markiert werden sollen?" & vbCrLf & "Dieser Vorgang kann nicht abgebrochen werden!", "als abgeholt markieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Case EinstFormluarAufrufName.POSKORREKTUR
                frage = MessageBox.Show("Sicher, dass alle Bestellpositionen vor dem " & DTP_VorDatum.Value.ToShortDateString & " als 'bearbeitet' markiert werden sollen?" & vbCrLf & "Dieser Vorgang kann nicht abgebrochen werden!", "als abgeholt markieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Case EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                frage = MessageBox.Show("Sicher, dass alle Sonderartikelnummern vor dem " & DTP_VorDatum.Value.ToShortDateString & " als 'bearbeitet' markiert werden sollen?" & vbCrLf & "Dieser Vorgang kann nicht abgebrochen werden!", "als abgeholt markieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Case EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR
                frage = MessageBox.Show("Sicher, dass alle Versandstatus vor dem " & DTP_VorDatum.Value.ToShortDateString & " als 'bearbeitet' markiert werden sollen?" & vbCrLf & "Dieser Vorgang kann nicht abgebrochen werden!", "als abgeholt markieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Case Else
                Exit Sub
        End Select

        ' Only a No answer returns here; Yes continues into the query and marking.
        If frage = DialogResult.No Then Exit Sub
        Select Case EinstFormName
            Case EinstFormluarAufrufName.ORDERKORREKTUR
                ' Same open-order filter as the listing, written as chained <> conditions, and
                ' with no LIMIT, so every open order is read.
                SQLBefehl = " SELECT "
                SQLBefehl &= " `oxorder`.`OXID`,"
                SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`, '%d.%m.%Y %H:%i:%S') AS `Bestellzeit`"
                SQLBefehl &= " FROM"
                SQLBefehl &= " `oxorder`"
                SQLBefehl &= " LEFT OUTER JOIN `shopconnect` ON (`oxorder`.`OXID` = `shopconnect`.`oxid`)"
                SQLBefehl &= " AND (`shopconnect`.`oxtable` = 'oxorder')"
                SQLBefehl &= " AND (`shopconnect`.`oxreffieldname` = 'oxid')"
                SQLBefehl &= " and (`shopconnect`.screference <> 'sonderartnr1')"
                SQLBefehl &= " and (`shopconnect`.screference <> 'sonderartnr2')"
                SQLBefehl &= " and (`shopconnect`.screference <> 'sonderartnr3')"
                SQLBefehl &= " and (`shopconnect`.screference <> 'sonderartnr4')"
                SQLBefehl &= " and (`shopconnect`.screference <> 'sonderartnr5')"
                SQLBefehl &= " and (`shopconnect`.screference <> 'sonderartnr6')"
                SQLBefehl &= " and (`shopconnect`.screference <> 'sonderartnr7')"
                SQLBefehl &= " and (`shopconnect`.screference <> 'sonderartnr8')"
                SQLBefehl &= " WHERE"
                SQLBefehl &= " `shopconnect`.`oxid` IS NULL"
            Case EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR
                SQLBefehl = " SELECT "
                SQLBefehl &= " `oxorder`.`OXID`,"
                SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`, '%d.%m.%Y %H:%i:%S') AS `Bestellzeit`"
                SQLBefehl &= " FROM"
                SQLBefehl &= " `oxorder`"
                SQLBefehl &= " LEFT OUTER JOIN `shopconnect` ON (`oxorder`.`OXID` = `shopconnect`.`oxid`)"
                SQLBefehl &= " AND (`shopconnect`.`oxtable` = 'oxorder')"
                SQLBefehl &= " and (`shopconnect`.screference ='versandstatus')"
                SQLBefehl &= " WHERE"
                SQLBefehl &= " `shopconnect`.`oxid` IS NULL"
            Case EinstFormluarAufrufName.POSKORREKTUR
                SQLBefehl = "SELECT "
                SQLBefehl &= " `oxorderarticles`.`OXID` AS `OXID`," & vbNewLine
                SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`,""%d.%m.%Y %H:%i:%S"") as Bestellzeit" & vbNewLine
                SQLBefehl &= " FROM "
                SQLBefehl &= " `oxorderarticles`" & vbNewLine
                SQLBefehl &= " LEFT OUTER JOIN `shopconnect` ON (`oxorderarticles`.`OXID` = `shopconnect`.`oxid` and `shopconnect`.`oxtable`='oxorderarticles')" & vbNewLine
                SQLBefehl &= " LEFT OUTER JOIN `oxorder` ON (`oxorderarticles`.`OXORDERID` = `oxorder`.`OXID`)" & vbNewLine
                SQLBefehl &= " WHERE " &
                    " `shopconnect`.`oxid` IS NULL"
            Case EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                SQLBefehl = "select"
                SQLBefehl &= " `oxorder`.`OXID`,"
                SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`,""%Y/%m/%d %H:%i:%S"")  as Bestellzeit"
                SQLBefehl &= " FROM"
                SQLBefehl &= " `oxorder`"
                SQLBefehl &= " LEFT OUTER JOIN `shopconnect` ON (`oxorder`.`OXID` = `shopconnect`.`oxid` And shopconnect.screference ='sonderartnr" & ComboSonderArtNr.Text.ToString & "')"
                SQLBefehl &= " WHERE "
                SQLBefehl &= " `shopconnect`.`oxid` is null"
        End Select
        ' Fills a separate ALLEAUSBUCHEN table, so the Korrektur table bound to the grid is left
        ' as it is.
        MySQLFillDataset("ALLEAUSBUCHEN", 539, "", SQLBefehl, "")

        AusbuchenIDList.Clear()
        For Each drData In MySQLDataset.Tables("ALLEAUSBUCHEN").Rows
            ' Bestellzeit arrives as formatted text and is turned back into a date by CDate under
            ' the current culture. Rows with no date are skipped, and only dates strictly earlier
            ' than the picker's Value are taken.
            If Not IsDBNull(drData("BESTELLZEIT")) AndAlso CDate(drData("BESTELLZEIT")) < DTP_VorDatum.Value Then
                AusbuchenIDList.Add(CStr(drData("OXID")))
                ' Every 50000 IDs the set is handed over and cleared to keep it bounded, while
                ' AnzBereitsAusgebucht keeps the running total. For example, 120000 matches give
                ' two handovers of 50000, and the remaining 20000 go to the final call; the
                ' message reports 120000.
                If AusbuchenIDList.Count = 50000 Then
                    AnzBereitsAusgebucht += 50000
                    PosAlsAbgeholtMarkieren(AusbuchenIDList)
                    AusbuchenIDList.Clear()
                End If
            End If
        Next
        ' Sends the remainder; an empty set returns at once inside PosAlsAbgeholtMarkieren.
        PosAlsAbgeholtMarkieren(AusbuchenIDList)

        MessageBox.Show("Es wurden " & (AnzBereitsAusgebucht + AusbuchenIDList.Count).ToString & " Positionen als bearbeitet markiert.")

        ' Reloading the open-row view applies the new markers to the count and to the paging
        ' controls.
        RadButton_Neu_geklickt()
    End Sub

    ''' <summary>
    ''' Reloads the active view, which also recounts and takes changed skip and limit values into
    ''' the query.
    ''' </summary>
    Private Sub CmdDatenErneutHolen_Click(sender As Object, e As EventArgs) Handles CmdDatenErneutHolen.Click
        If RadButton_AlleNeuen.Checked Then
            RadButton_Neu_geklickt()
        Else
            RadButton_Archiv_Geklickt()
        End If
    End Sub

    ''' <summary>
    ''' Runs whatever text is in TxtSQLBefehl, including a query edited by hand, into the Korrektur
    ''' table. A successful fill is bound through DGVDarstellen; a failed fill or an exception
    ''' leaves the grid unbound.
    ''' </summary>
    Private Sub CmdSQLBefehl_Click(sender As Object, e As EventArgs) Handles CmdSQLBefehl.Click
        Try
            If MySQLFillDataset("Korrektur", MySQLDataAdapter_KORREKTUR, "", TxtSQLBefehl.Text, "") Then
                DGVDarstellen()
                If RadButton_AlleNeuen.Checked Then
                    Try
                        ' Only in the "new" view, more than 3000 rows trigger a hint that points
                        ' to the date-based bulk marking below the grid.
                        If MySQLDataset.Tables("Korrektur").Rows.Count > 3000 Then
                            Meldung = "Es wurden insgesamt: " & MySQLDataset.Tables("Korrektur").Rows.Count.ToString & " Datenzeilen gefunden - ziemlich viel für die Einzelbearbeitung hier..." & vbNewLine
                            Meldung &= "Wenn Sie pauschal alle 'alten' Vorgänge als abgearbeitet markieren wollen, dann können Sie unten alle, die älter sind als X Tage 'abhaken'."
                            MessageBox.Show(Meldung)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Else
                MessageBox.Show("Es konnten keine Daten geladen werden - SQL Abfrage prüfen!")
            End If
        Catch ex As Exception
            ' The exception text is logged and shown; DGVDarstellen is not reached in this case.
            Meldung = "Es gab einen Fehler beim Versuch den SQL Befehl auszuführen: " & vbNewLine & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the listing for the newly chosen number in the active view but does not recount, so
    ''' the paging ranges stay as set by the last count. The archive variant uses a left join, so
    ''' markers without an existing order are listed too, with empty order columns.
    ''' </summary>
    Private Sub ComboSonderArtNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboSonderArtNr.SelectedIndexChanged
        Dim SQLBefehl As String
        If RadButton_AlleNeuen.Checked Then
            SQLBefehl = "select"
            SQLBefehl &= " `oxorder`.`OXID`,"
            SQLBefehl &= " `oxorder`.`OXORDERNR`,"
            SQLBefehl &= " `oxorder`.`OXBILLEMAIL`,"
            SQLBefehl &= " `oxorder`.`OXBILLFNAME`,"
            SQLBefehl &= " `oxorder`.`OXBILLLNAME`,"
            SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`,""%Y/%m/%d %H:%i:%S"")  as Bestellzeit"
            SQLBefehl &= " FROM"
            SQLBefehl &= " `oxorder`"
            SQLBefehl &= " LEFT OUTER JOIN `shopconnect` ON (`oxorder`.`OXID` = `shopconnect`.`oxid` And shopconnect.screference ='sonderartnr" & ComboSonderArtNr.Text.ToString & "')"
            SQLBefehl &= " WHERE "
            SQLBefehl &= " `shopconnect`.`oxid` is null"
            SQLBefehl &= " limit " & NudSkipLimiter.Value.ToString & "," & NudLimit.Value.ToString & ";"
        Else
            SQLBefehl = "Select"
            SQLBefehl &= " `shopconnect`.`id`,"
            SQLBefehl &= " `oxorder`.`OXORDERNR` as Bestellnummer,"
            SQLBefehl &= " date_format(`oxorder`.`OXORDERDATE`,""%Y/%m/%d %H:%i:%S"") as Bestellzeit,"
            SQLBefehl &= " `shopconnect`.`screference`"
            SQLBefehl &= " FROM"
            SQLBefehl &= " `shopconnect`"
            SQLBefehl &= " Left OUTER JOIN `oxorder` ON (`shopconnect`.`oxid` = `oxorder`.`OXID`)"
            SQLBefehl &= " WHERE"
            SQLBefehl &= " `shopconnect`.`screference` = 'sonderartnr" & ComboSonderArtNr.Text & "'"
            SQLBefehl &= "  order by Bestellzeit DESC"
            SQLBefehl &= " limit " & NudSkipLimiter.Value.ToString & "," & NudLimit.Value.ToString & ";"
        End If
        TxtSQLBefehl.Text = SQLBefehl
        CmdSQLBefehl.PerformClick()
    End Sub
    ''' <summary>
    ''' The context menu entry runs the same action as the correction button, including its
    ''' confirmation dialog.
    ''' </summary>
    Private Sub CMS_Korrektur_Click(sender As Object, e As EventArgs) Handles CMS_Korrektur.Click
        CmdKorrektur.PerformClick()
    End Sub
End Class
