Module mdlBPKonstAnschriften

    Public BPAnschriften As BpNT.AutoDataSet
    ''' <summary>Zweiter Zeiger auf die Anschriften (neue Anschriftnummer ermitteln), bewegt BPAnschriften nicht.</summary>
    Public BPAnschriften2 As BpNT.AutoDataSet

#Region "Tabelle ANSCHRIFTEN"
#Region "Feldbezeichnungen von Anschriften"

    Public BPAnschriften_AdrNr As BpNT.AutoField = Nothing
    Public BPAnschriften_AnsNr As BpNT.AutoField = Nothing

    '=====================================================================
    'Ermitteln der Feldbezeichnungen der Tabelle Anschriften
    '=====================================================================
    Public Sub BPKonstAnschriften_init()
        BPAnschriften_AdrNr = BPFeldHolen(BPAnschriften, "AdrNr")
        BPAnschriften_AnsNr = BPFeldHolen(BPAnschriften, "AnsNr")
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Tabelle Anschriften (Index "AdrNrAnsNr").
    'MitInit=True ermittelt die Feldvariablen auch bei schon geöffneter Tabelle neu,
    'Neu=True öffnet die Tabelle neu.
    '=====================================================================
    Public Function BPAnschriften_Initialisieren(Optional ByVal MitInit As Boolean = True, Optional ByVal Neu As Boolean = False) As Boolean
        If Not BPTabelleMitFeldernOeffnen(BPAnschriften, "ANSCHRIFTEN", "Anschriften", "AdrNrAnsNr", "BPAnschriften_Initialisieren", AddressOf BPKonstAnschriften_init, MitInit, Neu) Then Return False
        Return True
    End Function

    Public Function BPAnschriften2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPAnschriften2, "ANSCHRIFTEN2", "Anschriften", "AdrNrAnsNr", "BPAnschriften2_Initialisieren")
    End Function

    '=====================================================================
    'Aktuelle Anschrift bearbeiten: "" bei Erfolg, sonst die Fehlermeldung.
    '=====================================================================
    Public Function BPAnschriften_Edit() As String
        Return BPDatensatzBearbeiten(BPAnschriften, "Anschriften")
    End Function

    Public Sub BPAnschriften_Append()
        BPDatensatzAnlegen(BPAnschriften, "Anschriften")
    End Sub

    '=====================================================================
    'Die nächste freie Anschriftnummer der Adresse (höchste vorhandene + 1, die
    'erste Anschrift hat die Nummer 0).
    '=====================================================================
    Public Function BPGetNewAnsNr(ByVal AdrNr As String) As Integer
        Dim Hoechste As Integer = -1
        If Not BPAnschriften2_Initialisieren(False) Then Return 0
        With BPAnschriften2
            If .IsRanged Then .CancelRange()
            .Indices("AdrNrAnsNr").Select()
            .SetRangeStart()
            .Fields("AdrNr").AsString = AdrNr
            .SetRangeEnd()
            .Fields("AdrNr").AsString = AdrNr
            .ApplyRange()
            .First()
            Do While Not .Eof
                Hoechste = Math.Max(Hoechste, IntegerNotDBNull(.Fields("AnsNr").Value, 0))
                .Next()
            Loop
            .CancelRange()
        End With
        Return Hoechste + 1
    End Function
#End Region
#End Region

End Module
