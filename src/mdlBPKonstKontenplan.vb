Module mdlBPKonstKontenplan

    Public BPKontenplan As BpNT.AutoDataSet

#Region "Tabelle KONTENPLAN"
    '=====================================================================
    'Die Funktion initialisiert den Kontenplan (Index "Nr": KtoNr).
    '=====================================================================
    Public Function BPKontenplan_Initialisieren() As Boolean
        Return BPTabelleOeffnen(BPKontenplan, "KONTENPLAN", "Kontenplan", "Nr", "BPKontenplan_Initialisieren")
    End Function

    '=====================================================================
    'Legt zur Adresse das Buchungskonto (Personenkonto) an, wenn es im Kontenplan
    'noch fehlt, und trägt es bei der Adresse ein, wenn dort noch keines steht.
    'AdrNr: Adressnummer, KtoNr: Kontonummer (leer oder keine Zahl: die Adressnummer),
    'Bezeichnung: Kontobezeichnung (leer: Suchbegriff der Adresse),
    'Kontoart: Art des Kontos als Zahl (leer: 0), Bemerkung: nur für das Protokoll.
    '=====================================================================
    Public Sub BPBuchungskonto_Anlegen(ByVal AdrNr As String, ByVal KtoNr As String, ByVal Bezeichnung As String,
                                       ByVal Kontoart As String, ByVal Bemerkung As String)
        Dim Adresse As BpNT.AutoDataSet
        KtoNr = StringNOTDBNull(KtoNr, "").Trim
        ' Kontonummern sind Ziffern; ein anderer Text (z.B. der Suchbegriff) wird zur Bezeichnung
        ' und das Konto erhält die Adressnummer.
        If KtoNr <> "" AndAlso Not KtoNr.All(AddressOf Char.IsDigit) Then
            If StringNOTDBNull(Bezeichnung, "").Trim = "" Then Bezeichnung = KtoNr
            KtoNr = ""
        End If
        If KtoNr = "" Then KtoNr = StringNOTDBNull(AdrNr, "").Trim
        If KtoNr = "" Then
            Protokoll.WriteErrorEntry("BPBuchungskonto_Anlegen: weder Kontonummer noch Adressnummer angegeben.")
            Exit Sub
        End If
        If Not BPKontenplan_Initialisieren() Then Exit Sub

        Try
            ' Die Adresse wird mit einem eigenen Zeiger gelesen, BPAdressen bleibt stehen.
            Adresse = BPDataSetErzeugen("Adressen")
            Adresse.Indices("Nr").Select()
            Adresse.SetKey()
            Adresse.Fields("AdrNr").AsString = AdrNr
            If Not Adresse.GotoKey Then Adresse = Nothing

            If StringNOTDBNull(Bezeichnung, "").Trim = "" And Adresse IsNot Nothing Then
                Bezeichnung = StringNOTDBNull(Adresse.Fields("Suchbeg").Text, "")
            End If

            BPKontenplan.Indices("Nr").Select()
            BPKontenplan.SetKey()
            BPKontenplan.Fields("KtoNr").AsString = KtoNr
            If BPKontenplan.GotoKey Then
                Protokoll.WriteEntryProcedure("Buchungskonto " & KtoNr & " ist bereits im Kontenplan vorhanden.", 10)
            Else
                BPKontenplan.Append()
                BPKontenplan.Fields("KtoNr").AsString = KtoNr
                BPKontenplan.Fields("Bez").AsString = StringNOTDBNull(Bezeichnung, "").Trim
                If StringNOTDBNull(Kontoart, "").Trim <> "" Then BPKontenplan.Fields("Art").AsInteger = CInt(Val(Kontoart))
                BPKontenplan.Post()
                Meldung = "Buchungskonto " & KtoNr & " (" & StringNOTDBNull(Bezeichnung, "") & ") zur Adresse " & AdrNr & " wurde angelegt."
                If StringNOTDBNull(Bemerkung, "") <> "" Then Meldung &= " " & Bemerkung
                Protokoll.WriteEntryProcedure(Meldung, 999)
            End If

            If Adresse IsNot Nothing AndAlso BPFeldVorhanden(Adresse, "KtoNr") Then
                If StringNOTDBNull(Adresse.Fields("KtoNr").Text, "").Trim = "" Then
                    Dim LtzAend As Object = Adresse.Fields("LtzAend").Value
                    Adresse.Edit()
                    If LtzAend IsNot Nothing AndAlso Not IsDBNull(LtzAend) AndAlso IsDate(LtzAend) Then Adresse.SetupLtzAendDat(CDate(LtzAend))
                    Adresse.Fields("KtoNr").AsString = KtoNr
                    Adresse.Post()
                End If
            End If
        Catch ex As Exception
            Try
                BPKontenplan.Cancel()
            Catch
            End Try
            Protokoll.WriteErrorEntry("BPBuchungskonto_Anlegen: Das Buchungskonto " & KtoNr & " zur Adresse " & AdrNr & " konnte nicht angelegt werden: " & ex.Message)
        End Try
    End Sub
#End Region

End Module
