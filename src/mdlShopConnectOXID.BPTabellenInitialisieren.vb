' Loads every global data table the connector works with by calling one initializer per table in a
' fixed order, and advances the splash screen progress bar after each step. Each initializer
' reports success as a Boolean. The first False jumps to the Abbruch label, which hides the bar,
' calls the COM object cleanup and makes the whole function return False, so the tables after it
' are never initialized. The category assignment table is the one exception: it is loaded only for
' variable assignment, and its failures are swallowed. Once all tables succeed, a lower-case cache
' of the initialized table names is rebuilt.
Imports ShopConnectOXID.mdlAllgemein

Partial Module mdlShopConnectOXID

    ''' <summary>
    ''' Returns True only when every checked initializer succeeded. Callers must treat False as a
    ''' failed start, because BPAPP_ComObject_loeschen has already run by the time it is returned.
    ''' </summary>
    Public Function BP_Tabellen_Initialisieren() As Boolean

        'Alle Globalen Datatable werden jeweils Initialisiert

        FrmSplashScreen.PBarFortschritt.Minimum = 0
        FrmSplashScreen.PBarFortschritt.Maximum = 72
        FrmSplashScreen.PBarFortschritt.Value = 0
        FrmSplashScreen.PBarFortschritt.Visible = True


        If BPGlobalData_Initialisieren() = False Then GoTo Abbruch  'Konst Global
        FrmSplashScreen.PBarPlus()
        If BPGlobalData_Lae_Initialisieren() = False Then GoTo Abbruch  'Konst Global länderabweichend
        FrmSplashScreen.PBarPlus()
        If BPAdressen_Initialisieren(False, False) = False Then GoTo Abbruch  'Adressen
        FrmSplashScreen.PBarPlus()
        If BPAdressen_BnkVb_Initialisieren() = False Then GoTo Abbruch  'Adressen Bankverbindungen
        FrmSplashScreen.PBarPlus()
        If BPAdressen_Ums_Initialisieren(False) = False Then GoTo Abbruch  'Adressen Umsatz
        FrmSplashScreen.PBarPlus()
        If BPAnschriften_Initialisieren(False, False) = False Then GoTo Abbruch  'Anschriften
        FrmSplashScreen.PBarPlus()
        If BPAnschriften2_Initialisieren(False) = False Then GoTo Abbruch  'Anschriften2
        FrmSplashScreen.PBarPlus()
        If BPAnsprechpartner_Initialisieren(False, False) = False Then GoTo Abbruch  'Ansprechpartner PREDICT
        FrmSplashScreen.PBarPlus()
        If BPAnsprechpartner2_Initialisieren(False) = False Then GoTo Abbruch  'Ansprechpartner2 PREDICT
        FrmSplashScreen.PBarPlus()
        If BPArtikel2_Initialisieren(False) = False Then GoTo Abbruch  'Artikel
        FrmSplashScreen.PBarPlus()
        ' Keep this call ahead of BPArtikelKategorien_Initialisieren. The category table is filled
        ' with country and price-list values that this step supplies, so swapping the two would
        ' change that data.
        If BPAbwArtikelDaten_Initialisieren(True) = False Then GoTo Abbruch  'AbweichendeArtikelDaten, vorher schon in BPArtikelkategorien1 Initialisiert
        FrmSplashScreen.PBarPlus()
        If BPArtikelKategorien_Initialisieren(False, True) = False Then GoTo Abbruch  'Artikelkategorien (durch BPAbwArtikelDaten_Initialisieren mit Laender/PriceList von Artikelkategorien abweichend belegt)
        FrmSplashScreen.PBarPlus()
        If BPArtikelKategorien2_Initialisieren(False, False) = False Then GoTo Abbruch  'Artikelkategorien2
        FrmSplashScreen.PBarPlus()
        'nur Init wenn Zuordnung=variabel Artikelkategorien ZO
        If BPArtikelKategorie_Fixe_Zuordnung = False Then      'Init nur für variable Zuordnung
            Protokoll.WriteEntryProcedure("Die Kategoriezuordnung ist variabel eingestellt.", 999)
            ' The return value is ignored and any exception is discarded. A missing assignment
            ' table therefore neither stops the start nor produces a log entry. In the
            ' fixed-assignment case only the log line is written.
            Try
                BPArtikelKategorienZO_Initialisieren(False) 'KAtegorien Zuordnung zu Artikeln
            Catch exZO As Exception             'Falls diese Tabelle nicht existiert, wird keine Fehlermeldung ausgeben 

            End Try
        Else
            Protokoll.WriteEntryProcedure("Die Kategoriezuordnung im büro+ ist nicht Variabel eingestellt (freie Zuordnung).", 999)
        End If
        ' Advanced after the If block, so both the variable and the fixed setting add exactly one
        ' step.
        FrmSplashScreen.PBarPlus()
        If BPArtikelLieferanten_Initialisieren(False) = False Then GoTo Abbruch  'Artikellieferanten 
        FrmSplashScreen.PBarPlus()
        If BPArtikelzusaetze_Initialisieren(False) = False Then GoTo Abbruch  'Artikelzusätze
        FrmSplashScreen.PBarPlus()
        If BPBenutzer_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPBestelleingang_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPbilder_initialisieren(False) = False Then GoTo Abbruch  'Bilder
        FrmSplashScreen.PBarPlus()
        If BPKontenplan_Initialisieren() = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPMandant_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPMandant_AdrVtl_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPMandant_Einh_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPMandant_FRW_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPMandant_Lags_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        ' The main warehouse list is fetched without a success check and without its own progress
        ' step, so a poor result here never leads to Abbruch.
        BPLager_Stammlagerliste = BPGetLager_Stammlagerliste()      'Get Stammlagerliste
        If BPMandant_ZaB_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPArtikelStueckliste_Initialisieren(False) = False Then GoTo Abbruch 'Stueckliste
        FrmSplashScreen.PBarPlus()
        If BPDokumente_Initialisieren(False) = False Then GoTo Abbruch  'Dokumente
        FrmSplashScreen.PBarPlus()
        If BPLager_Initialisieren(False) = False Then GoTo Abbruch  'Lagers
        FrmSplashScreen.PBarPlus()
        If BPLagerbestand_Initialisieren(False) = False Then GoTo Abbruch  'Lagerbestand
        FrmSplashScreen.PBarPlus()
        If BPMandant_ArtAP_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPMandant_UST_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPVersand_Initialisieren(False) = False Then GoTo Abbruch  'Versand 
        FrmSplashScreen.PBarPlus()
        If BPVersandArchiv_Initialisieren(False) = False Then GoTo Abbruch  'Versandarchiv abgetrennt 10.10.2021
        FrmSplashScreen.PBarPlus()
        If BPVersandarten_Initialisieren(False) = False Then GoTo Abbruch  'Versandarten 
        FrmSplashScreen.PBarPlus()
        If BPVorgang_Initialisieren(False) = False Then GoTo Abbruch  'Vorgang
        FrmSplashScreen.PBarPlus()
        If BPVorgangArchiv_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPVorgangarten_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()
        If BPVorgangPosition_Initialisieren(False) = False Then GoTo Abbruch  'Vorgangsposition
        FrmSplashScreen.PBarPlus()
        If BPVorgangpositionArchiv_Initialisieren(False) = False Then GoTo Abbruch 'VorgangspositionArchiv
        FrmSplashScreen.PBarPlus()
        If BPWarengruppen_Initialisieren(False) = False Then GoTo Abbruch
        FrmSplashScreen.PBarPlus()

        'Cache mit lower-inizialisierter table setzen
        BPTabelleInitialisiert_Lower.Clear()        'Cache leeren
        ' Every name in BPTabelleInitialisiert is copied in lower case, for example "Artikel2"
        ' becomes "artikel2". The source list keeps its own spelling and is not changed.
        For Each p As String In BPTabelleInitialisiert
            BPTabelleInitialisiert_Lower.Add(p.ToLower)
        Next
        'Verwendung tw. _lower, tw. non-lower ...
        BPTabelleInitialisiert_Lower.Remove("abwartikeldaten_init")
        BPTabelleInitialisiert_Lower.Remove("anschriften2")
        BPTabelleInitialisiert_Lower.Remove("ansprechpartner2")
        BPTabelleInitialisiert_Lower.Remove("artikelkategorien2")
        BPTabelleInitialisiert_Lower.Remove("artikel2")
        BPTabelleInitialisiert_Lower.Remove("adressenftp")
        BPTabelleInitialisiert_Lower.Remove("artikelftp")
        BPTabelleInitialisiert_Lower.Remove("artikelkategorienftp")
        BPTabelleInitialisiert_Lower.Remove("bilderftp")
        BPTabelleInitialisiert_Lower.Remove("dokumenteftp")
        BPTabelleInitialisiert_Lower.Remove("lager2")
        BPTabelleInitialisiert_Lower.Remove("vorgang2")
        BPTabelleInitialisiert_Lower.Remove("vorgangarchiv2")


        ' Success path: only the bar is hidden, and the COM object is left in place.
        FrmSplashScreen.PBarFortschritt.Visible = False
        Return True

' Reached from any failing checked initializer. The bar is hidden here too, so the splash screen
' is not left showing a partly filled bar.
Abbruch:
        FrmSplashScreen.PBarFortschritt.Visible = False
        ' The cleanup runs only on this failure path, before False is returned to the caller.
        BPAPP_ComObject_loeschen(True)
        Return False

    End Function

End Module
