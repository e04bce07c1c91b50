' Synchronises the product attributes of one shop article from a delimited text into the MySQL
' shop tables, and resolves country numbers to shop country IDs. ArtikAttributeUebertragen reads
' the text one line at a time. For each line it finds or creates the attribute row in oxattribute.
' It then finds or creates the article's value row in oxobject2attribute, and finally deletes
' every value row of the article that was not written in this run. Both routines share
' module-level state: the MySQL connection, the log, the language count, the
' NoSyncAttributesLanguages switch, the Meldung buffer and the MySQLEQWP result. GetOXCountryID
' keeps its resolved IDs in HashOXCountryID so repeated numbers are looked up only once.
Imports System.Data.SqlClient

Imports MySql.Data.MySqlClient
Imports System.Windows
Imports PCS = PureComponents.EntrySet
Imports PCA = PureComponents.ActionSet

Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Xml
Imports System.Math
Imports System.Web
Imports System.Web.HttpUtility
Imports Chilkat
Imports BpNT

Partial Module mdlShopConnectOXID

#Region "Globale Variablen für XML"

#End Region

#Region "Befehl zur Übertragung der Artikelattribute"

    ''' <summary>
    ''' Diesem Befehl kann man zwingend angeben, welchem Artikel mit dieser OXID ein String mit Eigenschaften
    ''' ( alle in diesem Artikel vorkommenden Eigenschaften ) zugewiesen werden sollen.
    ''' Alle bestehenden Eigenschaften, die unter dem übergebenden Artikel nicht mehr gewünscht sind, werden es auch im Shop nicht mehr sein.
    ''' Evtl. vorhandene Sprachen werden überschrieben.
    ''' </summary>
    ''' <param name="BPartOxid">zwingend zu übergebende OXID des Artikels</param>
    ''' <param name="AttributeGesamt">Attributsstring : 
    ''' {@Position-Attributename:@Position-Eigenschaftsname:@Position-Eigenschaftsname} = Eine Standardformatierung eines Artikels mit der Artikel-OXID: 00228-1002 und dem Attribut "Farbe" und der Eigenschaft "rot", sowie der "Größe" XL: {@1-Farbe:Rot:@1-Größe:XL} = Das Attribut "Farbe" mit der Position 1 vor dem Attribut "Größe" mit der Position 2.</param>
    Public Sub ArtikAttributeUebertragen(ByVal BPartOxid As String, ByVal AttributeGesamt As String)

        ' Holds one split line: index 0 is the attribute, index 1 the value, and each further pair
        ' holds the per-language title and value.
        Dim AttrZeilen() As String
        Dim AttrWerte() As String
        Dim Befehl As String
        Dim OXAttrID As String
        Dim OXObjectAttrID As String

        Dim LauferZeile As Integer
        Dim istAnlegefall As Boolean

        Dim AttributPositionStr As String
        Dim AttributPosition As Integer
        Dim EigenschaftStr As String
        Dim EigenschaftPosition As Integer
        Dim OXMapID As Long

        ' Parameter map shared by every parameterised lookup below; it is cleared before each
        ' reuse so no stale name leaks into the next query.
        Dim IDBefehl As New Hashtable

        Dim MySQLCMD As MySqlCommand

        Dim IDs As New List(Of String) 'werden nachher die Existierenden gemerkt um einen Abgleich zu machen und die, die nicht mehr übermittelt wurden, zu löschen.

        Dim MySQLCMD2 As MySqlCommand
#Region "Artikelattribute übertragen"

        ' An empty or whitespace-only text removes every attribute value of the article and ends
        ' the call, so callers clear an article by passing "".
        If AttributeGesamt.Trim.Length = 0 Then
            ' es wurden keine Attribute zum zuweisen übergeben - somit will der Kunde ja auch keine haben - also wird er hier hart bereinigt...
            Protokoll.WriteEntry("Beim Artikel:  " & BPartOxid & " werden alle möglichen Filter gelöscht - es sollen keine zugewiesen werden.", ProtokollLevel.Debug_Info)
            Befehl = "delete from oxobject2attribute where oxobjectid='" & MySqlHelper.EscapeString(BPartOxid) & "';"
            MySQLExecuteSQLNonQuery(Befehl, False)
            Exit Sub
        End If

        Meldung = "Beim Artikel: " & BPartOxid & " werden folgende Attribute zugewiesen:" & vbCrLf & AttributeGesamt
        ' When NoSyncAttributesLanguages is True, no language columns appear in any statement
        ' below, so stored translations keep their current text.
        If (NoSyncAttributesLanguages = True) Then
            Meldung = Meldung & vbCrLf & "Evtl. vorhandene Übersetzungen werden im Shop nicht überschrieben."
        End If
        Protokoll.WriteEntry(Meldung, ProtokollLevel.Debug_Info)

        ' Both "¶" and CRLF become a single CR so that the Split below yields one entry per
        ' attribute line; for example "@1-Farbe:Rot¶@2-Größe:XL" gives two lines.
        AttributeGesamt = Replacestr(AttributeGesamt, "¶", vbCr)
        AttributeGesamt = Replacestr(AttributeGesamt, vbCrLf, vbCr)

        ' die nachfolgenden Schritte dienen zur Formatierung der Attribute. Auslesen und ermitteln der Attributpositionen etc.
        AttrZeilen = Split(AttributeGesamt, vbCr)              ' der String wird in ein Array zerlegt
        ' Lines without a colon are skipped silently and leave no ID in the list, so their earlier
        ' rows are removed by the cleanup at the end.
        For LauferZeile = 0 To AttrZeilen.Length - 1
            'jede Zeile durchlaufen
            If (InStr(AttrZeilen(LauferZeile), ":") <> 0) Then
                'muss aufzuteilen sein in mindestens 3 : Delimitetes Array
                AttrWerte = Split(AttrZeilen(LauferZeile), ":")

                ' A line must split into an even number of parts (attribute/value plus language
                ' pairs); an odd count is logged and the whole line is ignored.
                If (AttrWerte.Length Mod 2 <> 0) Then
                    'Fehlermeldung Gerade Attributpaare erwartet
                    Meldung = "Die Anzahl an Doppelpunkten für die Formatierung von Attributen scheint nicht zu stimmen... Die gezählte Anzahl ist: " & AttrWerte.Length.ToString & " - das ist keine gerade Zahl!"
                    Protokoll.WriteErrorEntry("ArtikAttributeUebertragen: " & Meldung)
                Else
                    'Die Position wird immer an der Ersten Stelle übergeben und ist vom Rest mit einem Bindestrich getrennt
                    AttributPosition = 0
                    ' The attribute part may carry a position as "@n-Name"; without that form the
                    ' position stays 0 and the whole text is used as the title.
                    AttributPositionStr = AttrWerte(0)
                    If (AttributPositionStr.StartsWith("@") = True) And (AttributPositionStr.Length > 1) And (InStr(AttributPositionStr, "-") > 0) Then
                        'ist die Formatierung mit @
                        AttributPositionStr = Mid(AttributPositionStr, 2)    'das @ zeichen entfernen.
                        ' Val reads only the leading digits and stops at the dash, so "12-Farbe"
                        ' yields position 12.
                        AttributPosition = Val(AttributPositionStr)
                        Try
                            ' Keeps the text after the first dash: "12-Farbe" becomes "Farbe", and
                            ' "12-a-b" becomes "a-b".
                            AttributPositionStr = Mid(AttributPositionStr, InStr(AttributPositionStr, "-") + 1)
                        Catch ex As Exception
                            AttributPositionStr = ""
                        End Try

                        Protokoll.WriteEntry("Attributbezeichnung nun: " & AttributPositionStr & " - Attributposition: " & AttributPosition.ToString, ProtokollLevel.Debug_Info)
                    Else
                        Protokoll.WriteEntry("Die Attributbezeichnung fängt nicht mit @ an, ist nicht lang genug um daraus eine Position zu ziehen oder enthält kein - Zeichen. Attributbezeichnung: " & AttributPositionStr, ProtokollLevel.Debug_Info)
                    End If

                    AttributPositionStr = AttributPositionStr.Trim
                    If (AttributPositionStr = "") Then
                        'Leeres Attribut im String übermittelt - kann nicht verarbeitet werden.
                        Protokoll.WriteEntry("Es konnte keine Attributbezeichnung erkannt werden.", ProtokollLevel.Warnings)
                        Continue For
                    End If

                    ' The title match is case-insensitive because both the column and the
                    ' parameter are upper-cased; "farbe" and "FARBE" find the same row.
                    Befehl = "Select oxid from oxattribute where upper(oxattribute.oxtitle)=@OXTITLE ;"
                    IDBefehl.Clear()
                    IDBefehl.Add("@OXTITLE", AttributPositionStr.ToUpper)
                    OXAttrID = MySQLGetStringValue_With_Parameter(Befehl, IDBefehl)
                    Protokoll.WriteEntry("Erkannte Attributbezeichnung: " & AttributPositionStr & " mit der Position: " & AttributPosition.ToString & " OXID der Attributbezeichnung: " & OXAttrID, ProtokollLevel.Debug_Info)

                    ' A found OXID leads to an update of position, timestamp and (if enabled)
                    ' language titles; the base OXTITLE itself is never changed on this path.
                    If (OXAttrID <> "") Then
                        '         UPDATES

                        Befehl = "Update oxattribute Set OXPOS=@OXPOS,OXTIMESTAMP=NOW(),"
                        If (NoSyncAttributesLanguages = False) Then
                            ' One OXTITLE_n column is added per configured shop language, numbered
                            ' from 1 and each followed by a comma.
                            For LauferSprache As Integer = 1 To Anzahl_Sprachen_Im_Shop_Attribute
                                Befehl = Befehl & "OXTITLE_" & LauferSprache.ToString & "=@OXTITLE_" & LauferSprache.ToString & ","
                            Next
                        End If
                        ' Strips the trailing comma; this also works with no language columns,
                        ' since the fixed part already ends in a comma.
                        Befehl = Left(Befehl, Befehl.Length - 1)
                        Befehl = Befehl & " where OXID=@OXID;"
                        ' On this path istAnlegefall is True, and on the insert path it is False;
                        ' only False adds the extra insert parameters further down.
                        istAnlegefall = True
                        Protokoll.WriteEntry("Das Attribut: " & AttributPositionStr & " konnte im Shop schon gefunden werden - die Position wurde angepasst.", ProtokollLevel.Debug_Info)
                    Else
                        '         INSERTS
                        Befehl = "Insert into oxattribute (OXID,OXSHOPID,OXPOS,OXTIMESTAMP,OXDISPLAYINBASKET,OXTITLE,"
                        If (NoSyncAttributesLanguages = False) Then
                            For LauferSprache As Integer = 1 To Anzahl_Sprachen_Im_Shop_Attribute
                                Befehl = Befehl & "OXTITLE_" & LauferSprache.ToString & ","
                            Next
                        End If
                        Befehl = Left(Befehl, Befehl.Length - 1)
                        Befehl = Befehl & ") VALUES (@OXID,@OXSHOPID,@OXPOS,NOW(),@OXDISPLAYINBASKET,@OXTITLE,"
                        If (NoSyncAttributesLanguages = False) Then
                            For LauferSprache As Integer = 1 To Anzahl_Sprachen_Im_Shop_Attribute
                                Befehl = Befehl & "@OXTITLE_" & LauferSprache.ToString & ","
                            Next
                        End If
                        Befehl = Left(Befehl, Befehl.Length - 1)
                        Befehl = Befehl & ");"
                        ' A new row ID is a GUID with the dashes removed, i.e. 32 hex characters.
                        OXAttrID = System.Guid.NewGuid.ToString.Replace("-", "")
                        istAnlegefall = False
                        Protokoll.WriteEntry("Das Attribut: " & AttributPositionStr & " konnte bislang nicht gefunden werden - das Attribut wird angelegt.", ProtokollLevel.Debug_Info)
                    End If


                    'und dann kommen jeweils die Umwandlungen zwischen den Doppelpunkten.
                    MySQLCMD = New MySqlCommand(Befehl, MySQLVerbindung)
                    With MySQLCMD
                        .Parameters.AddWithValue("@OXPOS", AttributPosition)
                        .Parameters.AddWithValue("@OXID", OXAttrID)
                        If (NoSyncAttributesLanguages = False) Then
                            For LauferSprache As Integer = 1 To Anzahl_Sprachen_Im_Shop_Attribute
                                ' Language n takes its title from index 2n when present, otherwise
                                ' "". For example, with 4 parts and 2 languages, language 1 gets
                                ' part 2 and language 2 is set to the empty string.
                                If (AttrWerte.Length - 1 >= (LauferSprache * 2)) Then '       hier die Paare von 2 Werten.
                                    .Parameters.AddWithValue("@OXTITLE_" & LauferSprache.ToString, AttrWerte(LauferSprache * 2))
                                Else
                                    .Parameters.AddWithValue("@OXTITLE_" & LauferSprache.ToString, "")
                                End If
                            Next
                        End If
                        'wenn kein Update ist, dann noch mehr machen.
                        If (istAnlegefall = False) Then
                            .Parameters.AddWithValue("@OXSHOPID", OXBasisShopID)
                            .Parameters.AddWithValue("@OXDISPLAYINBASKET", 0)
                            .Parameters.AddWithValue("@OXTITLE", AttributPositionStr)
                        End If
                        ' The result goes into the shared MySQLEQWP; for attributes it is not
                        ' checked, and processing of the value continues either way.
                        MySQLEQWP = MySQLExecuteQueryWithParameter(MySQLCMD, False)
                        Dim ResultBool As Boolean = MySQLEQWP.Result

                        .Dispose()
                    End With

                    ' zuweisung des Artikelattributes auf den Shop
                    If (CSProgrammLizenz.EnterpriseEdition = True) Then
                        ' in der Mandantendatenbank muss die Zuordnung des Attributes zum Shop angepasst werden.
                        Befehl = "Select oxmapid from oxattribute where upper(oxattribute.oxtitle)=@OXTITLE;"
                        IDBefehl.Clear()
                        IDBefehl.Add("@OXTITLE", AttributPositionStr.ToUpper)
                        OXMapID = MySQLGetLongValue_With_Parameter(Befehl, IDBefehl, 0)
                        If (OXMapID > 0) Then
                            Befehl = "Select oxmapobjectid from oxattribute2shop where oxattribute2shop.oxmapobjectid=" & OXMapID & " and oxshopid=" & OXBasisShopID.ToString & ";"
                            ' When no mapping for the base shop is found, any old mapping rows for
                            ' this oxmapid are deleted before exactly one new row is inserted.
                            If (MySQLGetLongVALUE(Befehl) = 0) Then
                                Befehl = "Delete from oxattribute2shop where oxmapobjectid='" & OXMapID & "';"
                                MySQLExecuteSQLNonQuery(Befehl, False)
                                Befehl = "insert into oxattribute2shop (oxshopid,oxmapobjectid) values (" & OXBasisShopID.ToString & "," & OXMapID.ToString & ");"
                                MySQLExecuteSQLNonQuery(Befehl, False)
                            End If
                        End If
                    End If

                    ' nun die Eigenschaft des Attributes beim Artikel
                    EigenschaftPosition = 9999
                    ' The value always comes from part 1 of the line, in the same "@n-Text" form
                    ' as the attribute, e.g. "@2-Rot" gives position 2 and value "Rot".
                    EigenschaftStr = AttrWerte(1).Trim
                    Protokoll.WriteEntry("Eigenschaftbezeichnung:" & EigenschaftStr, ProtokollLevel.Debug_Info)
                    If (EigenschaftStr.StartsWith("@") = True) And (EigenschaftStr.Length > 1) And (InStr(EigenschaftStr, "-") > 0) Then
                        'ist die Formatierung mit @
                        EigenschaftStr = Mid(EigenschaftStr, 2)    'das @ zeichen entfernen.
                        EigenschaftPosition = Val(EigenschaftStr)
                        Try
                            EigenschaftStr = Mid(EigenschaftStr, InStr(EigenschaftStr, "-") + 1)
                        Catch ex As Exception
                            EigenschaftStr = ""
                        End Try

                        Protokoll.WriteEntry("Eigenschaftbezeichnung nun: " & EigenschaftStr & " - Eigenschaftposition: " & EigenschaftPosition.ToString, ProtokollLevel.Debug_Info)
                    Else
                        Protokoll.WriteEntry("Die Eigenschaftbezeichnung fängt nicht mit @ an, ist nicht lang genug oder enthält kein - Zeichen. Eigenschaftbezeichnung somit: " & EigenschaftStr, ProtokollLevel.Debug_Info)
                    End If

                    EigenschaftStr = EigenschaftStr.Trim
                    Protokoll.WriteEntry("Eigenschaftbezeichnung:" & EigenschaftStr & ", Eigenschaftposition: " & EigenschaftPosition.ToString, ProtokollLevel.Debug_Info)
                    ' An empty value only logs a warning; no row is written and no ID is kept, so
                    ' an existing row for this attribute will be deleted by the cleanup.
                    If (EigenschaftStr = "") Then
                        Protokoll.WriteEntry("Keine Eigenschaftbezeichnung gefunden.", ProtokollLevel.Warnings)
                    Else
                        ' The lookup is scoped to this article and this attribute and matches the
                        ' value text case-insensitively. A changed value text therefore creates a
                        ' new row, and the old one disappears in the cleanup.
                        Befehl = "Select OXID from oxobject2attribute where upper(OXVALUE)=@OXVALUE and oxobjectid='" & MySqlHelper.EscapeString(BPartOxid) & "' AND OXATTRID='" & MySqlHelper.EscapeString(OXAttrID) & "';"
                        IDBefehl.Clear()
                        IDBefehl.Add("@OXVALUE", EigenschaftStr.ToUpper)
                        OXObjectAttrID = MySQLGetStringValue_With_Parameter(Befehl, IDBefehl)

                        If (OXObjectAttrID <> "") Then
                            '         UPDATES
                            Befehl = "Update oxobject2attribute set OXPOS=@OXPOS,OXTIMESTAMP=NOW(),"
                            If (NoSyncAttributesLanguages = False) Then
                                For LauferSprache As Integer = 1 To Anzahl_Sprachen_Im_Shop_Attribute
                                    Befehl = Befehl & "OXVALUE_" & LauferSprache.ToString & "=@OXVALUE_" & LauferSprache.ToString & ","
                                Next
                            End If
                            Befehl = Left(Befehl, Befehl.Length - 1)
                            Befehl = Befehl & " where OXID=@OXID;"
                            istAnlegefall = True
                            Protokoll.WriteEntry("Die Eigenschaftbezeichnung: " & EigenschaftStr & " konnte im Shop gefunden werden: " & OXObjectAttrID, ProtokollLevel.Debug_Info)
                        Else
                            '         INSERTS
                            Befehl = "Insert into oxobject2attribute (OXID,OXOBJECTID,OXATTRID,OXPOS,OXTIMESTAMP,OXVALUE,"
                            If (NoSyncAttributesLanguages = False) Then
                                For LauferSprache As Integer = 1 To Anzahl_Sprachen_Im_Shop_Attribute
                                    Befehl = Befehl & "OXVALUE_" & LauferSprache.ToString & ","
                                Next
                            End If
                            Befehl = Left(Befehl, Befehl.Length - 1)
                            Befehl = Befehl & ") VALUES (@OXID,@OXOBJECTID,@OXATTRID,@OXPOS,NOW(),@OXVALUE,"
                            If (NoSyncAttributesLanguages = False) Then
                                For LauferSprache As Integer = 1 To Anzahl_Sprachen_Im_Shop_Attribute
                                    Befehl = Befehl & "@OXVALUE_" & LauferSprache.ToString & ","
                                Next
                            End If
                            Befehl = Left(Befehl, Befehl.Length - 1)
                            Befehl = Befehl & ");"
                            OXObjectAttrID = System.Guid.NewGuid.ToString.Replace("-", "")
                            istAnlegefall = False
                            Protokoll.WriteEntry("Die Eigenschaft: " & EigenschaftStr & " konnte bislang nicht gefunden werden - sie wird beim Artikel angelegt.", ProtokollLevel.Warnings)
                            istAnlegefall = False
                        End If

                        MySQLCMD2 = New MySqlCommand(Befehl, MySQLVerbindung)
                        With MySQLCMD2
                            .Parameters.AddWithValue("@OXPOS", EigenschaftPosition)
                            .Parameters.AddWithValue("@OXID", OXObjectAttrID)
                            If (NoSyncAttributesLanguages = False) Then
                                For LauferSprache As Integer = 1 To Anzahl_Sprachen_Im_Shop_Attribute
                                    ' Language n takes its value from index 2n+1 when present,
                                    ' otherwise "". For example, a 6-part line with 2 languages
                                    ' uses parts 3 and 5.
                                    If (AttrWerte.Length - 1 >= (LauferSprache * 2 + 1)) Then '       hier die Paare von 2 Werten.
                                        .Parameters.AddWithValue("@OXVALUE_" & LauferSprache.ToString, AttrWerte(LauferSprache * 2 + 1))
                                    Else
                                        .Parameters.AddWithValue("@OXVALUE_" & LauferSprache.ToString, "")
                                    End If
                                Next
                            End If
                            'wenn kein Update ist, dann noch mehr machen.
                            If (istAnlegefall = False) Then
                                .Parameters.AddWithValue("@OXOBJECTID", BPartOxid)
                                .Parameters.AddWithValue("@OXVALUE", EigenschaftStr)
                                .Parameters.AddWithValue("@OXATTRID", OXAttrID)
                            End If
                            MySQLEQWP = MySQLExecuteQueryWithParameter(MySQLCMD2, False)
                            ' Only rows whose write reports success are kept. If an existing row
                            ' fails to update, it is not kept, and the cleanup below deletes it.
                            If (MySQLEQWP.Result = True) Then
                                IDs.Add(OXObjectAttrID)
                            End If

                            .Dispose()
                        End With
                    End If
                End If
            End If
        Next
        ' auf dieser Ebene wurden nun alle vorhandenen Einträge aktualisiert.....

        ' als erstes wird nun die Tabelle bereinigt.
        If (IDs.Count = 0) Then
            'es wurden alle möglichen filter gelöscht.
            Befehl = "Delete from oxobject2attribute where oxobjectID='" & MySqlHelper.EscapeString(BPartOxid) & "';"
        Else
            ' Builds an exclusion list such as "OXID<>'a' AND OXID<>'b'", so that only rows of
            ' this article not written in this run are deleted.
            Befehl = "Delete from oxobject2attribute where oxobjectID='" & MySqlHelper.EscapeString(BPartOxid) & "' and ("
            For Each OXObjectAttrID In IDs
                Befehl = Befehl & "OXID<>'" & MySqlHelper.EscapeString(OXObjectAttrID) & "' AND "
            Next
            ' Removes the final " AND " (five characters) before the closing bracket is appended.
            Befehl = Left(Befehl, Befehl.Length - 5)
            Befehl = Befehl & ");"
        End If

        MySQLExecuteSQLNonQuery(Befehl, False)
        Protokoll.WriteEntry("Alle ungültigen Eigenschaften nun löschen: " & Befehl, ProtokollLevel.Debug_Info)

#End Region

    End Sub


#End Region

#Region "OXCountryID"

    ''' <summary>
    ''' Funktion um zu einer Landnummer die OXID herauszufinden;
    ''' </summary>
    ''' <param name="LandNr">übergebene Landnummer</param>
    ''' <returns>OXID des Landes.</returns>
    Public Function GetOXCountryID(ByVal LandNr As String) As String
        'nur wenn es die countryId nicht im Hash gibt
        Dim OXCountryID As String
        ' The cache is keyed by the number as given; a miss triggers one query on OXUNNUM3.
        If (HashOXCountryID.Contains(LandNr) = False) Then
            OXCountryID = MySQLGetStringVALUE("Select OXID from oxcountry where OXUNNUM3='" & MySqlHelper.EscapeString(LandNr) & "';")
            If (OXCountryID = "") Then
                'es wurde kein passendes Land zur übergebenen Nummer gefunden.
                Meldung = "zu der übergebenen Landnummer: " & LandNr & " kann keine OXID aus der OXID Datenbank geholt werden!" & vbCrLf
                Meldung = Meldung & "Die OXID für Deutschland wird geladen."
                Protokoll.WriteErrorEntry(Meldung)
                'Wenn das Land nicht gefunden wurde, dann wird einmal die Deutsche OXID aufgerufen.
                OXCountryID = MySQLGetStringVALUE("Select OXID from oxcountry where OXUNNUM3='276';")
                If (OXCountryID = "") Then
                    Meldung = "die OXID für das Land Deutschland konnte nicht geladen werden."
                    Protokoll.WriteErrorEntry(Meldung)
                End If
            End If

            ' Only a non-empty ID is cached. A fallback ID is therefore stored under the original
            ' number, while a total failure returns "" and is queried again on the next call.
            If (OXCountryID) <> "" Then
                HashOXCountryID.Add(LandNr, OXCountryID)
            End If
        Else
            OXCountryID = HashOXCountryID(LandNr)
        End If

        Return OXCountryID
    End Function

#End Region

End Module
