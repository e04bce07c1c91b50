Module mdlBPKonstArtikelkategorien

    Public BPArtikelkategorien As BpNT.AutoDataSet
    ''' <summary>Zweiter Zeiger auf die Artikelkategorien (Elternkategorien), bewegt BPArtikelkategorien nicht.</summary>
    Public BPArtikelkategorien2 As BpNT.AutoDataSet
    ''' <summary>Variable Zuordnung der Artikel zu den Kategorien.</summary>
    Public BPArtikelKategorienZO As BpNT.AutoDataSet
    ''' <summary>Eigener Zeiger der FTP-Warteschlange (Kategoriebilder).</summary>
    Public BPArtikelkategorienFTP As BpNT.AutoDataSet

    ''' <summary>
    ''' True: die Kategorien stehen in festen Feldern am Artikel (ArtKat1 ... ArtKatN), False: die
    ''' Zuordnung ist variabel (Tabelle ArtikelKategorienZO). Wird beim Öffnen der Artikel ermittelt.
    ''' </summary>
    Public BPArtikelKategorie_Fixe_Zuordnung As Boolean = False

#Region "Tabelle ARTIKELKATEGORIEN"

    ''' <summary>Selektionsfelder der Artikelkategorien (Schlüssel "SEL&lt;n&gt;", Wert BPSelFeldStruct).</summary>
    Public BPSelFeldArtikelKategorien As New System.Collections.Specialized.OrderedDictionary

    '=====================================================================
    'Ermitteln der Selektionsfelder der Tabelle Artikelkategorien
    '=====================================================================
    Public Sub BPKonstArtikelkategorien_init()
        BPSelFelderEinlesen(BPArtikelkategorien, BPSelFeldArtikelKategorien)
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Tabelle Artikelkategorien (Index "Nr") und den
    'eigenen Zeiger der FTP-Warteschlange. MitInit=True ermittelt die Selektionsfelder
    'auch bei schon geöffneter Tabelle neu, Neu=True öffnet die Tabelle neu.
    '=====================================================================
    Public Function BPArtikelKategorien_Initialisieren(Optional ByVal MitInit As Boolean = True, Optional ByVal Neu As Boolean = False) As Boolean
        If Not BPTabelleMitFeldernOeffnen(BPArtikelkategorien, "ARTIKELKATEGORIEN", "ArtikelKategorien", "Nr", "BPArtikelKategorien_Initialisieren", AddressOf BPKonstArtikelkategorien_init, MitInit, Neu) Then Return False

        Return BPTabelleOeffnen(BPArtikelkategorienFTP, "ARTIKELKATEGORIENFTP", "ArtikelKategorien", "Nr", "BPArtikelKategorien_Initialisieren")
    End Function

    Public Function BPArtikelKategorien2_Initialisieren(Optional ByVal MitInit As Boolean = True, Optional ByVal Neu As Boolean = False) As Boolean
        Return BPTabelleOeffnen(BPArtikelkategorien2, "ARTIKELKATEGORIEN2", "ArtikelKategorien", "Nr", "BPArtikelKategorien2_Initialisieren", Neu)
    End Function

    '=====================================================================
    'Zuordnung Artikel zu Kategorien (nur bei variabler Zuordnung vorhanden)
    '=====================================================================
    Public Function BPArtikelKategorienZO_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPArtikelKategorienZO, "ARTIKELKATEGORIENZO", "ArtikelKategorienZO", "ArtNrArtKat", "BPArtikelKategorienZO_Initialisieren")
    End Function

    '=====================================================================
    'Aktuelle Kategorie bearbeiten: "" bei Erfolg, sonst die Fehlermeldung.
    '=====================================================================
    Public Function BPArtikelkategorien_Edit() As String
        Return BPDatensatzBearbeiten(BPArtikelkategorien, "Artikelkategorien")
    End Function
#End Region

End Module
