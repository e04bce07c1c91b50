Module mdlBPKonstDokumente

    Public BPDokumente As BpNT.AutoDataSet
    ''' <summary>Eigener Zeiger der FTP-Warteschlange auf die Dokumente.</summary>
    Public BPDokumenteFTP As BpNT.AutoDataSet
    ''' <summary>Spezialobjekt "Dokument" für den Artikelabgleich (Dokumente als Datei ablegen).</summary>
    Public BPSpecialObjectDokument2 As BpNT.IAutoDokument2 = Nothing
    ''' <summary>Spezialobjekt "Dokument" der FTP-Warteschlange.</summary>
    Public BPFTPSpecialObjectDokument2 As BpNT.IAutoDokument2 = Nothing

#Region "Tabelle DOKUMENTE"
#Region "Feldbezeichnungen von Dokumente"

    ''' <summary>Nummer des Datensatzes (z.B. Artikelnummer), zu dem das Dokument gehört.</summary>
    Public BPDokumente_Nr As BpNT.AutoField = Nothing

    '=====================================================================
    'Ermitteln der Feldbezeichnungen der Tabelle Dokumente
    '=====================================================================
    Public Sub BPKonstDokumente_init()
        BPDokumente_Nr = BPFeldHolen(BPDokumente, "Nr")
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Tabelle Dokumente (Index "Nr") und den eigenen
    'Zeiger der FTP-Warteschlange (Index "ID").
    '=====================================================================
    Public Function BPDokumente_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleMitFeldernOeffnen(BPDokumente, "DOKUMENTE", "Dokumente", "Nr", "BPDokumente_Initialisieren", AddressOf BPKonstDokumente_init, MitInit) Then Return False

        Return BPTabelleOeffnen(BPDokumenteFTP, "DOKUMENTEFTP", "Dokumente", "ID", "BPDokumente_Initialisieren")
    End Function
#End Region
#End Region

End Module
