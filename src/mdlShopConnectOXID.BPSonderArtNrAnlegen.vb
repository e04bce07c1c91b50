' Connects the BpNT business objects with the OXID shop MySQL database, sharing module-level state
' such as Meldung, Protokoll, MySQLDataset and the BP table objects. BPSonderArtNr_Anlegen loads
' one shop order with its joined country and payment rows into MySQLDataset and finds the matching
' process by "SCO:" plus the order id. It then evaluates List & Label formulas against that row to
' get an article number, quantity and price, and appends them as a new position. CheckSeoDaten
' adds missing oxobject2seodata rows in batches. The two "auf_leer_prüfen" subs give every record
' with an empty shop-id selection field a fresh GUID. CheckOXTabellenFelder makes sure a column
' and two indices exist.
Imports BpNT
Imports combit.ListLabel19


Partial Module mdlShopConnectOXID
    ''' <summary>
    ''' Returns "-1" on any failure, "ARCHIV:" plus the archive document number when the process is
    ''' already archived, and "OHNE_SONDERARTNR" when the formula yields an empty number. Otherwise
    ''' it returns the article number, which also happens when that number is already a position of
    ''' the process.
    ''' </summary>
    Public Function BPSonderArtNr_Anlegen(ByVal SonderNummer As Integer, ByVal OxOrderID As String, ByVal SonderArtNr_FX As String, ByVal SonderArtMenge_FX As String, ByVal SonderArtPreis_FX As String, Optional ByVal OXOrderNr As String = "") As String
        Dim Text As String
        ' OXOrderNr only changes the wording of the log line; every lookup below uses OxOrderID.
        If Not OXOrderNr = "" Then
            Meldung = "--------------   SonderArtikelNummer " & SonderNummer.ToString & " für Bestellnummer:" & OXOrderNr & " prüfen   --------------"
        Else
            Meldung = "--------------   SonderArtikelNummer" & SonderNummer.ToString & ", OrderID:" & OxOrderID.ToUpper & " prüfen   --------------"
        End If

        Protokoll.WriteEntry(Meldung, 999)

        ' Each column is aliased with its table prefix so names stay unique across the joins.
        ' oxcountry is joined twice, as billing (_RE) and delivery (_LI), so a country field
        ' OXTITLE appears as oxcountry_OXTITLE_RE and oxcountry_OXTITLE_LI.
        Dim Sql As String = "Select " & vbNewLine
        For Each feldBez In OXorderFeldnamenListe
            Sql &= " `oxorder`.`" & feldBez & "` as oxorder_" & feldBez & "," & vbNewLine
        Next

        For Each feldBez In OXCountryFeldnamenListe
            Sql &= " `oxcountry_RE`.`" & feldBez & "` as oxcountry_" & feldBez & "_RE," & vbNewLine
        Next
        For Each feldBez In OXCountryFeldnamenListe
            Sql &= " `oxcountry_LI`.`" & feldBez & "` as oxcountry_" & feldBez & "_LI," & vbNewLine
        Next
        For Each feldBez In OXpaymentsFeldnamenListe
            Sql &= " `oxpayments`.`" & feldBez & "` as oxpayments_" & feldBez & "," & vbNewLine
        Next
        ' MAX together with the GROUP BY on oxorder.OXID collapses the join to one row per order
        ' while still yielding the payment value column.
        Sql &= " MAX(CONVERT(DECODE(`oxuserpayments`.`OXVALUE`, 'YOUR_OXID_CONFIG_KEY') using utf8)) AS `PAYMENTVALUE_RE`" & vbNewLine


        Sql &= " FROM"
        Sql &= " `oxorder`" & vbNewLine
        Sql &= " LEFT OUTER JOIN `oxcountry` `oxcountry_RE` ON (`oxorder`.`oxbillcountryid` = `oxcountry_RE`.`OXID`)" & vbNewLine
        Sql &= " LEFT OUTER JOIN `oxcountry` `oxcountry_LI` ON (`oxorder`.`OXDELCOUNTRYID` = `oxcountry_LI`.`OXID`)" & vbNewLine
        Sql &= " LEFT OUTER JOIN `oxpayments` ON (`oxorder`.`OXPAYMENTTYPE` = `oxpayments`.`oxid`)" & vbNewLine
        Sql &= " LEFT OUTER JOIN `oxuserpayments` ON (`oxorder`.`OXPAYMENTID` = `oxuserpayments`.`OXID`)" & vbNewLine

        Sql &= " Where "

        ' Nothing becomes an empty id, and backslashes and single quotes are doubled so the value
        ' stays inside the MySQL literal, e.g. O'1 becomes 'O''1'.
        Sql &= " oxorder.oxid='" & If(OxOrderID, "").Replace("\", "\\").Replace("'", "''") & "' GROUP BY `oxorder`.`OXID`;"

        If IsIde() Then
            Protokoll.WriteEntryProcedure(Sql, 999)
        End If
        ' If the order cannot be loaded, the function stops before touching any BP table.
        If MySQLFillDataset("oxorder", MySQLDataAdapter_OXOrder, "", Sql, "") = False Then
            Text = "-1"
            Return Text
        End If

        ' Vorgang Archiv
        BPVorgangarchiv.Indices("WShopId").select()
        BPVorgangarchiv.SetKey()
        BPVorgangarchiv.KeyFieldCount = 1
        BPVorgangarchiv.Fields("WshopID").AsString = "SCO:" & OxOrderID
        If BPVorgangarchiv.GotoKey Then
            Dim ArchivBelegnr As String = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
            Meldung = "SonderArtikelnummer: " & SonderNummer.ToString & " Soll beim Vorgang: " & OxOrderID & " hinzugefügt werden - der Vorgang ist aber schon im Archiv (" & ArchivBelegnr & ")"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Return "ARCHIV:" & ArchivBelegnr
        End If

        BPVorgang.Indices("WShopId").select()
        BPVorgang.SetKey()
        BPVorgang.KeyFieldCount = 1
        BPVorgang.Fields("WshopID").AsString = "SCO:" & OxOrderID
        ' Without an active process carrying the same "SCO:" key there is no document to add the
        ' position to.
        If Not BPVorgang.GotoKey Then
            Meldung = "Es kann kein Vorgang mit der WebshopID: " & OxOrderID & " gefunden werden - die SonderArtNr: " & SonderNummer.ToString & " kann nicht hinzugefügt werden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Return "-1"
        End If

        Dim BelegNr As String = StringNOTDBNull(BPVorgang_BelegNr.Text, "")

        ' Takes the first row, which under the GROUP BY is the single row for this order.
        Dim DBRow As System.Data.DataRow = MySQLDataset.Tables("oxorder").Rows(0)
        ' Alle Variablen löschen und danach laden:
        LL19.LL.Variables.Clear()
        LL19.LL.Variables.AddFromDataRow(DBRow)
        LL_Define_Fields("ALLEFELDER", True)

        Dim Artnr As String
        Try
            ' EvaluateExpression returns an object that VB converts implicitly to the target type.
            ' A formula error or a result that cannot be converted, such as text for ArtMenge,
            ' raises inside the Try and ends with "-1".
            Artnr = LL19.LL.EvaluateExpression(SonderArtNr_FX, True)
        Catch ex As Exception
            Meldung = "(SonderArtNr: & " & SonderNummer.ToString & "): " & vbNewLine & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End Try
        ' An empty article number is not an error: the caller gets a marker so the order can
        ' proceed without this special article.
        If Artnr = "" Then
            Meldung = "Die Formel für die Sonderartikelnummer: " & SonderNummer.ToString & " ergibt eine leere Artikelnummer!"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Return "OHNE_SONDERARTNR"
        End If

        Dim ArtMenge As Double
        Try
            ArtMenge = LL19.LL.EvaluateExpression(SonderArtMenge_FX, True)
        Catch ex As Exception
            Meldung = "(SonderArtMenge: & " & SonderNummer.ToString & "): " & vbNewLine & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End Try

        Dim ArtPreis As Double
        Try
            ArtPreis = LL19.LL.EvaluateExpression(SonderArtPreis_FX, True)
        Catch ex As Exception
            Meldung = "(SonderArtPreis: & " & SonderNummer.ToString & "): " & vbNewLine & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End Try

        ' The two-field key of article number and document number detects an existing position.
        ' Running the function twice for the same order therefore adds the article only once and
        ' returns it both times.
        BPVorgangPosition.Indices("ArtNr").Select()
        BPVorgangPosition.SetKey()
        BPVorgangPosition.KeyFieldCount = 2
        BPVorgangposition_ArtNr.AsString = Artnr
        BPVorgangposition_Belegnr.AsString = BelegNr
        If BPVorgangPosition.GotoKey Then
            Meldung = "Die Sonderartikelnummer: " & Artnr & " gibt es im Vorgang: " & BelegNr & " bereits. Sie wird nicht erneut hinzugefügt."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Return Artnr
        End If


        Dim Einheit As String
        ' The unit comes from the article master; an article number that has no master record is
        ' added with the unit "Stück".
        BPArtikel.Indices("Nr").select()
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = Artnr
        If BPArtikel.GotoKey Then
            Einheit = StringNOTDBNull(BPARTIKEL_EINH.Text, "")
        Else
            Einheit = "Stück"
        End If
        Meldung = "Beim Beleg: " & BelegNr & " wird die ArtNr: " & Artnr & " mit der Menge: " & ArtMenge.ToString & " hinzugefügt."
        Protokoll.WriteEntryProcedure(Meldung, 999)

        ' The process is opened for editing through the special object. The position is added,
        ' then put back into edit mode so its price can be set, and every failure cancels both the
        ' position and the process.
        BPSpecialObjectVorgangAnlegen = BPapp.GetSpecialObject(SpecialObjects.soVorgang)
        Try
            BPSpecialObjectVorgangAnlegen.Edit(BelegNr)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Editieren vom Vorgang: " & BelegNr & vbNewLine & ex.Message
            Protokoll.WriteErrorEntry("BPSonderArtNr_Anlegen: " & Meldung & " - " & ex.Message)
            Return "-1"
        End Try
        BPSpecialObjectVorgangAnlegen.Positionen.Add(ArtMenge, Einheit, Artnr)
        Try
            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Edit()
        Catch ex As Exception
            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Cancel()
            BPSpecialObjectVorgangAnlegen.Cancel()
            Meldung = "Die gerade angelegte Position kann nicht editiert werden. (Preis setzen) " & ex.Message
            Protokoll.WriteErrorEntry("BPSonderArtNr_Anlegen:" & Meldung)
            Return "-1"
        End Try
        ' The unit price field EPr is edited through its amount object. IstBrutto decides whether
        ' ArtPreis is written as the gross or the net total, and Save pushes that value back into
        ' the position before it is posted.
        BPBetragGrp = CType(BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Fields("EPr").GetEditObject(EditTyp.etBetrag), AutoBetragGrp)
        If BPBetragGrp.IstBrutto Then
            BPBetragGrp.GesBrutto = ArtPreis
            Try
                Protokoll.WriteEntryProcedure("Als Preis dieser Sonderartikelnummer wurde der Bruttopreis gesetzt: " & ArtPreis.ToString, 999)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Eigentlich sollte hier der Bruttopreis der Sonderartikelnummer aufgelistet werden - es gab aber den Fehler: " & ex.Message)
            End Try
        Else
            BPBetragGrp.GesNetto = ArtPreis
            Try
                Protokoll.WriteEntryProcedure("Als Preis dieser Sonderartikelnummer wurde der Nettopreis gesetzt: " & ArtPreis.ToString, 999)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Eigentlich sollte hier der Nettopreis der Sonderartikelnummer aufgelistet werden - es gab aber den Fehler: " & ex.Message)
            End Try
        End If
        BPBetragGrp.Save()
        Try
            ' The position must be posted before the process itself; a failure at either stage
            ' cancels what is still open.
            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Post()
        Catch ex As Exception
            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Cancel()
            BPSpecialObjectVorgangAnlegen.Cancel()
            Protokoll.WriteErrorEntry("BGWBestellungVorgangEinzel: Abbruch wegen: " & ex.Message)
            Return "-1"
        End Try
        BPBetragGrp = Nothing

        Try
            BPSpecialObjectVorgangAnlegen.Post()
        Catch ex As Exception
            BPSpecialObjectVorgangAnlegen.Cancel()
            Protokoll.WriteErrorEntry("BGWBestellungVorgangEinzel: Abbruch wegen: " & ex.Message)
            Return "-1"
        End Try
        Return Artnr
    End Function

    ''' <summary>
    ''' Maps the source name to its OXID table. The right outer join with "IS NULL" selects the ids
    ''' in that table that have no oxobject2seodata row yet, and each is inserted with the base shop
    ''' id, language 0 and empty keywords and description.
    ''' </summary>
    Public Sub CheckSeoDaten(ByVal Quelltabelle As String)
        'Ab Version 5.6.8.1 muss in der Tabella oxobject2seodata, zu jedem oxid in oxarticles oxcategories, oxmanufacturers auch ein Eintrag gesetzt sein.
        Dim TableNameShopware As String = ""
        Dim zaehler As Integer = 0
        Select Case Quelltabelle
            Case "ARTIKEL"
                TableNameShopware = "oxarticles"
            Case "ARTIKELKATEGORIEN"
                TableNameShopware = "oxcategories"
            Case "HERSTELLER"
                TableNameShopware = "oxmanufacturers"
        End Select
        Dim strSql As String = "SELECT oxobject2seodata.oxobjectid, "
        strSql &= TableNameShopware & ".oxid"
        strSql &= " from oxobject2seodata Right Outer Join "
        strSql &= TableNameShopware & " on (oxobject2seodata.oxobjectid = " & TableNameShopware & ".oxid)"
        strSql &= " where oxobject2seodata.oxobjectid IS NULL"

        MySQLFillDataset("oxobject2seodata", MySQLDataAdapter_OXObject2seodata, "", strSql, "")

        strSql = "Insert into oxobject2seodata (oxobjectid,oxshopid,oxlang,oxkeywords,oxdescription) values "
        ' Keeps the bare INSERT prefix so the statement can be reset after each executed batch.
        Dim strSql_Anfang As String = strSql
        For Each row As System.Data.DataRow In MySQLDataset.Tables("oxobject2seodata").Rows
            Select Case Quelltabelle
                Case "ARTIKEL", "ARTIKELKATEGORIEN", "HERSTELLER"
                    zaehler += 1
                    strSql &= "('" & row("oxid").ToString.Replace("\", "\\").Replace("'", "''") & "','" & OXBasisShopID & "',0,'','')" & ","
            End Select
            ' Every 100 collected rows, the trailing comma is cut and the multi-row INSERT is
            ' executed. With 250 missing ids, statements run at rows 100 and 200, and the last 50
            ' are sent after the loop.
            If (zaehler Mod 100) = 0 Then
                If strSql.EndsWith(",") Then
                    strSql = Left(strSql, strSql.Length - 1)
                    MySQLExecuteSQLNonQuery(strSql, False)
                    strSql = strSql_Anfang
                End If
                zaehler = 0
            End If
        Next
        ' Sends the remaining rows. With no missing ids the statement still ends in "values ", has
        ' no comma and is not executed.
        If strSql.EndsWith(",") Then
            strSql = Left(strSql, strSql.Length - 1)
            MySQLExecuteSQLNonQuery(strSql, False)
        End If
    End Sub
    Public Sub BPArtikelkategorien_WShopSelFeld_auf_leer_prüfen()
        ' The name of the selection field comes from a program parameter and is placed directly
        ' into the filter and field access below.
        Dim BPARTKATSelFeld_WSHOPID As String = FBGetProgrammParameter("BPARTKATSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Meldung = "Artikelkategorie: Selektionfeld für SCOWSHOPID:" & BPARTKATSelFeld_WSHOPID
        Protokoll.WriteEntry(Meldung, 999)

        BPArtikelkategorien.Indices("Nr").select()
        BPArtikelkategorien.First()
        ' The filter is switched off before it is replaced and switched on again, so the new
        ' expression takes effect. It is cleared at the end so later code sees the whole table.
        If BPArtikelkategorien.Filtered Then BPArtikelkategorien.Filtered = False
        BPArtikelkategorien.Filter = BPARTKATSelFeld_WSHOPID & " is null or " & BPARTKATSelFeld_WSHOPID & " = ''"
        BPArtikelkategorien.Filtered = True

        While BPArtikelkategorien.Eof = False
            BPArtikelkategorien_Edit()
            ' Guid.NewGuid without hyphens gives a 32-character hexadecimal id, unique per
            ' category.
            BPArtikelkategorien.Fields(BPARTKATSelFeld_WSHOPID).Text = Guid.NewGuid.ToString.Replace("-", "")
            BPArtikelkategorien.Post()
            BPArtikelkategorien.Next()
        End While

        BPArtikelkategorien.Filter = ""
        BPArtikelkategorien.Filtered = False
    End Sub
    Public Sub BPArtikel_WShopSelFeld_auf_leer_prüfen()

        Dim BPARTSelFeld_WSHOPID As String = FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim SelFeldID As String
        Dim VarianteZAEHLER As Integer = 0

        Meldung = "Artikel: Selektionfeld für SCOWSHOPID:" & BPARTSelFeld_WSHOPID
        Protokoll.WriteEntry(Meldung, 999)

        ' Stores the VarFlags field object in the module-level variable for use by other code.
        BPARTIKEL_VARFLAGS = BPArtikel.Fields("VarFlags")
        Protokoll.WriteEntry("Bei allen Variantenartikeln im büro+ wird geprüft, dass die individuelle Selektionen haben dürfen.", 10)
        Dim DurchlaufZaehler = 0
        Meldung = "Bei insgesamt " & DurchlaufZaehler.ToString & " Artikeln wurden bei " & VarianteZAEHLER & " Artikeln der Haken gesetzt, dass dieser Artikel separate Selektionsfelder haben darf."
        Protokoll.WriteEntry(Meldung, 10)


        BPArtikel.Indices("Nr").select()

        BPArtikel.First()
        If BPArtikel.Filtered Then BPArtikel.Filtered = False
        BPArtikel.Filter = BPARTSelFeld_WSHOPID & " is null or " & BPARTSelFeld_WSHOPID & " = ''"
        BPArtikel.Filtered = True
        Do While BPArtikel.Eof = False
            ' Records for which BPArtikel_Edit returns a non-empty string are left unchanged, but
            ' Next still moves on to the following record.
            If BPArtikel_Edit() = "" Then
                SelFeldID = Guid.NewGuid.ToString.Replace("-", "")
                BPArtikel.Fields(BPARTSelFeld_WSHOPID).Text = SelFeldID
                BPArtikel.Post()
                Protokoll.WriteEntryProcedure("Artikel: " & StringNOTDBNull(BPARTIKEL_ARTNR.Text, "") & " - " & SelFeldID, 999)
            End If
            Try
                ' Exceptions thrown while moving to the next record are discarded, and the loop
                ' continues testing Eof.
                BPArtikel.Next()
            Catch ex As Exception

            End Try


        Loop
        BPArtikel.Filter = ""
        BPArtikel.Filtered = False

    End Sub
    Public Sub CheckOXTabellenFelder()
        'Folgende Prüfungen/Anpassungen von Tabellen und Indizes werden als Schwerpunkt vorgenommen:
        'Prüfen ob Tableeigenschat vorhanden....existiert sie nicht wird sie erstellt.
        If FBExistsField("Feldzuweisungen", "PRICEGROUP", Nothing, True) = False Then
            ' The update runs only when the column has just been created, so existing
            ' oxprice2article assignments receive the default group 'A' exactly once.
            If FBCreateTableField("Feldzuweisungen", "PRICEGROUP", FBFeldtypen.TEXT, True, 1, False, Nothing) = True Then
                Dim strSqlupdate As String = "Update Feldzuweisungen set Pricegroup='A' where zieltabelle='oxprice2article';"
                Dim fehler As String = ""
                FBExecuteSQLNonQuery(strSqlupdate, Nothing, fehler)
            End If

        End If
        ' Indexes the shop-id and article-number columns of the sync tables that are used for
        ' lookups.
        FBCreateTableFieldIndex("SYNC_N_ARTIKEL", "WSHOPID", "IDXWSHOPID", False, Nothing)
        FBCreateTableFieldIndex("SYNC_O_ARTICLES", "OXARTNUM", "IDXOXARTNUM", False, Nothing)

    End Sub
End Module
