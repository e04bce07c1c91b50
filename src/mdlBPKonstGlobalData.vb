Module mdlBPKonstGlobalData

    Public BPGlobalData As BpNT.AutoDataSet
    ''' <summary>Länder (Untertabelle Lae der globalen Daten): LandNr, LandISOKennz, EuKz ...</summary>
    Public BPGlobalData_Lae As BpNT.AutoDataSet

#Region "Tabelle GLOBALDATA"
    '=====================================================================
    'Die Funktion initialisiert die globalen Daten von büro+ (Index "Nr").
    '=====================================================================
    Public Function BPGlobalData_Initialisieren() As Boolean
        Return BPTabelleOeffnen(BPGlobalData, "GLOBALDATA", "GlobalData", "Nr", "BPGlobalData_Initialisieren")
    End Function

    '=====================================================================
    'Die Länder (Untertabelle der globalen Daten, Index "Nr": LandNr).
    '=====================================================================
    Public Function BPGlobalData_Lae_Initialisieren() As Boolean
        If Not BPGlobalData_Initialisieren() Then Return False
        Return BPUnterTabelleOeffnen(BPGlobalData_Lae, "GLOBALDATA_LAE", BPGlobalData, "Lae", "", "BPGlobalData_Lae_Initialisieren")
    End Function
#End Region

End Module
