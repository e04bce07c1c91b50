' Turns one shop order into a new Vorgang in the BP data and returns its BelegNr as a string. The
' order, its billing and delivery countries and its payment data are read from MySQL into one flat
' row. That row is loaded into LL19.LL.Variables, and formulas from the Feldzuweisungen_Vorgang
' table are then evaluated to pick the Vorgangart and fill the target fields. Before anything is
' created, the archive and the live Vorgang table are checked for the key "SCO:" plus the order
' id. The order's user id must also match a contact, whose AdrNr becomes the address of the new
' Vorgang.
Imports ShopConnectOXID.mdlAllgemein
Imports ShopConnectOXID.mdlFBDatenbank
Imports ShopConnectOXID.mdlGlobal
Imports ShopConnectOXID.mdlMySQLDatenbank
Imports MySql.Data.MySqlClient

Partial Module mdlShopConnectOXID
    ''' <summary>
    ''' Callers must tell four results apart: "-1" for any failure, "ARCHIV:" plus a BelegNr when
    ''' the order is already archived, a bare existing BelegNr when a live Vorgang already carries
    ''' the order, and the new BelegNr on success. OXORDERNR only changes the opening log line.
    ''' </summary>
    Public Function BPVorgang_Anlegen(OxOrderID As String, Optional OXORDERNR As String = "") As String
        Dim SQLStmt As String
        Dim vorgangnr As String
        Dim exist_vorgangarchiv_WShopID As Object
        Dim couSQLStmt As String
        Dim couAdrnr As String = ""
        Dim ReAspVna As String = ""
        Dim ReAspNna As String = ""
        Dim LiAspVna As String = ""
        Dim LiAspNna As String = ""
        Dim oxorderdatarow As DataRow
        Dim UserRegisteredDate As DateTime
        Dim vorgangart As Integer
        Dim FUARow As DataRow()
        Dim AuthRow As DataRow
        Dim formel As String
        Dim reland As Integer = 0
        Dim liland As Integer = 0
        ' Names the contact field that is keyed with the order's user id below; it is read once
        ' per call from the program parameter "BPAnspSelFeld_RE".
        Dim BPSpezielleAnsprechpartnerSelektionsMethode As String = FBGetProgrammParameter(
            "BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' Index name for the contact table; it is selected before the key field above is set, so
        ' the contact lookup searches that index.
        Dim BPRSelNameOXIDRechnungsanschrift As String = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER,
            "OXID_RECHNUNGSANSCHRIFT" _
            )
        Dim DSU As String

        If OXORDERNR <> "" Then
            Meldung = "--------------   Vorgang: " & OXORDERNR & " wird angelegt  --------------"
        Else
            Meldung = "--------------   Vorgang anlegen   --------------"
        End If
        Protokoll.WriteEntry(Meldung, 999)

        ' Every column is aliased with a table prefix so the flat row has unique names, e.g. an
        ' oxorder field OXTITLE becomes oxorder_OXTITLE, and a country field OXTITLE becomes
        ' oxcountry_OXTITLE_RE and oxcountry_OXTITLE_LI for the two joins on the same country
        ' table.
        couSQLStmt = "Select " & vbCrLf
        For Each Feldname In OXorderFeldnamenListe
            couSQLStmt &= " `oxorder`.`" & Feldname & "` as oxorder_" & Feldname & "," & vbCrLf
        Next
        For Each Feldname In OXCountryFeldnamenListe
            couSQLStmt &= " `oxcountry_RE`.`" & Feldname & "` as oxcountry_" & Feldname & "_RE," & vbCrLf
        Next
        For Each Feldname In OXCountryFeldnamenListe
            couSQLStmt &= " `oxcountry_LI`.`" & Feldname & "` as oxcountry_" & Feldname & "_LI," & vbCrLf
        Next
        For Each Feldname In OXpaymentsFeldnamenListe
            couSQLStmt &= " `oxpayments`.`" & Feldname & "` as oxpayments_" & Feldname & "," & vbCrLf
        Next
        ' This aggregate is the last select item and has no trailing comma, so it closes the list
        ' the loops above left open with commas; the MAX is also why the GROUP BY below is needed.
        couSQLStmt &= " MAX(CONVERT(DECODE(`oxuserpayments`.`OXVALUE`, 'YOUR_OXID_CONFIG_KEY') using utf8)) AS `PAYMENTVALUE_RE`" & vbCrLf
        couSQLStmt &= " FROM"
        couSQLStmt &= " `oxorder`" & vbCrLf
        ' LEFT OUTER joins keep the order row even when the billing or delivery country, payment
        ' type or user payment record is missing; those aliased columns are then NULL.
        couSQLStmt &= " LEFT OUTER JOIN `oxcountry` `oxcountry_RE` ON (`oxorder`.`oxbillcountryid` = `oxcountry_RE`.`OXID`)" & vbCrLf
        couSQLStmt &= " LEFT OUTER JOIN `oxcountry` `oxcountry_LI` ON (`oxorder`.`OXDELCOUNTRYID` = `oxcountry_LI`.`OXID`)" & vbCrLf
        couSQLStmt &= " LEFT OUTER JOIN `oxpayments` ON (`oxorder`.`OXPAYMENTTYPE` = `oxpayments`.`oxid`)" & vbCrLf
        couSQLStmt &= " LEFT OUTER JOIN `oxuserpayments` ON (`oxorder`.`OXPAYMENTID` = `oxuserpayments`.`OXID`)" & vbCrLf
        couSQLStmt &= " Where "
        ' The order id is escaped before it is quoted into the WHERE clause. The equality filter
        ' plus GROUP BY on oxorder.OXID yields at most one row.
        SQLStmt = couSQLStmt & " oxorder.oxid='" & MySqlHelper.EscapeString(If(OxOrderID, "")) & "' GROUP BY `oxorder`.`OXID`;"
        If IsIde() Then
            Protokoll.WriteEntryProcedure(SQLStmt, 999)
        End If
        ' On a failed fill nothing has been created yet, so the early "-1" leaves no partial
        ' Vorgang behind.
        If Not MySQLFillDataset("oxorder", MySQLDataAdapter_OXOrder, "", SQLStmt, "") Then
            BPVorgang_Anlegen = "-1"
            Exit Function
        End If
        ' The order is taken from the first row of the "oxorder" table that MySQLFillDataset just
        ' filled.
        oxorderdatarow = MySQLDataset.Tables("oxorder").Rows(0)

        ' Clearing first drops variables left over from an earlier call, so this order's columns
        ' are in LL19.LL.Variables before any EvaluateExpression call below.
        LL19.LL.Variables.Clear()
        LL19.LL.Variables.AddFromDataRow(oxorderdatarow)
        LL_Define_Fields("ALLEFELDER", True)

        ' -----------------------------------------------------------------------------------------
        ' Vorgangarchiv --> gibt es schon einen Vorgang mit diesem Webshopbestellnummer --> Abbruch
        ' -----------------------------------------------------------------------------------------
        Meldung = "Vorgang zur Rechnung wird geprüft"
        Protokoll.WriteEntryProcedure(Meldung, 999)

        ' The archive is searched on its WShopId index with a one-field key. The key "SCO:" plus
        ' the order id uses the same prefix that the WSHOPID field gets when the new Vorgang is
        ' filled further down.
        BPVorgangarchiv.Indices("WShopId").Select()
        BPVorgangarchiv.SetKey()
        BPVorgangarchiv.KeyFieldCount = 1
        BPVorgangarchiv.Fields("WshopID").AsString = "SCO:" & OxOrderID
        If BPVorgangarchiv.GotoKey Then
            exist_vorgangarchiv_WShopID = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
            Meldung = "Vorgangarchiv: OXID Bestellung '" & OxOrderID & "' im Vorgangarchiv bei BelegNr: " &
                      exist_vorgangarchiv_WShopID & " gefunden - Vorgang wird nicht neu angelegt."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            ' The "ARCHIV:" prefix tells the caller that the match came from the archive, not from
            ' the live Vorgang table checked next.
            BPVorgang_Anlegen = "ARCHIV:" & exist_vorgangarchiv_WShopID
            Exit Function
        End If

        ' ----------------------------------------------------------------
        ' Vorgang --> gibt es schon einen Vorgang mit diesem WebshopID --> Abbruch
        ' ----------------------------------------------------------------
        BPVorgang.Indices("WShopId").Select()
        ' Same one-field WShopId lookup against live Vorgang records; a hit returns the bare
        ' BelegNr without the archive prefix.
        BPVorgang.SetKey()
        BPVorgang.KeyFieldCount = 1
        BPVorgang.Fields("WshopID").AsString = "SCO:" & OxOrderID
        If BPVorgang.GotoKey Then
            exist_vorgangarchiv_WShopID = StringNOTDBNull(BPVorgang_BelegNr.Text, "")
            Meldung = "Vorgang: OXID Bestellung '" & OxOrderID & "' bei BelegNr: " & exist_vorgangarchiv_WShopID &
                      " gefunden - Vorgang wird nicht neu angelegt."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            BPVorgang_Anlegen = exist_vorgangarchiv_WShopID
            Exit Function
        End If

        ' -------------------------
        ' Ansprechpartner bestimmen
        ' -------------------------
        DSU = oxorderdatarow.Item("oxorder_oxuserid").ToString
        ' The contact must carry the order's oxorder_oxuserid value in the field named by the
        ' program parameter; its AdrNr is the address the Vorgang is created for.
        BPAnsprechpartner.Indices(BPRSelNameOXIDRechnungsanschrift).Select()
        BPAnsprechpartner.SetKey()
        BPAnsprechpartner.Fields(BPSpezielleAnsprechpartnerSelektionsMethode).AsString = DSU
        ' When no contact matches, nothing is created. The branch may delete a stale mapping, logs
        ' guidance, and always returns "-1".
        If Not BPAnsprechpartner.GotoKey Then
            ' ------------------------------------------------------------------------
            ' Ansprechpartner nicht gefunden: eine vorhandene Zuweisung der OXID User ID
            ' zu einer Adresse ist falsch und wird gelöscht
            ' ------------------------------------------------------------------------

            ' (1) Gibt es eine Zuweisung
            Try
                ' A shopconnect row with oxreffieldname 'oxuserid' maps this user id to an address
                ' number. A query error is logged and treated as no mapping.
                SQLStmt = "SELECT screference FROM shopconnect WHERE shopconnect.oxreffieldname='oxuserid' AND shopconnect.oxrefid='" & MySqlHelper.EscapeString(DSU) & "' LIMIT 1;"
                couAdrnr = MySQLGetStringVALUE(SQLStmt)
            Catch e As Exception
                couAdrnr = ""
                Protokoll.WriteErrorEntry("Fehler: " & e.Message &
                                          " beim Versuch eine büro+ Adressnummer für die OXUserID: " & DSU &
                                          " herauszufinden." & vbCrLf & SQLStmt)
            End Try

            ' A mapping exists but no contact carries the user id, so every mapping row for this
            ' user id is deleted. A failed delete is only logged, and the call still returns "-1".
            If couAdrnr <> "" Then

                ' (2) Ja Zuweisung löschen
                Try
                    SQLStmt =
                        "Delete from shopconnect where shopconnect.oxreffieldname ='oxuserid' and shopconnect.oxrefid='" &
                        MySqlHelper.EscapeString(DSU) & "'"
                    MySQLExecuteSQLNonQuery(SQLStmt, False)
                Catch e As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Versuch diesen SQL Befehl abzusenden: " & SQLStmt)
                End Try

                Meldung =
                    "Ein ungewöhnlicher Fehler ist aufgetreten: ShopConnect ist der Meinung, dass die OXID: " & DSU &
                    " bereits der Adresse: " & couAdrnr &
                    " zugewiesen sei. Bei dieser Adresse kann die OXID UserID aber nicht gefunden werden. Die Zuweisung wurde gelöscht - beim nächsten Bestellabgleich wird die Adresse neu eingelesen."

                Protokoll.WriteErrorEntry(Meldung)
                BPVorgang_Anlegen = "-1"
                Exit Function
            End If


            ' The user's oxtimestamp is fetched as day.month.year hour:minute:second text. Any
            ' failure falls back to 1 January 1900, which the check below treats as no known date.
            Try
                UserRegisteredDate =
                    MySQLGetDateVALUE(
                        "Select date_format(oxtimestamp,'%d.%m.%Y %H:%i:%S') as OXTIMESTAMP  from oxuser where oxuser.oxid='" &
                        MySqlHelper.EscapeString(DSU) & "';")
            Catch e As Exception
                UserRegisteredDate = CDate("01.01.1900")
            End Try

            ' Year 1900 selects the message without a date. Otherwise the message prints the
            ' timestamp in short-date and long-time form.
            If Year(UserRegisteredDate) = 1900 Then
                Meldung = "Kann zu der Oxid Bestellung: " & OxOrderID &
                          " im büro+ keinen Ansprechpartner finden, der die passende OXUserID: " & DSU &
                          " hat. Bitte setzen Sie das Abholdatum für Adressen unter Wartung --> Zeiten vor das wann dieser Kundendatensatz zuletzt geändert wurde."
            Else
                Meldung = "Kann zu der Oxid Bestellung: " & OxOrderID &
                          " im büro+ keinen Ansprechpartner finden, der die passende OXUserID: " & DSU &
                          " hat. Bitte setzen Sie das Abholdatum für Adressen unter Wartung --> Zeiten vor das Datum: " &
                          UserRegisteredDate.ToShortDateString & " " & UserRegisteredDate.ToLongTimeString
            End If

            Protokoll.WriteEntryProcedure(Meldung, 999)
            BPVorgang_Anlegen = "-1"
            Exit Function
        End If

        ' --------------------------------------------------
        ' AdressenNr bestimmen für die der Vorgang angelegt werden muss
        ' --------------------------------------------------
        couAdrnr = StringNOTDBNull(BPAnsprechpartner_AdrNr.Text, "")

        ' -----------------------------------------------------------------
        ' Bestimmung der Feldzuweisung für die Tabelle Vorgang (Vorgangart)
        ' -----------------------------------------------------------------
        FUARow =
            FBDataset.Tables("Feldzuweisungen_Vorgang").Select("Feldname='ART' and ZielTabelle='VORGANG'")
        ' Exactly one assignment row for ART with target table VORGANG must exist. None or several
        ' abort with "-1" before any Vorgang is appended.
        If FUARow.Length <> 1 Then
            Meldung = "kann keine 'ART' des neu zu erstellenden Vorgangs ermitteln. Der Vorgang kann nicht angelegt werden."
            Protokoll.WriteErrorEntry("BPVporgang_Anlegen: " & Meldung)
            BPVorgang_Anlegen = "-1"
            Exit Function
        End If
        AuthRow = FUARow(0)
        formel = CStr(AuthRow("Feldzuweisung"))


        Try
            ' The ART formula result goes through CInt; an evaluation or conversion error aborts
            ' with "-1".
            vorgangart = CInt(LL19.LL.EvaluateExpression(formel, True))
        Catch ex As Exception
            Meldung = "(Vorgangart): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
            Protokoll.WriteErrorEntry(Meldung)
            BPVorgang_Anlegen = "-1"
            Exit Function
        End Try

        Meldung = "Vorgang wird angelegt: Vorgangart: " & vorgangart.ToString & " - Adresse: " & couAdrnr
        Protokoll.WriteEntryProcedure(Meldung, 999)

        ' The evaluated type must be a key of BPVorgangarten_Hash. For example, a formula yielding
        ' 7 when 7 is not a key aborts with "-1".
        If Not BPVorgangarten_Hash.ContainsKey(vorgangart) Then
            Meldung = "Die gewünschte Vorgangart: " & vorgangart.ToString &
                      " existiert nicht - bitte FXFormel dazu ansehen!"
            Protokoll.WriteErrorEntry(Meldung)
            BPVorgang_Anlegen = "-1"
            Exit Function
        End If

        ' The module-level BPSpecialObjectVorgangAnlegen is assigned here on each call. Append,
        ' the field loop, the BelegNr read and Post below all work through it.
        BPSpecialObjectVorgangAnlegen = CType(BPapp.GetSpecialObject(BpNT.SpecialObjects.soVorgang), BpNT.IAutoVorgang)
        ' Append is tried up to three times. After each failed try, Cancel is called and the
        ' thread sleeps 5 seconds, so the worst case blocks about 10 seconds before "-1". The
        ' error text is accumulated and logged only when the third try fails.
        Try
            BPSpecialObjectVorgangAnlegen.Append(vorgangart, couAdrnr)
        Catch ex As Exception
            Meldung = "Fehler beim Versuch einen neuen Vorgang anzulegen - es wird nochmals versucht..." & ex.Message
            BPSpecialObjectVorgangAnlegen.Cancel()
            Threading.Thread.Sleep(5000)

            Try
                BPSpecialObjectVorgangAnlegen.Append(vorgangart, couAdrnr)
            Catch ex2 As Exception
                Meldung &= vbCrLf & "Auch beim zweiten Versuch gab es eine Fehler: " & ex2.Message
                BPSpecialObjectVorgangAnlegen.Cancel()
                Threading.Thread.Sleep(5000)

                Try
                    BPSpecialObjectVorgangAnlegen.Append(vorgangart, couAdrnr)
                Catch ex3 As Exception
                    Meldung &= vbCrLf & "Auch beim dritten Versuch gab es eine Fehler.--> Abbruch: " & ex3.Message
                    Protokoll.WriteErrorEntry("BPVorgang_anlegen: " & Meldung)
                    BPVorgang_Anlegen = "-1"
                    Exit Function
                End Try
            End Try
        End Try

        ' The BelegNr is read right after Append and before Post. It is both the return value and
        ' the key for the country update after Post.
        vorgangnr = BPSpecialObjectVorgangAnlegen.DataSet.Fields("BelegNr").AsString

        '-----------------------------------------------------------------------------------------------------
        ' Schleife über alle Feldzuweisungen der Tabelle Vorgang
        '-----------------------------------------------------------------------------------------------------

        For Each zeile As DataRow In FBDataset.Tables("FELDZUWEISUNGEN_VORGANG").Rows
            ' The sco_abholung assignment is skipped. Every other row is evaluated even when an
            ' earlier row failed.
            If zeile.Item("Feldname").ToString.ToLower = "sco_abholung" Then Continue For
            formel = CStr(zeile.Item("Feldzuweisung"))

            ' FELDTYP chooses the converter. An evaluation or assignment error is logged with the
            ' field name and formula, and the loop goes on with the next row.
            Select Case zeile.Item("FELDTYP").ToString.ToUpper
                Case "BOOLEAN"
                    Try
                        ' BooleanNotDBnull maps a NULL result to False. The INTEGER and DOUBLE
                        ' branches map it to 0, and the date branch maps it to 1/1/1900.
                        BPSpecialObjectVorgangAnlegen.DataSet.Fields(zeile.Item("Feldname")).Value =
                            BooleanNotDBnull(LL19.LL.EvaluateExpression(formel, True), False)
                    Catch ex As Exception
                        Meldung = "(" & zeile.Item("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message &
                                  vbCrLf & "Kann die Formel: " & zeile.Item("Feldzuweisung").ToString &
                                  " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                Case "INTEGER"
                    Try
                        BPSpecialObjectVorgangAnlegen.DataSet.Fields(zeile.Item("Feldname")).Value =
                            IntegerNotDBNull(LL19.LL.EvaluateExpression(formel, True), 0)
                    Catch ex As Exception
                        Meldung = "(" & zeile.Item("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message &
                                  vbCrLf & "Kann die Formel: " & zeile.Item("Feldzuweisung").ToString &
                                  " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try

                    ' RELAND and LILAND formulas are evaluated a second time into locals so the
                    ' country numbers can be written again after Post. Only rows typed INTEGER are
                    ' captured here.
                    Try
                        If zeile.Item("Feldname").ToString.ToUpper = "RELAND" Then _
                            reland = IntegerNotDBNull(LL19.LL.EvaluateExpression(formel, True), 0)

                        If zeile.Item("Feldname").ToString.ToUpper = "LILAND" Then _
                            liland = IntegerNotDBNull(LL19.LL.EvaluateExpression(formel, True), 0)
                    Catch ex As Exception
                        Meldung = "(" & zeile.Item("Feldname").ToString & ")(LAND): " & vbCrLf & ex.Message &
                                  vbCrLf & "Kann die Formel: " & zeile.Item("Feldzuweisung").ToString &
                                  " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try

                Case "DOUBLE"
                    Try
                        BPSpecialObjectVorgangAnlegen.DataSet.Fields(zeile.Item("Feldname")).Value =
                            DoubleNOTDBNull(LL19.LL.EvaluateExpression(formel, True), 0)
                    Catch ex As Exception
                        Meldung = "(" & zeile.Item("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message &
                                  vbCrLf & "Kann die Formel: " & zeile.Item("Feldzuweisung").ToString &
                                  " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                Case "DATE", "DATETIME"
                    Try
                        BPSpecialObjectVorgangAnlegen.DataSet.Fields(zeile.Item("Feldname")).Value =
                            DateNOTDBNull(LL19.LL.EvaluateExpression(formel, True), #1/1/1900#)
                    Catch ex As Exception
                        Meldung = "(" & zeile.Item("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message &
                                  vbCrLf & "Kann die Formel: " & zeile.Item("Feldzuweisung").ToString &
                                  " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                Case Else
                    Try
                        ' WSHOPID gets the "SCO:" prefix, the same key form searched in the
                        ' archive and Vorgang checks above.
                        If CStr(zeile.Item("Feldname")).ToUpper = "WSHOPID" Then
                            BPSpecialObjectVorgangAnlegen.DataSet.Fields(zeile.Item("Feldname")).Text = "SCO:" &
                                StringNOTDBNull(LL19.LL.EvaluateExpression(formel, True), "")
                        Else
                            BPSpecialObjectVorgangAnlegen.DataSet.Fields(zeile.Item("Feldname")).Text =
                                StringNOTDBNull(LL19.LL.EvaluateExpression(formel, True), "")
                        End If
                    Catch ex As Exception
                        Meldung = "(" & zeile.Item("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message &
                                  vbCrLf & "Kann die Formel: " & zeile.Item("Feldzuweisung").ToString &
                                  " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
            End Select

            ' ------------------------------------------------
            ' Namen des Ansprechpartner bei anderer Adresse sichern
            ' ------------------------------------------------


            Try
                ' Contact name parts are captured for any field type by evaluating the formula
                ' again. A row whose formula failed in the Select above is therefore tried once
                ' more here.
                If zeile.Item("Feldname").ToString.ToUpper = "REASPVNA" Then _
                    ReAspVna = StringNOTDBNull(LL19.LL.EvaluateExpression(formel, True), "")

                If zeile.Item("Feldname").ToString.ToUpper = "REASPNNA" Then _
                    ReAspNna = StringNOTDBNull(LL19.LL.EvaluateExpression(formel, True), "")

                If zeile.Item("Feldname").ToString.ToUpper = "LIASPVNA" Then _
                    LiAspVna = StringNOTDBNull(LL19.LL.EvaluateExpression(formel, True), "")

                If zeile.Item("Feldname").ToString.ToUpper = "LIASPNNA" Then _
                    LiAspNna = StringNOTDBNull(LL19.LL.EvaluateExpression(formel, True), "")
            Catch ex As Exception
                Meldung = "(" & zeile.Item("Feldname").ToString & ")(ANSPRECHPARTNER): " & vbCrLf & ex.Message &
                          vbCrLf & "Kann die Formel: " & zeile.Item("Feldzuweisung").ToString &
                          " nicht auswerten!"
                Protokoll.WriteErrorEntry(Meldung)
            End Try

        Next

        ' Name parts are joined with a single space, e.g. "Anna" and "Meier" give "Anna Meier".
        ' With no name rows the field becomes a lone space.
        BPSpecialObjectVorgangAnlegen.DataSet.Fields("ReAspAnsp").Text = ReAspVna & " " & ReAspNna
        BPSpecialObjectVorgangAnlegen.DataSet.Fields("LiAspAnsp").Text = LiAspVna & " " & LiAspNna

        ' Post stores the new Vorgang. The country update below finds the record by BelegNr, so it
        ' must come after this call.
        BPSpecialObjectVorgangAnlegen.Post()

        ' Only nonzero country numbers are written, through a separate Edit and Post on BPVorgang
        ' located by BelegNr. A zero, from NULL, 0 or a failed formula, leaves that country as
        ' posted. If GotoKey finds no record, the update is skipped without a log entry.
        If reland <> 0 And liland <> 0 Then
            BPVorgang.Indices("Belegnr").Select()
            BPVorgang.SetKey()
            BPVorgang_BelegNr.AsString = vorgangnr
            If BPVorgang.GotoKey Then
                BPVorgang.Edit()
                BPVorgang.Fields("RELAND").Value = reland
                BPVorgang.Fields("LILAND").Value = liland
                BPVorgang.Post()
            End If
        Else
            If reland <> 0 Then
                BPVorgang.Indices("Belegnr").Select()
                BPVorgang.SetKey()
                BPVorgang_BelegNr.AsString = vorgangnr
                If BPVorgang.GotoKey Then
                    BPVorgang.Edit()
                    BPVorgang.Fields("RELAND").Value = reland
                    BPVorgang.Post()
                End If
            Else
                If liland <> 0 Then
                    BPVorgang.Indices("Belegnr").Select()
                    BPVorgang.SetKey()
                    BPVorgang_BelegNr.AsString = vorgangnr
                    If BPVorgang.GotoKey Then
                        BPVorgang.Edit()
                        BPVorgang.Fields("LILAND").Value = liland
                        BPVorgang.Post()
                    End If
                End If
            End If
        End If

        Meldung = "Vorgang: " & vorgangnr & " wurde neu angelegt."
        Protokoll.WriteEntryProcedure(Meldung, 999)

        ' The new BelegNr is returned even when some field formulas failed, since those failures
        ' were only logged.
        BPVorgang_Anlegen = vorgangnr
    End Function


End Module
