' Copies article data from the program's own article tables into the OXID shop's MySQL tables. The
' variant-field routine recounts a parent article's variants and derives their minimum and maximum
' price from `oxarticles`. The other two routines build one multi-row INSERT each: tier prices
' into `oxprice2article` and accessories into `oxaccessoire2article`. All three resolve shop ids
' the same way: generated from the record ID when the `UseIDCrypto` parameter is set, otherwise
' read from the configured shop-id field. They move the shared cursors `BPArtikel2` and
' `BPArtikelZusaetze`, and all text values go through `SQLTextWert` before being placed inside
' single-quoted literals.
Imports BpNT
Imports PureComponents.EntrySet
Imports MySql.Data.MySqlClient

Partial Module mdlShopConnectOXID

    ''' <summary>
    ''' Turns Nothing into an empty string and otherwise escapes quotes and backslashes with
    ''' MySqlHelper, so `O'Neil` becomes `O\'Neil`. The caller must still add the surrounding single
    ''' quotes itself.
    ''' </summary>
    Private Function SQLTextWert(Wert As String) As String
        If Wert Is Nothing Then Return ""
        Return MySqlHelper.EscapeString(Wert)
    End Function

    ''' <summary>
    ''' Expects the variants to already exist in `oxarticles`, because the count and the price range
    ''' are both read back from the shop. It leaves `BPArtikel2` positioned on the parent record.
    ''' Only SQL errors in the price step are caught; a missing article or empty shop id ends the
    ''' routine after logging.
    ''' </summary>
    Public Sub OXID_UPDATE_VARFELDER(BPHauptArtNr As String)
        ' https://wiki.oxid-esales.com/index.php@title=OXARTICLES.html
        ' Es müssen die Varianten-Felder aktualisiert werden

        Dim SQLExec As String
        Dim VariantenAnzahl As Long
        Dim dtrowMinMaxPrices As DataRow

        ' Wir prüfen als erstes, ob es einen Artikel mit der oxid gibt
        ' der als Variantenelternartikel erkannt werden kann.
        Dim WShopIDFeld As String = FBHashGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING).ToString
        Dim HauptArtOXID As String
        ' A null parameter counts as False. When True, the parent's shop id is generated from its
        ' record ID plus the `IDCrypto` string instead of being read from a field.
        Dim PruefeAufDoppelteWShopID As Boolean = BooleanNotDBnull(FBHashGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN), False)
        Dim UseIDCrypto As String
        If PruefeAufDoppelteWShopID Then
            UseIDCrypto = StringNOTDBNull(FBHashGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING), "")
        Else
            UseIDCrypto = ""
        End If


        ' The index must be selected before SetKey, so that GotoKey searches by article number.
        BPArtikel2.Indices("Nr").Select()

        BPArtikel2.SetKey()
        BPArtikel2_ArtNr.AsString = BPHauptArtNr
        If Not BPArtikel2.GotoKey Then
            Meldung = "Gravierendes Problem - es soll die Artikelnummer: " & BPHauptArtNr & " als Hauptartikel gefunden werden - die gibt es aber nicht."
            Protokoll.WriteErrorEntry(Meldung)
            Exit Sub
        End If

        ' On the generated-id path no empty check is made; the empty-id abort below only applies
        ' to ids read from the field.
        If PruefeAufDoppelteWShopID Then
            ' Wir nutzen die NEUE Variante der OXID Erstellung, nämlich aus dem VAter dessen viertstelliger Shop-ID + die OXID des Kindartikels
            HauptArtOXID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL2, LongNotDBNull(BPArtikel2.Fields("ID").Value, 0), UseIDCrypto, 1)
        Else
            ' An empty stored shop id is logged at level 999 rather than as an error, and nothing
            ' in the shop is changed.
            HauptArtOXID = StringNOTDBNull(BPArtikel2.Fields(WShopIDFeld).Text, "")
            If HauptArtOXID = "" Then
                Meldung = "Beim Hauptartikel mit der ArtNr: " & BPHauptArtNr & " fehlt eine hinterlegte OXID im Feld: " & WShopIDFeld & " es können keine Anpassungen vorgenommen werden."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                Exit Sub
            End If
        End If

        ' Update der OXVARCOUNT Felder bei Varianten
        ' https://wiki.oxid-esales.com/index.php@title=OXARTICLES.html#OXVARCOUNT
        ' Hier muss als Wert für oxvarstock die Anzahl der Varianten eingetragen werden (z.b. 0)
        SQLExec = "select count(*) as varcount from oxarticles where oxparentid = '" & SQLTextWert(HauptArtOXID) & "';"
        ' Counts every child row regardless of active flag or stock; for example, three variant
        ' rows give oxvarcount = 3.
        VariantenAnzahl = MySQLGetLongVALUE(SQLExec)
        Protokoll.WriteEntryProcedure(SQLExec, 10)

        ' Assigning OXTIMESTAMP to itself keeps MySQL from refreshing it when the column is
        ' defined to auto-update on change.
        SQLExec = "update oxarticles set OXTIMESTAMP=OXTIMESTAMP,oxvarcount = " & VariantenAnzahl.ToString & " where oxid = '" & SQLTextWert(HauptArtOXID) & "';"
        MySQLExecuteSQLNonQuery(SQLExec, False)

        ' The variant count is written before the stock call runs.
        Protokoll.WriteEntryProcedure(SQLExec, 10)
        ' Update des Variantenbestand
        OxVarStock_Setzen(HauptArtOXID)

        ' Jetzt aktualisieren wir den ggfs. vorhandenen Varianten Preisrange
        ' https://wiki.oxid-esales.com/index.php@title=OXARTICLES.html#OXVARMINPRICE

        ' Dabei ist zu beachten, daß entweder der oxprice bei der variante steht - wenn nicht

        SQLExec = "SELECT " & vbNewLine
        ' Each variant's own price is used when it is positive, otherwise the parent's price.
        ' Example: variant prices 10, 0 and 15 with a parent price of 12 give 10, 12 and 15, so
        ' min 10 and max 15.
        SQLExec &= " MIN( IF( `oxarticles`.`oxprice` > 0, `oxarticles`.`oxprice`, `p`.`oxprice` ) ) AS `varminprice`, " & vbNewLine
        SQLExec &= " MAX( IF( `oxarticles`.`oxprice` > 0, `oxarticles`.`oxprice`, `p`.`oxprice` ) ) AS `varmaxprice` " & vbNewLine
        SQLExec &= " FROM oxarticles AS `oxarticles`" & vbNewLine
        ' The join only matches a parent with a positive price. A zero-priced variant under a
        ' zero-priced parent therefore yields NULL, which MIN and MAX ignore.
        SQLExec &= " LEFT JOIN oxarticles AS `p` ON ( `p`.`oxid` = `oxarticles`.`oxparentid` AND `p`.`oxprice` > 0 )" & vbNewLine
        ' Counts only active variants that are not stock-flag 2, or that still have stock. A
        ' variant that itself has variants also needs at least one active, available child;
        ' otherwise the subquery returns NULL and the row drops out.
        SQLExec &= " WHERE (  oxarticles.oxactive = 1   and ( oxarticles.oxstockflag != 2 or ( oxarticles.oxstock + oxarticles.oxvarstock ) > 0  )  and IF( oxarticles.oxvarcount = 0, 1, ( select 1 from oxarticles as art where art.oxparentid=oxarticles.oxid and ( art.oxactive = 1  ) and ( art.oxstockflag != 2 or art.oxstock > 0 ) limit 1 ) )  )" & vbNewLine
        SQLExec &= " AND ( `oxarticles`.`oxparentid` = '" & SQLTextWert(HauptArtOXID) & "' );"

        Protokoll.WriteEntryProcedure(SQLExec, 10)
        ' Loads the result into the `OXMINMAXPRICE` table of `MySQLDataset`, which is read right
        ' below.
        MySQLFillDataset("OXMINMAXPRICE", 310, "", SQLExec, "")
        Try
            ' An aggregate without GROUP BY always returns one row, so Rows(0) exists even when no
            ' variant qualifies; in that case both values are NULL.
            dtrowMinMaxPrices = MySQLDataset.Tables("OXMINMAXPRICE").Rows(0)
            ' NULL becomes an empty string here, so "no qualifying variant" is logged and the
            ' stored price range is left unchanged.
            If StringNOTDBNull(dtrowMinMaxPrices("varminprice"), "").Trim = "" Or StringNOTDBNull(dtrowMinMaxPrices("varmaxprice"), "").Trim = "" Then
                ' Das darf eigentlich nicht passieren - der Hauptartikel hat keine Kindartikel
                ' aktiv geschaltet, obwohl er über die Menge an Datensätzen als "Parent" erkennbar ist
                Protokoll.WriteErrorEntry("Hier stimmt was nicht. Beim Hauptartikel mit der ID: " & HauptArtOXID & " sollten Varianten vorhanden sein - der Artikel wird aber wohl selbst als Variante erkannt. Der 'oxvarminprice' und 'oxvarmaxprice' kann nicht gesetzt werden.")
            Else
                SQLExec = "UPDATE `oxarticles`" & vbNewLine
                SQLExec &= " SET " & vbNewLine
                ' ToString follows the current culture, so a decimal comma is swapped for a dot.
                ' For example, "12,5" is written as '12.5'.
                SQLExec &= " `oxvarminprice` = '" & Replacestr(dtrowMinMaxPrices("varminprice").ToString, ",", ".") & "'," & vbNewLine
                SQLExec &= " `oxvarmaxprice` = '" & Replacestr(dtrowMinMaxPrices("varmaxprice").ToString, ",", ".") & "'" & vbNewLine
                SQLExec &= " WHERE `oxid` = '" & SQLTextWert(HauptArtOXID) & "';"

                Protokoll.WriteEntryProcedure(SQLExec, 10)
                MySQLExecuteSQLNonQuery(SQLExec, False)
            End If
        Catch ex As Exception
            ' Any failure while reading the dataset or running the update is only logged; the
            ' routine still reaches the final log entry.
            Meldung = "Ein Fehler ist aufgetreten beim Versuch den Mindest- und Maximalpreis aller Varianten beim Hauptartikel: " & BPHauptArtNr & " (" & HauptArtOXID & ") zu setzen." & vbNewLine
            Meldung &= ex.Message
            Protokoll.WriteErrorEntry(Meldung)
        End Try

        Protokoll.WriteEntryProcedure("Variantenfelder wurden aktualisiert für Hauptartikel: " & BPHauptArtNr, 10)


    End Sub

    ''' <summary>
    ''' Only inserts: every call adds new rows with fresh ids for the article `BPArtOXID`. Tiers
    ''' come from field-assignment expressions keyed by field name, tier index and price group. An
    ''' evaluation error in any tier ends the routine before anything is sent, so one bad expression
    ''' blocks all tiers of the article.
    ''' </summary>
    Public Sub StaffelPreisÜbertragen(BPArtOXID As String)

        Dim SQLStr As String = ""
        Dim SQLSelectPreisGruppe As String = ""
        Dim AnzahlEinfügungen As Integer = 0
        Dim FZuw As String = ""
        Dim oxAmount As Double = 0.0
        Dim oxAmountTo As Double = 0.0
        Dim oxAddAbs As Double = 0.0
        Dim oxAddPerc As Double = 0.0
        Dim ID As String = ""

        ' Hier sind wir mit dem Artikel auf Kopfebene

        ' Jetzt prüfen wir erst einmal, ob überhaupt Einträge auf Staffelebene vorhanden sind.
        Dim ASPreisMitGruppe As Boolean = CBool(FBHashGetProgrammParameter("ARTIKStaffelpreisMitPriceGroup", FBProgramParameterType.BOOLEAN))

        ' Without price groups, only assignments whose pricegroup is '0' or null are used, and the
        ' INSERT has no group column. With price groups, every group is read, and the license flag
        ' chooses between `netgroupid` and `oxpricegroup`.
        If ASPreisMitGruppe = False Then
            SQLSelectPreisGruppe = "select pricegroup from feldzuweisungen where zieltabelle='oxprice2article' and feldname='oxamount0' and (pricegroup='0' or pricegroup is null)"
            ' Each row of `FBDataset.PREISGRUPPE` drives one pass of the tier loop below. The
            ' query has no DISTINCT, so a group that is listed twice is processed twice.
            FBFillDataset("PREISGRUPPE", 951, "", SQLSelectPreisGruppe, "", Nothing, Nothing)
            Meldung = "Staffelpreise ohne Preisgruppen: " & vbNewLine & SQLSelectPreisGruppe
            SQLStr = "INSERT INTO oxprice2article (oxid,oxshopid,oxartid,oxaddabs,oxaddperc,oxamount,oxamountto,oxtimestamp) VALUES "

        Else
            SQLSelectPreisGruppe = "select pricegroup from feldzuweisungen where zieltabelle='oxprice2article' and feldname='oxamount0' "
            FBFillDataset("PREISGRUPPE", 951, "", SQLSelectPreisGruppe, "", Nothing, Nothing)
            Meldung = "Staffelpreise mit Preisgruppen: " & vbNewLine & SQLSelectPreisGruppe
            If CSProgrammLizenz.StaffelpreiseKundengruppen Then
                SQLStr = "INSERT INTO oxprice2article (oxid,oxshopid,oxartid,oxaddabs,oxaddperc,oxamount,oxamountto,oxtimestamp,netgroupid) VALUES "
            Else
                SQLStr = "INSERT INTO oxprice2article (oxid,oxshopid,oxartid,oxaddabs,oxaddperc,oxamount,oxamountto,oxtimestamp,oxpricegroup) VALUES "
            End If

        End If

        Protokoll.WriteEntryProcedure(Meldung, 10)

        ' The tier index runs from 0 up to `BPAnzahl_Freigeschalteter_Rabattgruppen` inclusive,
        ' and stops at the first tier with no assignment or a zero amount.
        For Each zeile As DataRow In FBDataset.Tables("PREISGRUPPE").Rows
            ' Von links nach rechts feststellen, wann der Staffelpreis endet.

            For AnzahlPreisVorhandenProRabattgruppe As Integer = 0 To BPAnzahl_Freigeschalteter_Rabattgruppen
                ' An empty assignment for `oxamountN` means this group has no further tiers; only
                ' the inner loop ends, and the next group is still processed.
                FZuw = HashGetFeldzuweisung("oxprice2article.oxamount" & AnzahlPreisVorhandenProRabattgruppe.ToString, zeile("PRICEGROUP").ToString)
                Meldung = "Feldzuweisung für oxprice2article.oxamount" & AnzahlPreisVorhandenProRabattgruppe.ToString & " lautet: " & FZuw
                Protokoll.WriteEntryProcedure(Meldung, 10)
                If FZuw = "" Then
                    Exit For
                Else
                    oxAmount = 0.0
                    Try
                        ' A null result from the expression becomes 0, which ends the tiers of
                        ' this group below.
                        oxAmount = DoubleNOTDBNull(LL19.LL.EvaluateExpression(FZuw, False), 0)
                    Catch ex As Exception
                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für OXAMOUNT" & AnzahlPreisVorhandenProRabattgruppe.ToString & " zu machen. " & vbNewLine
                        Meldung &= "Das Zielfeld ist vom Typ: DOUBLE" & vbNewLine
                        Meldung &= "Die Zuweisung lautet: *" & FZuw & "*" & vbNewLine
                        Meldung &= "Die Fehlermeldung lautet: " & ex.Message
                        Protokoll.WriteErrorEntry(Meldung)
                        Exit Sub
                    End Try

                    If oxAmount = 0 Then
                        ' Das bedeutet daß kein Datum vorhanden ist und wir brechen hier ab.
                        Exit For
                    End If
                    ' Anfangsbetrag steht jetzt in oxAmount.

                    ' Jetzt setzen wir auch oxAmountTo auf 99999999 - das wird dann irgendwann überschrieben mit dem bis Menge.
                    FZuw = HashGetFeldzuweisung("oxprice2article.oxamountto" & AnzahlPreisVorhandenProRabattgruppe.ToString, zeile("PRICEGROUP").ToString)
                    ' A missing bis-amount assignment also ends the group's tiers. A bis amount
                    ' that evaluates to 0 is instead opened up: for example, tier 10 with to = 0
                    ' becomes 10 to 9999999.
                    If FZuw = "" Then
                        Exit For
                    End If

                    oxAmountTo = 0.0
                    Try
                        oxAmountTo = DoubleNOTDBNull(LL19.LL.EvaluateExpression(FZuw, False), 0)
                    Catch ex As Exception
                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für OXAMOUNTTO" & AnzahlPreisVorhandenProRabattgruppe.ToString & " zu machen. " & vbNewLine
                        Meldung &= "Das Zielfeld ist vom Typ: DOUBLE" & vbNewLine
                        Meldung &= "Die Zuweisung lautet: *" & FZuw & "*" & vbNewLine
                        Meldung &= "Die Fehlermeldung lautet: " & ex.Message
                        Protokoll.WriteErrorEntry(Meldung)
                        Exit Sub
                    End Try
                    If oxAmountTo = 0 Then
                        ' Bis-Menge auf den Maximalwert setzen
                        oxAmountTo = 9999999
                    End If
                    ' Bisbetrag steht jetzt in oxAmountTo

                    FZuw = HashGetFeldzuweisung("oxprice2article.oxaddabs" & AnzahlPreisVorhandenProRabattgruppe.ToString, zeile("PRICEGROUP").ToString)

                    ' Unlike the amount fields, the `oxaddabs` and `oxaddperc` assignments are not
                    ' checked for being empty before evaluation; a null result becomes 0.
                    oxAddAbs = 0.0
                    Try
                        oxAddAbs = DoubleNOTDBNull(LL19.LL.EvaluateExpression(FZuw, False), 0)
                    Catch ex As Exception
                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für OXADDABS" & AnzahlPreisVorhandenProRabattgruppe.ToString & " zu machen. " & vbNewLine
                        Meldung &= "Das Zielfeld ist vom Typ: DOUBLE" & vbNewLine
                        Meldung &= "Die Zuweisung lautet: *" & FZuw & "*" & vbNewLine
                        Meldung &= "Die Fehlermeldung lautet: " & ex.Message
                        Protokoll.WriteErrorEntry(Meldung)
                        Exit Sub
                    End Try
                    ' Abso steht jetzt in oxAddAbs

                    FZuw = HashGetFeldzuweisung("oxprice2article.oxaddperc" & AnzahlPreisVorhandenProRabattgruppe.ToString, zeile("PRICEGROUP").ToString)
                    oxAddPerc = 0.0
                    Try
                        oxAddPerc = DoubleNOTDBNull(LL19.LL.EvaluateExpression(FZuw, False), 0)
                    Catch ex As Exception
                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für OXADDPERC" & AnzahlPreisVorhandenProRabattgruppe.ToString & " zu machen. " & vbNewLine
                        Meldung &= "Das Zielfeld ist vom Typ: DOUBLE" & vbNewLine
                        Meldung &= "Die Zuweisung lautet: *" & FZuw & "*" & vbNewLine
                        Meldung &= "Die Fehlermeldung lautet: " & ex.Message
                        Protokoll.WriteErrorEntry(Meldung)
                        Exit Sub
                    End Try
                    ' Percentage steht jetzt in oxAddPerc.

                    If oxAddAbs < 0.0 Then
                        ' Negativpreise sind nicht übertragbar.
                        Meldung = "Der Endbetrag in der Rabattstaffel " & AnzahlPreisVorhandenProRabattgruppe.ToString & " für den Artikel wäre negativ." & vbNewLine
                        Meldung &= "Der Wert wird NICHT übernommen."
                        Protokoll.WriteErrorEntry(Meldung)
                    ElseIf oxAddAbs = 0.0 And oxAddPerc = 0.0 Then
                        ' Auch Werte KOMPLETT ohne Reishöhe sind nicht erwünscht.
                    Else
                        ' A row is reached only when `oxAddAbs` is not negative and at least one
                        ' of abs or perc is nonzero. Skipped tiers do not stop the loop. The GUID
                        ' without dashes gives a 32-character id.
                        ID = System.Guid.NewGuid.ToString().Replace("-", "")

                        ' Wir sind hier innerhalb des Preis-Loops !!!!!!!!!!!

                        SQLStr &= "( "
                        SQLStr &= "'" & ID & "',"
                        SQLStr &= "'" & OXBasisShopID & "',"
                        SQLStr &= "'" & SQLTextWert(BPArtOXID) & "',"
                        ' Decimal commas from culture-dependent ToString are replaced with dots.
                        ' For example, 1234.5 printed as "1234,5" is written as 1234.5.
                        SQLStr &= Replacestr(oxAddAbs.ToString, ",", ".") & ","
                        SQLStr &= Replacestr(oxAddPerc.ToString, ",", ".") & ","
                        SQLStr &= Replacestr(oxAmount.ToString, ",", ".") & ","
                        SQLStr &= Replacestr(oxAmountTo.ToString, ",", ".") & ","
                        SQLStr &= "NOW()"
                        ' With the license flag, group "0" stores '' and other groups store
                        ' 'oxidprice' plus the lowercased group, so group "A" gives 'oxidpricea'.
                        ' Without the flag, "0" stores NULL and other groups store the group text
                        ' unchanged.
                        If ASPreisMitGruppe Then
                            If CSProgrammLizenz.StaffelpreiseKundengruppen Then
                                If zeile("PRICEGROUP").ToString = "0" Then
                                    SQLStr &= ",''"
                                Else
                                    ' Neu mit Kleinbuchstaben
                                    Dim PGruppe As String = zeile("PRICEGROUP").ToString.ToLower
                                    SQLStr &= ",'oxidprice" & SQLTextWert(PGruppe) & "'"
                                End If
                            Else
                                ' Wahrscheinlich haben wir noch gar keine Tabelle !!!!
                                If zeile("PRICEGROUP").ToString = "0" Then
                                    SQLStr &= ",NULL"
                                Else
                                    SQLStr &= ",'" & SQLTextWert(zeile("PRICEGROUP").ToString) & "'"
                                End If
                            End If
                        End If
                        ' Every tuple ends with a comma; the last one is removed just before
                        ' execution.
                        SQLStr &= "),"

                        AnzahlEinfügungen += 1
                    End If
                End If
            Next
            ' Habe alle Rabattgruppen durch, alle in einem Insert - kein Bedarf einzeln nachzuforschen ob etwas vorhanden wäre.

        Next

        ' Nur dann ausführen wenn überhaupt Staffelpreise vorhanden sind.
        If AnzahlEinfügungen = 0 Then
            ' Sends no statement when every tier was skipped or none existed.
            Exit Sub
        End If

        If Not SQLStr.EndsWith(",") Then
            Exit Sub
        End If
        Protokoll.WriteEntryProcedure("Staffelpreise: " & vbNewLine & SQLStr, 10)
        ' Strips the trailing comma after logging, so the logged text still shows it.
        SQLStr = Left(SQLStr, SQLStr.Length - 1)
        MySQLExecuteSQLNonQuery(SQLStr, False)

    End Sub

    ''' <summary>
    ''' Walks the accessory rows of `BPArtNr` in `BPArtikelZusaetze`. For each row it loads the
    ''' row's variables for the expression engine and evaluates one global yes/no assignment. If the
    ''' answer is yes, it looks up the accessory article in `BPArtikel2` to get its shop id.
    ''' Accepted accessories become tuples of a single INSERT linking accessory (`oxobjectid`) to
    ''' article (`oxarticlenid`).
    ''' </summary>
    Public Sub ArtikZubehoerUebertragen(BPArtNr As String, BPArtOXID As String, ByVal BenötigteZuweisungsVariablen As HashSet(Of String))
        'https://wiki.oxid-esales.com/index.php@title=OXACCESSOIRE2ARTICLE.html
        Dim ÜbertragungDesZubehörsGewünscht As Boolean = False
        ' The same assignment, with an empty group, decides for every accessory row; it is
        ' evaluated per row after that row's variables are loaded.
        Dim FZuw As String = HashGetFeldzuweisung("oxaccessoire2article.artikzubehoeruebernehmen", "")
        Dim SQLStr As String = ""
        Dim ID As String = ""
        Dim AnzahlEinfügungen As Integer = 0
        Dim WShopIDFeld As String = FBHashGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING).ToString
        Dim DatenbankZusatzID As String = ""
        Dim Sortierung As Integer = 0

        Dim PruefeAufDoppelteWShopID As Boolean = BooleanNotDBnull(FBHashGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN), False)
        Dim UseIDCrypto As String
        If PruefeAufDoppelteWShopID Then
            UseIDCrypto = StringNOTDBNull(FBHashGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING), "")
        Else
            UseIDCrypto = ""
        End If

        Protokoll.WriteEntry("Es wird das Zubehör zum Artikel: " & BPArtNr & " geprüft.", 999)


        SQLStr = "Insert into oxaccessoire2article (oxid,oxobjectid,oxarticlenid,oxsort,oxtimestamp) values "

        ' Falls die Zubehörtabelle geRANGEt ist, wird der Range jetzt aufgehoben.
        If BPArtikelZusaetze.IsRanged Then BPArtikelZusaetze.CancelRange()

        ' Sichert davor ab, dass BPARTIKZUBEHOERnr in einer anderen Subroutine als 1 gesetzt wird.
        BPArtikelZusaetze.First()

        ' The range is cleared and the cursor reset before selecting the index, so the key search
        ' sees the whole table.
        BPArtikelZusaetze.Indices("ZArtNr").Select()
        BPArtikelZusaetze.SetKey()

        BPArtikelZusaetze.Fields("ZartNr").AsString = BPArtNr
        ' Searching on only the first key field lets GotoKey land on the first row of this
        ' article. The loop then walks forward through the index while ZartNr still matches.
        BPArtikelZusaetze.KeyFieldCount = 1
        If Not BPArtikelZusaetze.GotoKey Then
            ' Das ist nicht schlimm, da kann nichts übertragen werden.
            Protokoll.WriteEntry("Der Artikel: " & BPArtNr & " hat kein Zubehör - hier wird nichts übertragen.", 999)
            Exit Sub
        End If

        ' ########################################################################################
        ' ########################################################################################
        ' ########################################################################################
        ' ########################################################################################
        ' Wir sind hier beim Kopfausgang, also außerhalb Varianten.

        Do While BPArtikelZusaetze.Fields("ZartNR").Text = BPArtNr And Not BPArtikelZusaetze.Eof

            ' LL Variablen holen
            LL_GetVariables_From_BP("ARTIKELZUSAETZE", "ARTIKELZUSAETZE", True, BenötigteZuweisungsVariablen, False, False)


            Protokoll.WriteEntry("Das Zubehör mit der ArtNr: " & StringNOTDBNull(BPArtikelZusaetze.Fields("artnr").Text, "") & " wird geprüft.", 999)
            ' A failed evaluation skips only this accessory; the jump target still advances the
            ' cursor.
            Try
                ÜbertragungDesZubehörsGewünscht = CBool(LL19.LL.EvaluateExpression(FZuw, False))
            Catch ex As Exception
                Meldung = "Ein Fehler ist aufgetreten beim Versuch herauszufinden, ob zu diesem Artikel Zubehör zugewiesen werden soll (es wird nun NICHT zugewiesen!): " & ex.Message
                Protokoll.WriteErrorEntry("Artik_Zubehoer_Uebertragen:" & Meldung)
                GoTo NächstesZubehör
            End Try

            If ÜbertragungDesZubehörsGewünscht Then

                Protokoll.WriteEntry("Das Zubehör mit der Artikelnummer: " & StringNOTDBNull(BPArtikelZusaetze.Fields("ArtNr").Text, "") & " soll übernommen werden.", 999)

                ' Er soll übertragen werden - jetzt müssen wir noch die ZubehörOXID finden.
                BPArtikel2.Indices("Nr").Select()
                ' Repositions the shared `BPArtikel2` cursor onto the accessory article, so any
                ' caller relying on its position will find it moved.
                BPArtikel2.SetKey()
                BPArtikel2_ArtNr.AsString = StringNOTDBNull(BPArtikelZusaetze.Fields("artnr").Text, "")
                If Not BPArtikel2.GotoKey Then
                    Meldung = "Gravierendes Problem - es soll die Zubehörartikelnummer: " & StringNOTDBNull(BPArtikelZusaetze.Fields("ZartNr").Text, "") & " beim Artikel hinzugefügt werden - die Nummer existiert aber nicht."
                    Protokoll.WriteErrorEntry(Meldung)
                    GoTo NächstesZubehör
                Else
                    ' Uses the same two-way id derivation as the parent routine, but applied to
                    ' the accessory's own record ID.
                    If PruefeAufDoppelteWShopID Then
                        ' Hier wird NICHT der Hauptartikel als Parentartikel angesprochen
                        DatenbankZusatzID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL2, CLng(BPArtikel2.Fields("id").Value), UseIDCrypto, 1)
                    Else
                        DatenbankZusatzID = StringNOTDBNull(BPArtikel2.Fields(WShopIDFeld).Text, "")
                    End If
                    Try
                        ' ZeilenNr becomes `oxsort`; a value that cannot be converted gives sort 0
                        ' instead of aborting.
                        Sortierung = IntegerNotDBNull(BPArtikelZusaetze.Fields("ZeilenNr").Value, 0)
                    Catch ex As Exception
                        Sortierung = 0
                    End Try
                    ' An accessory without a shop id is logged and skipped; the other accessories
                    ' are still collected.
                    If DatenbankZusatzID = "" Then
                        Protokoll.WriteEntry("Beim Zubehörartikel: " & StringNOTDBNull(BPArtikelZusaetze.Fields("artnr").Text, "") & " ist keine OXID hinterlegt - das Zubehör kann nicht übernommen werden.", 999)
                        GoTo NächstesZubehör
                    End If

                End If

                ID = System.Guid.NewGuid.ToString().Replace("-", "")

                SQLStr &= "( "
                SQLStr &= "'" & ID & "',"
                ' `oxobjectid` holds the accessory's shop id and `oxarticlenid` the article it
                ' belongs to.
                SQLStr &= "'" & SQLTextWert(DatenbankZusatzID) & "',"
                SQLStr &= "'" & SQLTextWert(BPArtOXID) & "',"
                SQLStr &= Sortierung.ToString & ","
                SQLStr &= "NOW()"
                SQLStr &= "),"

                AnzahlEinfügungen += 1
            Else
                Protokoll.WriteEntry("Das Zubehör mit der Artikelnummer: " & StringNOTDBNull(BPArtikelZusaetze.Fields("ArtNr").Text, "") & " soll nicht übernommen werden.", 999)
            End If

' Every path, skips included, passes through this Next; without it the loop would stay on the same
' row forever.
NächstesZubehör:
            BPArtikelZusaetze.Next()
        Loop

        ' Sends no statement when no accessory was accepted.
        If AnzahlEinfügungen = 0 Then
            Exit Sub
        End If
        If Not SQLStr.EndsWith(",") Then
            Exit Sub
        End If
        ' Removes the final comma before logging and running the combined INSERT.
        SQLStr = Left(SQLStr, SQLStr.Length - 1)
        Protokoll.WriteEntryProcedure("Zubehör: " & vbNewLine & SQLStr, 10)

        MySQLExecuteSQLNonQuery(SQLStr, False)


    End Sub


End Module
