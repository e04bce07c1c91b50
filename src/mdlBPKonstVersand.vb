Module mdlBPKonstVersand

    ''' <summary>Versand (noch nicht archivierte Sendungen zu den Belegen).</summary>
    Public BPVersand As BpNT.AutoDataSet

#Region "Tabelle VERSAND"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Versand (Index "Belegnr").
    '=====================================================================
    Public Function BPVersand_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPVersand, "VERSAND", "Versand", "Belegnr", "BPVersand_Initialisieren")
    End Function
#End Region

End Module
