''' <summary>
''' Opens the Mandant table and the cursors on its subtables. Each subtable initializer goes through
''' BPMandantUnterTabelle, which first opens Mandant and then opens the subtable reached through the
''' field of the same name on BPMandant. The subtable cursors show the data of whichever mandant
''' record BPMandant stands on, so readers such as BPGetLager_Stammlagerliste position BPMandant
''' before walking a subtable.
''' </summary>
Module mdlBPKonstMandant

    Public BPMandant As BpNT.AutoDataSet
    ''' <summary>Umsatzsteuerschlüssel des Mandanten (Untertabelle Ust).</summary>
    Public BPMandant_Ust As BpNT.AutoDataSet
    ''' <summary>Artikel-Ausprägungen / Preisvarianten (Untertabelle ArtAP).</summary>
    Public BPMandant_ArtAP As BpNT.AutoDataSet
    ''' <summary>Einheiten (Untertabelle Einh).</summary>
    Public BPMandant_Einh As BpNT.AutoDataSet
    ''' <summary>Adressverteiler (Untertabelle AdrVtl).</summary>
    Public BPMandant_AdrVtl As BpNT.AutoDataSet
    ''' <summary>Fremdwährungen (Untertabelle Frw).</summary>
    Public BPMandant_Frw As BpNT.AutoDataSet
    ''' <summary>Zahlungsbedingungen (Untertabelle Zab).</summary>
    Public BPMandant_Zab As BpNT.AutoDataSet
    ''' <summary>Lager des Mandanten (Untertabelle Lags), Grundlage der Stammlagerliste.</summary>
    Public BPMandant_Lags As BpNT.AutoDataSet

#Region "Tabelle MANDANT"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Mandant (Index "Nr") und stellt sie auf
    'den (einzigen) Mandantensatz; dessen Untertabellen zeigen dann seine Daten.
    '=====================================================================
    Public Function BPMandant_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPMandant, "MANDANT", "Mandant", "Nr", "BPMandant_Initialisieren")
    End Function

    ' Öffnet eine Untertabelle des Mandanten (vorher den Mandanten selbst).
    Private Function BPMandantUnterTabelle(ByRef Tabelle As BpNT.AutoDataSet, ByVal Feldname As String, ByVal Indexname As String, ByVal Aufrufer As String) As Boolean
        ' The mandant is opened first, and its failure stops the subtable from being opened.
        If Not BPMandant_Initialisieren(False) Then Return False
        ' The table key is built from the field name, for example "Lags" becomes "MANDANT_Lags",
        ' and Aufrufer is passed on unchanged.
        Return BPUnterTabelleOeffnen(Tabelle, "MANDANT_" & Feldname, BPMandant, Feldname, Indexname, Aufrufer)
    End Function

    Public Function BPMandant_UST_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPMandantUnterTabelle(BPMandant_Ust, "Ust", "Nr", "BPMandant_UST_Initialisieren")
    End Function

    Public Function BPMandant_ArtAP_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPMandantUnterTabelle(BPMandant_ArtAP, "ArtAP", "Nr", "BPMandant_ArtAP_Initialisieren")
    End Function

    Public Function BPMandant_Einh_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' Units are the one subtable ordered by KuBez instead of Nr.
        Return BPMandantUnterTabelle(BPMandant_Einh, "Einh", "KuBez", "BPMandant_Einh_Initialisieren")
    End Function

    Public Function BPMandant_AdrVtl_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPMandantUnterTabelle(BPMandant_AdrVtl, "AdrVtl", "Nr", "BPMandant_AdrVtl_Initialisieren")
    End Function

    Public Function BPMandant_FRW_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' No index name is passed for the currencies, and the same holds for Lags below.
        Return BPMandantUnterTabelle(BPMandant_Frw, "Frw", "", "BPMandant_FRW_Initialisieren")
    End Function

    Public Function BPMandant_ZaB_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPMandantUnterTabelle(BPMandant_Zab, "Zab", "Nr", "BPMandant_ZaB_Initialisieren")
    End Function

    Public Function BPMandant_Lags_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPMandantUnterTabelle(BPMandant_Lags, "Lags", "", "BPMandant_Lags_Initialisieren")
    End Function
#End Region

End Module
