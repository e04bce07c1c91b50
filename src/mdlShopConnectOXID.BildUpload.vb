' Copies one picture from a business record (article, address or article category) to the OXID
' shop over FTP. It extracts the picture to a local temp folder and checks its type. It maps the
' shop field name to a master image path and a matching generated-image folder, and can stamp a
' watermark on article pictures. Unless forced by a program parameter, it compares the local size
' with the size stored in SYNC_FTPFILES and skips the upload on a match. After an upload it
' records the size, deletes the temp file and clears the shop's generated images so they are
' rebuilt.
Imports System.IO
Imports Chilkat
Imports System.Threading
Imports PureComponents.EntrySet


Partial Module mdlShopConnectOXID


    ''' <summary>
    ''' Returns the uploaded file name (lower-cased name plus extension) on success or when the
    ''' upload is skipped; "EMPTY" when there is no usable picture or no target path; "FEHLER" when
    ''' the assignment prefix is wrong or FTP fails.
    ''' </summary>
    Public Function OXID_UPLOAD_IMAGE(ByVal BPTabelle As BPTabellenname_Auswahl, Feldname As String, BildDateiname As String, Feldzuweisung As String) As String

        ' Carries the request settings into BPBild_extrahieren and comes back filled with the
        ' picture's type, extension and local path, which the later steps read.
        Dim Bild_in_Struktur As New BPBildstruktur

        Dim lngFileSize As Long = 0
        Dim strSQL As String = ""
        Dim strRemoteVerzeichnis As String = ""
        Dim strThumbnailVerzeichnis As String = ""

        ' Prefixed to every remote path for the upload and for the generated-image cleanup.
        Dim strOxShopFTPRoot As String = FBHashGetProgrammParameter("FTPROOTFOLDER", FBProgramParameterType.STRING) 'z.b. /httpdocs
        Dim strOxShopFTPMode As String = FBHashGetProgrammParameter("FTPSSL", FBProgramParameterType.STRING) 'Unverschlüsselt oder SFTP/SSL
        Dim bolForceImageChecks As Boolean = FBHashGetProgrammParameter("IMAGEALWAYSCHECKFTPSIZE", FBProgramParameterType.BOOLEAN) 'Über Option in der Connect.INI vorgebbar
        Dim intGedoppelt As Integer = 0

        '=============================
        'Neu
        Dim Original As PictureBox = New PictureBox
        Dim Thumbnail As PictureBox = New PictureBox
        ' Elapsed milliseconds are appended to several log lines; it is restarted before the
        ' database step so later timings cover only that part.
        Dim sw As New Stopwatch
        '=============================

        Dim strFotoname As String = ""
        ' Lower-casing here makes the temp file name, the SYNC_FTPFILES key and the remote path
        ' all lower case, so "ABC" and "abc" map to the same shop file.
        BildDateiname = BildDateiname.ToLower

        Dim strFTPStop As String = ""
        Dim lngErgebnis As Chilkat_Upload_Result
        Dim intStelle As Integer = 0

        sw.Reset()
        sw.Start()

        ' Each supported table validates the assignment, extracts the picture and sets
        ' strRemoteVerzeichnis; any other table leaves it empty and ends at the check after the
        ' Select.
        Select Case BPTabelle
            Case BPTabellenname_Auswahl.ARTIKEL
                ' ToUpper makes the prefix check case-insensitive; a mismatch is reported as
                ' "FEHLER", not "EMPTY".
                If Not Feldzuweisung.ToUpper.StartsWith("ARTIKEL.BILD") Then
                    Meldung = "Bei der Feldzuweisung stimmt etwas nicht - die Zuweisung müsste anfangen mit 'ARTIKEL.BILD+'"
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    Return "FEHLER"
                End If
                ' -1 marks "not found". The loop counts down from 20 so that "ARTIKEL.BILD12"
                ' matches 12 before the shorter "ARTIKEL.BILD1" can match as a substring. With no
                ' digit found, picture 1 is used.
                Bild_in_Struktur.SET_Bildnummer = -1
                'In der vorgegebenen Zuweisung nach dem passenden Bild suchen
                For intStelle = 20 To 1 Step -1
                    If InStr(Feldzuweisung.ToUpper.ToString, "ARTIKEL." & "BILD" & intStelle.ToString, CompareMethod.Binary) > 0 Then
                        Bild_in_Struktur.SET_Bildnummer = intStelle
                        Exit For
                    End If
                Next
                If Bild_in_Struktur.SET_Bildnummer = -1 Then Bild_in_Struktur.SET_Bildnummer = 1
                Meldung = "Es wird das Bild Nummer: " & Bild_in_Struktur.SET_Bildnummer.ToString & " aus büro+ in den Shop übertragen."
                Protokoll.WriteEntryProcedure(Meldung, 10)
                ' Same request settings as the other two tables; only the table differs.
                Bild_in_Struktur.SET_MitGotoKeySuche = False
                Bild_in_Struktur.SET_Tabellenname = BPTabellenname_Auswahl.ARTIKEL
                Bild_in_Struktur.SET_Speicherort_mit_Name_ohne_Endung = TempOrdner_Artikel & "\" & BildDateiname
                Bild_in_Struktur.SET_USEQUEUE = False
                Bild_in_Struktur = BPBild_extrahieren(Bild_in_Struktur)
                ' EMPTY means the record holds no picture, so there is nothing to upload.
                If Bild_in_Struktur.GET_Bildtyp = BPBildType.EMPTY Then
                    Return "EMPTY"
                End If
                ' Icons, links, metafiles and unknown types are rejected. They are returned as
                ' "EMPTY", like a missing picture, not as "FEHLER".
                If (Bild_in_Struktur.GET_Bildtyp = BPBildType.ICON) Or (Bild_in_Struktur.GET_Bildtyp = BPBildType.LINK) Or (Bild_in_Struktur.GET_Bildtyp = BPBildType.METAFILE) Or (Bild_in_Struktur.GET_Bildtyp = BPBildType.UNKNOWN) Then
                    Meldung = "Nicht zugelassener Bildtyp beim Artikel: (" & Feldname & ") - (" & BildDateiname & ")"
                    Protokoll.WriteErrorEntry("OXID_UPLOAD_IMAGE: " & Meldung & " - " & sw.ElapsedMilliseconds.ToString)
                    Return "EMPTY"
                End If
                ' Example: BildDateiname "abc" with extension "jpg" gives "abc.jpg". This is also
                ' the name of the local temp file used for size, upload and deletion below.
                strFotoname = BildDateiname & "." & Bild_in_Struktur.GET_Endung
                ' Each shop field has its own numbered master folder and generated folder. An
                ' unlisted field name leaves the path empty, which is caught after the outer
                ' Select.
                Select Case Feldname
                    Case "OXICON"
                        strRemoteVerzeichnis = "out/pictures/master/product/icon/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/icon/"

                    Case "OXTHUMB"
                        strRemoteVerzeichnis = "out/pictures/master/product/thumb/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/thumb/"

                    Case "OXPIC1"
                        strRemoteVerzeichnis = "out/pictures/master/product/1/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/1/"

                    Case "OXPIC2"
                        strRemoteVerzeichnis = "out/pictures/master/product/2/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/2/"

                    Case "OXPIC3"
                        strRemoteVerzeichnis = "out/pictures/master/product/3/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/3/"

                    Case "OXPIC4"
                        strRemoteVerzeichnis = "out/pictures/master/product/4/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/4/"

                    Case "OXPIC5"
                        strRemoteVerzeichnis = "out/pictures/master/product/5/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/5/"

                    Case "OXPIC6"
                        strRemoteVerzeichnis = "out/pictures/master/product/6/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/6/"

                    Case "OXPIC7"
                        strRemoteVerzeichnis = "out/pictures/master/product/7/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/7/"

                    Case "OXPIC8"
                        strRemoteVerzeichnis = "out/pictures/master/product/8/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/8/"

                    Case "OXPIC9"
                        strRemoteVerzeichnis = "out/pictures/master/product/9/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/9/"

                    Case "OXPIC10"
                        strRemoteVerzeichnis = "out/pictures/master/product/10/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/10/"

                    Case "OXPIC11"
                        strRemoteVerzeichnis = "out/pictures/master/product/11/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/11/"

                    Case "OXPIC12"
                        strRemoteVerzeichnis = "out/pictures/master/product/12/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/product/12/"

                    Case Else
                        strRemoteVerzeichnis = ""
                End Select

                'Wasserzeichen
                If (Wasserzeichen.USE_GRAPHIC = False) And (Wasserzeichen.USE_TEXT = False) Then
                    ' Watermarking is applied only to article pictures and only when a graphic or
                    ' text mark is enabled; otherwise it jumps to the end of the article branch.
                    Protokoll.WriteEntryProcedure("Kein Wasserzeichen gewünscht", 10)
                    GoTo einfachesBild
                End If


                ''''Wasserzeichen nur bei IMAGES ausprobieren
                Dim imgOriginal As Image = Image.FromStream(New MemoryStream(My.Computer.FileSystem.ReadAllBytes(Bild_in_Struktur.GET_Bildname_mit_Endung)))
                ' The picture was loaded from an in-memory copy of the file bytes, so the file on
                ' disk is not held open when Save overwrites the same path below.
                Original.Image = imgOriginal
                ' WasserzeichenEinbinden reads this shared field, so it must be set before that
                ' call.
                Wasserzeichen.Originalbild = Original.Image
                Protokoll.WriteEntryProcedure("Wasserzeichen wurde eingelesen.", 999)
                ' After this assignment Thumbnail and Original refer to the same PictureBox.
                Thumbnail = Original
                Dim imgWasserzeichen As Image = WasserzeichenEinbinden() 'Hier wird Bitmap zurückgegeben
                Original.Image = imgWasserzeichen


                Try
                    ' Overwrites the extracted file in place, so the later upload sends the
                    ' watermarked version. JPG and PNG are saved in their own format; any other
                    ' extension reuses the format the original was decoded from.
                    Select Case Bild_in_Struktur.GET_Endung.ToLower
                        Case "jpg"
                            Protokoll.WriteEntryProcedure("Endung: jpg, Dateiname: " & Bild_in_Struktur.GET_Bildname_mit_Endung, 999)
                            Original.Image.Save(Bild_in_Struktur.GET_Bildname_mit_Endung, Imaging.ImageFormat.Jpeg)
                        Case "png"
                            Protokoll.WriteEntryProcedure("Endung: png, Dateiname: " & Bild_in_Struktur.GET_Bildname_mit_Endung, 999)
                            Original.Image.Save(Bild_in_Struktur.GET_Bildname_mit_Endung, Imaging.ImageFormat.Png)
                        Case Else
                            Protokoll.WriteEntryProcedure("Endung: ???, Dateiname: " & Bild_in_Struktur.GET_Bildname_mit_Endung, 999)
                            Original.Image.Save(Bild_in_Struktur.GET_Bildname_mit_Endung, imgOriginal.RawFormat)
                    End Select
                    Original.Dispose()
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Wasserzeichenproblem:" & ex.Message)
                    Try : Original.Dispose() : Catch ex2 As Exception : End Try
                End Try
                imgWasserzeichen.Dispose()
                imgOriginal.Dispose()
                If Not IsNothing(Thumbnail) Then Thumbnail.Dispose()
                If IsNothing(Original) Then GoTo einfachesBild
                Original.Dispose()
' The label ends the article branch; VB does not fall into the next Case, so the jump leaves the
' Select.
einfachesBild:
            Case BPTabellenname_Auswahl.ADRESSEN

                ' Address pictures use the same temp folder as article pictures.
                If Not Feldzuweisung.ToUpper.StartsWith("ADRESSEN.BILD") Then
                    Meldung = "Bei der Feldzuweisung stimmt etwas nicht - die Zuweisung müsste anfangen mit 'ADRESSEN.BILD+'"
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    Return "FEHLER"
                End If
                Bild_in_Struktur.SET_MitGotoKeySuche = False
                Bild_in_Struktur.SET_Tabellenname = BPTabellenname_Auswahl.ADRESSEN
                Bild_in_Struktur.SET_Speicherort_mit_Name_ohne_Endung = TempOrdner_Artikel & "\" & BildDateiname
                Bild_in_Struktur.SET_USEQUEUE = False
                Bild_in_Struktur = BPBild_extrahieren(Bild_in_Struktur)
                If Bild_in_Struktur.GET_Bildtyp = BPBildType.EMPTY Then
                    Return "EMPTY"
                End If
                If (Bild_in_Struktur.GET_Bildtyp = BPBildType.ICON) Or (Bild_in_Struktur.GET_Bildtyp = BPBildType.LINK) Or (Bild_in_Struktur.GET_Bildtyp = BPBildType.METAFILE) Or (Bild_in_Struktur.GET_Bildtyp = BPBildType.UNKNOWN) Then
                    Meldung = "Nicht zugelassener Bildtyp bei Adressen: (" & Feldname & ") - (" & BildDateiname & ")"
                    Protokoll.WriteErrorEntry("OXID_UPLOAD_IMAGE: " & Meldung)
                    Return "EMPTY"
                End If

                strFotoname = BildDateiname & "." & Bild_in_Struktur.GET_Endung
                Select Case Feldname

                    ' OXICON is the only field mapped for addresses; it targets the manufacturer
                    ' icon folders.
                    Case "OXICON"
                        'Hersteller / Image/Logo für Hersteller
                        strRemoteVerzeichnis = "out/pictures/master/manufacturer/icon/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/manufacturer/icon/"

                    Case Else
                        strRemoteVerzeichnis = ""

                End Select
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN

                ' Unlike the other two branches, this check trims surrounding spaces before
                ' comparing.
                If Not Feldzuweisung.ToUpper.Trim.StartsWith("ARTIKELKATEGORIEN.BILD") Then
                    Meldung = "Bei der Feldzuweisung stimmt etwas nicht - die Zuweisung müsste anfangen mit 'ARTIKELKATEGORIEN.BILD+'"
                    Protokoll.WriteEntryProcedure("OXID_UPLOAD_IMAGE:" & Meldung & " - " & sw.ElapsedMilliseconds.ToString, 999)
                    Return "FEHLER"
                End If
                Bild_in_Struktur.SET_MitGotoKeySuche = False
                Bild_in_Struktur.SET_Tabellenname = BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                Bild_in_Struktur.SET_Speicherort_mit_Name_ohne_Endung = TempOrdner_Artikel & "\" & BildDateiname
                Bild_in_Struktur.SET_USEQUEUE = False
                Bild_in_Struktur = BPBild_extrahieren(Bild_in_Struktur)
                If Bild_in_Struktur.GET_Bildtyp = BPBildType.EMPTY Then
                    Return "EMPTY"
                End If
                If (Bild_in_Struktur.GET_Bildtyp = BPBildType.ICON) Or (Bild_in_Struktur.GET_Bildtyp = BPBildType.LINK) Or (Bild_in_Struktur.GET_Bildtyp = BPBildType.METAFILE) Or (Bild_in_Struktur.GET_Bildtyp = BPBildType.UNKNOWN) Then
                    Meldung = "Nicht zugelassener Bildtyp bei der Artikelkategorie: (" & Feldname & ") - (" & BildDateiname & ")"
                    Protokoll.WriteErrorEntry("OXID_UPLOAD_IMAGE: " & Meldung & " - " & sw.ElapsedMilliseconds.ToString)
                    Return "EMPTY"
                End If
                strFotoname = BildDateiname & "." & Bild_in_Struktur.GET_Endung
                Select Case Feldname
                    ' All four thumbnail fields share one master folder, so only the file name
                    ' keeps their pictures apart.
                    Case "OXTHUMB", "OXTHUMB_1", "OXTHUMB_2", "OXTHUMB_3"
                        strRemoteVerzeichnis = "out/pictures/master/category/thumb/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/category/thumb/"

                    Case "OXICON"
                        strRemoteVerzeichnis = "out/pictures/master/category/icon/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/category/icon/"

                    Case "OXPROMOICON"
                        strRemoteVerzeichnis = "out/pictures/master/category/promo_icon/" & strFotoname
                        strThumbnailVerzeichnis = "out/pictures/generated/category/promo_icon/"

                    Case Else
                        strRemoteVerzeichnis = ""
                End Select

            Case Else
                'andere Tabellen sind nicht vorgesehen
        End Select

        ' Reached for an unsupported table or an unmapped field name; no file is uploaded.
        If strRemoteVerzeichnis = "" Then
            Meldung = "Bei der Feldzuweisung stimmt etwas nicht - die Zuweisung kann keinem gültigen Bild-Zielpfad zugeordnet werden."
            Protokoll.WriteEntryProcedure(Meldung & " - " & sw.ElapsedMilliseconds.ToString, 999)
            Return "EMPTY"
        End If
        ' Size of the local file after any watermark was saved. It is both compared with the
        ' stored size and recorded after upload.
        lngFileSize = FileLen(TempOrdner_Artikel & "\" & strFotoname)

        ' IMAGEALWAYSCHECKFTPSIZE set to true bypasses this shortcut and always uploads.
        If Not bolForceImageChecks Then
            strSQL = "Select FileSize from SYNC_FTPFILES where SYNC_FTPFILES.Filename='" & strRemoteVerzeichnis.Replace("'", "''") & "';"
            ' A matching size is taken as "already on the server". The temp file is left in place
            ' and generated images are not cleared. A changed picture with the same byte count
            ' would also be skipped.
            If FBGetLongVALUE(strSQL, Nothing) = lngFileSize Then
                Meldung = "Bild laut eigener Datenbank bereits auf dem FTP vorhanden - nicht neu hochladen:" & strRemoteVerzeichnis
                Protokoll.WriteEntryProcedure(Meldung & " - " & sw.ElapsedMilliseconds.ToString, 999)
                'Kein zu übertragendes Bild mehr vorhanden - wird bereits vorher übertragen
                Return (strFotoname)
            End If
        End If

        ' The FTP connection is reused across calls. A non-empty return from the connect routine
        ' is treated as the error text.
        If (ChilkatFTP.IsConnected = False) Then
            strFTPStop = ChilkatFtp_Verbindung_Aufbauen(False)
            If Not strFTPStop = "" Then
                Meldung = "FEHLER BEIM FTP VERBINDUNGSAUFBAU! " & strFTPStop
                Protokoll.WriteErrorEntry("OXID_UPLOAD_IMAGE: " & Meldung)
                Return "FEHLER"
            End If
        End If

        ' Example: root "/httpdocs", field OXPIC2 and "abc.jpg" give
        ' "/httpdocs/out/pictures/master/product/2/abc.jpg".
        lngErgebnis = ChilkatFTP_Uploadfile(TempOrdner_Artikel & "\" & strFotoname, strOxShopFTPRoot & "/" & strRemoteVerzeichnis, False, True)

        ' Only these two results abort with "FEHLER"; every other result is treated as a
        ' successful upload.
        If lngErgebnis = Chilkat_Upload_Result.error Then
            Meldung = "FEHLER beim FTP Upload..."
            Protokoll.WriteErrorEntry("OXID_UPLOAD_IMAGE: " & Meldung)
            Return "FEHLER"
        End If
        If lngErgebnis = Chilkat_Upload_Result.sourcenotfound Then
            Meldung = "FEHLER beim FTP Upload..."
            Protokoll.WriteErrorEntry("OXID_UPLOAD_IMAGE: " & Meldung)
            Return "FEHLER"
        End If

        Meldung = "Datei wurde hochgeladen von: " & TempOrdner_Artikel & "\" & strFotoname & vbNewLine & "nach: " & strOxShopFTPRoot & "/" & strRemoteVerzeichnis
        Protokoll.WriteEntryProcedure(Meldung, 10)

        ' Closes the FTP status window once the transfer is done, if it is shown.
        If (FTPStatusAnzeigen = True) Then
            If FrmChilkat.Visible = True Then FrmChilkat.Visible = False : FrmChilkat.Hide() : FrmChilkat.Close()
        End If

        '==========================================
        'In der eigenen Datenbank eintragen, dass das Bild übertragen wurde
        '==========================================
        sw.Reset()
        sw.Start()
        Try
            ' Firebird UPDATE OR INSERT ... MATCHING keeps one row per remote path, with the
            ' latest size. A failure here is only logged, so the next call will upload the file
            ' again.
            strSQL = "update or INSERT into sync_ftpfiles (FILENAME,FILESIZE) values ('" & strRemoteVerzeichnis.Replace("'", "''") & "'," & lngFileSize.ToString & ") matching (filename);"
            FBExecuteSQLNonQuery(strSQL, Nothing, "")
        Catch ex As Exception
            Meldung = "SQL Befehl gescheitert: Fehlermeldung: " & ex.Message & vbNewLine
            Meldung = Meldung & strSQL
            Protokoll.WriteErrorEntry("OXID_UPLOAD_IMAGE: " & Meldung)
        End Try

        '=================================================================================================
        'Löschen
        intGedoppelt = 0
        ' Up to 10 delete attempts, with a 100 ms pause from the second attempt on, in case the
        ' file is still briefly locked. A file deleted on the first try ends the loop with
        ' intGedoppelt = 1.
        Do While File.Exists(TempOrdner_Artikel & "\" & strFotoname) And intGedoppelt < 10
            Try : File.Delete(TempOrdner_Artikel & "\" & strFotoname) : Catch ex As Exception : End Try
            intGedoppelt = intGedoppelt + 1
            If intGedoppelt > 1 Then
                Thread.Sleep(100)
            End If
        Loop
        ' Logged only when the retries ran out and the file still exists; the upload result is
        ' unaffected.
        If (intGedoppelt >= 9 AndAlso File.Exists(TempOrdner_Artikel & "\" & strFotoname)) Then
            Meldung = "Die Datei: " & TempOrdner_Artikel & "\" & strFotoname & " konnte nicht gelöscht werden."
            Protokoll.WriteErrorEntry("OXID_UPLOAD_IMAGE: " & Meldung)
        End If
        '=================================================================================================

        If BytesToMegabytes(lngFileSize) > 1 Then
            ' Only a warning; the picture has already been uploaded.
            Meldung = "ACHTUNG - das Bild ist sehr groß (" & BytesToMegabytes(lngFileSize).ToString & " MB)"
            Protokoll.WriteEntryProcedure(Meldung, 999)
        End If

        ' The elapsed time here covers the database step and the temp file deletion since the
        ' restart.
        Protokoll.WriteEntryProcedure("Datenbankeinträge erstellt - nun die Thumbnails im Shop löschen." & sw.ElapsedMilliseconds.ToString, 10)
        'Jetzt alle Bilder im Verzeichnis für Thumbnails/Icons im SHOP löschen, sodass sich im Shop die Bilder selbst anpassen...
        OXID_IMAGE_DELETE_GENERATED(strFotoname, strOxShopFTPRoot & "/" & strThumbnailVerzeichnis)

        ' The name without folder is returned, as in the skip path, so callers get the same value
        ' whether or not an upload took place.
        Return strFotoname
    End Function

End Module
