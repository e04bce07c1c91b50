'=====================================================================
' MdlBP_Haupt: Anmeldung an büro+ und Freigabe des Anwendungsobjekts
'=====================================================================
Module MdlBP_Haupt

    ''' <summary>
    ''' Das Anwendungsobjekt von büro+ (ProgId "BpNT.Application"). Nothing, solange keine
    ''' Anmeldung besteht.
    ''' </summary>
    Public BPapp As Object = Nothing

    '=====================================================================
    'Meldet das Programm an büro+ an: erzeugt das Anwendungsobjekt und meldet den
    'Benutzer mit seinem Kennwort am Mandanten an. Eine bestehende Anmeldung wird
    'vorher freigegeben. True bei Erfolg; sonst steht der Grund in Meldung und im
    'Protokoll. Danach öffnet BP_Tabellen_Initialisieren die Tabellen.
    '=====================================================================
    Public Function BP_Anmelden(ByVal Mandant As String, ByVal Benutzer As String, ByVal Passwort As String) As Boolean
        ' Nothing becomes "" and firm and user are trimmed. The password is not trimmed, so its
        ' leading or trailing spaces stay part of it.
        Mandant = StringNOTDBNull(Mandant, "").Trim
        Benutzer = StringNOTDBNull(Benutzer, "").Trim
        Passwort = StringNOTDBNull(Passwort, "")

        ' An earlier login is released first, so a second login never keeps table pointers of the
        ' old application object.
        If BPapp IsNot Nothing Then BPAPP_ComObject_loeschen(False)

        ' An empty user is refused before any COM object is created, so BPapp stays Nothing on
        ' this path.
        If Benutzer = "" Then
            Meldung = "Bitte geben Sie den Benutzer für die Anmeldung an " & BPProgrammversion & " an."
            BPAnmeldungProtokollieren(Meldung, True)
            Return False
        End If

        Try
            ' This is a late-bound creation by ProgId. If the ProgId cannot be created, it throws,
            ' and BPapp is reset so that a half-made login is never left behind.
            BPapp = CreateObject("BpNT.Application")
        Catch ex As Exception
            BPapp = Nothing
            Meldung = BPProgrammversion & " kann nicht gestartet werden (BpNT.Application): " & ex.Message
            BPAnmeldungProtokollieren(Meldung, True)
            Return False
        End Try

        Dim Angemeldet As Boolean
        Try
            ' BPAnmeldungAusfuehren sets Meldung for an unknown user. Any exception other than
            ' MissingMemberException from its Login call arrives here instead.
            Angemeldet = BPAnmeldungAusfuehren(Mandant, Benutzer, Passwort)
        Catch ex As Exception
            Meldung = "Die Anmeldung an " & BPProgrammversion & " ist fehlgeschlagen: " & ex.Message
            Angemeldet = False
        End Try

        If Not Angemeldet Then
            ' The generic reason is used only when Login returned False without any text. This
            ' works because BPAnmeldungAusfuehren empties Meldung at its start.
            If Meldung = "" Then Meldung = "Die Anmeldung an " & BPProgrammversion & " ist fehlgeschlagen (Mandant, Benutzer oder Kennwort falsch)."
            BPAnmeldungProtokollieren(Meldung, True)
            ' After every False return BPapp is Nothing, so a failed attempt never leaves a live
            ' application object.
            BPAPP_ComObject_loeschen(False)
            Return False
        End If

        BPAnmeldungProtokollieren("Anmeldung an " & BPProgrammversion & ": Mandant " & Mandant & ", Benutzer " & Benutzer & " - erfolgreich.", False)
        ' On success Meldung is empty, so callers can read it without checking the result first.
        Meldung = ""
        Return True
    End Function

    ' Meldet den Benutzer an. Bietet das Anwendungsobjekt eine Anmeldung (Login(Mandant,
    ' Benutzer, Kennwort)), entscheidet sie. Ohne eine solche Anmeldung wird geprüft, dass es den
    ' Benutzer in der Benutzertabelle des Mandanten gibt.
    Private Function BPAnmeldungAusfuehren(ByVal Mandant As String, ByVal Benutzer As String, ByVal Passwort As String) As Boolean
        ' Meldung is emptied so BP_Anmelden can tell whether this function gave a reason.
        Meldung = ""
        Try
            ' The call is late-bound. If the object has no Login member, the runtime throws
            ' MissingMemberException and the code falls through to the table check. Other
            ' exceptions propagate to BP_Anmelden.
            Return CBool(BPapp.Login(Mandant, Benutzer, Passwort))
        Catch ex As MissingMemberException
            ' Keine Anmeldefunktion am Anwendungsobjekt: weiter mit der Benutzertabelle.
        End Try

        ' The user is looked up through the index "Nr". SetKey starts key entry, the Bzr field
        ' receives the search value, and GotoKey returns whether a matching record exists.
        Dim Benutzertabelle As BpNT.AutoDataSet = BPDataSetErzeugen("Benutzer")
        Benutzertabelle.Indices("Nr").Select()
        Benutzertabelle.SetKey()
        Benutzertabelle.Fields("Bzr").AsString = Benutzer
        If Not Benutzertabelle.GotoKey Then
            Meldung = "Der Benutzer " & Benutzer & " ist im Mandanten " & Mandant & " von " & BPProgrammversion & " nicht vorhanden."
            Return False
        End If
        BPAnmeldungProtokollieren("Das Anwendungsobjekt von " & BPProgrammversion & " bietet keine Anmeldung mit Kennwort; der Benutzer " & Benutzer & " wurde in der Benutzertabelle gefunden.", False)
        Return True
    End Function

    Private Sub BPAnmeldungProtokollieren(ByVal Text As String, ByVal IstFehler As Boolean)
        ' Login can run before the log exists, so entries are then dropped silently instead of
        ' failing.
        If Protokoll Is Nothing Then Exit Sub
        If IstFehler Then
            Protokoll.WriteErrorEntry("BP_Anmelden: " & Text)
        Else
            Protokoll.WriteEntry("BP_Anmelden: " & Text, 999)
        End If
    End Sub

    '=====================================================================
    'Gibt das büro+ Anwendungsobjekt frei: alle Tabellenzeiger und Spezialobjekte
    'werden vergessen, das Verzeichnis der geöffneten Tabellen geleert und das
    'COM-Objekt freigegeben. MitAufraeumen=True räumt danach den Speicher auf
    '(beim Beenden des Programms).
    '=====================================================================
    Public Sub BPAPP_ComObject_loeschen(ByVal MitAufraeumen As Boolean)
        ' Offene Bearbeitungen werden verworfen, bevor die Zeiger vergessen werden.
        For Each Tabelle As BpNT.AutoDataSet In New BpNT.AutoDataSet() {BPArtikel, BPArtikel2, BPAdressen, BPAnschriften, BPAnsprechpartner,
                                                                       BPArtikelkategorien, BPVorgang, BPVorgangPosition, BPKontenplan}
            ' Tables that were never opened are still Nothing in this array and are skipped.
            If Tabelle Is Nothing Then Continue For
            Try
                ' Errors from Cancel are swallowed so one broken dataset cannot stop the release
                ' of the others and of BPapp.
                Tabelle.Cancel()
            Catch
            End Try
        Next

        ' Pointers are dropped before the application object is released, so no module variable
        ' refers to a dataset of a released application.
        BPTabellenzeigerLoeschen()
        ' Both lookups are emptied together, which makes the next table initialisation open every
        ' table again.
        BPTabelleInitialisiert.Clear()
        BPTabelleInitialisiert_Lower.Clear()
        BPPruefTabellenFreigeben()

        If BPapp IsNot Nothing Then
            Try
                ' FinalReleaseComObject throws for objects that are not COM objects, hence the
                ' check. For a COM object it releases all references held through this wrapper at
                ' once.
                If System.Runtime.InteropServices.Marshal.IsComObject(BPapp) Then
                    System.Runtime.InteropServices.Marshal.FinalReleaseComObject(BPapp)
                End If
            Catch ex As Exception
                ' A failed release is only logged. BPapp is set to Nothing in either case.
                If Protokoll IsNot Nothing Then Protokoll.WriteEntry("BPAPP_ComObject_loeschen: " & ex.Message, 999)
            End Try
            BPapp = Nothing
        End If

        If MitAufraeumen Then
            ' Collecting and then waiting for finalizers lets the wrappers of the datasets dropped
            ' above release their COM references before the program exits.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End If
    End Sub

    ' Vergisst alle Tabellenzeiger, Feldvariablen und Spezialobjekte der büro+ Module.
    Private Sub BPTabellenzeigerLoeschen()
        BPAbwArtikelDaten = Nothing
        BPAdressen = Nothing : BPAdressen_BnkVb = Nothing : BPAdressen_Ums = Nothing : BPAdressenFTP = Nothing
        BPAdressen_AdrNr = Nothing : BPAdressen_Suchbeg = Nothing
        BPSpecialObjectDoublette = Nothing
        BPAnschriften = Nothing : BPAnschriften2 = Nothing
        BPAnschriften_AdrNr = Nothing : BPAnschriften_AnsNr = Nothing
        BPAnsprechpartner = Nothing : BPAnsprechpartner2 = Nothing
        BPAnsprechpartner_AdrNr = Nothing : BPAnsprechpartner_AnsNr = Nothing : BPAnsprechpartner_AspNr = Nothing
        BPArtikel = Nothing : BPArtikel2 = Nothing : BPArtikelFTP = Nothing
        BPARTIKEL_ARTNR = Nothing : BPARTIKEL_EINH = Nothing : BPARTIKEL_STSCHL = Nothing : BPARTIKEL_LTZAEND = Nothing
        BPARTIKEL_WSHOPKZ = Nothing : BPARTIKEL_VARFLAGS = Nothing : BPArtikel2_ArtNr = Nothing
        BPArtikelkategorien = Nothing : BPArtikelkategorien2 = Nothing : BPArtikelKategorienZO = Nothing : BPArtikelkategorienFTP = Nothing
        BPArtikelLieferanten = Nothing
        BPArtikelStueckliste = Nothing
        BPArtikelZusaetze = Nothing
        BPBenutzer = Nothing
        BPBestelleingang = Nothing : BPBestelleingang_ArtNr = Nothing
        BPBilder = Nothing : BPBilderFTP = Nothing
        BPDokumente = Nothing : BPDokumenteFTP = Nothing : BPDokumente_Nr = Nothing
        BPSpecialObjectDokument2 = Nothing : BPFTPSpecialObjectDokument2 = Nothing
        BPGlobalData = Nothing : BPGlobalData_Lae = Nothing
        BPKontenplan = Nothing
        BPLager = Nothing : BPLager2 = Nothing : BPLager_LagNR = Nothing : BPLager_ArtNr = Nothing
        ' The stock list becomes a new empty list rather than Nothing, so code that reads it after
        ' a logout finds no entries instead of a null reference.
        BPLager_Stammlagerliste = New List(Of String)
        BPLagerbestand = Nothing
        BPMandant = Nothing : BPMandant_Ust = Nothing : BPMandant_ArtAP = Nothing : BPMandant_Einh = Nothing
        BPMandant_AdrVtl = Nothing : BPMandant_Frw = Nothing : BPMandant_Zab = Nothing : BPMandant_Lags = Nothing
        BPVersand = Nothing
        BPVersandArchiv = Nothing : BPVersandarchiv_BelegNr = Nothing
        BPVersandarten = Nothing
        BPVorgang = Nothing : BPVorgang2 = Nothing : BPVorgang_BelegNr = Nothing
        BPSpecialObjectVorgangAnlegen = Nothing : BPSpecialObjectVorgangBuchen = Nothing : BPBetragGrp = Nothing
        BPVorgangArchiv = Nothing : BPVorgangArchiv2 = Nothing : BPVorgangArchiv_Belegnr = Nothing : BPVorgangArchiv_Art = Nothing
        BPVorgangarten = Nothing
        ' The hash is emptied, not set to Nothing, so the same object is reused after the next
        ' login.
        BPVorgangarten_Hash.Clear()
        BPVorgangPosition = Nothing : BPVorgangPosition_Belegnr = Nothing : BPVorgangPosition_ArtNr = Nothing
        BPVorgangPositionArchiv = Nothing : BPVorgangPositionArchiv_Belegnr = Nothing : BPVorgangPositionArchiv_ArtNr = Nothing
        BPWarengruppen = Nothing
        BPXMLTabellenFreigeben()
        BestellstatusTabellenFreigeben()
    End Sub

End Module
