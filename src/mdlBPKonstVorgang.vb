Module mdlBPKonstVorgang

    Public BPVorgang As BpNT.AutoDataSet
    ''' <summary>Zweiter Zeiger auf die Vorgänge (Prüfung des Bestellstatus), bewegt BPVorgang nicht.</summary>
    Public BPVorgang2 As BpNT.AutoDataSet
    ''' <summary>Spezialobjekt "Vorgang" zum Anlegen von Vorgängen mit Positionen.</summary>
    Public BPSpecialObjectVorgangAnlegen As BpNT.IAutoVorgang = Nothing
    ''' <summary>Spezialobjekt "Vorgang" zum Buchen eines Vorgangs.</summary>
    Public BPSpecialObjectVorgangBuchen As Object = Nothing
    ''' <summary>Betragsobjekt eines Positionspreises (EPr) beim Anlegen von Vorgangspositionen.</summary>
    Public BPBetragGrp As BpNT.AutoBetragGrp = Nothing

#Region "Tabelle VORGANG"
#Region "Feldbezeichnungen von Vorgang"

    Public BPVorgang_BelegNr As BpNT.AutoField = Nothing

    '=====================================================================
    'Ermitteln der Feldbezeichnungen der Tabelle Vorgang
    '=====================================================================
    Public Sub BPKonstVorgang_init()
        BPVorgang_BelegNr = BPFeldHolen(BPVorgang, "BelegNr")
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Tabelle Vorgang (Index "BelegNr") und den
    'zweiten Zeiger für die Prüfungen des Bestellstatus.
    '=====================================================================
    Public Function BPVorgang_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleMitFeldernOeffnen(BPVorgang, "VORGANG", "Vorgang", "BelegNr", "BPVorgang_Initialisieren", AddressOf BPKonstVorgang_init, MitInit) Then Return False

        Return BPTabelleOeffnen(BPVorgang2, "VORGANG2", "Vorgang", "BelegNr", "BPVorgang_Initialisieren")
    End Function
#End Region
#End Region

End Module
