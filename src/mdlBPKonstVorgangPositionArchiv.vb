''' <summary>
''' Opens the archived document positions under index Nr and caches the field objects for BelegNr
''' and ArtNr, the archive counterpart of the open positions.
''' </summary>
Module mdlBPKonstVorgangPositionArchiv

    Public BPVorgangPositionArchiv As BpNT.AutoDataSet

#Region "Tabelle VORGANGPOSITIONARCHIV"
#Region "Feldbezeichnungen von VorgangPositionArchiv"

    Public BPVorgangPositionArchiv_Belegnr As BpNT.AutoField = Nothing
    Public BPVorgangPositionArchiv_ArtNr As BpNT.AutoField = Nothing

    '=====================================================================
    'Ermitteln der Feldbezeichnungen der Tabelle VorgangPositionArchiv
    '=====================================================================
    Public Sub BPKonstVorgangPositionArchiv_init()
        ' These field objects belong to BPVorgangPositionArchiv and become usable only after that
        ' table has been opened.
        BPVorgangPositionArchiv_Belegnr = BPFeldHolen(BPVorgangPositionArchiv, "BelegNr")
        BPVorgangPositionArchiv_ArtNr = BPFeldHolen(BPVorgangPositionArchiv, "ArtNr")
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Positionen des Vorgangsarchivs (Index "Nr").
    '=====================================================================
    Public Function BPVorgangpositionArchiv_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' The caller name passed matches the function's own spelling,
        ' BPVorgangpositionArchiv_Initialisieren; False is returned only when opening fails,
        ' otherwise True.
        If Not BPTabelleMitFeldernOeffnen(BPVorgangPositionArchiv, "VORGANGPOSITIONARCHIV", "VorgangPositionArchiv", "Nr", "BPVorgangpositionArchiv_Initialisieren", AddressOf BPKonstVorgangPositionArchiv_init, MitInit) Then Return False
        Return True
    End Function
#End Region
#End Region

End Module
