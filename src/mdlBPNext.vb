'=====================================================================
' mdlBPNext: allgemeine Funktionen für den Zugriff auf büro+ (BpNT)
' - Kundendaten und Version der büro+ Installation (Registry)
' - Verzeichnis der geöffneten Tabellen (BPTabelleInitialisiert)
' - Anzahl der in büro+ freigeschalteten Preise, Bilder, Rabattgruppen ...
' - Selektionsfelder, Indexprüfungen, Bildnamen, letzte Änderung
'=====================================================================
Public Module mdlBPNext

#Region "Typen"
    ''' <summary>
    ''' Auswahl einer büro+ Tabelle. Die Werte bis 55 sind die Nummern der büro+ Tabellen
    ''' (FrmVoraussetzungenPrüfen übergibt sie als Zahl); ab 100 folgen Auswahlwerte des Programms,
    ''' die keine eigene Tabelle sind (zweiter Artikelzeiger, Hersteller, Bilder).
    ''' </summary>
    Public Enum BPTabellenname_Auswahl
        ABWARTIKELDATEN = 0
        ADRESSEN = 1
        ANSCHRIFTEN = 4
        ANSPRECHPARTNER = 6
        ARTIKEL = 8
        ARTIKELKATEGORIEN = 11
        ARTIKELLIEFERANTEN = 15
        ARTIKELSTUECKLISTE = 16
        ARTIKELZUSAETZE = 17
        DOKUMENTE = 21
        LAGER = 30
        LAGERBESTAND = 32
        MANDANT = 33
        VORGANG = 50
        VORGANGARCHIV = 51
        VORGANGPOSITION = 53
        VORGANGPOSITIONARCHIV = 54
        WARENGRUPPEN = 55
        HERSTELLER = 101
        ARTIKEL2 = 108
        HERSTELLERBILD = 201
        ARTIKELBILD = 208
        ARTIKELKATEGORIENBILD = 211
    End Enum

    ''' <summary>
    ''' Art eines Bildes in einem büro+ Bildfeld. Die Werte -1 bis 7 entsprechen IAutoImage.ImageType.
    ''' </summary>
    Public Enum BPBildType
        EMPTY = -1
        UNKNOWN = 0
        BITMAP = 1
        JPEG = 2
        PNG = 3
        GIF = 4
        TIFF = 5
        ICON = 6
        METAFILE = 7
        LINK = 8
    End Enum

    ''' <summary>
    ''' Ein- und Ausgabe von BPBild_extrahieren. SET_* gibt der Aufrufer vor, GET_* wird gefüllt.
    ''' </summary>
    Public Structure BPBildstruktur
        ''' <summary>Tabelle, aus der das Bild kommt (ARTIKEL, ARTIKELKATEGORIEN, ADRESSEN, MANDANT).</summary>
        Public SET_Tabellenname As BPTabellenname_Auswahl
        ''' <summary>Nummer des Bildfeldes (1 = Feld Bild, 2 = Bild2 ...), beim Mandanten die Logonummer.</summary>
        Public SET_Bildnummer As Integer
        ''' <summary>Schlüssel des Datensatzes (ArtNr, Kategorienummer, AdrNr), wenn gesucht werden soll.</summary>
        Public SET_IDFeld As String
        ''' <summary>True: der Datensatz wird über SET_IDFeld gesucht, sonst gilt der aktuelle Datensatz.</summary>
        Public SET_MitGotoKeySuche As Boolean
        ''' <summary>True: Aufruf aus der FTP-Warteschlange, es werden die eigenen FTP-Tabellenzeiger verwendet.</summary>
        Public SET_USEQUEUE As Boolean
        ''' <summary>Speicherort und Dateiname ohne Endung; die Endung ergibt sich aus dem Bildtyp.</summary>
        Public SET_Speicherort_mit_Name_ohne_Endung As String
        ''' <summary>Nur zur Information im Protokoll (z.B. "ARTIKEL:4711").</summary>
        Public SET_BPTAB_UND_NUMMER_ALS_INFO As String
        Public GET_Bildtyp As BPBildType
        ''' <summary>Endung ohne Punkt, z.B. "jpg".</summary>
        Public GET_Endung As String
        Public GET_Bildname_mit_Endung As String
        Public GET_Fehlermeldung As String
    End Structure

    ''' <summary>Ein Selektionsfeld (SEL&lt;n&gt;) einer büro+ Tabelle.</summary>
    Public Structure BPSelFeldStruct
        Public SelNumber As Integer
        Public Fieldinfo As String
        Public Fieldtype As String
    End Structure

    ''' <summary>Kundendaten der büro+ Installation (Lizenznehmer) und deren Version.</summary>
    Public Structure BPKundendatenStruktur
        Public Firmenname As String
        Public Postleitzahl As String
        Public Version As String
    End Structure
#End Region

#Region "Globale Variablen"
    ''' <summary>Produktname, wie er in Meldungen erscheint. Wird aus der Registry gelesen.</summary>
    Public BPProgrammversion As String = "büro+"
    Public BPKundendaten As BPKundendatenStruktur

    ''' <summary>Arbeitsvariable der Einstellungsformulare beim Durchlaufen der BPSelFeld-Listen.</summary>
    Public BPSelFeld As BPSelFeldStruct

    ''' <summary>Namen (groß) der bereits geöffneten Tabellen, z.B. "ARTIKEL", "ARTIKEL_INIT", "ARTIKEL2".</summary>
    Public BPTabelleInitialisiert As New HashSet(Of String)
    ''' <summary>Dieselben Namen klein geschrieben, ohne die Hilfstabellen (wird in BP_Tabellen_Initialisieren gesetzt).</summary>
    Public BPTabelleInitialisiert_Lower As New HashSet(Of String)

    ''' <summary>Höchste Preisnummer der Artikel (Felder VkPr, VkPr1 ... VkPrN; 0 = nur der Grundpreis).</summary>
    Public BPAnzahl_freigeschalteter_Preise As Integer = 0
    ''' <summary>Höchste Rabattgruppe der Artikelpreise (Felder VkRab1 ... VkRabN).</summary>
    Public BPAnzahl_Freigeschalteter_Rabattgruppen As Integer = 0
    ''' <summary>Anzahl der Bildfelder der Artikel (Bild, Bild2 ...).</summary>
    Public BPAnzahl_freigeschalteter_Artikelbilder As Integer = 0
    ''' <summary>Anzahl der Artikelbezeichnungen (Bez oder Bez1, Bez2 ... BezN).</summary>
    Public BPAnzahl_freigeschalteter_Artikelbezeichnungen As Integer = 0
    ''' <summary>Anzahl der Preisvarianten (VgbAusPVar1 ... VgbAusPVarN).</summary>
    Public BPAnzahl_freigeschalteter_Artikelvarianten As Integer = 0
    ''' <summary>Anzahl der festen Webshop-Kategoriefelder der Artikel (ArtKat1 ... ArtKatN).</summary>
    Public BPAnzahl_freigeschalteter_Artikelwebshopkategorien As Integer = 0

    ''' <summary>Registry-Schlüssel der büro+ Installation (unter HKLM, sonst HKCU).</summary>
    Public Const BPRegistrySchluessel As String = "SOFTWARE\BpNT"

    ''' <summary>Bit in VarFlags: die Variante darf eigene Selektionsfelder haben.</summary>
    Public Const BPVarFlag_IndivSelektionen As Integer = 4

    ' Eigene Tabellenzeiger für Prüfungen, die die Zeiger der Programmtabellen nicht verschieben
    ' dürfen (BPFieldExists, BPIstIndexFreigeschaltet vor dem Öffnen der Tabellen).
    Private ReadOnly BPPruefTabellen As New Dictionary(Of String, BpNT.AutoDataSet)(StringComparer.OrdinalIgnoreCase)
#End Region

#Region "Registry: Kundendaten und Version"
    ''' <summary>
    ''' Öffnet den Registry-Schlüssel der büro+ Installation. Gesucht wird zuerst unter
    ''' HKEY_LOCAL_MACHINE, dann unter HKEY_CURRENT_USER. Nothing, wenn keiner vorhanden ist.
    ''' </summary>
    Private Function BPRegistryOeffnen() As Microsoft.Win32.RegistryKey
        Dim Schluessel As Microsoft.Win32.RegistryKey = Nothing
        Try
            Schluessel = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(BPRegistrySchluessel, False)
        Catch ex As Exception
            Schluessel = Nothing
        End Try
        If Schluessel Is Nothing Then
            Try
                Schluessel = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(BPRegistrySchluessel, False)
            Catch ex As Exception
                Schluessel = Nothing
            End Try
        End If
        Return Schluessel
    End Function

    Private Function BPRegistryWert(ByVal Schluessel As Microsoft.Win32.RegistryKey, ByVal Name As String, ByVal Vorgabe As String) As String
        Try
            Dim Wert As Object = Schluessel.GetValue(Name, Nothing)
            If Wert Is Nothing Then Return Vorgabe
            Return Wert.ToString.Trim
        Catch ex As Exception
            Return Vorgabe
        End Try
    End Function

    ''' <summary>
    ''' Liest die Kundendaten (Firmenname, Postleitzahl) und die Version der büro+ Installation aus
    ''' der Registry (Schlüssel SOFTWARE\BpNT, Werte Produkt, Version, Build, Firmenname,
    ''' Postleitzahl). False, wenn kein büro+ Client installiert ist. Läuft schon vor dem Anlegen
    ''' des Protokolls.
    ''' </summary>
    Public Function BPGetKundendaten() As Boolean
        Dim Schluessel As Microsoft.Win32.RegistryKey = BPRegistryOeffnen()
        If Schluessel Is Nothing Then
            BPKundendaten.Firmenname = ""
            BPKundendaten.Postleitzahl = ""
            BPKundendaten.Version = ""
            Return False
        End If
        Try
            BPProgrammversion = BPRegistryWert(Schluessel, "Produkt", "büro+")
            If BPProgrammversion = "" Then BPProgrammversion = "büro+"
            BPKundendaten.Firmenname = BPRegistryWert(Schluessel, "Firmenname", "")
            BPKundendaten.Postleitzahl = BPRegistryWert(Schluessel, "Postleitzahl", "")
            BPKundendaten.Version = BPRegistryWert(Schluessel, "Build", "")
            If BPKundendaten.Version = "" Then BPKundendaten.Version = BPRegistryWert(Schluessel, "Version", "")
        Finally
            Schluessel.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Version der büro+ Installation aus der Registry als "Versionstext|Build", z.B.
    ''' "büro+ NEXT|7120". Enthält der Wert Version schon ein "|", wird er so zurückgegeben.
    ''' Ohne Installation "nicht installiert|0", so dass die Versionsprüfung anschlägt.
    ''' </summary>
    Public Function BPVersion_Registry() As String
        Dim Schluessel As Microsoft.Win32.RegistryKey = BPRegistryOeffnen()
        If Schluessel Is Nothing Then Return BPProgrammversion & " nicht installiert|0"
        Try
            Dim Produkt As String = BPRegistryWert(Schluessel, "Produkt", BPProgrammversion)
            Dim Version As String = BPRegistryWert(Schluessel, "Version", "")
            Dim Build As String = BPRegistryWert(Schluessel, "Build", "")
            If Version.Contains("|") Then Return Version
            If Build = "" Then Build = "0"
            Return (Produkt & " " & Version).Trim & "|" & Build
        Finally
            Schluessel.Close()
        End Try
    End Function
#End Region

#Region "Tabellen öffnen"
    ''' <summary>Erzeugt einen neuen Datenzeiger auf die büro+ Tabelle über das Anwendungsobjekt.</summary>
    Public Function BPDataSetErzeugen(ByVal Tabellenname As String) As BpNT.AutoDataSet
        If BPapp Is Nothing Then
            Throw New InvalidOperationException("Es besteht keine Anmeldung an " & BPProgrammversion & ".")
        End If
        Return CType(CType(BPapp.DataSetInfos, BpNT.IAutoDataSetInfos).Item(Tabellenname), BpNT.IAutoDataSetInfo4).CreateDataSet
    End Function

    ''' <summary>
    ''' Öffnet eine büro+ Tabelle einmal (Schlüssel in BPTabelleInitialisiert), wählt den Index und
    ''' geht auf den ersten Datensatz. Mit Neu = True wird sie auch dann neu geöffnet, wenn sie
    ''' schon offen ist. Fehler werden gemeldet und ergeben False.
    ''' </summary>
    Public Function BPTabelleOeffnen(ByRef Tabelle As BpNT.AutoDataSet, ByVal Schluessel As String, ByVal Tabellenname As String,
                                     ByVal Indexname As String, ByVal Aufrufer As String, Optional ByVal Neu As Boolean = False) As Boolean
        Schluessel = Schluessel.ToUpper
        If BPTabelleInitialisiert.Contains(Schluessel) And Not Neu Then Return True
        Dim NeueTabelle As BpNT.AutoDataSet
        Try
            NeueTabelle = BPDataSetErzeugen(Tabellenname)
            If Indexname <> "" Then NeueTabelle.Indices(Indexname).Select()
            NeueTabelle.First()
        Catch ex As Exception
            BPTabellenFehler(Aufrufer, Tabellenname, ex)
            Return False
        End Try
        Tabelle = NeueTabelle
        BPTabelleInitialisiert.Add(Schluessel)
        Return True
    End Function

    ''' <summary>
    ''' Öffnet eine büro+ Tabelle wie BPTabelleOeffnen und ermittelt ihre Feldvariablen
    ''' (FelderErmitteln) beim Öffnen; MitInit = True ermittelt sie auch bei schon geöffneter
    ''' Tabelle einmal (Schlüssel &lt;Schluessel&gt;_INIT), Neu = True öffnet die Tabelle neu.
    ''' </summary>
    Public Function BPTabelleMitFeldernOeffnen(ByRef Tabelle As BpNT.AutoDataSet, ByVal Schluessel As String, ByVal Tabellenname As String,
                                               ByVal Indexname As String, ByVal Aufrufer As String, ByVal FelderErmitteln As Action,
                                               ByVal MitInit As Boolean, Optional ByVal Neu As Boolean = False) As Boolean
        Schluessel = Schluessel.ToUpper
        If Neu Or Not BPTabelleInitialisiert.Contains(Schluessel) Then
            If Not BPTabelleOeffnen(Tabelle, Schluessel, Tabellenname, Indexname, Aufrufer, Neu) Then Return False
            FelderErmitteln()
        ElseIf MitInit And Not BPTabelleInitialisiert.Contains(Schluessel & "_INIT") Then
            FelderErmitteln()
        End If
        If MitInit Then BPTabelleInitialisiert.Add(Schluessel & "_INIT")
        Return True
    End Function

    ''' <summary>Meldet einen Fehler beim Öffnen einer Tabelle (Protokoll und Meldungsfenster).</summary>
    Public Sub BPTabellenFehler(ByVal Aufrufer As String, ByVal Tabellenname As String, ByVal ex As Exception)
        Meldung = "Fehler beim Versuch die Tabelle " & Tabellenname & " zu initialisieren." & vbCrLf
        Meldung &= ex.Message
        If Protokoll IsNot Nothing Then Protokoll.WriteEntry(Aufrufer & ": " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
    End Sub

    ''' <summary>
    ''' Liefert ein Feld der Tabelle oder Nothing, wenn es das Feld nicht gibt.
    ''' </summary>
    Public Function BPFeldHolen(ByVal Tabelle As BpNT.AutoDataSet, ByVal Feldname As String) As BpNT.AutoField
        If Tabelle Is Nothing Then Return Nothing
        If Not BPFeldVorhanden(Tabelle, Feldname) Then Return Nothing
        Try
            Return Tabelle.Fields(Feldname)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>True, wenn die Tabelle ein Feld dieses Namens hat (Groß-/Kleinschreibung egal).</summary>
    Public Function BPFeldVorhanden(ByVal Tabelle As BpNT.AutoDataSet, ByVal Feldname As String) As Boolean
        If Tabelle Is Nothing OrElse Feldname = "" Then Return False
        Try
            For Each Feld As BpNT.IAutoField In Tabelle.Fields
                If String.Equals(Feld.Name, Feldname, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function

    ''' <summary>True, wenn die Tabelle einen Index dieses Namens hat (Groß-/Kleinschreibung egal).</summary>
    Public Function BPIndexVorhanden(ByVal Tabelle As BpNT.AutoDataSet, ByVal Indexname As String) As Boolean
        If Tabelle Is Nothing OrElse Indexname = "" Then Return False
        Return BPIndexName(Tabelle, Indexname) <> ""
    End Function

    ''' <summary>Der Name des Index, wie ihn die Tabelle schreibt, oder "".</summary>
    Private Function BPIndexName(ByVal Tabelle As BpNT.AutoDataSet, ByVal Indexname As String) As String
        Try
            For Each Index As BpNT.IAutoIndex In Tabelle.Indices
                If String.Equals(Index.Name, Indexname, StringComparison.OrdinalIgnoreCase) Then Return Index.Name
            Next
        Catch ex As Exception
            Return ""
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Liest die Selektionsfelder (SEL1 ... SELn) der Tabelle in die Liste
    ''' (Schlüssel Feldname groß, Wert BPSelFeldStruct), sortiert nach der Nummer.
    ''' </summary>
    Public Sub BPSelFelderEinlesen(ByVal Tabelle As BpNT.AutoDataSet, ByVal SelFelder As System.Collections.IDictionary)
        If SelFelder Is Nothing Then Exit Sub
        SelFelder.Clear()
        If Tabelle Is Nothing Then Exit Sub
        Dim Muster As New System.Text.RegularExpressions.Regex("^SEL(\d+)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim Gefunden As New SortedList(Of Integer, BPSelFeldStruct)
        Try
            For Each Feld As BpNT.IAutoField In Tabelle.Fields
                Dim Treffer As System.Text.RegularExpressions.Match = Muster.Match(Feld.Name)
                If Not Treffer.Success Then Continue For
                Dim Eintrag As New BPSelFeldStruct
                Eintrag.SelNumber = CInt(Treffer.Groups(1).Value)
                Eintrag.Fieldinfo = StringNOTDBNull(Feld.Info, "")
                Eintrag.Fieldtype = Feld.FieldInfo.FieldType.ToString.ToUpper
                Gefunden(Eintrag.SelNumber) = Eintrag
            Next
            For Each Eintrag As BPSelFeldStruct In Gefunden.Values
                SelFelder("SEL" & Eintrag.SelNumber.ToString) = Eintrag
            Next
        Catch ex As Exception
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPSelFelderEinlesen: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Ermittelt aus den Feldern der Artikeltabelle, wie viele Preise, Rabattgruppen, Bilder,
    ''' Bezeichnungen, Preisvarianten und feste Kategoriefelder in büro+ freigeschaltet sind.
    ''' </summary>
    Public Sub BPFreischaltungenErmitteln(ByVal Artikel As BpNT.AutoDataSet)
        Dim MaxVk As Integer = -1
        Dim MaxRab As Integer = 0
        Dim Bilder As Integer = 0
        Dim MaxBez As Integer = 0
        Dim MaxVar As Integer = 0
        Dim MaxKat As Integer = 0
        Dim Nummer As Integer
        Dim Name As String
        If Artikel Is Nothing Then Exit Sub
        Try
            For Each Feld As BpNT.IAutoField In Artikel.Fields
                Name = Feld.Name.ToUpper
                If Feld.FieldInfo.FieldType.ToString.ToUpper = "BILD" Then
                    Bilder += 1
                ElseIf Name = "VKPR" Then
                    MaxVk = Math.Max(MaxVk, 0)
                ElseIf BPFeldNummer(Name, "VKPR", Nummer) OrElse BPFeldNummer(Name, "VK", Nummer) Then
                    MaxVk = Math.Max(MaxVk, Nummer)
                ElseIf Name.StartsWith("VK") AndAlso Name.Contains("__RAB") AndAlso BPFeldNummer(Name.Split({"__"}, StringSplitOptions.None)(1), "RAB", Nummer) Then
                    ' Rabattstaffeln der Verkaufspreisgruppen: Vk<Gruppe>__Rab<Staffel>__Pr / __Sz / __Mge
                    MaxRab = Math.Max(MaxRab, Nummer)
                ElseIf Name = "BEZ" Then
                    MaxBez = Math.Max(MaxBez, 1)
                ElseIf BPFeldNummer(Name, "BEZ", Nummer) Then
                    MaxBez = Math.Max(MaxBez, Nummer)
                ElseIf BPFeldNummer(Name, "VGBAUSPVAR", Nummer) Then
                    MaxVar = Math.Max(MaxVar, Nummer)
                ElseIf BPFeldNummer(Name, "ARTKAT", Nummer) Then
                    MaxKat = Math.Max(MaxKat, Nummer)
                End If
            Next
        Catch ex As Exception
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPFreischaltungenErmitteln: " & ex.Message)
        End Try
        BPAnzahl_freigeschalteter_Preise = Math.Max(MaxVk, 0)
        BPAnzahl_Freigeschalteter_Rabattgruppen = MaxRab
        BPAnzahl_freigeschalteter_Artikelbilder = Bilder
        BPAnzahl_freigeschalteter_Artikelbezeichnungen = MaxBez
        BPAnzahl_freigeschalteter_Artikelvarianten = MaxVar
        BPAnzahl_freigeschalteter_Artikelwebshopkategorien = MaxKat
        ' Gibt es feste Kategoriefelder am Artikel, ist die Kategoriezuordnung fest, sonst variabel
        ' (Tabelle ArtikelKategorienZO).
        BPArtikelKategorie_Fixe_Zuordnung = (MaxKat > 0)
        If Protokoll IsNot Nothing Then
            Protokoll.WriteEntry("büro+ Freischaltungen: Preise " & BPAnzahl_freigeschalteter_Preise.ToString &
                                 ", Rabattgruppen " & MaxRab.ToString & ", Bilder " & Bilder.ToString &
                                 ", Bezeichnungen " & MaxBez.ToString & ", Preisvarianten " & MaxVar.ToString &
                                 ", Kategoriefelder " & MaxKat.ToString, 10)
        End If
    End Sub

    ''' <summary>True, wenn Name = Praefix &amp; Zahl ist; die Zahl steht dann in Nummer.</summary>
    Private Function BPFeldNummer(ByVal Name As String, ByVal Praefix As String, ByRef Nummer As Integer) As Boolean
        If Not Name.StartsWith(Praefix) Then Return False
        Dim Rest As String = Name.Substring(Praefix.Length)
        If Rest = "" OrElse Not Rest.All(AddressOf Char.IsDigit) Then Return False
        Nummer = CInt(Rest)
        Return True
    End Function
#End Region

#Region "Tabellenauswahl"
    ''' <summary>Der büro+ Tabellenname zu einer Auswahl (Hersteller sind Adressen, Bilder gehören zur Tabelle).</summary>
    Public Function BPTabellennameVon(ByVal Tabelle As BPTabellenname_Auswahl) As String
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ABWARTIKELDATEN : Return "AbwArtikelDaten"
            Case BPTabellenname_Auswahl.ADRESSEN, BPTabellenname_Auswahl.HERSTELLER, BPTabellenname_Auswahl.HERSTELLERBILD : Return "Adressen"
            Case BPTabellenname_Auswahl.ANSCHRIFTEN : Return "Anschriften"
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER : Return "Ansprechpartner"
            Case BPTabellenname_Auswahl.ARTIKEL, BPTabellenname_Auswahl.ARTIKEL2, BPTabellenname_Auswahl.ARTIKELBILD : Return "Artikel"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN, BPTabellenname_Auswahl.ARTIKELKATEGORIENBILD : Return "Artikelkategorien"
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN : Return "ArtikelLieferanten"
            Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE : Return "ArtikelStueckliste"
            Case BPTabellenname_Auswahl.ARTIKELZUSAETZE : Return "ArtikelZusaetze"
            Case BPTabellenname_Auswahl.DOKUMENTE : Return "Dokumente"
            Case BPTabellenname_Auswahl.LAGER : Return "Lager"
            Case BPTabellenname_Auswahl.LAGERBESTAND : Return "Lagerbestand"
            Case BPTabellenname_Auswahl.MANDANT : Return "Mandant"
            Case BPTabellenname_Auswahl.VORGANG : Return "Vorgang"
            Case BPTabellenname_Auswahl.VORGANGARCHIV : Return "VorgangArchiv"
            Case BPTabellenname_Auswahl.VORGANGPOSITION : Return "VorgangPosition"
            Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV : Return "VorgangPositionArchiv"
            Case BPTabellenname_Auswahl.WARENGRUPPEN : Return "Warengruppen"
        End Select
        Return ""
    End Function

    ''' <summary>Der geöffnete Tabellenzeiger des Programms zu einer Auswahl oder Nothing.</summary>
    Public Function BPDataSetVon(ByVal Tabelle As BPTabellenname_Auswahl) As BpNT.AutoDataSet
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ABWARTIKELDATEN : Return BPAbwArtikelDaten
            Case BPTabellenname_Auswahl.ADRESSEN, BPTabellenname_Auswahl.HERSTELLER, BPTabellenname_Auswahl.HERSTELLERBILD : Return BPAdressen
            Case BPTabellenname_Auswahl.ANSCHRIFTEN : Return BPAnschriften
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER : Return BPAnsprechpartner
            Case BPTabellenname_Auswahl.ARTIKEL, BPTabellenname_Auswahl.ARTIKELBILD : Return BPArtikel
            Case BPTabellenname_Auswahl.ARTIKEL2 : Return BPArtikel2
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN, BPTabellenname_Auswahl.ARTIKELKATEGORIENBILD : Return BPArtikelkategorien
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN : Return BPArtikelLieferanten
            Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE : Return BPArtikelStueckliste
            Case BPTabellenname_Auswahl.ARTIKELZUSAETZE : Return BPArtikelZusaetze
            Case BPTabellenname_Auswahl.DOKUMENTE : Return BPDokumente
            Case BPTabellenname_Auswahl.LAGER : Return BPLager
            Case BPTabellenname_Auswahl.LAGERBESTAND : Return BPLagerbestand
            Case BPTabellenname_Auswahl.MANDANT : Return BPMandant
            Case BPTabellenname_Auswahl.VORGANG : Return BPVorgang
            Case BPTabellenname_Auswahl.VORGANGARCHIV : Return BPVorgangArchiv
            Case BPTabellenname_Auswahl.VORGANGPOSITION : Return BPVorgangPosition
            Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV : Return BPVorgangPositionArchiv
            Case BPTabellenname_Auswahl.WARENGRUPPEN : Return BPWarengruppen
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Ein Tabellenzeiger nur zum Prüfen von Feldern und Indices. Ist die Tabelle des Programms
    ''' noch nicht geöffnet, wird ein eigener Zeiger erzeugt und aufgehoben.
    ''' </summary>
    Private Function BPPruefTabelle(ByVal Tabelle As BPTabellenname_Auswahl) As BpNT.AutoDataSet
        Dim Offen As BpNT.AutoDataSet = BPDataSetVon(Tabelle)
        If Offen IsNot Nothing Then Return Offen
        Dim Name As String = BPTabellennameVon(Tabelle)
        If Name = "" Then Return Nothing
        SyncLock BPPruefTabellen
            If Not BPPruefTabellen.ContainsKey(Name) Then
                BPPruefTabellen(Name) = BPDataSetErzeugen(Name)
            End If
            Return BPPruefTabellen(Name)
        End SyncLock
    End Function

    ''' <summary>Vergisst die eigenen Prüfzeiger (beim Abmelden).</summary>
    Public Sub BPPruefTabellenFreigeben()
        SyncLock BPPruefTabellen
            BPPruefTabellen.Clear()
        End SyncLock
    End Sub

    ''' <summary>True, wenn die Tabelle ein Feld dieses Namens hat.</summary>
    Public Function BPFieldExists(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Feldname As String) As Boolean
        Try
            Return BPFeldVorhanden(BPPruefTabelle(Tabelle), Feldname)
        Catch ex As Exception
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPFieldExists (" & Tabelle.ToString & "." & Feldname & "): " & ex.Message)
            Return False
        End Try
    End Function
#End Region

#Region "Indices"
    ''' <summary>
    ''' Der Programmparameter, in dem steht, welches Selektionsfeld die Shop-ID zu dieser Tabelle
    ''' hält, oder "", wenn der Indexname kein eingestelltes Selektionsfeld bezeichnet.
    ''' </summary>
    Private Function BPSelFeldParameter(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Indexname As String) As String
        Select Case Indexname.ToUpper
            Case "SCOWSHOPID"
                Select Case Tabelle
                    Case BPTabellenname_Auswahl.ARTIKEL, BPTabellenname_Auswahl.ARTIKEL2 : Return "BPARTSelFeld_WSHOPID"
                    Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN : Return "BPARTKATSelFeld_WSHOPID"
                    Case BPTabellenname_Auswahl.ADRESSEN, BPTabellenname_Auswahl.HERSTELLER : Return "BPHSTADRSelFeld_WSHOPID"
                    Case BPTabellenname_Auswahl.VORGANGPOSITION, BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV : Return "BPVPOSelFeld_WSHOPID"
                End Select
            Case "OXID_RECHNUNGSANSCHRIFT"
                If Tabelle = BPTabellenname_Auswahl.ANSPRECHPARTNER Then Return "BPAnspSelFeld_RE"
            Case "OXID_LIEFERANSCHRIFT"
                If Tabelle = BPTabellenname_Auswahl.ANSPRECHPARTNER Then Return "BPAnspSelFeld_LI"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Der Name des büro+ Index zu einem Suchzweck (SCOWSHOPID, OXID_RECHNUNGSANSCHRIFT,
    ''' OXID_LIEFERANSCHRIFT, SWID_RECHNUNGSANSCHRIFT, LtzAend, WSHOPKZ). Gesucht wird ein Index
    ''' dieses Namens, sonst der Index auf dem Selektionsfeld, dessen Beschreibung der Suchzweck
    ''' ist, sonst der Index auf dem in den Einstellungen gewählten Selektionsfeld.
    ''' "" heißt: für diesen Zweck gibt es weder Index noch Selektionsfeld; "FEHLER": das
    ''' Selektionsfeld gibt es, aber es ist nicht als Index freigeschaltet, oder die Tabelle ist
    ''' nicht erreichbar.
    ''' </summary>
    Public Function BPGetIndexSelName(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Indexname As String) As String
        Dim BPTabelle As BpNT.AutoDataSet
        Dim Gefunden As String
        Dim SelFeld As String = ""
        Try
            BPTabelle = BPPruefTabelle(Tabelle)
            If BPTabelle Is Nothing Then Return "FEHLER"
            Gefunden = BPIndexName(BPTabelle, Indexname)
            If Gefunden <> "" Then Return Gefunden

            ' Selektionsfeld mit dem Suchzweck als Beschreibung
            For Each Feld As BpNT.IAutoField In BPTabelle.Fields
                If Feld.Name.ToUpper.StartsWith("SEL") AndAlso String.Equals(StringNOTDBNull(Feld.Info, "").Trim, Indexname, StringComparison.OrdinalIgnoreCase) Then
                    SelFeld = Feld.Name
                    Exit For
                End If
            Next

            ' sonst das in den Einstellungen gewählte Selektionsfeld
            If SelFeld = "" Then
                Dim Parameter As String = BPSelFeldParameter(Tabelle, Indexname)
                If Parameter <> "" Then SelFeld = StringNOTDBNull(FBGetProgrammParameter(Parameter, FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
            End If
            If SelFeld = "" Then Return ""

            Gefunden = BPIndexAufFeld(BPTabelle, SelFeld)
            If Gefunden <> "" Then Return Gefunden
            If Protokoll IsNot Nothing Then
                Protokoll.WriteErrorEntry("BPGetIndexSelName: In der Tabelle " & BPTabellennameVon(Tabelle) & " gibt es weder einen Index " & Indexname & " noch einen Index auf dem Selektionsfeld " & SelFeld & ".")
            End If
            Return "FEHLER"
        Catch ex As Exception
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPGetIndexSelName (" & Tabelle.ToString & "." & Indexname & "): " & ex.Message)
            Return "FEHLER"
        End Try
    End Function

    ''' <summary>
    ''' Der Index, dessen erstes Schlüsselfeld das Feld ist (zuerst ein Index mit dem Namen des
    ''' Feldes, sonst laut Indexbeschreibung der Tabelle), oder "".
    ''' </summary>
    Private Function BPIndexAufFeld(ByVal BPTabelle As BpNT.AutoDataSet, ByVal Feldname As String) As String
        Dim Gefunden As String = BPIndexName(BPTabelle, Feldname)
        If Gefunden <> "" Then Return Gefunden
        Try
            For Each IndexInfo As Object In BPapp.DataSetInfos.Item(BPTabelle.Name).IndexInfos
                Dim Felder As String = StringNOTDBNull(IndexInfo.Felder, "")
                If String.Equals(Felder.Split(";"c)(0).Trim, Feldname, StringComparison.OrdinalIgnoreCase) Then Return CStr(IndexInfo.Name)
            Next
        Catch ex As Exception
            ' Ohne Indexbeschreibung bleibt nur der Name.
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' True, wenn in büro+ für die Tabelle der Index (Suchen und Sortieren nach dem Feld)
    ''' freigeschaltet ist, z.B. LtzAend, WSHOPKZ oder der Index für SCOWSHOPID.
    ''' </summary>
    Public Function BPIstIndexFreigeschaltet(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Indexname As String) As Boolean
        Dim Name As String = BPGetIndexSelName(Tabelle, Indexname)
        Return Name <> "" And Name <> "FEHLER"
    End Function
#End Region

#Region "Bildnamen"
    ''' <summary>
    ''' Macht aus einem Bild- oder Dokumentnamen einen Dateinamen, der im Shop (URL und FTP)
    ''' gültig ist: Umlaute werden umschrieben, Leer- und Sonderzeichen werden zu "_".
    ''' MitEndung = True lässt Punkte stehen (Name mit Endung), sonst werden auch Punkte ersetzt.
    ''' </summary>
    Public Function BPBildnameKorrektur(ByVal Bildname As String, ByVal MitEndung As Boolean) As String
        Dim Ergebnis As New System.Text.StringBuilder
        If Bildname Is Nothing Then Return ""
        Bildname = Bildname.Trim

        For Each Zeichen As Char In Bildname
            Select Case Zeichen
                Case "ä"c : Ergebnis.Append("ae")
                Case "ö"c : Ergebnis.Append("oe")
                Case "ü"c : Ergebnis.Append("ue")
                Case "Ä"c : Ergebnis.Append("Ae")
                Case "Ö"c : Ergebnis.Append("Oe")
                Case "Ü"c : Ergebnis.Append("Ue")
                Case "ß"c : Ergebnis.Append("ss")
                Case "-"c, "_"c : Ergebnis.Append(Zeichen)
                Case "."c
                    If MitEndung Then Ergebnis.Append(Zeichen) Else Ergebnis.Append("_"c)
                Case Else
                    If (Zeichen >= "a"c And Zeichen <= "z"c) Or (Zeichen >= "A"c And Zeichen <= "Z"c) Or (Zeichen >= "0"c And Zeichen <= "9"c) Then
                        Ergebnis.Append(Zeichen)
                    Else
                        Ergebnis.Append("_"c)
                    End If
            End Select
        Next
        Dim Text As String = Ergebnis.ToString
        ' Mehrere "_" hintereinander werden zu einem.
        Do While Text.Contains("__")
            Text = Text.Replace("__", "_")
        Loop
        Return Text
    End Function
#End Region

#Region "Artikel: Variantenkennzeichen, letzte Änderung, Serverzeit"
    ''' <summary>
    ''' Prüft beim aktuellen Artikel (BPArtikel, sonst über die Artikelnummer gesucht), ob er eine
    ''' Variante ist (VarFlags &lt;&gt; 0) und ob das Kennzeichen gesetzt ist, dass er eigene
    ''' Selektionsfelder haben darf. Fehlt es, wird es gesetzt; das Änderungsdatum bleibt dabei
    ''' erhalten. Nur dann kann die Shop-ID der Variante in ihrem eigenen Selektionsfeld stehen.
    ''' </summary>
    Public Sub BPCheckVarFlags_IndivSelektionen(ByVal Artikelnummer As String)
        Dim Flags As Integer
        Dim LtzAend As Object
        Try
            If BPArtikel Is Nothing Then Exit Sub
            If Not BPFeldVorhanden(BPArtikel, "VarFlags") Then Exit Sub
            If StringNOTDBNull(BPArtikel.Fields("ArtNr").Text, "") <> Artikelnummer Then
                BPArtikel.Indices("Nr").Select()
                BPArtikel.SetKey()
                BPArtikel.Fields("ArtNr").AsString = Artikelnummer
                If Not BPArtikel.GotoKey Then Exit Sub
            End If
            Flags = IntegerNotDBNull(BPArtikel.Fields("VarFlags").Value, 0)
            If Flags = 0 Then Exit Sub
            If (Flags And BPVarFlag_IndivSelektionen) <> 0 Then Exit Sub

            LtzAend = BPArtikel.Fields("LtzAend").Value
            BPArtikel.Edit()
            If LtzAend IsNot Nothing AndAlso Not IsDBNull(LtzAend) Then BPArtikel.SetupLtzAendDat(CDate(LtzAend))
            BPArtikel.Fields("VarFlags").Value = Flags Or BPVarFlag_IndivSelektionen
            BPArtikel.Post()
            If Protokoll IsNot Nothing Then
                Protokoll.WriteEntryProcedure("Artikel: " & Artikelnummer & " - die Variante darf nun eigene Selektionsfelder haben (VarFlags " & Flags.ToString & " -> " & (Flags Or BPVarFlag_IndivSelektionen).ToString & ").", 10)
            End If
        Catch ex As Exception
            Try
                BPArtikel.Cancel()
            Catch
            End Try
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPCheckVarFlags_IndivSelektionen (" & Artikelnummer & "): " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Setzt das Datum der letzten Änderung des aktuellen Datensatzes der Tabelle auf jetzt, damit
    ''' er beim nächsten Abgleich wieder übertragen wird. MitMeldung = True zeigt Fehler zusätzlich
    ''' in einem Meldungsfenster.
    ''' </summary>
    Public Sub BPChangeLastAendDat(ByVal Tabelle As BPTabellenname_Auswahl, ByVal MitMeldung As Boolean)
        Dim BPTabelle As BpNT.AutoDataSet = BPDataSetVon(Tabelle)
        If BPTabelle Is Nothing Then
            Meldung = "Die Tabelle " & BPTabellennameVon(Tabelle) & " ist nicht geöffnet - das Änderungsdatum kann nicht gesetzt werden."
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPChangeLastAendDat: " & Meldung)
            If MitMeldung Then MessageBox.Show(Meldung, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            BPTabelle.Edit()
            BPTabelle.SetupLtzAendDat(Now)
            BPTabelle.Post()
        Catch ex As Exception
            Try
                BPTabelle.Cancel()
            Catch
            End Try
            Meldung = "Das Änderungsdatum in der Tabelle " & BPTabellennameVon(Tabelle) & " konnte nicht gesetzt werden: " & ex.Message
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPChangeLastAendDat: " & Meldung)
            If MitMeldung Then MessageBox.Show(Meldung, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Ermittelt die Uhrzeit, mit der büro+ arbeitet: ein Prüfartikel wird angelegt, sein
    ''' Erstelldatum (sonst die letzte Änderung) gelesen und der Artikel wieder gelöscht.
    ''' Gelingt das nicht, wird die lokale Zeit geliefert.
    ''' </summary>
    Public Function BPUhrzeitCheck() As Date
        Dim Pruefartikel As BpNT.AutoDataSet
        Dim Artikelnummer As String = "SCO-ZEIT-" & Guid.NewGuid.ToString("N").Substring(0, 10).ToUpper
        Dim Serverzeit As Date = Now
        Dim Zeitwert As Object = Nothing
        Try
            Pruefartikel = BPDataSetErzeugen("Artikel")
        Catch ex As Exception
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPUhrzeitCheck: " & ex.Message)
            Return Serverzeit
        End Try
        Try
            Pruefartikel.Append()
            Pruefartikel.Fields("ArtNr").AsString = Artikelnummer
            Pruefartikel.Post()

            Pruefartikel.Indices("Nr").Select()
            Pruefartikel.SetKey()
            Pruefartikel.Fields("ArtNr").AsString = Artikelnummer
            If Pruefartikel.GotoKey Then
                If BPFeldVorhanden(Pruefartikel, "ErstDat") Then Zeitwert = Pruefartikel.Fields("ErstDat").Value
                If (Zeitwert Is Nothing OrElse IsDBNull(Zeitwert)) AndAlso BPFeldVorhanden(Pruefartikel, "LtzAend") Then
                    Zeitwert = Pruefartikel.Fields("LtzAend").Value
                End If
                If Zeitwert IsNot Nothing AndAlso Not IsDBNull(Zeitwert) AndAlso IsDate(Zeitwert) Then Serverzeit = CDate(Zeitwert)
                Pruefartikel.Delete()
            End If
        Catch ex As Exception
            Try
                Pruefartikel.Cancel()
            Catch
            End Try
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPUhrzeitCheck: " & ex.Message)
        End Try
        Return Serverzeit
    End Function
#End Region

#Region "Untertabellen und Bearbeiten"
    ''' <summary>
    ''' Öffnet die Untertabelle (Feld vom Typ Tabelle, z.B. Bankverbindungen der Adresse) einmal. Sie
    ''' zeigt immer die Zeilen des aktuellen Datensatzes der übergeordneten Tabelle.
    ''' </summary>
    Public Function BPUnterTabelleOeffnen(ByRef Tabelle As BpNT.AutoDataSet, ByVal Schluessel As String, ByVal Eltern As BpNT.AutoDataSet,
                                          ByVal Feldname As String, ByVal Indexname As String, ByVal Aufrufer As String) As Boolean
        Schluessel = Schluessel.ToUpper
        If BPTabelleInitialisiert.Contains(Schluessel) Then Return True
        Dim NeueTabelle As BpNT.AutoDataSet
        Try
            If Eltern Is Nothing Then Throw New InvalidOperationException("Die übergeordnete Tabelle ist nicht geöffnet.")
            NeueTabelle = Eltern.Fields(Feldname).NestedDataSet
            If Indexname <> "" Then NeueTabelle.Indices(Indexname).Select()
            NeueTabelle.First()
        Catch ex As Exception
            BPTabellenFehler(Aufrufer, Feldname, ex)
            Return False
        End Try
        Tabelle = NeueTabelle
        BPTabelleInitialisiert.Add(Schluessel)
        Return True
    End Function

    ''' <summary>
    ''' Setzt den aktuellen Datensatz in den Bearbeitungsmodus. Ist er gesperrt, wird es einige Male
    ''' versucht. "" bei Erfolg, sonst die Fehlermeldung (steht auch im Protokoll).
    ''' </summary>
    Public Function BPDatensatzBearbeiten(ByVal Tabelle As BpNT.AutoDataSet, ByVal Tabellenname As String) As String
        Dim Fehler As String = ""
        If Tabelle Is Nothing Then
            Fehler = "Die Tabelle " & Tabellenname & " ist nicht geöffnet."
        Else
            For Versuch As Integer = 1 To 3
                Try
                    Tabelle.Edit()
                    Return ""
                Catch ex As Exception
                    Fehler = ex.Message
                End Try
                System.Threading.Thread.Sleep(200 * Versuch)
            Next
        End If
        Meldung = "Der Datensatz der Tabelle " & Tabellenname & " kann nicht bearbeitet werden: " & Fehler
        If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry(Meldung)
        Return Meldung
    End Function

    ''' <summary>Legt einen neuen Datensatz an; Fehler werden protokolliert und weitergegeben.</summary>
    Public Sub BPDatensatzAnlegen(ByVal Tabelle As BpNT.AutoDataSet, ByVal Tabellenname As String)
        Try
            Tabelle.Append()
        Catch ex As Exception
            Meldung = "In der Tabelle " & Tabellenname & " kann kein neuer Datensatz angelegt werden: " & ex.Message
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry(Meldung)
            Throw
        End Try
    End Sub
#End Region

End Module
