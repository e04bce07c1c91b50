Module mdlbpkonstArtikel

    Public BPArtikel As BpNT.AutoDataSet
    ''' <summary>Zweiter Zeiger auf die Artikel (Hauptartikel, Referenzen), bewegt BPArtikel nicht.</summary>
    Public BPArtikel2 As BpNT.AutoDataSet
    ''' <summary>Eigener Zeiger der FTP-Warteschlange (Bilder und Dokumente der Artikel).</summary>
    Public BPArtikelFTP As BpNT.AutoDataSet

#Region "Tabelle ARTIKEL"
#Region "Feldbezeichnungen von Artikel"

    Public BPARTIKEL_ARTNR As BpNT.AutoField = Nothing
    Public BPARTIKEL_EINH As BpNT.AutoField = Nothing
    Public BPARTIKEL_STSCHL As BpNT.AutoField = Nothing
    Public BPARTIKEL_LTZAEND As BpNT.AutoField = Nothing
    Public BPARTIKEL_WSHOPKZ As BpNT.AutoField = Nothing
    Public BPARTIKEL_VARFLAGS As BpNT.AutoField = Nothing
    Public BPArtikel2_ArtNr As BpNT.AutoField = Nothing

    ''' <summary>Selektionsfelder der Artikel (Schlüssel "SEL&lt;n&gt;", Wert BPSelFeldStruct).</summary>
    Public BPSelFeldArtikel As New System.Collections.Specialized.OrderedDictionary

    '=====================================================================
    'Ermitteln der Feldbezeichnungen der Tabelle Artikel, der Selektionsfelder
    'und der in büro+ freigeschalteten Preise, Bilder, Varianten ...
    '=====================================================================
    Public Sub BPKonstArtikel_init()
        BPARTIKEL_ARTNR = BPFeldHolen(BPArtikel, "ArtNr")
        BPARTIKEL_EINH = BPFeldHolen(BPArtikel, "Einh")
        BPARTIKEL_STSCHL = BPFeldHolen(BPArtikel, "StSchl")
        BPARTIKEL_LTZAEND = BPFeldHolen(BPArtikel, "LtzAend")
        BPARTIKEL_WSHOPKZ = BPFeldHolen(BPArtikel, "WShopKz")
        BPARTIKEL_VARFLAGS = BPFeldHolen(BPArtikel, "VarFlags")
        BPSelFelderEinlesen(BPArtikel, BPSelFeldArtikel)
        BPFreischaltungenErmitteln(BPArtikel)
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Tabelle Artikel (Index "Nr") und den eigenen
    'Zeiger der FTP-Warteschlange. Die Feldvariablen werden beim ersten Öffnen
    'ermittelt; MitInit=True ermittelt sie auch bei schon geöffneter Tabelle neu.
    '=====================================================================
    Public Function BPArtikel_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleMitFeldernOeffnen(BPArtikel, "ARTIKEL", "Artikel", "Nr", "BPArtikel_Initialisieren", AddressOf BPKonstArtikel_init, MitInit) Then Return False

        If Not BPTabelleOeffnen(BPArtikelFTP, "ARTIKELFTP", "Artikel", "Nr", "BPArtikel_Initialisieren") Then Return False
        Return True
    End Function

    '=====================================================================
    'Initialisiert den zweiten Artikelzeiger (und vorher die Artikel selbst).
    '=====================================================================
    Public Function BPArtikel2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPArtikel_Initialisieren(MitInit) Then Return False
        If Not BPTabelleInitialisiert.Contains("ARTIKEL2") Then
            If Not BPTabelleOeffnen(BPArtikel2, "ARTIKEL2", "Artikel", "Nr", "BPArtikel2_Initialisieren") Then Return False
            BPArtikel2_ArtNr = BPFeldHolen(BPArtikel2, "ArtNr")
        End If
        Return True
    End Function

    '=====================================================================
    'Aktuellen Artikel bearbeiten: "" wenn der Datensatz im Bearbeitungsmodus ist,
    'sonst die Fehlermeldung (z.B. Datensatz gesperrt).
    '=====================================================================
    Public Function BPArtikel_Edit() As String
        Return BPDatensatzBearbeiten(BPArtikel, "Artikel")
    End Function

    Public Function BPArtikel2_Edit() As String
        Return BPDatensatzBearbeiten(BPArtikel2, "Artikel (2)")
    End Function
#End Region
#End Region

End Module
