Module mdlBPKonstArtikelStueckliste

    Public BPArtikelStueckliste As BpNT.AutoDataSet

#Region "Tabelle ARTIKELSTUECKLISTE"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Artikelstücklisten: der Datenzeiger wird über das
    'büro+ Anwendungsobjekt erzeugt, der Index "Nr" gewählt und die Tabelle in
    'BPTabelleInitialisiert eingetragen. Die Tabelle hat keine eigenen Feldvariablen,
    'MitInit wird nur vermerkt.
    '=====================================================================
    Public Function BPArtikelStueckliste_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen(BPArtikelStueckliste, "ARTIKELSTUECKLISTE", "ArtikelStueckliste", "Nr", "BPArtikelStueckliste_Initialisieren") Then Return False
        If MitInit Then BPTabelleInitialisiert.Add("ARTIKELSTUECKLISTE_INIT")
        Return True
    End Function
#End Region

End Module
