Module mdlBPKonstVorgangArchiv

    Public BPVorgangArchiv As BpNT.AutoDataSet
    ''' <summary>Zweiter Zeiger auf das Vorgangsarchiv (Prüfung des Bestellstatus), bewegt BPVorgangArchiv nicht.</summary>
    Public BPVorgangArchiv2 As BpNT.AutoDataSet

#Region "Tabelle VORGANGARCHIV"
#Region "Feldbezeichnungen von VorgangArchiv"

    Public BPVorgangArchiv_Belegnr As BpNT.AutoField = Nothing
    Public BPVorgangArchiv_Art As BpNT.AutoField = Nothing

    '=====================================================================
    'Ermitteln der Feldbezeichnungen der Tabelle VorgangArchiv
    '=====================================================================
    Public Sub BPKonstVorgangArchiv_init()
        BPVorgangArchiv_Belegnr = BPFeldHolen(BPVorgangArchiv, "BelegNr")
        BPVorgangArchiv_Art = BPFeldHolen(BPVorgangArchiv, "Art")
    End Sub

    '=====================================================================
    'Die Funktion initialisiert das Vorgangsarchiv (Index "BelegNr") und den
    'zweiten Zeiger für die Prüfungen des Bestellstatus.
    '=====================================================================
    Public Function BPVorgangArchiv_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleMitFeldernOeffnen(BPVorgangArchiv, "VORGANGARCHIV", "VorgangArchiv", "BelegNr", "BPVorgangArchiv_Initialisieren", AddressOf BPKonstVorgangArchiv_init, MitInit) Then Return False

        Return BPTabelleOeffnen(BPVorgangArchiv2, "VORGANGARCHIV2", "VorgangArchiv", "BelegNr", "BPVorgangArchiv_Initialisieren")
    End Function
#End Region
#End Region

End Module
