Module mdlBPKonstArtikelLieferanten

    Public BPArtikelLieferanten As BpNT.AutoDataSet

#Region "Tabelle ARTIKELLIEFERANTEN"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Artikellieferanten: der Datenzeiger wird über das
    'büro+ Anwendungsobjekt erzeugt, der Index "ArtNrAdrNr" gewählt und die Tabelle in
    'BPTabelleInitialisiert eingetragen. Die Tabelle hat keine eigenen Feldvariablen
    '(MitInit bleibt ohne Wirkung).
    '=====================================================================
    Public Function BPArtikelLieferanten_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPArtikelLieferanten, "ARTIKELLIEFERANTEN", "ArtikelLieferanten", "ArtNrAdrNr", "BPArtikelLieferanten_Initialisieren")
    End Function
#End Region

End Module
