''' <summary>
''' Opens the VorgangPosition table, ordered by index Nr, and caches the field objects for BelegNr
''' and ArtNr so callers can read a position's document and article number.
''' </summary>
Module mdlBPKonstVorgangPosition

    Public BPVorgangPosition As BpNT.AutoDataSet

#Region "Tabelle VORGANGPOSITION"
#Region "Feldbezeichnungen von VorgangPosition"

    Public BPVorgangPosition_Belegnr As BpNT.AutoField = Nothing
    Public BPVorgangPosition_ArtNr As BpNT.AutoField = Nothing

    '=====================================================================
    'Ermitteln der Feldbezeichnungen der Tabelle VorgangPosition
    '=====================================================================
    Public Sub BPKonstVorgangPosition_init()
        ' Both field objects come from BPVorgangPosition and are only meaningful once that table
        ' has been opened.
        BPVorgangPosition_Belegnr = BPFeldHolen(BPVorgangPosition, "BelegNr")
        BPVorgangPosition_ArtNr = BPFeldHolen(BPVorgangPosition, "ArtNr")
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Vorgangspositionen (Index "Nr": BelegNr, PosNr).
    '=====================================================================
    Public Function BPVorgangPosition_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' BPKonstVorgangPosition_init is passed with MitInit; the function returns False only when
        ' opening fails.
        If Not BPTabelleMitFeldernOeffnen(BPVorgangPosition, "VORGANGPOSITION", "VorgangPosition", "Nr", "BPVorgangPosition_Initialisieren", AddressOf BPKonstVorgangPosition_init, MitInit) Then Return False
        Return True
    End Function
#End Region
#End Region

End Module
