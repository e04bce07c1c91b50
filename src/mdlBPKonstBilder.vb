Module mdlBPKonstBilder

    Public BPBilder As BpNT.AutoDataSet
    ''' <summary>Eigener Zeiger der FTP-Warteschlange auf die Bilder.</summary>
    Public BPBilderFTP As BpNT.AutoDataSet

#Region "Tabelle BILDER"
    '=====================================================================
    'Die Funktion initialisiert die Tabelle Bilder (Index "ID") und den eigenen
    'Zeiger der FTP-Warteschlange.
    '=====================================================================
    Public Function BPbilder_initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen(BPBilder, "BILDER", "Bilder", "ID", "BPbilder_initialisieren") Then Return False
        Return BPTabelleOeffnen(BPBilderFTP, "BILDERFTP", "Bilder", "ID", "BPbilder_initialisieren")
    End Function
#End Region

#Region "Bild aus einem Bildfeld als Datei ablegen"
    '=====================================================================
    'Legt das Bild eines büro+ Bildfeldes als Datei ab.
    'Eingaben (SET_*): Tabelle (ARTIKEL, ARTIKELKATEGORIEN, ADRESSEN/HERSTELLER,
    'MANDANT), Bildnummer (1 = Feld "Bild", n = Feld "Bild<n>"), Speicherort mit
    'Dateiname ohne Endung, bei SET_MitGotoKeySuche der Schlüssel in SET_IDFeld
    '(sonst gilt der aktuelle Datensatz), bei SET_USEQUEUE die Zeiger der
    'FTP-Warteschlange.
    'Ergebnis (GET_*): Bildtyp (EMPTY wenn es kein Bild gibt), Endung, Dateiname mit
    'Endung und eine Fehlermeldung ("" wenn alles geklappt hat).
    '=====================================================================
    Public Function BPBild_extrahieren(ByVal Bild As BPBildstruktur) As BPBildstruktur
        Dim BPTabelle As BpNT.AutoDataSet = Nothing
        Dim Indexname As String = "Nr"
        Dim Schluesselfeld As String = ""
        Dim Feldname As String = ""
        Dim BildObjekt As BpNT.IAutoImage
        Dim Info As String = StringNOTDBNull(Bild.SET_BPTAB_UND_NUMMER_ALS_INFO, "")

        Bild.GET_Bildtyp = BPBildType.EMPTY
        Bild.GET_Endung = ""
        Bild.GET_Bildname_mit_Endung = ""
        Bild.GET_Fehlermeldung = ""

        Select Case Bild.SET_Tabellenname
            Case BPTabellenname_Auswahl.ARTIKEL, BPTabellenname_Auswahl.ARTIKELBILD
                BPTabelle = If(Bild.SET_USEQUEUE, BPArtikelFTP, BPArtikel)
                Schluesselfeld = "ArtNr"
            Case BPTabellenname_Auswahl.ARTIKEL2
                BPTabelle = BPArtikel2
                Schluesselfeld = "ArtNr"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN, BPTabellenname_Auswahl.ARTIKELKATEGORIENBILD
                BPTabelle = If(Bild.SET_USEQUEUE, BPArtikelkategorienFTP, BPArtikelkategorien)
                Schluesselfeld = "Nr"
            Case BPTabellenname_Auswahl.ADRESSEN, BPTabellenname_Auswahl.HERSTELLER, BPTabellenname_Auswahl.HERSTELLERBILD
                BPTabelle = If(Bild.SET_USEQUEUE, BPAdressenFTP, BPAdressen)
                Schluesselfeld = "AdrNr"
            Case BPTabellenname_Auswahl.MANDANT
                BPTabelle = BPMandant
                Schluesselfeld = "Nr"
        End Select

        If BPTabelle Is Nothing Then
            Bild.GET_Fehlermeldung = "Die Tabelle " & Bild.SET_Tabellenname.ToString & " ist für Bilder nicht geöffnet."
            Protokoll.WriteErrorEntry("BPBild_extrahieren: " & Bild.GET_Fehlermeldung & " " & Info)
            Return Bild
        End If

        Try
            ' Datensatz suchen oder den aktuellen nehmen
            If Bild.SET_MitGotoKeySuche Then
                BPTabelle.Indices(Indexname).Select()
                BPTabelle.SetKey()
                BPTabelle.Fields(Schluesselfeld).AsString = StringNOTDBNull(Bild.SET_IDFeld, "")
                If Not BPTabelle.GotoKey Then
                    Bild.GET_Fehlermeldung = "Der Datensatz " & StringNOTDBNull(Bild.SET_IDFeld, "") & " wurde in der Tabelle " & Bild.SET_Tabellenname.ToString & " nicht gefunden."
                    Protokoll.WriteEntryProcedure("BPBild_extrahieren: " & Bild.GET_Fehlermeldung, 10)
                    Return Bild
                End If
            ElseIf BPTabelle.Eof And BPTabelle.RecordCount = 0 Then
                Bild.GET_Fehlermeldung = "Die Tabelle " & Bild.SET_Tabellenname.ToString & " enthält keinen Datensatz."
                Return Bild
            End If

            ' Bildfeld: Bild, Bild2, Bild3 ... (Bild1 wird auch erkannt)
            If Bild.SET_Bildnummer <= 1 Then
                If BPFeldVorhanden(BPTabelle, "Bild") Then Feldname = "Bild" Else If BPFeldVorhanden(BPTabelle, "Bild1") Then Feldname = "Bild1"
            ElseIf BPFeldVorhanden(BPTabelle, "Bild" & Bild.SET_Bildnummer.ToString) Then
                Feldname = "Bild" & Bild.SET_Bildnummer.ToString
            End If
            If Feldname = "" Then
                Bild.GET_Fehlermeldung = "Das Bild Nummer " & Bild.SET_Bildnummer.ToString & " ist in der Tabelle " & Bild.SET_Tabellenname.ToString & " nicht freigeschaltet."
                Protokoll.WriteErrorEntry("BPBild_extrahieren: " & Bild.GET_Fehlermeldung & " " & Info)
                Return Bild
            End If

            BildObjekt = CType(BPTabelle.Fields(Feldname).GetEditObject(BpNT.EditTyp.etBild), BpNT.IAutoImage)
            Bild.GET_Bildtyp = CType(BildObjekt.ImageType, BPBildType)
            If Bild.GET_Bildtyp = BPBildType.EMPTY Then Return Bild

            Bild.GET_Endung = StringNOTDBNull(BildObjekt.Extension, "").Trim.TrimStart("."c).ToLower
            If Bild.GET_Endung = "" Then
                Select Case Bild.GET_Bildtyp
                    Case BPBildType.BITMAP : Bild.GET_Endung = "bmp"
                    Case BPBildType.JPEG : Bild.GET_Endung = "jpg"
                    Case BPBildType.PNG : Bild.GET_Endung = "png"
                    Case BPBildType.GIF : Bild.GET_Endung = "gif"
                    Case BPBildType.TIFF : Bild.GET_Endung = "tif"
                    Case BPBildType.ICON : Bild.GET_Endung = "ico"
                    Case BPBildType.METAFILE : Bild.GET_Endung = "wmf"
                    Case Else : Bild.GET_Endung = "dat"
                End Select
            End If

            ' Symbole, Metadateien, Verknüpfungen und unbekannte Formate legt das Programm nicht ab;
            ' der Aufrufer meldet sie als nicht zugelassen.
            Select Case Bild.GET_Bildtyp
                Case BPBildType.ICON, BPBildType.METAFILE, BPBildType.LINK, BPBildType.UNKNOWN
                    Return Bild
            End Select

            ' Mit dem Trennzeichen des Systems: wer das Bild mit Image.Save neu schreibt (Wasserzeichen),
            ' legt unter Mono sonst eine Datei mit "\" im Namen an (System.Drawing kennt MONO_IOMAP nicht).
            Bild.GET_Bildname_mit_Endung = (StringNOTDBNull(Bild.SET_Speicherort_mit_Name_ohne_Endung, "") & "." & Bild.GET_Endung).Replace("\"c, System.IO.Path.DirectorySeparatorChar)
            Dim Ordner As String = System.IO.Path.GetDirectoryName(Bild.GET_Bildname_mit_Endung)
            If Ordner <> "" AndAlso Not System.IO.Directory.Exists(Ordner) Then System.IO.Directory.CreateDirectory(Ordner)
            If System.IO.File.Exists(Bild.GET_Bildname_mit_Endung) Then
                System.IO.File.SetAttributes(Bild.GET_Bildname_mit_Endung, System.IO.FileAttributes.Normal)
                System.IO.File.Delete(Bild.GET_Bildname_mit_Endung)
            End If
            BildObjekt.SaveToFile(Bild.GET_Bildname_mit_Endung)
            Protokoll.WriteEntryProcedure("Bild " & Feldname & " (" & Bild.GET_Bildtyp.ToString & ") wurde abgelegt: " & Bild.GET_Bildname_mit_Endung & " " & Info, 10)
        Catch ex As Exception
            ' Ein Bild, das nicht abgelegt werden konnte, ist für den Aufrufer nicht verwendbar.
            If Bild.GET_Bildtyp <> BPBildType.EMPTY Then Bild.GET_Bildtyp = BPBildType.UNKNOWN
            Bild.GET_Fehlermeldung = "Das Bild konnte nicht abgelegt werden: " & ex.Message
            Protokoll.WriteErrorEntry("BPBild_extrahieren: " & Bild.GET_Fehlermeldung & " " & Info)
        End Try
        Return Bild
    End Function
#End Region

End Module
