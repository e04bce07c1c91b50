Module mdlBPKonstBenutzer

    Public BPBenutzer As BpNT.AutoDataSet

#Region "Tabelle BENUTZER"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Benutzer: der Datenzeiger wird über das
    'büro+ Anwendungsobjekt erzeugt, der Index "Nr" gewählt und die Tabelle in
    'BPTabelleInitialisiert eingetragen. Die Tabelle hat keine eigenen Feldvariablen
    '(MitInit bleibt ohne Wirkung).
    '=====================================================================
    Public Function BPBenutzer_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPBenutzer, "BENUTZER", "Benutzer", "Nr", "BPBenutzer_Initialisieren")
    End Function
#End Region

End Module
