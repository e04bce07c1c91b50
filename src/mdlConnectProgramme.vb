'=====================================================================
' mdlConnectProgramme: gemeinsame Funktionen des Abgleichs
' - Feldzuweisungen (Formeln) aus der Einstellungsdatenbank
' - Prüfung der Regeln für den Bestellstatus gegen Vorgänge, Archiv und Versand
' - Meldung von Adressdubletten (E-Mail, Klang)
' - Lagerbestände geänderter Artikel in den Shop übertragen
'=====================================================================
Module mdlConnectProgramme

    ''' <summary>Ergebnis der Prüfung im Vorgangsarchiv für eine Bestellstatus-Regel.</summary>
    Public Structure BestellstatusVorgangArchivStruktur
        Public BedingungVorgangArchiv_erfüllt As Boolean
        ''' <summary>Belegnummer des gefundenen archivierten Vorgangs ("" wenn keiner gefunden).</summary>
        Public BPBelegNr As String
    End Structure

#Region "Feldzuweisungen"
    ' Zwischenspeicher der Feldzuweisungen: Schlüssel "zieltabelle.feldname|preisgruppe" (klein).
    Private ReadOnly FeldzuweisungHash As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private FeldzuweisungHashZeit As Date = Date.MinValue
    Private ReadOnly FeldzuweisungHashSperre As New Object
    ''' <summary>So lange (Sekunden) gelten die gelesenen Feldzuweisungen, danach wird neu gelesen.</summary>
    Private Const FeldzuweisungHashSekunden As Integer = 30

    '=====================================================================
    'Liefert die Formel (Feldzuweisung) zu "Zieltabelle.Feldname", z.B.
    '"oxmediaurls.OXURL" oder "oxprice2article.oxamount0", für die Preisgruppe
    '(leer: ohne Preisgruppe; "" und "0" gelten gegenseitig als Ersatz).
    'Inaktive Zuweisungen zählen nicht. "" wenn es keine Zuweisung gibt.
    '=====================================================================
    Public Function HashGetFeldzuweisung(ByVal Zielfeld As String, ByVal Preisgruppe As String) As String
        Dim Formel As String = Nothing
        Zielfeld = StringNOTDBNull(Zielfeld, "").Trim
        Preisgruppe = StringNOTDBNull(Preisgruppe, "").Trim
        SyncLock FeldzuweisungHashSperre
            If (Now - FeldzuweisungHashZeit).TotalSeconds > FeldzuweisungHashSekunden OrElse FeldzuweisungHash.Count = 0 Then
                FeldzuweisungHashLaden()
            End If
            If FeldzuweisungHash.TryGetValue(Zielfeld & "|" & Preisgruppe, Formel) Then Return Formel
            If Preisgruppe = "" AndAlso FeldzuweisungHash.TryGetValue(Zielfeld & "|0", Formel) Then Return Formel
            If Preisgruppe = "0" AndAlso FeldzuweisungHash.TryGetValue(Zielfeld & "|", Formel) Then Return Formel
        End SyncLock
        Return ""
    End Function

    ' Liest alle aktiven Feldzuweisungen mit Formel in den Zwischenspeicher. Zuweisungen für den
    ' Upload gehen denen für den Download vor.
    Private Sub FeldzuweisungHashLaden()
        FeldzuweisungHash.Clear()
        FeldzuweisungHashZeit = Now
        Dim Zeilen As DataTable = Feldzuweisungen_Lesen(
            "select ZIELTABELLE, FELDNAME, PRICEGROUP, FELDZUWEISUNG, UPORDOWN from FELDZUWEISUNGEN " &
            "where FELDZUWEISUNG is not null and FELDZUWEISUNG <> '' and (INAKTIV is null or upper(INAKTIV) <> 'TRUE') " &
            "order by UPORDOWN", Nothing, Nothing)
        If Zeilen Is Nothing Then Exit Sub
        For Each Zeile As DataRow In Zeilen.Rows
            Dim Schluessel As String = StringNOTDBNull(Zeile("ZIELTABELLE"), "").Trim & "." &
                                       StringNOTDBNull(Zeile("FELDNAME"), "").Trim & "|" &
                                       StringNOTDBNull(Zeile("PRICEGROUP"), "").Trim
            Dim IstUpload As Boolean = StringNOTDBNull(Zeile("UPORDOWN"), "").Trim.ToUpper = "UP"
            If IstUpload OrElse Not FeldzuweisungHash.ContainsKey(Schluessel) Then
                FeldzuweisungHash(Schluessel) = StringNOTDBNull(Zeile("FELDZUWEISUNG"), "")
            End If
        Next
    End Sub
#End Region

#Region "Bestellstatus"
    ' Eigene Datenzeiger für die Prüfungen (die Prüfung läuft im Hintergrund neben anderen
    ' Abgleichen und darf deren Zeiger nicht bewegen). Sie gehören zum Anwendungsobjekt, mit dem
    ' sie erzeugt wurden.
    Private StatusApp As Object = Nothing
    Private StatusVorgang As BpNT.AutoDataSet
    Private StatusVorgangArchiv As BpNT.AutoDataSet
    Private StatusVersand As BpNT.AutoDataSet
    Private StatusVersandArchiv As BpNT.AutoDataSet

    ''' <summary>Vergisst die eigenen Datenzeiger der Bestellstatus-Prüfung (beim Abmelden von büro+).</summary>
    Public Sub BestellstatusTabellenFreigeben()
        StatusApp = Nothing
        StatusVorgang = Nothing
        StatusVorgangArchiv = Nothing
        StatusVersand = Nothing
        StatusVersandArchiv = Nothing
    End Sub

    Private Sub BestellstatusTabellenPruefen()
        If StatusApp Is BPapp AndAlso StatusVorgang IsNot Nothing Then Exit Sub
        BestellstatusTabellenFreigeben()
        StatusVorgang = BPDataSetErzeugen("Vorgang")
        StatusVorgangArchiv = BPDataSetErzeugen("VorgangArchiv")
        StatusVersand = BPDataSetErzeugen("Versand")
        StatusVersandArchiv = BPDataSetErzeugen("VersandArchiv")
        StatusApp = BPapp
    End Sub

    ' Wert einer Spalte der Regel; fehlt die Spalte oder ist sie leer, gilt die Vorgabe.
    Private Function RegelWert(ByVal Regel As DataRow, ByVal Spalte As String, ByVal Vorgabe As String) As String
        If Regel Is Nothing OrElse Regel.Table Is Nothing OrElse Not Regel.Table.Columns.Contains(Spalte) Then Return Vorgabe
        Dim Wert As String = StringNOTDBNull(Regel(Spalte), "").Trim
        If Wert = "" Then Return Vorgabe
        Return Wert
    End Function

    ' Vorgangsart der Regel (z.B. "1" oder "1 - Angebot"); -1 wenn keine eingestellt ist ("-----").
    Private Function RegelVorgangart(ByVal Regel As DataRow, ByVal Spalte As String) As Integer
        Dim Wert As String = RegelWert(Regel, Spalte, "-----")
        If Wert.StartsWith("-----") Then Return -1
        If Not Char.IsDigit(Wert(0)) Then Return -1
        Return CInt(Val(Wert))
    End Function

    ' Bedingung für ein Kennzeichen: "ja" (muss gesetzt sein), "nein" (darf nicht gesetzt sein), sonst egal.
    Private Function KennzeichenErfuellt(ByVal Bedingung As String, ByVal Tabelle As BpNT.AutoDataSet, ByVal Feldname As String, ByRef Fehler As String) As Boolean
        Dim Soll As Boolean
        Select Case Bedingung.Trim.ToUpper
            Case "JA", "TRUE", "1", "X", "J"
                Soll = True
            Case "NEIN", "FALSE", "0", "N"
                Soll = False
            Case Else
                Return True
        End Select
        If Not BPFeldVorhanden(Tabelle, Feldname) Then
            Fehler = "Das Feld " & Feldname & " gibt es in der Tabelle nicht - die Bedingung '" & Bedingung & "' kann nicht geprüft werden."
            Return False
        End If
        Return BooleanNotDBnull(Tabelle.Fields(Feldname).Value, False) = Soll
    End Function

    ' Sucht zur Shopbestellung die Vorgänge der Art in der Tabelle (Index WShopId; "SCO:" & OXID,
    ' ältere Vorgänge nur mit der OXID) und prüft bei jedem die Kennzeichen Erledigt und Gebucht.
    ' Liefert die Belegnummer des ersten passenden Vorgangs, "" wenn keiner passt. Gefunden sagt,
    ' ob es überhaupt einen Vorgang der Art gibt.
    Private Function VorgangSuchen(ByVal Tabelle As BpNT.AutoDataSet, ByVal Shop_ID As String, ByVal Vorgangart As Integer,
                                   ByVal ErledigtKz As String, ByVal GebuchtKz As String, ByRef Gefunden As Boolean) As String
        Dim Fehler As String = ""
        Gefunden = False
        For Each Schluessel As String In New String() {"SCO:" & Shop_ID.Trim, Shop_ID.Trim}
            If Schluessel = "" Then Continue For
            If Tabelle.IsRanged Then Tabelle.CancelRange()
            Tabelle.Indices("WShopId").Select()
            Tabelle.SetRangeStart()
            Tabelle.Fields("WShopID").AsString = Schluessel
            Tabelle.SetRangeEnd()
            Tabelle.Fields("WShopID").AsString = Schluessel
            Tabelle.ApplyRange()
            Tabelle.First()
            Do While Not Tabelle.Eof
                If IntegerNotDBNull(Tabelle.Fields("Art").Value, -1) = Vorgangart Then
                    Gefunden = True
                    If KennzeichenErfuellt(ErledigtKz, Tabelle, "ErlKz", Fehler) AndAlso KennzeichenErfuellt(GebuchtKz, Tabelle, "GebuchtKz", Fehler) Then
                        Dim BelegNr As String = StringNOTDBNull(Tabelle.Fields("BelegNr").Text, "")
                        Tabelle.CancelRange()
                        Return BelegNr
                    End If
                End If
                Tabelle.Next()
            Loop
            Tabelle.CancelRange()
        Next
        If Fehler <> "" Then Protokoll.WriteErrorEntry("Bestellstatus: " & Fehler)
        Return ""
    End Function

    '=====================================================================
    'Prüft die Regel gegen die aktiven Vorgänge: gibt es zur Shopbestellung einen
    'Vorgang der Vorgangsart VVART (OderVariante: VVARTOR) mit den eingestellten
    'Kennzeichen Erledigt (VERLEDIGTKZ) und Gebucht (VGEBUCHTKZ)?
    'Ist keine Vorgangsart eingestellt, gilt die Regel als erfüllt (die Oder-Variante
    'dann als nicht erfüllt).
    '=====================================================================
    Public Function BestellstatusPruefenVorgang(ByVal Ablaufbestellstatus As DataRow, ByVal Shop_ID As String, ByVal Shop_AblaufNr As String, ByVal OderVariante As Boolean) As Boolean
        Dim Zusatz As String = If(OderVariante, "OR", "")
        Dim Vorgangart As Integer = RegelVorgangart(Ablaufbestellstatus, "VVART" & Zusatz)
        If Vorgangart < 0 Then Return Not OderVariante
        Try
            BestellstatusTabellenPruefen()
            Dim Gefunden As Boolean
            Dim BelegNr As String = VorgangSuchen(StatusVorgang, Shop_ID, Vorgangart,
                                                  RegelWert(Ablaufbestellstatus, "VERLEDIGTKZ" & Zusatz, "egal"),
                                                  RegelWert(Ablaufbestellstatus, "VGEBUCHTKZ" & Zusatz, "egal"), Gefunden)
            Protokoll.WriteEntryProcedure("Bestellung " & Shop_AblaufNr & ": Vorgang der Art " & Vorgangart.ToString &
                                          If(BelegNr <> "", " gefunden (" & BelegNr & ").", If(Gefunden, " vorhanden, die Kennzeichen passen nicht.", " nicht vorhanden.")), 10)
            Return BelegNr <> ""
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BestellstatusPruefenVorgang (" & Shop_AblaufNr & "): " & ex.Message)
            Return False
        End Try
    End Function

    '=====================================================================
    'Prüft die Regel gegen das Vorgangsarchiv: Vorgangsart VAVART (OderVariante:
    'VAVARTOR) mit den Kennzeichen VAERLEDIGTKZ und VAGEBUCHTKZ. Ist VANICHTVORHANDEN
    'gesetzt, ist die Bedingung erfüllt, wenn es keinen solchen Vorgang gibt.
    '=====================================================================
    Public Function BestellstatusPruefenVorgangArchiv(ByVal Ablaufbestellstatus As DataRow, ByVal Shop_ID As String, ByVal Shop_AblaufNr As String, ByVal OderVariante As Boolean) As BestellstatusVorgangArchivStruktur
        Dim Ergebnis As New BestellstatusVorgangArchivStruktur
        Dim Zusatz As String = If(OderVariante, "OR", "")
        Dim Vorgangart As Integer = RegelVorgangart(Ablaufbestellstatus, "VAVART" & Zusatz)
        Ergebnis.BPBelegNr = ""
        If Vorgangart < 0 Then
            Ergebnis.BedingungVorgangArchiv_erfüllt = Not OderVariante
            Return Ergebnis
        End If
        Try
            BestellstatusTabellenPruefen()
            Dim Gefunden As Boolean
            Dim NichtVorhanden As Boolean = BooleanNotDBnull(RegelWert(Ablaufbestellstatus, "VANICHTVORHANDEN" & Zusatz, "False"), False)
            Ergebnis.BPBelegNr = VorgangSuchen(StatusVorgangArchiv, Shop_ID, Vorgangart,
                                               RegelWert(Ablaufbestellstatus, "VAERLEDIGTKZ" & Zusatz, "egal"),
                                               RegelWert(Ablaufbestellstatus, "VAGEBUCHTKZ" & Zusatz, "egal"), Gefunden)
            If NichtVorhanden Then
                Ergebnis.BedingungVorgangArchiv_erfüllt = Not Gefunden
            Else
                Ergebnis.BedingungVorgangArchiv_erfüllt = (Ergebnis.BPBelegNr <> "")
            End If
            Protokoll.WriteEntryProcedure("Bestellung " & Shop_AblaufNr & ": archivierter Vorgang der Art " & Vorgangart.ToString &
                                          If(Gefunden, " vorhanden", " nicht vorhanden") & If(NichtVorhanden, " (darf nicht vorhanden sein)", "") &
                                          " - Bedingung " & If(Ergebnis.BedingungVorgangArchiv_erfüllt, "erfüllt.", "nicht erfüllt."), 10)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BestellstatusPruefenVorgangArchiv (" & Shop_AblaufNr & "): " & ex.Message)
            Ergebnis.BedingungVorgangArchiv_erfüllt = False
        End Try
        Return Ergebnis
    End Function

    '=====================================================================
    'Prüft die Regel gegen den Versand: zum archivierten Vorgang der Art VSDVAVART
    '(Archiv = True: VSDAVAVART) muss es im Versand (Archiv: im Versandarchiv) eine
    'Sendung geben; mit VSDNICHTVORHANDEN (VSDANICHTVORHANDEN) darf es keine geben.
    'Ist keine Vorgangsart eingestellt, ist die Bedingung erfüllt.
    '=====================================================================
    Public Function BestellstatusPruefenVersand(ByVal Ablaufbestellstatus As DataRow, ByVal Shop_ID As String, ByVal Shop_AblaufNr As String, ByVal Archiv As Boolean) As Boolean
        Dim Vorgangart As Integer = RegelVorgangart(Ablaufbestellstatus, If(Archiv, "VSDAVAVART", "VSDVAVART"))
        If Vorgangart < 0 Then Return True
        Try
            BestellstatusTabellenPruefen()
            Dim NichtVorhanden As Boolean = BooleanNotDBnull(RegelWert(Ablaufbestellstatus, If(Archiv, "VSDANICHTVORHANDEN", "VSDNICHTVORHANDEN"), "False"), False)
            Dim Gefunden As Boolean
            Dim BelegNr As String = VorgangSuchen(StatusVorgangArchiv, Shop_ID, Vorgangart, "egal", "egal", Gefunden)
            Dim Versendet As Boolean = False
            If BelegNr <> "" Then
                Dim Versand As BpNT.AutoDataSet = If(Archiv, StatusVersandArchiv, StatusVersand)
                Versand.Indices("Belegnr").Select()
                Versand.SetKey()
                Versand.KeyFieldCount = 1
                Versand.Fields("BelegNr").AsString = BelegNr
                Versendet = Versand.GotoKey
            End If
            Protokoll.WriteEntryProcedure("Bestellung " & Shop_AblaufNr & ": " & If(Archiv, "Versandarchiv", "Versand") & " zum Beleg '" & BelegNr & "' " &
                                          If(Versendet, "vorhanden", "nicht vorhanden") & If(NichtVorhanden, " (darf nicht vorhanden sein).", "."), 10)
            If NichtVorhanden Then Return Not Versendet
            Return Versendet
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BestellstatusPruefenVersand (" & Shop_AblaufNr & "): " & ex.Message)
            Return False
        End Try
    End Function
#End Region

#Region "Adressdubletten"
    '=====================================================================
    'Eine Adressdublette wurde gefunden: je nach Einstellung (Adresse -> Allgemein)
    'wird eine E-Mail gesendet und/oder die Klangdatei abgespielt.
    '=====================================================================
    Public Sub Dubletten_SendMailPlaySoundAktion()
        Dim Klang As Boolean = BooleanNotDBnull(FBHashGetProgrammParameter("DublettenPlaySound", FBProgramParameterType.BOOLEAN), False)
        Dim Mail As Boolean = BooleanNotDBnull(FBHashGetProgrammParameter("DublettenSendmail", FBProgramParameterType.BOOLEAN), False)

        If Klang Then
            Dim Klangdatei As String = StringNOTDBNull(FBHashGetProgrammParameter("DublettenKlangdatei", FBProgramParameterType.STRING), "").Trim
            If Klangdatei <> "" AndAlso System.IO.File.Exists(Klangdatei) Then
                Try
                    My.Computer.Audio.Play(Klangdatei, AudioPlayMode.Background)
                Catch ex As Exception
                    Protokoll.WriteEntry("Dubletten: Die Klangdatei " & Klangdatei & " kann nicht abgespielt werden: " & ex.Message, 999)
                End Try
            Else
                Protokoll.WriteEntry("Dubletten: Die Klangdatei '" & Klangdatei & "' wurde nicht gefunden.", 999)
            End If
        End If

        If Mail Then
            If StringNOTDBNull(SMTPProtokollParameter.SMTPServer, "") = "" Then Email_ProtokollParameter_Zusammenstellen()
            Dim Nachricht As String = "ShopConnectOXID auf " & Environment.MachineName & " hat am " & Now.ToString &
                                      " beim Übernehmen einer Shop-Adresse nach " & BPProgrammversion & " eine Adressdublette gefunden." & vbCrLf &
                                      "Die Adresse wurde nicht angelegt. Bitte weisen Sie die Dubletten im ShopConnectOXID zu (Abgleich -> Dubletten)."
            Protokoll_per_Email_senden("ShopConnectOXID: Adressdublette gefunden", Nachricht, False)
        End If
    End Sub
#End Region

#Region "Lagerbestand in den Shop"
    '=====================================================================
    'Überträgt für die Artikel, deren Lager, Umsatz oder Vorgänge sich geändert haben,
    'den Lagerbestand in den Shop (oxarticles.OXSTOCK, bei Varianten auch OXVARSTOCK
    'des Hauptartikels). Der Bestand ergibt sich aus der Feldzuweisung für
    'oxarticles.OXSTOCK; ohne Zuweisung ist es die Summe der Bestände aller Lager.
    '=====================================================================
    Public Sub Shipping_Instock_setzen(ByVal Artikelnummern As List(Of String))
        Dim Formel As String = HashGetFeldzuweisung("oxarticles.OXSTOCK", "")
        Dim Bestand As Double
        Dim Anzahl As Integer = 0
        If Artikelnummern Is Nothing OrElse Artikelnummern.Count = 0 Then Exit Sub

        If Formel = "" Then
            Protokoll.WriteEntryProcedure("Lagerbestand: keine Feldzuweisung für oxarticles.OXSTOCK - es wird die Summe der Lagerbestände übertragen.", 10)
        End If

        If Not BPArtikel2_Initialisieren(False) OrElse Not BPLager_Initialisieren(False) Then Exit Sub
        If MySQLVerbindung Is Nothing OrElse MySQLVerbindung.State <> ConnectionState.Open Then
            If Not Mysql_CheckTableState() Then
                Protokoll.WriteErrorEntry("Shipping_Instock_setzen: keine Verbindung zur Shop-Datenbank - die Lagerbestände werden nicht übertragen.")
                Exit Sub
            End If
        End If

        For Each Artikelnummer As String In Artikelnummern
            Try
                BPArtikel.Indices("Nr").Select()
                BPArtikel.SetKey()
                BPArtikel.Fields("ArtNr").AsString = Artikelnummer
                If Not BPArtikel.GotoKey Then
                    Protokoll.WriteEntryProcedure("Lagerbestand: Artikel " & Artikelnummer & " gibt es in " & BPProgrammversion & " nicht (mehr).", 10)
                    Continue For
                End If

                If Formel = "" Then
                    Bestand = BPLagerBestandArtikel(Artikelnummer)
                Else
                    Bestand = LagerbestandAusFormel(Artikelnummer, Formel)
                End If

                If LagerbestandInShopSetzen(Artikelnummer, Bestand) Then Anzahl += 1
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Shipping_Instock_setzen (" & Artikelnummer & "): " & ex.Message)
            End Try
        Next
        Protokoll.WriteEntryProcedure("Lagerbestand: bei " & Anzahl.ToString & " von " & Artikelnummern.Count.ToString & " Artikeln in den Shop übertragen.", 999)
    End Sub

    ' Berechnet den Bestand mit der Formel für OXSTOCK; dafür werden die Artikelvariablen und die
    ' Lagervariablen der Stammlager bereitgestellt.
    Private Function LagerbestandAusFormel(ByVal Artikelnummer As String, ByVal Formel As String) As Double
        Dim Benoetigt As String = LL19.LL_Get_UsedIdentifierslist(Formel).ToUpper
        LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, False)
        For Each Stammlager As String In BPLager_Stammlagerliste
            If Benoetigt <> "" AndAlso Not Benoetigt.Contains(("ARTIKEL_LAGER_" & Stammlager).ToUpper) Then Continue For
            BPLager.Indices("LagNr").Select()
            BPLager.SetKey()
            BPLager_LagNR.AsString = Stammlager
            BPLager_ArtNr.AsString = Artikelnummer
            Dim Vorhanden As Boolean = BPLager.GotoKey
            LL_GetVariables_From_BP("LAGER" & Stammlager, "ARTIKEL_LAGER_" & Stammlager, False, Nothing, Not Vorhanden, False)
        Next
        Return DoubleNOTDBNull(LL19.LL.EvaluateExpression(Formel, False), 0)
    End Function

    ' Schreibt den Bestand zum Artikel in den Shop; bei einer Variante wird der Variantenbestand
    ' des Hauptartikels neu gebildet. True, wenn der Artikel im Shop gefunden wurde.
    Private Function LagerbestandInShopSetzen(ByVal Artikelnummer As String, ByVal Bestand As Double) As Boolean
        Dim OXID As String = ""
        Dim ParentID As String = ""
        Using Befehl As New MySql.Data.MySqlClient.MySqlCommand("select OXID, OXPARENTID from oxarticles where OXARTNUM = @artnum limit 1;", MySQLVerbindung)
            Befehl.Parameters.AddWithValue("@artnum", Artikelnummer)
            Using Leser As MySql.Data.MySqlClient.MySqlDataReader = Befehl.ExecuteReader
                If Leser.Read Then
                    OXID = StringNOTDBNull(Leser("OXID"), "")
                    ParentID = StringNOTDBNull(Leser("OXPARENTID"), "")
                End If
            End Using
        End Using
        If OXID = "" Then
            Protokoll.WriteEntryProcedure("Lagerbestand: Artikel " & Artikelnummer & " ist nicht im Shop.", 10)
            Return False
        End If
        Using Befehl As New MySql.Data.MySqlClient.MySqlCommand("update oxarticles set OXTIMESTAMP = OXTIMESTAMP, OXSTOCK = @bestand where OXID = @oxid;", MySQLVerbindung)
            Befehl.Parameters.AddWithValue("@bestand", Bestand)
            Befehl.Parameters.AddWithValue("@oxid", OXID)
            Befehl.ExecuteNonQuery()
        End Using
        Protokoll.WriteEntryProcedure("Lagerbestand: Artikel " & Artikelnummer & " - Bestand " & Bestand.ToString & " in den Shop übertragen.", 10)
        If ParentID <> "" Then OxVarStock_Setzen(ParentID)
        Return True
    End Function
#End Region

End Module
