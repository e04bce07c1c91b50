' Fills the Firebird intermediate tables used to compare büro+ data with an OXID shop, then marks
' the differences between them. Sync_Tabelle_N_einlesen and Sync_Tabelle_O_einlesen each start a
' BackgroundWorker on a table name and pump the message loop until it ends. They return False if
' the worker was cancelled. The DoWork handlers clear a SYNC_N_* or SYNC_O_* table, read büro+
' records or MySQL rows, insert them in batched INSERT … SELECT … UNION ALL statements and compare
' row counts. Progress travels through the shared BGWrueckmeldung to handlers that update
' FrmDBSync. BP_OXID_DBCompare then sets the CHANGE flags on both filled tables.
Imports ShopConnectOXID.mdlAllgemein
Imports ShopConnectOXID.mdlGlobal
Imports ShopConnectOXID.mdlFBDatenbank
Imports ShopConnectOXID.mdlLL_Felder
Imports ShopConnectOXID.mdlBPNext

Imports System.Threading
Imports System.ComponentModel
Imports ShopConnectOXID.mdlShopConnectOXID
Imports ShopConnectOXID.mdlBPXMLEinlesen

Module mdlSync

#Region "Synchronisations BackgroundWorker und Steuerfelder"
    ''' <summary>
    ''' Worker that loads büro+ data into a SYNC_N_* table. It is declared WithEvents so the Handles
    ''' clauses below stay attached when Sync_Tabelle_N_einlesen assigns a fresh instance.
    ''' </summary>
    Public WithEvents BGWBPSynceinlesen As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Worker that loads shop rows from MySQL into a SYNC_O_* table. Like the büro+ worker, it is
    ''' replaced on every call and keeps its handlers through WithEvents.
    ''' </summary>
    Public WithEvents BGWOXIDSynceinlesen As New System.ComponentModel.BackgroundWorker
    Public WithEvents BGWFTPFileListEinlesen As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Progress record shared by both DoWork handlers and passed as UserState to ReportProgress.
    ''' The ProgressChanged handlers read Art, Counter, Rekordanzahl, Meldung and Labeltext from it.
    ''' </summary>
    Private BGWrueckmeldung As BGWProgress
    ''' <summary>
    ''' Set by the RunWorkerCompleted handlers when a worker ended with e.Cancel. It is reset at the
    ''' start of each Sync_ call and read back as that call's result.
    ''' </summary>
    Private AbbruchSync As Boolean = False
    'Zeitstempel für den Start des Einlesevorgangs ermitteln:
    Private Startzeit_Aktueller_Vorgang As Date
#End Region
#Region "Synchronisationsroutinen"
    ''' <summary>
    ''' Runs the büro+ load for one table name (ARTIKEL, ARTIKELKATEGORIEN or INDIVPREISE)
    ''' synchronously from the caller's point of view. A new worker is created on every call,
    ''' because a BackgroundWorker cannot be started again while busy, and assigning the WithEvents
    ''' field rewires its handlers.
    ''' </summary>
    Public Function Sync_Tabelle_N_einlesen(Tabellenname As String) As Boolean
        Dim BgWResult As Boolean
        AbbruchSync = False
        BGWBPSynceinlesen = New BackgroundWorker
        BGWBPSynceinlesen.WorkerReportsProgress = True
        BGWBPSynceinlesen.WorkerSupportsCancellation = True

        ' The table name reaches DoWork as e.Argument.
        BGWBPSynceinlesen.RunWorkerAsync(Tabellenname)

        ' Busy-wait that keeps the UI thread pumping with DoEvents, so ProgressChanged and
        ' RunWorkerCompleted, which are raised on this thread, can run meanwhile. Afterwards the
        ' result is True unless the completed handler recorded a cancel in AbbruchSync.
        While BGWBPSynceinlesen.IsBusy
            Application.DoEvents()
        End While
        If AbbruchSync Then
            BgWResult = False
        Else
            BgWResult = True
        End If
        Return BgWResult
    End Function
    ''' <summary>
    ''' Same synchronous wrapper for the shop side. The tables handled there are ARTIKEL,
    ''' ARTIKELKATEGORIEN, HERSTELLER and INDIVPREISE.
    ''' </summary>
    Public Function Sync_Tabelle_O_einlesen(Tabellenname As String) As Boolean
        Dim BgWResult As Boolean

        AbbruchSync = False
        BGWOXIDSynceinlesen = New BackgroundWorker
        BGWOXIDSynceinlesen.WorkerReportsProgress = True
        BGWOXIDSynceinlesen.WorkerSupportsCancellation = True

        BGWOXIDSynceinlesen.RunWorkerAsync(Tabellenname)
        While BGWOXIDSynceinlesen.IsBusy
            Application.DoEvents()
        End While
        If AbbruchSync Then
            BgWResult = False
        Else
            BgWResult = True
        End If
        Return BgWResult
    End Function
    ''' <summary>
    ''' Worker body for the büro+ side; e.Argument carries the table name. Each branch reads the
    ''' source records and appends one "SELECT … FROM RDB$DATABASE UNION ALL " fragment per row to
    ''' an INSERT header, flushing the statement in batches. Setting e.Cancel makes
    ''' Sync_Tabelle_N_einlesen return False. This happens on a user cancel and on count mismatches
    ''' in the article and category branches.
    ''' </summary>
    Private Sub BGWBPSynceinlesenDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWBPSynceinlesen.DoWork
        Dim SQL2, SQLKopf As String
        Dim SQL As String
        SQL2 = ""
        SQL = ""
        SQLKopf = ""
        Dim Tabellenname As String = CStr(e.Argument)
        Dim AnzSätze As Integer = 0
        Dim AnzSätzeDS As Integer = 0
        Dim RekCount As Integer = 0
        Dim AnzSätzeEingelesen As Integer = 0
        Dim row_O As DataRow

        ' Name of the büro+ index over WShopkz. The article branch needs it to range the table
        ' down to flagged records.
        Dim BPSort As String = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKEL, "WShopkz")
        ' Program parameters: the büro+ fields holding the shop IDs for articles and categories,
        ' and whether IDs are derived by GenerateIDfromBPID from the numeric büro+ ID, plus the
        ' key for that. The last one names the contact-person field whose value becomes part of
        ' each individual-price key.
        Dim ArtID_Feldname As String = FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING).ToString

        Dim ArtKatID_Feldname As String = FBGetProgrammParameter("BPARTKATSelFeld_WSHOPID", FBProgramParameterType.STRING).ToString
        Dim UseIDCrypto As Boolean = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN))
        Dim IDCrypto As String = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING))
        Dim AnspSelFeld_RE As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING).ToString
        Dim ARTNR As String = ""
        Dim OXID As String = ""
        Dim KatNr As Integer = 0
        Dim KatID As String = ""
        Dim LtzAend As Date
        Dim ReadListChunk As Integer
        Dim FiledReaderInhalt As Object
        Dim FiledReaderAktrecord As Integer
        Dim fieldvalues As Object()
        Dim Inhalt As Array
        Dim i As Integer
        ' Maximum number of records read per ReadFieldListValuesChunk call. It is also used to
        ' turn the chunk number into an overall record position for progress.
        Dim ChunkSatzanzahl As Short = 10000

        '###########################################################################
        ' Elemente für individuelle Preise einlesen.....
        '###########################################################################
        Dim OhneIndivuellePreisAn0Euro As Boolean = CBool(FBGetProgrammParameter("NoKundenspezifische0EuroPreise", FBProgramParameterType.Boolean))
        ' Tallies of price records skipped on purpose (a zero price when the parameter is set, or
        ' a missing address number). They are added to the inserted row count before comparing it
        ' with the büro+ total.
        Dim Anz0EuroAbwPreise As Integer = 0
        Dim AnzIndividuelleKundenpreise As Integer = 0
        Dim AbwPr As Double = 0
        Dim indCounter As Integer = 0
        Dim AdrNr As String
        Dim LtzAendAbwPr As Date
        ' Cache from article number to shop article ID, so each article is looked up in BPArtikel
        ' only once per price run.
        Dim hte_ArtID_AdrID As Hashtable = New Hashtable
        Dim ArtID As String
        ' The target intermediate table is emptied and its ID sequence restarted before loading.
        ' The later count check then sees only rows from this run, and IDs start again at 1.
        If Tabellenname = "ARTIKEL" Then
            FBDeleteTableContent("SYNC_N_ARTIKEL")
            SQL = "ALTER SEQUENCE GSNA_ID RESTART WITH 1;"
            FBExecuteSQLNonQuery(SQL)
        ElseIf Tabellenname = "ARTIKELKATEGORIEN" Then
            FBDeleteTableContent("SYNC_N_ARTIKELKATEGORIEN")
            SQL = "ALTER SEQUENCE GSNAK_ID RESTART WITH 1;"
            FBExecuteSQLNonQuery(SQL)
        ElseIf Tabellenname = "INDIVPREISE" Then
            FBDeleteTableContent("SYNC_N_INDIVPREISE")
            SQL = "ALTER SEQUENCE GSNIP_ID RESTART WITH 1;"
            FBExecuteSQLNonQuery(SQL)
        End If
        'Zeitstempel für den Start des Einlesevorgangs ermitteln:
        Startzeit_Aktueller_Vorgang = Now
        If Tabellenname = "ARTIKEL" Then
            'zuerst aus den Artikeldaten die 'Neuen' heraussuchen:
            Protokoll.WriteEntryProcedure("DBSync Artikel: WSHOPKZ Index gesetzt auf: " & BPSort)

            'wir suchen die Veränderungen heraus, die den Haken für 'über Webshop anbieten' haben.
            If BPArtikel.IsRanged Then
                BPArtikel.CancelRange()
            End If
            ' An existing range is dropped, the WShopkz index selected and a range from True to
            ' True applied. RecordCount and the chunked reads that follow therefore cover only
            ' articles offered in the web shop.
            BPArtikel.First()
            BPArtikel.Indices.Item(BPSort).Select()
            BPArtikel.SetRangeStart()
            BPArtikel.Fields.Item("WShopKZ").AsVariant = True
            BPArtikel.SetRangeEnd()
            BPArtikel.Fields.Item("WShopKZ").AsVariant = True
            BPArtikel.ApplyRange()
            AnzSätze = BPArtikel.RecordCount
            Protokoll.WriteEntryProcedure("DBSync Artikel: Anzahl derer, die den Haken WSHOPKZ gesetzt haben: " & AnzSätze)

            ' The header's column order must match the value order appended per record below:
            ' article number, last change, last sales date, shop ID, WSHOPKZ and CHANGE.
            SQL = "INSERT into SYNC_N_ARTIKEL (ARTNR,LTZAEND,LTZUMSDAT,WSHOPID,WSHOPKZ,CHANGE) "
            SQLKopf = SQL
            ' Total, counter and label are set before the first report so the progress handler
            ' shows the right totals from the start.
            BGWrueckmeldung.Rekordanzahl = AnzSätze
            BGWrueckmeldung.Counter = 0
            BGWrueckmeldung.Labeltext = Tabellenname
            BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            ' Without ID crypto the fourth field read is the shop-ID field itself. With it, the
            ' numeric büro+ ID is read instead and turned into the shop ID per record.
            If Not UseIDCrypto Then
                FiledReaderAktrecord = BPArtikel.AcquireFieldList("Artnr:String,LtzAend:DateTime,LtzUmsDat:DateTime," & ArtID_Feldname & ":String,GspKz:Boolean")
            Else
                FiledReaderAktrecord = BPArtikel.AcquireFieldList("Artnr:String,LtzAend:DateTime,LtzUmsDat:DateTime,ID:Integer,GspKz:Boolean")
            End If
            'Loop durch die geöffnete Tabelle, solange noch Datensätze geliefert werden
            Do
                'Datensätze-Array
                'FiledReaderAktrecord ... Zahl der Felder mit deren Names/Default-Typ
                'ChunkSatzanzahl ... Anzahl der Sätze, die in einem Schwung maximal gelesen werden
                'ReadListChunk ... Anzahl Sätze, die in diesem Chunk gelesen wurden (variabel)
                Try
                    ' A read error is logged and ends the loop. Rows already flushed stay, so the
                    ' count comparison after the loop reports the difference and cancels.
                    FiledReaderInhalt = BPArtikel.ReadFieldListValuesChunk(FiledReaderAktrecord, ChunkSatzanzahl, ReadListChunk)
                Catch ex As Exception
                    Protokoll.WriteEntry("Fehler bei BPListfeld" & ex.Message)
                    Exit Do
                End Try
                ' A chunk with zero records means the ranged table is exhausted.
                If ReadListChunk = 0 Then Exit Do
                Inhalt = FiledReaderInhalt
                'durch die Variantenzahl iterieren
                For i = 0 To ReadListChunk - 1
                    fieldvalues = Inhalt.GetValue(i)
                    SQL = SQL & " SELECT "
                    ARTNR = fieldvalues(0).ToString.Trim
                    SQL = SQL & "'" & ARTNR.Replace("'", "''") & "',"
                    SQL = SQL & "'" & fieldvalues(1).ToString & "',"
                    ' An empty last-sales date, normalized to the 1900 default, is stored as NULL
                    ' instead of as that date.
                    If DateNOTDBNull(fieldvalues(2), #01/01/1900#) = CDate("01.01.1900") Then
                        SQL = SQL & "NULL" & ","
                    Else
                        SQL = SQL & "'" & CDate(fieldvalues(2)).ToString & "',"
                    End If

                    '################################################################################
                    '# Wir generieren die OXID ID bevor wir die auf die SYNC_N_ARTIKEL Datensätze verteilen
                    '################################################################################

                    If UseIDCrypto Then
                        ' GenerateIDfromBPID derives the shop ID from the numeric büro+ ID and the
                        ' IDCrypto key. Nothing is written back to büro+ on this path.
                        OXID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL, CLng(fieldvalues(3)), IDCrypto)
                    Else
                        OXID = fieldvalues(3).ToString
                        ' A shop ID that is empty or shorter than 32 characters is replaced. The
                        ' record is located by article number, then a new GUID without dashes
                        ' (exactly 32 hex characters) is written and posted. The new value goes
                        ' into the intermediate row even if the post fails; that failure is only
                        ' logged.
                        If OXID = "" Or OXID.Length < 32 Then
                            BPArtikel.Indices.Item("Nr").Select()
                            BPArtikel.SetKey()
                            BPArtikel.Fields.Item("ARTNR").AsString = ARTNR
                            BPArtikel.GotoKey()
                            'generieren wir die neue ID:
                            If BPArtikel_Edit() = "" Then
                                OXID = Guid.NewGuid.ToString.Replace("-", "")
                                BPArtikel.Fields(ArtID_Feldname).Text = OXID
                                Try
                                    BPArtikel.Post()
                                Catch ex As Exception
                                    Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Post des Artikeldatensatzes: " & ARTNR & " Ist evtl. ein 'eindeutiger' Index auf dem Feld für die SCOWSHOPID? Das dard nicht sein!" & ex.Message)
                                End Try
                            End If
                        End If
                    End If

                    '################################################################################
                    SQL = SQL & "'" & OXID & "',"
                    ' WSHOPKZ is written as 1 when GspKz is false or null, and as 0 when it is
                    ' true.
                    If Not BooleanNotDBnull(fieldvalues(4)) Then
                        SQL = SQL & "1" & ","
                    Else
                        SQL = SQL & "0" & ","
                    End If
                    'Flagfeld mit 0 wg. Integrity Constraint deaktiviert! 
                    SQL = SQL & "'0'"
                    ' RDB$DATABASE is Firebird's one-row system table, so each fragment yields
                    ' exactly one row and UNION ALL stacks the fragments into one multi-row INSERT
                    ' … SELECT.
                    SQL = SQL & " FROM RDB$DATABASE UNION ALL "

                    ' Flush: the trailing " UNION ALL " (11 characters) is cut and a semicolon
                    ' added. i restarts at 0 in each chunk. The first flush of a chunk therefore
                    ' happens at i = 120 with rows 0 to 120 (121 rows), and later ones every 120
                    ' rows. The i > 0 test keeps i = 0 from flushing a single row.
                    If i Mod 120 = 0 And i > 0 Then
                        SQL = Left(SQL, SQL.Length - 11) & ";"

                        If Not FBExecuteSQLNonQuery(SQL) Then
                            Protokoll.WriteErrorEntry("Der SQL Befehl zum Füllen der internen Artikeldatenbank hat einen Fehler zurückgegeben (Mehr Info bei maximaler Protokollierung!)")
                        End If
                        SQL = SQLKopf
                    End If
                    ' Progress is reported every 500 records of a chunk, and the counter adds the
                    ' completed chunks times 10000. At i = 500 in the second chunk
                    ' (AnzSätzeEingelesen = 1) it is 10500. With 20000 flagged articles the
                    ' percentage is 10500 * 100 / 20000 = 52.5, converted to an Integer for
                    ' ReportProgress.
                    If AnzSätze > 0 And i Mod 500 = 0 Then
                        BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        BGWrueckmeldung.Counter = i + AnzSätzeEingelesen * ChunkSatzanzahl
                        BGWrueckmeldung.Rekordanzahl = AnzSätze
                        BGWBPSynceinlesen.ReportProgress((((i + AnzSätzeEingelesen * ChunkSatzanzahl) * 100) / AnzSätze), BGWrueckmeldung)
                    End If
                    ' Cancellation is checked for every record. Leaving here keeps the rows
                    ' inserted so far in the intermediate table.
                    If BGWBPSynceinlesen.CancellationPending Then
                        e.Cancel = True
                        Exit Sub

                    End If
                Next
                '    'jede Iteration durch FBReadListChunk und Inhaltsauswertung sofort ausführen
                If SQL <> SQLKopf Then
                    ' The chunk's remaining rows are flushed after its loop, so nothing is carried
                    ' into the next chunk. SQL equal to the header means nothing is pending.
                    SQL = Left(SQL, SQL.Length - 11) & ";"
                    If Not FBExecuteSQLNonQuery(SQL) Then
                        Protokoll.WriteErrorEntry("Der SQL Befehl zum Füllen der internen Artikeldatenbank hat einen Fehler zurückgegeben (Mehr Info bei maximaler Protokollierung!)")
                    End If
                    SQL = SQLKopf

                End If
                ' Counts chunks, not records; the progress formula above multiplies it by the
                ' chunk size.
                AnzSätzeEingelesen += 1

            Loop
            ' Rows actually in SYNC_N_ARTIKEL are compared with the ranged büro+ count. A
            ' mismatch, for example from a failed batch insert, reports FEHLER, logs both numbers
            ' and cancels the run.
            AnzSätzeDS = FBGetRecordcount("SYNC_N_ARTIKEL")
            'AnzSätze... Satzanzahl aus büro+
            If AnzSätze <> AnzSätzeDS Then
                Meldung = "Unterschied zwischen büro+ Artikel-Tabelle und der gerade eingelesenen Artikeltabelle gefunden. --> Protokoll."
                BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                BGWrueckmeldung.Meldung = Meldung
                BGWBPSynceinlesen.ReportProgress(0, BGWrueckmeldung)
                Meldung &= vbNewLine
                Meldung &= "Datensatzanzahl büro+ vor Einlesen: " & AnzSätze & vbNewLine
                Meldung &= "Datensatzanzahl eingelesen: " & AnzSätzeDS.ToString
                ' A ranged count of zero adds a hint about the WSHOPKZ sort index to the logged
                ' message.
                If AnzSätze = 0 Then
                    Meldung &= vbNewLine & "der Fehler deutet darauf hin, dass die 'Sortierung' beim Feld WSHOPKZ der Tabelle Artikel nicht mehr stimmt - nehmen Sie die über den DBManager raus, beenden Sie den DBMAnager und setzen Sie die Sortierung wieder rein. Daten gehen auf diesem Wege keine verloren, dennoch vorher sichern!"
                End If
                Protokoll.WriteErrorEntry("BGWBPSynceinlesenDoWork: " & Meldung)
                e.Cancel = True
                Exit Sub
            Else
                Meldung = AnzSätzeDS.ToString & " Artikel in der Zwischentabelle. "
                Protokoll.WriteEntryProcedure(Meldung)
            End If
            ' The range is removed so later lookups on BPArtikel, such as those in the price
            ' branch, see all articles.
            BPArtikel.CancelRange()
        ElseIf Tabellenname = "ARTIKELKATEGORIEN" Then


            'zuerst aus den Artikelkategoriedaten die 'Neuen' heraussuchen:
            BPArtikelkategorien.CancelRange()
            ' All categories are counted in Nr order. This büro+ count is later checked against
            ' both the dataset and the inserted rows.
            BPArtikelkategorien.Indices.Item("Nr").Select()
            BPArtikelkategorien.First()
            AnzSätze = BPArtikelkategorien.RecordCount
            RekCount = 0
            ' BPXML2Dataset is called with a First request, then with Next requests, filling
            ' BPXMLDataset.Tables("Artikelkategorien"). The loop below repeats the Next request
            ' while the result is empty. With ID crypto the shop-ID field is left out of the field
            ' list.
            If UseIDCrypto Then
                SQL2 = "Artikelkategorien||[]|[First|FullFieldList|Parameter]|[Nr,LtzAend]"
                MDLErgebnis = BPXML2Dataset(SQL2)
                SQL2 = "Artikelkategorien||[]|[Next|FullFieldList|Parameter]|[Nr,LtzAend]"
                MDLErgebnis = BPXML2Dataset(SQL2)
            Else
                SQL2 = "Artikelkategorien||[]|[First|FullFieldList|Parameter]|[Nr,LtzAend," & ArtKatID_Feldname & "]"
                MDLErgebnis = BPXML2Dataset(SQL2)
                SQL2 = "Artikelkategorien||[]|[Next|FullFieldList|Parameter]|[Nr,LtzAend," & ArtKatID_Feldname & "]"
                MDLErgebnis = BPXML2Dataset(SQL2)
            End If

            Do While MDLErgebnis = ""
                MDLErgebnis = BPXML2Dataset(SQL2)
            Loop
            ' Only ENDE counts as complete. Any other result reports FEHLER and cancels before a
            ' single category row is inserted.
            Select Case MDLErgebnis
                Case "ENDE"
                    'ok alles eingelesen
                Case Else
                    Meldung = "Es ist ein Fehler beim Einlesen der Kategorien aufgetreten. (Protokoll ansehen!)"
                    BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                    BGWrueckmeldung.Meldung = Meldung
                    BGWBPSynceinlesen.ReportProgress(0, BGWrueckmeldung)
                    Protokoll.WriteErrorEntry("BGWBPSynceinlesenDoWork: " & Meldung)
                    e.Cancel = True
                    Exit Sub

            End Select
            AnzSätzeDS = BPXMLDataset.Tables("Artikelkategorien").Rows.Count
            BGWrueckmeldung.Rekordanzahl = AnzSätzeDS
            BGWrueckmeldung.Counter = 0
            BGWrueckmeldung.Labeltext = "ARTIKELKATEGORIEN"
            Protokoll.WriteEntryProcedure(AnzSätzeDS.ToString & " " & BGWrueckmeldung.Labeltext & " werden eingelesen.")
            BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            ' Every category row gets CHANGE '0' and WSHOPKZ 1. Values follow the header column
            ' order NR, KATID, LTZAEND, CHANGE, WSHOPKZ.
            SQL = "INSERT into SYNC_N_ARTIKELKATEGORIEN (NR,KATID,LTZAEND,CHANGE ,WSHOPKZ)  "
            SQLKopf = SQL
            With BPXMLDataset.Tables("Artikelkategorien")
                For Each row_O In .Rows
                    LtzAend = CDate(row_O!LtzAend)
                    KatNr = CInt(row_O!Nr.ToString.Trim)
                    If Not UseIDCrypto Then
                        KatID = row_O(ArtKatID_Feldname).ToString
                        ' A missing or short category shop ID is replaced with a new 32-character
                        ' GUID and posted to büro+. LtzAend is read back afterwards, so the
                        ' intermediate row carries the timestamp the record has after this post.
                        If KatID = "" Or KatID.Length < 32 Then
                            BPArtikelkategorien.Indices.Item("Nr").Select()
                            BPArtikelkategorien.SetKey()
                            BPArtikelkategorien.Fields.Item("Nr").AsVariant = KatNr
                            BPArtikelkategorien.GotoKey()
                            KatID = Guid.NewGuid.ToString.Replace("-", "")
                            BPArtikelkategorien_Edit()
                            BPArtikelkategorien.Fields(ArtKatID_Feldname).Text = KatID
                            BPArtikelkategorien.Post()
                            LtzAend = BPArtikelkategorien.Fields("LtzAend").Value
                        End If

                    Else
                        'nur ID kryptografiert
                        Dim IDnummer As Long = CLng(row_O("ID").ToString.Replace("ArtKat.", ""))
                        ' With ID crypto, the dataset's ID value loses its prefix "ArtKat." and
                        ' the remaining number is turned into the shop ID by GenerateIDfromBPID.
                        KatID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, IDnummer, IDCrypto)
                    End If

                    RekCount += 1
                    SQL = SQL & " SELECT "
                    SQL = SQL & "'" & KatNr.ToString & "',"
                    SQL = SQL & "'" & KatID & "',"
                    SQL = SQL & "'" & LtzAend & "',"
                    SQL = SQL & "'0',"
                    SQL = SQL & "1"
                    SQL = SQL & " FROM RDB$DATABASE UNION ALL "

                    ' RekCount is never reset here, so each batch holds exactly 100 rows. Progress
                    ' is reported for every row; for example, row 250 of 1000 gives 25 %.
                    If RekCount Mod 100 = 0 Then
                        SQL = Left(SQL, SQL.Length - 11) & ";"
                        FBExecuteSQLNonQuery(SQL)
                        SQL = SQLKopf
                    End If
                    BGWrueckmeldung.Counter = RekCount
                    BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    BGWBPSynceinlesen.ReportProgress(((RekCount * 100) / AnzSätzeDS), BGWrueckmeldung)
                    If BGWBPSynceinlesen.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Next
            End With
            If SQL <> SQLKopf Then 'nicht leer
                SQL = Left(SQL, SQL.Length - 11) & ";"
                FBExecuteSQLNonQuery(SQL)
            End If
            ' The load passes only when dataset rows, inserted rows and the büro+ record count all
            ' agree. Otherwise FEHLER is reported, both counts are logged and the run cancels.
            AnzSätzeEingelesen = FBGetRecordcount("SYNC_N_ARTIKELKATEGORIEN")
            If AnzSätzeDS <> AnzSätzeEingelesen Or AnzSätzeEingelesen <> AnzSätze Then
                Meldung = "Unterschied zwischen büro+ Artikelkategorien-Tabelle und der gerade eingelesenen Artikelkategorientabelle gefunden. --> Protokoll."
                BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                BGWrueckmeldung.Meldung = Meldung
                BGWBPSynceinlesen.ReportProgress(0, BGWrueckmeldung)
                Meldung &= vbNewLine
                Meldung &= "Datensatzanzahl büro+ vor Einlesen: " & AnzSätze & vbNewLine
                Meldung &= "Datensatzanzahl eingelesen: " & AnzSätzeEingelesen.ToString
                Protokoll.WriteErrorEntry("BGWBPSynceinlesenDoWork: " & Meldung)
                e.Cancel = True
                Exit Sub
            Else
                Meldung = AnzSätzeEingelesen.ToString & " Artikelkategorien in der Zwischentabelle. "
                Protokoll.WriteEntryProcedure(Meldung)
            End If

        ElseIf Tabellenname = "INDIVPREISE" Then
            'alle abweichenden Artikeldaten einlesen....
            BPAbwArtikelDaten.CancelRange()
            ' All deviating article records are read in ID order, in chunks of AdrNr, Artnr, AbwPr
            ' and LtzAend. Each record can produce several intermediate rows, one per contact
            ' person of its address.
            BPAbwArtikelDaten.Indices.Item("ID").Select()
            BPAbwArtikelDaten.First()

            AnzSätze = BPAbwArtikelDaten.RecordCount
            RekCount = 0
            hte_ArtID_AdrID.Clear()
            ' Only key, address, article, timestamp and price are inserted. CHANGE and WSHOPKZ are
            ' filled for all rows by an UPDATE after the loop.
            SQLKopf = "INSERT into SYNC_N_INDIVPREISE (ASPIDARTID,ADRNR,ARTNR,LTZAEND,PREIS) "
            SQL = SQLKopf
            BGWrueckmeldung.Rekordanzahl = AnzSätze
            BGWrueckmeldung.Counter = 0
            BGWrueckmeldung.Labeltext = "abweichende Artikeldaten"
            Protokoll.WriteEntryProcedure(AnzSätze.ToString & " " & BGWrueckmeldung.Labeltext & " werden eingelesen.")

            BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            ' aus Sicht einer Datenbank sind das inserts....
            FiledReaderAktrecord = BPAbwArtikelDaten.AcquireFieldList("AdrNr:String,Artnr:String,AbwPr:Float,LtzAend:DateTime")
            ReadListChunk = 0
            AnzSätzeEingelesen = 0
            Do
                'Datensätze-Array
                'FiledReaderAktrecord ... Zahl der Felder mit deren Names/Default-Typ
                'ChunkSatzanzahl ... Anzahl der Sätze, die in einem Schwung maximal gelesen werden
                'ReadListChunk ... Anzahl Sätze, die in diesem Chunk gelesen wurden (variabel)

                FiledReaderInhalt = BPAbwArtikelDaten.ReadFieldListValuesChunk(FiledReaderAktrecord, ChunkSatzanzahl, ReadListChunk)
                If ReadListChunk = 0 Then Exit Do
                Inhalt = FiledReaderInhalt
                ' indCounter counts rows appended in this chunk and drives the 120-row flushes;
                ' like i, it restarts per chunk.
                indCounter = 0

                'durch die Variantenzahl iterieren
                For i = 0 To ReadListChunk - 1

                    fieldvalues = Inhalt.GetValue(i)
                    AdrNr = fieldvalues(0).ToString.Trim
                    ArtNr = fieldvalues(1).ToString.Trim
                    AbwPr = CDbl(fieldvalues(2))
                    ' A zero price is skipped when NoKundenspezifische0EuroPreise is set, and is
                    ' tallied in Anz0EuroAbwPreise.
                    If AbwPr = 0 And OhneIndivuellePreisAn0Euro Then
                        Protokoll.WriteEntry("Der Artikel: " & Artnr & " ist bei der Adresse: " & AdrNr & " mit 0,- Euro als abweichender Preis hinterlegt - er soll nicht übernommen werden.")
                        Anz0EuroAbwPreise += 1
                    Else
                        LtzAendAbwPr = DateNOTDBNull(fieldvalues(3), #01/01/1900#)
                        'die ArtNR brauche ich nicht, aber erst gucken ob der Artikel noch da ist...
                        'die Adresse brauche ich nach wie vor
                        If AdrNr = "" Then
                            ' A price without an address number is skipped and tallied in
                            ' AnzIndividuelleKundenpreise.
                            Protokoll.WriteEntry("Beim Artikel: " & ArtNr & " ist zwar ein individueller Preis in der Datenbank - dazu fehlt aber eine Adressnummer - daher wird er hier nicht übernommen.", 10)
                            AnzIndividuelleKundenpreise += 1
                        Else
                            If hte_ArtID_AdrID.ContainsKey(ArtNr) Then
                                ArtID = hte_ArtID_AdrID(ArtNr).ToString
                            Else
                                'die ID aus dem Artikel suchen - und in der Hashtabelle ergänzen -

                                If BPArtikel.IsRanged Then
                                    BPArtikel.CancelRange()
                                End If
                                BPArtikel.First()
                                BPArtikel.Indices.Item("Nr").Select()
                                BPArtikel.SetKey()
                                BPArtikel.Fields.Item("ArtNr").AsString = ArtNr
                                ' When the article number is not found, the record is skipped
                                ' without being added to any tally. It then appears as a
                                ' difference in the final count comparison.
                                If Not BPArtikel.GotoKey Then
                                    GoTo lbl_naechster_satz
                                End If
                                ' With UseIDCrypto, ArtID is produced by GenerateIDfromBPID from the
                                ' numeric büro+ ID; otherwise it is read from the shop-ID field, as in
                                ' the article pass. It is cached per
                                ' article number in hte_ArtID_AdrID, so each article is looked up
                                ' only once per run.
                                If UseIDCrypto Then
                                    ArtID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL, LongNotDBNull(BPArtikel.Fields.Item("ID").Value, 0), IDCrypto)
                                Else
                                    ArtID = StringNOTDBNull(BPArtikel.Fields.Item(ArtID_Feldname).Text, "")
                                End If
                                hte_ArtID_AdrID.Add(ArtNr, ArtID)
                            End If

                            ' The contact-person table is positioned on the first entry for the
                            ' address. With KeyFieldCount = 1, only AdrNr, the first field of the
                            ' AdrNrAnsNrAspNr index, is matched. An address without contact
                            ' persons skips the record, again without a tally.
                            If BPAnsprechpartner.IsRanged Then
                                BPAnsprechpartner.CancelRange()
                            End If
                            BPAnsprechpartner.First()
                            BPAnsprechpartner.Indices.Item("AdrNrAnsNrAspNr").Select()
                            BPAnsprechpartner.SetKey()
                            BPAnsprechpartner.Fields.Item("AdrNr").AsString = AdrNr
                            BPAnsprechpartner.KeyFieldCount = 1
                            If Not BPAnsprechpartner.GotoKey Then
                                GoTo lbl_naechster_satz 'die eine Preise, die wir hier suchen, nicht für den Webshop aktiv sind
                            End If
                            ' Every contact person of the address with a non-empty selection field
                            ' gets one row, keyed as contact value, then "#", then shop article
                            ' ID. An address with three such contacts yields three rows for one
                            ' price record.
                            While Not BPAnsprechpartner.Eof And BPAnsprechpartner.Fields.Item("AdrNr").Text = AdrNr
                                Dim ASPID As String = StringNOTDBNull(BPAnsprechpartner.Fields.Item(AnspSelFeld_RE).Text, "")
                                If ASPID <> "" Then
                                    indCounter += 1
                                    SQL = SQL & " SELECT "
                                    SQL = SQL & "'" & ASPID.Replace("'", "''") & "#" & ArtID & "',"
                                    SQL = SQL & "'" & AdrNr.Replace("'", "''") & "',"
                                    SQL = SQL & "'" & ArtNr.Replace("'", "''") & "',"
                                    SQL = SQL & "'" & LtzAendAbwPr.ToString & "', "
                                    ' The price is turned into text and any decimal comma replaced
                                    ' by a dot, so Firebird reads it as a number; for example,
                                    ' 12,5 becomes 12.5.
                                    SQL = SQL & Replacestr(AbwPr.ToString, ",", ".")
                                    SQL = SQL & " FROM RDB$DATABASE UNION ALL "

                                    ' indCounter is incremented before this test, so every 120th
                                    ' appended row flushes and no zero guard is needed.
                                    If indCounter Mod 120 = 0 Then
                                        SQL = Left(SQL, SQL.Length - 11) & ";"
                                        If Not FBExecuteSQLNonQuery(SQL) Then
                                            Protokoll.WriteErrorEntry("Der SQL Befehl zum Füllen der internen abweichende Preise Tabelle hat einen Fehler zurückgegeben")
                                        End If
                                        SQL = SQLKopf
                                    End If
                                End If
                                BPAnsprechpartner.Next()
                            End While
                        End If
                    End If
' Skipped records jump here so that progress and cancellation are still handled for them.
lbl_naechster_satz:
                    If AnzSätze > 0 And i Mod 500 = 0 Then
                        BGWrueckmeldung.Counter = i + AnzSätzeEingelesen * ChunkSatzanzahl
                        BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        BGWBPSynceinlesen.ReportProgress(((i + AnzSätzeEingelesen * ChunkSatzanzahl) * 100) / AnzSätze, BGWrueckmeldung)
                    End If
                    If BGWBPSynceinlesen.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Next

                If SQL <> SQLKopf Then
                    SQL = Left(SQL, SQL.Length - 11) & ";"
                    Protokoll.WriteEntryProcedure(SQL, 10)
                    If Not FBExecuteSQLNonQuery(SQL) Then
                        Protokoll.WriteErrorEntry("Der SQL Befehl zum Füllen der internen abweichende Preise Tabelle hat einen Fehler zurückgegeben (Mehr Info bei maximaler Protokollierung!)")
                    End If
                    SQL = SQLKopf
                End If

                AnzSätzeEingelesen += 1

            Loop
            ' Sets CHANGE '0' and WSHOPKZ 1 on every loaded price row at once, since the INSERTs
            ' leave these columns out.
            SQL = "Update SYNC_N_INDIVPREISE set Change='0',WSHOPKZ=1;" 'mit insert rein = unbekannt
            If Not FBExecuteSQLNonQuery(SQL) Then
                Protokoll.WriteErrorEntry("Der SQL Befehl zum Setzen von Standardwerten in der Individualpreistabelle hat einen Fehler verusacht.")
            End If
            'AnzSätzeDS ... die Anzahl Sätze in der SyncTabelle
            'zuzüglich der aussortierten Datensätze
            AnzSätzeDS = FBGetRecordcount("SYNC_N_INDIVPREISE") + Anz0EuroAbwPreise + AnzIndividuelleKundenpreise
            If AnzSätze <> AnzSätzeDS Then
                Meldung = "Unterschied zwischen büro+ abweichende Preise-Tabelle und der gerade eingelesenen 'Abweichende Preise Tabelle' gefunden. --> Protokoll." & vbNewLine
                Meldung &= "Datensatzanzahl büro+ vor Einlesen: " & AnzSätze & vbNewLine
                Meldung &= "Datensatzanzahl eingelesen: " & AnzSätzeDS.ToString & vbNewLine
                Meldung &= "das setzt sich wie folgt zusammen:" & vbNewLine
                Meldung &= " Tatsächlich übernommene Daten: " & FBGetRecordcount("SYNC_N_INDIVPREISE") & vbNewLine
                Meldung &= " Anzahl Datensätze, bei denen ein 0,- Euro abweichender Preis hinterlegt ist: " & Anz0EuroAbwPreise.ToString & vbNewLine
                Meldung &= " Anzahl Datensätze, die zu einer Gruppe an Individualkunden gehört: " & AnzIndividuelleKundenpreise.ToString & vbNewLine
                Protokoll.WriteErrorEntry("BGWBPSynceinlesenDoWork: " & Meldung)

                Meldung = "Unterschied zwischen büro+ abweichende Preise-Tabelle und der gerade eingelesenen 'Abweichende Preise Tabelle' gefunden. --> Protokoll." & vbNewLine
                BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                BGWrueckmeldung.Meldung = Meldung
                BGWBPSynceinlesen.ReportProgress(0, BGWrueckmeldung)
            Else
                Meldung = AnzSätzeDS.ToString & " abweichende Artikeldaten in der Zwischentabelle. "
                Protokoll.WriteEntryProcedure(Meldung)
            End If
            BPAbwArtikelDaten.CancelRange()
        End If
        ' Catches a cancel request that arrives after the loops. e.Result is set only for a run
        ' that got this far.
        If BGWBPSynceinlesen.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If
        e.Result = 100
    End Sub
    ''' <summary>
    ''' Worker body for the shop side. Each branch reads one MySQL table with a reader, inserts the
    ''' rows into the matching SYNC_O_* Firebird table in batched INSERT … SELECT statements and
    ''' compares counted with read rows. Only a user cancel or a failed connection check sets
    ''' e.Cancel. Count mismatches are shown to the user through a FEHLER progress report.
    ''' </summary>
    Private Sub BGWOXIDSynceinlesenDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWOXIDSynceinlesen.DoWork
        Dim SQL As String = ""
        Dim SQLKopf As String = ""
        Dim Tabellenname As String = CStr(e.Argument)
        Dim SatzAnzahlOXIDTabelle As String = ""
        Dim AnzSätze As Integer = 0
        Dim ZeitStempel As String = ""
        Dim Satzzähler As Integer = 0
        Dim ArtCounter As Long = 0
        Dim ArtNr As String

        ' Emptying the target and restarting its sequence makes the table hold only this run's
        ' shop rows.
        If Tabellenname = "ARTIKEL" Then
            FBDeleteTableContent("SYNC_o_articles")
            SQL = "ALTER SEQUENCE GEN_SYNC_O_ARTICLES_ID RESTART WITH 1;"
            FBExecuteSQLNonQuery(SQL)

        ElseIf Tabellenname = "ARTIKELKATEGORIEN" Then
            FBDeleteTableContent("SYNC_o_categories")
            SQL = "ALTER SEQUENCE GEN_SYNC_O_CATEGORIES_ID RESTART WITH 1;"
            FBExecuteSQLNonQuery(SQL)
        ElseIf Tabellenname = "HERSTELLER" Then
            FBDeleteTableContent("SYNC_o_manufacturers")
            SQL = "ALTER SEQUENCE GEN_SYNC_O_MANUFACTURERS_ID RESTART WITH 1;"
            FBExecuteSQLNonQuery(SQL)
        ElseIf Tabellenname = "INDIVPREISE" Then
            FBDeleteTableContent("SYNC_O_INDIVPREISE")
            SQL = "ALTER SEQUENCE GSOIP_ID RESTART WITH 1;"
            FBExecuteSQLNonQuery(SQL)
        End If
        'Anzahl Sätze in der jeweiligen shoptabelle stehen....
        Satzzähler = 0
        AnzSätze = 0
        ZeitStempel = ""
        ' MySQLZeilenReader is shared module state. It is cleared so that the Close at the end of
        ' this method acts only on a reader opened in this run.
        MySQLZeilenReader = Nothing
        BGWrueckmeldung.Counter = 0
        BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        'Zeitstempel der Startzeit ermitteln
        Startzeit_Aktueller_Vorgang = Now
        If Tabellenname = "ARTIKEL" Then
            ' und alle geänderten Artikeldaten suchen:
            Satzzähler = 0
            ' The shop row count is taken first and used both as the progress total and for the
            ' final check against the rows read.
            SatzAnzahlOXIDTabelle = "select count(*) as anz FROM oxarticles;"
            AnzSätze = MySQLGetRecordcount("oxarticles", SatzAnzahlOXIDTabelle)
            BGWrueckmeldung.Rekordanzahl = AnzSätze
            BGWrueckmeldung.Labeltext = "OXID Artikel"

            Protokoll.WriteEntryProcedure(AnzSätze.ToString & " " & BGWrueckmeldung.Labeltext)

            SatzAnzahlOXIDTabelle = "SELECT oxid,oxartnum,oxtimestamp from oxarticles;"
            Dim Mysqlcommand As New MySql.Data.MySqlClient.MySqlCommand(SatzAnzahlOXIDTabelle, MySQLVerbindung)
            ' MYSQL_EXECUTE serializes MySQL commands across the program. The code waits in 10 ms
            ' steps while another command runs, claims the flag for ExecuteReader and releases it
            ' whether the call succeeds or throws.
            While MYSQL_EXECUTE
                System.Threading.Thread.Sleep(10)
            End While
            MYSQL_EXECUTE = True
            Try
                MySQLZeilenReader = Mysqlcommand.ExecuteReader
                MYSQL_EXECUTE = False
            Catch ex As Exception
                MYSQL_EXECUTE = False
                Meldung = "Fehler beim OXID Artikel einlesen: " & ex.Message
                Protokoll.WriteEntryProcedure(Meldung)
                MySQLZeilenReader = Nothing
            End Try

            ' A failed ExecuteReader leaves the reader Nothing and skips the load; the error is
            ' only logged.
            If Not IsNothing(MySQLZeilenReader) Then
                SQL = "INSERT INTO SYNC_O_articles (OXID,LTZAEND,OXARTNUM,CHANGE) "
                SQLKopf = SQL
                While MySQLZeilenReader.Read
                    Satzzähler += 1
                    SQL = SQL & " SELECT "
                    SQL = SQL & "'" & StringNOTDBNull(MySQLZeilenReader("oxid")).Replace("'", "''") & "',"
                    ZeitStempel = MySQLZeilenReader("oxtimestamp").ToString
                    ' A zero MySQL timestamp read as "00.00.0000 00:00:00" is replaced with a 1900
                    ' value so that Firebird accepts the literal.
                    If ZeitStempel = "00.00.0000 00:00:00" Then
                        ZeitStempel = "01.01.1900 00:00:00"
                    End If
                    SQL = SQL & "'" & ZeitStempel & "',"
                    SQL = SQL & "'" & StringNOTDBNull(MySQLZeilenReader("oxartnum")).Replace("'", "''").Trim & "',"
                    'Flagfeld mit 0 wg. Integrity Constraint deaktiviert! 
                    SQL = SQL & "'0'"
                    SQL = SQL & " FROM RDB$DATABASE UNION ALL "

                    ' Articles are flushed every 50 rows, and progress is reported only at these
                    ' flushes. With 2000 shop articles, row 100 reports 5 %.
                    If Satzzähler Mod 50 = 0 Then
                        SQL = Left(SQL, SQL.Length - 11) & ";"
                        FBExecuteSQLNonQuery(SQL)
                        SQL = SQLKopf

                        BGWrueckmeldung.Counter = Satzzähler
                        BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        BGWOXIDSynceinlesen.ReportProgress(((Satzzähler * 100) / AnzSätze), BGWrueckmeldung)
                    End If
                    ' On cancel the reader is closed and the command disposed before leaving,
                    ' since a MySQL connection allows only one open reader at a time.
                    If BGWOXIDSynceinlesen.CancellationPending Then
                        MySQLZeilenReader.Close()
                        Mysqlcommand.Dispose()
                        e.Cancel = True
                        Exit Sub
                    End If
                End While
                If SQL <> SQLKopf Then
                    SQL = Left(SQL, SQL.Length - 11) & ";"
                    FBExecuteSQLNonQuery(SQL)
                End If
                MySQLZeilenReader.Close()
                ' A difference between rows read and rows counted is logged and reported as FEHLER
                ' with a warning, but the run still ends normally.
                If Satzzähler <> AnzSätze Then
                    Meldung = "ACHTUNG - es sollten eigentlich " & AnzSätze.ToString & " Artikel Datensätze sein - tatsächlich wurden nur " & Satzzähler.ToString & " eingelesen." & vbNewLine
                    Meldung &= "Führen Sie auf keinen Fall einen Artikelabgleich durch, ehe das Problem nicht behoben ist. Es droht sonst Datenverlust!"
                    Protokoll.WriteErrorEntry("BGWSWSynceinlesenDoWork: " & Meldung)
                    BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                    BGWrueckmeldung.Meldung = Meldung
                    BGWOXIDSynceinlesen.ReportProgress(0, BGWrueckmeldung)
                End If
            End If
            Mysqlcommand.Dispose()

        ElseIf Tabellenname = "ARTIKELKATEGORIEN" Then
            ' und alle geänderten Artikelkategoriedaten suchen:
            AnzSätze = MySQLGetRecordcount("oxcategories")
            'und jetzt lesen
            Satzzähler = 0
            BGWrueckmeldung.Rekordanzahl = AnzSätze
            BGWrueckmeldung.Labeltext = "OXID Artikelkategorien"

            Protokoll.WriteEntryProcedure(AnzSätze.ToString & " " & BGWrueckmeldung.Labeltext)

            ' Categories and manufacturers follow the same pattern with only oxid and timestamp,
            ' 100-row batches and progress for every row.
            SatzAnzahlOXIDTabelle = "SELECT oxid,oxtimestamp from oxcategories;"
            Dim MySqlCom As New MySql.Data.MySqlClient.MySqlCommand(SatzAnzahlOXIDTabelle, MySQLVerbindung)
            While MYSQL_EXECUTE
                System.Threading.Thread.Sleep(10)
            End While
            MYSQL_EXECUTE = True
            Try
                MySQLZeilenReader = MySqlCom.ExecuteReader
                MYSQL_EXECUTE = False
            Catch ex As Exception
                MYSQL_EXECUTE = False
                MySQLZeilenReader = Nothing
            End Try

            If Not IsNothing(MySQLZeilenReader) Then
                SQL = "INSERT INTO SYNC_o_categories (OXID,LTZAEND,CHANGE) "
                SQLKopf = SQL
                While MySQLZeilenReader.Read
                    Satzzähler += 1
                    SQL = SQL & " Select "
                    SQL = SQL & "'" & MySQLZeilenReader("oxid").ToString.Replace("'", "''") & "',"
                    ZeitStempel = MySQLZeilenReader("oxtimestamp").ToString
                    If ZeitStempel = "00.00.0000 00:00:00" Then
                        ZeitStempel = "01.01.1900 00:00:00"
                    End If
                    SQL = SQL & "'" & ZeitStempel & "',"
                    'Flagfeld mit 0 wg. Integrity Constraint deaktiviert! 
                    SQL = SQL & "'0'"
                    ' This fragment has no trailing space, so the flush cuts 10 characters for "
                    ' UNION ALL" instead of 11.
                    SQL = SQL & " FROM RDB$DATABASE UNION ALL"
                    If Satzzähler Mod 100 = 0 Then
                        SQL = Left(SQL, SQL.Length - 10) & ";"
                        FBExecuteSQLNonQuery(SQL)
                        SQL = SQLKopf
                    End If
                    BGWrueckmeldung.Counter = Satzzähler
                    BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    BGWOXIDSynceinlesen.ReportProgress(((Satzzähler * 100) / AnzSätze), BGWrueckmeldung)
                    If BGWOXIDSynceinlesen.CancellationPending Then
                        MySQLZeilenReader.Close()
                        MySqlCom.Dispose()
                        e.Cancel = True
                        Exit Sub
                    End If
                End While
                If SQL <> SQLKopf Then
                    SQL = Left(SQL, SQL.Length - 10) & ";"
                    FBExecuteSQLNonQuery(SQL)
                End If
                MySQLZeilenReader.Close()

            End If
            MySqlCom.Dispose()
            ' This check runs even when no reader could be opened, so a failed query shows up as 0
            ' rows read against the counted total.
            If Satzzähler <> AnzSätze Then
                Meldung = "ACHTUNG - es sollten eigentlich " & AnzSätze.ToString & " Kategorien Datensätze sein - tatsächlich wurden nur " & Satzzähler.ToString & " eingelesen." & vbNewLine
                Meldung &= "Führen Sie auf keinen Fall einen Artikelabgleich durch, ehe das Problem nicht behoben ist. Es droht sonst Datenverlust!"
                Protokoll.WriteErrorEntry("BGWSWSynceinlesenDoWork: " & Meldung)
                BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                BGWrueckmeldung.Meldung = Meldung
                BGWOXIDSynceinlesen.ReportProgress(0, BGWrueckmeldung)
            End If
        ElseIf Tabellenname = "HERSTELLER" Then
            ' und alle geänderten Herstellerdaten suchen:
            AnzSätze = MySQLGetRecordcount("oxmanufacturers")
            'und jetzt lesen
            Satzzähler = 0
            BGWrueckmeldung.Rekordanzahl = AnzSätze
            BGWrueckmeldung.Labeltext = "OXID Hersteller"
            Protokoll.WriteEntryProcedure(AnzSätze.ToString & " " & BGWrueckmeldung.Labeltext)
            SatzAnzahlOXIDTabelle = "SELECT oxid,oxtimestamp from oxmanufacturers;"
            Dim MySqlCom As New MySql.Data.MySqlClient.MySqlCommand(SatzAnzahlOXIDTabelle, MySQLVerbindung)
            While MYSQL_EXECUTE
                System.Threading.Thread.Sleep(10)
            End While
            MYSQL_EXECUTE = True
            Try
                MySQLZeilenReader = MySqlCom.ExecuteReader
                MYSQL_EXECUTE = False
            Catch ex As Exception
                MYSQL_EXECUTE = False
                MySQLZeilenReader = Nothing
            End Try

            If Not IsNothing(MySQLZeilenReader) Then
                SQL = "INSERT INTO SYNC_o_manufacturers (OXID,LTZAEND,CHANGE) "
                SQLKopf = SQL
                While MySQLZeilenReader.Read
                    Satzzähler += 1
                    SQL = SQL & " Select "
                    SQL = SQL & "'" & MySQLZeilenReader("oxid").ToString.Replace("'", "''") & "',"
                    ZeitStempel = MySQLZeilenReader("oxtimestamp").ToString
                    If ZeitStempel = "00.00.0000 00:00:00" Then
                        ZeitStempel = "01.01.1900 00:00:00"
                    End If
                    SQL = SQL & "'" & ZeitStempel & "',"
                    'Flagfeld mit 0 wg. Integrity Constraint deaktiviert! 
                    SQL = SQL & "'0'"
                    SQL = SQL & " FROM RDB$DATABASE UNION ALL"
                    If Satzzähler Mod 100 = 0 Then
                        SQL = Left(SQL, SQL.Length - 10) & ";"
                        FBExecuteSQLNonQuery(SQL)
                        SQL = SQLKopf
                    End If
                    BGWrueckmeldung.Counter = Satzzähler
                    BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    BGWOXIDSynceinlesen.ReportProgress(((Satzzähler * 100) / AnzSätze), BGWrueckmeldung)
                    If BGWOXIDSynceinlesen.CancellationPending Then
                        MySQLZeilenReader.Close()
                        MySqlCom.Dispose()
                        e.Cancel = True
                        Exit Sub
                    End If
                End While
                If SQL <> SQLKopf Then
                    SQL = Left(SQL, SQL.Length - 10) & ";"
                    FBExecuteSQLNonQuery(SQL)
                End If
                MySQLZeilenReader.Close()
            End If
            MySqlCom.Dispose()
        ElseIf Tabellenname = "INDIVPREISE" Then
            '###########################################################################
            'Alle abweichenden Preise/Artikel aus dem Shop einlesen:
            '###########################################################################
            SQL = "DELETE indi from b2bcustomprices indi left join oxarticles on indi.oxarticleid=oxarticles.OXID "
            SQL &= " where oxarticles.OXID is null;"
            ' Before reading, rows in b2bcustomprices whose article or user no longer exists in
            ' the shop are deleted from the MySQL table itself. The count taken next and the rows
            ' read then refer to the same set.
            MySQLExecuteSQLNonQuery(SQL)
            Meldung = "Ungültige Artikel Datensätze wurden in der Tabelle b2bcustomprices entfernt. Die zugewiesenen Artikel gibt es nicht!" & vbNewLine & SQL
            Protokoll.WriteEntryProcedure(Meldung, 10)
            SQL = "DELETE indi from b2bcustomprices indi left join oxuser on indi.oxuserid=oxuser.OXID "
            SQL &= " where oxuser.OXID is null;"
            MySQLExecuteSQLNonQuery(SQL)
            Meldung = "Ungültige Adress Datensätze wurden in der Tabelle b2bcustomprices entfernt. Die zugewiesenen Adressen gibt es nicht!" & vbNewLine & SQL
            Protokoll.WriteEntryProcedure(Meldung, 10)

            AnzSätze = MySQLGetRecordcount("b2bcustomprices")
            Satzzähler = 0
            BGWrueckmeldung.Rekordanzahl = AnzSätze
            BGWrueckmeldung.Labeltext = "OXID abweichende Artikelpreise"
            Protokoll.WriteEntryProcedure(AnzSätze.ToString & " " & BGWrueckmeldung.Labeltext)
            ' The query joins articles to get the article number, and users only to keep rows
            ' whose user exists. Rows without a match on either side are excluded, in line with
            ' the deletes above.
            SatzAnzahlOXIDTabelle = "SELECT "
            SatzAnzahlOXIDTabelle &= " `b2bcustomprices`.`OXID`,"
            SatzAnzahlOXIDTabelle &= " `b2bcustomprices`.`OXUSERID` as OXUSERID,"
            SatzAnzahlOXIDTabelle &= " `b2bcustomprices`.`OXARTICLEID` as OXARTICLEID,"
            SatzAnzahlOXIDTabelle &= " `b2bcustomprices`.`B2BPRICE` as B2BPRICE,"
            SatzAnzahlOXIDTabelle &= "  `b2bcustomprices`.`OXTIMESTAMP`,"
            SatzAnzahlOXIDTabelle &= " `oxarticles`.`OXARTNUM` as ARTNR"
            SatzAnzahlOXIDTabelle &= " FROM"
            SatzAnzahlOXIDTabelle &= " `b2bcustomprices`"
            SatzAnzahlOXIDTabelle &= " Left OUTER JOIN `oxarticles` ON (`b2bcustomprices`.`OXARTICLEID` = `oxarticles`.`OXID`)"
            SatzAnzahlOXIDTabelle &= " Left OUTER JOIN `oxuser` ON (`b2bcustomprices`.`OXUSERID` = `oxuser`.`OXID`)"
            SatzAnzahlOXIDTabelle &= " WHERE"
            SatzAnzahlOXIDTabelle &= " `oxarticles`.`OXID` Is Not NULL And "
            SatzAnzahlOXIDTabelle &= " `oxuser`.`OXID` Is Not NULL;"
            Dim MysqlCommand As New MySql.Data.MySqlClient.MySqlCommand(SatzAnzahlOXIDTabelle, MySQLVerbindung)
            While MYSQL_EXECUTE
                System.Threading.Thread.Sleep(10)
            End While
            'Evtl kann es zu einem read timeout der Datenbankverbindung kommen
            Try
                ' The connection state is checked and, when bad, checked once more. A second
                ' failure logs the query and cancels the run.
                If Not Mysql_CheckTableState Then
                    If Not Mysql_CheckTableState Then
                        Protokoll.WriteErrorEntry("Fataler Fehler - die Mysql Verbindung ist gestört - hier wird abgebrochen." & vbNewLine & SatzAnzahlOXIDTabelle)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
                MYSQL_EXECUTE = True
                MySQLZeilenReader = MysqlCommand.ExecuteReader
                MYSQL_EXECUTE = False
            Catch ex As Exception
                MYSQL_EXECUTE = False
                MySQLZeilenReader = Nothing
            End Try

            Satzzähler = 0
            If Not IsNothing(MySQLZeilenReader) Then
                SQL = "INSERT INTO SYNC_O_INDIVPREISE (OXUSERIDOXARTID,ARTNR,CHANGE,LTZAEND,OXID,B2BPRICE) "
                SQLKopf = SQL

                While MySQLZeilenReader.Read
                    ArtNr = StringNOTDBNull(MySQLZeilenReader("ArtNr"), "").Trim
                    ' Rows whose article has an empty article number are counted in ArtCounter
                    ' instead of being inserted; the final check adds them back.
                    If ArtNr = "" Then
                        ArtCounter += 1
                    Else
                        Satzzähler += 1
                        SQL = SQL & " Select "
                        ' The key is user ID, "#", article ID. The values follow the header order:
                        ' key, ARTNR, CHANGE, LTZAEND, OXID, B2BPRICE.
                        SQL = SQL & "'" & MySQLZeilenReader("OXUSERID").ToString.Replace("'", "''") & "#" & MySQLZeilenReader("OXARTICLEID").ToString.Replace("'", "''") & "',"
                        SQL = SQL & "'" & ArtNr.Replace("'", "''") & "',"
                        SQL = SQL & "'0',"
                        ZeitStempel = MySQLZeilenReader("oxtimestamp").ToString
                        If ZeitStempel = "00.00.0000 00:00:00" Then
                            ' Here a zero timestamp becomes a 1950 value, unlike the 1900 value
                            ' used for articles, categories and manufacturers.
                            ZeitStempel = "01.01.1950 00:00:00"
                        End If
                        SQL = SQL & "'" & ZeitStempel & "',"
                        SQL = SQL & "'" & MySQLZeilenReader("OXID").ToString.Replace("'", "''") & "',"
                        SQL = SQL & Replacestr(MySQLZeilenReader("B2BPRICE").ToString, ",", ".")
                        SQL = SQL & " FROM RDB$DATABASE UNION ALL"
                        If Satzzähler Mod 100 = 0 Then
                            SQL = Left(SQL, SQL.Length - 10) & ";"
                            FBExecuteSQLNonQuery(SQL)
                            Protokoll.WriteEntry(SQL, 10)
                            SQL = SQLKopf
                        End If
                    End If
                    BGWrueckmeldung.Counter = Satzzähler
                    BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    ' Progress is reported only for a positive shop count, so no division by zero
                    ' reaches ReportProgress.
                    If AnzSätze > 0 Then
                        BGWOXIDSynceinlesen.ReportProgress(((Satzzähler * 100) / AnzSätze), BGWrueckmeldung)
                    End If
                    If BGWOXIDSynceinlesen.CancellationPending Then
                        MySQLZeilenReader.Close()
                        MysqlCommand.Dispose()
                        e.Cancel = True
                        Exit Sub
                    End If
                End While
                If SQL <> SQLKopf Then
                    SQL = Left(SQL, SQL.Length - 10) & ";"
                    FBExecuteSQLNonQuery(SQL)
                    Protokoll.WriteEntry(SQL, 10)
                End If
                MySQLZeilenReader.Close()
            End If
            ' Disposing the command is wrapped so that an error there does not stop the worker.
            Try
                MysqlCommand.Dispose()
            Catch ex As Exception

            End Try

            ' Inserted rows plus rows without an article number must equal the count taken after
            ' the deletes. Otherwise a FEHLER report shows the warning.
            If (Satzzähler + ArtCounter) <> AnzSätze Then
                Meldung = "ACHTUNG - es sollten eigentlich " & AnzSätze.ToString & " abweichende OXID Artikeldatensätze sein - tatsächlich wurden nur " & Satzzähler.ToString & " eingelesen." & vbNewLine
                Meldung &= "Führen Sie auf keinen Fall einen Artikelabgleich durch, bevor das Problem nicht behoben ist. Es droht sonst Datenverlust!"
                Protokoll.WriteErrorEntry("BGWOXIDSynceinlesenDoWork: " & Meldung)
                BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                BGWrueckmeldung.Meldung = Meldung
                BGWOXIDSynceinlesen.ReportProgress(0, BGWrueckmeldung)
            End If
        End If
        ' The shared reader is closed once more for every branch. Any exception from Close is
        ' logged and ends the program through Programm_Abbruch. That includes the case where the
        ' field is still Nothing because the query failed or the table name matched no branch.
        Try
            MySQLZeilenReader.Close()
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten: " & ex.Message
            Protokoll.WriteErrorEntry("BGWSyncEinlesen: " & Meldung)
            Programm_Abbruch()
        End Try
        'einen MYSQL Befehl kann immer nur einer allein ausführen!
        MYSQL_EXECUTE = False
        e.Result = 100
    End Sub
    ''' <summary>
    ''' Runs on the UI thread. FEHLER messages go into the ARTIKEL row of the status grid, whichever
    ''' table was loaded. Progress sets the bar, and on every tenth counter value refreshes the
    ''' count, the rest-time label and the form. Article and price counters are multiples of 500
    ''' plus chunk offsets of 10000, so every report updates the labels. Categories report each row,
    ''' so their labels change every tenth row.
    ''' </summary>
    Private Sub BGWBPSynceinlesen_OnProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWBPSynceinlesen.ProgressChanged
        Dim Rueckmeldung As BGWProgress = e.UserState
        Select Case Rueckmeldung.Art
            Case BGWProgressArt.FEHLER
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Rueckmeldung.Meldung)
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                FrmDBSync.PBarFortschritt.Value = e.ProgressPercentage
                If Rueckmeldung.Counter Mod 10 = 0 Then
                    FrmDBSync.LblFortschritt.Text = Rueckmeldung.Counter.ToString & " / " & Rueckmeldung.Rekordanzahl.ToString
                    ' Restzeitberechnung works from the start time stored by the worker together
                    ' with the total and current count.
                    FrmDBSync.lblFortschrittZeit.Text = "Restzeit: " & Restzeitberechnung(Startzeit_Aktueller_Vorgang, Rueckmeldung.Rekordanzahl, Rueckmeldung.Counter)
                    FrmDBSync.Refresh()
                End If

            Case Else
                'weitere Möglichkeiten...
        End Select
    End Sub
    ''' <summary>
    ''' The bar is set before the kind is checked, so a FEHLER report, which passes 0, empties it.
    ''' Labels update on the first row and then on every tenth. FEHLER opens a modal message box on
    ''' the UI thread while the worker keeps running.
    ''' </summary>
    Private Sub BGWoxidSynceinlesen_OnProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWOXIDSynceinlesen.ProgressChanged
        Dim Rueckmeldung As BGWProgress = e.UserState
        FrmDBSync.PBarFortschritt.Value = e.ProgressPercentage
        If Rueckmeldung.Counter Mod 10 = 0 Or Rueckmeldung.Counter = 1 Then
            FrmDBSync.LblFortschritt.Text = Rueckmeldung.Counter.ToString & " / " & Rueckmeldung.Rekordanzahl.ToString
            FrmDBSync.lblFortschrittZeit.Text = "Restzeit: " & Restzeitberechnung(Startzeit_Aktueller_Vorgang, Rueckmeldung.Rekordanzahl, Rueckmeldung.Counter)

        End If
        Select Case Rueckmeldung.Art
            Case BGWProgressArt.FEHLER
                MessageBox.Show(Rueckmeldung.Meldung, "ACHTUNG!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Decides only whether the sync form is shown. It never is when the program was started with
    ''' the "dbsync" parameter. Otherwise it is shown once DBSyncDatum plus INTERVALLDBSYNCTAGE days
    ''' is no longer later than now. Example: a last sync on day 10 with interval 7 gives day 17,
    ''' and from that moment on the form is shown.
    ''' </summary>
    Public Function DBSyncAnzeigen() As Boolean
        '###########################################################################################
        '# Diese Funktion entscheidet GAR NICHT, ob wir synchronisieren müssen oder nicht.....
        '# sondern sie steuert das Anzeigen des Synchronisierungsformulares...
        '###########################################################################################
        If ProgrammStartParameter = "dbsync" Then
            Return False
        Else
            Dim SyncDatum As Date = FBGetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE)
            ' The interval is stored as a DOUBLE parameter and converted to Integer on assignment.
            Dim SyncIntervall As Integer = FBGetProgrammParameter("INTERVALLDBSYNCTAGE", FBProgramParameterType.DOUBLE)
            If DateAdd(DateInterval.Day, SyncIntervall, SyncDatum) > Now() Then
                Return False
            Else
                Return True
            End If
        End If

    End Function
    ''' <summary>
    ''' Runs on the UI thread after DoWork ends: it fills the bar, clears the labels and records a
    ''' cancelled run in AbbruchSync. The waiting Sync_ function returns that as False.
    ''' </summary>
    Private Sub BGWBPSynceinlesen_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWBPSynceinlesen.RunWorkerCompleted
        'Statusanzeige rausnehmen:
        FrmDBSync.PBarFortschritt.Value = FrmDBSync.PBarFortschritt.Maximum
        FrmDBSync.LblFortschritt.Text = ""
        FrmDBSync.lblFortschrittZeit.Text = ""
        If e.Cancelled Then
            AbbruchSync = True
        End If
    End Sub
    Private Sub BGWOXIDSynceinlesen_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWOXIDSynceinlesen.RunWorkerCompleted
        FrmDBSync.PBarFortschritt.Value = FrmDBSync.PBarFortschritt.Maximum
        FrmDBSync.LblFortschritt.Text = ""
        FrmDBSync.lblFortschrittZeit.Text = ""
        If e.Cancelled Then
            AbbruchSync = True
        End If
    End Sub

#End Region
#Region "ALT Ideen Alter Vergleich der Datenbanken"
    ''' <summary>
    ''' Marks differences between a büro+ intermediate table and its shop counterpart in the CHANGE
    ''' column. 'N' goes to web-shop büro+ rows whose key is missing in the shop table. 'C' goes to
    ''' matched keys whose LTZAEND values differ by more than 999 ms or are missing on the shop
    ''' side. 'D' goes to shop rows missing in büro+ or whose büro+ row has WSHOPKZ 0. With
    ''' Speedlizenz each step is one set-based UPDATE; otherwise a SELECT finds the keys and batched
    ''' UPDATEs mark them.
    ''' </summary>
    Public Function BP_OXID_DBCompare(TVG As BP_OXID_Tabellenvergleich_sync_struct, Optional Speedlizenz As Boolean = False) As Boolean
        Dim SQL As String
        Dim fbdatareader As FirebirdSql.Data.FirebirdClient.FbDataReader = Nothing
        Dim FBCommand As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim SQLKopf As String = ""
        Dim Meldung As String = ""
        Dim AnzSätzegesamt As Integer = 0
        Dim AnzSätze As Integer = 0
        Dim i As Integer = 0
        Dim Watch = New Stopwatch
        ' An empty check date defaults to the 1900 value. If the date has no time part, shop rows
        ' stamped exactly with it lose their LTZAEND, which the change step treats as differing,
        ' and the date is moved back one day.
        If TVG.Prüfdatum_String = "" Then TVG.Prüfdatum_String = "1900.1.1"
        If CDate(TVG.Prüfdatum_String).ToLongTimeString = "00:00:00" Then 'Falls ohne Zeitangabe übergeben, einen Tag abziehen
            SQL = "Update  " & TVG.OXIDTabellenname & " set LTZAEND = NULL where " & TVG.OXIDTabellenname & ".ltzaend='" & TVG.Prüfdatum_String & "';"
            FBExecuteSQLNonQuery(SQL)
            TVG.Prüfdatum_String = CStr(CDate(TVG.Prüfdatum_String).AddDays(-1))
        End If
        With TVG
            Meldung = .BPTabellenname & " wird gegengeprüft mit der Shoptabelle - geprüft wird ab: " & .Prüfdatum_String
            Protokoll.WriteEntryProcedure(Meldung)
            'Bevor irgend ein Vergleich erfolgt, alle 'Change' Felder in beiden Datenbanken löschen
            SQL = "Update  " & .BPTabellenname & " set Change = '0';"
            FBExecuteSQLNonQuery(SQL)
            SQL = "Update  " & .OXIDTabellenname & " set Change = '0';"
            FBExecuteSQLNonQuery(SQL)
            AnzSätzegesamt = FBGetRecordcount(.OXIDTabellenname)
            AnzSätze = FBGetRecordcount(.BPTabellenname)
        End With
        ' hier unterscheiden wir nach Speedfalsch und alle
        Protokoll.WriteEntryProcedure("Datensätze OXID Tabelle: " & TVG.OXIDTabellenname & ": " & AnzSätzegesamt.ToString)

        Protokoll.WriteEntryProcedure("Datensätze büro+ Tabelle: " & TVG.BPTabellenname & ": " & AnzSätze.ToString)

        ' Without büro+ rows the new and changed steps are skipped and only the shop side is
        ' checked. The following step then marks the shop rows 'D'.
        If AnzSätze = 0 Then
            GoTo lbl_shopvergleich
        End If


        Watch.Reset()
        Watch.Start()

        'Neue Artikel im büro+ auslesen
        If Speedlizenz Then
            ' Speed variant of step 1: one UPDATE with NOT IN over the shop keys, restricted to
            ' büro+ rows with WSHOPKZ = 1.
            SQL = "UPDATE " & TVG.BPTabellenname & " set " & TVG.BPTabellenname & ".Change='N' where "
            SQL &= "(" & TVG.BPTabellenname & "." & TVG.BPFeldname & ") not in ("
            SQL &= "Select " & TVG.OXIDFeldname & " from " & TVG.OXIDTabellenname & ") and " & TVG.BPTabellenname & ".WSHOPKZ=1;"

            Protokoll.WriteEntry("###############   1.  Vergleich (Speed) Alle neuen büro+ " & TVG.BPTabellenname & " erkennen #############", 10)
            Protokoll.WriteEntry(SQL, 10)
            Protokoll.WriteEntry("############################", 10)
            FBExecuteSQLNonQuery(SQL)
        Else
            ' Without Speedlizenz, a LEFT JOIN finds flagged büro+ keys that have no shop partner.
            ' The reader runs under the FB_EXECUTE flag, which serializes Firebird commands the
            ' same way MYSQL_EXECUTE does for MySQL.
            SQL = "SELECT  " & TVG.BPTabellenname & "." & TVG.BPFeldname
            SQL = SQL & " FROM " & TVG.BPTabellenname
            SQL = SQL & " LEFT JOIN " & TVG.OXIDTabellenname
            SQL = SQL & " ON " & TVG.BPTabellenname & "." & TVG.BPFeldname
            SQL = SQL & " = " & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname
            SQL = SQL & " WHERE ((( " & TVG.BPTabellenname & ".WSHOPKZ)=1) AND"
            SQL = SQL & " (( " & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname & ") Is Null) )"

            Protokoll.WriteEntry("###############   1.  Vergleich  Alle neuen büro+ Artikel erkennen #############", 10)
            Protokoll.WriteEntry(SQL, 10)
            Protokoll.WriteEntry("############################", 10)

            FBCommand = New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, FB_Tabellen)
            While FB_EXECUTE
                Thread.Sleep(10)
            End While
            FB_EXECUTE = True
            Try
                fbdatareader = FBCommand.ExecuteReader
                FB_EXECUTE = False
            Catch ex As Exception
                FB_EXECUTE = False
            End Try

            i = 0
            If Not IsNothing(fbdatareader) Then
                ' Found keys are collected into an UPDATE whose WHERE joins "(key = 'x') or"
                ' conditions, flushed every 250 keys. Left(…, Length - 3) drops the trailing "or "
                ' before the semicolon. For example, 600 keys give statements of 250, 250 and 100
                ' conditions.
                SQL = "Update " & TVG.BPTabellenname & " set Change = 'N' where "
                SQLKopf = SQL
                While fbdatareader.Read
                    SQL = SQL & "(" & TVG.BPTabellenname & "." & TVG.BPFeldname & " = '" & fbdatareader(TVG.BPFeldname).ToString.Trim.Replace("'", "''") & "') or "
                    i += 1

                    If i Mod 250 = 0 Then
                        SQL = Left(SQL, SQL.Length - 3) & ";"
                        FBExecuteSQLNonQuery(SQL)
                        SQL = SQLKopf
                    End If

                    If i Mod 1000 = 0 Then
                        Meldung = i.ToString & " neue Datensätze schon gefunden..."
                        Protokoll.WriteEntry("BP_OXID_DBCOMPARE: " & Meldung)
                    End If
                End While
                If SQL <> SQLKopf Then 'nicht leer
                    SQL = Left(SQL, SQL.Length - 3) & ";"
                    FBExecuteSQLNonQuery(SQL)
                    SQL = SQLKopf
                End If
                fbdatareader.Close()
                FBCommand.Dispose()
            Else
                ' A failed query skips the timing log and goes straight to the count line, which
                ' then shows 0.
                GoTo lbl_neue_gemeldet
            End If
        End If
        Meldung = "1. Zeit: alle neuen Daten aus büro+ erkennen: " & Watch.ElapsedMilliseconds.ToString & "ms"
        Protokoll.WriteEntry(Meldung, 10)
lbl_neue_gemeldet:
        Protokoll.WriteEntryProcedure("Tabelle: " & TVG.BPTabellenname & ": " & i.ToString & " neue Datensätze im büro+ gefunden.")


        Watch.Reset()
        Watch.Start()

        ' jetzt alle geänderten Artikel auslesen
        If Speedlizenz Then
            ' Step 2 marks keys present in both tables with 'C' when their LTZAEND values differ
            ' by more than 999 milliseconds, or when the shop LTZAEND is NULL. Example: 1500 ms
            ' apart counts as a change and 800 ms does not, so differences below one second are
            ' ignored.
            SQL = "UPDATE " & TVG.BPTabellenname
            SQL &= " SET " & TVG.BPTabellenname & ".CHANGE='C' where (" & TVG.BPTabellenname & "." & TVG.BPFeldname & ") IN ("
            SQL &= " SELECT " & TVG.BPTabellenname & "." & TVG.BPFeldname & " FROM " & TVG.BPTabellenname & "," & TVG.OXIDTabellenname & " WHERE "
            SQL &= " ((" & TVG.BPTabellenname & "." & TVG.BPFeldname & "=" & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname & ")"
            SQL &= " AND (abs(Datediff(millisecond," & TVG.BPTabellenname & ".LTZAEND," & TVG.OXIDTabellenname & ".LTZAEND))>999))"
            SQL &= " OR "
            SQL &= " ((" & TVG.BPTabellenname & "." & TVG.BPFeldname & "=" & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname & ") AND "
            SQL &= " (" & TVG.OXIDTabellenname & ".LTZAEND is null)));"
            Protokoll.WriteEntry("###############   2. Vergleich (Speed) Alle geänderten büro+ Daten erkennen #############", 10)
            Protokoll.WriteEntry(SQL, 10)
            Protokoll.WriteEntry("############################", 10)
            FBExecuteSQLNonQuery(SQL)
        Else
            i = 0

            ' The non-speed query groups by the key, so each changed key appears once even if the
            ' join matches several rows.
            SQL = "Select " & TVG.BPTabellenname & "." & TVG.BPFeldname & " " & " FROM " & " " & TVG.BPTabellenname & ", " & " " & TVG.OXIDTabellenname
            SQL = SQL & " WHERE"
            SQL = SQL & " ("
            SQL = SQL & " (( " & TVG.BPTabellenname & "." & TVG.BPFeldname & "= " & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname & ")"
            SQL = SQL & " AND"
            SQL = SQL & " (abs(Datediff(millisecond," & TVG.BPTabellenname & ".LTZAEND," & TVG.OXIDTabellenname & ".LTZAEND))>999 )"
            SQL = SQL & " ) "
            SQL = SQL & " or"
            SQL = SQL & " (( " & TVG.BPTabellenname & "." & TVG.BPFeldname & "= " & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname & ")"
            SQL = SQL & " and"
            SQL = SQL & " ( " & TVG.OXIDTabellenname & ".ltzaend is null))"
            SQL = SQL & " )"
            SQL = SQL & " group by  " & TVG.BPTabellenname & "." & TVG.BPFeldname & ";"
            Protokoll.WriteEntry("###############   2. Vergleich Alle geänderten büro+ Daten erkennen #############", 10)
            Protokoll.WriteEntry(SQL, 10)
            Protokoll.WriteEntry("############################", 10)

            FBCommand = New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, FB_Tabellen)
            While FB_EXECUTE
                Thread.Sleep(10)
            End While
            FB_EXECUTE = True
            Try
                fbdatareader = FBCommand.ExecuteReader
                FB_EXECUTE = False
            Catch ex As Exception
                FB_EXECUTE = False
                fbdatareader = Nothing
            End Try
            If Not IsNothing(fbdatareader) Then
                SQL = "Update  " & TVG.BPTabellenname & " set " & TVG.BPTabellenname & ".Change = 'C' where "
                SQLKopf = SQL
                While fbdatareader.Read
                    SQL = SQL & "(" & TVG.BPTabellenname & "." & TVG.BPFeldname & " = '" & fbdatareader(TVG.BPFeldname).ToString.Trim.Replace("'", "''") & "') or "
                    i += 1

                    If i Mod 250 = 0 Then
                        SQL = Left(SQL, SQL.Length - 3) & ";"
                        FBExecuteSQLNonQuery(SQL)
                        SQL = SQLKopf
                    End If

                    If i Mod 1000 = 0 Then
                        Meldung = i.ToString & " geänderte Datensätze schon gefunden..."
                        Protokoll.WriteEntry("BP_OXID_DBCOMPARE: " & Meldung)
                    End If

                End While
                If SQL <> SQLKopf Then
                    SQL = Left(SQL, SQL.Length - 3) & ";"
                    FBExecuteSQLNonQuery(SQL)
                    SQL = SQLKopf
                End If
                fbdatareader.Close()
                FBCommand.Dispose()
            Else
                ' If the query failed, the rest of step 2, including its count log, is skipped and
                ' the shop comparison starts.
                GoTo lbl_shopvergleich
            End If
            Protokoll.WriteEntryProcedure("Tabelle: " & TVG.BPTabellenname & ": " & i.ToString & " geänderte Datensätze im büro+ gefunden.")
        End If
        Meldung = "Alle geänderten Daten erkennen: " & Watch.ElapsedMilliseconds.ToString
        Protokoll.WriteEntry(Meldung, 10)

        ' For the manufacturer table only steps 1 and 2 run, and no shop rows are marked 'D'.
        If TVG.BPTabellenname.ToUpper = "SYNC_N_HERSTELLER" Then
            GoTo lbl_ende
        End If
        '##############################################################################################
        'Da die OXID Online Shops keine Flags für die Datenbankelemente einsetzen können, bedeutet die
        ' Existents eines Elements im Shop nicht gleichzeitig dass dieser auch aktiv ist.
        ' Die GV/WB Suche muss ergänzt werden um den Aktivflag - zusätzlich werden die abgeschalteten
        ' Artikel durch Abgleich mit der Datenbank gefunden. Es können die GVs in der DB aktiv oder nicht aktiv sein

        ' und wir müssen unterscheiden, ob wir kein Changefeld im BP übertragen - dann ist alles Change = N - oder eben doch schon einen Wert
        'alle, die in der Shopdatenbank enthalten sind - aber nicht im büro+ bekommen den Change-Wert 'D'
        '###########################################################################################
lbl_shopvergleich:
        Watch.Reset()
        Watch.Start()
        ' Step 3 marks shop rows 'D' whose key does not occur in the büro+ table at all.
        If Speedlizenz Then
            SQL = "UPDATE " & TVG.OXIDTabellenname & " set " & TVG.OXIDTabellenname & ".Change='D' where "
            SQL &= "(" & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname & ") not in "
            SQL &= "(SELECT " & TVG.BPFeldname & " from " & TVG.BPTabellenname & ");"

            Protokoll.WriteEntry("###############   3.  Vergleich (Speed) Shopdaten D setzen, die es nicht mehr gibt #############", 10)
            Protokoll.WriteEntry(SQL, 10)
            Protokoll.WriteEntry("############################", 10)

            FBExecuteSQLNonQuery(SQL)
        Else
            i = 0
            ' The non-speed variant selects and updates by the OXID column, whatever OXIDFeldname
            ' is.
            SQL = "SELECT  " & TVG.OXIDTabellenname & ".OXID "
            SQL &= " FROM  " & TVG.OXIDTabellenname & " LEFT JOIN  " & TVG.BPTabellenname & " ON  " & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname & "= " & TVG.BPTabellenname & "." & TVG.BPFeldname & " "
            SQL &= " WHERE ((( " & TVG.BPTabellenname & "." & TVG.BPFeldname & ") Is Null));"
            Protokoll.WriteEntry("###############   3.  Vergleich  Shopartikel D setzen, die es nicht mehr gibt #############", 10)
            Protokoll.WriteEntry(SQL, 10)
            Protokoll.WriteEntry("############################", 10)

            FBCommand = New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, FB_Tabellen)
            While FB_EXECUTE
                Thread.Sleep(10)
            End While
            FB_EXECUTE = True
            Try
                fbdatareader = FBCommand.ExecuteReader
                FB_EXECUTE = False
            Catch ex As Exception
                FB_EXECUTE = False
                fbdatareader = Nothing
            End Try
            SQL = "Update " & TVG.OXIDTabellenname & " set Change = 'D' where  "
            SQLKopf = SQL
            If Not IsNothing(fbdatareader) Then
                While fbdatareader.Read
                    SQL = SQL & "(OXID = '" & fbdatareader("OXID").ToString.Trim.Replace("'", "''") & "') or "
                    i += 1

                    If i Mod 250 = 0 Then
                        SQL = Left(SQL, SQL.Length - 3) & ";"
                        FBExecuteSQLNonQuery(SQL)
                        SQL = SQLKopf
                    End If

                    If i Mod 1000 = 0 Then
                        Meldung = i.ToString & " gelöschte Datensätze schon gefunden..."
                        Protokoll.WriteEntry("BP_OXID_DBCOMPARE: " & Meldung)
                    End If

                End While
                If SQL <> SQLKopf Then
                    SQL = Left(SQL, SQL.Length - 3) & ";"
                    FBExecuteSQLNonQuery(SQL)
                    SQL = SQLKopf
                End If
                fbdatareader.Close()
                FBCommand.Dispose()
            Else
                GoTo lbl_loeschen
            End If
            Protokoll.WriteEntryProcedure("Tabelle: " & TVG.OXIDTabellenname & ": " & i.ToString & " zu löschende Datensätze im Shop gefunden.")
        End If
        Meldung = "3. Alle zu löschenden Daten erkennen: " & Watch.ElapsedMilliseconds.ToString & "ms"
        Protokoll.WriteEntry(Meldung, 10)

lbl_loeschen:
        'Zu Löschen ist alles, was noch Change= 'N' oder 1 hat, aber ein W = 0, deaktiviert ist auf WebShopAnbieten bei BP
        'alle, die in der Shopdatenbank enthalten sind - aber nicht im büro+ bekommen den Change-Wert 'D'
        i = 0


        ' Step 4 runs for both variants. Shop rows whose matching büro+ row has WSHOPKZ = 0,
        ' meaning it is no longer offered in the shop, are marked 'D' in batches of 250 keys.
        SQL = "Select " & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname & "," & TVG.OXIDTabellenname & ".CHANGE " &
               "From " & TVG.OXIDTabellenname & " LEFT JOIN " & TVG.BPTabellenname & " ON " & TVG.OXIDTabellenname & "." & TVG.OXIDFeldname & " = " & TVG.BPTabellenname & "." & TVG.BPFeldname & " " &
               "WHERE (((" & TVG.BPTabellenname & ".WSHOPKZ)=0));"

        Protokoll.WriteEntry("###############   4.  Vergleich  Alle Shopartikel, die es in büro+ nicht meht gibt.  ###########", 10)
        Protokoll.WriteEntry(SQL, 10)
        Protokoll.WriteEntry("############################", 10)

        FBCommand = New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, FB_Tabellen)
        While FB_EXECUTE
            Thread.Sleep(10)
        End While
        FB_EXECUTE = True
        Try
            fbdatareader = FBCommand.ExecuteReader
            FB_EXECUTE = False
        Catch ex As Exception
            FB_EXECUTE = False
            fbdatareader = Nothing
        End Try
        SQL = "Update  " & TVG.OXIDTabellenname & " set Change = 'D' where  "
        SQLKopf = SQL
        If Not IsNothing(fbdatareader) Then
            While fbdatareader.Read
                SQL = SQL & "(" & TVG.OXIDFeldname & " = '" & fbdatareader(TVG.OXIDFeldname).ToString.Trim.Replace("'", "''") & "') or "
                i += 1

                If i Mod 250 = 0 Then
                    SQL = Left(SQL, SQL.Length - 3) & ";"
                    FBExecuteSQLNonQuery(SQL)
                    SQL = SQLKopf
                End If

                If i Mod 1000 = 0 Then
                    Meldung = i.ToString & " gelöschte Datensätze schon gefunden..."
                    Protokoll.WriteEntryProcedure(Meldung)
                End If

            End While
            If SQL <> SQLKopf Then
                SQL = Left(SQL, SQL.Length - 3) & ";"
                FBExecuteSQLNonQuery(SQL)
                SQL = SQLKopf
            End If
            fbdatareader.Close()
            FBCommand.Dispose()
        Else
            ' A failed query ends the method without the count and timing logs.
            GoTo lbl_ende
        End If
        Protokoll.WriteEntryProcedure("Tabelle: " & TVG.OXIDTabellenname & ": " & i.ToString & " zu löschende Datensätze im Shop gefunden. (Webshophaken wurde entfernt im büro+)")


        Meldung = "Alle zu löschenden Shopdaten erkennen: " & Watch.ElapsedMilliseconds.ToString
        Protokoll.WriteEntry(Meldung, 10)

lbl_ende:
    End Function

#End Region
#Region "Neue Versionen"
    ''' <summary>
    ''' Returns True when every character of the article number appears in the allowed set: digits,
    ''' the listed capital letters, "-", "_" and ".". The first other character is logged with the
    ''' article number, and the function returns False. Example: "AB-12" passes, while "AB 12" fails
    ''' at the space. An empty number passes because the loop never runs.
    ''' </summary>
    Public Function OXIDArtikelnummercheck(Artnr As String) As Boolean
        Dim zzEinzelzeichen As String
        Dim zzLaenge As Integer
        Dim zzZaehler As Integer
        Dim zzGueltZeichenkette As String

        zzGueltZeichenkette = "01234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ-_."

        zzLaenge = Len(Artnr)
        For zzZaehler = 1 To zzLaenge
            zzEinzelzeichen = Mid$(Artnr, zzZaehler, 1)
            If InStr(zzGueltZeichenkette, zzEinzelzeichen) = 0 Then
                Meldung = "Beim Artikel: " & Artnr & " sind Sonderzeichen in der Artikelnummer enthalten, die es bei Artikelnummern nicht geben darf." & vbCrLf
                Meldung &= "Der Artikel wird nicht übernommen."
                Protokoll.WriteErrorEntry("Artikelnummercheck: " & Meldung)
                Return False
            End If
        Next zzZaehler
        Return True
    End Function
#End Region
End Module
