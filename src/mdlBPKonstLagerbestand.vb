Module mdlBPKonstLagerbestand

    Public BPLagerbestand As BpNT.AutoDataSet

#Region "Tabelle LAGERBESTAND"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Lagerbestand: der Datenzeiger wird über das
    'büro+ Anwendungsobjekt erzeugt, der Index "Nr" gewählt und die Tabelle in
    'BPTabelleInitialisiert eingetragen. Die Tabelle hat keine eigenen Feldvariablen
    '(MitInit bleibt ohne Wirkung).
    '=====================================================================
    Public Function BPLagerbestand_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPLagerbestand, "LAGERBESTAND", "Lagerbestand", "Nr", "BPLagerbestand_Initialisieren")
    End Function
#End Region

End Module
