Module mdlBPKonstArtikelZusaetze

    Public BPArtikelZusaetze As BpNT.AutoDataSet

#Region "Tabelle ARTIKELZUSAETZE"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Artikelzusätze (Zubehör): der Datenzeiger wird über das
    'büro+ Anwendungsobjekt erzeugt, der Index "ArtNr" gewählt und die Tabelle in
    'BPTabelleInitialisiert eingetragen. Die Tabelle hat keine eigenen Feldvariablen
    '(MitInit bleibt ohne Wirkung).
    '=====================================================================
    Public Function BPArtikelzusaetze_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPArtikelZusaetze, "ARTIKELZUSAETZE", "ArtikelZusaetze", "ArtNr", "BPArtikelzusaetze_Initialisieren")
    End Function
#End Region

End Module
