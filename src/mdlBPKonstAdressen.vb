Module mdlBPKonstAdressen

    Public BPAdressen As BpNT.AutoDataSet
    ''' <summary>Bankverbindungen der aktuellen Adresse (Untertabelle BnkVb).</summary>
    Public BPAdressen_BnkVb As BpNT.AutoDataSet
    ''' <summary>Umsätze der aktuellen Adresse je Jahr (Untertabelle Ums).</summary>
    Public BPAdressen_Ums As BpNT.AutoDataSet
    ''' <summary>Eigener Zeiger der FTP-Warteschlange (Herstellerbilder).</summary>
    Public BPAdressenFTP As BpNT.AutoDataSet
    ''' <summary>Dublettensuche von büro+ (SpecialObjects.soDoublette).</summary>
    Public BPSpecialObjectDoublette As Object = Nothing

#Region "Tabelle ADRESSEN"
#Region "Feldbezeichnungen von Adressen"

    Public BPAdressen_AdrNr As BpNT.AutoField = Nothing
    Public BPAdressen_Suchbeg As BpNT.AutoField = Nothing

    ''' <summary>Selektionsfelder der Adressen (Schlüssel "SEL&lt;n&gt;", Wert BPSelFeldStruct).</summary>
    Public BPSelFeldAdressen As New System.Collections.Specialized.OrderedDictionary

    '=====================================================================
    'Ermitteln der Feldbezeichnungen und Selektionsfelder der Tabelle Adressen
    '=====================================================================
    Public Sub BPKonstAdressen_init()
        BPAdressen_AdrNr = BPFeldHolen(BPAdressen, "AdrNr")
        BPAdressen_Suchbeg = BPFeldHolen(BPAdressen, "Suchbeg")
        BPSelFelderEinlesen(BPAdressen, BPSelFeldAdressen)
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Tabelle Adressen (Index "Nr") und den eigenen
    'Zeiger der FTP-Warteschlange. MitInit=True ermittelt die Feldvariablen auch bei
    'schon geöffneter Tabelle neu, Neu=True öffnet die Tabelle neu.
    '=====================================================================
    Public Function BPAdressen_Initialisieren(Optional ByVal MitInit As Boolean = True, Optional ByVal Neu As Boolean = False) As Boolean
        If Not BPTabelleMitFeldernOeffnen(BPAdressen, "ADRESSEN", "Adressen", "Nr", "BPAdressen_Initialisieren", AddressOf BPKonstAdressen_init, MitInit, Neu) Then Return False
        If Neu Then
            ' Die Untertabellen gehören zum alten Zeiger.
            BPTabelleInitialisiert.Remove("ADRESSEN_BNKVB")
            BPTabelleInitialisiert.Remove("ADRESSEN_UMS")
        End If

        Return BPTabelleOeffnen(BPAdressenFTP, "ADRESSENFTP", "Adressen", "Nr", "BPAdressen_Initialisieren")
    End Function

    '=====================================================================
    'Bankverbindungen der Adresse (Untertabelle)
    '=====================================================================
    Public Function BPAdressen_BnkVb_Initialisieren() As Boolean
        If Not BPAdressen_Initialisieren(False) Then Return False
        Return BPUnterTabelleOeffnen(BPAdressen_BnkVb, "ADRESSEN_BNKVB", BPAdressen, "BnkVb", "", "BPAdressen_BnkVb_Initialisieren")
    End Function

    '=====================================================================
    'Umsätze der Adresse (Untertabelle)
    '=====================================================================
    Public Function BPAdressen_Ums_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPAdressen_Initialisieren(False) Then Return False
        Return BPUnterTabelleOeffnen(BPAdressen_Ums, "ADRESSEN_UMS", BPAdressen, "Ums", "", "BPAdressen_Ums_Initialisieren")
    End Function

    '=====================================================================
    'Aktuelle Adresse bearbeiten: "" wenn der Datensatz im Bearbeitungsmodus ist,
    'sonst die Fehlermeldung.
    '=====================================================================
    Public Function BPAdressen_Edit() As String
        Return BPDatensatzBearbeiten(BPAdressen, "Adressen")
    End Function

    '=====================================================================
    'Neue Adresse anlegen (die Adressnummer vergibt der Aufrufer mit SetupNr).
    '=====================================================================
    Public Sub BPAdressen_Append()
        BPDatensatzAnlegen(BPAdressen, "Adressen")
    End Sub

    '=====================================================================
    'Suchbegriff für büro+ aufbereiten: Großbuchstaben, Umlaute umschreiben,
    'nur Buchstaben, Ziffern und einzelne Leerzeichen, höchstens so lang wie das Feld.
    '=====================================================================
    Public Function BPAdresseSuchbegAnpassen(ByVal Suchbegriff As String) As String
        Dim Ergebnis As New System.Text.StringBuilder
        Dim Laenge As Integer = 0
        For Each Zeichen As Char In StringNOTDBNull(Suchbegriff, "").ToUpper
            Select Case Zeichen
                Case "Ä"c : Ergebnis.Append("AE")
                Case "Ö"c : Ergebnis.Append("OE")
                Case "Ü"c : Ergebnis.Append("UE")
                Case "ß"c : Ergebnis.Append("SS")
                Case Else
                    If Char.IsLetterOrDigit(Zeichen) AndAlso AscW(Zeichen) < 128 Then
                        Ergebnis.Append(Zeichen)
                    ElseIf Ergebnis.Length > 0 AndAlso Ergebnis(Ergebnis.Length - 1) <> " "c Then
                        Ergebnis.Append(" "c)
                    End If
            End Select
        Next
        Dim Text As String = Ergebnis.ToString.Trim
        Try
            If BPAdressen_Suchbeg IsNot Nothing Then Laenge = BPAdressen_Suchbeg.FieldInfo.Size
        Catch ex As Exception
            Laenge = 0
        End Try
        If Laenge > 0 AndAlso Text.Length > Laenge Then Text = Text.Substring(0, Laenge).Trim
        Return Text
    End Function
#End Region
#End Region

End Module
