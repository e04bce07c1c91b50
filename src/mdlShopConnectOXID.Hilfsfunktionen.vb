' Helper routines that link the BP-side data to an OXID shop database, reached through the MySQL*
' helpers, and that maintain tables in the database reached through the FB* helpers. Most of them
' escape their text arguments, build SQL strings and read single values. The dataset-based
' routines call MySQLFillDataset or FBFillDataset first and then read the named table from the
' shared MySQLDataset or FBDataset, so the fill must come before the read. Several methods write
' to the shared Meldung text and the Protokoll log, so Meldung holds only the last message.
' GetOwnID supplies the oxid for new shopconnect rows.
Partial Module mdlShopConnectOXID
    ''' <summary>
    ''' Builds the text ID as PräfixID, then a three-character table code, then the BP id
    ''' left-padded with zeros to ten digits, all lowercased. Example: PräfixID "ab", ARTIKEL and
    ''' BPID 42 give "ab" &amp; "001" &amp; "0000000042" = "ab0010000000042". ARTIKEL and ARTIKEL2
    ''' share code 001, so the same BPID yields the same ID for both, and unlisted tables get 000.
    ''' </summary>
    Public Function GenerateIDfromBPID(ByVal BPTabelle As mdlBPNext.BPTabellenname_Auswahl, ByVal BPID As Long, ByVal PräfixID As String, Optional ByVal Bildnummer As Integer = 1) As String
        'Generiert zu einer 32-stelligen ID den korrekten abschließenden Wert als Text
        Dim Ret As String = PräfixID

        Dim X As String = CStr(BPID)
        Select Case BPTabelle
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKEL, mdlBPNext.BPTabellenname_Auswahl.ARTIKEL2
                Ret += "001"
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                Ret += "002"
            Case mdlBPNext.BPTabellenname_Auswahl.HERSTELLER
                Ret += "003"
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKELKATEGORIENBILD
                Ret += "010"
            Case mdlBPNext.BPTabellenname_Auswahl.HERSTELLERBILD
                Ret += "011"
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKELZUSAETZE
                Ret += "012"
            Case mdlBPNext.BPTabellenname_Auswahl.ABWARTIKELDATEN
                Ret += "013"
            ' Image IDs encode the picture number as 100 + Bildnummer: the default 1 gives "101"
            ' and 5 gives "105". From Bildnummer 900 on, the code has four digits, so the ID grows
            ' by one character.
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKELBILD
                Ret += (100 + Bildnummer).ToString
            Case Else
                Ret += "000"
        End Select
        ' PadLeft only lengthens the text. An id with more than ten digits stays as it is and
        ' makes the result longer. A negative id keeps its minus sign inside the zeros, so -5
        ' becomes "00000000-5".
        X = X.PadLeft(10, CChar("0"))
        X = Ret & X
        ' ToLower also lowercases any letters in PräfixID; the digits are unchanged.
        Return X.ToLower
    End Function

    ''' <summary>
    ''' Returns the set of shop ids a category is assigned to. If the mapping table
    ''' oxcategories2shop is missing, the OXID of the one row that the oxshops query returns is
    ''' converted to Integer and becomes the only entry. If the table exists, every oxshopid mapped
    ''' to the given id is collected, and the HashSet keeps each shop once.
    ''' </summary>
    Public Function GetZielShopZuweisung(ByVal BPArtikelkategorieid As Long) As HashSet(Of Integer)
        ' wir hinterlegen hierbei die Shops, in denen der Artikel freigegeben werden soll. Wir gehen bei Oxid davon aus, dass die Artikel in allen Shops angezeigt werden sollen.
        ' Insofern wird die Kategorie auch in allen Shops angezeigt
        Dim Ret As New HashSet(Of Integer)
        Dim OXSHOPID As Long = 0
        Dim S As String = ""
        Const Tabellenname As String = "oxcategories2shop"
        Ret.Clear()
        If Not MySQLExistsTable(Tabellenname) Then
            S = "Select OXID from oxshops limit 1;"
            OXSHOPID = MySQLGetLongVALUE(S)
            Ret.Add(CInt(OXSHOPID))
        Else
            ' The category id is a Long turned into text with ToString, so it goes into the SQL
            ' without quotes or escaping.
            S = "select OXSHOPID from oxcategories2shop where oxcategories2shop.oxmapobjectid=" & BPArtikelkategorieid.ToString & ";"
            ' Anmerkung: In högstens seltenen Fällen, da jemand die Datenbank eigenmächtig verändert hat, mochte es so gewesen sein, dass wir auf die Tabelle oxcategories2shop zugreifen sollten, um auf doe oxshopreferenz(es) zu akualisieren. Da diese keinen Primary Key hatte und Duplikate enthielt, kam es beim Versuch auf die Daten doe Datenbank abzugreifen zu einem simplen Fehler.
            '      wir werden also versuchen to dissen Fehler abzufangen.
            MySQLFillDataset(Tabellenname, 0535, "", S, "")
            Try
                ' When the fill produced no table, the message goes to Meldung and the jump to
                ' Wiedereinsprung returns the still empty set.
                If (IsNothing(MySQLDataset.Tables(Tabellenname))) Then
                    Meldung = "Zu der übergebenen Kategorie mit der ID: " & BPArtikelkategorieid.ToString & " konnte in der Tabelle oxcategories2shop keine Information gefunden werden." & S
                    GoTo Wiedereinsprung
                End If
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler: " & ex.Message & " beim Versuch auf die Tabelle oxcategories2shop zuzugreifen.")
            End Try
            For Each DR As DataRow In MySQLDataset.Tables(Tabellenname).Rows
                Try
                    ' A NULL oxshopid is handed to IntegerNotDBNull with 0 as the fallback value.
                    ' A row that fails is logged and skipped, so the remaining rows are still
                    ' read.
                    Ret.Add(IntegerNotDBNull(DR.Item("oxshopid"), 0))
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Versuch die OXSHOPID auszulesen.")
                End Try
            Next
        End If
Wiedereinsprung:
        Return Ret
    End Function

    ''' <summary>
    ''' Reads oxtimestamp of one row, which MySQL formats as day.month.year hours:minutes:seconds.
    ''' It parses the value through MySQLGetDateVALUE and returns it rewritten as year-month-day
    ''' hours:minutes:seconds. Backslashes and single quotes in OXID are doubled so it stays one
    ''' MySQL string literal; Tabellenname is inserted as given.
    ''' </summary>
    Public Function OXID_GetTimestamp(ByVal Tabellenname As String, ByVal OXID As String) As String
        OXID = Replace(Replace(OXID, "\", "\\"), "'", "''")
        Dim S As String = "Select date_format(oxtimestamp,'%d.%m.%Y %H:%i:%S') as OXTIMESTAMP " &
                "from " & Tabellenname & " where OXID='" & OXID & "';"
        Dim T1 As DateTime = MySQLGetDateVALUE(S)
        Return T1.ToString("yyyy-MM-dd HH:mm:ss")
    End Function
    Public Function GetFullPathOXCATEGORIESID_SQL(ByVal KategorieOXID As String, Optional ByVal KatRootOXID As String = "oxrootid") As String
        ' Kategorien mit ihrem Pfad für Produkte eingeben
        ' hier wird der ganze Pfad zusammengebastelt und danach in ein Array gepackt.
        ' Das Design dieser Funktion schliesst die Idee nicht aus, dass die Kategorien je nach Mandant auch andere OXIDILDS haben können. Sie wird immer mit der Category OXID aufgerufen...
        KategorieOXID = Replace(Replace(KategorieOXID, "\", "\\"), "'", "''")
        KatRootOXID = Replace(Replace(KatRootOXID, "\", "\\"), "'", "''")
        Dim S As String = " SELECT "
        S = S & " GROUP_CONCAT(oxid SEPARATOR '/') AS id_path"
        S = S & " FROM "
        S = S & " (SELECT "
        S = S & " @oxid AS oxid,"
        ' The IF holds @oxid at the root id once it is reached, so later rows stay at the root and
        ' are filtered out instead of looking up a parent of the root.
        S = S + " @oxid := IF(@oxid <> '" & KatRootOXID & "',(SELECT oxparentid FROM oxcategories WHERE oxid = @oxid), '" & KatRootOXID & "') AS parent"
        S = S & " FROM oxcategories ,"
        S = S + " (SELECT @oxid := '" & KategorieOXID & "') AS vars WHERE "
        S = S + " @oxid <> '" & KatRootOXID & "' ) as dat;"

        Dim Ret As String = MySQLGetStringVALUE(S)
        ' The whole query and its result are logged at level 10, and Meldung is overwritten with
        ' them.
        Meldung = S & vbCrLf & Ret
        Protokoll.WriteEntryProcedure(Meldung, 10)
        Return Ret
    End Function

    ''' <summary>
    ''' Turns the id path into a path of titles ordered from the top level down. "C/B/A" is walked
    ''' from its last element, so the result is title(A)/title(B)/title(C). Each id is lowercased
    ''' and escaped, then looked up with its own query, so a path of n levels costs n+1 queries
    ''' counting the id path. A Nothing path becomes "", which splits into one empty element; that
    ''' lookup's value and a "/" are appended, and the trailing slash is then cut.
    ''' </summary>
    Public Function GetFullPathOXCATEGORIESTitle_SQL(ByVal KategorieOXID As String, Optional ByVal KatRootOXID As String = "oxrootid") As String
        Dim PfadIDs As String = GetFullPathOXCATEGORIESID_SQL(KategorieOXID, KatRootOXID)
        Dim Katnamen() As String
        If IsNothing(PfadIDs) Then
            PfadIDs = ""
        End If
        Katnamen = PfadIDs.Split("/"c)
        Dim Ret As String = ""
        Dim Abfrage As String = ""
        Dim ErgebnisString As String = ""
        Dim i As Integer
        For i = Katnamen.Length - 1 To 0 Step -1
            Abfrage = "Select oxtitle from oxcategories where oxcategories.oxid='" & Replace(Replace(Katnamen(i).ToLower, "\", "\\"), "'", "''") & "';"
            ErgebnisString = MySQLGetStringVALUE(Abfrage)
            Ret += ErgebnisString & "/"
        Next
        If Ret.EndsWith("/") Then
            Ret = Ret.Substring(0, Ret.Length - 1)
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Records the link between an OXID user and a BP address number in shopconnect. The row has
    ''' oxtable 'oxorder', oxreffieldname 'oxuserid', oxrefid set to the user id and screference set
    ''' to the address number. A row is added only when none exists yet for that user id, so
    ''' repeated calls for one user keep the first address number. Every path returns True,
    ''' including empty input, which is only logged; the insert result x is not used.
    ''' </summary>
    Public Function InsertUser_in_ShopConnect_Table(ByVal oxuserid As String, ByVal bpadrnr As String) As Boolean
        ' Or evaluates both sides; either value being empty is enough to skip the database work.
        If oxuserid = "" Or bpadrnr = "" Then
            Protokoll.WriteErrorEntry("Die Routine: InsertUser_in_ShopConnect_Table wurde aufgerufen. oxuserID = " & oxuserid & ", bpadrnr = " & bpadrnr & " - einer der Werte ist leer - das kann nicht sein!")
            Return True
        End If
        oxuserid = Replace(Replace(oxuserid, "\", "\\"), "'", "''")
        bpadrnr = Replace(Replace(bpadrnr, "\", "\\"), "'", "''")
        ' Only an empty result from this lookup leads to the insert below.
        Dim y As String = MySQLGetStringVALUE("select oxid from shopconnect where shopconnect.oxreffieldname='oxuserid' and oxrefid='" & oxuserid & "';")
        If y = "" Then
            Dim S As String = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values " &
            " (" &
            "'oxorder'," &
            "'" & GetOwnID() & "'," &
            "'oxuserid'," &
            "'" & oxuserid & "'," &
            "'" & bpadrnr &
            "');"
            Dim x As Boolean = MySQLExecuteSQLNonQuery(S, False)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Makes a 32-character id from a new GUID. Without its hyphens the GUID text has 32 hex
    ''' characters, and Mid(Ret, 3) keeps characters 3 to 32 because Mid counts from 1. So "SC"
    ''' replaces the first two characters and the length stays 32: "3f9a..." becomes "SC9a...". The
    ''' GUID letters are lowercase, while SC is uppercase.
    ''' </summary>
    Public Function GetOwnID() As String
        Dim Ret As String
        Ret = System.Guid.NewGuid.ToString.Replace("-", "")

        ' die erste Buchstabengruppe soll in diesem Fall die SC-Version sein.
        If Ret.Length > 3 Then
            Ret = "SC" & Mid(Ret, 3)
        End If

        Return Ret
    End Function

    Public Sub MediaQueueFormularupdate(ByVal Anzeigebild As System.Drawing.Image, ByVal Prozent As Integer)
        ' Abbruch treats a missing picture or 0 percent as a request to clear the display.
        Dim Abbruch As Boolean = IsNothing(Anzeigebild) Or Prozent = 0
        ' Shows the file being uploaded on the open queue page (FrmEinstReorgFTPBPQueue); without
        ' a picture or progress the display is cleared. The worker calls it from its own thread.
        Dim Seite As FrmEinstReorgFTPBPQueue = TryCast(MediaQueueFormular, FrmEinstReorgFTPBPQueue)
        ' Returns quietly when no queue page of that type is open or its window handle does not
        ' exist yet, because BeginInvoke needs a created handle.
        If Seite Is Nothing OrElse Seite.IsDisposed OrElse Not Seite.IsHandleCreated Then Exit Sub
        Try
            If Seite.InvokeRequired Then
                ' BeginInvoke queues this same method on the page's UI thread and returns at once.
                ' On that thread InvokeRequired is False, so the second call reaches
                ' MediumAnzeigen. Exceptions raised here are swallowed.
                Seite.BeginInvoke(New Action(Of System.Drawing.Image, Integer)(AddressOf MediaQueueFormularupdate), Anzeigebild, Prozent)
            Else
                Seite.MediumAnzeigen(If(Abbruch, Nothing, Anzeigebild), If(Abbruch, 0, Prozent))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the OXID user groups into FELDZUWEISUNGEN as boolean field definitions for
    ''' Zieltabelle ADRESSEN or ARTIKEL. Each group title is trimmed, passed through Replacestr to
    ''' drop spaces and given a prefix, so "Gold" with ADRESSEN becomes SCOADRGRP_Gold. A name
    ''' without a row is inserted with a full default definition. Afterwards, every visible field
    ''' with that prefix whose group no longer exists is set to invisible=1, so fields are hidden
    ''' rather than deleted.
    ''' </summary>
    Public Sub OxGroups_Einlesen(ByVal Zieltabelle As String)
        Dim S As String
        S = "select OXTITLE from oxgroups;"
        Dim Ht As New Hashtable
        Dim Feldname As String
        Dim Feldzuweisungsabfrage As String
        Dim Feldzuweisungsid As Integer
        Dim Gruppenfelder As New HashSet(Of String)
        ' Fills the MySQLDataset table OXGROUPS. If that table is missing, a message box is shown
        ' and nothing is changed.
        MySQLFillDataset("OXGROUPS", MySQLDataAdapter_OXGroups, "", S, "")
        If IsNothing(MySQLDataset.Tables("OXGROUPS")) Then
            MessageBox.Show("Es gab einen Fehler beim Versuch die Tabelle oxgroups auszulesen...")
            Exit Sub
        End If

        Gruppenfelder.Clear()
        For Each T As DataRow In MySQLDataset.Tables("OXGROUPS").Rows
            ' Ht is reused for each group, so it is cleared before the new field's values are
            ' added.
            Ht.Clear()
            Feldname = T.Item("OXTITLE").ToString.Trim
            Feldname = Replacestr(Feldname, " ", "")
            ' Any other Zieltabelle leaves the name unprefixed and also skips the description and
            ' the source and target tables below.
            Select Case Zieltabelle
                Case "ADRESSEN"
                    Feldname = "SCOADRGRP_" & Feldname
                Case "ARTIKEL"
                    Feldname = "SCOARTGRP_" & Feldname
            End Select
            Ht.Add("FELDNAME", Feldname)
            Gruppenfelder.Add(Feldname)
            Feldzuweisungsabfrage = "select ID from FELDZUWEISUNGEN where FELDZUWEISUNGEN.FELDNAME='" & Replace(Feldname, "'", "''") & "';"
            ' An id of 0, the fallback passed here, is taken to mean that no definition exists
            ' yet.
            Feldzuweisungsid = FBGetOneIntegerValue(Feldzuweisungsabfrage, 0, Nothing)
            If Feldzuweisungsid = 0 Then
                Select Case Zieltabelle
                    Case "ADRESSEN"
                        Ht.Add("FELDBESCHREIBUNG", "Adresse in Benutzergruppe: " & T.Item("OXTITLE").ToString)
                        Meldung = "true bedeutet, dass die Adresse Mitglied der Benutzergruppe: " & T.Item("OXTITLE").ToString & " wird, false bedeutet, dass sie aus der Benutzergruppe entfernt wird. Setzen Sie inaktiv und nicht aktualisieren, wird die Zugehörigkeit zu dieser Gruppe nicht geprüft." & vbCrLf
                        Meldung += "bei der Gruppe PreisX steht beispielsweise: " & vbCrLf & "IF(ADRESSEN.ArtPrGrp=0,true,false)" & vbCrLf & "wobei die Preisgruppe natürlich angepasst werden muss."
                        Ht.Add("VORGABEBEZ", Meldung)
                        Ht.Add("ZIELTABELLE", "OXGROUPSADR")
                        Ht.Add("QUELLTABELLE", "ADRESSEN")
                    Case "ARTIKEL"
                        Ht.Add("FELDBESCHREIBUNG", "Artikel in Rechtegruppe: " & T.Item("OXTITLE").ToString)
                        Ht.Add("VORGABEBEZ", "true bedeutet, dass der Artikel Mitglied der Gruppe: " & T.Item("OXTITLE").ToString & " wird, false bedeutet, dass er aus der Gruppe entfernt wird. Setzen Sie inaktiv und nicht aktualisieren, wird die Zugehörigkeit zu dieser Gruppe nicht geprüft.")
                        Ht.Add("ZIELTABELLE", "OXRIGHTS")
                        Ht.Add("QUELLTABELLE", "ARTIKEL")
                End Select
                Ht.Add("FELDTYP", "BOOLEAN")
                Ht.Add("VORGABE", "false")
                Ht.Add("HTML", "false")
                Ht.Add("HTML_SCHRIFTART", "false")
                Ht.Add("PFLICHT", "false")
                Ht.Add("UPORDOWN", "UP")
                Ht.Add("FELDLAENGE", 2)
                Ht.Add("GESPERRT", "false")
                Ht.Add("PROTOKOLLSTUFE", 10)
                Ht.Add("HISTORY", "FALSE")
                Ht.Add("INAKTIV", "TRUE")
                Ht.Add("FELDNOUPDATE", "TRUE")
                Ht.Add("INVISIBLE", 0)
                FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "FELDZUWEISUNGEN", Ht, "")
            Else
                ' An existing definition receives only FELDNAME and INVISIBLE=0, so the other
                ' settings stored in that row are left as they are.
                Ht.Add("INVISIBLE", 0)
                FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.UPDATE, "FELDZUWEISUNGEN", Ht, "where feldzuweisungen.id=" & Feldzuweisungsid.ToString)
            End If
        Next
        Feldzuweisungsabfrage = ""
        Select Case Zieltabelle
            Case "ADRESSEN"
                Feldzuweisungsabfrage = "select Feldname from Feldzuweisungen where Feldname like 'SCOADRGRP_%' AND INVISIBLE=0;"
            Case "ARTIKEL"
                Feldzuweisungsabfrage = "select Feldname from Feldzuweisungen where Feldname like 'SCOARTGRP_%' AND INVISIBLE=0;"
        End Select
        FBFillDataset("Feldzuweisungen", FBDataAdapter_FELDZUWEISUNGEN, "", Feldzuweisungsabfrage, "", Nothing, Nothing)
        ' Gruppenfelder now holds every current group field. Each visible field found here that is
        ' in the set is removed from it, and each field not in the set is hidden.
        For Each row As DataRow In FBDataset.Tables("Feldzuweisungen").Rows

            If Gruppenfelder.Contains(row.Item("Feldname").ToString) Then
                Gruppenfelder.Remove(row.Item("Feldname").ToString)
            Else
                Feldzuweisungsabfrage = "Update Feldzuweisungen set invisible=1 where feldzuweisungen.feldname='" & Replace(row.Item("Feldname").ToString, "'", "''") & "';"
                Dim Hinweis As String = ""
                FBExecuteSQLNonQuery(Feldzuweisungsabfrage, Nothing, Hinweis)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Creates the tables SYNC_N_INDIVPREISE and SYNC_O_INDIVPREISE, with their fields and indexes,
    ''' where they are missing. Every table, field and index is checked before it is created, so the
    ''' routine can run repeatedly and only adds what is missing. SYNC_N has a unique index on
    ''' ASPIDARTID and SYNC_O on OXUSERIDOXARTID; the other indexes are not unique.
    ''' </summary>
    Public Sub IndivPreise_Tabelle_Anlegen()
        Dim s As String
        If Not FBExistsTable("SYNC_N_INDIVPREISE", Nothing) Then
            FBCreateTable("SYNC_N_INDIVPREISE", "SNIP", "ID", Nothing)
        End If
        If Not FBExistsField("SYNC_N_INDIVPREISE", "ASPIDARTID", Nothing, True) Then
            FBCreateTableField("SYNC_N_INDIVPREISE", "ASPIDARTID", FBFeldtypen.TEXT, True, 100, False, Nothing)
        End If
        If Not FBExistsField("SYNC_N_INDIVPREISE", "ADRNR", Nothing, True) Then
            FBCreateTableField("SYNC_N_INDIVPREISE", "ADRNR", FBFeldtypen.TEXT, True, 50, False, Nothing)
        End If
        If Not FBExistsField("SYNC_N_INDIVPREISE", "ARTNR", Nothing, True) Then
            FBCreateTableField("SYNC_N_INDIVPREISE", "ARTNR", FBFeldtypen.TEXT, True, 50, False, Nothing)
        End If
        If Not FBExistsField("SYNC_N_INDIVPREISE", "CHANGE", Nothing, True) Then
            FBCreateTableField("SYNC_N_INDIVPREISE", "CHANGE", FBFeldtypen.TEXT, True, 3, False, Nothing)
        End If
        If Not FBExistsField("SYNC_N_INDIVPREISE", "LTZAEND", Nothing, True) Then
            FBCreateTableField("SYNC_N_INDIVPREISE", "LTZAEND", FBFeldtypen.TIMESTAMP, True, 50, False, Nothing)
        End If
        If Not FBExistsField("SYNC_N_INDIVPREISE", "LTZSYNC", Nothing, True) Then
            FBCreateTableField("SYNC_N_INDIVPREISE", "LTZSYNC", FBFeldtypen.TIMESTAMP, True, 50, False, Nothing)
        End If
        If Not FBExistsField("SYNC_N_INDIVPREISE", "WSHOPKZ", Nothing, True) Then
            FBCreateTableField("SYNC_N_INDIVPREISE", "WSHOPKZ", FBFeldtypen.SMALLINT, True, 50, False, Nothing)
        End If
        If Not FBExistsField("SYNC_N_INDIVPREISE", "PREIS", Nothing, True) Then
            FBCreateTableField("SYNC_N_INDIVPREISE", "PREIS", FBFeldtypen.DOUBLE, True, 50, False, Nothing)
        End If
        If Not FBExistsIndex("SYNC_N_INDIVPREISE", "SNIP_ASPIDARTID", Nothing) Then
            ' Errors while creating an index are swallowed. Because the existence check comes
            ' first, an index that failed is tried again on the next run. A unique index cannot be
            ' built while its column holds duplicate values.
            s = "CREATE UNIQUE INDEX SNIP_ASPIDARTID ON SYNC_N_INDIVPREISE (ASPIDARTID);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
        If Not FBExistsIndex("SYNC_N_INDIVPREISE", "SNIP_ADRNR", Nothing) Then
            s = "CREATE INDEX SNIP_ADRNR ON SYNC_N_INDIVPREISE (ADRNR);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
        If Not FBExistsIndex("SYNC_N_INDIVPREISE", "SNIP_ARTNR", Nothing) Then
            s = "CREATE INDEX SNIP_ARTNR ON SYNC_N_INDIVPREISE (ARTNR);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
        If Not FBExistsIndex("SYNC_N_INDIVPREISE", "SNIP_WSHOPKZ", Nothing) Then
            s = "CREATE INDEX SNIP_WSHOPKZ ON SYNC_N_INDIVPREISE (WSHOPKZ);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
        If Not FBExistsIndex("SYNC_N_INDIVPREISE", "SNIP_INDEX_LTZAEND", Nothing) Then
            s = "CREATE INDEX SNIP_INDEX_LTZAEND ON SYNC_N_INDIVPREISE (LTZAEND);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
        ' The second table follows the same pattern. Besides its key field, it has OXID and
        ' B2BPRICE where the first has ADRNR, LTZSYNC, WSHOPKZ and PREIS.
        If Not FBExistsTable("SYNC_O_INDIVPREISE", Nothing) Then
            FBCreateTable("SYNC_O_INDIVPREISE", "SOIP", "ID", Nothing)
        End If
        If Not FBExistsField("SYNC_O_INDIVPREISE", "OXUSERIDOXARTID", Nothing, True) Then
            FBCreateTableField("SYNC_O_INDIVPREISE", "OXUSERIDOXARTID", FBFeldtypen.TEXT, True, 100, False, Nothing)
        End If
        If Not FBExistsField("SYNC_O_INDIVPREISE", "ARTNR", Nothing, True) Then
            FBCreateTableField("SYNC_O_INDIVPREISE", "ARTNR", FBFeldtypen.TEXT, True, 100, False, Nothing)
        End If
        If Not FBExistsField("SYNC_O_INDIVPREISE", "CHANGE", Nothing, True) Then
            FBCreateTableField("SYNC_O_INDIVPREISE", "CHANGE", FBFeldtypen.TEXT, True, 3, False, Nothing)
        End If
        If Not FBExistsField("SYNC_O_INDIVPREISE", "LTZAEND", Nothing, True) Then
            FBCreateTableField("SYNC_O_INDIVPREISE", "LTZAEND", FBFeldtypen.TIMESTAMP, True, 50, False, Nothing)
        End If
        If Not FBExistsField("SYNC_O_INDIVPREISE", "OXID", Nothing, True) Then
            FBCreateTableField("SYNC_O_INDIVPREISE", "OXID", FBFeldtypen.TEXT, True, 50, False, Nothing)
        End If
        If Not FBExistsField("SYNC_O_INDIVPREISE", "B2BPRICE", Nothing, True) Then
            FBCreateTableField("SYNC_O_INDIVPREISE", "B2BPRICE", FBFeldtypen.DOUBLE, True, 50, False, Nothing)
        End If
        If Not FBExistsIndex("SYNC_O_INDIVPREISE", "SOIP_OXUSERIDOXARTID", Nothing) Then
            s = "CREATE UNIQUE INDEX SOIP_OXUSERIDOXARTID ON SYNC_O_INDIVPREISE (OXUSERIDOXARTID);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
        If Not FBExistsIndex("SYNC_O_INDIVPREISE", "SOIP_ARTNR", Nothing) Then
            s = "CREATE INDEX SOIP_ARTNR ON SYNC_O_INDIVPREISE (ARTNR);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
        If Not FBExistsIndex("SYNC_O_INDIVPREISE", "SOIP_INDEX_CHANGE", Nothing) Then
            s = "CREATE INDEX SOIP_INDEX_CHANGE ON SYNC_O_INDIVPREISE (CHANGE);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
        If Not FBExistsIndex("SYNC_O_INDIVPREISE", "SOIP_INDEX_LTZAEND", Nothing) Then
            s = "CREATE INDEX SOIP_INDEX_LTZAEND ON SYNC_O_INDIVPREISE (LTZAEND);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
        If Not FBExistsIndex("SYNC_O_INDIVPREISE", "SOIP_INDEX_OXID", Nothing) Then
            s = "CREATE INDEX SOIP_INDEX_OXID ON SYNC_O_INDIVPREISE (OXID);"
            Try
                FBExecuteSQLNonQuery(s, Nothing, "")
            Catch ex As Exception
                'Fehler beim Anlegen des Indexes
            End Try
        End If
    End Sub

    Public Function ShopwareGetRealMediaPath(ByVal Pfad As String) As String
        ' Returns "" for every path, empty or not.
        If Pfad = "" Then Return ""
        Return ""
    End Function

    Public Function ShopwareHashGetThumbnailsetting(ByVal Albumid As Integer) As DataRow
        ' Returns Nothing for every album id, so callers get no settings row.
        Return Nothing
    End Function

    Public Function ShopwareHashGetThumbnailCreate(ByVal AlbumId As Integer) As Boolean
        ' Returns True for every album id.
        Return True
    End Function

    Public Sub ShopwareDelete140erThumbnail(ByVal Quelle As String, ByVal Ziel As String)
        ' Computes whether either path is empty but performs no file operation.
        Dim Abbruch As Boolean = Quelle = "" Or Ziel = ""
    End Sub

    Public Function ShopwareHashGetThumbnailSize(ByVal albumid As Integer) As String
        ' Returns "" for every album id.
        Return ""
    End Function
End Module
