''' <summary>
''' Opens the VersandArchiv table, ordered by index Belegnr, and caches its BelegNr field object.
''' </summary>
Module mdlBPKonstVersandArchiv

    Public BPVersandArchiv As BpNT.AutoDataSet

#Region "Tabelle VERSANDARCHIV"
#Region "Feldbezeichnungen von VersandArchiv"

    Public BPVersandarchiv_BelegNr As BpNT.AutoField = Nothing

    '=====================================================================
    'Ermitteln der Feldbezeichnungen der Tabelle VersandArchiv
    '=====================================================================
    Public Sub BPKonstVersandArchiv_init()
        ' The field object is taken from BPVersandArchiv, so it is only meaningful after that
        ' table is open.
        BPVersandarchiv_BelegNr = BPFeldHolen(BPVersandArchiv, "BelegNr")
    End Sub

    '=====================================================================
    'Die Funktion initialisiert das Versandarchiv (Index "Belegnr").
    '=====================================================================
    Public Function BPVersandArchiv_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' This routine is handed to the opening call together with MitInit; False is returned only
        ' if opening fails, otherwise True.
        If Not BPTabelleMitFeldernOeffnen(BPVersandArchiv, "VERSANDARCHIV", "VersandArchiv", "Belegnr", "BPVersandArchiv_Initialisieren", AddressOf BPKonstVersandArchiv_init, MitInit) Then Return False
        Return True
    End Function
#End Region
#End Region

End Module
