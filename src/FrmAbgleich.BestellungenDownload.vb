' Copies new shop orders from the MySQL database into the business system reached through BpNT, on
' a BackgroundWorker thread, in four passes that must run in this order. The first pass creates a
' document for each order that has no shopconnect link yet, after a duplicate-customer check in
' Firebird and an optional formula gate. The second pass adds order positions, the third adds up
' to eight configured special-article positions, and the fourth, if enabled, books documents whose
' position count matches the shop. The shopconnect table carries state between runs: created or
' deliberately dropped records get a row there, and each pass selects only records without a
' matching row. Two in-memory sets filled in the first pass tell the later passes which orders to
' skip, and one BGWProgress object carries every progress, status and error report to the UI.
Imports System.ComponentModel
Imports System.Data.SqlClient

Imports System.Web.HttpUtility
Imports BpNT
Imports FirebirdSql.Data.FirebirdClient
Imports MySql.Data.MySqlClient

Imports System.Web
Imports System.Web.UI

Imports System.Web.Security.AntiXss


Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs all four passes in one handler. The labels Prüfeadressen, Sonderartikelnummer and
    ''' Nachverarbeitung, and the per-record labels L2, L3, L4 and L, let a failed read or a skipped
    ''' record jump past the rest of a pass or loop body while still reaching the cancellation check
    ''' and progress update. The handler returns early with e.Cancel set when cancellation is
    ''' pending; otherwise it ends by setting e.Result to 100.
    ''' </summary>
    Private Sub BGWDown_Order_DoWork( ByVal sender As System.Object,  ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWDown_Order.DoWork
        Dim sSql As String, FBIDCRITERION As String
        Dim BGW As BackgroundWorker
        ' The sender is cast back to the worker so the handler can call ReportProgress and poll
        ' CancellationPending. A single BGWProgress instance is reused for every report, with its
        ' Art switched between progress, status-message and error kinds before each call.
        BGW = CType(sender, BackgroundWorker)
        Dim BGWProgress As New BGWProgress
        Dim datarow As DataRow
        Dim OrderPosRow As DataRow
        Dim sBPVorgang As String
        Dim sBelegNr As String

        Dim boolDownOk As Boolean = False

        Dim ItemCounter As Int32
        Dim Itemanzahl As Int32
        Dim CustomerID As String
        Dim orderid As String
        Dim OXOrderNr As String

        'Initialisieren
        Dim OXNeueBestellungID As New List(Of String)
        ' OXNeueBestellungID collects orders skipped because their customer is listed in
        ' user_dublette. The position, special-article and booking passes later in this run skip
        ' any order found in this list.
        OXNeueBestellungID.Clear()
        ' OXNeueBestellungshopid collects orders whose formula evaluated to False, both those
        ' dropped for good and those still inside the waiting period. The later passes skip them
        ' in the same way as the duplicates. Because it is a HashSet, the Contains check before
        ' Add only avoids a redundant call.
        Dim OXNeueBestellungshopid As New HashSet(Of String)
        OXNeueBestellungshopid.Clear()

        'Formel, die entscheidet, ob ein Vorgang übernommen wird
        FBIDCRITERION = "Select Feldzuweisung from Feldzuweisungen where Feldzuweisungen.feldname='sco_abholung' and Feldzuweisungen.Zieltabelle='VORGANG';"
        ' The formula stored as field mapping sco_abholung for target table VORGANG decides, per
        ' order, whether the order is taken over. It is read once before the loop and reused for
        ' every order.
        Dim sCHECKEVALUATIONFELD As String = FBGetOneStringValue(FBIDCRITERION, "FEHLERFEHLERFEHLER", Nothing)

        ' Number of days during which an order whose formula is False keeps being re-checked on
        ' later runs before it is dropped for good. A missing or zero parameter becomes 1 day.
        Dim intWieviele_Tage_lagen_Vorgänge_aktualisieren As Integer = IntegerNotDBNull(FBGetProgrammParameter("VorgangEinlesenTagePrüfen", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)
        If intWieviele_Tage_lagen_Vorgänge_aktualisieren = 0 Then
            intWieviele_Tage_lagen_Vorgänge_aktualisieren = 1
        End If

        Dim datadown As Boolean
        Dim CustomerRow As DataRow
        Dim sSELECTEDSONDERARTNR As String
        Dim SonderArtMenge As String
        Dim SonderArtPREIS As String
        ' When this parameter is False, the booking pass at the end is skipped entirely.
        Dim boolVorgangBuchen As Boolean = CBool(FBGetProgrammParameter("VorgangBuchen", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
        Dim AnAbgleichVorgangPositionenzahl As Integer
        Dim mypos As Integer
        ' Holds the upper-cased article numbers of one document's positions during booking. It is
        ' cleared before each document is examined.
        Dim HashArtPosition As New HashSet(Of String)

        With BGWProgress
            .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            .Counter = 0
            .Rekordanzahl = 0
            .Labeltext = "Bestellungen..."
        End With
        ' First report before any query runs, so the UI shows the order phase with zero counts.
        BGW.ReportProgress(0, BGWProgress)

        '------------------------------ ab hier neue Bestellung --------------------------

        'alle Bestellungen einlesen, zu denen noch kein shopconnect-Eintrag vorhanden ist:

        sSql = " SELECT  "
        ' The query selects orders with no shopconnect row for table oxorder other than the
        ' sonderartnr1..8 markers. The markers are excluded from the join because the
        ' special-article pass writes them for orders too; without the exclusion, such a marker
        ' alone would hide an order from this pass. Example: an order carrying only a
        ' 'sonderartnr3' row joins to nothing and is read as new. Results are sorted by order
        ' number.
        sSql &= " oxorder.OXID AS oxorder_oxid, "
        sSql &= " oxorder.OXUSERID AS oxorder_oxuserid, "
        sSql &= " oxorder.OXORDERNR AS oxorder_oxordernr,"
        ' The order date is returned as text in day.month.year hour:minute:second form. It is
        ' later turned into a DateTime by CType, which parses it with the current culture, so that
        ' culture must accept this day-first layout.
        sSql &= " DATE_FORMAT(oxorder.OXORDERDATE, '%d.%m.%Y %H:%i:%S') AS Bestellzeit "
        sSql &= " FROM "
        sSql &= " oxorder "
        sSql &= " LEFT JOIN "
        sSql &= " shopconnect ON oxorder.oxid = shopconnect.oxrefid "
        sSql &= " AND shopconnect.oxtable = 'oxorder'  "
        sSql &= " AND shopconnect.screference NOT IN ('sonderartnr1', 'sonderartnr2', 'sonderartnr3', 'sonderartnr4', 'sonderartnr5', 'sonderartnr6', 'sonderartnr7', 'sonderartnr8')"
        sSql &= " WHERE "
        sSql &= " shopconnect.oxrefid IS NULL "
        sSql &= " ORDER BY "
        sSql &= " oxorder_oxordernr;"

        Protokoll.WriteEntry("Bestellungen: " & vbNewLine & sSql, 10)

        ' Fills table OXNEUBESTELLUNG in the shared MySQLDataset, which the loop below walks.
        MySQLFillDataset("OXNEUBESTELLUNG", MySQLDataAdapter_OXNeubestellung, "", sSql, "")

        Try

            ' If the fill produced no table, the DataTableCollection indexer returns Nothing and
            ' reading Rows throws, which lands in the Catch. The handler then jumps to
            ' Prüfeadressen, where the field mappings are still loaded because boolDownOk is still
            ' False.
            ItemCounter = MySQLDataset.Tables("OXNEUBESTELLUNG").Rows.Count

        Catch ex As Exception

            Meldung = "Ein Fehler ist aufgetreten beim Versuch neue Bestellungen einzulesen: " & ex.Message & vbNewLine & sSql

            Protokoll.WriteEntryProcedure(Meldung, 999)

            With BGWProgress
                .Art = BGWProgressArt.DGVSTATUSMELDUNG

                .DGVStatusmeldung = Meldung
            End With

            BGW.ReportProgress(0, BGWProgress)

            GoTo Prüfeadressen
        End Try


        ' With no new orders, only a status message is sent. boolDownOk stays False, so the field
        ' mappings are loaded after Prüfeadressen instead.
        If MySQLDataset.Tables("OXNEUBESTELLUNG").Rows.Count = 0 Then

            Meldung = "Keine neuen Bestellungen gefunden, die nicht schon zugewiesen wurden."

            Protokoll.WriteEntryProcedure(Meldung, 999)

            With BGWProgress
                .Art = BGWProgressArt.DGVSTATUSMELDUNG

                .DGVStatusmeldung = Meldung
            End With

            BGW.ReportProgress(0, BGWProgress)

        Else

            ' Checks for cancellation before the field mappings are loaded and the order loop
            ' starts.
            If BGW.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

            ' Only active, visible mappings with download direction and a non-empty Feldzuweisung
            ' are read, sorted by field name. The first set is for the document, the second for
            ' its positions.
            FBIDCRITERION = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='VORGANG' and " _
                & "Feldzuweisung<>''" _
                & " and UPPER(Feldzuweisungen.upordown)='DOWN' and " _
                & "UPPER(Feldzuweisungen.inaktiv)='FALSE' " _
                & " and invisible=0 order by feldname;"

            FBFillDataset("FELDZUWEISUNGEN_VORGANG", FBDataADapter_Feldzuweisungen_VORGANG, "", FBIDCRITERION, "", Nothing, Nothing)

            'Auch die Feldzuweisungen zur Vorgangposition einlesen:

            FBIDCRITERION = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='VORGANGPOSITION' and Feldzuweisung<>''" _
                & " and UPPER(Feldzuweisungen.upordown)='DOWN' and " _
                & "UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"


            FBFillDataset("Feldzuweisungen_VORGANGPOSITION", FBDataADapter_Feldzuweisungen_VORGANGPOSITION, "", FBIDCRITERION, "", Nothing, Nothing)

            ' Records that both mapping sets are loaded, so the block after Prüfeadressen does not
            ' load them a second time.
            boolDownOk = True

            Itemanzahl = MySQLDataset.Tables("OXNEUBESTELLUNG").Rows.Count

            ItemCounter = 0

            With BGWProgress
                .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                .Counter = ItemCounter
                .Rekordanzahl = Itemanzahl
                .Labeltext = "Bestellung:"
            End With
            ' Itemanzahl is at least 1 in this branch, so the percentage is defined. VB's /
            ' divides as Double and CInt rounds .5 to the nearest even number, so 3 of 8 orders
            ' gives 37.5 and reports 38.
            BGW.ReportProgress(CInt(ItemCounter * 100 / Itemanzahl), BGWProgress)

            For Each datarow In MySQLDataset.Tables("OXNEUBESTELLUNG").Rows

                CustomerID = CStr(datarow("oxorder_oxuserid"))
                orderid = CStr(datarow("oxorder_oxid"))

                ' datdateentry is used only for the waiting-period check when the formula is
                ' False.
                Dim datdateentry As DateTime = CType(datarow("Bestellzeit"), DateTime)

                OXOrderNr = CStr(datarow("oxorder_oxordernr"))

                'sicherstellen, dass dieser Kunde NICHT doppelt im büro+ vorhanden ist
                'Das wird gemacht in Tabelle user_dublette auf Basis einer Abfrage der SQL-Tabelle oxuser

                FBIDCRITERION = "Select id from user_dublette where OXID_USER='" + CustomerID.ToString.Replace("'", "''") + "' or OXID_USER_OHNEKK='" + CustomerID.ToString.Replace("'", "''") + "';"

                ' A positive id means the customer is listed as a duplicate. The order goes into
                ' OXNeueBestellungID and is skipped without a shopconnect row, so the first pass
                ' reads it again on every run for as long as the listing remains.
                If FBGetIDVALUE(FBIDCRITERION, Nothing) > 0 Then
                    If OXNeueBestellungID.Contains(orderid) = False Then OXNeueBestellungID.Add(orderid)

                    GoTo L2
                End If

                ' Clears variables from the previous order, so the formula cannot see values left
                ' over from it.
                LL19.LL.Variables.Clear()

                'ohne Formel muss das Ergebnis wahr sein
                If sCHECKEVALUATIONFELD.Trim.ToLower = "" Then
                    sCHECKEVALUATIONFELD = "true"
                End If

                ' Only a formula other than "true" needs shop data. The select is built from just
                ' the columns the formula mentions, and the resulting row is added as formula
                ' variables.
                If sCHECKEVALUATIONFELD.Trim.ToLower <> "true" Then

                    'Select aufbereiten, um die Ergebnisse darin zu sammeln.
                    sSql = "Select " + vbNewLine

                    ' A column is included when the lower-cased formula contains "_" followed by
                    ' the column's lower-cased name. Example: a formula mentioning
                    ' oxorder_OXPAYMENTTYPE contains "_oxpaymenttype", so oxorder.OXPAYMENTTYPE is
                    ' selected as oxorder_OXPAYMENTTYPE. Because this is a substring test, a
                    ' column whose name is the start of a mentioned name is selected as well.
                    For Each zufeld As String In OXorderFeldnamenListe
                        If sCHECKEVALUATIONFELD.ToLower.Contains("_" + zufeld.ToLower) Then
                            sSql &= " `oxorder`.`" + zufeld + "` as oxorder_" + zufeld + "," + vbNewLine
                        End If
                    Next

                    ' Country columns are offered twice: from the billing-country join with suffix
                    ' _RE, and from the delivery-country join with suffix _LI. This lets the
                    ' formula refer to either country.
                    For Each zufeld As String In OXCountryFeldnamenListe
                        If sCHECKEVALUATIONFELD.ToLower.Contains("_" + zufeld.ToLower) Then
                            sSql &= " `oxcountry_RE`.`" + zufeld + "` as oxcountry_" + zufeld + "_RE," + vbNewLine
                        End If
                    Next

                    For Each zufeld As String In OXCountryFeldnamenListe
                        If sCHECKEVALUATIONFELD.ToLower.Contains("_" + zufeld.ToLower) Then
                            sSql &= " `oxcountry_LI`.`" + zufeld + "` as oxcountry_" + zufeld + "_LI," + vbNewLine
                        End If
                    Next

                    ' Payment columns come from oxpayments, joined on the order's payment type.
                    For Each zufeld As String In OXpaymentsFeldnamenListe
                        If sCHECKEVALUATIONFELD.ToLower.Contains("_" + zufeld.ToLower) Then
                            sSql &= " `oxpayments`.`" + zufeld + "` as oxpayments_" + zufeld + "," + vbNewLine
                        End If
                    Next

                    ' This column is always the last one in the select list. Because of it, the
                    ' field list ends correctly even when no formula field matched and every
                    ' previous line ended in a comma. MAX turns the query into an aggregate that
                    ' yields a single row.
                    sSql &= " MAX(CONVERT(DECODE(`oxuserpayments`.`OXVALUE`, 'YOUR_SHOP_CONFIG_KEY') using utf8)) AS `PAYMENTVALUE_RE`" + vbNewLine

                    ' Gemeinsamer Teil mit JOINs
                    sSql &= " FROM" +
                        " `oxorder`" + vbNewLine +
                        " LEFT OUTER JOIN `oxcountry` `oxcountry_RE` ON (`oxorder`.`oxbillcountryid` = `oxcountry_RE`.`OXID`)" + vbNewLine +
                        " LEFT OUTER JOIN `oxcountry` `oxcountry_LI` ON (`oxorder`.`OXDELCOUNTRYID` = `oxcountry_LI`.`OXID`)" + vbNewLine +
                        " LEFT OUTER JOIN `oxpayments` ON (`oxorder`.`OXPAYMENTTYPE` = `oxpayments`.`oxid`)" + vbNewLine +
                        " LEFT OUTER JOIN `oxuserpayments` ON (`oxorder`.`OXPAYMENTID` = `oxuserpayments`.`OXID`)" + vbNewLine


                    ' The filter limits the query to the one order being examined.
                    sSql &= " Where "

                    ' The order id is escaped with MySqlHelper.EscapeString inside the quoted
                    ' literal. GROUP BY on the order's OXID keeps the MAX aggregate to one row per
                    ' order.
                    sSql &= " oxorder.oxid='" + MySqlHelper.EscapeString(orderid) + "' GROUP BY `oxorder`.`OXID`;"

                    ' If the fill reports failure, the order is logged and skipped without a
                    ' shopconnect row, so it is read again on the next run.
                    If MySQLFillDataset("oxorder", MySQLDataAdapter_OXOrder, "", sSql, "") = False Then
                        Protokoll.WriteErrorEntry("Es gab einen Fehler beim Versuch alle Werte der Besellung einzulesen: " & vbNewLine & sSql)
                        GoTo L2
                    End If

                    ' Takes the first row of the grouped result as the order's data for the
                    ' formula.
                    CustomerRow = MySQLDataset.Tables("oxorder").Rows(0)

                    ' AddFromDataRow exposes the row's columns as variables that the expression
                    ' below can use.
                    LL19.LL.Variables.AddFromDataRow(CustomerRow)

                    ' Called with "ALLEFELDER" and True after the row variables are added, and
                    ' before the expression is evaluated.
                    LL_Define_Fields("ALLEFELDER", True)

                End If

                Try
                    ' The expression result is converted with CBool. If evaluation or conversion
                    ' throws, the order is logged and skipped without a shopconnect row, so it
                    ' returns on the next run.
                    datadown = CBool(LL19.LL.EvaluateExpression(sCHECKEVALUATIONFELD, True))

                Catch ex As Exception
                    Meldung = "(Vorgang übernehmen?): " & vbNewLine &
                              ex.Message & vbNewLine &
                              "Kann die Formel nicht auflösen!" & vbNewLine & sCHECKEVALUATIONFELD & vbNewLine &
                              "OXOrderNr: " & OXOrderNr & " - OxOrderID: " & orderid

                    Protokoll.WriteErrorEntry(Meldung)
                    GoTo L2
                End Try


                ' A False result puts the order into OXNeueBestellungshopid before the date check.
                ' Even an order that is only waiting therefore has its positions, special articles
                ' and booking skipped in this run.
                If datadown = False Then
                    If OXNeueBestellungshopid.Contains(orderid) = False Then OXNeueBestellungshopid.Add(orderid)

                    ' The order stays open while order time plus the configured days lies in the
                    ' future. Example with 1 day: an order from yesterday 10:00 gives today 10:00.
                    ' At 09:00 today it is still too new and is skipped without marking; at 11:00
                    ' it is dropped for good below.
                    If DateAdd(DateInterval.Day, intWieviele_Tage_lagen_Vorgänge_aktualisieren, datdateentry) > Now Then


                        Meldung = "Die Bedingung um den Vorgang: " & OXOrderNr &
                          " einzulesen ist nicht erfüllt - dieser Vorgang ist aber zu neu und wird beim nächsten Sync erneut geprüft, bis die hinterlegt Anzahl an Tagen (" & intWieviele_Tage_lagen_Vorgänge_aktualisieren.ToString & ") abgelaufen ist."

                        Protokoll.WriteEntryProcedure(Meldung, 999)

                        GoTo L2
                    End If

                    Meldung = "Der Vorgang: " & OXOrderNr &
                          " soll nicht übernommen werden. Die Bedingung bei Vorgang sco_abholung ist nicht erfüllt - es wird nie mehr geprüft, ob dieser Vorgang doch noch eingelesen werden kann."

                    Protokoll.WriteEntryProcedure(Meldung, 999)


                    'und wir markieren den Datensatz als vorhanden im Shop, 
                    sSql = "insert ignore into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values  "
                    ' Dropping an order writes several shopconnect rows with INSERT IGNORE, so a
                    ' row that collides under the table's unique keys is skipped instead of
                    ' raising an error. This 'manuell ausgebucht' row, with oxreffieldname 'oxid',
                    ' keeps the order out of the first pass. The booking query also excludes this
                    ' reference explicitly.
                    sSql &= "("
                    sSql &= "'oxorder',"
                    sSql &= "'" & MySqlHelper.EscapeString(orderid) & "',"
                    sSql &= "'oxid',"
                    sSql &= "'" & MySqlHelper.EscapeString(orderid) & "',"
                    sSql &= "'manuell ausgebucht');"

                    MySQLExecuteSQLNonQuery(sSql, False)

                    sSql = "insert ignore into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values  "
                    ' The 'versandstatus' row has an empty oxreffieldname and oxrefid. Because the
                    ' booking query requires oxreffieldname 'oxid', this row never counts as a
                    ' document link.
                    sSql &= "("
                    sSql &= "'oxorder',"
                    sSql &= "'" & MySqlHelper.EscapeString(orderid) & "',"
                    sSql &= "'',"
                    sSql &= "'',"
                    sSql &= "'versandstatus');"

                    MySQLExecuteSQLNonQuery(sSql, False)

                    'Die Sonderartikelpositionen für diesen Vorgang ebenfalls als erledigt markieren

                    For i As Int32 = 1 To 8

                        ' For each slot 1..8 that has a configured article number, a
                        ' 'sonderartnrN' row is written. The special-article pass selects only
                        ' orders without that row, so it will not add the article to a dropped
                        ' order.
                        sSELECTEDSONDERARTNR = FBHashGetProgrammParameter("SONDERARTNR" & i.ToString, FBProgramParameterType.STRING).ToString

                        'wenn eine Sonderartikelnummer hinterlegt ist,
                        'einen eigenen Eintrag in shopconnect einfügen, damit sie in einem späteren Schritt übersprungen wird.

                        If sSELECTEDSONDERARTNR.Trim <> "" Then

                            sSql = "insert ignore into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values  "
                            sSql &= "("
                            sSql &= "'oxorder',"
                            sSql &= "'" & MySqlHelper.EscapeString(orderid) & "',"
                            sSql &= "'oxid',"
                            sSql &= "'" & MySqlHelper.EscapeString(orderid) & "',"
                            sSql &= "'sonderartnr" & i.ToString & "');"

                            MySQLExecuteSQLNonQuery(sSql, False)
                        End If

                    Next

                    'Die Bestellpositionen als manuell ausgebucht markieren


                    sSql = "Select OXID from oxorderarticles where oxorderarticles.oxorderid='" + MySqlHelper.EscapeString(orderid) + "';"

                    ' All positions of the dropped order are marked with oxtable
                    ' 'oxorderarticles'. The position pass's NOT IN subquery excludes them, so no
                    ' position is ever created for this order.
                    MySQLFillDataset("OXNEUBESTELLUNGPOS", 372, "", sSql, "")

                    For Each OrderPosRow In MySQLDataset.Tables("OXNEUBESTELLUNGPOS").Rows


                        sSql = "insert ignore into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values  "
                        sSql &= "("
                        sSql &= "'oxorderarticles',"
                        sSql &= "'" & MySqlHelper.EscapeString(OrderPosRow("OXID").ToString) & "',"
                        sSql &= "'oxid',"
                        sSql &= "'" & MySqlHelper.EscapeString(OrderPosRow("OXID").ToString) & "',"
                        sSql &= "'manuell ausgebucht')"

                        MySQLExecuteSQLNonQuery(sSql, False)

                    Next

                    ' After marking, the order skips document creation and goes straight to the
                    ' per-order bookkeeping at L2.
                    GoTo L2


                End If


                'Jetzt einen Vorgang im büro+ anlegen

                Try
                    ' BPVorgang_Anlegen receives the shop order id and order number and returns
                    ' the new document number. Any exception is turned into "-1", so exceptions
                    ' and returned failures share the branch below.
                    sBPVorgang = BPVorgang_Anlegen(datarow("oxorder_oxid").ToString, datarow("oxorder_oxordernr").ToString)
                Catch ex As Exception
                    sBPVorgang = "-1"
                End Try

                ' On "-1" or an empty number, no shopconnect row is written, so the order is tried
                ' again on the next run. Its positions are in neither skip set, so they still
                ' reach the position pass in this run.
                If sBPVorgang = "-1" Or sBPVorgang = "" Then

                    Meldung = "Ein Fehler ist aufgetreten beim Versuch den Vorgang: " & datarow("oxorder_oxid").ToString & _
                              " anzulegen. " & vbNewLine & "Bitte prüfen Sie das Protokoll."


                    With BGWProgress
                        .Art = BGWProgressArt.FEHLER
                        .Meldung = Meldung
                    End With

                    BGW.ReportProgress(0, BGWProgress)

                    GoTo L2

                Else

                    Meldung = "Vorgang: " & sBPVorgang & " wurde angelegt."

                    With BGWProgress
                        .Art = BGWProgressArt.DGVSTATUSMELDUNG
                        .DGVStatusmeldung = Meldung
                    End With

                    BGW.ReportProgress(0, BGWProgress)

                    ' A plain INSERT stores the new document number in screference. The booking
                    ' pass later reads this value back as the document number to look up.
                    sSql = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values "
                    sSql &= " ("
                    sSql &= "'oxorder',"
                    sSql &= "'" & MySqlHelper.EscapeString(datarow("oxorder_oxid").ToString) & "',"
                    sSql &= "'oxid',"
                    sSql &= "'" & MySqlHelper.EscapeString(datarow("oxorder_oxid").ToString) & "',"
                    sSql &= "'" & MySqlHelper.EscapeString(sBPVorgang) & "');"

                    MySQLExecuteSQLNonQuery(sSql, False)

                End If

L2:
                ' Every path through the order loop ends here: created, skipped or failed orders
                ' all get the cancellation check and a progress step.
                If BGW.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If

                ItemCounter += 1


                With BGWProgress
                    .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    .Counter = ItemCounter
                    .Rekordanzahl = Itemanzahl
                    .Labeltext = "Bestellung:"
                End With
                BGW.ReportProgress(CInt(ItemCounter * 100 / Itemanzahl), BGWProgress)

            Next


        End If


        'Jetzt die Vorgangspositionen:
Prüfeadressen:
        ' This point is reached both after the order pass and by the jump from a failed read. When
        ' boolDownOk is False (the read failed or there were no new orders), the same two mapping
        ' sets are loaded here, so they are present before the position pass on either path.
        If boolDownOk = False Then
            FBIDCRITERION = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='VORGANG' and " _
                & "Feldzuweisung<>''" _
                & " and UPPER(Feldzuweisungen.upordown)='DOWN' and " _
                & "UPPER(Feldzuweisungen.inaktiv)='FALSE' " _
                & " and invisible=0 order by feldname;"


            FBFillDataset("FELDZUWEISUNGEN_VORGANG", FBDataADapter_Feldzuweisungen_VORGANG, "", FBIDCRITERION, "", Nothing, Nothing)


            'Auch die Feldzuweisungen zur Vorgangposition einlesen:

            FBIDCRITERION = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='VORGANGPOSITION' and Feldzuweisung<>''" _
                & " and UPPER(Feldzuweisungen.upordown)='DOWN' and " _
                & "UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"


            FBFillDataset("Feldzuweisungen_VORGANGPOSITION", FBDataADapter_Feldzuweisungen_VORGANGPOSITION, "", FBIDCRITERION, "", Nothing, Nothing)

        End If

        'den Select für die Mysql-Tabelle (Shop) vorbereiten

        sSql = "SELECT "
        ' Reads every order article that has no shopconnect row for table oxorderarticles, oldest
        ' timestamp first. A left join adds the order's number.
        sSql &= " `oxorderarticles`.`OXID` AS `oxorderarticles_oxid`,"
        sSql &= " `oxorderarticles`.`oxorderid` AS `oxorderarticles_oxorderid`,"
        sSql &= " `oxorder`.`OXORDERNR` as `oxorder_oxordernr`"
        sSql &= " FROM"
        sSql &= " `oxorderarticles`"
        sSql &= " LEFT OUTER JOIN `oxorder` ON (`oxorderarticles`.`OXORDERID` = `oxorder`.`OXID`) "

        sSql &= " where `oxorderarticles`.`OXID` not in"
        sSql &= " (Select `shopconnect`.`oxid` from shopconnect where shopconnect.oxtable='oxorderarticles')"
        sSql &= " ORDER BY `oxorderarticles`.`oxtimestamp`"

        Protokoll.WriteEntryProcedure("Bestellpositionen:" & vbNewLine & sSql, 10)

        ' Fills OXNEUBESTELLUNGPOS, the table the position loop walks.
        MySQLFillDataset("OXNEUBESTELLUNGPOS", MySQLDataAdapter_OXNeubestellungpos, "", sSql, "")

        Try
            ' As in the order pass, a missing table throws here. The Catch then jumps straight to
            ' the special-article pass.
            ItemCounter = MySQLDataset.Tables("OXNEUBESTELLUNGPOS").Rows.Count
        Catch ex As Exception

            Meldung = "Ein Fehler ist aufgetreten beim Versuch neue Bestellpositionen zu erfassen: " & ex.Message & vbNewLine & sSql

            Protokoll.WriteEntryProcedure(Meldung, 999)

            With BGWProgress
                .Art = BGWProgressArt.DGVSTATUSMELDUNG

                .DGVStatusmeldung = Meldung
            End With

            BGW.ReportProgress(0, BGWProgress)

            GoTo Sonderartikelnummer
        End Try


        If MySQLDataset.Tables("OXNEUBESTELLUNGPOS").Rows.Count = 0 Then

            Meldung = "Keine neuen Bestellpositionen gefunden, die nicht schon zugewiesen wurden."

            Protokoll.WriteEntryProcedure(Meldung, 999)

            With BGWProgress
                .Art = BGWProgressArt.DGVSTATUSMELDUNG

                .DGVStatusmeldung = Meldung
            End With

            BGW.ReportProgress(0, BGWProgress)


        Else

            If BGW.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If


            Itemanzahl = MySQLDataset.Tables("OXNEUBESTELLUNGPOS").Rows.Count

            ItemCounter = 0

            With BGWProgress
                .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                .Counter = ItemCounter
                .Rekordanzahl = Itemanzahl
                .Labeltext = "Bestellposition:"
            End With
            ' Itemanzahl is at least 1 in this branch, so the first report shows 0 percent.
            BGW.ReportProgress(CInt(ItemCounter * 100 / Itemanzahl), BGWProgress)

            For Each OrderPosRow In MySQLDataset.Tables("OXNEUBESTELLUNGPOS").Rows

                'OrderPosRow("oxorderarticles_oxorderid") ist der SQL-Name zum Shopschlüssel der Bestellung

                orderid = CStr(OrderPosRow("oxorderarticles_oxorderid"))

                'Wenn der Kunde, der die Bestellung ausgelöst hat, als Adressdublette erkannt wurde, wird die Position NICHT eingelesen.

                If OXNeueBestellungID.Contains(orderid) = True Then

                    ' The concatenated article number and order number are used only in the log
                    ' message. If the lookup throws, the text becomes empty.
                    sSql = "SELECT concat( 'ArtNR: ',`oxorderarticles`.`OXARTNUM`,' aus Bst: ',  `oxorder`.`OXORDERNR`) FROM `oxorderarticles`"
                    sSql &= " Left OUTER JOIN `oxorder` ON (`oxorderarticles`.`OXORDERID` = `oxorder`.`OXID`)"
                    sSql &= " WHERE"
                    sSql &= " `oxorderarticles`.`OXID` = '" & MySqlHelper.EscapeString(CStr(OrderPosRow("oxorderarticles_oxid"))) & "';"


                    Try
                        OXOrderNr = mdlMySQLDatenbank.MySQLGetStringVALUE(sSql)
                    Catch ex As Exception
                        OXOrderNr = ""
                    End Try

                    Meldung = CStr(OrderPosRow("oxorderarticles_oxid")) & " - " & OXOrderNr & " Diese Position wird nicht eingelesen, weil der Vorgang wegen Adressdublette nicht vorhanden ist."

                    Protokoll.WriteEntry(Meldung, 999)

                    ' Skipped positions get no shopconnect row, so they are read again on later
                    ' runs. They stay skipped while their order lands in one of the two sets
                    ' again.
                    GoTo L3 'Nächste Zeile einlesen, denn dieser Kunde darf nicht übertragen werden, weil er als Dublette erkannt und ausgeschlossen wurde.

                ElseIf OXNeueBestellungshopid.Contains(orderid) = True Then

                    sSql = "SELECT concat( 'ArtNR: ',`oxorderarticles`.`OXARTNUM`,' aus Bst: ',  `oxorder`.`OXORDERNR`) FROM   `oxorderarticles`"
                    sSql &= " Left OUTER JOIN `oxorder` ON (`oxorderarticles`.`OXORDERID` = `oxorder`.`OXID`)"
                    sSql &= " WHERE"
                    sSql &= " `oxorderarticles`.`OXID` = '" & MySqlHelper.EscapeString(CStr(OrderPosRow("oxorderarticles_oxid"))) & "';"

                    Try
                        OXOrderNr = mdlMySQLDatenbank.MySQLGetStringVALUE(sSql)
                    Catch ex As Exception
                        OXOrderNr = ""
                    End Try

                    Meldung = CStr(OrderPosRow("oxorderarticles_oxid")) & " - " & OXOrderNr & " Diese Position wird nicht eingelesen, weil der Vorgang aufgrund einer ungültigen Bedingung nicht eingelesen wurde."

                    Protokoll.WriteEntry(Meldung, 999)

                    GoTo L3 'nächste Zeile einlesen, denn der Vorgang soll nicht übertragen werden.
                Else


                    '3. bpVorgangposition anlegen
                    Try
                        ' BPVorgangpos_Anlegen gets the position id and the shop order number. It
                        ' returns "0" when it decides the position is not wanted; "-1" is
                        ' substituted for exceptions.
                        sBelegNr = BPVorgangpos_Anlegen(OrderPosRow("oxorderarticles_oxid").ToString, OrderPosRow("oxorder_oxordernr").ToString)

                    Catch ex As Exception
                        sBelegNr = "-1"
                    End Try


                    ' Neither "0" nor a failure writes a shopconnect row, so such a position is
                    ' offered again on the next run.
                    If sBelegNr = "0" Then
                        'dann wurde entschieden, dass die Anlage nicht gewünscht ist.
                        GoTo L3
                    ElseIf sBelegNr = "-1" Or sBelegNr = "" Then

                        Meldung = "Fehler bei Vorgangposition: " & OrderPosRow("oxorderarticles_oxid").ToString & vbNewLine & _
                         "Bitte prüfen Sie das Protokoll."

                        With BGWProgress
                            .Art = BGWProgressArt.FEHLER
                            .Meldung = Meldung
                        End With

                        BGW.ReportProgress(0, BGWProgress)

                        GoTo L3

                    End If


                    '4.Vorgangposition als gefunden in die Shopverlinkung eintragen

                    sSql = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values "
                    ' The position's link row has an empty screference. The position query only
                    ' checks that a row with oxtable 'oxorderarticles' exists for the article.
                    sSql &= " ("
                    sSql &= "'oxorderarticles',"
                    sSql &= "'" & MySqlHelper.EscapeString(OrderPosRow("oxorderarticles_oxid").ToString) & "',"
                    sSql &= "'oxid',"
                    sSql &= "'" & MySqlHelper.EscapeString(OrderPosRow("oxorderarticles_oxid").ToString) & "',"
                    sSql &= "'');"

                    MySQLExecuteSQLNonQuery(sSql, False)

                End If

L3:
                ' Like L2, L3 is the common end of each position, whether it was created, skipped
                ' or failed.
                If BGW.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If

                ItemCounter += 1

                With BGWProgress
                    .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    .Counter = ItemCounter
                    .Rekordanzahl = Itemanzahl
                    .Labeltext = "Bestellposition:"
                End With
                BGW.ReportProgress(CInt(ItemCounter * 100 / Itemanzahl), BGWProgress)

            Next

        End If


        'Jetzt die Sonderartikelpositionen anlegen, soweit noch nicht vorhanden:
Sonderartikelnummer:

        ' Progress in this pass counts slots, not orders, so Itemanzahl is fixed at 8. Example:
        ' after slot 5, 5 * 100 / 8 = 62.5, which CInt rounds to the even 62.
        ItemCounter = 0
        Itemanzahl = 8

        For i As Int32 = 1 To 8

            ' An empty slot skips all work but still reaches L4, so progress advances through all
            ' 8 slots.
            sSELECTEDSONDERARTNR = FBHashGetProgrammParameter("SONDERARTNR" & i.ToString, FBProgramParameterType.STRING).ToString

            'wenn eine Sonderartikelnummer hinterlegt ist.
            If sSELECTEDSONDERARTNR.Trim <> "" Then

                'nun alle Bestellungen einlesen, wo noch kein shopconnect-Eintrag mit screference="sonderartnrX" existiert


                SonderArtMenge = FBHashGetProgrammParameter("SONDERARTMENGE" & i.ToString, FBProgramParameterType.STRING).ToString

                ' Quantity and price are read as strings and passed unchanged to
                ' BPSonderArtNr_Anlegen.
                SonderArtPREIS = FBHashGetProgrammParameter("SONDERARTPREIS" & i.ToString, FBProgramParameterType.STRING).ToString


                ' Selects every order whose OXID has no shopconnect row with screference
                ' 'sonderartnrN' for this slot; the subquery does not filter on oxtable. Orders
                ' dropped by the formula already carry this marker, so they are not returned.
                sSql = "SELECT "
                sSql &= " `oxorder`.`OXID`,"
                sSql &= "`oxorder`.`OXORDERNR`"
                sSql &= "FROM"
                sSql &= "`oxorder` "

                sSql &= "where `oxorder`.`OXID` not in"
                sSql &= "(Select oxid from shopconnect where screference='sonderartnr" & i.ToString & "')"

                MySQLFillDataset("OXSONDERARTNR", MySQLDataAdapter_OXSonderartnr, "", sSql, "")

                Try

                    ' Reading Rows throws when the table is missing. The Catch then logs the error
                    ' and jumps to L4, which moves on to the next slot.
                    Dim SonderArtAnzahl As Int32 = MySQLDataset.Tables("OXSONDERARTNR").Rows.Count

                Catch ex As Exception

                    Meldung = "Ein Fehler ist aufgetreten beim Versuch neue Sonderartikelnummern zu erkennen: " & ex.Message & vbNewLine & sSql

                    Protokoll.WriteEntryProcedure(Meldung, 999)

                    GoTo L4
                End Try


                If MySQLDataset.Tables("OXSONDERARTNR").Rows.Count = 0 Then

                    Meldung = "Keine Bestellungen gefunden, wo nicht die SonderArtNr: " & i.ToString & " schon zugewiesen ist."

                    Protokoll.WriteEntryProcedure(Meldung, 999)

                Else

                    If BGW.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If

                    For Each datarow In MySQLDataset.Tables("OXSONDERARTNR").Rows


                        orderid = datarow("oxid").ToString

                        ' Orders in either skip set are logged and left without a marker. When
                        ' they come back on a later run, they are checked against the sets again.
                        If OXNeueBestellungID.Contains(orderid) = True Then

                            sSql = "SELECT  `oxorder`.`OXORDERNR` FROM `oxorder`"
                            sSql &= " where oxorder.oxid='" + MySqlHelper.EscapeString(orderid.ToString) + "';"

                            Try
                                OXOrderNr = mdlMySQLDatenbank.MySQLGetStringVALUE(sSql)
                            Catch ex As Exception
                                OXOrderNr = ""
                            End Try

                            Meldung = orderid.ToString & "(Bst:" & OXOrderNr & ") - " & "Die SonderArtNr " & i.ToString & " wird nicht eingelesen, weil der Vorgang wegen Adressdublette nicht vorhanden ist."

                            Protokoll.WriteEntry(Meldung, 999)

                        ElseIf OXNeueBestellungshopid.Contains(orderid) = True Then
                            sSql = "SELECT  `oxorder`.`OXORDERNR` FROM `oxorder`"
                            sSql &= " where oxorder.oxid='" + MySqlHelper.EscapeString(orderid.ToString) + "';"

                            Try
                                OXOrderNr = mdlMySQLDatenbank.MySQLGetStringVALUE(sSql)
                            Catch ex As Exception
                                OXOrderNr = ""
                            End Try

                            Meldung = orderid.ToString & "(Bst:" & OXOrderNr & ") - " & "Die SonderArtNr " & i.ToString & " wird nicht hinzugebucht, weil der Vorgang aufgrund einer ungültigen Bedingung nicht eingelesen wurde."

                            Protokoll.WriteEntry(Meldung, 999)

                        Else

                            '3. bpVorgangposition anlegen
                            Try
                                ' BPSonderArtNr_Anlegen receives the slot number, order id,
                                ' configured article number, quantity, price and shop order
                                ' number. Only a result other than "-1" or empty leads to the
                                ' 'sonderartnrN' marker, so a failed slot is retried for that
                                ' order on the next run.
                                sBelegNr = BPSonderArtNr_Anlegen(i, datarow("oxid").ToString, sSELECTEDSONDERARTNR, SonderArtMenge, SonderArtPREIS, datarow("OXOrderNr").ToString)

                            Catch ex As Exception
                                sBelegNr = "-1"
                            End Try

                            If sBelegNr = "-1" Or sBelegNr = "" Then

                                Meldung = "Ein Fehler ist aufgetreten beim Versuch die Vorgangposition: für SonderArtikelnummer " & i.ToString & " beim Vorgang: " & datarow("oxid").ToString &
                                         " anzulegen. "

                                With BGWProgress
                                    .Art = BGWProgressArt.FEHLER
                                    .Meldung = Meldung
                                End With

                                BGW.ReportProgress(0, BGWProgress)

                            Else

                                sSql = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values "
                                sSql &= " ("
                                sSql &= "'oxorder',"
                                sSql &= "'" & MySqlHelper.EscapeString(datarow("oxid").ToString) & "',"
                                sSql &= "'oxid',"
                                sSql &= "'" & MySqlHelper.EscapeString(datarow("oxid").ToString) & "',"
                                sSql &= "'sonderartnr" & i.ToString & "');"

                                MySQLExecuteSQLNonQuery(sSql, False)

                            End If

                        End If

                        ' Cancellation is also checked after each order inside a slot, because one
                        ' slot can cover many orders.
                        If BGW.CancellationPending = True Then
                            e.Cancel = True
                            Exit Sub
                        End If

                    Next

                End If

            End If

L4:
            ' L4 closes each slot, including empty slots and slots whose read failed.
            If BGW.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

            ItemCounter += 1

            With BGWProgress
                .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                .Counter = ItemCounter
                .Rekordanzahl = Itemanzahl
                .Labeltext = "SonderArtNr:"
            End With
            BGW.ReportProgress(CInt(ItemCounter * 100 / Itemanzahl), BGWProgress)

        Next

        ' With booking disabled, the handler jumps to Nachverarbeitung, which only sets the
        ' result.
        If boolVorgangBuchen = False Then

            Protokoll.WriteEntryProcedure("Es soll nicht geprüft werden, ob man einen Vorgang buchen kann...", 999)

            GoTo Nachverarbeitung


        Else

            'alle Vorgänge buchen, deren Positionen vollständig übertragen wurden.


            Protokoll.WriteEntryProcedure("Es wird geprüft, ob man einen Vorgang buchen kann.", 999)


            ' Picks order link rows whose screference is a document number: oxtable must be
            ' 'oxorder' and oxreffieldname 'oxid', and the eight special markers, empty references
            ' and 'manuell ausgebucht' are excluded. Orders that already have a 'VORGANG' row
            ' marked 'gebucht' or 'nv' are left out, so each document is checked on every run
            ' until it is booked or found missing.
            sSql = "select oxid,screference from shopconnect where "
            sSql &= " shopconnect.oxtable='oxorder' AND "
            sSql &= " shopconnect.oxreffieldname='oxid' AND "
            sSql &= " shopconnect.oxid<>'' AND "

            sSql &= " shopconnect.screference <>'sonderartnr1' AND"
            sSql &= " shopconnect.screference <>'sonderartnr2' AND"
            sSql &= " shopconnect.screference <>'sonderartnr3' AND"
            sSql &= " shopconnect.screference <>'sonderartnr4' AND"
            sSql &= " shopconnect.screference <>'sonderartnr5' AND"
            sSql &= " shopconnect.screference <>'sonderartnr6' AND"
            sSql &= " shopconnect.screference <>'sonderartnr7' AND"
            sSql &= " shopconnect.screference <>'sonderartnr8' AND"
            sSql &= " shopconnect.screference <>'' AND"
            sSql &= " shopconnect.screference <>'manuell ausgebucht' AND"
            sSql &= " shopconnect.oxid NOT IN (SELECT shopconnect.oxid FROM shopconnect WHERE shopconnect.oxtable = 'VORGANG' AND (`screference` = 'gebucht' OR `screference` = 'nv'));"

            ' "'nv'" - das Kennzeichen damit man nicht bei jedem Lauf immer die Meldung bekommt, dass 
            'der Vorgang im büro+ nicht mehr vorhanden ist. 


            Try
                MySQLFillDataset("GEBUCHT", 540, "", sSql, "")

            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler beim Einlesen der Gebucht-Information: " & ex.Message & vbNewLine & sSql)

                ' If the read throws, L5 only logs that the booking check has ended.
                GoTo L5
            End Try


            ' A missing table and an empty table are reported separately; in neither case is
            ' anything booked.
            If MySQLDataset.Tables("GEBUCHT") Is Nothing = True Then
                Meldung = "Es konnten keine zu prüfenden Vorgänge gefunden werden - kein Vorgang wird gebucht." & vbNewLine & sSql

                Protokoll.WriteEntryProcedure(Meldung, 999)

            ElseIf MySQLDataset.Tables("GEBUCHT").Rows.Count = 0 Then


                Meldung = "kein Vorgang steht zur Prüfung an, ob er gebucht werden muss."

                Protokoll.WriteEntryProcedure(Meldung, 999)

                Protokoll.WriteEntryProcedure(sSql, 10)

            Else

                ItemCounter = 0
                Itemanzahl = MySQLDataset.Tables("GEBUCHT").Rows.Count
                With BGWProgress
                    .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    .Counter = ItemCounter
                    .Rekordanzahl = Itemanzahl

                    .Labeltext = "Buchen:"
                End With
                ' Booking progress is always reported with 0 percent; only Counter and
                ' Rekordanzahl change from one report to the next.
                BGW.ReportProgress(0, BGWProgress)

                Protokoll.WriteEntry("----------------- Vorgänge werden gebucht -----------------", 999)

                Dim datarow1 As DataRow

                For Each datarow1 In MySQLDataset.Tables("GEBUCHT").Rows

                    ' The stored screference, trimmed, is the document number used for the lookup.
                    sBPVorgang = StringNOTDBNull(datarow1("screference").ToString, "").Trim
                    orderid = StringNOTDBNull(datarow1("oxid"), "")


                    ' Orders skipped earlier in this run are not booked. Their link rows stay, so
                    ' they are considered again on later runs.
                    If OXNeueBestellungID.Contains(orderid) = True Then

                        Meldung = orderid.ToString & " - es wird nicht geprüft, ob der Vorgang gebucht werden kann, weil der Vorgang wegen Adressdublette nicht vorhanden ist."

                        Protokoll.WriteEntry(Meldung, 999)

                        GoTo L

                    ElseIf OXNeueBestellungshopid.Contains(orderid) = True Then

                        Meldung = orderid.ToString & " - es wird nicht geprüft, ob der Vorgang gebucht werden kann, weil der Vorgang aufgrund einer ungültigen Bedingung nicht eingelesen wurde."

                        Protokoll.WriteEntry(Meldung, 999)

                        GoTo L
                    End If


                    Meldung = "--- Es wird geprüft, ob man den Vorgang: " & sBPVorgang & " (OrderID:" & orderid.ToString & ") buchen kann..."
                    Protokoll.WriteEntryProcedure(Meldung, 999)

                    ' The lookup cancels any active range, selects index BelegNr, enters key mode
                    ' and sets the number, then calls GotoKey. The position lookup below follows
                    ' the same order of steps.
                    If BPVorgang.IsRanged Then BPVorgang.CancelRange()
                    BPVorgang.Indices("BelegNr").Select()
                    BPVorgang.SetKey()
                    BPVorgang_BelegNr.AsString = sBPVorgang


                    ' When GotoKey returns False, an 'nv' row under oxtable 'VORGANG' is written.
                    ' The booking query excludes that order from then on.
                    If (BPVorgang.GotoKey() = False) Then


                        Meldung = "Der Vorgang: " & sBPVorgang & " kann in den aktiven Vorgängen nicht mehr gefunden werden - er wird zukünftig nicht mehr geprüft."
                        Protokoll.WriteEntryProcedure(Meldung, 999)

                        'hier den Datensatz in die erledigte Liste verschieben, um ihn nicht mehr kontrollieren zu lassen.

                        sSql = "insert ignore into shopconnect (oxtable,oxid,oxrefid,screference) values ("
                        sSql &= "'VORGANG','" & MySqlHelper.EscapeString(orderid) & "','" & MySqlHelper.EscapeString(sBPVorgang) & "','nv');"

                        MySQLExecuteSQLNonQuery(sSql, False)

                        GoTo L
                    End If


                    ' A document whose GebuchtKz is already set only gets its 'gebucht' row,
                    ' without any position counting.
                    If BooleanNotDBnull(BPVorgang.Fields("GebuchtKz").Value, False) = True Then
                        Protokoll.WriteEntry("Der Vorgang mit der Belegnummer: " & sBPVorgang & " wurde im büro+ als bereits gebucht erkannt.", 999)

                        sSql = "insert ignore into shopconnect (oxtable,oxid,oxrefid,screference) values ("
                        sSql &= "'VORGANG','" & MySqlHelper.EscapeString(orderid) & "','" & MySqlHelper.EscapeString(sBPVorgang) & "','gebucht');"

                        MySQLExecuteSQLNonQuery(sSql, False)

                        GoTo L
                    End If


                    ' Counts the shop's positions of this order for the comparison below.
                    AnAbgleichVorgangPositionenzahl = MySQLGetRecordcount("oxorderarticles", " where OXORDERID='" & MySqlHelper.EscapeString(orderid) & "'")

                    Protokoll.WriteEntryProcedure("Zu diesem Vorgang gibt es im Shop: " & AnAbgleichVorgangPositionenzahl.ToString & " Bestellpositionen.", 999)

                    'datensatz suchen

                    If BPVorgangPosition.IsRanged Then BPVorgangPosition.CancelRange()

                    ' KeyFieldCount = 1 limits the key to the first field of index Nr, which is
                    ' set to the document number. The loop then walks forward while BelegNr still
                    ' matches and Eof is False.
                    BPVorgangPosition.Indices("Nr").Select()     'Index auswählen
                    BPVorgangPosition.SetKey()                    'Satzschlüsselmodus
                    BPVorgangposition_Belegnr.AsString = sBPVorgang  'Suchfilter 
                    BPVorgangPosition.KeyFieldCount = 1
                    BPVorgangPosition.GotoKey()

                    mypos = 0
                    'hier die verwendeten Artikelnummern erfassen, um die Sonderartikelnummern zu erkennen

                    HashArtPosition.Clear()

                    Do While BPVorgangposition_Belegnr.Text = sBPVorgang And BPVorgangPosition.Eof = False

                        ' Positions with ArtSLiPosKz set are not counted and their article numbers
                        ' are not collected. Every other position adds 1 to mypos.
                        If BooleanNotDBnull(BPVorgangPosition.Fields("ArtSLiPosKz").Value, False) = False Then
                            mypos += 1

                            'Jede ArtNr speichern
                            HashArtPosition.Add(StringNOTDBNull(BPVorgangPosition.Fields("ArtNr").Text, "").ToUpper)

                        End If


                        BPVorgangPosition.Next()    'Nächsten Satz anwählen falls möglich

                    Loop

                    Dim mysonderartnrcounter As Integer = 0
                    For imyof8 As Integer = 1 To 8

                        ' A slot value matches an article number when the two are equal, or when
                        ' the value contains the number in single or double quotes. Example: slot
                        ' value 'VERS','NN' against positions VERS and X1 gives one match. Because
                        ' HashArtPosition is a set, an article number counts at most once per
                        ' slot, however many positions carry it.
                        sSELECTEDSONDERARTNR = FBHashGetProgrammParameter("SONDERARTNR" & imyof8.ToString, FBProgramParameterType.STRING).ToString.Trim.ToUpper

                        If sSELECTEDSONDERARTNR <> "" Then
                            For Each mysond As String In HashArtPosition

                                If sSELECTEDSONDERARTNR.Contains("'" & mysond & "'") Or sSELECTEDSONDERARTNR.Contains(Chr(34) & mysond & Chr(34)) Or sSELECTEDSONDERARTNR = mysond Then
                                    mysonderartnrcounter += 1
                                End If
                            Next
                        End If

                    Next


                    'hier mypos mit der Anzahl Positionen im Shop vergleichen - wenn gleich buchen, sonst nicht
                    If (mypos - mysonderartnrcounter) = AnAbgleichVorgangPositionenzahl Then

                        ' The special object is opened on the document number. If Buchen returns
                        ' False or throws, or Post throws, control jumps to L without a 'gebucht'
                        ' row, so the document is checked again on the next run.
                        BPSpecialObjectVorgangBuchen = BPapp.GetSpecialObject(BpNT.SpecialObjects.soVorgang)
                        BPSpecialObjectVorgangBuchen.Edit(sBPVorgang)
                        Try
                            If BPSpecialObjectVorgangBuchen.Buchen = True Then
                                Try

                                    BPSpecialObjectVorgangBuchen.Post()

                                Catch ex As Exception

                                    Protokoll.WriteEntryProcedure("Der Vorgang konnte gebucht werden - beim Schreiben gab es aber ein Problem: " & ex.Message, 999)

                                    GoTo L


                                End Try
                                Meldung = "Der Vorgang: " & sBPVorgang & " wurde gebucht."
                                Protokoll.WriteEntryProcedure(Meldung, 999)

                            Else
                                Meldung = "Es gab Probleme beim Versuch den Vorgang: " & sBPVorgang & " zu buchen."
                                Protokoll.WriteErrorEntry(Meldung)

                                GoTo L
                            End If

                        Catch ex As Exception


                            Meldung = "Es gab Probleme beim Versuch den Vorgang: " & sBPVorgang & " zu buchen." & ex.Message

                            Protokoll.WriteErrorEntry(Meldung)

                            GoTo L

                        End Try


                        ' The 'gebucht' row is written only after a successful Post. From then on
                        ' the booking query leaves this order out.
                        sSql = "insert ignore into shopconnect (oxtable,oxid,oxrefid,screference) values ("
                        sSql &= "'VORGANG','" & MySqlHelper.EscapeString(orderid) & "','" & MySqlHelper.EscapeString(sBPVorgang) & "','gebucht');"

                        MySQLExecuteSQLNonQuery(sSql, False)

                    Else

                        ' A count mismatch writes no row, so the document is compared again on
                        ' every run until the counts agree or it is no longer found.
                        Meldung = "Laut Shop sollten es: " & AnAbgleichVorgangPositionenzahl.ToString & " Artikelpositionen sein." & " Dazu kommen dann noch: " & mysonderartnrcounter.ToString & " Sonderartikelnummern. Im büro+ sind es aber: " & mypos.ToString & " Positionen insgesamt daher scheint der Vorgang nicht vollständig zu sein und wird nicht gebucht." & vbNewLine & "Sobald der Vorgang vollständig ist - oder in den aktiven Vorgängen nicht mehr vorhanden ist, wird nicht weiter geprüft, ob dieser Vorgang gebucht werden kann." & vbNewLine & "Dieses Problem kann auch auftauchen, wenn es wahlweise hinzugebuchte Sonderartikelnummern gibt - oder nicht. Die Anzahl an Sonderartikelnummern darf sich nicht ändern."

                        Protokoll.WriteEntryProcedure(Meldung, 999)


                    End If
L:

                    ' Every document, whether booked, skipped or failed, ends at L with the
                    ' cancellation check and a progress step.
                    If BGW.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If

                    ItemCounter += 1

                    With BGWProgress
                        .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        .Counter = ItemCounter
                        .Rekordanzahl = Itemanzahl

                        .Labeltext = "Buchen:"
                    End With
                    BGW.ReportProgress(0, BGWProgress)

                Next
            End If
L5:
            Protokoll.WriteEntryProcedure("Alle Vorgänge wurden bzgl. 'Buchen' geprüft.", 999)

        End If


Nachverarbeitung:


        ' Every path that is not cancelled ends here, including runs where booking is disabled.
        e.Result = 100


    End Sub

End Class
