' Copies the documents attached to one article in the BP document table into an OXID shop's
' oxmediaurls table, which lives in MySQL. For each document record whose "Nr" matches the article
' number, configured formulas are evaluated to decide whether the document is exported and to
' build its name and descriptions. In direct mode the file is then written to a local temp folder
' and uploaded by FTP. In queue mode the upload is only recorded through FTPInsertQueue. Each
' accepted document adds one value tuple to a shared INSERT text, which is sent as one multi-row
' statement after the loop.
Imports System.IO
Imports System.Data.OleDb
Imports BpNT
Imports PureComponents.EntrySet
Imports LL19
Imports MySql.Data.MySqlClient
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlShopConnectOXID

#Region "ShopConnect-Modul"

    ''' <summary>
    ''' Returns "FEHLER" when the FTP connection cannot be set up or an upload reports error or
    ''' sourcenotfound. Rows gathered for this article up to that point are then not inserted. In
    ''' every other case, including when no document is found or none is exported, it returns "".
    ''' The caller's set is cleared, and the parameter is reassigned, once documents exist.
    ''' </summary>
    Public Function ArtikDokumenteUebertragen(ByVal BPArtNr As String, ByVal BPartOXID As String, ByVal BenötigteZuweisungsVariablen As HashSet(Of String)) As String
        Dim AktuellerDokumentName As String = ""
        Dim InsertDokumentSQL As String = ""
        Dim ArtikelDokumentExportieren As Boolean = False
        ' Each Feldzuweisung value is a formula text evaluated later by LL.EvaluateExpression. An
        ' empty string means no formula is configured for that oxmediaurls column.
        Dim ArtikDokumentenUebertragenFormel As String = mdlConnectProgramme.HashGetFeldzuweisung("oxmediaurls.artikdokumentuebernehmen", "")
        Dim ArtikDokumentURLZuweisung As String = mdlConnectProgramme.HashGetFeldzuweisung("oxmediaurls.OXURL", "")
        Dim ArtikDokumentDESCZuweisung As String = mdlConnectProgramme.HashGetFeldzuweisung("oxmediaurls.OXDESC", "")
        Dim ArtikDokumentDESC_1Zuweisung As String = mdlConnectProgramme.HashGetFeldzuweisung("oxmediaurls.OXDESC_1", "")
        Dim ArtikDokumentDESC_2Zuweisung As String = mdlConnectProgramme.HashGetFeldzuweisung("oxmediaurls.OXDESC_2", "")
        Dim ArtikDokumentDESC_3Zuweisung As String = mdlConnectProgramme.HashGetFeldzuweisung("oxmediaurls.OXDESC_3", "")
        ' Holds the evaluated document name. It is reused for the temp file path, the shop URL in
        ' lowercase, the queue entry and the default description.
        Dim ArtikDokumentNAZuweisung As String = ""
        Dim FTProotFolder As String = mdlFBDatenbank.FBHashGetProgrammParameter("FTPROOTFOLDER", mdlFBDatenbank.FBProgramParameterType.STRING)
        Dim FTPMediaPathFolder As String = ""
        Dim MediaDateiInAppDataPath As String = ""
        Dim TempAppDataFolder As String = ""
        Dim TempDokumentenName As String = ""
        Dim MediaFileSize As Long = 0
        Dim MediaFileIOError As Boolean = False
        Dim ZuweisungZähler As Integer = 0
        Dim MeldungsZuweisung As String = ""
        Dim SammelBildDocNames As New HashSet(Of String)
        Dim Dateiendung As String = mdlFBDatenbank.FBHashGetProgrammParameter("FTPSSL", mdlFBDatenbank.FBProgramParameterType.STRING)
        Dim FTPUploadMeldung As String = ""
        Dim UploadResult As Chilkat_Upload_Result
        ' True switches from uploading now to only queueing the upload. In queue mode no local
        ' file is written and no FTP connection is made in this method.
        Dim FTPupqueue As Boolean = mdlFBDatenbank.FBHashGetProgrammParameter("FTPUseQueue", mdlFBDatenbank.FBProgramParameterType.BOOLEAN)

        If Not FTPupqueue Then
            mdlAllgemein.Meldung = "Zum Artikel: " & BPArtNr & " mit der OXID: " & BPartOXID & " werden die Dokumente geladen."
        Else
            mdlAllgemein.Meldung = "Zum Artikel: " & BPArtNr & " mit der OXID: " & BPartOXID & " werden die Dokumente zum FTPQueue Upload vorgemerkt."
        End If
        mdlAllgemein.Protokoll.WriteEntryProcedure(mdlAllgemein.Meldung, 10)

        'Kopfzeile des Dokument-Inserts...
        InsertDokumentSQL = "Insert into oxmediaurls (oxid,oxobjectid,oxurl,oxdesc,oxdesc_1,oxdesc_2,oxdesc_3,oxisuploaded,oxtimestamp) " & _
                            "values "

        'Jetzt in Dokumente nach den zum Artikel gehörigen Dokumenten suchen...
        BPDokumente.First()
        ' Clears any range left on the shared BPDokumente dataset, so the key search below looks
        ' at the whole table.
        If BPDokumente.IsRanged Then
            BPDokumente.CancelRange()
        End If
        BPDokumente.Indices("Nr").Select()
        ' Searches the "Nr" index on its first key field only. GotoKey lands on the first document
        ' of the article, and the loop then walks on while "Nr" still equals BPArtNr. This relies
        ' on the index keeping an article's documents next to each other.
        BPDokumente.SetKey()
        BPDokumente_Nr.AsString = BPArtNr
        BPDokumente.KeyFieldCount = 1
        If BPDokumente.GotoKey Then
            'Ja, es wurden Dokumente zum Artikel gefunden - jetzt kann eingetragen werden.
            SammelBildDocNames.Clear()
            ' The needed assignment variables for the "oxmediaurls" group are worked out once.
            ' They are reused for every document record of this article.
            SammelBildDocNames.Add("oxmediaurls")
            BenötigteZuweisungsVariablen.Clear()
            BenötigteZuweisungsVariablen = mdlLL_Felder.GetBenötigteZuweisungsVariablen(SammelBildDocNames,
                                                                                 Nothing,
                                                                                 "",
                                                                                 "",
                                                                                 False,
                                                                                 Nothing)
            ' The loop ends at the first record with a different "Nr" or at EOF. Every path,
            ' including the GoTo jumps, goes through the Next call at the label, so the cursor
            ' always moves on.
            Do While (BPDokumente_Nr.Text = BPArtNr) And Not BPDokumente.EOF
                TempDokumentenName = ""
                ' Loads the article and the current document's values as variables, so the
                ' formulas evaluated below can refer to them. This is repeated for each document
                ' because the document values change per record.
                LL_GetVariables_From_BP("ARTIKEL",
                                        "ARTIKEL",
                                        True,
                                        BenötigteZuweisungsVariablen,
                                        False,
                                        False)
                LL_GetVariables_From_BP("DOKUMENTE",
                                        "DOKUMENTE",
                                        False,
                                        BenötigteZuweisungsVariablen,
                                        False,
                                        False)

                'Prüfen ob zu diesem Artikel das Dokument übertragen werden soll
                Try
                    ' A failing export formula is logged and treated as "do not export". One bad
                    ' formula therefore skips the document instead of stopping the whole article.
                    ArtikelDokumentExportieren = LL.EvaluateExpression(ArtikDokumentenUebertragenFormel, False)
                Catch ex As Exception
                    mdlAllgemein.Meldung = "Ein Fehler ist aufgetreten beim Versuch herauszufinden, ob zu diesem Artikel Dokumente zugewiesen werden soll (es wird nun NICHT zugewiesen!): " & ex.Message
                    mdlAllgemein.Protokoll.WriteErrorEntry("ArtikDokumenteUebertragen:" & mdlAllgemein.Meldung)
                    ArtikelDokumentExportieren = False
                End Try

                If Not ArtikelDokumentExportieren Then
                    mdlAllgemein.Meldung = "Das Dokument: " & StringNOTDBNull(BPDokumente.Fields("Na").Text, "") & " soll nicht übernommen werden."
                    mdlAllgemein.Protokoll.WriteEntryProcedure(mdlAllgemein.Meldung, 10)
                Else
                    mdlAllgemein.Protokoll.WriteEntry("Das Dokument: " & StringNOTDBNull(BPDokumente.Fields("Na").Text, "") & " soll übernommen werden.", 10)

                    'Den Dokumentnamen ermitteln...
                    Try
                        If ArtikDokumentURLZuweisung <> "" Then
                            Try
                                ArtikDokumentNAZuweisung = LL.EvaluateExpression(ArtikDokumentURLZuweisung, False)
                            Catch ex As Exception
                                mdlAllgemein.Meldung = "Ein Fehler ist aufgetreten beim Versuch die DokumentURL herauszufinden." & ex.Message
                                mdlAllgemein.Protokoll.WriteErrorEntry("ArtikDokumenteUebertragen:" & mdlAllgemein.Meldung)
                                ArtikelDokumentExportieren = False
                                ArtikDokumentNAZuweisung = ""
                            End Try
                        Else
                            ArtikDokumentNAZuweisung = ""
                        End If
                    Catch ex As Exception
                        ArtikDokumentNAZuweisung = ""
                    End Try

                    ' A blank name, whether from no URL formula, an evaluation error or an empty
                    ' result, skips the document without adding a row.
                    If ArtikDokumentNAZuweisung.Trim = "" Then
                        mdlAllgemein.Meldung = "Kein Dokumentname hinterlegt - das Dokument kann nicht übernommen werden."
                        mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 999)
                    Else
                        MeldungsZuweisung = "Die Formel für die Feldzuweisung vom Dokumentname lautet: " & vbCrLf
                        MeldungsZuweisung = MeldungsZuweisung & ArtikDokumentURLZuweisung & vbCrLf
                        MeldungsZuweisung = MeldungsZuweisung & "und so wird es aufgelöst: " & vbCrLf
                        MeldungsZuweisung = MeldungsZuweisung & ArtikDokumentNAZuweisung
                        mdlAllgemein.Protokoll.WriteEntry(MeldungsZuweisung, 10)
                        ' The corrected name is the one used for both the temp file and the shop
                        ' URL. The name from the formula is only logged.
                        ArtikDokumentNAZuweisung = mdlBPNext.BPBildnameKorrektur(ArtikDokumentNAZuweisung, True)

                        MeldungsZuweisung = "Nach dem Prüfen des Dokumentnamens auf ungültige Zeichen lautet er: " & vbCrLf
                        MeldungsZuweisung = MeldungsZuweisung & ArtikDokumentNAZuweisung
                        mdlAllgemein.Protokoll.WriteEntry(MeldungsZuweisung, 10)

                        'Prüfen ob das Artikelverzeichnis im AppData des Benutzers vorhanden ist... Wenn nicht, anlegen...
                        MediaFileIOError = False
                        ' The temp folder sits under the common AppData folder and is created on
                        ' first use, so GetDokData has a place to write.
                        TempAppDataFolder = mdlAllgemein.CommonAppDataFolder & "\TEMP_ARTIKEL"
                        If Not My.Computer.FileSystem.DirectoryExists(TempAppDataFolder) Then
                            My.Computer.FileSystem.CreateDirectory(TempAppDataFolder)
                        End If

                        'Eventuell noch vorhandenes Dokument im temp-Verzeichnis löschen.
                        MediaDateiInAppDataPath = TempAppDataFolder & "\" & ArtikDokumentNAZuweisung
                        ' A leftover file with the same name is removed before writing. If it
                        ' cannot be deleted, the document is skipped via the label, so an old file
                        ' is never uploaded in its place.
                        If File.Exists(MediaDateiInAppDataPath) Then
                            Try
                                Kill(MediaDateiInAppDataPath)
                            Catch ex As Exception
                                mdlAllgemein.Meldung = "Die Datei: " & MediaDateiInAppDataPath & " konnte nicht gelöscht werden." & ex.Message
                                mdlAllgemein.Protokoll.WriteErrorEntry("MedienUploadDokument: " & mdlAllgemein.Meldung)
                                MediaFileIOError = True
                                GoTo Nächstes_Dokument
                            End Try
                        End If
                        'MediaDateiInAppDataPath entspricht nun TempAppDataFolder & "\" & Dokumentname

                        'Dokument in der Dokumente-Tabelle von BP suchen
                        mdlBPKonstDokumente.BPSpecialObjectDokument2 = BPapp.GetSpecialObject(SpecialObjects.cDokument)
                        ' A fresh special document object is bound to the article data and
                        ' positioned by the current record's "ID". The file content is read from
                        ' there, not from BPDokumente.
                        BPSpecialObjectDokument2.InitDB(mdlbpkonstArtikel.BPArtikel)
                        BPSpecialObjectDokument2.DataSet.Indices("ID").Select()
                        BPSpecialObjectDokument2.DataSet.SetKey()
                        BPSpecialObjectDokument2.DataSet.Fields("ID").AsString = BPDokumente.Fields("ID").Text
                        ' If no entry with that ID is found, only a log entry is written and no
                        ' row is added.
                        If Not BPSpecialObjectDokument2.DataSet.GotoKey Then
                            mdlAllgemein.Meldung = "Kein Dokument in der Dokumente-Tabelle gefunden zu Artikel: " & BPArtNr
                            mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 999)
                        Else
                            ' A GUID without hyphens (32 hex characters) becomes the row's oxid.
                            ' In queue mode the same value is handed to the queue entry, so the
                            ' queued upload and the oxmediaurls row share one key.
                            TempDokumentenName = System.Guid.NewGuid.ToString.Replace("-", "")
                            If Not FTPupqueue Then
                                'Dokument aus BP in das temp-Verzeichnis schreiben
                                Try
                                    ' Writes the stored document to the temp path. On failure the
                                    ' document is skipped and the loop continues with the next
                                    ' record.
                                    BPSpecialObjectDokument2.GetDokData(MediaDateiInAppDataPath)
                                Catch ex As Exception
                                    mdlAllgemein.Meldung = "Fehler: " & ex.Message
                                    mdlAllgemein.Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
                                    MediaFileIOError = True
                                    GoTo Nächstes_Dokument
                                End Try
                                ' The file size is only used in the log message.
                                MediaFileSize = FileLen(MediaDateiInAppDataPath)

                                mdlAllgemein.Meldung = "Das Dokument: " & StringNOTDBNull(BPDokumente.Fields("Na").Text, "") & " mit der Dateigröße: " & MediaFileSize.ToString & " soll übernommen werden - es wurde hierhin kopiert: " & vbCrLf & MediaDateiInAppDataPath
                                mdlAllgemein.Protokoll.WriteEntryProcedure(mdlAllgemein.Meldung, 10)

                                'Zielverzeichnis Media-Verzeichnis in oxid-Shop 
                                FTPMediaPathFolder = "out/media/" & ArtikDokumentNAZuweisung.ToLower

                                'FTP-Verbindung herstellen, falls nicht verbunden.
                                If Not ChilkatFTP.IsConnected Then
                                    ' A first connection attempt is made if needed. Only when a
                                    ' second attempt returns a non-empty message is the method
                                    ' aborted with "FEHLER".
                                    ChilkatFtp_Verbindung_Aufbauen(False)
                                End If
                                If Not ChilkatFTP.IsConnected Then
                                    FTPUploadMeldung = ChilkatFtp_Verbindung_Aufbauen(False)
                                    If FTPUploadMeldung <> "" Then
                                        mdlAllgemein.Meldung = "FEHLER BEIM FTP VERBINDUNGSAUFBAU! " & FTPUploadMeldung
                                        mdlAllgemein.Protokoll.WriteErrorEntry("ArtikDokumenteUebertragen: " & mdlAllgemein.Meldung)
                                        Return "FEHLER"
                                    End If
                                End If

                                'File hochladen...
                                UploadResult = ChilkatFTP_Uploadfile(MediaDateiInAppDataPath, FTProotFolder & "/" & FTPMediaPathFolder, False, True)
                                ' Only error and sourcenotfound count as failure here. Any other
                                ' upload result continues to the row building below.
                                If UploadResult = Chilkat_Upload_Result.error Or UploadResult = Chilkat_Upload_Result.sourcenotfound Then
                                    mdlAllgemein.Meldung = "FEHLER beim FTP Upload..."
                                    mdlAllgemein.Protokoll.WriteErrorEntry("ArtikDokumenteUebertragen: " & mdlAllgemein.Meldung)
                                    Return "FEHLER"
                                End If

                                '20220612 - frmChilkat schließen...
                                If FTPStatusAnzeigen Then
                                    If FrmChilkat.Visible Then
                                        FrmChilkat.Visible = False
                                        FrmChilkat.Hide()
                                        FrmChilkat.Close()
                                    End If
                                End If

                                ' MediaFileIOError is reset per document and only set on paths
                                ' that already jumped to the label. The insert code after this If
                                ' is reached in direct mode as well.
                                If Not MediaFileIOError Then
                                    'Eintrag in der Oxmedia-Tabelle in der Webshop-Datenbank... MySQL-Statement:
                                Else
                                    GoTo Nächstes_Dokument
                                End If
                            Else
                                'FTPInsert in Queue...
                                FTPInsertQueue(BPTabellenname_Auswahl.DOKUMENTE, "OXURL", ArtikDokumentNAZuweisung.ToLower, "", BPArtNr, BPDokumente.Fields("ID").Text, TempDokumentenName)
                            End If

                            ' The tuple follows the column order of the INSERT header: oxid,
                            ' oxobjectid, oxurl, oxdesc, oxdesc_1..3, oxisuploaded, oxtimestamp.
                            ' Text values are wrapped in single quotes with quotes doubled.
                            InsertDokumentSQL = InsertDokumentSQL & "( "
                            InsertDokumentSQL = InsertDokumentSQL & "'" & TempDokumentenName & "',"
                            InsertDokumentSQL = InsertDokumentSQL & "'" & Replace(BPartOXID, "'", "''") & "',"
                            InsertDokumentSQL = InsertDokumentSQL & "'" & Replace(ArtikDokumentNAZuweisung.ToLower, "'", "''") & "',"

                            Try
                                If ArtikDokumentDESCZuweisung <> "" Then
                                    Try
                                        MeldungsZuweisung = LL.EvaluateExpression(ArtikDokumentDESCZuweisung, False)
                                    Catch ex As Exception
                                        mdlAllgemein.Meldung = "Ein Fehler ist aufgetreten beim Versuch die ArtikDokumentDESCZuweisung herauszufinden." & ex.Message
                                        mdlAllgemein.Protokoll.WriteErrorEntry("ArtikDokumenteUebertragen:" & mdlAllgemein.Meldung)
                                        MeldungsZuweisung = ""
                                    End Try
                                Else
                                    ' Without a description formula, oxdesc defaults to the
                                    ' lowercased document name. With a formula whose evaluation
                                    ' fails, oxdesc becomes empty.
                                    mdlAllgemein.Meldung = "Keine Beschreibung eingegeben - es wird '" & ArtikDokumentNAZuweisung.ToLower & "' gesetzt."
                                    mdlAllgemein.Protokoll.WriteEntryProcedure(mdlAllgemein.Meldung, 999)
                                    MeldungsZuweisung = ArtikDokumentNAZuweisung.ToLower
                                End If
                            Catch ex As Exception
                                MeldungsZuweisung = ""
                            End Try
                            ' Backslashes are doubled and then quotes are doubled for the MySQL
                            ' string literal. For example, O'Neil\A becomes O''Neil\\A. Unlike
                            ' DESC_1..3, this runs for both branches above, including the default
                            ' name.
                            MeldungsZuweisung = mdlAllgemein.Replacestr(MeldungsZuweisung, "\", "\\")
                            MeldungsZuweisung = mdlAllgemein.Replacestr(MeldungsZuweisung, "'", "''")
                            InsertDokumentSQL = InsertDokumentSQL & "'" & MeldungsZuweisung & "',"

                            Try
                                ' DESC_1 to DESC_3 are optional. An empty formula or a failed
                                ' evaluation writes an empty string.
                                If ArtikDokumentDESC_1Zuweisung <> "" Then
                                    Try
                                        MeldungsZuweisung = LL.EvaluateExpression(ArtikDokumentDESC_1Zuweisung, False)
                                    Catch ex As Exception
                                        mdlAllgemein.Meldung = "Ein Fehler ist aufgetreten beim Versuch die ArtikDokumentDESC_1Zuweisung herauszufinden." & ex.Message
                                        mdlAllgemein.Protokoll.WriteErrorEntry("ArtikDokumenteUebertragen:" & mdlAllgemein.Meldung)
                                        MeldungsZuweisung = ""
                                    End Try
                                    MeldungsZuweisung = mdlAllgemein.Replacestr(MeldungsZuweisung, "\", "\\")
                                    MeldungsZuweisung = mdlAllgemein.Replacestr(MeldungsZuweisung, "'", "''")
                                Else
                                    MeldungsZuweisung = ""
                                End If
                            Catch ex As Exception
                                MeldungsZuweisung = ""
                            End Try
                            InsertDokumentSQL = InsertDokumentSQL & "'" & MeldungsZuweisung & "',"

                            Try
                                If ArtikDokumentDESC_2Zuweisung <> "" Then
                                    Try
                                        MeldungsZuweisung = LL.EvaluateExpression(ArtikDokumentDESC_2Zuweisung, False)
                                    Catch ex As Exception
                                        mdlAllgemein.Meldung = "Ein Fehler ist aufgetreten beim Versuch die ArtikDokumentDESC_2Zuweisung herauszufinden." & ex.Message
                                        mdlAllgemein.Protokoll.WriteErrorEntry("ArtikDokumenteUebertragen:" & mdlAllgemein.Meldung)
                                        MeldungsZuweisung = ""
                                    End Try
                                    MeldungsZuweisung = mdlAllgemein.Replacestr(MeldungsZuweisung, "\", "\\")
                                    MeldungsZuweisung = mdlAllgemein.Replacestr(MeldungsZuweisung, "'", "''")
                                Else
                                    MeldungsZuweisung = ""
                                End If
                            Catch ex As Exception
                                MeldungsZuweisung = ""
                            End Try
                            InsertDokumentSQL = InsertDokumentSQL & "'" & MeldungsZuweisung & "',"

                            Try
                                If ArtikDokumentDESC_3Zuweisung <> "" Then
                                    Try
                                        MeldungsZuweisung = LL.EvaluateExpression(ArtikDokumentDESC_3Zuweisung, False)
                                    Catch ex As Exception
                                        mdlAllgemein.Meldung = "Ein Fehler ist aufgetreten beim Versuch die ArtikDokumentDESC_3Zuweisung herauszufinden." & ex.Message
                                        mdlAllgemein.Protokoll.WriteErrorEntry("ArtikDokumenteUebertragen:" & mdlAllgemein.Meldung)
                                        MeldungsZuweisung = ""
                                    End Try
                                    MeldungsZuweisung = mdlAllgemein.Replacestr(MeldungsZuweisung, "\", "\\")
                                    MeldungsZuweisung = mdlAllgemein.Replacestr(MeldungsZuweisung, "'", "''")
                                Else
                                    MeldungsZuweisung = ""
                                End If
                            Catch ex As Exception
                                MeldungsZuweisung = ""
                            End Try
                            InsertDokumentSQL = InsertDokumentSQL & "'" & MeldungsZuweisung & "',"

                            ' oxisuploaded is always 1, in queue mode too. NOW() is written
                            ' unquoted, so MySQL supplies the timestamp.
                            InsertDokumentSQL = InsertDokumentSQL & "1,"
                            InsertDokumentSQL = InsertDokumentSQL & "" & "NOW()"
                            ' Every tuple ends with a comma. The trailing one is removed once
                            ' after the loop, which lets tuples be appended without tracking
                            ' whether one is the first.
                            InsertDokumentSQL = InsertDokumentSQL & "),"

                            'Zähler...
                            ZuweisungZähler = ZuweisungZähler + 1
                        End If
                    End If
                End If

' Jump target for skipped documents. It only advances the cursor, so a skipped document adds
' nothing to the INSERT text.
Nächstes_Dokument:
                BPDokumente.Next()
            Loop

            'Alle Dokumente eingetragen von einem Artikel - also: Insert absetzen.
            If ZuweisungZähler <> 0 Then
                ' When the counter is non-zero, the last tuple appended ends with a comma. The
                ' Left call below then drops that one character. With two exported documents the
                ' statement ends like "...,1,NOW()),( ...,1,NOW())".
                If Not InsertDokumentSQL.EndsWith(",") Then
                    mdlAllgemein.Meldung = "Keine Dokumentdaten gefunden, die man übertagen kann."
                    mdlAllgemein.Protokoll.WriteEntryProcedure(mdlAllgemein.Meldung, 10)
                Else
                    InsertDokumentSQL = Left(InsertDokumentSQL, InsertDokumentSQL.Length - 1)
                    mdlAllgemein.Protokoll.WriteEntryProcedure("Dokumente in Datenbank eintragen: " & vbCrLf & InsertDokumentSQL, 10)
                    ' All documents of the article go to MySQL in one multi-row INSERT.
                    MySQLExecuteSQLNonQuery(InsertDokumentSQL, False)
                End If
            End If
        End If

        Return ""
    End Function


#End Region

End Module
