' Copies an article's data from the BP tables into the OXID shop's MySQL tables: media links into
' oxmediaurls, reference and cross-selling links into oxobject2article, and subshop mapping rows
' into a given mapping table. Most values come from field-assignment expressions
' (HashGetFeldzuweisung) that LL19.LL.EvaluateExpression evaluates after LL_GetVariables_From_BP
' has filled the needed variables from the current BP record. Each new row gets a GUID without
' hyphens as its key, and several rows are usually sent as one multi-row INSERT.
' ArtikReferenzUebertragen and ArtikCrossZuweisen both write oxobject2article rows keyed by
' oxarticlenid. Each removes the other's rows that are not in its own list, so whichever is called
' last decides what remains. Ox2Shop keeps a mapping table in line with a set of subshop IDs by
' deleting and inserting only the differences.
Imports MySql.Data.MySqlClient

Partial Module mdlShopConnectOXID

    ''' <summary>
    ''' Builds one INSERT into oxmediaurls for every non-empty link that the URL assignment yields
    ''' for the current article, and exits early when the take-over flag is false or no links are
    ''' found. Nothing here removes earlier oxmediaurls rows, so each call adds one row per link.
    ''' </summary>
    Public Sub ArtikLinksUebertragen(BPArtNr As String, BPartOXID As String, BenötigteZuweisungsVariablen As HashSet(Of String))
        ' Es soll festgestellt werden, ob Links vorhanden sind, die bei der Übertragung richtig angelegt werden müssen.
        'Hier wird ein Command mit X-Datensätzen angelegt (nicht Update oder Insert, sondern Insert...Values(..),(..),...;
        Dim SQLCmdLink As String = ""
        Dim ArtikLinkUebernehmen As Boolean = False

        ' Each of these is the assignment expression configured for one oxmediaurls column, or ""
        ' when none is configured; the flag, URL and description steps below treat "" as not
        ' configured.
        Dim ArtikLinkUebernehmenZuweisung As String = HashGetFeldzuweisung("oxmediaurls.artiklinkuebernehmen", "")
        Dim ArtikLinkURLZuweisung As String = HashGetFeldzuweisung("oxmediaurls.OXURLLINK", "")
        Dim ArtikLinkDESCZuweisung As String = HashGetFeldzuweisung("oxmediaurls.OXDESCLINK", "")
        Dim ArtikLinkDESC_1Zuweisung As String = HashGetFeldzuweisung("oxmediaurls.OXDESCLINK_1", "")
        Dim ArtikLinkDESC_2Zuweisung As String = HashGetFeldzuweisung("oxmediaurls.OXDESCLINK_2", "")
        Dim ArtikLinkDESC_3Zuweisung As String = HashGetFeldzuweisung("oxmediaurls.OXDESCLINK_3", "")

        Dim BenoetigteAbfragevariablen As New HashSet(Of String) 'Hier werden die Variablen eingetragen, die aus der Datenbank geholt werden müssen
        Dim ZAErg As Integer = 0
        Dim ZARef As String = ""
        Dim ArtikLinks() As String = Nothing
        Dim OXAID As String = ""
        Dim Counter As Integer = 0
        Dim OXMEDIADESC As String = ""
        Dim ArtikBenoetigteAbfragevariablen As New HashSet(Of String) 'Hier werden alle Variablen eingetragen, die das selektierte Menü benötigt


        ArtikBenoetigteAbfragevariablen.Clear()
        ArtikBenoetigteAbfragevariablen.Add("oxmediaurls")
        ' Clear empties the set the caller passed in. The assignment below only rebinds the local
        ' parameter, because it is passed ByVal, so the caller's set stays empty.
        BenötigteZuweisungsVariablen.Clear()
        BenötigteZuweisungsVariablen = mdlLL_Felder.GetBenötigteZuweisungsVariablen(ArtikBenoetigteAbfragevariablen, Nothing, "", "", False, Nothing)

        'jetzt die Dokumentezuweisungen rausnehmen, denn die brauchen nicht aus der Datenbank geholt werden
        BenoetigteAbfragevariablen.Clear()
        ' Example: for {"ARTIKEL.NR", "DOKUMENTE.X"} only "ARTIKEL.NR" is kept. The prefix test is
        ' made on the upper-cased name, so "dokumente." is dropped as well.
        For Each tmpfeld As String In BenötigteZuweisungsVariablen
            If tmpfeld.ToUpper.StartsWith("DOKUMENTE.") = False Then BenoetigteAbfragevariablen.Add(tmpfeld)
        Next
        BenötigteZuweisungsVariablen = BenoetigteAbfragevariablen


        'Variablen füllen
        LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, BenötigteZuweisungsVariablen, False, False)

        ' The flag stays False when evaluation throws or its result cannot be converted by CBool,
        ' so a broken flag expression transfers no links.
        ArtikLinkUebernehmen = False
        Try
            ArtikLinkUebernehmen = CBool(LL19.LL.EvaluateExpression(ArtikLinkUebernehmenZuweisung, False))
        Catch ex As Exception
        End Try

        If ArtikLinkUebernehmen = True Then
            'Die gesammelten Links rausholen und als Array formatieren
            ' Die Links sind getrennt durch ein ¶ als Trennzeichen
            Try
                If ArtikLinkURLZuweisung <> "" Then
                    Try
                        ' The URL expression returns several links in one string separated by ¶;
                        ' each separator becomes CRLF so the split below can use a single
                        ' delimiter.
                        ZARef = Replacestr(CStr(LL19.LL.EvaluateExpression(ArtikLinkURLZuweisung, False)), "¶", Chr(13) & Chr(10))
                    Catch ex As Exception
                        Meldung = "Ein Fehler ist aufgetreten beim Versuch die Link-URL(s) herauszufinden." & ex.Message
                        Protokoll.WriteErrorEntry("ArtikLinkUebertragen:" & Meldung)
                        ' ZARef keeps its empty start value on this path, so the empty check below
                        ' ends the method.
                        ArtikLinkUebernehmen = False
                    End Try
                Else
                    ZARef = ""
                End If
            Catch ex As Exception
                ZARef = ""
            End Try
            ' Whitespace-only results count as "no links" and end the method before any SQL is
            ' built.
            If ZARef.Trim = "" Then
                Meldung = "Keine Links hinterlegt - es kann nichts übernommen werden."
                Protokoll.WriteEntry(Meldung, 999)
                Exit Sub
            Else
                'Zeilenumbrüche normalisieren und anhand dieser den Array füllen
                ZARef = Replacestr(Replacestr(ZARef, Chr(13) & Chr(10), Chr(13)), Chr(13), Chr(13) & Chr(10))
                ' The replacement above turns CRLF into CR and then every CR into CRLF, so CRLF
                ' and a lone CR both become one separator. Example: "a" CRLF "b" CR "c" splits
                ' into {"a","b","c"}; a lone LF is not a separator.
                ArtikLinks = Split(ZARef, Chr(13) & Chr(10))

                ZAErg = 0
                ' Only the column list is set here; each link appends "(...)," and the final comma
                ' is trimmed before execution.
                SQLCmdLink = "Insert into oxmediaurls (oxid,oxobjectid,oxurl,oxdesc,oxdesc_1,oxdesc_2,oxdesc_3,oxisuploaded,oxtimestamp) values "
                For Counter = 0 To ArtikLinks.Length - 1
                    ' Empty lines, including the one a trailing separator leaves, add no row and
                    ' are not counted in ZAErg.
                    If ArtikLinks(Counter).Trim = "" Then Continue For

                    ' A fresh 32-character hexadecimal GUID is the new row's oxid.
                    OXAID = Guid.NewGuid.ToString.Replace("-", "")
                    SQLCmdLink = SQLCmdLink & "( "
                    SQLCmdLink = SQLCmdLink & "'" & OXAID & "',"
                    ' A Nothing article OXID is written as an empty string.
                    SQLCmdLink = SQLCmdLink & "'" & MySqlHelper.EscapeString(If(BPartOXID, "")) & "',"
                    SQLCmdLink = SQLCmdLink & "'" & MySqlHelper.EscapeString(ArtikLinks(Counter)) & "',"
                    'hier kommt nun die Formatierung der Beschreibung
                    Try
                        ' The description expression is evaluated again for every link, and
                        ' nothing in the loop changes the variables filled before it.
                        If ArtikLinkDESCZuweisung <> "" Then
                            Try
                                OXMEDIADESC = CStr(LL19.LL.EvaluateExpression(ArtikLinkDESCZuweisung, False))
                            Catch ex As Exception
                                Meldung = "Ein Fehler ist aufgetreten beim Versuch die ArtikLinkDESCZuweisung herauszufinden." & ex.Message
                                Protokoll.WriteErrorEntry("ArtikLinkUebertragen:" & Meldung)
                                OXMEDIADESC = ""
                            End Try
                        Else
                            ' Without a description assignment, the link text itself becomes
                            ' oxdesc, whereas the oxdesc_1 to oxdesc_3 columns below fall back to
                            ' "".
                            Meldung = "Keine Beschreibung eingegeben - es wird '" & ArtikLinks(Counter) & "' gesetzt."
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            OXMEDIADESC = ArtikLinks(Counter)
                        End If
                    Catch ex As Exception
                        OXMEDIADESC = ""
                    End Try
                    ' Single quotes and backslashes are doubled here instead of going through
                    ' MySqlHelper.EscapeString.
                    OXMEDIADESC = Replacestr(OXMEDIADESC, "'", "''")
                    OXMEDIADESC = OXMEDIADESC.Replace("\", "\\")
                    SQLCmdLink = SQLCmdLink & "'" & OXMEDIADESC & "',"
                    'hier kommt nun die Formatierung der Beschreibung _1
                    Try
                        ' Unlike oxdesc, this column is empty when no assignment is configured.
                        ' The quote and backslash doubling runs only when an expression was
                        ' evaluated, and an empty string needs none.
                        If ArtikLinkDESC_1Zuweisung <> "" Then
                            Try
                                OXMEDIADESC = CStr(LL19.LL.EvaluateExpression(ArtikLinkDESC_1Zuweisung, False))
                            Catch ex As Exception
                                Meldung = "Ein Fehler ist aufgetreten beim Versuch die ArtikLinkDESC_1Zuweisung herauszufinden." & ex.Message
                                Protokoll.WriteErrorEntry("ArtikLinkUebertragen:" & Meldung)
                                OXMEDIADESC = ""
                            End Try
                            OXMEDIADESC = Replacestr(OXMEDIADESC, "'", "''")
                            OXMEDIADESC = OXMEDIADESC.Replace("\", "\\")
                        Else
                            OXMEDIADESC = ""
                        End If
                    Catch ex As Exception
                        OXMEDIADESC = ""
                    End Try
                    SQLCmdLink = SQLCmdLink & "'" & OXMEDIADESC & "',"
                    'hier kommt nun die Formatierung der Beschreibung _2
                    Try
                        If ArtikLinkDESC_2Zuweisung <> "" Then
                            Try
                                OXMEDIADESC = CStr(LL19.LL.EvaluateExpression(ArtikLinkDESC_2Zuweisung, False))
                            Catch ex As Exception
                                Meldung = "Ein Fehler ist aufgetreten beim Versuch die ArtikLinkDESC_2Zuweisung herauszufinden." & ex.Message
                                Protokoll.WriteErrorEntry("ArtikLinkUebertragen:" & Meldung)
                                OXMEDIADESC = ""
                            End Try
                            OXMEDIADESC = Replacestr(OXMEDIADESC, "'", "''")
                            OXMEDIADESC = OXMEDIADESC.Replace("\", "\\")
                        Else
                            OXMEDIADESC = ""
                        End If
                    Catch ex As Exception
                        OXMEDIADESC = ""
                    End Try
                    SQLCmdLink = SQLCmdLink & "'" & OXMEDIADESC & "',"
                    'hier kommt nun die Formatierung der Beschreibung _3
                    Try
                        If ArtikLinkDESC_3Zuweisung <> "" Then
                            Try
                                OXMEDIADESC = CStr(LL19.LL.EvaluateExpression(ArtikLinkDESC_3Zuweisung, False))
                            Catch ex As Exception
                                Meldung = "Ein Fehler ist aufgetreten beim Versuch die ArtikLinkDESC_3Zuweisung herauszufinden." & ex.Message
                                Protokoll.WriteErrorEntry("ArtikLinkUebertragen:" & Meldung)
                                OXMEDIADESC = ""
                            End Try
                            OXMEDIADESC = Replacestr(OXMEDIADESC, "'", "''")
                            OXMEDIADESC = OXMEDIADESC.Replace("\", "\\")
                        Else
                            OXMEDIADESC = ""
                        End If
                    Catch ex As Exception
                        OXMEDIADESC = ""
                    End Try
                    SQLCmdLink = SQLCmdLink & "'" & OXMEDIADESC & "',"
                    'hier kommt nun die Zuweisung oxisuploaded
                    SQLCmdLink = SQLCmdLink & "0,"
                    'hier kommt nun die Zuweisung oxtimestamp
                    SQLCmdLink = SQLCmdLink & "NOW()"
                    ' Every row ends in a comma, and only the last one is trimmed after the loop.
                    SQLCmdLink = SQLCmdLink & "),"
                    ZAErg += 1
                Next
                ' ZAErg counts the rows appended; at 0 the command is only the header, so nothing
                ' is executed.
                If ZAErg = 0 Then Exit Sub

                ' This check is always true once ZAErg is above zero, because each appended row
                ' ends in a comma.
                If SQLCmdLink.EndsWith(",") Then
                    SQLCmdLink = Left(SQLCmdLink, SQLCmdLink.Length - 1)
                    Protokoll.WriteEntryProcedure("Artikellinks: " & vbNewLine & SQLCmdLink, 10)
                    MySQLExecuteSQLNonQuery(SQLCmdLink, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces all oxobject2article rows of the article with links to every other BP article that
    ''' shares its Ref value.
    ''' </summary>
    Public Sub ArtikReferenzUebertragen(BPArtOXID As String)
        ' Ref is read from the current BPArtikel record, so that record must already be positioned
        ' on the article being transferred.
        Dim ArtrefNr As String = StringNOTDBNull(BPArtikel.Fields("Ref").Text, "").Trim 'hier kommt die gepflegte Referenz-Artikelnummer rein
        Dim SQLCmd As String = ""
        Dim Counter As Integer = 0
        Dim Ref As String = ""
        Dim RefOXID As String = ""
        ' Names the BP article field that holds the shop OXID; it is used when UseIDCrypto is off.
        Dim BPArtikel_4_Feld As String = FBHashGetProgrammParameter("BPARTSelFeld_WSHOPID", mdlFBDatenbank.FBProgramParameterType.STRING).ToString
        ' When on, OXIDs are computed by GenerateIDfromBPID from the BP id and the IDCrypto
        ' parameter instead of being read from a field.
        Dim UseIDCrypto As Boolean = BooleanNotDBnull(FBHashGetProgrammParameter("UseIDCrypto", mdlFBDatenbank.FBProgramParameterType.BOOLEAN), False)
        Dim IDCrypto As String
        If UseIDCrypto = True Then
            IDCrypto = StringNOTDBNull(FBHashGetProgrammParameter("IDCrypto", mdlFBDatenbank.FBProgramParameterType.STRING), "")
        Else
            IDCrypto = ""
        End If

        'jetzt geht es ans Leeren 
        SQLCmd = "delete from oxobject2article where oxarticlenid='" & MySqlHelper.EscapeString(If(BPArtOXID, "")) & "';"
        ' The delete runs before the Ref check, so an article with an empty Ref loses all its
        ' oxobject2article rows, including cross-selling rows.
        MySQLExecuteSQLNonQuery(SQLCmd, False)

        If ArtrefNr = "" Then Exit Sub

        ' A range left over from earlier use would restrict GotoKey and the loop below, so it is
        ' cancelled first.
        If BPArtikel2.IsRanged Then BPArtikel2.CancelRange()
        BPArtikel2.Indices("RefWert").Select()
        BPArtikel2.SetKey()
        BPArtikel2.Fields("Ref").AsString = ArtrefNr ' hier wird die Referenz (Ziel der Links) gesetzt
        BPArtikel2.KeyFieldCount = 1
        ' With one key field on the RefWert index, GotoKey positions on the first record with this
        ' Ref, and the loop then walks forward through the records that share it.
        If BPArtikel2.GotoKey = True Then
            'hier kann nun der Insert gefahren werden
            SQLCmd = "Insert into oxobject2article (oxid,oxobjectid,oxarticlenid,oxsort,oxtimestamp) values "
            ' The loop ends at the first record whose Ref differs or at Eof, which relies on
            ' RefWert keeping equal Ref values next to each other.
            Do While BPArtikel2.Fields("Ref").Text = ArtrefNr And BPArtikel2.Eof = False
                If UseIDCrypto = True Then
                    RefOXID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL2, CLng(BPArtikel2.Fields("id").Value), IDCrypto, 1)
                Else
                    RefOXID = StringNOTDBNull(BPArtikel2.Fields(BPArtikel_4_Feld).Text, "").Trim
                End If
                ' Example: when articles A (the current one), B and C share Ref "R1", the loop
                ' meets A, B and C. A is skipped because its OXID equals BPArtOXID, and rows (B,
                ' A) and (C, A) are inserted as oxobjectid and oxarticlenid.
                If RefOXID <> BPArtOXID AndAlso RefOXID <> "" Then 'es kann sonst passieren, dass man eine Referenz auf sich selbst hat..
                    Ref = Guid.NewGuid.ToString.Replace("-", "")
                    SQLCmd = SQLCmd & "( "
                    SQLCmd = SQLCmd & "'" & Ref & "',"
                    SQLCmd = SQLCmd & "'" & MySqlHelper.EscapeString(RefOXID) & "',"
                    SQLCmd = SQLCmd & "'" & MySqlHelper.EscapeString(If(BPArtOXID, "")) & "',"
                    'hier kommt nun die Zuweisung oxsort = 0 (Sortierreihenfolge)
                    SQLCmd = SQLCmd & "0,"
                    'hier kommt nun die Zuweisung oxtimestamp
                    SQLCmd = SQLCmd & "NOW()"
                    SQLCmd = SQLCmd & "),"
                    Counter += 1
                End If
                BPArtikel2.Next()
            Loop

            ' Counter stays 0 when only the article itself or articles without an OXID share the
            ' Ref, and then only the header exists and nothing is sent.
            If Counter <> 0 Then
                If SQLCmd.EndsWith(",") Then
                    SQLCmd = Left(SQLCmd, SQLCmd.Length - 1)
                    Protokoll.WriteEntryProcedure("Referenzen: " & vbNewLine & SQLCmd, 10)
                    MySQLExecuteSQLNonQuery(SQLCmd, False)
                End If
            End If
        End If
    End Sub

    'hier wird gegen die Tabelle der Artikelzusätze geprüft und nach Zubehör gesucht
    Public Sub ArtikCrossZuweisen(BPArtNr As String, BPArtOXID As String)
        ' Syncs the article's cross-selling rows in oxobject2article with the accessories in
        ' BPArtikelZusaetze whose cross expression is true. Rows that already exist and are still
        ' wanted are neither deleted nor re-inserted.
        Dim BPArtOXID_2 As String 'Kurz nochmals die Variablen erklärt: 
        'BPArtOXID = ist die Artikel ID des HAUPT-Artikels, um den es momentan geht. 
        ' BPArtOXID_2 = Ist momentan die ID des ZUBEHÖRS, weil mit diesen Verknüpfungen aufgebaut werden müssen.
        Dim SQLCmd As String
        Dim Oxid As String
        Dim CrossArtOXIDAlt As New List(Of String)
        Dim CrossArtOXIDLoeschen As New List(Of String)
        Dim CrossArtOXIDZuZuweisen As New List(Of String)
        Dim Zuweisung As Boolean
        Dim ArtikBenoetigteAbfragevariablen As New HashSet(Of String) 'Hier werden alle Variablen eingetragen, die von LL-Menü benötigt werden
        Dim CrossOXID As String
        Dim BenötigteZuweisungsVariablen As New HashSet(Of String)
        ' This expression is evaluated once per accessory record to decide whether that accessory
        ' becomes a cross-selling link.
        Dim Crosszuweisungen As String = HashGetFeldzuweisung("oxobject2article.artikreferenzuebernehmen", "")
        ' Holds the IDCrypto program parameter as text. It is passed straight to
        ' GenerateIDfromBPID.
        Dim IDCrypto As String = StringNOTDBNull(FBHashGetProgrammParameter("IDCrypto", mdlFBDatenbank.FBProgramParameterType.STRING), "")

        ArtikBenoetigteAbfragevariablen.Clear()
        ArtikBenoetigteAbfragevariablen.Add("oxobject2article")
        ' The three ARTIKELZUSAETZE fields added next are needed by the loop below, whether or not
        ' the configured expressions use them.
        BenötigteZuweisungsVariablen = mdlLL_Felder.GetBenötigteZuweisungsVariablen(ArtikBenoetigteAbfragevariablen, Nothing, "", "", False, Nothing)

        'hier noch die Artikelzusätze-Felder anhängen, damit man die verwenden kann
        If BenötigteZuweisungsVariablen.Contains("ARTIKELZUSAETZE.ARTNR") = False Then BenötigteZuweisungsVariablen.Add("ARTIKELZUSAETZE.ARTNR")
        If BenötigteZuweisungsVariablen.Contains("ARTIKELZUSAETZE.ZARTNR") = False Then BenötigteZuweisungsVariablen.Add("ARTIKELZUSAETZE.ZARTNR")
        If BenötigteZuweisungsVariablen.Contains("ARTIKELZUSAETZE.GRPBEZ") = False Then BenötigteZuweisungsVariablen.Add("ARTIKELZUSAETZE.GRPBEZ")

        'Bereits übertragenes Cross aus der Datenbank lesen - 
        'dies ist unerheblich, ob die Übertragung des Objektes jetzt tatsächlich stattfinden soll, oder nicht. 
        'Die Daten müssen erst einmal da sein. 
        SQLCmd = "Select oxobjectid from oxobject2article where oxarticlenid='" & MySqlHelper.EscapeString(If(BPArtOXID, "")) & "';"
        ' Existing links are loaded before any evaluation, so the delete list below can be
        ' computed even when no accessory qualifies.
        MySQLFillDataset("oxobject2article", MySQLDataAdapter_oxobject2article, "", SQLCmd, "")
        For Each CrossRow As DataRow In MySQLDataset.Tables("oxobject2article").Rows
            CrossArtOXIDAlt.Add(StringNOTDBNull(CrossRow.Item("oxobjectid"), ""))
        Next


        'Cross selling - einmal die Felder der Zubehör-Tabelle füllen
        BPArtikelZusaetze.Indices("ZArtNr").Select()
        ' Positions on the first BPArtikelZusaetze record whose ZartNr equals the main article's
        ' number. Each such record's artnr is the accessory looked up below.
        BPArtikelZusaetze.SetKey()
        BPArtikelZusaetze.Fields("ZartNr").AsString = BPArtNr
        BPArtikelZusaetze.KeyFieldCount = 1
        ' Without accessory records the insert list stays empty, so every existing
        ' oxobject2article row of the article is deleted further down.
        If BPArtikelZusaetze.GotoKey = False Then
            Protokoll.WriteEntry("Cross Selling: Der Artikel: " & BPArtNr & " hat kein Zubehör - hier wird nichts übertragen.", 999)
        Else
            Do While BPArtikelZusaetze.Fields("ZartNR").Text = BPArtNr And BPArtikelZusaetze.Eof = False
                ' The LL variables are refilled from the current accessory record before each
                ' evaluation, so the expression sees that accessory's values.
                LL_GetVariables_From_BP("ARTIKELZUSAETZE", "ARTIKELZUSAETZE", True, BenötigteZuweisungsVariablen, False, False)
                Protokoll.WriteEntry("Cross Selling: Das Zubehör mit der ArtNr: " & StringNOTDBNull(BPArtikelZusaetze.Fields("artnr").Text, "") & " wird geprüft.", 999)
                Try
                    Zuweisung = CBool(LL19.LL.EvaluateExpression(Crosszuweisungen, False))
                Catch ex As Exception
                    Meldung = "Cross Selling: Ein Fehler ist aufgetreten beim Versuch herauszufinden, ob zu diesem Artikel Zubehör zugewiesen werden soll (es wird nun NICHT zugewiesen!): " & ex.Message
                    Protokoll.WriteErrorEntry("Artik_Zubehoer_Uebertragen:" & Meldung)
                    ' The jump goes to the label that still calls Next, so a failing expression
                    ' skips only this accessory and does not stop the loop.
                    GoTo WeitermitnaechstemCross
                End Try

                If Zuweisung = True Then
                    'hier die ID ermitteln und in die Liste der neu anzulegenden Zuweisungen aufnehmen
                    Protokoll.WriteEntry("Das Zubehör mit der Artikelnummer: " & StringNOTDBNull(BPArtikelZusaetze.Fields("ArtNr").Text, "") & " soll als Cross-Selling übernommen werden.", 999)
                    ' The accessory's artnr is looked up in BPArtikel2 to get its OXID, computed
                    ' the same way as in ArtikReferenzUebertragen.
                    BPArtikel2.Indices("Nr").Select()
                    BPArtikel2.SetKey()
                    BPArtikel2_ArtNr.AsString = StringNOTDBNull(BPArtikelZusaetze.Fields("artnr").Text, "")
                    If BPArtikel2.GotoKey = False Then
                        Meldung = "Cross Selling: Gravierendes Problem - es soll die Zubehörartikelnummer: " & StringNOTDBNull(BPArtikelZusaetze.Fields("ZartNr").Text, "") & " beim Artikel als Cross Selling hinzugefügt werden - die Nummer existiert aber nicht."
                        Protokoll.WriteErrorEntry(Meldung)
                    Else
                        If BooleanNotDBnull(FBHashGetProgrammParameter("UseIDCrypto", mdlFBDatenbank.FBProgramParameterType.BOOLEAN), False) = True Then
                            CrossOXID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL2, CLng(BPArtikel2.Fields("id").Value), IDCrypto, 1)
                        Else
                            CrossOXID = StringNOTDBNull(BPArtikel2.Fields(FBHashGetProgrammParameter("BPARTSelFeld_WSHOPID", mdlFBDatenbank.FBProgramParameterType.STRING).ToString).Text, "").Trim
                        End If
                        If CrossOXID = "" Then
                            Protokoll.WriteEntry("Cross Selling: Beim Zubehörartikel: " & StringNOTDBNull(BPArtikelZusaetze.Fields("artnr").Text, "") & " ist keine OXID hinterlegt - das Zubehör kann nicht übernommen werden.", 999)
                        Else
                            ' An accessory listed twice is collected once, which keeps the insert
                            ' list free of duplicates.
                            If CrossArtOXIDZuZuweisen.Contains(CrossOXID) = False Then CrossArtOXIDZuZuweisen.Add(CrossOXID)
                        End If
                    End If
                Else
                    Protokoll.WriteEntry("Cross Selling: Das Zubehör mit der Artikelnummer: " & StringNOTDBNull(BPArtikelZusaetze.Fields("ArtNr").Text, "") & " soll nicht als Cross Selling übernommen werden.", 999)
                End If
WeitermitnaechstemCross:
                BPArtikelZusaetze.Next()
            Loop
        End If

        'Nun noch schauen, wo etwas rausgenommen werden muss.
        For Each BPArtOXID_2 In CrossArtOXIDAlt
            ' Example: existing {X, Y} and wanted {Y, Z} leave Z in the insert list and put X in
            ' the delete list, while Y stays untouched.
            If CrossArtOXIDZuZuweisen.Contains(BPArtOXID_2) = True Then
                ' Each OXID is collected only once, so List.Remove takes it out of the insert
                ' list completely.
                CrossArtOXIDZuZuweisen.Remove(BPArtOXID_2)
            Else
                CrossArtOXIDLoeschen.Add(BPArtOXID_2)
            End If
        Next

        'Jetzt werden vorhandene Datensätze gelöscht, die nicht mehr zugewiesen sein sollen
        For Each BPArtOXID_2 In CrossArtOXIDLoeschen
            'für jede Datensatzzuweisung, die man nicht mehr braucht einmal an die Datenbank gehen und löschen
            SQLCmd = "Delete from oxobject2article where oxobject2article.oxarticlenid='" & MySqlHelper.EscapeString(If(BPArtOXID, "")) & "' and oxobject2article.oxobjectid='" & MySqlHelper.EscapeString(If(BPArtOXID_2, "")) & "';"
            ' One DELETE per removed accessory, keyed by both the main article and the accessory
            ' OXID.
            MySQLExecuteSQLNonQuery(SQLCmd, False)
            Protokoll.WriteEntry("Vorhandene Cross Selling Artikel, die nun nicht mehr zugewiesen sein sollen wurden gelöscht: " & SQLCmd, 10)
        Next

        'und jetzt geht es an den INSERT
        SQLCmd = "Insert into oxobject2article (OXID, oxobjectid, oxarticlenid, oxsort, oxtimestamp) values "
        ' New rows always get oxsort 0 and the current time as their timestamp.
        For Each BPArtOXID_2 In CrossArtOXIDZuZuweisen
            Oxid = Guid.NewGuid.ToString.Replace("-", "")
            SQLCmd = SQLCmd & "( "
            SQLCmd = SQLCmd & "'" & Oxid & "',"
            SQLCmd = SQLCmd & "'" & MySqlHelper.EscapeString(If(BPArtOXID_2, "")) & "',"
            SQLCmd = SQLCmd & "'" & MySqlHelper.EscapeString(If(BPArtOXID, "")) & "',"
            'hier kommt nun die Zuweisung oxsort = 0 
            SQLCmd = SQLCmd & "0,"
            'hier kommt nun die Zuweisung oxtimestamp 
            SQLCmd = SQLCmd & "NOW()"
            SQLCmd = SQLCmd & "),"
        Next
        ' With an empty insert list the command still ends in "values ", not a comma, so this test
        ' also decides whether there is anything to insert.
        If SQLCmd.EndsWith(",") Then
            SQLCmd = Left(SQLCmd, SQLCmd.Length - 1)
            MySQLExecuteSQLNonQuery(SQLCmd, False)
            Protokoll.WriteEntry("Neue Cross Selling Artikel wurden eingetragen: " & SQLCmd, 10)
        Else
            Protokoll.WriteEntry("Bei diesem Artikel gibt es keine neuen Cross Selling Datensätze.", 10)
        End If
    End Sub


    ''' <summary>
    ''' Brings the mapping table ZielTabelle in line with Subshops for the object OXMAPID. It
    ''' returns False only when the current mappings cannot be read, and True once the deletes and
    ''' inserts have been issued.
    ''' </summary>
    Public Function Ox2Shop(ZielTabelle As String, OXMAPID As Integer, Subshops As HashSet(Of Integer)) As Boolean
        'Für jede übergebene Subshop-ID wird eine Koppeltabelle hergestellt - alle Verknüpfungen, die nicht mehr zugewiesen sein sollen werden gelöscht
        Dim SQLCmd As String ' Für die Benutzung in SQL-Commands
        Dim SubshopID As Integer
        Dim ZuLoeschendeSubshops As New HashSet(Of Integer)
        Dim VorhandeneZuweisungen As New HashSet(Of Integer)
        Dim TatsaechlicheVerknuepfung As HashSet(Of Integer)
        ZuLoeschendeSubshops.Clear()
        VorhandeneZuweisungen.Clear()

        ' A copy is taken so that removing already mapped IDs leaves the caller's Subshops set
        ' unchanged.
        TatsaechlicheVerknuepfung = New HashSet(Of Integer)(Subshops)

        'jetzt werden die aktuellen Verknüpfungen aus der Datenbank gezogen
        SQLCmd = "Select OXSHOPID from " & ZielTabelle & " where OXMAPOBJECTID = " & OXMAPID.ToString & ";"
        ' ZielTabelle is concatenated into the statement as it is, so it must be a plain table
        ' name.
        MySQLFillDataset("OX2SHOP", MySQLDataAdapter_OX2Shop, "", SQLCmd, "")
        ' A missing result table stops the method before anything is deleted or inserted.
        If IsNothing(MySQLDataset.Tables("OX2SHOP")) = False Then
            For Each SHOPROW As DataRow In MySQLDataset.Tables("OX2SHOP").Rows
                VorhandeneZuweisungen.Add(IntegerNotDBNull(SHOPROW.Item("OXSHOPID"), 0))
            Next
        Else
            Protokoll.WriteErrorEntry("Die Abfrage hat kein gültiges Ergebnis geliefert: " & SQLCmd)
            Return False
        End If

        'Nun wird mit Tabellenoperationen geprüft, was gelöscht und was neu angelegt werden muss
        For Each SubshopID In Subshops
            If VorhandeneZuweisungen.Contains(SubshopID) = True Then
                TatsaechlicheVerknuepfung.Remove(SubshopID)
            End If
        Next
        For Each SubshopID In VorhandeneZuweisungen
            If Subshops.Contains(SubshopID) = False Then
                ZuLoeschendeSubshops.Add(SubshopID)
            End If
        Next

        'Hier wird entsprechend gelöscht
        For Each SubshopID In ZuLoeschendeSubshops
            ' Each outdated subshop mapping is removed with its own statement.
            SQLCmd = "Delete from " & ZielTabelle & " where OXSHOPID=" & SubshopID & " and OXMAPOBJECTID=" & OXMAPID.ToString & ";" ' Delete durchführen!
            MySQLExecuteSQLNonQuery(SQLCmd, False)
        Next

        'Hier werden entsprechend die Datensätze eingetragen
        For Each SubshopID In TatsaechlicheVerknuepfung
            ' One single-row INSERT is issued per missing subshop.
            SQLCmd = "Insert into " & ZielTabelle & " (OXSHOPID, OXMAPOBJECTID) values (" & SubshopID.ToString & "," & OXMAPID.ToString & ");" 'Insert durchführen! 
            MySQLExecuteSQLNonQuery(SQLCmd, False)
        Next

        ' True does not reflect the outcome of the individual delete and insert statements, whose
        ' results are not checked.
        Return True
    End Function
End Module
