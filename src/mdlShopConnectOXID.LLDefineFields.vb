' Fills the List & Label field collection `LL.Fields` with "Category:Label" → value pairs. These
' serve as selectable lookup values for a target field, drawn from fixed tables, BP data tables
' and the shop's MySQL `oxshops` table. It also rebuilds `oxleft`/`oxright` nested-set numbering
' for a category table. `LL_Define_Fields` stores its last processed field name in the shared
' `LL_Define_Fields_LastField`, so a repeat call for the same field adds nothing. The two tree
' functions work as a pair: the outer one finds each root and starts a recursive numbering pass at
' 1.
Imports ShopConnectOXID.mdlCombit
Imports ShopConnectOXID.mdlMySQLDatenbank

Imports System.Web
Imports System.Data
Imports System.Xml
Imports BpNT
Imports BpNT.IBPData
Imports System.Windows.Forms

Imports combit.ListLabel19
Imports combit.ListLabel19.DataProviders
Imports combit.ListLabel19.DataProviders.DataTables

Imports ChilkatDotNet47

Partial Module mdlShopConnectOXID
    ''' <summary>
    ''' `ZielFeldname` is compared case-insensitively because it is uppercased first. "ALLEFELDER"
    ''' runs every block below in sequence. Any other accepted name runs only the first block whose
    ''' test it passes and then jumps to `Weiter`. `Leeren` decides whether earlier entries in
    ''' `LL.Fields` are discarded before adding.
    ''' </summary>
    Public Sub LL_Define_Fields(ByVal ZielFeldname As String, ByVal Leeren As Boolean)
        Dim FeldListe As New List(Of String)
        Dim lngI As Integer
        Dim xCnt As Integer

        ZielFeldname = ZielFeldname.ToUpper
        ' The wait cursor is reset at the end of the method on every path that returns normally,
        ' because `GoTo Weiter` stays inside the outer `If`.
        Cursor.Current = Cursors.WaitCursor
        ' The check against `LL_Define_Fields_LastField` skips the work, including clearing, when
        ' the same field was the last one defined. For example, two calls in a row with
        ' "VORGANG.WAEHR" fill the fields only once, even if the second call passes `Leeren =
        ' True`.
        If (StringNOTDBNull(ZielFeldname, "") <> "") AndAlso (ZielFeldname <> LL_Define_Fields_LastField) Then   'nur ausführen wenn noch nicht bereist gemacht
            ' Only names in this whitelist are processed. Any other non-empty name leaves
            ' `LL.Fields` and `LL_Define_Fields_LastField` unchanged.
            FeldListe.Add("ALLEFELDER")
            FeldListe.Add("ARTIKEL.OXUNITNAME")
            FeldListe.Add("ARTIKEL.OXSHOPID")
            FeldListe.Add("ARTIKEL.OXDELTIMEUNIT")
            FeldListe.Add("ARTIKEL.OXSTOCKFLAG")
            FeldListe.Add("ARTIKEL.SCO_ZIELSHOP")
            FeldListe.Add("ARTIKELKATEGORIEN.OXSHOPID")
            FeldListe.Add("ARTIKELKATEGORIEN.SCO_ZIELSHOP")
            FeldListe.Add("ADRESSEN.OXSHOPID")
            FeldListe.Add("ADRESSEN.OXRIGHTS")
            FeldListe.Add("ADRESSEN.SCO_ZIELSHOP")
            FeldListe.Add("ADRESSEN.ANSPAUFBAU")
            FeldListe.Add("CUSTOMER.ANSPAUFBAU")
            FeldListe.Add("CUSTOMER.ARTPRGRP")
            FeldListe.Add("ADRESSEN.ARTPRGRP")
            FeldListe.Add("CUSTOMER.VSDART")
            FeldListe.Add("CUSTOMER.VSDZWEISE")
            FeldListe.Add("ADRESSEN.WAEHR")
            FeldListe.Add("CUSTOMER.WAEHR")
            FeldListe.Add("ADRESSEN.ZAHLART")
            FeldListe.Add("CUSTOMER.ZAHLART")
            FeldListe.Add("CUSTOMER.ZAHLBED")
            FeldListe.Add("ADRESSEN.ZAHLBED")
            FeldListe.Add("CUSTOMER.VERTEILER")
            FeldListe.Add("ADRESSEN.VERTEILER")

            FeldListe.Add("VORGANG.ARTPRGRP")
            FeldListe.Add("VORGANG.VSDART")
            FeldListe.Add("VORGANG.VSDZWEISE")
            FeldListe.Add("VORGANG.WAEHR")
            FeldListe.Add("VORGANG.ZAHLART")
            FeldListe.Add("VORGANG.ZAHLBED")

            FeldListe.Add("VORGANG.ART")
            FeldListe.Add("VORGANG.SCO_ABHOLUNG")

            FeldListe.Add("VORGANGPOSITION.ARTPRGRP")

            If FeldListe.Contains(ZielFeldname) Then


                Meldung = "Daten für Feld: " & ZielFeldname & " werden definiert."

                If Leeren Then
                    LL.Fields.Clear()
                End If

                ' The blocks are tested in order, and most use substring tests, so order decides
                ' which block a name reaches. "CUSTOMER.ARTPRGRP" also contains ".ART", but the
                ' `ARTPRGRP` block comes first and jumps out before the `Vorgangart` block is
                ' reached.
                If (ZielFeldname.Contains("OXUNITNAME")) Or (ZielFeldname = "ALLEFELDER") Then
                    LL.Fields.Add("Einheit:Gramm", "_UNIT_G")
                    LL.Fields.Add("Einheit:Kilogramm", "_UNIT_KG")
                    LL.Fields.Add("Einheit:Liter", "_UNIT_L")
                    LL.Fields.Add("Einheit:Milliliter", "_UNIT_ML")
                    LL.Fields.Add("Einheit:Zentimeter", "_UNIT_CM")
                    LL.Fields.Add("Einheit:Millimeter", "_UNIT_MM")
                    LL.Fields.Add("Einheit:Meter", "_UNIT_M")
                    LL.Fields.Add("Einheit:Meter²", "_UNIT_M2")
                    LL.Fields.Add("Einheit:Meter³", "_UNIT_M3")
                    LL.Fields.Add("Einheit:Stück", "_UNIT_PIECE")
                    LL.Fields.Add("Einheit:Teil", "_UNIT_ITEM")
                    ' For a single field, the jump skips all later blocks. For "ALLEFELDER",
                    ' execution falls through to the next block.
                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("OXSHOPID")) Or (ZielFeldname = "ALLEFELDER") Then
                    ' `OXBasisShopID` is loaded lazily from the program parameter `OXBASISSHOPID`
                    ' on first need, and kept for later calls. An empty parameter falls back to
                    ' "oxbaseshop".
                    If OXBasisShopID = "" Then
                        OXBasisShopID = FBGetProgrammParameter("OXBASISSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
                        If OXBasisShopID = "" Then
                            OXBasisShopID = "oxbaseshop"
                        End If
                    End If
                    LL.Fields.Add("oxshopid:Standardvorgabe", OXBasisShopID)
                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("OXDELTIMEUNIT")) Or (ZielFeldname = "ALLEFELDER") Then
                    LL.Fields.Add("Zeiteinheit:Tag", "DAY")
                    LL.Fields.Add("Zeiteinheit:Wochen", "WEEK")
                    LL.Fields.Add("Zeiteinheit:Monat", "MONTH")
                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If


                If (ZielFeldname.Contains("OXSTOCKFLAG")) Or (ZielFeldname = "ALLEFELDER") Then
                    LL.Fields.Add("Lagerverhalten:Standard", 1)
                    LL.Fields.Add("Lagerverhalten:wenn ausverkauft offline", 2)
                    LL.Fields.Add("Lagerverhalten:wenn ausverkauft nicht bestellbar", 3)
                    LL.Fields.Add("Lagerverhalten:Fremdlager", 4)
                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("OXRIGHTS")) Or (ZielFeldname = "ALLEFELDER") Then
                    LL.Fields.Add("Zugriffsrecht:Admin", "malladmin")
                    LL.Fields.Add("Zugriffsrecht:Benutzer", "user")
                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("ANSPAUFBAU")) Or (ZielFeldname = "ALLEFELDER") Then
                    LL.Fields.Add("AnspAufbau:manuell", "0")
                    LL.Fields.Add("AnspAufbau:Nachname", "1")
                    LL.Fields.Add("AnspAufbau:Anrede_Titel_Nachname", "2")
                    LL.Fields.Add("AnspAufbau:Vorname_Nachname", "3")
                    LL.Fields.Add("AnspAufbau:Anrede_Titel_Vorname_Nachname", "4")
                    LL.Fields.Add("AnspAufbau:Vorname_Zusatz_Vorsatz_Nachname", "5")
                    LL.Fields.Add("AnspAufbau:Titel_Vorname_Zusatz_Vorsatz_Nachname", "6")
                    LL.Fields.Add("AnspAufbau:Anrede_Titel_Vorname_Zusatz_Vorsatz_Nachname", "7")
                    LL.Fields.Add("AnspAufbau:Nachname_Vorname", "8")
                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("ARTPRGRP")) Or (ZielFeldname = "ALLEFELDER") Then
                    ' The standard price is offered under value "100". Numbered price groups
                    ' follow from 0 up to and including `BPAnzahl_freigeschalteter_Preise`. For
                    ' example, a count of 3 yields "Preisgruppe:0" through "Preisgruppe:3", which
                    ' is four entries plus StdPreis.
                    LL.Fields.Add("Preisgruppe:StdPreis", "100")
                    For lngI = 0 To BPAnzahl_freigeschalteter_Preise
                        LL.Fields.Add("Preisgruppe:" & lngI.ToString(), lngI.ToString())
                    Next
                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("VSDART")) Or (ZielFeldname = "ALLEFELDER") Then
                    ' An active range would limit which shipping methods are read, so it is
                    ' cancelled and the cursor moved to the first record before reading.
                    If BPVersandarten.IsRanged Then
                        BPVersandarten.CancelRange()
                    End If
                    BPVersandarten.First()

                    Dim FieldList As Integer = BPVersandarten.AcquireFieldList("Nr:Integer,Bez:String")
                    ' Reads up to 10000 records of the requested fields in one chunk. `xCnt`
                    ' receives the number actually read, and the loop uses it as its bound. Each
                    ' element is an object array in field-list order, so index 0 is `Nr` (the
                    ' value) and index 1 is `Bez` (the label).
                    Dim vBSatz As System.Array = BPVersandarten.ReadFieldListValuesChunk(FieldList, 10000, xCnt)
                    Dim vSatz() As Object

                    For lngI = 0 To xCnt - 1
                        vSatz = vBSatz.GetValue(lngI)
                        LL.Fields.Add("Versandart:" & StringNOTDBNull(vSatz(1), ""), IntegerNotDBNull(vSatz(0), 0))
                    Next

                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("VSDZWEISE")) Or (ZielFeldname = "ALLEFELDER") Then
                    LL.Fields.Add("Versandzahlweise:Auf Rechnung", 1)
                    LL.Fields.Add("Versandzahlweise:Per Nachnahme", 2)
                    LL.Fields.Add("Versandzahlweise:Per Barnachnahme", 3)
                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("WAEHR")) Or (ZielFeldname = "ALLEFELDER") Then
                    ' Each currency row contributes its `ISOBEZ` as both label and value. The
                    ' whole table is walked from `First()` to `Eof()`.
                    BPMandant_Frw.First()
                    Do While Not (BPMandant_Frw.Eof())
                        LL.Fields.Add("Währung:" & StringNOTDBNull(BPMandant_Frw.Fields("ISOBEZ").Text, ""), StringNOTDBNull(BPMandant_Frw.Fields("ISOBEZ").Text, ""))
                        BPMandant_Frw.Next()
                    Loop

                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                ' `VORGANG.SCO_ABHOLUNG` is matched by equality here because its name contains
                ' none of the tested substrings. It receives the same payment-method list as the
                ' `ZAHLART` fields. The numeric values are fixed codes and are not in ascending
                ' order.
                If (ZielFeldname.Contains("ZAHLART")) Or (ZielFeldname = "ALLEFELDER") Or (ZielFeldname = "VORGANG.SCO_ABHOLUNG") Then   'neu 12.10.2016 : VORGANG.SCO_ABHOLUNG kann nun auch Zahlarten zugewiesen bekommen
                    LL.Fields.Add("Zahlart:nicht angegeben)", 0)
                    LL.Fields.Add("Zahlart:Scheck", 10)
                    LL.Fields.Add("Zahlart:Überweisung [veraltet]", 9)
                    LL.Fields.Add("Zahlart:Lastschrift / Überweisung [veraltet]", 7)
                    LL.Fields.Add("Zahlart:Abbuchungsauftrag / Überweisung [veraltet]", 8)
                    LL.Fields.Add("Zahlart:Bar", 12)
                    LL.Fields.Add("Zahlart:Über DTA (Lastschrift / Überweisung) [veraltet]", 4)
                    LL.Fields.Add("Zahlart:Über DTA (mit Abbuchungsvollmacht) [veraltet]", 5)
                    LL.Fields.Add("Zahlart:Über Kreditkarte", 14)
                    LL.Fields.Add("Zahlart:Sonstige (intern zur Verrechnung)", 20)
                    LL.Fields.Add("Zahlart:Überweisung - SEPA", 22)
                    LL.Fields.Add("Zahlart:Überweisung - XML (pain Format)", 23)
                    LL.Fields.Add("Zahlart:Überweisung - Ausland (nicht SEPA)", 24)
                    LL.Fields.Add("Zahlart:Lastschrift / Überweisung - SEPA", 26)
                    LL.Fields.Add("Zahlart:Lastschrift / Überweisung - XML (pain Format)", 27)
                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("ZAHLBED")) Or (ZielFeldname = "ALLEFELDER") Then
                    If BPMandant_Zab.IsRanged Then
                        BPMandant_Zab.CancelRange()
                    End If
                    BPMandant_Zab.First()

                    ' The field list requests `Bez` twice. Only element 0 is used, as both the
                    ' label and the value of each payment term.
                    Dim FieldList As Integer = BPMandant_Zab.AcquireFieldList("Bez:String,Bez:String")
                    Dim vBSatz As System.Array = BPMandant_Zab.ReadFieldListValuesChunk(FieldList, 10000, xCnt)
                    Dim vSatz() As Object

                    For lngI = 0 To xCnt - 1
                        vSatz = vBSatz.GetValue(lngI)
                        LL.Fields.Add("Zahlungsbedingung:" & StringNOTDBNull(vSatz(0), ""), StringNOTDBNull(vSatz(0), ""))
                    Next

                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname.Contains("VERTEILER")) Or (ZielFeldname = "ALLEFELDER") Then

                    BPMandant_AdrVtl.First()
                    Do While Not (BPMandant_AdrVtl.Eof())
                        ' The value is 2 raised to the distributor number, so each distributor
                        ' maps to its own bit. For example, `Nr` 3 gives 8 and `Nr` 0 gives 1. A
                        ' missing `Nr` falls back to 0 and therefore to 1.
                        LL.Fields.Add("Verteiler:" & StringNOTDBNull(BPMandant_AdrVtl.Fields("Bez").Text, ""), 2 ^ IntegerNotDBNull(BPMandant_AdrVtl.Fields("Nr").Value, 0))
                        BPMandant_AdrVtl.Next()
                    Loop

                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                ' `VORGANG.ART` is reached through ".ART". The equality test for "ART" can never
                ' succeed for the whitelist above, since every accepted name except "ALLEFELDER"
                ' has a table prefix.
                If (ZielFeldname.Contains(".ART")) Or (ZielFeldname = "ART") Or (ZielFeldname = "ALLEFELDER") Then   'VORGANG + ADRESSEN haben kein Unterscheidungsfeld!!
                    BPVorgangarten.First()
                    Do While Not (BPVorgangarten.Eof())
                        LL.Fields.Add("Vorgangart:" & StringNOTDBNull(BPVorgangarten.Fields("Bez").Text, ""), IntegerNotDBNull(BPVorgangarten.Fields("NR").Value, 0))
                        BPVorgangarten.Next()
                    Loop

                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                ' This block and the next two differ only in the label prefix and the field they
                ' match. Each one queries `oxshops` again. Labels use `OXNAME` with dots and
                ' spaces removed, so "My Shop.de" becomes "MyShopde"; the value is the shop's
                ' `OXID`.
                If (ZielFeldname = "ARTIKEL.SCO_ZIELSHOP") Or (ZielFeldname = "ALLEFELDER") Then
                    Dim strSQl As String = "select OXID,OXNAME from oxshops;"
                    ' If filling the dataset fails, an error is logged and no shop entries are
                    ' added. The block still jumps to `Weiter`, so the field is recorded as done.
                    If MySQLFillDataset("oxshops", MySQLDataAdapter_OXShops, "", strSQl, "") = True Then
                        For Each MySQLDataRow As DataRow In MySQLDataset.Tables("oxshops").Rows
                            LL.Fields.Add("ARTIKELSHOP:" & MySQLDataRow.Item("OXNAME").ToString.Replace(".", "").Replace(" ", ""), StringNOTDBNull(MySQLDataRow.Item("oxid"), ""))
                        Next
                    Else
                        Meldung = "Fehler beim Einlesen von möglichen Zielshops: ARTIKEL.SCO_ZIELSHOP"
                        Protokoll.WriteErrorEntry(Meldung)
                    End If

                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname = "ARTIKELKATEGORIEN.SCO_ZIELSHOP") Or (ZielFeldname = "ALLEFELDER") Then
                    Dim strSQl As String = "select OXID,OXNAME from oxshops;"
                    If MySQLFillDataset("oxshops", MySQLDataAdapter_OXShops, "", strSQl, "") = True Then
                        For Each MySQLDataRow As DataRow In MySQLDataset.Tables("oxshops").Rows
                            LL.Fields.Add("ARTIKELKATEGORIENSHOP:" & MySQLDataRow.Item("OXNAME").ToString.Replace(".", "").Replace(" ", ""), StringNOTDBNull(MySQLDataRow.Item("oxid"), ""))
                        Next
                    Else
                        Meldung = "Fehler beim Einlesen von möglichen Zielshops: ARTIKELKATEGORIEN.SCO_ZIELSHOP"
                        Protokoll.WriteErrorEntry(Meldung)
                    End If

                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

                If (ZielFeldname = "ADRESSEN.SCO_ZIELSHOP") Or (ZielFeldname = "ALLEFELDER") Then
                    Dim strSQl As String = "select OXID,OXNAME from oxshops;"
                    If MySQLFillDataset("oxshops", MySQLDataAdapter_OXShops, "", strSQl, "") = True Then
                        For Each MySQLDataRow As DataRow In MySQLDataset.Tables("oxshops").Rows
                            LL.Fields.Add("ADRESSEN:" & MySQLDataRow.Item("OXNAME").ToString.Replace(".", "").Replace(" ", ""), StringNOTDBNull(MySQLDataRow.Item("oxid"), ""))
                        Next
                    Else
                        Meldung = "Fehler beim Einlesen von möglichen Zielshops: ADRESSEN.SCO_ZIELSHOP"
                        Protokoll.WriteErrorEntry(Meldung)
                    End If

                    If ZielFeldname <> "ALLEFELDER" Then
                        GoTo Weiter
                    End If
                End If

Weiter:
                ' The field is remembered only after its entries have been added. Passing this
                ' name again is then skipped by the check at the top.
                LL_Define_Fields_LastField = ZielFeldname
            End If
        End If
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Each root (`oxparentid = 'oxrootid'`) is numbered as its own tree starting at left = 1, so
    ''' separate roots get overlapping `oxleft`/`oxright` ranges. The result is True whenever the
    ''' loop completes.
    ''' </summary>
    Public Function MySQLRebuild_RightLeft_Tree_oxid(ByVal Tabellenname As String) As Boolean

        Dim strSQL As String = "Select oxid from " & Tabellenname & " where oxparentid='oxrootid';"
        Dim listOBJ As ArrayList
        listOBJ = MySQLFetchArray(strSQL, "OXID")        'alle Root-ID's ermitteln

        Protokoll.WriteEntry("Es wurden: " & listOBJ.Count & " Root-ID's gefunden - für die wird nun der Kategoriebaum neu aufgebaut.", 999)

        For Each strRootID As String In listOBJ
            MySQLRebuild_RightLeft_Tree_Rekursiv_oxid(Tabellenname, strRootID, 1)
        Next

        Protokoll.WriteEntry("Alle Kategoriebäume wurden aufgebaut.", 999)
        Return True

    End Function

    ''' <summary>
    ''' Assigns nested-set bounds depth-first. `SQLLinks` is this node's left value, and the return
    ''' value is the next free number after this node's right value. Children are visited in
    ''' `oxsort` order, and each one starts at the number its previous sibling returned. For
    ''' example, a root with two leaf children gets: child1 (2,3), child2 (4,5), root (1,6), and the
    ''' call returns 7.
    ''' </summary>
    Public Function MySQLRebuild_RightLeft_Tree_Rekursiv_oxid(ByVal Tabellenname As String, ByVal IDWert As String, ByVal SQLLinks As Integer) As Integer
        Dim listOBJ As ArrayList
        ' `intSQLRight` starts right after the node's own left value. It is advanced by each
        ' child's returned value, so after the loop it holds this node's right bound. For a leaf,
        ' it stays at `SQLLinks + 1`.
        Dim intSQLRight As Integer = SQLLinks + 1
        ' Only the id value is escaped for the string literal. The table name is placed into the
        ' statement as passed by the caller.
        Dim strIDWert As String = MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(IDWert, ""))
        Dim strSQL As String = "Select oxid from " & Tabellenname & " where oxparentid='" & strIDWert & "' order by oxsort;"
        listOBJ = MySQLFetchArray(strSQL, "OXID")        'alle Subelemente ermitteln

        For Each strID As String In listOBJ
            intSQLRight = MySQLRebuild_RightLeft_Tree_Rekursiv_oxid(Tabellenname, strID, intSQLRight)
        Next

        ' The node is updated only after all its children, because its right bound is known only
        ' once the whole subtree has been numbered. Setting `OXTIMESTAMP` to itself keeps its
        ' stored value, so any automatic on-update timestamp on that column is not applied by this
        ' renumbering.
        strSQL = "Update " & Tabellenname & " set " & Tabellenname & ".oxleft=" & SQLLinks & "," & Tabellenname & ".oxright=" & intSQLRight & ",OXTIMESTAMP=OXTIMESTAMP where oxid='" & strIDWert & "';"
        MySQLExecuteSQLNonQuery(strSQL, False)
        Protokoll.WriteEntry("Kategoriebaum: " & strSQL, 10)
        ' Returns one past this node's right bound. The caller uses it as the left value of the
        ' next sibling, or as the running right value of the parent.
        Return intSQLRight + 1
    End Function
End Module
