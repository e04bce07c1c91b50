Imports System.ComponentModel
Imports BpNT

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the worker thread and talks to the UI only through BGW.ReportProgress, reusing one
    ''' BGWProgress value whose Art selects a status line, a progress bar update or an error entry.
    ''' Cancellation is checked per scanned article, per assignment field and per uploaded article;
    ''' it sets e.Cancel and leaves at once, so SYNCZEIT_ARTIK_LTZERFOLG is not advanced and the
    ''' next run scans the same window again. The same holds for the early Exit Sub taken when a
    ''' variant's parent article cannot be found. Only a run that reaches the end writes the new
    ''' sync time and sets e.Result to 100.
    ''' </summary>
    Private Sub BGWUP_Artikel_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWUP_Artikel.DoWork

        Dim BGW As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim sqlstring As String = ""
        Dim sqlstring_OX As String = ""
        Dim sqlstring_Head As String = ""
        Dim sqlstring_VALUES As String = ""
        Dim sqlstring_Head2 As String = ""
        Dim sqlstring_VALUES2 As String = ""
        Dim mysqlcommand As New MySql.Data.MySqlClient.MySqlCommand
        Dim MySQLParameterHashtable As New Hashtable
        MySQLParameterHashtable.Clear()
        Dim Feldname As String = ""

        Dim Stufe As Integer = 0
        Dim sqlstring_Delete As String = ""
        Dim sqlstring_DeleteHead As String = ""
        Dim INSERTzähler As Integer = 0
        Dim DELETEzähler As Integer = 0
        Dim sqlstring_HST As String = ""
        Dim neuanlegen As Boolean = False

        'Timer starten
        Dim strukt_BGW_Progress As BGWProgress = Nothing
        Dim OXIDHashset As New HashSet(Of String)
        Dim DummyDaten As Boolean = False
        Dim zeit As New Stopwatch
        ' Lower bound of the change window: the time stored at the end of the last completed run.
        ' The value 01.01.1901 is treated further down as the marker for a first synchronization.
        Dim DBSyncDatum As Date = mdlFBDatenbank.FBGetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)
        ' Captured before any scanning starts and saved as the next lower bound only at the very
        ' end, so BP records changed while this run is busy still fall inside the window of the
        ' following run.
        Dim SyncDatum_neu As Date = Now
        Dim SyncLTZAEND As Date = FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)
        Dim ML_SyncLTZAEND As Date
        Dim loopnr As Integer = 0
        Dim BenötigteVariablen_1 As New HashSet(Of String)
        Dim BenötigteVariablen As String = ""
        Dim dzeile As DataRow
        Dim dzeile2 As DataRow
        Dim drow_Attribute As DataRow
        Dim scaleprice As Double = 0.0
        Dim BPShopID As String = ""
        Dim anzahl As Integer = 0
        Dim Datumswert As Date = Nothing
        Dim boolvar As Boolean = False
        Dim TempString_Middleval As String
        Dim Artikelnummer As String = ""
        Dim LTZArtikel_BP As Date
        Dim SyncDatum_Artikel As Date
        ' Formula that the field assignments give for oxarticles.OXMANUFACTURERID. When it is not
        ' empty, it is evaluated per article to obtain the manufacturer's address number, which
        ' drives the address lookup and the queueing in sync_n_hersteller further down.
        Dim ArtikelNr_OXID_HAUPTADRNR As String = GetFeldzuweisung("oxarticles", "OXMANUFACTURERID", -100, Nothing)
        Dim ArtikelHerstellerAdresseNummer As String = ""
        Dim BPShopID_HST As String = ""
        Dim ID_Hauptart As String = ""
        Dim BPShopID_HA As String = ""
        Dim ID_Hauptart_BP As String = ""

        'Ist "Staffelpreise übertragen" eingestellt
        Dim Staffelpreise_Übertragen As Boolean = mdlFBDatenbank.FBGetProgrammParameter("ArtikStaffelpreiseuebertragen", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        'Muss der Artikel überhaupt erneut geladen werden, wenn er nicht als neu erkannt wurde?
        Dim ReDOupload As Boolean = FBGetProgrammParameter("ReDoArtikelupload", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        'jetzt werden die Selektionsfelder in denen die Shopdaten
        'mitgeteilt werden gelesen.
        'OXID_Katkategorie, Warengruppenkategorie und Herstelleradresskategorie
        Dim BPARTSelWshopIDFeld As String = FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString()
        ' Names of the BP selection fields in which the shop IDs of article categories and of
        ' manufacturer addresses are kept. They are read only when UseIDCrypto is off; with
        ' UseIDCrypto on, the IDs are computed from BP record IDs instead.
        Dim BPARTKatSelWshopIDFeld As String = FBGetProgrammParameter("BPARTKatSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString()
        Dim BPHSTADRSelWshopIDFeld As String = FBGetProgrammParameter("BPHSTADRSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString()
        ' Comma-separated article numbers. When not empty, the run switches to test mode and only
        ' these articles are uploaded, while no shop deletions take place.
        Dim testartikel As String = FBGetProgrammParameter("Testartikel", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString().Trim
        Dim TempString_Objectid As String = ""
        Dim TempString_Catid As String = ""
        Dim ARTIKEL_ID As Integer
        Dim TempShopIDHashset As New HashSet(Of Integer)

        'variablen für Artikelzubehör
        Dim Artikel_Zubehör_Feldzuweisung As String = GetFeldzuweisung("oxaccessoire2article", "artikzubehoeruebernehmen", -100, Nothing)
        Dim Zubehörartikel As New HashSet(Of String)
        Dim ArtikelLinks As New HashSet(Of String)
        ' Formula evaluated per article and converted to Boolean; it decides whether references
        ' are rebuilt through ArtikReferenzUebertragen after the old oxobject2article rows are
        ' deleted.
        Dim ArtikelReferenz As String = GetFeldzuweisung("oxobject2article", "artikreferenzuebernehmen", -100, Nothing)
        Dim Referenzenübertragen As Boolean = False

        Dim ReferenzIDListe As New List(Of String)

        Dim CrossSellingNeuesVerfahren As Boolean = FBGetProgrammParameter("CrossSellingNeuesVerfahren", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)

        'variablen für Attributtabelle
        Dim ArtikelAttribute_Zuweisung As String = GetFeldzuweisung("oxobject2attribute", "artikattributeuebernehmen", -100, Nothing)
        Dim ArtikelAttribute As Boolean = False
        Dim ArtikelAttributeListe As String = ""
        Dim TempArtikelAttributeListe As New List(Of String)

        ' Attributes count as enabled whenever an assignment text exists that is not literally
        ' FALSE; the formula itself is evaluated per article later into the attribute list passed
        ' to ArtikAttributeUebertragen.
        If ArtikelAttribute_Zuweisung.Length > 0 And ArtikelAttribute_Zuweisung.ToUpper() <> "FALSE" Then ArtikelAttribute = True

        Dim Langtext As String = ""
        'Hier soll es zur Herstellertübertragung kommen - bereits geschehene Übertragungen
        'sollen gespeichert werden.
        Dim übertragene_HST_Adressnummern As New List(Of String)

        übertragene_HST_Adressnummern.Clear()
        Dim QuickupdateNoAttributes As Boolean
        Dim QuickUpdateNoCategories As Boolean
        Dim QuickUpdateNoDocuments As Boolean
        Dim QuickUpdateNoPictures As Boolean
        Dim QuickUpdateNoPrice As Boolean
        Dim QuickUpdateNoReference As Boolean
        Dim QuickUpdateNoZubehoer As Boolean
        Dim FTPUsequeue As Boolean
        Dim NoSyncZubehoer As Boolean
        Dim NoSyncDocuments As Boolean
        Dim NoSyncReference As Boolean
        Dim NoSyncAttributes As Boolean
        ' Two families of switches govern the child tables. A QuickUpdate flag skips its area only
        ' for articles that already exist in the shop (neuanlegen False), so new articles always
        ' get it. A NoSync flag skips references, attributes, accessories or documents for every
        ' article. Pictures, prices and categories have only the QuickUpdate kind.
        QuickupdateNoAttributes = FBGetProgrammParameter("QuickupdateNoAttributes", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        QuickUpdateNoCategories = FBGetProgrammParameter("QuickUpdateNoCategories", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        QuickUpdateNoDocuments = FBGetProgrammParameter("QuickUpdateNoDocuments", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        QuickUpdateNoPictures = FBGetProgrammParameter("QuickUpdateNoPictures", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        QuickUpdateNoPrice = FBGetProgrammParameter("QuickUpdateNoPrice", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        QuickUpdateNoReference = FBGetProgrammParameter("QuickUpdateNoReference", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        QuickUpdateNoZubehoer = FBGetProgrammParameter("QuickUpdateNoZubehoer", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        ' When set, picture fields are not uploaded inline; FTPInsertQueue records the job and the
        ' shop column receives the picture name with ".jpg" appended.
        FTPUsequeue = FBHashGetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN)
        NoSyncZubehoer = FBGetProgrammParameter("NoSyncZubehoer", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        NoSyncDocuments = FBGetProgrammParameter("NoSyncDocuments", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        NoSyncReference = FBGetProgrammParameter("NoSyncReference", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        NoSyncAttributes = FBGetProgrammParameter("NoSyncAttributes", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)

        'Id Generierung per Crypto
        Dim UseIDCrypto As Boolean = mdlAllgemein.BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
        ' Selects between the two ID schemes used throughout. With UseIDCrypto off, a shop ID is a
        ' GUID without hyphens (32 hex characters) stored in the BP selection field named by
        ' BPARTSelWshopIDFeld. With it on, GenerateIDfromBPID derives the ID from the BP record ID
        ' and IDCrypto, so nothing is written back to BP and a mismatching shop ID cannot be
        ' adopted.
        Dim IDCrypto As String = mdlAllgemein.StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        Dim LTZArtikel As Date
        Dim watchtime As New Stopwatch
        Dim ID As String = ""
        Dim LTZ As Date
        Dim ALLEZEILEN1 As Integer = 0
        Dim ReihenZahlung As Integer = 0

        'Cachen abschalten.
        Dim Shopcache_Nie_Leeren As Boolean = FBGetProgrammParameter("ShopCache_Nie_Leeren", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        Dim felderzahl As Integer
        ' Chunk size for ReadFieldListValuesChunk in the bulk scan: at most 10000 article records
        ' are read per call.
        Dim cnt_maxrek As Short = 10000
        Dim feldanzahl As Integer
        Dim slocal As Object()
        Dim sloop As Integer
        Dim datenarray As System.Array
        Dim felder As Object
        Dim iloop As Integer
        Dim slocalloop As Integer
        ' Maps a BP category record ID to the shop category ID used for it, so the enterprise step
        ' after the category insert can set oxshopid per category. Only the first ID seen for a
        ' key is kept.
        Dim logicalfieldKategorieHashtable As New Hashtable()


        ' Clears any range left by earlier code and counts the whole article table; this total
        ' only feeds the first status message.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices("ID").Select()
        BPArtikel.First()

        ALLEZEILEN1 = BPArtikel.RecordCount
        ' From here on ML_SyncLTZAEND is the bound used for the LtzAend range, the SQL selection
        ' of C rows, the skip test and the test-mode reset.
        ML_SyncLTZAEND = DBSyncDatum
        Protokoll.WriteEntryProcedure("büro+ Artikel prüfen ab: " & ML_SyncLTZAEND.ToString, ProtokollStufe.PRO_Einsprung)
        Meldung = ALLEZEILEN1.ToString & " Artikel werden geprüft."
        ' The same structure is filled and reported repeatedly; only the members relevant to the
        ' chosen Art are set before each ReportProgress call.
        strukt_BGW_Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        strukt_BGW_Progress.DGVStatusmeldung = Meldung
        BGW.ReportProgress(0, strukt_BGW_Progress)

        strukt_BGW_Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        strukt_BGW_Progress.Counter = 0
        strukt_BGW_Progress.Rekordanzahl = 0
        strukt_BGW_Progress.Labeltext = "Artikel..."
        BGW.ReportProgress(0, strukt_BGW_Progress)

        'Hier sollen alle geänderten Artikel in die Datenbank SYNC_?_ARTIKEL eingetragen werde,
        'beim Erstabgleich in die Datenbank SYNC_O_ARTIKEL

        'alle vormals geänderten Artikel auf 0 setzen.

        sqlstring = "Update SYNC_N_ARTIKEL set Change='0';"
        ' Clears the change markers of every SYNC_N_ARTIKEL row before this run writes new ones,
        ' so codes left over from an earlier run do not select articles by themselves.
        FBExecuteSQLNonQuery(sqlstring, Nothing, "")

        ' This stopwatch only times the phases for the log; it is restarted at each phase
        ' boundary.
        zeit.Reset()
        zeit.Start()

        'Alle Artikeldatensätze aus BP, die geändert wurden in eine Tabelle übertragen.
        'Dazu sortiert nach Änderungsdatum den Anfang feststellen.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        ' Restricts BPArtikel to records whose LtzAend lies between the last successful sync and
        ' now. The field assignment after SetRangeStart sets the lower bound and the one after
        ' SetRangeEnd the upper bound; ApplyRange activates both, and the index has to be selected
        ' first because the range applies to the current index.
        BPArtikel.First()
        BPArtikel.Indices("LtzAend").Select()
        BPArtikel.SetRangeStart()
        BPArtikel.Fields("LtzAend").AsDateTime = ML_SyncLTZAEND
        BPArtikel.SetRangeEnd()
        BPArtikel.Fields("LtzAend").AsDateTime = Now
        BPArtikel.ApplyRange()


        ' Record count of the ranged set; the bulk branch uses it as the progress total.
        iloop = BPArtikel.RecordCount

        ' Two scan strategies. Without ModulGeschwindigkeit, each ranged record is visited through
        ' the cursor, which also lets the code create missing shop IDs, adopt IDs found in the
        ' shop and build batched deletes. With it, four columns are read in chunks and each row is
        ' upserted directly, with WSHOPID always computed through GenerateIDfromBPID.
        If CSProgrammLizenz.ModulGeschwindigkeit = False Then
            ' The delete head is kept separately so the code can tell whether any condition was
            ' appended: the statement differs from the head only when at least one article was
            ' collected.
            sqlstring_Delete = "Delete from SYNC_N_ARTIKEL where "
            sqlstring_DeleteHead = sqlstring_Delete
            INSERTzähler = 0
            DELETEzähler = 0
            loopnr = 0
            Meldung = BPArtikel.RecordCount & " Artikel mit neuerem Datum (" & ML_SyncLTZAEND.ToString & ") gefunden."

            strukt_BGW_Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            strukt_BGW_Progress.DGVStatusmeldung = Meldung
            strukt_BGW_Progress.Labeltext = "Artikel"
            BGW.ReportProgress(0, strukt_BGW_Progress)

            BPARTIKEL_ARTNR = BPARTIKEL_ARTNR
            BPARTIKEL_LTZAEND = BPArtikel.Fields("LtzAend")
            BPARTIKEL_WSHOPKZ = BPArtikel.Fields("WSHOPKZ")
            While BPArtikel.Eof = False
                Protokoll.WriteEntry("Up Artikel - alle durchgehen " & loopnr.ToString & " / " & BPArtikel.RecordCount.ToString & "(1): " & zeit.ElapsedMilliseconds.ToString, ProtokollStufe.PRO_Variablen)
                Artikelnummer = BPARTIKEL_ARTNR.Text
                ' WSHOPKZ is the shop flag. A missing or null value counts as False, so such
                ' articles are removed from SYNC_N_ARTIKEL rather than upserted.
                boolvar = BooleanNotDBnull(BPARTIKEL_WSHOPKZ.Value, False)

                'Artikel als Massenlöschung durchgeführt werden - soll gelöscht werden. Hier einen Löschauftrag schreiben
                'und die Artikeldaten nach OXID transportieren.
                If boolvar = False Then
                    ' Each unflagged article adds one equality condition joined by OR; the
                    ' statement is executed every 300 articles so it never grows without bound.
                    sqlstring_Delete = sqlstring_Delete & " ARTNR='" & FBText(Artikelnummer) & "' OR "
                    DELETEzähler = DELETEzähler + 1

                    If DELETEzähler Mod 300 = 0 Then
                        ' Drops the trailing " OR " (four characters) and ends the statement. For
                        ' example "…ARTNR='A1' OR  ARTNR='A2' OR " becomes "…ARTNR='A1' OR
                        ' ARTNR='A2';".
                        sqlstring_Delete = Strings.Left(sqlstring_Delete, sqlstring_Delete.Length - 4) & ";"
                        FBExecuteSQLNonQuery(sqlstring_Delete, Nothing, "")
                        sqlstring_Delete = sqlstring_DeleteHead
                    End If
                Else
                    Protokoll.WriteEntry("Up Artikel - alle durchgehen (2): " & zeit.ElapsedMilliseconds.ToString, ProtokollStufe.PRO_Variablen)

                    If UseIDCrypto = False Then

                        ' Without UseIDCrypto, the shop ID lives in the BP selection field. If it
                        ' is empty, a new 32-character GUID is written there, and the change date
                        ' read beforehand is handed to SetupLtzAendDat before posting, the same
                        ' pattern used at every selection-field write in this method.
                        ID = StringNOTDBNull(BPArtikel.Fields(BPARTSelWshopIDFeld).Text, "")
                        If ID = "" Then
                            LTZ = DateNOTDBNull(BPARTIKEL_LTZAEND.Value, New Date(1900, 1, 1))
                            Try
                                ' BPArtikel_Edit returns an empty string when the record could be
                                ' put into edit mode. Any other result skips the article entirely,
                                ' so it gets no SYNC_N_ARTIKEL row in this run.
                                If BPArtikel_Edit() = "" Then
                                    BPArtikel.SetupLtzAendDat(LTZ)
                                    ID = Guid.NewGuid.ToString().Replace("-", "")
                                    BPArtikel.Fields(BPARTSelWshopIDFeld).Text = ID
                                    BPArtikel.Post()
                                Else
                                    GoTo nächster_durchgang
                                End If
                            Catch ex As Exception
                                ' A failure while writing the ID is only logged; processing of the
                                ' article continues with whatever ID holds at that point.
                                Meldung = "(EDIT3) Es gab einen Fehler beim Versuch die OXID in das Selektionsfeld: " & BPARTSelWshopIDFeld & " beim Artikel zu schreiben: " & ex.Message
                                mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        End If
                    Else
                        ID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL, mdlAllgemein.LongNotDBNull(BPArtikel.Fields("ID").Value, 0L), IDCrypto, 1)
                    End If
                    Protokoll.WriteEntry("Up Artikel - alle durchgehen (3): " & zeit.ElapsedMilliseconds.ToString, ProtokollStufe.PRO_Variablen)
                    'bereits in das Shopsystem übertragen?

                    sqlstring_OX = "select OXID from oxarticles where OXARTNUM='" & MySQLText(Artikelnummer) & "' Limit 1;"
                    BPShopID = MySQLGetStringVALUE(sqlstring_OX).Trim
                    If BPShopID <> "" AndAlso BPShopID.ToLower <> ID.ToLower Then

                        ' Without UseIDCrypto the shop's OXID wins and is written back into the BP
                        ' selection field. With UseIDCrypto the ID is computed, so it cannot be
                        ' changed; the article is reported as an error and skipped until it is
                        ' removed from the shop.
                        If UseIDCrypto = False Then
                            Meldung = "Der Artikel: " & Artikelnummer & " sollte laut büro+ die OXID: " & ID & " haben - tatsächlich aber wurde er im Shop mit der OXID: " & BPShopID & " gefunden - die im büro+ hinterlegte OXID wird angepasst."
                            Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
                            ID = BPShopID
                            BPArtikel_Edit()
                            BPArtikel.Fields(BPARTSelWshopIDFeld).Text = ID
                            BPArtikel.Post()
                        Else
                            Meldung = "Der Artikel: " & Artikelnummer & " ist bereits im Shop - hat da aber eine andere ID - das kann hier nicht korrigiert werden. Löschen Sie den Artikel im Shop, dann wird er neu übertragen."
                            strukt_BGW_Progress.Art = BGWProgressArt.FEHLER
                            strukt_BGW_Progress.Meldung = Meldung
                            strukt_BGW_Progress.Labeltext = "Artikel"
                            BGW.ReportProgress(0, strukt_BGW_Progress)
                            Protokoll.WriteErrorEntry("Diese ID sollte er haben: " & ID & " und diese ID hat er im Shop: " & BPShopID & vbCrLf & sqlstring_OX)
                            GoTo nächster_durchgang
                        End If

                    End If
                    Protokoll.WriteEntry("Up Artikel - alle durchgehen (4): " & zeit.ElapsedMilliseconds.ToString, ProtokollStufe.PRO_Variablen)

                    'die Kennzeichenfelder überprüfen, ob sie zur Übertragung angemeldet sind
                    If UseIDCrypto = False Then mdlBPNext.BPCheckVarFlags_IndivSelektionen(Artikelnummer)

                    INSERTzähler = INSERTzähler + 1
                    ' Upsert keyed on ARTNR. The row is written with WSHOPKZ 1, change '0' and
                    ' Prio 0; the change code is left to the later comparison and selection steps.
                    ' LTZAEND is the BP change date as text.
                    sqlstring = "update or insert into SYNC_N_ARTIKEL (Artnr,WSHOPID,ltzaend,wshopkz,change,Prio) values " _
                        & "(" _
                        & "'" & FBText(Artikelnummer) & "'," _
                        & "'" & FBText(ID) & "'," _
                        & "'" & BPARTIKEL_LTZAEND.Value.ToString & "'," _
                        & "1," _
                        & "'0'," _
                        & "0) matching (ARTNR); "
                    FBExecuteSQLNonQuery(sqlstring, Nothing, "")

                    Protokoll.WriteEntry("Up Artikel - alle durchgehen (5): " & zeit.ElapsedMilliseconds.ToString, ProtokollStufe.PRO_Variablen)


                End If
' Both the normal path and the skips land here, so cancellation and progress reporting happen for
' every scanned record.
nächster_durchgang:

                If BGW.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If

                loopnr = loopnr + 1
                ' Progress every 100 records. Example: loopnr 200 out of 800 ranged records gives
                ' 200 * 100 / 800 = 25 percent.
                If loopnr Mod 100 = 0 Then
                    strukt_BGW_Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    strukt_BGW_Progress.Counter = loopnr
                    strukt_BGW_Progress.Rekordanzahl = BPArtikel.RecordCount
                    strukt_BGW_Progress.Labeltext = "Artikel: "
                    BGW.ReportProgress(CType((loopnr * 100) / BPArtikel.RecordCount, Integer), strukt_BGW_Progress)
                End If


                BPArtikel.Next()

            End While

            'Alle Delete-Befehle, die gesammelt wurden, abarbeiten.

            If sqlstring_Delete <> sqlstring_DeleteHead Then
                sqlstring_Delete = Strings.Left(sqlstring_Delete, sqlstring_Delete.Length - 4) + ";"
                FBExecuteSQLNonQuery(sqlstring_Delete, Nothing, "")
            End If


            'Ende der Prüfung
            If BPArtikel.RecordCount > 0 Then
                strukt_BGW_Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                strukt_BGW_Progress.Counter = BPArtikel.RecordCount
                strukt_BGW_Progress.Rekordanzahl = BPArtikel.RecordCount
                strukt_BGW_Progress.Labeltext = "Artikel:"
                BGW.ReportProgress(CType((loopnr * 100) / BPArtikel.RecordCount, Integer), strukt_BGW_Progress)


            End If

            Protokoll.WriteEntryProcedure("Schritt 1 (geänderte in DB eintragen)" & zeit.ElapsedMilliseconds.ToString, ProtokollStufe.PRO_Variablen)
            zeit.Reset()
            zeit.Start()
            If UseIDCrypto = False Then CheckDoppelteOXID("ARTIKEL")

        Else
            'es ist die Vollversion
            feldanzahl = BPArtikel.AcquireFieldList("ID:Integer,Artnr:String,LtzAend:DateTime,WSHopKZ:Boolean")
            felderzahl = 0
            Dim loopzähler As Integer = 0
            loopnr = 0

            Meldung = BPArtikel.RecordCount & " Artikel mit neuerem Datum (" & ML_SyncLTZAEND.ToString & ") gefunden."
            strukt_BGW_Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            strukt_BGW_Progress.DGVStatusmeldung = Meldung
            strukt_BGW_Progress.Labeltext = "Artikel"
            BGW.ReportProgress(0, strukt_BGW_Progress)


            strukt_BGW_Progress.Rekordanzahl = iloop
            strukt_BGW_Progress.Counter = 0
            strukt_BGW_Progress.Labeltext = "ARTIKEL"
            Protokoll.WriteEntryProcedure(iloop.ToString & " " & strukt_BGW_Progress.Labeltext & " werden eingelesen.", ProtokollStufe.PRO_Einsprung)
            strukt_BGW_Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE

            ' Reads chunks of up to cnt_maxrek records until a call reports zero rows in
            ' felderzahl. Every row is upserted with change '0' and Prio 0; the WSHOPKZ value is
            ' stored as 1 or 0 so the cleanup after the loop can remove the unflagged rows.
            Do
                felder = BPArtikel.ReadFieldListValuesChunk(feldanzahl, cnt_maxrek, felderzahl)
                If felderzahl = 0 Then Exit Do
                datenarray = CType(felder, System.Array)
                For sloop = 0 To felderzahl - 1
                    slocal = CType(datenarray.GetValue(sloop), Object())
                    sqlstring = "UPDATE OR INSERT into SYNC_N_ARTIKEL (ARTNR,WSHOPID,LTZAEND,WSHOPKZ,CHANGE,Prio) values ("
                    sqlstring = sqlstring & "'" & FBText(slocal(1).ToString.Trim()) & "',"
                    sqlstring = sqlstring & "'" & GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL, CLng(slocal(0)), IDCrypto, 1) & "',"
                    sqlstring = sqlstring & "'" & slocal(2).ToString() & "',"
                    ' Unlike the record-by-record branch, unflagged articles are written here too;
                    ' they are removed afterwards in one statement rather than in batches.
                    If mdlAllgemein.BooleanNotDBnull(slocal(3), False) = True Then
                        sqlstring = sqlstring & "1,"
                    Else
                        sqlstring = sqlstring & "0,"
                    End If

                    sqlstring = sqlstring & "'0',"
                    sqlstring = sqlstring & "0)"
                    sqlstring = sqlstring & " matching (ARTNR);"
                    FBExecuteSQLNonQuery(sqlstring, Nothing, "")

                    If BGW.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If

                    loopnr = loopnr + 1
                    ' Progress every 500 rows in this branch, computed against the ranged record
                    ' count.
                    If loopnr Mod 500 = 0 Then
                        strukt_BGW_Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        strukt_BGW_Progress.Counter = loopnr
                        strukt_BGW_Progress.Rekordanzahl = BPArtikel.RecordCount
                        strukt_BGW_Progress.Labeltext = "Artikel: "
                        BGW.ReportProgress(CType((loopnr * 100) / BPArtikel.RecordCount, Integer), strukt_BGW_Progress)
                    End If


                Next
                loopzähler += 1

            Loop

            strukt_BGW_Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            strukt_BGW_Progress.Counter = loopnr
            strukt_BGW_Progress.Rekordanzahl = BPArtikel.RecordCount
            strukt_BGW_Progress.Labeltext = "Artikel: "
            BGW.ReportProgress(100, strukt_BGW_Progress)


            ' Removes every row whose shop flag is 0, including those just upserted, which matches
            ' what the other branch achieves with its batched deletes.
            sqlstring = "Delete from SYNC_N_ARTIKEL where SYNC_N_ARTIKEL.WSHOPKZ=0;"
            FBExecuteSQLNonQuery(sqlstring, Nothing, "")
        End If


        'auf doppelte oxid's prüfen
        Dim SyncDBDatenStruktur As BP_OXID_Tabellenvergleich_sync_struct
        ' Describes which column pairs BP_OXID_DBCompare should compare: WSHOPID in SYNC_N_ARTIKEL
        ' against OXID in SYNC_o_articles, with the window start as check date. The steps after it
        ' read change codes N and C in SYNC_N_ARTIKEL and D in sync_o_articles.
        With SyncDBDatenStruktur
            .BPTabellenname = "SYNC_N_ARTIKEL"
            .BPFeldname = "WSHOPID"
            .OXIDTabellenname = "SYNC_o_articles"
            .OXIDFeldname = "OXID"
            .Prüfdatum_String = CStr(ML_SyncLTZAEND)
        End With

        BP_OXID_DBCompare(SyncDBDatenStruktur, CSProgrammLizenz.ModulGeschwindigkeit)

        Protokoll.WriteEntryProcedure("Zeit für Schritt 2 (nach Vergleich):" & zeit.ElapsedMilliseconds.ToString, ProtokollStufe.PRO_Variablen)
        zeit.Reset()
        zeit.Start()


        ' First synchronization: every flagged, never-synced row still at change '0' is marked C
        ' so it is uploaded, and ReDoArtikelupload is reset. Day and month of the compared date
        ' are both 1, so the comparison does not depend on which order the date text is parsed in.
        If DBSyncDatum = CDate("01.01.1901") Then
            sqlstring = "Update sync_n_artikel set change='C' where change='0' and wshopkz=1 and ltzsync is null;"
            FBExecuteSQLNonQuery(sqlstring, Nothing, "")
            FBSetProgrammParameter("ReDoArtikelupload", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        End If

        ' Test mode. Listed articles get temporary codes (M for rows that were N, D for all
        ' others), every other SYNC_N_ARTIKEL row is reset to '0' and all sync_o_articles rows to
        ' '0', which also prevents shop deletions. M then becomes N and D becomes C with ltzsync
        ' cleared and ltzaend set to the window start, which makes both pass the selection below.
        ' Example: "a1, B2" marks A1 and B2.
        If testartikel <> "" Then

            Protokoll.WriteEntry("TESTBETRIEB - nur diese Artikel synchronisieren: " & testartikel)
            Dim ListeTestartikel As New List(Of String)(testartikel.Split(","c))
            ' The loop reuses testartikel as its loop variable; the list was already copied into
            ' ListeTestartikel, so the original text is no longer needed.
            For Each testartikel In ListeTestartikel
                testartikel = testartikel.Trim.ToUpper
                If testartikel <> "" Then
                    sqlstring = "select change from sync_n_artikel where upper(sync_n_artikel.artnr)='" & FBText(testartikel) & "';"
                    ' An article number without a row yields the default text, which is not "N",
                    ' so it takes the D branch, whose update then matches no row.
                    Dim changeDB As String = FBGetOneStringValue(sqlstring, "FEHLERFEHLERFEHLER", Nothing)
                    If changeDB = "N" Then
                        sqlstring = "update Sync_N_Artikel set change='M' where upper(sync_n_artikel.artnr)='" & FBText(testartikel) & "';"
                        FBExecuteSQLNonQuery(sqlstring, Nothing, "")
                    Else
                        sqlstring = "update Sync_N_Artikel set change='D' where upper(sync_n_artikel.artnr)='" & FBText(testartikel) & "';"
                        FBExecuteSQLNonQuery(sqlstring, Nothing, "")
                    End If
                End If
            Next
            sqlstring = "update Sync_N_Artikel set change='0' where sync_n_artikel.change<>'M' and sync_n_artikel.change<>'D';"
            FBExecuteSQLNonQuery(sqlstring, Nothing, "")
            sqlstring = "update Sync_O_Articles set change='0';"
            FBExecuteSQLNonQuery(sqlstring, Nothing, "")
            sqlstring = "update Sync_N_Artikel set change='N',sync_n_artikel.ltzsync=NULL,sync_n_artikel.ltzaend='" & ML_SyncLTZAEND.ToString & "' where sync_n_artikel.change='M';"
            FBExecuteSQLNonQuery(sqlstring, Nothing, "")
            sqlstring = "update Sync_N_Artikel set change='C',sync_n_artikel.ltzsync=NULL,sync_n_artikel.ltzaend='" & ML_SyncLTZAEND.ToString & "' where sync_n_artikel.change='D';"
            FBExecuteSQLNonQuery(sqlstring, Nothing, "")

        End If

        ' Selects the rows to upload: every N row, and C rows whose ltzaend is at or after the
        ' window start and that were never synced or were synced before their last change. Example
        ' with window start 10:00: ltzaend 11:00 and ltzsync 10:30 is selected, ltzaend 11:00 and
        ' ltzsync 11:30 is not.
        sqlstring = "Select Artnr,change,ltzaend,wshopid,ltzsync from sync_n_Artikel where "
        sqlstring = sqlstring & " ("
        sqlstring = sqlstring & " (sync_n_artikel.change='N')"
        sqlstring = sqlstring & " or"
        sqlstring = sqlstring & " ("
        sqlstring = sqlstring & " sync_n_artikel.change='C'"
        sqlstring = sqlstring & " and"
        sqlstring = sqlstring & " ("
        sqlstring = sqlstring & " (sync_n_artikel.LTZAEND >= '" & ML_SyncLTZAEND.ToString & "' and sync_n_artikel.LTZSYNC < sync_n_artikel.ltzaend)"
        sqlstring = sqlstring & " or"
        sqlstring = sqlstring & " (sync_n_artikel.LTZAEND >= '" & ML_SyncLTZAEND.ToString & "' and sync_n_artikel.LTZSYNC is null)"
        sqlstring = sqlstring & " )"
        sqlstring = sqlstring & " )"
        sqlstring = sqlstring & " );"

        FBFillDataset("sync_n_Artikel", FBDataadapter_sync_n_Artikel, "", sqlstring, "", Nothing, Nothing)
        ' Loads the active upload assignments for oxarticles and oxartextends plus the
        ' ARTIKEL-to-oxobject2seodata ones, only those with a non-empty formula that are neither
        ' inactive nor invisible. They are evaluated in Feldname order for every article.
        sqlstring = "Select * from Feldzuweisungen where (zielTabelle='oxarticles' or ZielTabelle='oxartextends' or (Quelltabelle='ARTIKEL' and Zieltabelle='oxobject2seodata')) and char_length(FELDZUWEISUNG )>0 and UPPER(INAKTIV)<>'TRUE' and UPORDOWN='UP'  and invisible=0 order by feldname;"
        FBFillDataset("FeldzuweisungenArticles", 20, "", sqlstring, "", Nothing, Nothing)


        Try
            ' DataSet table lookups fall back to a case-insensitive match, so this finds the table
            ' filled as "sync_n_Artikel"; if it does not exist, the count is taken as 0.
            ReihenZahlung = FBDataset.Tables("SYNC_N_ARTIKEL").Rows.Count()
        Catch ex As Exception
            ReihenZahlung = 0
        End Try

        If ReihenZahlung = 1 Then
            Meldung = "1 Artikel wird hinzugefügt/geändert."
        Else
            Meldung = ReihenZahlung.ToString & " Artikel werden hinzugefügt/geändert."
        End If

        If ReihenZahlung > 0 Then
            strukt_BGW_Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            strukt_BGW_Progress.DGVStatusmeldung = Meldung
            strukt_BGW_Progress.Labeltext = "Artikel"
            BGW.ReportProgress(0, strukt_BGW_Progress)
        End If


        ' Nothing to upload: the per-article loop, the attribute filter rebuild and the variant
        ' refresh are all skipped, but the deletion phase and the saving of the new sync time
        ' still run.
        If ReihenZahlung = 0 Then GoTo Deletejmp

        ' Gathers every BP variable the formulas of the relevant target tables refer to, so
        ' LL_GetVariables_From_BP loads only those per article. oxprice2article is included only
        ' when scale prices are transferred.
        OXIDHashset.Clear()
        OXIDHashset.Add("oxarticles")
        OXIDHashset.Add("oxartextends")
        If Staffelpreise_Übertragen = True Then
            OXIDHashset.Add("oxprice2article")
        End If
        OXIDHashset.Add("oxobject2article")
        OXIDHashset.Add("oxobject2attribute")
        OXIDHashset.Add("oxobject2seodata")

        BenötigteVariablen_1.Clear()
        BenötigteVariablen_1 = GetBenötigteZuweisungsVariablen(OXIDHashset, Nothing, "ARTIKEL", "", False, Nothing)


        OXIDHashset.Clear()
        OXIDHashset.Add("oxaccessoire2article")
        Zubehörartikel = GetBenötigteZuweisungsVariablen(OXIDHashset, Nothing, "", "", False, Nothing)
        ' The accessory transfer always needs both article-number columns of ARTIKELZUSAETZE,
        ' whether or not a formula names them; the set is also passed on to
        ' ArtikZubehoerUebertragen.
        If Not Zubehörartikel.Contains("ARTIKELZUSAETZE.ARTNR") Then
            Zubehörartikel.Add("ARTIKELZUSAETZE.ARTNR")
        End If
        If Not Zubehörartikel.Contains("ARTIKELZUSAETZE.ZARTNR") Then
            Zubehörartikel.Add("ARTIKELZUSAETZE.ZARTNR")
        End If
        BenötigteVariablen_1.UnionWith(Zubehörartikel)

        OXIDHashset.Clear()
        OXIDHashset.Add("oxmediaurls")
        ArtikelLinks = GetBenötigteZuweisungsVariablen(OXIDHashset, Nothing, "", "", False, Nothing)
        BenötigteVariablen_1.UnionWith(ArtikelLinks)

        ' Attribute and reference identifiers are merged in as well, so their formulas can be
        ' evaluated from the same loaded variables.
        TempArtikelAttributeListe = GetUsedIdentifiers("oxobject2attribute", "artikattributeuebernehmen")
        BenötigteVariablen_1.UnionWith(TempArtikelAttributeListe)

        ReferenzIDListe = GetUsedIdentifiers("oxobject2article", "artikreferenzuebernehmen")
        BenötigteVariablen_1.UnionWith(ReferenzIDListe)

        If Not BenötigteVariablen_1.Contains("ARTIKELZUSAETZE.ARTNR") Then
            BenötigteVariablen_1.Add("ARTIKELZUSAETZE.ARTNR")
        End If
        If Not BenötigteVariablen_1.Contains("ARTIKELZUSAETZE.ZARTNR") Then
            BenötigteVariablen_1.Add("ARTIKELZUSAETZE.ZARTNR")
        End If

        ' Comma-joined copy of the set, used for substring checks below. Because these are plain
        ' substring tests, a check for "MANDANT" also hits a variable such as "MANDANT_EINH", so
        ' the tax data is loaded whenever any MANDANT variable is needed.
        BenötigteVariablen = String.Join(",", BenötigteVariablen_1)

        LL_Define_Fields("ALLEFELDER", True)

        loopnr = 0
        If ReihenZahlung > 0 Then
            strukt_BGW_Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            strukt_BGW_Progress.Counter = loopnr
            strukt_BGW_Progress.Rekordanzahl = ReihenZahlung
            strukt_BGW_Progress.Labeltext = "Artikel:"
            ' Initial progress report with counter 0; the table has at least one row here because
            ' of the jump above.
            BGW.ReportProgress(CType((loopnr * 100) / FBDataset.Tables("sync_n_Artikel").Rows.Count, Integer), strukt_BGW_Progress)
        End If

        For Each dzeile In FBDataset.Tables("sync_n_Artikel").Rows
            'Stoppuhr starten für diesen Artikel
            watchtime.Reset()
            watchtime.Start()

            ' Resets per-article state. LTZArtikel keeps its 1900 default unless an OXTIMESTAMP
            ' assignment supplies a date, and SyncDatum_Artikel becomes the ltzsync value stored
            ' after the upload.
            ID = ""
            LTZArtikel = CDate("01.01.1900")
            SyncDatum_Artikel = Now
            Artikelnummer = CStr(dzeile("ArtNr")).Trim
            ID_Hauptart = ""

            ' Positions BPArtikel on the article by number. If it is missing, the article is
            ' skipped without touching its sync row, so its ltzsync stays unchanged.
            BPArtikel.Indices("Nr").Select()
            BPArtikel.SetKey()
            BPARTIKEL_ARTNR.AsString = Artikelnummer
            If BPArtikel.GotoKey = False Then
                Meldung = "Es gab einen Fehler: Der Artikel: " & dzeile("ArtNr").ToString & " kann nicht gefunden werden."
                Protokoll.WriteErrorEntry(Meldung)
                GoTo letzteZeile
            End If

            'ab Version 4.5.3.4 --> Test der Artikeldatensätze, ob sie geahndert wurden, bevor Oxid gefüllt wird.
            LTZ = DateNOTDBNull(dzeile("ltzaend"), New Date(1900, 1, 1))
            LTZArtikel_BP = DateNOTDBNull(BPArtikel.Fields("LTZAEND").Value, New Date(1900, 1, 1))

            ARTIKEL_ID = IntegerNotDBNull(BPArtikel.Fields("ID").Value, 0)
            Meldung = "#########################################################" & vbCrLf
            If ZeitdifferenzZweiUhrzeiten(LTZ, LTZArtikel_BP) <> 0 Then
                Meldung = Meldung & "Artikelnummer: " & Artikelnummer & " wird bearbeitet. Letztes Änderungsdatum Vergleichstabelle: " & LTZ.ToString & " - beim Artikel selbst: " & LTZArtikel_BP.ToString
            Else
                Meldung = Meldung & "Artikelnummer: " & Artikelnummer & " wird bearbeitet. Letztes Änderungsdatum: " & LTZArtikel_BP.ToString
            End If
            Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Einsprung)

            'geht nur, wenn die Art des Datums im Shop genauso ist.
            Datumswert = DateNOTDBNull(dzeile.Item("ltzsync"), New Date(1900, 1, 1))
            ' Skip rule: an article already synced after the window start whose BP change date
            ' lies before the window start was uploaded under a duplicate article number. Example
            ' with window start 10:00: ltzsync 10:05 and BP LtzAend 09:30 is skipped. The jump
            ' still rewrites sync_o_articles and the sync dates using the stored WSHOPID.
            If Datumswert > ML_SyncLTZAEND AndAlso LTZArtikel_BP < ML_SyncLTZAEND Then
                'Wenn das Datum vom letzten Hochladen >= dem Synchronisierungsdatum war und das Datum des Datensatzes älter als
                'Datum der letzten Synchronisationsstelle, dann liegt eine Dopplung der ARTNR'S in BP vor - das ist zu stoppen.
                Meldung = "Der Artikel wurde bereits am " & Datumswert.ToString() & " hochgeladen - er wird hier übersprungen."
                ID = StringNOTDBNull(dzeile("wshopid"), "")
                Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Einsprung)
                GoTo noarticle
            End If

            'Variable freigeschalteten Felder einlesen (es wird das passende Satzmerkmal verwendet)
            'für die zukünfige Verwendung müssen die Variablen in einem Hashset stehen

            LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, BenötigteVariablen_1, False, False)
            ' Manufacturer step. The evaluated formula yields an address number; "¶" in the result
            ' is turned into line breaks. If no address matches, dummy data is used and a fresh ID
            ' is made: a GUID, or with UseIDCrypto the ID derived from record ID 0.
            If ArtikelNr_OXID_HAUPTADRNR <> "" Then
                DummyDaten = False
                Try
                    ArtikelHerstellerAdresseNummer = Replacestr(CType(LL.EvaluateExpression(ArtikelNr_OXID_HAUPTADRNR, True), String), "¶", vbCrLf)
                Catch ex As Exception
                    Meldung = "Es gab einen Fehler beim Versuch die Herstelleradressnummer zuzuweisen: " & ex.Message
                    Protokoll.WriteErrorEntry(Meldung)
                End Try
                Protokoll.WriteEntryProcedure("Herstelleradressnummer: " & ArtikelHerstellerAdresseNummer & " wurde gefunden.", ProtokollStufe.PRO_Einsprung)
                'die Herstelleradresse in die Tabelle sync_n_hersteller eintragen, wenn es nicht geschehen ist
                If BPAdressen.IsRanged Then BPAdressen.CancelRange()
                BPAdressen.Indices("Nr").Select()
                BPAdressen.SetKey()
                BPAdressen_AdrNr.AsString = ArtikelHerstellerAdresseNummer
                If BPAdressen.GotoKey = False Then
                    DummyDaten = True
                    Protokoll.WriteEntry("Zu dieser Artikelnummer wurde keine Herstelleradresse (" & ArtikelHerstellerAdresseNummer & ") gefunden. Dummy Werte werden verwendet.", ProtokollStufe.PRO_Einsprung)
                    If UseIDCrypto = False Then
                        BPShopID_HST = Guid.NewGuid.ToString().Replace("-", "")
                    Else
                        BPShopID_HST = GenerateIDfromBPID(BPTabellenname_Auswahl.HERSTELLER, LongNotDBNull(0, 0L), IDCrypto, 1)
                    End If
                End If
                ' For a found address, the manufacturer's shop ID comes from its selection field,
                ' or is created and written back when empty, or is derived from the address record
                ' ID with UseIDCrypto. The result is kept in BPShopID_HST for the OXMANUFACTURERID
                ' column.
                If DummyDaten = False Then
                    'Herstelleradresse wurde erkannt - ist beim Eintragen in die Synctabelle eine OXID hinterlegt?
                    If UseIDCrypto = False Then
                        Try
                            BPShopID_HST = StringNOTDBNull(BPAdressen.Fields(BPHSTADRSelWshopIDFeld).Text, "")
                        Catch ex As Exception
                            BPShopID_HST = ""
                        End Try

                        If BPShopID_HST = "" Then
                            BPShopID_HST = Guid.NewGuid.ToString().Replace("-", "")
                            Datumswert = DateNOTDBNull(BPAdressen.Fields("LtzAend").Value, New Date(1900, 1, 1))
                            Try
                                BPAdressen_Edit()
                                BPAdressen.SetupLtzAendDat(Datumswert)
                                BPAdressen.Fields(BPHSTADRSelWshopIDFeld).Text = BPShopID_HST
                                BPAdressen.Post()
                            Catch ex As Exception
                                Meldung = "Es gab einen Fehler beim Versuch die OXID in das Selektionsfeld: " & BPHSTADRSelWshopIDFeld & " beim Hersteller zu schreiben: " & ex.Message
                                mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        End If
                    Else
                        BPShopID_HST = GenerateIDfromBPID(BPTabellenname_Auswahl.HERSTELLER, mdlAllgemein.LongNotDBNull(BPAdressen.Fields("ID").Value, 0L), IDCrypto, 1)
                    End If

                    'jetzt könnte es also sein, dass der Datensatz zum Herstellerupload angemeldet ist
                    'wenn er es noch nicht ist, dann muss er das jetzt werden - sonst geht es weiter
                    If übertragene_HST_Adressnummern.Contains(ArtikelHerstellerAdresseNummer) = False Then
                        Protokoll.WriteEntry("Die Herstelleradressnummer: " & ArtikelHerstellerAdresseNummer & "(" & BPShopID_HST & ") wird für die Bearbeitung vorgemerkt.", ProtokollStufe.PRO_Variablen)
                        sqlstring_HST = " update or insert into sync_n_hersteller (ltzaend,adrnr,wshopid,change,wshopkz)" & vbCrLf
                        sqlstring_HST = sqlstring_HST & " values (" & vbCrLf
                        sqlstring_HST = sqlstring_HST & " '1900.01.01',"
                        sqlstring_HST = sqlstring_HST & " '" & FBText(ArtikelHerstellerAdresseNummer) & "',"
                        sqlstring_HST = sqlstring_HST & " '" & FBText(BPShopID_HST) & "',"
                        sqlstring_HST = sqlstring_HST & "0,"
                        sqlstring_HST = sqlstring_HST & "1) "
                        sqlstring_HST = sqlstring_HST & " matching (adrnr);"
                        FBExecuteSQLNonQuery(sqlstring_HST, Nothing, "")
                        Protokoll.WriteEntry(sqlstring_HST, ProtokollStufe.PRO_Variablen)
                        übertragene_HST_Adressnummern.Add(ArtikelHerstellerAdresseNummer)
                    Else
                        Protokoll.WriteEntry("Die Herstelleradressnummer: " & ArtikelHerstellerAdresseNummer & "(" & BPShopID_HST & ") ist bereits für die Bearbeitung vorgemerkt.", ProtokollStufe.PRO_Variablen)
                    End If
                End If

                ' Loads the address fields for formulas, with dummy values when the address was
                ' not found.
                LL_GetVariables_From_BP("ARTIKEL_HSTADRNR_ADRESSEN", "ARTIKEL_HSTADRNR_ADRESSEN", False, BenötigteVariablen_1, DummyDaten, False)

            End If


            'Bestelleingang
            If InStr(BenötigteVariablen.ToUpper(), "BESTELLEINGANG") > 0 Then
                Protokoll.WriteEntryProcedure("Bestelleingangdaten werden geladen.", ProtokollStufe.PRO_Variablen)
                DummyDaten = False
                If BPBestelleingang.IsRanged Then BPBestelleingang.CancelRange()
                BPBestelleingang.Indices("ArtNr").Select()
                BPBestelleingang.SetKey()
                BPBestelleingang.Fields("ArtNr").AsString = Artikelnummer
                BPBestelleingang.KeyFieldCount = 1
                If BPBestelleingang.GotoKey = False Then
                    Protokoll.WriteEntry("Zu dieser Artikelnummer wurde kein Bestelleingang gefunden. Der nächste Wareneingang kann nicht ermittelt werden. Dummy Werte (1.1.2200) werden verwendet.")
                    DummyDaten = True
                End If
                LL_GetVariables_From_BP("ARTIKEL_BESTELLEINGANG", "ARTIKEL_BESTELLEINGANG", False, BenötigteVariablen_1, DummyDaten, False)
            End If
            ' Artikelzusätze: die Formeln für Referenzen und Zubehör (z.B. ARTIKELZUSAETZE.GrpBez)
            ' werden auch beim Artikel selbst ausgewertet - mit dem ersten Zusatz, in dem er steht.
            BPArtikelZusaetze.Indices("ZArtNr").Select()
            BPArtikelZusaetze.SetKey()
            BPArtikelZusaetze.Fields("ZArtNr").AsString = Artikelnummer
            BPArtikelZusaetze.KeyFieldCount = 1
            LL_GetVariables_From_BP("ARTIKELZUSAETZE", "ARTIKELZUSAETZE", False, Nothing, Not BPArtikelZusaetze.GotoKey, False)

            ' Stock data is loaded for each configured main store whose prefixed variable name
            ' appears in the joined list. BPLager is searched by store number and article number
            ' together, and dummy data is used when that pair does not exist.
            If BenötigteVariablen.Contains("ARTIKEL_LAGER") Then
                For Each Stammlagerliste As String In BPLager_Stammlagerliste
                    If BenötigteVariablen.Contains("ARTIKEL_LAGER_" & Stammlagerliste) Then
                        Protokoll.WriteEntryProcedure("Stammlagerdaten: " & Stammlagerliste.ToUpper & " werden geladen.", ProtokollStufe.PRO_Variablen)
                        'Stammlagerdaten definieren
                        BPLager.First()
                        BPLager.Indices("LagNr").Select()
                        BPLager.SetKey()
                        BPLager_LagNR.AsString = Stammlagerliste
                        BPLager_ArtNR.AsString = Artikelnummer

                        If BPLager.GotoKey = True Then
                            DummyDaten = False
                        Else
                            DummyDaten = True

                            Meldung = "Bei diesem Artikel gibt es kein Stammlager: " & Stammlagerliste
                            Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Einsprung)
                        End If
                        LL_GetVariables_From_BP("LAGER" & Stammlagerliste, "ARTIKEL_LAGER_" & Stammlagerliste, False, BenötigteVariablen_1, DummyDaten, False)

                    End If
                Next
            End If

            If InStr(BenötigteVariablen.ToUpper(), "MANDANT") > 0 Then
                Try

                    'Steuersatz laden
                    Protokoll.WriteEntryProcedure("Steuersatzdaten werden geladen.", ProtokollStufe.PRO_Variablen)
                    DummyDaten = False
                    If BPMandant_Ust.IsRanged Then BPMandant_Ust.CancelRange()
                    BPMandant_Ust.Indices("NR").Select()
                    BPMandant_Ust.SetKey()
                    ' The tax key is read from the article as text and converted with Val, so an
                    ' empty or non-numeric key becomes 0; for example "3" looks up tax key 3. Any
                    ' error in this block is swallowed and the tax variables are then not loaded.
                    BPMandant_Ust.Fields("StSchl").AsInteger = CInt(Val(StringNOTDBNull(BPARTIKEL_STSCHL.Text, "")))
                    If BPMandant_Ust.GotoKey = False Then
                        Protokoll.WriteEntry("Kein Steuerschlüssel (" & StringNOTDBNull(BPARTIKEL_STSCHL.Text, "") & ") gefunden. Dummy Werte (0) werden verwendet.")
                        DummyDaten = True

                    End If

                    LL_GetVariables_From_BP("ARTIKEL_STSCHL_MANDANT_UST", "ARTIKEL_STSCHL_MANDANT_UST", False, BenötigteVariablen_1, DummyDaten, False)
                Catch
                End Try
            End If

            'Einheit festlegen
            If BenötigteVariablen.Contains("MANDANT_EINH") Then
                Protokoll.WriteEntryProcedure("Mandant --> Einheiten werden geladen.", ProtokollStufe.PRO_Variablen)
                DummyDaten = True
                BPMandant_Einh.First()
                BPMandant_Einh.Indices("KuBez").Select()
                BPMandant_Einh.SetKey()
                BPMandant_Einh.Fields("Kubez").AsString = StringNOTDBNull(BPARTIKEL_EINH.Text, "")
                If BPMandant_Einh.GotoKey = True Then
                    DummyDaten = False
                Else
                    Meldung = "Kein Einheit zu diesem Artikel hinterlegt - Dummy-Daten werden verwendet."
                    Protokoll.WriteErrorEntry(Meldung)
                End If
                LL_GetVariables_From_BP("MANDANT_EINH", "ARTIKEL_MANDANT_EINH", False, BenötigteVariablen_1, DummyDaten, False)
            End If


            'die Artikelvarianten der Preise innerhalb der Mappe definieren

            Dim BGW_Text As String = "Keine Microtech Varianten ("
            ' For each enabled price variant whose variable is referenced, the variant record is
            ' looked up by the number stored in the article field VgbAusPVar<n>, with -1 when that
            ' field is null. Variant numbers that are not found are appended to BGW_Text with a
            ' trailing comma, for example "(2,4," when variants 2 and 4 are missing.
            For Stufe = 1 To BPAnzahl_freigeschalteter_Artikelvarianten
                If InStr(BenötigteVariablen.ToUpper(), "MANDANT_ARTAP" & Stufe.ToString) > 0 Then
                    Try

                        DummyDaten = False

                        'Hier ist es nicht der Preiscode sondern die Nummer
                        If BPMandant_ArtAP.IsRanged Then BPMandant_ArtAP.CancelRange()
                        BPMandant_ArtAP.Indices("NR").Select()
                        BPMandant_ArtAP.SetKey()
                        BPMandant_ArtAP.Fields("Nr").AsInteger = IntegerNotDBNull(BPArtikel.Fields("VgbAusPVar" & CStr(Stufe)).Value, -1)
                        If BPMandant_ArtAP.GotoKey = False Then
                            BGW_Text = BGW_Text & Stufe.ToString & ","
                            DummyDaten = True
                        End If
                        LL_GetVariables_From_BP("ARTIKEL_MANDANT_ARTAP" & Stufe.ToString, "ARTIKEL_MANDANT_ARTAP" & Stufe.ToString, False, BenötigteVariablen_1, DummyDaten, False)
                    Catch

                    End Try
                End If
            Next


            'die möglichen Lieferanten werden in die variablendefinition geschrieben.
            If BenötigteVariablen.Contains("ARTIKELLIEFERANTEN") Then
                Protokoll.WriteEntryProcedure("Artikellieferant-Daten werden geladen.", ProtokollStufe.PRO_Variablen)
                DummyDaten = True
                BPArtikelLieferanten.First()
                BPArtikelLieferanten.Indices("ArtNrAdrNr").Select()
                BPArtikelLieferanten.SetKey()
                BPArtikelLieferanten.Fields("ArtNr").AsString = Artikelnummer.ToUpper()
                BPArtikelLieferanten.KeyFieldCount = 1
                If BPArtikelLieferanten.GotoKey = True Then
                    While BPArtikelLieferanten.Eof = False And StringNOTDBNull(BPArtikelLieferanten.Fields("ArtNr").Text, "") = Artikelnummer.ToUpper()
                        If BooleanNotDBnull(BPArtikelLieferanten.Fields("StdKz").Value, False) = True Then
                            DummyDaten = False
                            Exit While
                        End If
                        BPArtikelLieferanten.Next()
                    End While
                End If
                LL_GetVariables_From_BP("ARTIKELLIEFERANTEN", "ARTIKELLIEFERANTEN", False, BenötigteVariablen_1, DummyDaten, False)
            End If

            'Warengruppendatensatz und Warengruppeneinträge laden, wenn dies für die Attribute / Filter benötigt wird bzw.
            'wenn es im versendeten Stringszuweisungsfeld gefordert wird.
            If ArtikelAttribute_Zuweisung.ToUpper.Contains("WARENGRUPPEN") = True Or BenötigteVariablen.Contains("WARENGRUPPEN") Then
                DummyDaten = True
                boolvar = False
                Langtext = StringNOTDBNull(BPArtikel.Fields("WgrNr").Text, "")
                If Langtext <> "" Then
                    BPWarengruppen.First()
                    BPWarengruppen.Indices("Nr").Select()
                    BPWarengruppen.SetKey()
                    BPWarengruppen.Fields("WgrNr").AsString = Langtext

                    If BPWarengruppen.GotoKey = True Then
                        boolvar = True
                        DummyDaten = False
                    End If

                    If boolvar = False Then
                        Meldung = "Keine Warengruppe zu diesem Artikel hinterlegt - Dummy-Daten werden verwendet."
                        Protokoll.WriteErrorEntry(Meldung)
                    End If
                Else
                    Meldung = "Keine Warengruppe zu diesem Artikel hinterlegt - Dummy-Daten werden verwendet."
                    Protokoll.WriteErrorEntry(Meldung)
                End If
                LL_GetVariables_From_BP("WARENGRUPPEN", "WARENGRUPPEN", False, BenötigteVariablen_1, DummyDaten, False)
                Protokoll.WriteEntry("Die Felder der Warengruppe für die Attribute / Filter des Artikels wurden geladen", ProtokollStufe.PRO_Warnung)
            Else
                Protokoll.WriteEntry("Für das Setzen der Filter sind keine Warengruppen notwendig", ProtokollStufe.PRO_Variablen)
            End If

            ' A trailing comma means at least one variant number was missing; it is replaced by
            ' the closing text and logged once per article.
            If BGW_Text.EndsWith(",") Then
                BGW_Text = Strings.Left(BGW_Text, BGW_Text.Length - 1)
                BGW_Text += ") gefunden. Leere Werte wurden verwendet."
                Protokoll.WriteEntry(BGW_Text, ProtokollStufe.PRO_Warnung)
            End If


            'wenn die ID schon im Shop vergeben wurde - erkennt man - wenn im Shop schon eine ID vorhanden
            'ist.
            sqlstring_OX = "Select OXID from oxarticles where oxarticles.oxartnum='" & MySQLText(Artikelnummer.ToString) & "';"

            ' The shop lookup by article number decides between insert and update. N with an
            ' existing OXID becomes an update: the OXID is stored in BP (without UseIDCrypto), the
            ' sync row becomes C and sync_o_articles is reset to '0'. N without OXID is a new
            ' article, and so is C without OXID. C with OXID is an update, and the BP selection
            ' field is corrected when it differs.
            ID = MySQLGetStringVALUE(sqlstring_OX).Trim
            If dzeile("CHANGE").ToString = "N" Then
                'Beim Initialabgleich kann es vorkommen, dass die Artikel zunächst ohne oxid gesucht werden und dann in den einen
                'Test der vorhandenen Artikel zugewiesen werden.
                If ID <> "" Then
                    'hat schon eine OXID - muss geändert werden.
                    'Es handelt sich um einen geänderten Artikel und nicht um einen neuen
                    If UseIDCrypto = False Then
                        mdlBPNext.BPCheckVarFlags_IndivSelektionen(Artikelnummer)
                        Datumswert = DateNOTDBNull(BPArtikel.Fields("LtzAend").Value, New Date(1900, 1, 1))
                        Try

                            If BPArtikel_Edit() = "" Then
                                BPArtikel.Fields(BPARTSelWshopIDFeld).Text = ID
                                BPArtikel.SetupLtzAendDat(Datumswert)
                                BPArtikel.Post()
                            Else
                                GoTo letzteZeile
                            End If
                        Catch ex As Exception
                            Meldung = "(EDIT1) Es gab einen Fehler beim Versuch die OXID in das Selektionsfeld: " & BPARTSelWshopIDFeld & " beim Artikel zu schreiben: " & ex.Message
                            mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)

                        End Try

                    End If
                    sqlstring = "Update Sync_N_Artikel set WSHOPID = '" & FBText(ID) & "', change='C' where ARTNR = '" & FBText(Artikelnummer) & "';"
                    FBExecuteSQLNonQuery(sqlstring, Nothing, "")
                    sqlstring = "Update SYNC_O_ARTICLES set change=0 where oxartnum='" & FBText(Artikelnummer) & "';"
                    FBExecuteSQLNonQuery(sqlstring, Nothing, "")
                    Protokoll.WriteEntryProcedure("Der Artikel wurde zunächst als neu erkannt - wird nun aber nur geändert, weil doch nicht neu.", ProtokollStufe.PRO_Variablen)
                    neuanlegen = False
                Else
                    ' Cleared so that the OXID assignment in the field loop supplies the new
                    ' article's ID.
                    ID = ""
                    neuanlegen = True
                    Protokoll.WriteEntryProcedure("Der Artikel wird als neu erkannt.", ProtokollStufe.PRO_Variablen)
                End If
            Else
                If ID = "" Then
                    neuanlegen = True
                    Protokoll.WriteEntryProcedure("Der Artikel wurde als zu ändern erkannt - ist aber doch neu.", ProtokollStufe.PRO_Variablen)
                Else
                    neuanlegen = False
                    'Es handelt sich um einen geänderten Artikel und nicht um einen neuen
                    If UseIDCrypto = False Then
                        If ID <> StringNOTDBNull(BPArtikel.Fields(BPARTSelWshopIDFeld).Text, "") Then
                            mdlBPNext.BPCheckVarFlags_IndivSelektionen(Artikelnummer)
                            Datumswert = DateNOTDBNull(BPArtikel.Fields("LtzAend").Value, New Date(1900, 1, 1))
                            Try
                                If BPArtikel_Edit() = "" Then
                                    BPArtikel.SetupLtzAendDat(Datumswert)
                                    BPArtikel.Fields(BPARTSelWshopIDFeld).Text = ID
                                    BPArtikel.Post()
                                Else
                                    GoTo letzteZeile
                                End If
                            Catch ex As Exception
                                Meldung = "(EDIT2) Es gab einen Fehler beim Versuch die OXID in das Selektionsfeld: " & BPARTSelWshopIDFeld & " beim Artikel zu schreiben: " & ex.Message
                                mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        End If
                        Protokoll.WriteEntryProcedure("Der Artikel wird geändert", ProtokollStufe.PRO_Variablen)
                    End If
                End If
            End If

            'hier erfolgt die Belegung der Datenbank "oxarctiles"
            MySQLParameterHashtable.Clear()

            ' For new articles the column list and the values are built in two parallel strings
            ' and joined after the loop; for updates, "column=value," pairs are appended directly
            ' to the statement text.
            If neuanlegen = True Then
                sqlstring_OX = "Insert into oxarticles ("
                sqlstring_VALUES = ""

                sqlstring_Head2 = "Insert into oxartextends ("
                sqlstring_VALUES2 = ""

            Else
                sqlstring_OX = "Update oxarticles set "
                sqlstring_Head2 = "Update oxartextends set "

            End If

            'jetzt werden die Änderungsdefinitionen der Datenbereiche geladen
            TempShopIDHashset.Clear()


            For Each dzeile2 In FBDataset.Tables("FeldzuweisungenArticles").Rows
                Feldname = dzeile2("Feldname").ToString
                ' Fields marked FELDNOUPDATE are written only when the article is created; on
                ' updates they keep their shop value.
                If dzeile2("FELDNOUPDATE").ToString.ToUpper = "TRUE" And neuanlegen = False Then
                    Protokoll.WriteEntryProcedure("Feldname: " & Feldname & " wird bearbeitet - der Artikel ist nicht neu und das Feld soll nicht aktualisiert werden.", ProtokollStufe.PRO_Variablen)
                    GoTo nächstesFeld
                Else
                    Protokoll.WriteEntryProcedure("Feldname: " & Feldname & " wird bearbeitet.", ProtokollStufe.PRO_Variablen)
                End If
                Select Case dzeile2("FeldTyp").ToString.ToUpper
                    Case "DOUBLE"
                        scaleprice = 0.0
                        Try
                            ' DOUBLE values are formatted in the current culture and any comma is
                            ' replaced by a dot for the SQL literal; for example 12,5 becomes
                            ' 12.5. An evaluation error skips only this field.
                            scaleprice = DoubleNOTDBNull(LL.EvaluateExpression(dzeile2("Feldzuweisung").ToString(), True), 0.0)
                        Catch ex As Exception
                            Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbCrLf
                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & dzeile2("FeldTyp").ToString() & vbCrLf
                            Meldung = Meldung & "Die Zuweisung lautet: *" & dzeile2("Feldzuweisung").ToString() & "*" & vbCrLf
                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                            Protokoll.WriteErrorEntry(Meldung)
                            GoTo nächstesFeld
                        End Try

                        If neuanlegen = True Then
                            Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                Case "OXARTICLES"
                                    sqlstring_OX = sqlstring_OX & Feldname & ","
                                    sqlstring_VALUES = sqlstring_VALUES & Replacestr(scaleprice.ToString, ",", ".") & ","
                                Case "OXARTEXTENDS"
                                    sqlstring_Head2 = sqlstring_Head2 & Feldname & ","
                                    sqlstring_VALUES2 = sqlstring_VALUES2 & Replacestr(scaleprice.ToString, ",", ".") & ","
                                Case "OXOBJECT2SEODATA"
                                    ' Hashtable.Add throws on a duplicate key, so each Feldname
                                    ' may reach the SEO table only once per article.
                                    MySQLParameterHashtable.Add(Feldname, scaleprice)
                            End Select
                            Protokoll.WriteEntryProcedure(dzeile2("Zieltabelle").ToString.ToUpper & "(neu):" & Feldname & ":" & scaleprice.ToString, CInt(dzeile2("PROTOKOLLSTUFE")))
                        Else
                            Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                Case "OXARTICLES"
                                    sqlstring_OX = sqlstring_OX & Feldname & "=" & Replacestr(scaleprice.ToString, ",", ".") & ","
                                Case "OXARTEXTENDS"
                                    sqlstring_Head2 = sqlstring_Head2 & Feldname & "=" & Replacestr(scaleprice.ToString, ",", ".") & ","
                                Case "OXOBJECT2SEODATA"
                                    MySQLParameterHashtable.Add(Feldname, scaleprice)
                            End Select
                            Protokoll.WriteEntryProcedure(dzeile2("Zieltabelle").ToString.ToUpper & "(update):" & Feldname & ":" & scaleprice.ToString, CInt(dzeile2("PROTOKOLLSTUFE")))
                        End If
                    Case "BOOLEAN"
                        boolvar = False
                        Try
                            ' Booleans are written as unquoted 1 or 0. A missing or null result
                            ' counts as False, and an evaluation error skips the field.
                            boolvar = BooleanNotDBnull(LL.EvaluateExpression(dzeile2("Feldzuweisung").ToString(), True), False)
                        Catch ex As Exception
                            Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbCrLf
                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & dzeile2("FeldTyp").ToString() & vbCrLf
                            Meldung = Meldung & "Die Zuweisung lautet: *" & dzeile2("Feldzuweisung").ToString() & "*" & vbCrLf
                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                            Protokoll.WriteErrorEntry(Meldung)

                            GoTo nächstesFeld
                        End Try
                        If neuanlegen = True Then
                            Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                Case "OXARTICLES"
                                    sqlstring_OX = sqlstring_OX & Feldname & ","
                                    If boolvar = True Then
                                        sqlstring_VALUES = sqlstring_VALUES & "1," 'nicht in einfachen Hochkommata!!
                                        Protokoll.WriteEntryProcedure("OXARTICLES(neu):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    Else
                                        sqlstring_VALUES = sqlstring_VALUES & "0," 'nicht in einfachen Hochkommata
                                        Protokoll.WriteEntryProcedure("OXARTICLES(neu):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    End If
                                Case "OXARTEXTENDS"
                                    sqlstring_Head2 = sqlstring_Head2 & Feldname & ","
                                    If boolvar = True Then
                                        sqlstring_VALUES2 = sqlstring_VALUES2 & "1," 'nicht in einfachen Hochkommata
                                        Protokoll.WriteEntryProcedure("OXARTEXTENDS(neu):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    Else
                                        sqlstring_VALUES2 = sqlstring_VALUES2 & "0," 'nicht in einfachen Hochkommata
                                        Protokoll.WriteEntryProcedure("OXARTEXTENDS(neu):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    End If
                                Case "OXOBJECT2SEODATA"
                                    If boolvar = True Then
                                        MySQLParameterHashtable.Add(Feldname, 1)
                                        Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(neu):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    Else
                                        MySQLParameterHashtable.Add(Feldname, 0)
                                        Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(neu):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    End If
                            End Select
                        Else
                            Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                Case "OXARTICLES"
                                    If boolvar = True Then
                                        sqlstring_OX = sqlstring_OX & Feldname & "=1,"
                                        Protokoll.WriteEntryProcedure("OXARTICLES(update):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    Else
                                        sqlstring_OX = sqlstring_OX & Feldname & "=0,"
                                        Protokoll.WriteEntryProcedure("OXARTICLES(update):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    End If
                                Case "OXARTEXTENDS"
                                    If boolvar = True Then
                                        sqlstring_Head2 = sqlstring_Head2 & Feldname & "=1,"
                                        Protokoll.WriteEntryProcedure("OXARTEXTENDS(update):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    Else
                                        sqlstring_Head2 = sqlstring_Head2 & Feldname & "=0,"
                                        Protokoll.WriteEntryProcedure("OXARTEXTENDS(update):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    End If
                                Case "OXOBJECT2SEODATA"
                                    If boolvar = True Then
                                        MySQLParameterHashtable.Add(Feldname, 1)
                                        Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(update):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    Else
                                        MySQLParameterHashtable.Add(Feldname, 0)
                                        Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(update):" & Feldname & ":" & CStr(boolvar), CInt(dzeile2("PROTOKOLLSTUFE")))
                                        GoTo nächstesFeld
                                    End If
                            End Select
                        End If
                    Case "INTEGER"
                        anzahl = 0
                        Try
                            ' INTEGER results default to 0 when null and are written unquoted.
                            anzahl = IntegerNotDBNull(LL.EvaluateExpression(dzeile2("Feldzuweisung").ToString(), True), 0)
                        Catch ex As Exception
                            Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbCrLf
                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & dzeile2("FeldTyp").ToString() & vbCrLf
                            Meldung = Meldung & "Die Zuweisung lautet: *" & dzeile2("Feldzuweisung").ToString() & "*" & vbCrLf
                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                            Protokoll.WriteErrorEntry(Meldung)
                            GoTo nächstesFeld
                        End Try

                        If neuanlegen = True Then
                            Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                Case "OXARTICLES"
                                    sqlstring_OX = sqlstring_OX & Feldname & ","
                                    sqlstring_VALUES = sqlstring_VALUES & anzahl.ToString & ","
                                Case "OXARTEXTENDS"
                                    sqlstring_Head2 = sqlstring_Head2 & Feldname & ","
                                    sqlstring_VALUES2 = sqlstring_VALUES2 & anzahl.ToString & ","
                                Case "OXOBJECT2SEODATA"
                                    MySQLParameterHashtable.Add(Feldname, anzahl)
                            End Select
                            Protokoll.WriteEntryProcedure(dzeile2("Zieltabelle").ToString.ToUpper & "(neu):" & Feldname & ":" & anzahl.ToString, CInt(dzeile2("PROTOKOLLSTUFE")))
                        Else
                            Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                Case "OXARTICLES"
                                    sqlstring_OX = sqlstring_OX & Feldname & "=" & anzahl.ToString & ","
                                Case "OXARTEXTENDS"
                                    sqlstring_Head2 = sqlstring_Head2 & Feldname & "=" & anzahl.ToString & ","
                                Case "OXOBJECT2SEODATA"
                                    MySQLParameterHashtable.Add(Feldname, anzahl)
                            End Select
                            Protokoll.WriteEntryProcedure(dzeile2("Zieltabelle").ToString.ToUpper & "(update):" & Feldname & ":" & anzahl.ToString, CInt(dzeile2("PROTOKOLLSTUFE")))
                        End If

                    Case "DATE", "TIMESTAMP"
                        Datumswert = CDate("01.01.1900")

                        Try
                            ' Dates fall back to the 1900 default when null. That default is
                            ' written as '0000-00-00'; other dates use the format yyyy.MM.dd
                            ' HH:mm:ss.
                            Datumswert = DateNOTDBNull(LL.EvaluateExpression(dzeile2("Feldzuweisung").ToString(), True), New DateTime(1900, 1, 1))

                        Catch ex As Exception
                            Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbCrLf
                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & dzeile2("FeldTyp").ToString() & vbCrLf
                            Meldung = Meldung & "Die Zuweisung lautet: *" & dzeile2("Feldzuweisung").ToString() & "*" & vbCrLf
                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                            Protokoll.WriteErrorEntry(Meldung)
                            GoTo nächstesFeld
                        End Try
                        If Feldname.ToUpper = "OXTIMESTAMP" Then
                            ' The OXTIMESTAMP value becomes the ltzaend stored in sync_o_articles
                            ' for this article.
                            LTZArtikel = Datumswert
                        End If

                        If neuanlegen = True Then
                            Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                Case "OXARTICLES"
                                    sqlstring_OX = sqlstring_OX & Feldname & ","
                                    If Datumswert = CDate("01.01.1900") Then
                                        sqlstring_VALUES = sqlstring_VALUES & "'0000-00-00'" & ","
                                    Else
                                        sqlstring_VALUES = sqlstring_VALUES & "'" & Format(Datumswert, "yyyy.MM.dd HH:mm:ss") & "'" & ","
                                    End If

                                Case "OXARTEXTENDS"
                                    sqlstring_Head2 = sqlstring_Head2 & Feldname & ","
                                    If Datumswert = CDate("01.01.1900") Then
                                        sqlstring_VALUES2 = sqlstring_VALUES2 & "'0000-00-00'" & ","
                                    Else
                                        sqlstring_VALUES2 = sqlstring_VALUES2 & "'" & Format(Datumswert, "yyyy.MM.dd HH:mm:ss") & "'" & ","
                                    End If

                                Case "OXOBJECT2SEODATA"
                                    If Datumswert = CDate("01.01.1900") Then
                                        MySQLParameterHashtable.Add(Feldname, "0000-00-00")
                                    Else
                                        MySQLParameterHashtable.Add(Feldname, Datumswert)
                                    End If
                            End Select
                            Protokoll.WriteEntryProcedure(dzeile2("Zieltabelle").ToString.ToUpper & "(neu):" & Feldname & ":" & Format(Datumswert, "yyyy.MM.dd HH:mm:ss"), CInt(dzeile2("PROTOKOLLSTUFE")))
                        Else
                            Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                Case "OXARTICLES"
                                    If Datumswert = CDate("01.01.1900") Then
                                        sqlstring_OX = sqlstring_OX & Feldname & "='0000-00-00',"
                                    Else
                                        sqlstring_OX = sqlstring_OX & Feldname & "='" & Format(Datumswert, "yyyy.MM.dd HH:mm:ss") & "',"
                                    End If

                                Case "OXARTEXTENDS"
                                    If Datumswert = CDate("01.01.1900") Then
                                        sqlstring_Head2 = sqlstring_Head2 & Feldname & "='0000-00-00',"
                                    Else
                                        sqlstring_Head2 = sqlstring_Head2 & Feldname & "='" & Format(Datumswert, "yyyy.MM.dd HH:mm:ss") & "',"
                                    End If

                                Case "OXOBJECT2SEODATA"
                                    If Datumswert = CDate("01.01.1900") Then
                                        MySQLParameterHashtable.Add(Feldname, "0000-00-00")
                                    Else
                                        MySQLParameterHashtable.Add(Feldname, Datumswert)
                                    End If
                            End Select
                            Protokoll.WriteEntryProcedure(dzeile2("Zieltabelle").ToString.ToUpper & "(update):" & Feldname & ":" & Format(Datumswert, "yyyy.MM.dd HH:mm:ss"), CInt(dzeile2("PROTOKOLLSTUFE")))
                        End If

                    Case Else
                        BPShopID = ""
                        'handelt es sich um die OXID = technische ID
                        If (Feldname.ToUpper = "OXID") And UseIDCrypto = True Then
                            BPShopID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL, mdlAllgemein.LongNotDBNull(BPArtikel.Fields("ID").Value, 0L), IDCrypto, 1)
                        Else
                            Try
                                BPShopID = mdlAllgemein.Replacestr(mdlAllgemein.StringNOTDBNull(LL.EvaluateExpression(dzeile2("Feldzuweisung").ToString(), True), ""), "¶", vbCrLf)
                            Catch ex As Exception
                                Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbCrLf
                                Meldung = Meldung & "Das Zielfeld ist vom Typ: " & dzeile2("FeldTyp").ToString() & vbCrLf
                                Meldung = Meldung & "Die Zuweisung lautet: *" & dzeile2("Feldzuweisung").ToString() & "*" & vbCrLf
                                Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                                GoTo nächstesFeld
                            End Try
                        End If
                        ' Fields flagged HTML are converted from RTF to HTML; HTML_SCHRIFTART
                        ' decides whether the font flag passed to ConvertRTF2HTML is "TRUE" or
                        ' "FALSE".
                        If dzeile2("HTML").ToString.ToUpper = "TRUE" Then
                            If dzeile2("HTML_SCHRIFTART").ToString.ToUpper = "TRUE" Then
                                BPShopID = ConvertRTF2HTML(BPShopID, "TRUE")
                            Else
                                BPShopID = ConvertRTF2HTML(BPShopID, "FALSE")
                            End If
                        End If
                        ' Doubles single quotes for the string literals built below. The SEO
                        ' values go in as command parameters, so they are stored with single
                        ' quotes again.
                        BPShopID = Replacestr(BPShopID, "'", "''")

                        ' The OXID formula supplies the ID only while none is known, which is the
                        ' case for new articles; for updates the OXID found in the shop stays in
                        ' force.
                        If Feldname.ToUpper = "OXID" AndAlso (BPShopID <> ID And ID = "") Then ID = BPShopID
                        ' OXPARENTID's formula yields the parent's article number, which is
                        ' replaced by the parent's shop ID while ID_Hauptart keeps the number for
                        ' the variant updates later. A parent number that does not exist in BP
                        ' stops the whole run.
                        If Feldname.ToUpper = "OXPARENTID" Then
                            ID_Hauptart = BPShopID
                            If ID_Hauptart <> "" Then
                                mdlAllgemein.Protokoll.WriteEntryProcedure("Hauptartikelnummer: " & ID_Hauptart & " wird gesucht.", ProtokollStufe.PRO_Warnung)
                                BPArtikel2.Indices("Nr").Select()
                                BPArtikel2.SetKey()
                                BPArtikel2_ArtNr.AsString = ID_Hauptart
                                If BPArtikel2.GotoKey() = False Then
                                    Meldung = "Gravierendes Problem - es soll die Artikelnummer: " & ID_Hauptart & " als Hauptartikel gefunden werden - die gibt es aber nicht."
                                    mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                                    strukt_BGW_Progress.Art = BGWProgressArt.FEHLER
                                    strukt_BGW_Progress.Meldung = Meldung
                                    BGW.ReportProgress(0, strukt_BGW_Progress)
                                    Exit Sub
                                Else
                                    'der Umweg über die Artikelnummer ist notwendig, weil ID im Satzmerkmal 0 das Feld ARTNR ist und im Satzmerkmal 7 die ID
                                    If UseIDCrypto = False Then
                                        BPShopID_HA = StringNOTDBNull(BPArtikel2.Fields(BPARTSelWshopIDFeld).Text, "")
                                        ID_Hauptart_BP = StringNOTDBNull(BPArtikel2.Fields("ID").Value, "")
                                        ' Without UseIDCrypto, a parent whose stored shop ID is
                                        ' empty or shorter than 32 characters gets a new GUID
                                        ' written to its selection field; if that write fails, the
                                        ' variant is skipped.
                                        If BPShopID_HA = "" Or BPShopID_HA.Length < 32 Then
                                            mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                                            Meldung = "Beim Artikel " & Artikelnummer & " ist der Hauptartikel: " & ID_Hauptart & " hinterlegt zu dem aber keine OXID hinterlegt ist."
                                            strukt_BGW_Progress.Art = BGWProgressArt.FEHLER
                                            strukt_BGW_Progress.Meldung = Meldung
                                            BGW.ReportProgress(0, strukt_BGW_Progress)
                                            mdlAllgemein.Protokoll.WriteErrorEntry("Der Artikel wurde angepasst.Das Selektionsfeld, in dem die OXID drin stehen müsste ist: " & BPARTSelWshopIDFeld)
                                            Try
                                                BPShopID_HA = Guid.NewGuid.ToString().Replace("-", "")
                                                BPArtikel2_Edit()
                                                BPArtikel2.Fields(BPARTSelWshopIDFeld).Text = BPShopID_HA
                                                BPArtikel2.Post()
                                            Catch ex As Exception
                                                mdlAllgemein.Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch beim Hauptartikel: " & ID_Hauptart & " eine OXID im Selektionsfeld: " & BPARTSelWshopIDFeld & " zu hinterlegen: " & ex.Message)
                                                mdlAllgemein.Protokoll.WriteErrorEntry("Der Artikel wird übersprungen.")
                                                GoTo letzteZeile
                                            End Try
                                        End If
                                    Else
                                        BPShopID_HA = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL2, LongNotDBNull(BPArtikel2.Fields("ID").Value, 0L), IDCrypto, 1)
                                        ID_Hauptart_BP = StringNOTDBNull(BPArtikel2.Fields("ID").Value, "")
                                    End If
                                    BPShopID = Replacestr(BPShopID_HA, "'", "''")
                                End If
                            End If
                        End If

                        ' The manufacturer column always receives the ID resolved in the
                        ' manufacturer step, regardless of its formula result.
                        If Feldname.ToUpper = "OXMANUFACTURERID" Then BPShopID = Replacestr(BPShopID_HST, "'", "''")
                        'wenn ein Bild hochgeladen wurde, dann muss das Bild zunächst hochgeladen werden und der umbenannte Bildname
                        'aus der OXID zurückgegeben werden.

                        If Feldname.ToUpper.StartsWith("OXTHUMB") Or Feldname.ToUpper.StartsWith("OXICON") Or Feldname.ToUpper.StartsWith("OXPIC") Then

                            ' Picture columns need a value of at least seven characters starting
                            ' with "(BLOB)". Mid from position 7 strips those six characters, for
                            ' example "(BLOB)Bild1" leaves "Bild1", before BPBildnameKorrektur
                            ' adjusts the name. Shorter values skip the column, so an existing
                            ' shop picture name is left as it is.
                            If BPShopID.Trim.Length >= 7 Then
                                If QuickUpdateNoPictures = True And neuanlegen = False Then
                                    Meldung = "QuickUpdate: Bilder sollen nicht geprüft werden."
                                    Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
                                    GoTo nächstesFeld
                                Else
                                    If BPShopID.ToUpper.StartsWith("(BLOB)") = False Then

                                        Protokoll.WriteErrorEntry("Falsche Zuweisung beim Feld: " & Feldname & " - die Feldzuweisung fängt nicht mit einem Bildfeld aus büro+ an.")
                                        GoTo nächstesFeld
                                    Else
                                        BPShopID = Mid(BPShopID, 7)
                                        BPShopID = BPBildnameKorrektur(BPShopID, False)
                                        TempString_Middleval = BPShopID
                                        ' Inline upload returns the stored file name. "FEHLER" is
                                        ' logged, shown in the status grid and turned into an
                                        ' empty name, and "EMPTY" also becomes empty. In queue
                                        ' mode the job is recorded with the article number and
                                        ' current ID instead.
                                        If FTPUsequeue = False Then
                                            BPShopID = OXID_UPLOAD_IMAGE(BPTabellenname_Auswahl.ARTIKEL, Feldname, TempString_Middleval, dzeile2("Feldzuweisung").ToString)
                                            If BPShopID = "FEHLER" Then
                                                Meldung = "Beim Upload von Artikelbildern ist ein Fehler aufgetreten - Protokoll prüfen!"
                                                Protokoll.WriteEntryProcedure(Meldung)
                                                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                                                BPShopID = ""
                                            End If
                                            If BPShopID = "EMPTY" Then
                                                BPShopID = ""
                                            End If
                                        Else
                                            FTPInsertQueue(BPTabellenname_Auswahl.ARTIKEL, Feldname, TempString_Middleval, dzeile2("Feldzuweisung").ToString, Artikelnummer, "", ID)
                                            BPShopID = TempString_Middleval & ".jpg"
                                        End If

                                    End If
                                End If
                            Else
                                GoTo nächstesFeld
                            End If
                        End If

                        ' SCO_ZIELSHOP is not a shop column: its value is parsed into the set of
                        ' target shop IDs later passed to Ox2Shop.
                        If Feldname.ToUpper = "SCO_ZIELSHOP" Then
                            TempShopIDHashset = String2HashsetOfInteger(BPShopID)
                        Else
                            If neuanlegen = True Then
                                Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                    Case "OXARTICLES"
                                        sqlstring_OX = sqlstring_OX & Feldname & ","
                                        ' Backslashes are doubled for the MySQL literal. The SEO
                                        ' values skip both kinds of escaping because they go in as
                                        ' parameters, so the doubled quotes are undone for them.
                                        sqlstring_VALUES = sqlstring_VALUES & "'" & BPShopID.Replace("\", "\\") & "',"
                                    Case "OXARTEXTENDS"
                                        sqlstring_Head2 = sqlstring_Head2 & Feldname & ","
                                        sqlstring_VALUES2 = sqlstring_VALUES2 & "'" & BPShopID.Replace("\", "\\") & "',"
                                    Case "OXOBJECT2SEODATA"
                                        MySQLParameterHashtable.Add(Feldname, BPShopID.Replace("''", "'"))
                                End Select
                                Protokoll.WriteEntryProcedure(dzeile2("Zieltabelle").ToString.ToUpper & "(neu):" & Feldname & ":" & BPShopID, CInt(dzeile2("PROTOKOLLSTUFE")))
                            Else
                                Select Case dzeile2("Zieltabelle").ToString.ToUpper
                                    Case "OXARTICLES"
                                        sqlstring_OX = sqlstring_OX & Feldname & "='" & BPShopID.Replace("\", "\\") & "',"
                                    Case "OXARTEXTENDS"
                                        sqlstring_Head2 = sqlstring_Head2 & Feldname & "='" & BPShopID.Replace("\", "\\") & "',"
                                    Case "OXOBJECT2SEODATA"
                                        MySQLParameterHashtable.Add(Feldname, BPShopID.Replace("''", "'"))
                                End Select
                                Protokoll.WriteEntryProcedure(dzeile2("Zieltabelle").ToString.ToUpper & "(Update):" & Feldname & ":" & BPShopID, CInt(dzeile2("PROTOKOLLSTUFE")))
                            End If
                        End If
                End Select
nächstesFeld:
                ' Checked after each field, including the skipped ones, so a cancel request takes
                ' effect within one field.
                If BGW.CancellationPending = True Then
                    Protokoll.WriteEntryProcedure("Abbruch wurde erkannt...", ProtokollStufe.PRO_Variablen)
                    e.Cancel = True
                    Exit Sub
                End If
            Next

            ' Removes the trailing comma of each list; for example "Insert into oxarticles
            ' (OXID,OXTITLE," becomes "Insert into oxarticles (OXID,OXTITLE".
            If Strings.Right(sqlstring_OX, 1) = "," Then sqlstring_OX = Strings.Left(sqlstring_OX, sqlstring_OX.Length - 1)
            If Strings.Right(sqlstring_VALUES, 1) = "," Then
                sqlstring_VALUES = Strings.Left(sqlstring_VALUES, sqlstring_VALUES.Length - 1)

            End If

            If Strings.Right(sqlstring_Head2, 1) = "," Then sqlstring_Head2 = Strings.Left(sqlstring_Head2, sqlstring_Head2.Length - 1)
            If Strings.Right(sqlstring_VALUES2, 1) = "," Then sqlstring_VALUES2 = Strings.Left(sqlstring_VALUES2, sqlstring_VALUES2.Length - 1)

            If neuanlegen = True Then
                sqlstring_OX = sqlstring_OX & ") values (" & sqlstring_VALUES & ");"
                sqlstring_Head2 = sqlstring_Head2 & ") values (" & sqlstring_VALUES2 & ");"
            Else
                ' Updates target the OXID. An oxartextends row is created first when missing, so
                ' the following UPDATE has a row to change.
                sqlstring_OX = sqlstring_OX & " where OXID='" & ID.Trim() & "';"
                BPShopID = MySQLGetStringVALUE("Select OXID from oxartextends where oxartextends.OXID='" & ID.Trim() & "';")
                If BPShopID = "" Then
                    BPShopID = "insert into oxartextends (OXID) values ('" & ID & "');"
                    MySQLExecuteSQLNonQuery(BPShopID, False)
                End If
                sqlstring_Head2 = sqlstring_Head2 & " where OXID='" & ID.Trim() & "';"
            End If

            Protokoll.WriteEntryProcedure(sqlstring_OX, ProtokollStufe.PRO_Variablen)
            Protokoll.WriteEntryProcedure(sqlstring_Head2, ProtokollStufe.PRO_Variablen)

            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            MySQLExecuteSQLNonQuery(sqlstring_Head2, False)


            '************************************************************
            'Meta-Beschreibungen je Sprache übertragen
            For slocalloop = 0 To 10
                ' Language 0 uses the OXKEYWORDS and OXDESCRIPTION values; languages 1 to 10 use
                ' SCO_OXKEYWORDS_n and SCO_OXDESCRIPTION_n, for example SCO_OXKEYWORDS_3 for
                ' language 3. A language is written only if at least one of its two values exists,
                ' and a missing partner value is stored as an empty string.
                sqlstring_OX = "Insert into oxobject2seodata (oxobjectid,oxshopid,oxlang,oxkeywords,oxdescription) values "
                sqlstring_OX = sqlstring_OX & "(@oxobjectid,@oxshopid,@oxlang,@oxkeywords,@oxdescription);"


                boolvar = False
                If slocalloop = 0 Then
                    'kann es sein, dass beim Hauptartikel die Keywords & description da ist, aber bei den Varianten nicht gefüllt sind.
                    If MySQLParameterHashtable.ContainsKey("OXKEYWORDS") Or MySQLParameterHashtable.ContainsKey("OXDESCRIPTION") Then
                        boolvar = True
                        mysqlcommand = New MySql.Data.MySqlClient.MySqlCommand(sqlstring_OX, MySQLVerbindung)
                        If MySQLParameterHashtable.ContainsKey("OXKEYWORDS") Then
                            mysqlcommand.Parameters.AddWithValue("@OXKEYWORDS", MySQLParameterHashtable("OXKEYWORDS"))
                        Else
                            mysqlcommand.Parameters.AddWithValue("@OXKEYWORDS", "")
                        End If
                        If MySQLParameterHashtable.ContainsKey("OXDESCRIPTION") Then
                            mysqlcommand.Parameters.AddWithValue("@OXDESCRIPTION", MySQLParameterHashtable("OXDESCRIPTION"))
                        Else
                            mysqlcommand.Parameters.AddWithValue("@OXDESCRIPTION", "")
                        End If
                    End If
                Else
                    If MySQLParameterHashtable.ContainsKey("SCO_OXKEYWORDS_" & slocalloop.ToString) Or MySQLParameterHashtable.ContainsKey("SCO_OXDESCRIPTION_" & slocalloop.ToString) Then
                        boolvar = True
                        mysqlcommand = New MySql.Data.MySqlClient.MySqlCommand(sqlstring_OX, MySQLVerbindung)
                        If MySQLParameterHashtable.ContainsKey("SCO_OXKEYWORDS_" & slocalloop.ToString) Then
                            mysqlcommand.Parameters.AddWithValue("@OXKEYWORDS", MySQLParameterHashtable("SCO_OXKEYWORDS_" & slocalloop.ToString))
                        Else
                            mysqlcommand.Parameters.AddWithValue("@OXKEYWORDS", "")
                        End If
                        If MySQLParameterHashtable.ContainsKey("SCO_OXDESCRIPTION_" & slocalloop.ToString) Then
                            mysqlcommand.Parameters.AddWithValue("@OXDESCRIPTION", MySQLParameterHashtable("SCO_OXDESCRIPTION_" & slocalloop.ToString))
                        Else
                            mysqlcommand.Parameters.AddWithValue("@OXDESCRIPTION", "")
                        End If
                    End If
                End If
                If boolvar = True Then
                    ' The old row of that language is deleted and a new one inserted with the base
                    ' shop ID. Languages without values keep whatever rows they had.
                    sqlstring_OX = "Delete from oxobject2seodata where oxobjectid='" & ID.Trim() & "' and oxlang=" & slocalloop.ToString & " ;"
                    MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                    mysqlcommand.Parameters.AddWithValue("@oxobjectid", ID.Trim)
                    mysqlcommand.Parameters.AddWithValue("@oxshopid", OXBasisShopID)
                    mysqlcommand.Parameters.AddWithValue("@oxlang", slocalloop)
                    MySQLEQWP = MySQLExecuteQueryWithParameter(mysqlcommand, False)
                    If Not MySQLEQWP.Result Then
                        Protokoll.WriteErrorEntry("Es gab einen Fehler beim Versuch die Meta Beschreibung: " & slocalloop.ToString & " zu übertragen.")
                    End If
                    mysqlcommand.Dispose()
                End If

            Next

            Protokoll.WriteEntryProcedure("OXARTICLES, OXARTEXTENDS und OXOBJECT2SEODATA gefüllt. Zeit:" & watchtime.ElapsedMilliseconds.ToString, ProtokollStufe.PRO_Einsprung)


            ' If no ID was resolved, for example because no OXID formula produced one, it is read
            ' back from the shop by article number after the insert.
            If ID.Trim = "" Then
                sqlstring_OX = "select oxid from oxarticles where oxartnum='" & MySQLText(Artikelnummer) & "';"
                ID = MySQLGetStringVALUE(sqlstring_OX)
            End If
            ' Upserts sync_o_articles keyed on the article number, with the OXTIMESTAMP date or
            ' the 1900 default; the step after the child tables writes the same table again, keyed
            ' on OXID.
            sqlstring = "update or insert into sync_o_articles (OXARTNUM,OXID,ltzaend,change) values "
            sqlstring = sqlstring & "("
            sqlstring = sqlstring & "'" & FBText(Artikelnummer) & "',"
            sqlstring = sqlstring & "'" & ID.Trim & "','" & CStr(LTZArtikel) & "','0'"
            sqlstring = sqlstring & ") Matching (OXARTNUM);"
            FBExecuteSQLNonQuery(sqlstring, Nothing, "")

            'wenn es sich nicht um einen Hauptartikel eines Variantenartikels handelt, dann müssen am Hauptartikel
            'entsprechende Feldzurodnungen und Bezüge hergestellt oder verändert werden.

            If ID_Hauptart <> "" Then
                watchtime.Reset()
                watchtime.Start()
                Meldung = "Es ist ein Variantenartikel - beim dazugehörigen Hauptartikel werden nun Anpassungen vorgenommen."
                Protokoll.WriteEntryProcedure(Meldung)
                OXID_UPDATE_VARFELDER(ID_Hauptart)
                Meldung = "Anpassungen am Hauptartikel wurden vorgenommen - Zeit: " & watchtime.ElapsedMilliseconds.ToString
            End If

            ' Prices: old oxprice2article rows are deleted whenever prices are processed, and new
            ' ones are written only when scale prices are enabled.
            If QuickUpdateNoPrice = True And neuanlegen = False Then
                Meldung = "QuickUpdate: Preise sollen nicht geprüft werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            Else
                sqlstring_OX = "Delete from oxprice2article where oxartid='" & ID & "';"
                MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                If Staffelpreise_Übertragen = True Then
                    watchtime.Reset()
                    watchtime.Start()
                    Protokoll.WriteEntryProcedure("Staffelpreise werden zusammengetragen.", ProtokollStufe.PRO_Warnung)
                    StaffelPreisÜbertragen(ID)
                    Meldung = "Staffelpreise wurden übertragen - Zeit: " & watchtime.ElapsedMilliseconds.ToString
                    Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Warnung)
                Else
                    Protokoll.WriteEntryProcedure("Es sind keine Staffelpreise gewünscht.", ProtokollStufe.PRO_Warnung)
                End If
            End If

            ' References: the old rows are deleted before the formula is evaluated; if evaluation
            ' fails, the article ends up with no references.
            If NoSyncReference = True Then
                'es soll gar nicht synchronisiert werden.
                Meldung = "Referenzinformationen sollen niemals synchronisiert werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            ElseIf QuickUpdateNoReference = True And neuanlegen = False Then
                Meldung = "QuickUpdate: Referenzinformationen sollen nicht geprüft werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            Else
                sqlstring_OX = "Delete from oxobject2article where oxarticlenid='" & ID & "';"
                MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                Try
                    Referenzenübertragen = CType(LL.EvaluateExpression(ArtikelReferenz, True), Boolean)
                Catch ex As Exception
                    Meldung = "Es gab einen Fehler beim Versuch die Referenzzuweisung zu machen: " & ex.Message & vbCrLf & "Formel: " & vbCrLf & ArtikelReferenz
                    Protokoll.WriteErrorEntry(Meldung)
                    Referenzenübertragen = False
                End Try


                If Referenzenübertragen = True Then
                    watchtime.Reset()
                    watchtime.Start()
                    Protokoll.WriteEntryProcedure("Referenzen werden übernommen.", ProtokollStufe.PRO_Variablen)
                    ArtikReferenzUebertragen(ID)
                    Meldung = "Referenzen wurden übernommen. Zeit: " & watchtime.ElapsedMilliseconds.ToString
                    Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Warnung)
                Else
                    Protokoll.WriteEntryProcedure("Referenzen sollen nicht übernommen werden.", ProtokollStufe.PRO_Variablen)
                End If

            End If  'Ende Referenzinformationen übertragen

            If NoSyncAttributes = True Then
                Meldung = "Attribute sollen niemals synchronisiert werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            ElseIf QuickupdateNoAttributes = True And neuanlegen = False Then
                Meldung = "QuickUpdate: Attribute sollen nicht geprüft werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            Else
                ' The attribute formula is evaluated into a list text for
                ' ArtikAttributeUebertragen; any error there is logged and leaves the article's
                ' attributes to that call's earlier progress.
                If ArtikelAttribute = True Then
                    Protokoll.WriteEntryProcedure("Artikelattribute werden zugewiesen.", ProtokollStufe.PRO_Variablen)
                    watchtime.Reset()
                    watchtime.Start()
                    Try
                        ArtikelAttributeListe = CType(LL.EvaluateExpression(ArtikelAttribute_Zuweisung, False), String)
                        ArtikAttributeUebertragen(ID, ArtikelAttributeListe)
                        Meldung = "Artikelattribute wurden übernommen. Zeit: " & watchtime.ElapsedMilliseconds.ToString
                        Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Warnung)
                    Catch ex As Exception
                        Meldung = "Es gab einen Fehler die Artikelattribute zuzuweisen: " & ex.Message
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                Else
                    Protokoll.WriteEntryProcedure("Attribute sollen nicht zugewiesen werden.", ProtokollStufe.PRO_Variablen)
                End If
            End If

            'hier kommt das Zubehör zur Bearbeitung
            If NoSyncZubehoer = True Then
                Meldung = "Zubehör soll niemals synchronisiert werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            ElseIf QuickUpdateNoZubehoer = True And neuanlegen = False Then
                Meldung = "QuickUpdate: Zubehör soll nicht geprüft werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            Else
                ' Old accessory rows are deleted even when the accessory formula is disabled; new
                ' ones are written only when it is enabled.
                sqlstring_OX = "Delete from oxaccessoire2article where oxarticlenid='" & ID & "';"
                MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                If Artikel_Zubehör_Feldzuweisung.Trim.ToUpper <> "FALSE" And Artikel_Zubehör_Feldzuweisung.Trim <> "" And Artikel_Zubehör_Feldzuweisung.Trim <> "0" Then
                    watchtime.Reset()
                    watchtime.Start()
                    Protokoll.WriteEntryProcedure("Zubehör zuweisen.", ProtokollStufe.PRO_Variablen)
                    ArtikZubehoerUebertragen(Artikelnummer, ID, Zubehörartikel)
                    Meldung = "Zubehör wurde zugewiesen - Zeit: " & watchtime.ElapsedMilliseconds.ToString
                    Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Warnung)
                End If
            End If
            'end Zubehoer

            'hier kommen Dokumente / Medienlinks zur Bearbeitung
            If NoSyncDocuments = True Then
                Meldung = "Dokumente sollen niemals synchronisiert werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            ElseIf QuickUpdateNoDocuments = True And neuanlegen = False Then
                Meldung = "QuickUpdate: Dokumente / Medienlinks sollen nicht geprüft werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            Else
                ' Links and documents share the old oxmediaurls deletion and the ArtikelLinks
                ' variable set; links are written first, then documents.
                watchtime.Reset()
                watchtime.Start()
                sqlstring_OX = "Delete from oxmediaurls where oxobjectid='" & ID & "';"
                MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                watchtime.Reset()
                watchtime.Start()
                ArtikLinksUebertragen(Artikelnummer, ID, ArtikelLinks)

                Meldung = "Links wurden zugewiesen - Zeit: " & watchtime.ElapsedMilliseconds.ToString

                Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Einsprung)
                watchtime.Reset()
                watchtime.Start()
                ArtikDokumenteUebertragen(Artikelnummer, ID, ArtikelLinks)
                Meldung = "Dokumente wurde zugewiesen - Zeit: " & watchtime.ElapsedMilliseconds.ToString

                Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Einsprung)
            End If

            ' Variants get no categories of their own. In the enterprise edition they take the
            ' parent's subshops from oxarticles2shop, looked up by the parent's BP record ID,
            ' merged with any SCO_ZIELSHOP set and applied through Ox2Shop with the variant's BP
            ' ID.
            If QuickUpdateNoCategories = True And neuanlegen = False Then
                Meldung = "QuickUpdate: Artikelkategoriezuordnungen sollen nicht geprüft werden."
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            ElseIf ID_Hauptart <> "" Then
                Meldung = "Variantenartikel - hier gibt es keine separaten Kategorien."
                Protokoll.WriteEntry("CS:Variantenartikel gefunden - Hauptartnroxid: " & ID_Hauptart & " - " & ID_Hauptart_BP, ProtokollStufe.PRO_Variablen)
                If CSProgrammLizenz.EnterpriseEdition = True Then
                    Protokoll.WriteEntry("CS:Enterprise Lizenz gefunden. Shubshopeinstellungen werden vom Hauptartikel übernommen.", ProtokollStufe.PRO_Variablen)
                    sqlstring_OX = "Select oxshopid from oxarticles2shop where oxarticles2shop.oxmapobjectid=" & ID_Hauptart_BP & ";"
                    MySQLFillDataset("oxarticles2shop", MySQLDataAdapter_OXarticles2Shop, "", sqlstring_OX, "")
                    If IsNothing(MySQLDataset.Tables("oxarticles2shop")) = False Then
                        For Each ur As DataRow In MySQLDataset.Tables("oxarticles2shop").Rows
                            TempShopIDHashset.Add(CType(ur("oxshopid"), Integer))
                        Next
                        If Ox2Shop("oxarticles2shop", ARTIKEL_ID, TempShopIDHashset) = False Then
                            Protokoll.WriteErrorEntry("Beim Setzen der Information, in welchen Subshop diese Kategorie soll gab es einen Fehler.")
                        End If
                    End If
                End If
                Protokoll.WriteEntry(Meldung, ProtokollStufe.PRO_Warnung)
            Else
                'hier werden die Kategorien der Artikel neu angelegt.
                Protokoll.WriteEntryProcedure("Kategorien werden übernommen.", ProtokollStufe.PRO_Variablen)
                watchtime.Reset()
                watchtime.Start()

                ' Category links are rebuilt: all old rows are deleted, then one multi-row insert
                ' is assembled, each row with a new GUID, the article ID, the shop category ID and
                ' 0 for oxpos and oxtime.
                sqlstring_OX = "Delete from oxobject2category where oxobjectid='" & ID & "';"
                MySQLExecuteSQLNonQuery(sqlstring_OX, False)

                sqlstring_OX = "Insert into oxobject2category (OXID,oxobjectid,oxcatnid,oxpos,oxtime) values "
                TempString_Objectid = ""
                TempString_Catid = ""
                logicalfieldKategorieHashtable.Clear()
                ' Fixed assignment reads category numbers from the article fields ArtKat1 to
                ' ArtKatN; variable assignment walks the BPArtikelKategorienZO records of the
                ' article. Numbers that do not match a category add no row.
                If BPArtikelKategorie_Fixe_Zuordnung = True Then
                    'fixe Kategoriezuordnung
                    Protokoll.WriteEntryProcedure("Kategorien, fixe Zuordnung", ProtokollStufe.PRO_Variablen)
                    For Stufe = 1 To BPAnzahl_freigeschalteter_Artikelwebshopkategorien
                        BPShopID = StringNOTDBNull(BPArtikel.Fields("ArtKat" & Stufe.ToString).Text, "").Trim
                        If BPShopID <> "" Then
                            BPArtikelkategorien.Indices("Nr").Select()
                            BPArtikelkategorien.SetKey()
                            BPArtikelkategorien.Fields("Nr").AsInteger = CInt(BPShopID)
                            If BPArtikelkategorien.GotoKey = True Then
                                sqlstring_OX = sqlstring_OX & "("
                                sqlstring_OX = sqlstring_OX & "'" & Guid.NewGuid.ToString().Replace("-", "") & "',"
                                sqlstring_OX = sqlstring_OX & "'" & ID & "',"
                                If UseIDCrypto = False Then
                                    BPShopID = StringNOTDBNull(BPArtikelkategorien.Fields(BPARTKatSelWshopIDFeld).Text, "")
                                    If Not logicalfieldKategorieHashtable.ContainsKey(CType(BPArtikelkategorien.Fields("ID").Value, Long)) Then
                                        logicalfieldKategorieHashtable.Add(CType(BPArtikelkategorien.Fields("ID").Value, Long), BPShopID)
                                    End If
                                Else
                                    BPShopID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, CType(BPArtikelkategorien.Fields("ID").Value, Long), IDCrypto, 1)
                                    If Not logicalfieldKategorieHashtable.ContainsKey(CType(BPArtikelkategorien.Fields("ID").Value, Long)) Then
                                        logicalfieldKategorieHashtable.Add(CType(BPArtikelkategorien.Fields("ID").Value, Long), BPShopID)
                                    End If

                                End If
                                sqlstring_OX = sqlstring_OX & "'" & MySQLText(BPShopID) & "',"
                                sqlstring_OX = sqlstring_OX & "0,"
                                sqlstring_OX = sqlstring_OX & "0),"
                                ' The first category added becomes the main category. In variable
                                ' mode a later link with StdKz set replaces it, so the last
                                ' flagged link wins.
                                If TempString_Objectid = "" Then
                                    TempString_Objectid = ID
                                    TempString_Catid = BPShopID
                                End If
                                ' Enterprise edition: the subshops of each category are merged
                                ' into the article's target set. If the set is still empty, the
                                ' category's set is taken over as the article's set.
                                If CSProgrammLizenz.EnterpriseEdition = True Then
                                    Dim TempZiel2ShopID As New HashSet(Of Integer)
                                    Try
                                        TempZiel2ShopID = GetZielShopZuweisung(CType(BPArtikelkategorien.Fields("ID").Value, Long))
                                        Protokoll.WriteEntry("Temphashset Einträge: " & TempZiel2ShopID.Count.ToString, ProtokollStufe.PRO_Warnung)
                                    Catch ex As Exception
                                        Protokoll.WriteErrorEntry("Fehler beim Versuch die vorhandenen Subshops zu ermitteln.")
                                    End Try
                                    Try
                                        If IsNothing(TempShopIDHashset) = False Then
                                            If TempShopIDHashset.Count > 0 Then
                                                If TempZiel2ShopID.Count > 0 Then
                                                    TempShopIDHashset.UnionWith(TempZiel2ShopID)
                                                End If
                                            Else
                                                If TempZiel2ShopID.Count > 0 Then
                                                    TempShopIDHashset = TempZiel2ShopID
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception
                                        Protokoll.WriteErrorEntry("Fehler " & ex.Message & " beim Versuch die vorhandenen Subshops um die neuen Subshops zu erweitern.")
                                    End Try

                                End If
                            End If
                        End If
                    Next
                Else
                    'variable Kategoriezuordnung
                    Protokoll.WriteEntryProcedure("Kategorien, variable Zuordnung", ProtokollStufe.PRO_Variablen)
                    BPArtikelKategorienZO.First()
                    BPArtikelKategorienZO.Indices("ArtNrArtKat").Select()
                    BPArtikelKategorienZO.SetKey()
                    BPArtikelKategorienZO.KeyFieldCount = 1
                    BPArtikelKategorienZO.Fields("ArtNr").AsString = Artikelnummer
                    If BPArtikelKategorienZO.GotoKey = True Then
                        While BPArtikelKategorienZO.Fields("ArtNr").AsString = Artikelnummer And BPArtikelKategorienZO.Eof = False
                            BPShopID = StringNOTDBNull(BPArtikelKategorienZO.Fields("ArtKat").Text, "").Trim
                            If BPShopID <> "" Then
                                BPArtikelkategorien.Indices("Nr").Select()
                                BPArtikelkategorien.SetKey()
                                BPArtikelkategorien.Fields("Nr").AsInteger = CInt(BPShopID)
                                If BPArtikelkategorien.GotoKey = True Then
                                    sqlstring_OX = sqlstring_OX & "("
                                    sqlstring_OX = sqlstring_OX & "'" & Guid.NewGuid.ToString().Replace("-", "") & "',"
                                    sqlstring_OX = sqlstring_OX & "'" & ID & "',"
                                    If UseIDCrypto = False Then
                                        BPShopID = StringNOTDBNull(BPArtikelkategorien.Fields(BPARTKatSelWshopIDFeld).Text, "")
                                        If Not logicalfieldKategorieHashtable.ContainsKey(CType(BPArtikelkategorien.Fields("ID").Value, Long)) Then
                                            logicalfieldKategorieHashtable.Add(CType(BPArtikelkategorien.Fields("ID").Value, Long), BPShopID)
                                        End If

                                    Else
                                        BPShopID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, CType(BPArtikelkategorien.Fields("ID").Value, Long), IDCrypto, 1)
                                        If Not logicalfieldKategorieHashtable.ContainsKey(CType(BPArtikelkategorien.Fields("ID").Value, Long)) Then
                                            logicalfieldKategorieHashtable.Add(CType(BPArtikelkategorien.Fields("ID").Value, Long), BPShopID)
                                        End If

                                    End If
                                    sqlstring_OX = sqlstring_OX & "'" & MySQLText(BPShopID) & "',"
                                    sqlstring_OX = sqlstring_OX & "0,"
                                    sqlstring_OX = sqlstring_OX & "0),"
                                    If TempString_Objectid = "" Then
                                        TempString_Objectid = ID
                                        TempString_Catid = BPShopID
                                    End If
                                    'Wegen des Erstabgleichs einfach mal nicht mehr so genau - dann stimmt zumindest in den Shopsystemen eine Kategorie
                                    If BooleanNotDBnull(BPArtikelKategorienZO.Fields("StdKz").Value, False) = True Then
                                        TempString_Objectid = ID
                                        TempString_Catid = BPShopID

                                    End If
                                    If CSProgrammLizenz.EnterpriseEdition = True Then
                                        Dim TempZiel2ShopID As New HashSet(Of Integer)
                                        Try
                                            TempZiel2ShopID = GetZielShopZuweisung(CType(BPArtikelkategorien.Fields("ID").Value, Long))
                                            Protokoll.WriteEntry("Temphashset Einträge: " & TempZiel2ShopID.Count.ToString, ProtokollStufe.PRO_Warnung)
                                        Catch ex As Exception
                                            Protokoll.WriteErrorEntry("Fehler beim Versuch die vorhandenen Subshops zu ermitteln.")
                                        End Try
                                        Try
                                            If IsNothing(TempShopIDHashset) = False Then
                                                If TempShopIDHashset.Count > 0 Then
                                                    If TempZiel2ShopID.Count > 0 Then
                                                        TempShopIDHashset.UnionWith(TempZiel2ShopID)
                                                    End If
                                                Else
                                                    If TempZiel2ShopID.Count > 0 Then
                                                        TempShopIDHashset = TempZiel2ShopID
                                                    End If
                                                End If
                                            End If
                                        Catch ex As Exception
                                            Protokoll.WriteErrorEntry("Fehler " & ex.Message & " beim Versuch die vorhandenen Subshops um die neuen Subshops zu erweitern.")
                                        End Try
                                    End If

                                End If
                            End If
                            BPArtikelKategorienZO.Next()
                        End While
                    End If
                End If

                ' A trailing comma means at least one row was appended; otherwise nothing is
                ' inserted and the article is reported with no categories.
                If Strings.Right(sqlstring_OX, 1) = "," Then
                    sqlstring_OX = Strings.Left(sqlstring_OX, Len(sqlstring_OX) - 1)
                    Protokoll.WriteEntryProcedure("Kategorien: " & vbCrLf & sqlstring_OX, ProtokollStufe.PRO_Variablen)
                    MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                    If CSProgrammLizenz.EnterpriseEdition = True Then
                        If Ox2Shop("oxarticles2shop", ARTIKEL_ID, TempShopIDHashset) = False Then
                            Protokoll.WriteErrorEntry("Beim Setzen der Information, in welchen Subshop diese Kategorie soll gab es einen Fehler.")
                        End If
                        ' When the column exists, each category's oxobject2category rows get the
                        ' oxshopid found in oxcategories2shop for its BP category ID, with 1 used
                        ' whenever the lookup yields 0.
                        If oxshopid_in_oxobject2category_vorhanden = True Then
                            For Each katid As DictionaryEntry In logicalfieldKategorieHashtable
                                sqlstring_OX = "Select oxshopid from oxcategories2shop where oxcategories2shop.oxmapobjectid=" & katid.Key.ToString & ";"
                                anzahl = CInt(MySQLGetLongVALUE(sqlstring_OX))
                                If anzahl = 0 Then anzahl = 1
                                sqlstring_OX = "Update oxobject2category set oxshopid=" & anzahl.ToString & " where oxobject2category.oxcatnid='" & MySQLText(katid.Value.ToString) & "';"
                                MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                            Next
                        End If
                    End If


                Else
                    Protokoll.WriteEntryProcedure("Kategorien: keine gefunden", ProtokollStufe.PRO_Variablen)
                    Meldung = "Keine Kategorien beim Artikel: " & Artikelnummer
                    strukt_BGW_Progress.Art = BGWProgressArt.FEHLER
                    strukt_BGW_Progress.Meldung = Meldung
                    BGW.ReportProgress(0, strukt_BGW_Progress)
                End If

                'Kategorie-Artikeleinträge fixieren

                If TempString_Objectid <> "" Then
                    sqlstring_OX = "update oxobject2category set oxtime = oxtime + 10 where oxobjectid = '" & TempString_Objectid & "'"
                    MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                    Protokoll.WriteEntryProcedure(sqlstring_OX, ProtokollStufe.PRO_Variablen)
                    sqlstring_OX = "update oxobject2category set oxtime = 0 where oxobjectid = '" & TempString_Objectid & "' and oxcatnid = '" & MySQLText(TempString_Catid) & "'"
                    MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                    Protokoll.WriteEntryProcedure(sqlstring_OX, ProtokollStufe.PRO_Variablen)
                    sqlstring_OX = "update oxseo set oxexpired =  '1' where oxobjectid =  '" & TempString_Objectid & "' and oxtype='oxarticle'"
                    MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                    Protokoll.WriteEntryProcedure(sqlstring_OX, ProtokollStufe.PRO_Variablen)
                End If

                Meldung = "Kategorien wurden bearbeitet. Zeit:" & watchtime.ElapsedMilliseconds.ToString
                Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Warnung)

            End If  'Kategorien
' Reached after a full upload and after the duplicate skip. It records the article in
' sync_o_articles keyed on OXID, then stores the BP change date as ltzaend and the article's start
' time as ltzsync, so ltzsync is newer than ltzaend and the row is not selected again until BP
' changes it.
noarticle:
            Protokoll.WriteEntryProcedure("Artikel komplett abgearbeitet.", ProtokollStufe.PRO_Variablen)
            If ID <> "" Then
                sqlstring = "update or insert into sync_o_articles (OXID,change,ltzaend,oxartnum) values "
                sqlstring = sqlstring & "("
                sqlstring = sqlstring & "'" & ID & "',"
                sqlstring = sqlstring & "'0',"
                sqlstring = sqlstring & "'" & LTZ & "',"
                sqlstring = sqlstring & "'" & FBText(Artikelnummer) & "' "
                sqlstring = sqlstring & ") Matching (OXID);"
                FBExecuteSQLNonQuery(sqlstring, Nothing, "")

                Try
                    sqlstring = "update SYNC_N_ARTIKEL set Ltzaend = '" & LTZArtikel_BP.ToString("yyyy.MM.dd HH:mm:ss") & "'"
                    sqlstring = sqlstring & ", ltzsync='" & SyncDatum_Artikel.ToString("yyyy.MM.dd HH:mm:ss") & "'"
                    sqlstring = sqlstring & " where ARTNR='" & FBText(Artikelnummer) & "';"
                    FBExecuteSQLNonQuery(sqlstring, Nothing, "")
                Catch ex As Exception
                    Meldung = "LTZEintragen: Es gab einen Fehler bei einer SQL Abfrage (554): " & ex.Message
                    Protokoll.WriteErrorEntry(Meldung)

                End Try
            End If

' Reached by every article, including those skipped early. The progress is computed against
' ReihenZahlung, which is above 0 here. Unless disabled, the shop cache is cleared every 20
' articles, for example after the 20th and the 40th.
letzteZeile:

            If BGW.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If
            loopnr = loopnr + 1
            strukt_BGW_Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            strukt_BGW_Progress.Counter = loopnr
            strukt_BGW_Progress.Rekordanzahl = ReihenZahlung
            strukt_BGW_Progress.Labeltext = "Artikel:"
            BGW.ReportProgress(CType((loopnr * 100) / ReihenZahlung, Integer), strukt_BGW_Progress)
            If Shopcache_Nie_Leeren = False Then
                If loopnr Mod 20 = 0 Then Shopcache_leeren(True)
            End If

        Next
        ' One more cache clear after the loop, so articles after the last multiple of 20 are
        ' covered.
        If Shopcache_Nie_Leeren = False Then Shopcache_leeren(True)
        ' The attribute filters of all categories are rebuilt from scratch: every distinct
        ' attribute and category pair reached through the article links is inserted. Because of
        ' the outer joins, attributes without linked articles also return rows, with an empty
        ' category value.
        sqlstring_OX = "Delete from oxcategory2attribute;"
        MySQLExecuteSQLNonQuery(sqlstring_OX, False)


        sqlstring_OX = "SELECT "
        sqlstring_OX = sqlstring_OX & " `oxattribute`.`OXID`,"
        sqlstring_OX = sqlstring_OX & " `oxattribute`.`OXTITLE`,"
        sqlstring_OX = sqlstring_OX & " `oxobject2category`.`OXCATNID`"
        sqlstring_OX = sqlstring_OX & " FROM "
        sqlstring_OX = sqlstring_OX & " `oxattribute`"
        sqlstring_OX = sqlstring_OX & " LEFT OUTER JOIN `oxobject2attribute` ON (`oxattribute`.`OXID` = `oxobject2attribute`.`OXATTRID`)"
        sqlstring_OX = sqlstring_OX & " LEFT OUTER JOIN `oxobject2category` ON (`oxobject2attribute`.`OXOBJECTID` = `oxobject2category`.`OXOBJECTID`)"
        sqlstring_OX = sqlstring_OX & " group by oxid,oxcatnid"
        MySQLFillDataset("oxobject2attribute", MySQLDataAdapter_OXObject2attribute, "", sqlstring_OX, "")

        sqlstring_OX = "insert into oxcategory2attribute (OXID,OXOBJECTID,OXATTRID,OXSORT) values "
        sqlstring_Head = sqlstring_OX
        anzahl = 0
        If IsNothing(MySQLDataset.Tables("oxobject2attribute")) = False Then
            For Each drow_Attribute In MySQLDataset.Tables("oxobject2attribute").Rows

                sqlstring_OX = sqlstring_OX & "("
                sqlstring_OX = sqlstring_OX & "'" & Guid.NewGuid.ToString().Replace("-", "") & "',"
                sqlstring_OX = sqlstring_OX & "'" & drow_Attribute("OXCATNID").ToString & "',"
                sqlstring_OX = sqlstring_OX & "'" & drow_Attribute("OXID").ToString & "',"
                sqlstring_OX = sqlstring_OX & "0),"

                anzahl = anzahl + 1
                ' Inserts are sent every 200 rows after dropping the trailing comma; the remainder
                ' is sent after the loop only when rows were appended since the last batch.
                If anzahl Mod 200 = 0 Then
                    sqlstring_OX = Strings.Left(sqlstring_OX, sqlstring_OX.Length - 1)
                    Protokoll.WriteEntryProcedure("Kategorien - Filter setzen: " & vbCrLf & sqlstring_OX, ProtokollStufe.PRO_Variablen)
                    MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                    sqlstring_OX = sqlstring_Head
                End If
            Next
            If sqlstring_OX <> sqlstring_Head Then
                sqlstring_OX = Strings.Left(sqlstring_OX, sqlstring_OX.Length - 1)
                Protokoll.WriteEntryProcedure("Kategorien - Filter setzen: " & vbCrLf & sqlstring_OX, ProtokollStufe.PRO_Variablen)
                MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            End If

        End If

        'hier werden die Varianten mit der freien Eingabe durchgegangen und die Werte in die Datenbank geschrieben.
        sqlstring_OX = "select * from oxarticles where oxvarname<>'' and oxvarcount=0;"
        MySQLFillDataset("VARIANTEN", MySQLDataAdapter_Varianten, "", sqlstring_OX, "")

        For Each dzeile In MySQLDataset.Tables("VARIANTEN").Rows
            OXID_UPDATE_VARFELDER(StringNOTDBNull(dzeile("OXARTNUM"), ""))
        Next


        'alle Artikel, die nicht erfolgreich vom Typ D abgeglichen wurden, stehen in der Tabelle SYNC_N_ARTIKEL und sind
        'zu bereinigen. Diese Datensätze (die auch in sync_O_ARTIKEL geschrieben werden sollen, auch wenn die Artikel
        'gar nicht mehr im BP vorhanden sein sollten (sie kommen von Archiv-Artikeln), werden auch abgearbeitet.
Deletejmp:
        ' Deletion phase: processes the sync_o_articles rows with change 'D'. It also runs when
        ' there was nothing to upload and in test mode, where those marks were cleared beforehand.
        sqlstring = "Select * from sync_o_articles where sync_o_articles.change='D';"

        FBFillDataset("sync_o_articles", FBDataadapter_sync_o_articles, "", sqlstring, "", Nothing, Nothing)
        anzahl = FBDataset.Tables("sync_o_articles").Rows.Count
        If anzahl = 0 Then GoTo weiter
        Protokoll.WriteEntryProcedure(anzahl.ToString & " Artikel löschen ? -----------------------------------------------------------------------------", ProtokollStufe.PRO_Einsprung)
        For Each dzeile In FBDataset.Tables("sync_o_articles").Rows
            Artikelnummer = StringNOTDBNull(dzeile("OXARTNUM"), "").Trim
            BPArtikel.Indices("Nr").Select()
            BPArtikel.First()
            BPArtikel.SetKey()
            BPARTIKEL_ARTNR.AsString = Artikelnummer
            ' An article that still exists in BP and still carries the shop flag is not deleted.
            ' Its SYNC_N_ARTIKEL row is recreated with change '0' and its current shop ID and
            ' date, so the comparison can pick it up again in a later run.
            If BPArtikel.GotoKey = True Then
                'es wird davon ausgegangen, dass das Löschkennzeichen erst gesetzt wird.
                If BooleanNotDBnull(BPArtikel.Fields("WSHOPKZ").Value, False) = True Then
                    Meldung = "Der Artikel " & Artikelnummer & " steht zum Löschen an - er ist aber im büro+ nicht als zu löschen markiert. Anpassungen wurden durchgeführt. Das Problem entsteht, wenn sich die OXID im Selektionsfeld beim Artikel geändert hatte."
                    Protokoll.WriteEntryProcedure(Meldung)
                    sqlstring_Delete = "Delete from SYNC_N_ARTIKEL where artnr='" & FBText(Artikelnummer) & "';"
                    FBExecuteSQLNonQuery(sqlstring_Delete, Nothing, "")
                    'Jetzt wird ein Neuanlage Datensatz erzeugt - dann kommt er beim nächsten Mal als "Anlage aufgrund nicht angehakt; Datensatz gefunden" in OXID an
                    sqlstring_Delete = "Insert into SYNC_N_ARTIKEL (Artnr,WShopID,ltzaend,WShopKZ,change,Prio) values ("
                    sqlstring_Delete = sqlstring_Delete & "'" & FBText(Artikelnummer) & "',"
                    If UseIDCrypto = False Then
                        sqlstring_Delete = sqlstring_Delete & "'" & FBText(StringNOTDBNull(BPArtikel.Fields(BPARTSelWshopIDFeld).Text, "")) & "',"
                    Else
                        sqlstring_Delete = sqlstring_Delete & "'" & GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL, LongNotDBNull(BPArtikel.Fields("ID").Value, 0L), IDCrypto, 1).ToString & "',"
                    End If
                    sqlstring_Delete = sqlstring_Delete & "'" & BPArtikel.Fields("LTZAEND").Value.ToString & "',"
                    sqlstring_Delete = sqlstring_Delete & "1,"
                    sqlstring_Delete = sqlstring_Delete & "'0',"
                    sqlstring_Delete = sqlstring_Delete & "0);"
                    FBExecuteSQLNonQuery(sqlstring_Delete, Nothing, "")
                    GoTo letzte
                Else
                    Meldung = Artikelnummer & " wird im Shop gelöscht - der Artikel hat keinen Webshophaken mehr."
                End If
            Else
                Meldung = Artikelnummer & " wird im Shop gelöscht - er ist im büro+ nicht mehr vorhanden."
            End If
            Protokoll.WriteEntryProcedure(Meldung, ProtokollStufe.PRO_Einsprung)
            ' In the enterprise edition the article's subshop links are removed by its oxmapid
            ' before the article itself.
            If CSProgrammLizenz.EnterpriseEdition = True Then
                sqlstring_OX = "Select oxmapid from oxarticles where oxarticles.oxid='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
                ARTIKEL_ID = CInt(MySQLGetLongVALUE(sqlstring_OX))
                If ARTIKEL_ID > 0 Then
                    sqlstring_OX = "delete from oxarticles2shop where oxarticles2shop.oxmapobjectid=" & ARTIKEL_ID.ToString & ";"
                    MySQLExecuteSQLNonQuery(sqlstring_OX, False)
                End If

            End If
            ' The article is removed from oxarticles and from every table that refers to its OXID,
            ' including accessory and reference rows in which it is the linked side, SEO entries
            ' and shopconnect rows. Its sync_o_articles row is deleted last, which ends the D
            ' mark.
            sqlstring_OX = "Delete from oxarticles where oxid='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from oxartextends where oxid='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from oxprice2article where oxartid='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from oxaccessoire2article where OXOBJECTID='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "' or OXARTICLENID='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from oxmediaurls where OXOBJECTID='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from oxobject2article where OXOBJECTID='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "' or OXARTICLENID='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from oxobject2attribute where OXOBJECTID='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from oxobject2category where OXOBJECTID='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from oxseo where OXOBJECTID='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from oxobject2seodata where OXOBJECTID='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from shopconnect where oxid='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "' or screference='" & MySQLText(dzeile.Item("oxid").ToString.Trim) & "';"
            MySQLExecuteSQLNonQuery(sqlstring_OX, False)
            sqlstring_OX = "Delete from sync_o_articles where sync_o_articles.oxid='" & FBText(dzeile.Item("oxid").ToString.Trim) & "';"
            FBExecuteSQLNonQuery(sqlstring_OX, Nothing, "")

letzte:
            Protokoll.WriteEntry("Der nächste Artikel wird zum Löschen geprüft.", ProtokollStufe.PRO_Variablen)
        Next
        Protokoll.WriteEntry("Routine zum Löschen der Artikel abgearbeitet.", ProtokollStufe.PRO_Einsprung)
        If BGW.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
weiter:

        ' Stores the start time of this run as the lower bound for the next one and removes the
        ' cached value from FBHashProgrammParameter so the next read goes back to the database; an
        ' error from that removal is ignored.
        FBSetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, SyncDatum_neu, "APPPARAMETER", Nothing)
        Try
            FBHashProgrammParameter.Remove("SYNCZEIT_ARTIK_LTZERFOLG")
        Catch ex As Exception
        End Try

        'Step F Artikel Ende -----------------------------------------------------------------------------------------------


        If BGW.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        ' The result value 100 is set only when the run completed without cancellation.
        e.Result = 100
    End Sub

    'Textwert als Firebird-Zeichenkettenliteral aufbereiten
    Private Shared Function FBText(wert As String) As String
        ' Prepares text for a single-quoted FB SQL literal: Nothing becomes an empty string and
        ' each single quote is doubled, for example a'b becomes a''b.
        If wert Is Nothing Then Return ""
        Return wert.Replace("'", "''")
    End Function

    'Textwert als MySQL-Zeichenkettenliteral aufbereiten
    Private Shared Function MySQLText(wert As String) As String
        If wert Is Nothing Then Return ""
        ' Uses the MySQL connector's EscapeString, which escapes quotes and backslashes for a
        ' MySQL string literal; Nothing becomes an empty string.
        Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(wert)
    End Function

End Class
