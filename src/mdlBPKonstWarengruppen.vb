Module mdlBPKonstWarengruppen

    Public BPWarengruppen As BpNT.AutoDataSet

#Region "Tabelle WARENGRUPPEN"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Warengruppen: der Datenzeiger wird über das
    'büro+ Anwendungsobjekt erzeugt, der Index "Nr" gewählt und die Tabelle in
    'BPTabelleInitialisiert eingetragen. Die Tabelle hat keine eigenen Feldvariablen
    '(MitInit bleibt ohne Wirkung).
    '=====================================================================
    Public Function BPWarengruppen_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPWarengruppen, "WARENGRUPPEN", "Warengruppen", "Nr", "BPWarengruppen_Initialisieren")
    End Function
#End Region

End Module
