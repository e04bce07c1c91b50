Module mdlBPKonstVersandarten

    Public BPVersandarten As BpNT.AutoDataSet

#Region "Tabelle VERSANDARTEN"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Versandarten: der Datenzeiger wird über das
    'büro+ Anwendungsobjekt erzeugt, der Index "Nr" gewählt und die Tabelle in
    'BPTabelleInitialisiert eingetragen. Die Tabelle hat keine eigenen Feldvariablen
    '(MitInit bleibt ohne Wirkung).
    '=====================================================================
    Public Function BPVersandarten_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPVersandarten, "VERSANDARTEN", "Versandarten", "Nr", "BPVersandarten_Initialisieren")
    End Function
#End Region

End Module
