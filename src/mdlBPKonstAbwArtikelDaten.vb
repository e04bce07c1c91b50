Module mdlBPKonstAbwArtikelDaten

    Public BPAbwArtikelDaten As BpNT.AutoDataSet

#Region "Tabelle ABWARTIKELDATEN"
    '=====================================================================
    'Die Funktion initialisiert die abweichenden Artikeldaten (kundenspezifische
    'Preise; Index "ID"). Mit MitInit=True wird zusätzlich vermerkt, dass die Felder
    'für die kundenspezifischen Preise (AdrNr, ArtNr, AbwPr, LtzAend) geprüft sind.
    '=====================================================================
    Public Function BPAbwArtikelDaten_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen(BPAbwArtikelDaten, "ABWARTIKELDATEN", "AbwArtikelDaten", "ID", "BPAbwArtikelDaten_Initialisieren") Then Return False
        If MitInit And Not BPTabelleInitialisiert.Contains("ABWARTIKELDATEN_INIT") Then
            For Each Feldname As String In New String() {"AdrNr", "ArtNr", "AbwPr", "LtzAend"}
                If Not BPFeldVorhanden(BPAbwArtikelDaten, Feldname) Then
                    Protokoll.WriteErrorEntry("BPAbwArtikelDaten_Initialisieren: In den abweichenden Artikeldaten fehlt das Feld " & Feldname & ".")
                End If
            Next
            BPTabelleInitialisiert.Add("ABWARTIKELDATEN_INIT")
        End If
        Return True
    End Function
#End Region

End Module
