Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Threading.Thread
Imports FirebirdSql.Data.FirebirdClient

Module mdlFTPBPQueue
    ''' <summary>
    ''' Windows Forms timer, so its Tick runs on the UI thread; FTPQueueStartTimer sets the interval
    ''' to 1000 ms before starting it, and each tick decides whether a new upload run is launched.
    ''' </summary>
    Public WithEvents FTPQueueTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below follow whatever instance the field holds;
    ''' the timer tick assigns a new BackgroundWorker here before each run, and VB then detaches the
    ''' handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Public WithEvents BGW_FTPQueueUpload As New BackgroundWorker
    Public Const FBDataAdapter_FTPQUEUEUPLOAD As Integer = 1001
    Public Presta_Categories_Thumbnail_Names_List As New List(Of String)
    Public Presta_Manufacturers_Thumbnail_Names_List As New List(Of String)
    Public Presta_Suppliers_Thumbnail_Names_List As New List(Of String)
    Public Presta_Products_Thumbnail_Names_List As New List(Of String)
    ''' <summary>
    ''' Creates each missing piece of the queue schema on its own: the table, three indexes and the
    ''' CHANGETIME trigger. Each piece is guarded by its own existence check, so a later call adds
    ''' only what an earlier failed call left out. Returns False at the first DDL statement that
    ''' throws, after logging it, and True when every piece exists or was created.
    ''' </summary>
    Public Function FTPBPQueueCheckTable() As Boolean
        ' Überprüfen, ob Tabelle FTPQUEUE mit Indizes und Trigger vorhanden ist, sonst anlegen

        Dim SQLCreateQuery As String
        ' FTPID holds a GUID string, PRIO orders the work with lower values first, and CHECKSIZE
        ' and DELETESOURCE default to 1 when a row leaves them out.
        If Not FBExistsTable("FTPQUEUE", Nothing) Then
            SQLCreateQuery = "CREATE TABLE FTPQUEUE ("
            SQLCreateQuery &= " FTPID VARCHAR(40) NOT NULL,"
            SQLCreateQuery &= " SHOPID VARCHAR(40) NOT NULL,"
            SQLCreateQuery &= " TABLENAME VARCHAR(100),"
            SQLCreateQuery &= " FIELDNAME VARCHAR(255),"
            SQLCreateQuery &= " FILENAME VARCHAR(255),"
            SQLCreateQuery &= " DESTPATH VARCHAR(255),"
            SQLCreateQuery &= " DESTTNPATH VARCHAR(255),"
            SQLCreateQuery &= " ARTNR VARCHAR(100),"
            SQLCreateQuery &= " DOCTYPE VARCHAR(10),"
            SQLCreateQuery &= " NR VARCHAR(100),"
            SQLCreateQuery &= " PRIO  INTEGER,"
            SQLCreateQuery &= " CHECKSIZE SMALLINT DEFAULT 1,"
            SQLCreateQuery &= " DELETESOURCE SMALLINT DEFAULT 1,"
            SQLCreateQuery &= " CHANGETIME TIMESTAMP,"
            SQLCreateQuery &= " UPLOADTIME TIMESTAMP,"
            SQLCreateQuery &= " /* Keys */ "
            SQLCreateQuery &= " PRIMARY KEY(FTPID)"
            SQLCreateQuery &= ");"

            Try
                FBExecuteSQLNonQuery(SQLCreateQuery, Nothing, "")
            Catch ex As Exception
                Protokoll.WriteErrorEntry("FTPBPQueueCheckTable:" & ex.Message)
                Return False
            End Try
        End If

        If Not FBExistsIndex("FTPQUEUE", "FTPQUEUE_FTPID", Nothing) Then
            SQLCreateQuery = "CREATE INDEX FTPQUEUE_FTPID ON FTPQUEUE  (FTPID);"
            Try
                FBExecuteSQLNonQuery(SQLCreateQuery, Nothing, "")
            Catch ex As Exception
                Protokoll.WriteErrorEntry("FTPBPQueueCheckTable:" & ex.Message)
                Return False
            End Try

        End If
        If Not FBExistsIndex("FTPQUEUE", "FTPQUEUE_PRIOCHANGE", Nothing) Then
            ' The worker fetches rows with ORDER BY PRIO, CHANGETIME, and this composite index
            ' matches that order.
            SQLCreateQuery = "CREATE INDEX FTPQUEUE_PRIOCHANGE ON FTPQUEUE (PRIO, CHANGETIME);"
            Try
                FBExecuteSQLNonQuery(SQLCreateQuery, Nothing, "")
            Catch ex As Exception
                Protokoll.WriteErrorEntry("FTPBPQueueCheckTable:" & ex.Message)
                Return False
            End Try

        End If
        If Not FBExistsIndex("FTPQUEUE", "FTPQUEUE_ARTNRFIELDNAME", Nothing) Then
            ' Supports the lookup in FTPInsertQueue that finds an existing row for the same ARTNR
            ' and FIELDNAME on all tables except documents.
            SQLCreateQuery = "CREATE INDEX FTPQUEUE_ARTNRFIELDNAME ON FTPQUEUE (ARTNR, FIELDNAME);"
            Try
                FBExecuteSQLNonQuery(SQLCreateQuery, Nothing, "")
            Catch ex As Exception
                Protokoll.WriteErrorEntry("FTPBPQueueCheckTable:" & ex.Message)
                Return False
            End Try

        End If
        ' The trigger stamps CHANGETIME with current_timestamp on every insert and update and
        ' overrides any value the client sends; because the worker takes the oldest CHANGETIME
        ' within a PRIO, re-queuing or deferring a row puts it behind its peers.
        If Not FBExistsTRIGGER("FTPQUEUE", "TGFTPQUEUE_CHANGETIME", Nothing) Then
            SQLCreateQuery = "CREATE TRIGGER TGFTPQUEUE_CHANGETIME FOR FTPQUEUE "
            SQLCreateQuery &= " ACTIVE BEFORE INSERT OR UPDATE POSITION 0 "
            SQLCreateQuery &= " AS BEGIN " & vbNewLine
            SQLCreateQuery &= " new.changetime = current_timestamp;" & vbNewLine
            SQLCreateQuery &= "  END;"
            Try
                FBExecuteSQLNonQuery(SQLCreateQuery, Nothing, "")
            Catch ex As Exception
                Protokoll.WriteErrorEntry("FTPBPQueueCheckTable:" & ex.Message)
                Return False
            End Try
        End If
        Return True
    End Function
    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal by doubling each apostrophe, e.g. O'Neil
    ''' becomes O''Neil; it adds no surrounding quotes, since the callers write those around the
    ''' result.
    ''' </summary>
    Private Function SQLText(Wert As String) As String
        '---------------------------------------------
        ' Hochkommas für SQL Zeichenketten verdoppeln
        '---------------------------------------------
        Return Replace(Wert, "'", "''")
    End Function
    ''' <summary>
    ''' Adds or refreshes one queue row and returns True even when the statement fails, because
    ''' failures are only logged. BPTabelle picks TABLENAME and the path rules, and Feldname names
    ''' the shop field. Feldzuweisung is scanned for the picture number. A non-empty DocArtNr marks
    ''' a document whose number goes into NR. ShopID is the shop record id that the worker later
    ''' uses in its shop update.
    ''' </summary>
    Public Function FTPInsertQueue(BPTabelle As BPTabellenname_Auswahl, Feldname As String, FTPZielDateiname As String, Feldzuweisung As String, BPArtNr As String, DocArtNr As String, ShopID As String) As Boolean
        '=====================================================================
        ' Fügt einen Datensatz in Tabelle FTPQueue ein
        '=====================================================================

        Dim SQl As String = ""
        Dim FtpID As String = ""
        Dim DestPath As String = ""
        Dim DestTNPath As String = ""
        Dim Feldnummer As Integer = 0
        Dim PrioNr As Integer = 0
        Dim Sort_sCol As String = ""
        Dim Bildzaehler As Integer = 0
        ' Read once per call; only decides the CHECKSIZE value that is written into the row.
        Dim ImageCheckSize As Boolean = FBHashGetProgrammParameter("IMAGEALWAYSCHECKFTPSIZE", FBProgramParameterType.BOOLEAN)

        '--------------------------------------
        ' Eintrag ermitteln, falls schon vorhanden
        '--------------------------------------
        Sort_sCol = "FTPInsertQueue wurde aufgerufen. Die Übergabeparameter waren: " & vbNewLine
        ' Looks for an existing row of the same source, so that UPDATE OR INSERT ... MATCHING
        ' (FTPID) below overwrites it rather than queuing a duplicate. Documents are matched by NR
        ' and TABLENAME, and every other table by ARTNR and FIELDNAME.
        Select Case BPTabelle
            Case BPTabellenname_Auswahl.DOKUMENTE
                ' NR alone is not unique: picture entries hold their picture number there.
                SQl = "Select FTPID from FTPQUEUE where nr='" & SQLText(DocArtNr) & "' and TABLENAME='DOKUMENTE';"
                Sort_sCol &= "Tabelle: Dokumente" & vbNewLine
            Case Else
                SQl = "Select FTPID from FTPQUEUE where artnr='" & SQLText(BPArtNr) & "' and Fieldname='" & SQLText(Feldname) & "';"
                Sort_sCol &= "Tabelle: Artikel o.ä. (nicht Dokumente)" & vbNewLine
        End Select
        Sort_sCol &= "Feldname: " & Feldname & vbNewLine
        Sort_sCol &= "FTPZielDateiname: " & FTPZielDateiname & vbNewLine
        Sort_sCol &= "Feldzuweisung: " & Feldzuweisung & vbNewLine
        Sort_sCol &= "BPArtNr: " & BPArtNr & vbNewLine
        Sort_sCol &= "DocArtNr: " & DocArtNr & vbNewLine
        Sort_sCol &= "ShopID: " & ShopID
        ' Logs the call parameters collected in Sort_sCol at level 10 before the lookup runs.
        Protokoll.WriteEntryProcedure(Sort_sCol, 10)

        ' A result equal to the fallback marker passed in, or an empty result, counts as no
        ' existing row; a new GUID then becomes the key, and the statement below inserts instead
        ' of updating.
        FtpID = FBGetOneStringValue(SQl, "FEHLERFEHLERFEHLER", Nothing)
        If FtpID = "" Or FtpID = "FEHLERFEHLERFEHLER" Then
            FtpID = Guid.NewGuid().ToString() ' neue ID erzeugen
        End If


        '-----------------------------------------------------------------------------------
        ' Update or Insert into FTPQueue -  Datensatz aufnehmen oder updaten
        '-----------------------------------------------------------------------------------
        SQl = "Update or Insert into FTPQueue "
        ' Every value below is appended in exactly this column order, each with its trailing
        ' comma, so each branch that builds a value must add exactly one.
        SQl &= "(FTPID,SHOPID,TABLENAME,FIELDNAME,FILENAME,DESTPATH,DESTTNPATH,ARTNR,DOCTYPE,NR,PRIO,CHECKSIZE,DELETESOURCE,CHANGETIME,UPLOADTIME) values ("
        SQl &= "'" & FtpID & "',"
        SQl &= "'" & SQLText(ShopID) & "',"
        Select Case BPTabelle
            ' TABLENAME holds the text that the worker switches on as OXRef, so these strings must
            ' match its Case labels exactly.
            Case BPTabellenname_Auswahl.ADRESSEN
                SQl &= "'ADRESSEN',"
            Case BPTabellenname_Auswahl.ARTIKEL
                SQl &= "'ARTIKEL',"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                SQl &= "'ARTIKELKATEGORIEN',"
            Case BPTabellenname_Auswahl.DOKUMENTE
                SQl &= "'DOKUMENTE',"
        End Select
        SQl &= "'" & SQLText(Feldname) & "',"
        ' With the selector "SCO:", FILENAME receives FTPZielDateiname with only its apostrophes
        ' escaped.
        Select Case "SCO:"
            Case "SCO:", "SCPR:"
                SQl &= "'" & SQLText(FTPZielDateiname) & "',"
            Case "SCSW:"
                Dim OXFilename As String = IO.Path.GetFileNameWithoutExtension(FTPZielDateiname)
                SQl &= "'" & SQLText(OXFilename) & "',"
        End Select

        ' Picture number for article rows. Feldzuweisung is uppercased and searched for
        ' ARTIKEL.BILD20 down to ARTIKEL.BILD1, and the search stops at the first hit. Counting
        ' down matters because ARTIKEL.BILD12 also contains ARTIKEL.BILD1: searching from 20
        ' yields 12 instead of 1. When nothing matches, and for every other table, the number is
        ' 1.
        If BPTabelle = BPTabellenname_Auswahl.ARTIKEL Then
            Feldnummer = -1
            For Bildzaehler = 20 To 1 Step -1
                If InStr(Feldzuweisung.ToUpper().ToString(), "ARTIKEL.BILD" & Bildzaehler.ToString(), CompareMethod.Binary) > 0 Then
                    Feldnummer = Bildzaehler
                    Exit For
                End If
            Next
            If Feldnummer = -1 Then Feldnummer = 1
        Else
            Feldnummer = 1
        End If

        '----------------------
        ' Setzen Ordnername
        '----------------------

        Select Case BPTabelle
            ' Each table and field pair maps to three values: a master upload path (folder plus
            ' file name), a folder of generated thumbnails that the worker clears after upload,
            ' and a PRIO. Lower PRIO uploads first: manufacturer icon 4, category thumb, icon and
            ' promo icon 5 to 7, product icon 8, product thumb 9, product pictures 10 to 120 in
            ' steps of 10, documents 500. An unmapped field gets 1000 and empty paths.
            Case BPTabellenname_Auswahl.ADRESSEN
                Select Case Feldname
                    Case "OXICON"
                        'Hersteller Icon
                        DestPath = "out/pictures/master/manufacturer/icon/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/manufacturer/icon/"
                        PrioNr = 4
                    Case Else
                        DestPath = ""
                        DestTNPath = ""
                        PrioNr = 1000
                End Select
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                Select Case Feldname
                    ' All four category thumbnail fields share one folder and PRIO 5, so they are
                    ' queued and uploaded in CHANGETIME order among themselves.
                    Case "OXTHUMB", "OXTHUMB_1", "OXTHUMB_2", "OXTHUMB_3"

                        'Kategorie Thumbnail
                        DestPath = "out/pictures/master/category/thumb/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/category/thumb/"
                        PrioNr = 5 'thumb

                    Case "OXICON"
                        'Kategorie Icon
                        DestPath = "out/pictures/master/category/icon/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/category/icon/"
                        PrioNr = 6

                    Case "OXPROMOICON"
                        'Kategorie Promo Icon
                        DestPath = "out/pictures/master/category/promo_icon/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/category/promo_icon/"
                        PrioNr = 7
                    Case Else
                        DestPath = ""
                        DestTNPath = ""
                        PrioNr = 1000

                End Select
            Case BPTabellenname_Auswahl.ARTIKEL
                Select Case Feldname
                    Case "OXICON"
                        'Artikelpicture
                        DestPath = "out/pictures/master/product/icon/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/icon/"
                        PrioNr = 8
                    Case "OXTHUMB"
                        'Thumbpicture
                        DestPath = "out/pictures/master/product/thumb/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/thumb/"
                        PrioNr = 9
                    Case "OXPIC1"
                        DestPath = "out/pictures/master/product/1/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/1/"
                        PrioNr = 10
                    Case "OXPIC2"
                        DestPath = "out/pictures/master/product/2/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/2/"
                        PrioNr = 20
                    Case "OXPIC3"
                        DestPath = "out/pictures/master/product/3/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/3/"
                        PrioNr = 30
                    Case "OXPIC4"
                        DestPath = "out/pictures/master/product/4/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/4/"
                        PrioNr = 40
                    Case "OXPIC5"
                        DestPath = "out/pictures/master/product/5/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/5/"
                        PrioNr = 50
                    Case "OXPIC6"
                        DestPath = "out/pictures/master/product/6/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/6/"
                        PrioNr = 60
                    Case "OXPIC7"
                        DestPath = "out/pictures/master/product/7/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/7/"
                        PrioNr = 70
                    Case "OXPIC8"
                        DestPath = "out/pictures/master/product/8/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/8/"
                        PrioNr = 80
                    Case "OXPIC9"
                        DestPath = "out/pictures/master/product/9/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/9/"
                        PrioNr = 90
                    Case "OXPIC10"
                        DestPath = "out/pictures/master/product/10/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/10/"
                        PrioNr = 100
                    Case "OXPIC11"
                        DestPath = "out/pictures/master/product/11/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/11/"
                        PrioNr = 110
                    Case "OXPIC12"
                        DestPath = "out/pictures/master/product/12/" & FTPZielDateiname
                        DestTNPath = "out/pictures/generated/product/12/"
                        PrioNr = 120
                    Case Else
                        DestPath = ""
                        DestTNPath = ""
                        PrioNr = 1000
                End Select
            ' Documents go under out/media and get no thumbnail folder, which makes the worker
            ' skip the thumbnail cleanup for them.
            Case BPTabellenname_Auswahl.DOKUMENTE
                DestPath = "out/media/" & FTPZielDateiname
                DestTNPath = ""
                PrioNr = 500
        End Select


        SQl &= "'" & SQLText(DestPath) & "',"
        SQl &= "'" & SQLText(DestTNPath) & "',"
        SQl &= "'" & SQLText(BPArtNr) & "',"
        ' DOCTYPE and NR depend only on DocArtNr. An empty value gives 'PIC' with the picture
        ' number found above, e.g. 'PIC','12'. A non-empty value gives 'DOC' with the escaped
        ' document number. The worker reads NR back as an integer, either as the picture number or
        ' as the document ID.
        If DocArtNr = "" Then
            SQl &= "'PIC',"
        Else
            SQl &= "'DOC',"
        End If
        If DocArtNr = "" Then
            SQl &= "'" & Feldnummer.ToString & "',"
        Else
            SQl &= "'" & SQLText(DocArtNr) & "',"
        End If

        SQl &= PrioNr.ToString & ","
        ' CHECKSIZE follows the IMAGEALWAYSCHECKFTPSIZE parameter, while DELETESOURCE is always
        ' written as 1.
        If ImageCheckSize Then
            SQl &= "1,"
        Else
            SQl &= "0,"
        End If
        SQl &= "1,"
        ' CHANGETIME is sent as the local time text, but the trigger replaces it on insert and
        ' update; UPLOADTIME is set 100 years ahead of now.
        SQl &= "'" & Now.ToString & "',"
        SQl &= "'" & DateAdd(DateInterval.Year, 100, Now) & "'"
        SQl &= ")"
        ' MATCHING (FTPID) makes Firebird update the row with that key when it exists and insert a
        ' new row otherwise.
        SQl &= " matching (FTPID);"

        ' Errors are logged but not raised, so a caller cannot tell a failed write from a
        ' successful one by the return value.
        Try
            FBExecuteSQLNonQuery(SQl, Nothing, "")
        Catch ex As Exception
            Meldung = "Es gab einen Fehler: " & ex.Message & " beim Versuch ein Datensatz in die FTPQueue aufzunehmen - möglicherweise wurde der Datensatz gerade bereits in den Shop geladen."
            Protokoll.WriteErrorEntry("FTPInsertQueue:" & Meldung)
        End Try
        ' The full statement is logged at level 10 whether or not it ran.
        Protokoll.WriteEntryProcedure(SQl, 10)


        Return True

    End Function
    ''' <summary>
    ''' START, in any letter case, starts the timer unless it already runs. Any other argument stops
    ''' the timer and asks a running worker to cancel. The worker only notices the request at its
    ''' CancellationPending checks, so the file in progress can still finish its current step.
    ''' </summary>
    Public Sub FTPQueueStartTimer(Start_oder_Stop As String)
        '----------------------------------------------------------------------
        ' Timer Prozedur, die abgearbeitet werden soll
        '----------------------------------------------------------------------
        If Start_oder_Stop.ToUpper() = "START" Then
            If Not FTPQueueTimer.Enabled Then
                FTPQueueTimer.Interval = 1000
                FTPQueueTimer.Start()
            End If
        Else
            FTPQueueTimer.Stop()
            If BGW_FTPQueueUpload.IsBusy Then BGW_FTPQueueUpload.CancelAsync()
        End If

    End Sub

    ''' <summary>
    ''' Counts every row with a non-empty SHOPID, including deferred rows with PRIO 50000 or more
    ''' that the worker no longer picks up; the timer uses this count to decide whether to launch a
    ''' run.
    ''' </summary>
    Public Function FTPQueueGetRecordCount() As Integer
        Return FBGetRecordcount("FTPQUEUE", "SELECT FTPID from FTPQUEUE where FTPQueue.shopid<>''", Nothing)
    End Function
    ''' <summary>
    ''' Runs on the UI thread each second. While a run is busy it does nothing; otherwise it shows
    ''' the count and, when rows exist, starts a new worker. If the label update throws, for example
    ''' because AnzeigeFormular is not a FrmAbgleich, the tick ends without starting a run.
    ''' </summary>
    Private Sub FTPQueueTimer_Tick(sender As Object, e As EventArgs) Handles FTPQueueTimer.Tick
        Dim AnzRecs As Integer
        If Not IsNothing(BGW_FTPQueueUpload) Then
            Try
                ' No new worker is created while the current one is busy, which keeps the handlers
                ' on a single running instance.
                If BGW_FTPQueueUpload.IsBusy Then Return
            Catch ex As Exception
                Exit Sub
            End Try
            AnzRecs = FTPQueueGetRecordCount()
            Try
                CType(AnzeigeFormular, FrmAbgleich).LblFTPQueue_Count.Text = "Uploaddateien: " & AnzRecs.ToString
            Catch ex As Exception
                Exit Sub
            End Try
            If AnzRecs = 0 Then
                If Not IsNothing(BGW_FTPQueueUpload) Then
                    If BGW_FTPQueueUpload.IsBusy Then
                        BGW_FTPQueueUpload.CancelAsync()
                    End If
                End If

            Else
                Try
                    ' A fresh BackgroundWorker is created for each run, and because the field is
                    ' WithEvents the assignment moves the DoWork, ProgressChanged,
                    ' RunWorkerCompleted and Disposed handlers onto it. Progress reporting and
                    ' cancellation must be enabled here, because ReportProgress in DoWork and
                    ' CancelAsync in FTPQueueStartTimer throw on a worker without them.
                    BGW_FTPQueueUpload = New BackgroundWorker
                    BGW_FTPQueueUpload.WorkerReportsProgress = True
                    BGW_FTPQueueUpload.WorkerSupportsCancellation = True
                Catch ex As Exception

                End Try
                ' Deferred rows still count in the check above, so a run can start, find no
                ' eligible row, and end at once with Result 100.
                BGW_FTPQueueUpload.RunWorkerAsync()

            End If


        End If


    End Sub
    ''' <summary>
    ''' Hides and closes the FTP status form when FTPStatusAnzeigen is set and the form is visible;
    ''' any exception is ignored.
    ''' </summary>
    Private Sub BGW_FTPQueueUpload_Disposed(sender As Object, e As EventArgs) Handles BGW_FTPQueueUpload.Disposed
        Try
            If FTPStatusAnzeigen Then
                If FrmChilkat.Visible Then
                    FrmChilkat.Visible = False
                    FrmChilkat.Hide()
                    FrmChilkat.Close()

                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Handles one queue row per loop pass until no row is eligible, the FTP connection fails, the
    ''' row cannot be read, or cancellation is requested. Result 100 means the queue ran empty or
    ''' could not be read, and 50 means no FTP connection; cancellation leaves through Exit Sub with
    ''' e.Cancel set. Success and unusable sources both end at Lbl_Ende_von_Do, which deletes the
    ''' row, while upload errors defer the row through Fehleraufloeser.
    ''' </summary>
    Private Sub BGW_FTPQueueUpload_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW_FTPQueueUpload.DoWork
        Dim sql As String = ""
        Dim rst As Integer = 0
        Dim Zielupdatestring As String = ""
        Dim OXArtikelID As String = ""
        Dim Shop_Filename As String = ""
        Dim Disk_Filename As String = ""
        Dim FTPzielPfad As String = ""
        ' Declared once for the whole run, so its fields carry over between passes; each branch
        ' sets the fields it needs, and for documents only the extension is written.
        Dim Bild_eingelesen As BPBildstruktur = Nothing
        Dim TempFileName, TempFileName2 As String
        Dim pB As New PictureBox
        Dim ori_pb As New PictureBox
        Dim FTPFileSize As Long = 0
        Dim Bildnummer As Integer = 0
        Dim Feldnummer As Integer = 0
        ' Prefix for every remote path: each upload goes to FTPROOTFOLDER, a slash, and the
        ' computed remote file path.
        Dim FTPRootFolder As String = FBHashGetProgrammParameter("FTPROOTFOLDER", FBProgramParameterType.STRING)
        Dim FTPDestFullPathWithFileName As String = ""
        Dim FTPDestPath As String = ""
        Dim Retcode_FtpConnect As String = ""

        ' The sender is the worker that raised DoWork; it is used for ReportProgress and for every
        ' CancellationPending check.
        Dim Task As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim _State As New BGWProgress

        Dim Bildanzahl As Integer = 0
        Dim Bildnr As Long = 0
        Dim AnzeigeListe As New List(Of String)

        Dim Use_API As Boolean = FBHashGetProgrammParameter("UseAPI", FBProgramParameterType.BOOLEAN)
        Dim Use_API_for_Media_Upload As Boolean = FBHashGetProgrammParameter("UseAPIMedienViaFTP", FBProgramParameterType.BOOLEAN)
        Dim OXArtikelnummer As String = ""
        Dim OXRef As String = ""
        Dim Nummer As Integer = 1
        Dim SQLFieldname As String = ""
        Dim Filename As String = ""
        Dim Filepath As String = ""
        Dim AblageOrdner As String = ""
        Dim ShopwareMediaStruct As ShopwareMediumStruct = Nothing
        Dim UploadResult As Chilkat_Upload_Result
        Dim ItemCount As Integer
        ' Largest eligible count seen in this run; it only grows, and the progress percentage is
        ' measured against it.
        Dim ItemCountStart As Integer = 0
        Dim FTPQueue_Zeilenleser As FbDataReader = Nothing

        '----------------------------------------------------------------------
        ' Zähler für Queuerekorde Abarbeitung einstellen
        '----------------------------------------------------------------------

        Do
            '----------------------------------------------------------------------
            ' FTPQUEUE schauen, ob noch was da ist - wenn ja abarbeiten
            '----------------------------------------------------------------------
            sql = "SELECT FTPID from FTPQUEUE where FTPQueue.shopid<>'' and prio<50000;"
            ' Only rows with a non-empty SHOPID and PRIO below 50000 are eligible. Each deferral
            ' adds 1000, so a product picture starting at PRIO 10 drops out after 50 failed
            ' uploads, since 10 + 50 × 1000 = 50010.
            ItemCount = FBGetRecordcount("FTPQUEUE", sql, Nothing)
            ItemCountStart = Math.Max(ItemCountStart, ItemCount)
            _State.Rekordanzahl = ItemCount
            _State.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            ' The progress value 0 is not used by the handler; it reads the remaining count from
            ' _State.
            Task.ReportProgress(0, _State)

            If ItemCount = 0 Then
                e.Result = 100
                Exit Do
            End If
            If Task.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            '----------------------------------------------------------
            ' Queue Datensatz ermitteln
            '----------------------------------------------------------
            sql = "SELECT first 1 * from FTPQUEUE"
            ' Selects the single eligible row with the lowest PRIO and, within a PRIO, the oldest
            ' CHANGETIME.
            sql &= " where FTPQUEUE.SHOPID<>'' and FTPQUEUE.prio<50000"
            sql &= " ORDER BY"
            sql &= " FTPQUEUE.PRIO, FTPQUEUE.CHANGETIME;"
            Dim Wartezaehler As Integer = 0
            ' Waits while FB_EXECUTE is set, polling every 10 ms up to 500 times (about 5
            ' seconds), then sets the flag itself whether or not it cleared; it stays set until
            ' the reader and command are released below.
            While FB_EXECUTE And Wartezaehler < 500
                Sleep(10)
                Wartezaehler += 1
            End While
            FB_EXECUTE = True
            Wartezaehler = 0
            Dim FTPQueue_Befehl As New FbCommand(sql, FB_Tabellen)
            Try
                FTPQueue_Zeilenleser = FTPQueue_Befehl.ExecuteReader
            Catch ex As Exception

            End Try

            ' No reader means the query threw; the flag is released and the run ends with Result
            ' 100, which RunWorkerCompleted shows as an empty queue.
            If IsNothing(FTPQueue_Zeilenleser) Then
                FB_EXECUTE = False
                Try
                    FTPQueue_Zeilenleser.Close()
                Catch ex As Exception

                End Try
                Try
                    FTPQueue_Befehl.Dispose()
                Catch ex As Exception

                End Try
                e.Result = 100
                Exit Do
            End If
            '---------------------------------------
            ' Datensatz aus dem Leser entnehmen
            '---------------------------------------
            Try
                ' A read error also ends the run with Result 100, after the reader, the command
                ' and the flag have been released.
                FTPQueue_Zeilenleser.Read()
            Catch ex As Exception
                Meldung = "Fehler bei FTPQueue_Zeilenreader: " & ex.Message
                Protokoll.WriteEntryProcedure(Meldung, 999)

                Try
                    FTPQueue_Zeilenleser.Close()
                Catch ex2 As Exception

                End Try
                FB_EXECUTE = False
                Try
                    FTPQueue_Befehl.Dispose()
                Catch ex3 As Exception

                End Try

                e.Result = 100 ' irgendwas geht nicht mehr
                Exit Do

            End Try

            Dim FTPQID As String

            'erst eigentliche Aktion auslesen
            OXArtikelnummer = StringNOTDBNull(FTPQueue_Zeilenleser.Item("ARTNR"), "")
            OXArtikelID = StringNOTDBNull(FTPQueue_Zeilenleser.Item("SHOPID"), "")
            Filename = StringNOTDBNull(FTPQueue_Zeilenleser.Item("Filename"), "")
            OXRef = StringNOTDBNull(FTPQueue_Zeilenleser.Item("TABLENAME"), "")
            FTPQID = StringNOTDBNull(FTPQueue_Zeilenleser.Item("FTPID"), "")
            Nummer = IntegerNotDBNull(FTPQueue_Zeilenleser.Item("Nr"), 1)
            Filepath = StringNOTDBNull(FTPQueue_Zeilenleser.Item("DestPath"), "")
            AblageOrdner = StringNOTDBNull(FTPQueue_Zeilenleser.Item("DestTNPath"), "")
            SQLFieldname = StringNOTDBNull(FTPQueue_Zeilenleser.Item("Fieldname"), "")


            Try
                FTPQueue_Zeilenleser.Close()
            Catch ex As Exception
                Protokoll.WriteEntryProcedure("Fehler bei FB_FTPQueueZeilenReader.close: " & ex.Message, 10)
            End Try
            Try
                FTPQueue_Befehl.Dispose()
            Catch ex As Exception
                Protokoll.WriteEntryProcedure("Fehler bei FB_FTPQueueZeilenReader.dispose: " & ex.Message, 10)
            End Try

            ' Cleared only after the reader and the command are released, which ends the span
            ' claimed before the query.
            FB_EXECUTE = False

            ' The FTP object is initialized on first use and again whenever it reports that it is
            ' not unlocked.
            If IsNothing(ChilkatFTP) Then
                ChilkatFTP_Unlock_and_initialize()
            End If
            If Not ChilkatFTP.IsUnlocked Then ChilkatFTP_Unlock_and_initialize()

            '----------------------------------------------------------------------------------------------------
            ' Nun Datei aus dem Hintergrundbereich in die Bildergrößen des Shoptemplates bringen
            '----------------------------------------------------------------------------------------------------
            '----------------------------------------------------------
            ' TempFilename vorbelegen (wird evtl. umbenannt, wenn kein Dateiname angegeben ist)
            '----------------------------------------------------------

            TempFileName = Filename
            Disk_Filename = ""

            '----------------------------------------------------------------
            ' Herausfinden, um welches Bild es sich handelt
            '----------------------------------------------------------------
            Select Case OXRef
                ' Article pictures: NR selects which picture of the article is extracted into
                ' TempOrdner_Artikel under the queued file name, and BPBild_extrahieren returns
                ' the structure filled with type, extension and full path.
                Case "ARTIKEL"
                    'ARTIKEL -- Nur 1 Bild
                    '----------------------------------------------
                    ' Ermitteln, welches Bild gemeint ist 
                    '----------------------------------------------
                    Bild_eingelesen.SET_Bildnummer = Nummer
                    Bild_eingelesen.SET_MitGotoKeySuche = True
                    Bild_eingelesen.SET_Tabellenname = BPTabellenname_Auswahl.ARTIKEL
                    TempFileName2 = Filename

                    Bild_eingelesen.SET_Speicherort_mit_Name_ohne_Endung = TempOrdner_Artikel & "\" & TempFileName2
                    Bild_eingelesen.SET_IDFeld = OXArtikelnummer
                    Bild_eingelesen.SET_USEQUEUE = True


                    Meldung = "Es wird das Bild Nummer: " & Bild_eingelesen.SET_Bildnummer.ToString & " aus büro+ vom Artikel: " & Bild_eingelesen.SET_IDFeld & " in den Shop übertragen."
                    Protokoll.WriteEntryProcedure(Meldung, 10)

                    Bild_eingelesen = BPBild_extrahieren(Bild_eingelesen)

                    '----------------------------------------------
                    ' nur 1 Bild ist bisher für Artikel zugelassen
                    '----------------------------------------------
                    If Bild_eingelesen.GET_Bildtyp = BPBildType.EMPTY Then
                        '-------------------------------------------
                        ' Bild existiert nicht oder ist nicht zugelassen
                        '-------------------------------------------
                        GoTo Aufloeser
                    Else 'Ernsthafte Überprüfung, ob das Bild ok ist
                        ' ICON, LINK, METAFILE and UNKNOWN pictures are not uploaded; like an
                        ' EMPTY picture they go to Aufloeser, which clears the shop field and
                        ' drops the queue row.
                        If Bild_eingelesen.GET_Bildtyp = BPBildType.ICON Or Bild_eingelesen.GET_Bildtyp = BPBildType.LINK Or Bild_eingelesen.GET_Bildtyp = BPBildType.METAFILE Or Bild_eingelesen.GET_Bildtyp = BPBildType.UNKNOWN Then
                            Meldung = "Nicht zugelassener Bildtyp beim Artikel: (" & Bild_eingelesen.SET_IDFeld & ") - (" & TempFileName2 & ")"
                            Protokoll.WriteErrorEntry("FTPQueueUpload: " & Meldung)
                            GoTo Aufloeser
                        Else
                            '------------------------------------
                            ' nun der Dateinamen aufbereiten
                            '------------------------------------
                            If Not TempFileName2.ToLower.EndsWith(Bild_eingelesen.GET_Endung.ToLower) Then
                                Disk_Filename = TempFileName2 & "." & Bild_eingelesen.GET_Endung
                            Else
                                Disk_Filename = TempFileName2
                            End If

                            '------------------------------------
                            ' Wasserzeichen einbinden
                            '------------------------------------
                            If Not Wasserzeichen.USE_GRAPHIC And Not Wasserzeichen.USE_TEXT Then
                                Protokoll.WriteEntryProcedure("Kein Wasserzeichen gewünscht", 10)
                            Else
                                If Task.CancellationPending Then
                                    e.Cancel = True
                                    Exit Sub
                                End If
                                ' Loaded through a MemoryStream from the file's bytes, so the
                                ' image does not keep the file open and the watermarked result can
                                ' be saved over the same path below.
                                pB.Image = Image.FromStream(New MemoryStream(My.Computer.FileSystem.ReadAllBytes(Bild_eingelesen.GET_Bildname_mit_Endung)))
                                Dim OriginalBitmap As Image = pB.Image
                                Wasserzeichen.Originalbild = CType(pB.Image, Bitmap)
                                Protokoll.WriteEntryProcedure("Wasserzeichen wurde eingelesen.", 999)
                                ori_pb = pB
                                pB.Image = WasserzeichenEinbinden()
                                Dim WasserzeichenBitmap As Image = pB.Image
                                Try
                                    ' The watermarked image replaces the extracted file in place.
                                    ' A png stays PNG, a jpg JPEG; every other file keeps the
                                    ' format it was read in, so it still matches its extension.
                                    Select Case Bild_eingelesen.GET_Endung.ToLower
                                        Case "jpg"
                                            Protokoll.WriteEntryProcedure("Endung: jpg, Dateiname: " & Bild_eingelesen.GET_Bildname_mit_Endung, 999)
                                            pB.Image.Save(Bild_eingelesen.GET_Bildname_mit_Endung, Imaging.ImageFormat.Jpeg)
                                        Case "png"
                                            Protokoll.WriteEntryProcedure("Endung: png, Dateiname: " & Bild_eingelesen.GET_Bildname_mit_Endung, 999)
                                            pB.Image.Save(Bild_eingelesen.GET_Bildname_mit_Endung, Imaging.ImageFormat.Png)
                                        Case Else
                                            Protokoll.WriteEntryProcedure("Endung: ???, Dateiname: " & Bild_eingelesen.GET_Bildname_mit_Endung, 999)
                                            pB.Image.Save(Bild_eingelesen.GET_Bildname_mit_Endung, OriginalBitmap.RawFormat)
                                    End Select
                                    pB.Dispose()
                                Catch ex As Exception
                                    Protokoll.WriteErrorEntry("Wasserzeichenproblem:" & ex.Message)
                                    Try
                                        pB.Dispose()
                                    Catch ex2 As Exception

                                    End Try
                                End Try
                                Try
                                    OriginalBitmap.Dispose()
                                    WasserzeichenBitmap.Dispose()
                                Catch ex As Exception

                                End Try
                                If Not IsNothing(ori_pb) Then
                                    Try
                                        ori_pb.Dispose()
                                    Catch ex As Exception

                                    End Try
                                End If
                                If Not IsNothing(pB) Then
                                    Try
                                        pB.Dispose()
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If

                        End If
                    End If

                ' Categories and addresses always use picture number 1 and follow the same type
                ' check and file naming as articles, but get no watermark.
                Case "ARTIKELKATEGORIEN"
                    '------------------------------------------------------------------
                    ' Ermitteln, welches Bild gemeint ist - bei Kategorien nur 1 Bild
                    '------------------------------------------------------------------
                    Bild_eingelesen.SET_Bildnummer = 1
                    Bild_eingelesen.SET_MitGotoKeySuche = True
                    Bild_eingelesen.SET_Tabellenname = BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                    TempFileName2 = Filename
                    Bild_eingelesen.SET_Speicherort_mit_Name_ohne_Endung = TempOrdner_Artikel & "\" & TempFileName2
                    Bild_eingelesen.SET_IDFeld = OXArtikelnummer
                    Bild_eingelesen.SET_USEQUEUE = True


                    Meldung = "Es wird das Bild Nummer: " & Bild_eingelesen.SET_Bildnummer.ToString & " aus büro+ von der Artikelkategorie: " & Bild_eingelesen.SET_IDFeld & " in den Shop übertragen."
                    Protokoll.WriteEntryProcedure(Meldung, 10)

                    Bild_eingelesen = BPBild_extrahieren(Bild_eingelesen)

                    If Bild_eingelesen.GET_Bildtyp = BPBildType.EMPTY Then
                        GoTo Aufloeser
                    Else
                        If Bild_eingelesen.GET_Bildtyp = BPBildType.ICON Or Bild_eingelesen.GET_Bildtyp = BPBildType.LINK Or Bild_eingelesen.GET_Bildtyp = BPBildType.METAFILE Or Bild_eingelesen.GET_Bildtyp = BPBildType.UNKNOWN Then
                            Meldung = "Nicht zugelassener Bildtyp bei Artikelkategorie: (" & Bild_eingelesen.SET_IDFeld & ") - (" & TempFileName2 & ")"
                            Protokoll.WriteErrorEntry("FTPQueueUpload: " & Meldung)
                            GoTo Aufloeser
                        Else
                            If Not TempFileName2.ToLower.EndsWith(Bild_eingelesen.GET_Endung.ToLower) Then
                                Disk_Filename = TempFileName2 & "." & Bild_eingelesen.GET_Endung
                            Else
                                Disk_Filename = TempFileName2
                            End If

                        End If
                    End If

                Case "ADRESSEN"
                    '------------------------------------------------------------------
                    ' Ermitteln, welches Bild gemeint ist - bei Adressen nur 1 Bild
                    '------------------------------------------------------------------
                    Bild_eingelesen.SET_Bildnummer = 1
                    Bild_eingelesen.SET_MitGotoKeySuche = True
                    Bild_eingelesen.SET_Tabellenname = BPTabellenname_Auswahl.ADRESSEN
                    TempFileName2 = Filename
                    Bild_eingelesen.SET_Speicherort_mit_Name_ohne_Endung = TempOrdner_Artikel & "\" & TempFileName2
                    Bild_eingelesen.SET_IDFeld = OXArtikelnummer
                    Bild_eingelesen.SET_USEQUEUE = True


                    Meldung = "Es wird das Bild Nummer: " & Bild_eingelesen.SET_Bildnummer.ToString & " aus büro+ von der Adresse: " & Bild_eingelesen.SET_IDFeld & " in den Shop übertragen."
                    Protokoll.WriteEntryProcedure(Meldung, 10)

                    Bild_eingelesen = BPBild_extrahieren(Bild_eingelesen)

                    If Bild_eingelesen.GET_Bildtyp = BPBildType.EMPTY Then
                        GoTo Aufloeser
                    Else
                        If Bild_eingelesen.GET_Bildtyp = BPBildType.ICON Or Bild_eingelesen.GET_Bildtyp = BPBildType.LINK Or Bild_eingelesen.GET_Bildtyp = BPBildType.METAFILE Or Bild_eingelesen.GET_Bildtyp = BPBildType.UNKNOWN Then
                            Meldung = "Nicht zugelassener Bildtyp bei Adresse: (" & Bild_eingelesen.SET_IDFeld & ") - (" & TempFileName2 & ")"
                            Protokoll.WriteErrorEntry("FTPQueueUpload: " & Meldung)
                            GoTo Aufloeser
                        Else
                            If Not TempFileName2.ToLower.EndsWith(Bild_eingelesen.GET_Endung.ToLower) Then
                                Disk_Filename = TempFileName2 & "." & Bild_eingelesen.GET_Endung
                            Else
                                Disk_Filename = TempFileName2
                            End If

                        End If
                    End If


                ' Documents are looked up by ID, taken from the row's NR, through the document
                ' special object. The file is written into the temp folder under the queued name
                ' plus its stored extension. That extension is kept in Bild_eingelesen so the
                ' remote path can use it later.
                Case "DOKUMENTE"
                    Bildnr = Nummer
                    BPFTPSpecialObjectDokument2 = CType(BPapp.GetSpecialObject(BpNT.SpecialObjects.cDokument), BpNT.IAutoDokument2)
                    BPFTPSpecialObjectDokument2.InitDB(BPArtikelFTP)
                    CType(BPFTPSpecialObjectDokument2.DataSet.Indices("ID"), BpNT.IAutoIndex).Select()
                    BPFTPSpecialObjectDokument2.DataSet.SetKey()
                    CType(BPFTPSpecialObjectDokument2.DataSet.Fields("ID"), BpNT.IAutoField5).AsVariant = Bildnr
                    ' An unknown document ID or a failed write goes to Aufloeser, which deletes
                    ' the matching oxmediaurls row and drops the queue row.
                    If Not BPFTPSpecialObjectDokument2.DataSet.GotoKey Then
                        Meldung = "Kein Dokument in der Dokumente-Tabelle gefunden mit der ID: " & Bildnr.ToString & "(ArtNR: " & OXArtikelnummer & ")"
                        Protokoll.WriteEntry(Meldung, 999)
                        GoTo Aufloeser
                    Else
                        '-------------------------------------
                        ' Filename und Endung
                        '-------------------------------------

                        Bild_eingelesen.GET_Endung = StringNOTDBNull(CType(BPFTPSpecialObjectDokument2.DataSet.Fields("ext"), BpNT.IAutoField5).Text, "").Trim()
                        ' The stored extension may come with or without a leading dot, and both
                        ' forms end with exactly one dot, e.g. manual with .pdf and manual with
                        ' pdf both give manual.pdf.
                        If Bild_eingelesen.GET_Endung.StartsWith(".") Then
                            If Not Filename.ToLower.EndsWith(Bild_eingelesen.GET_Endung.ToLower) Then
                                Disk_Filename = Filename & Bild_eingelesen.GET_Endung
                            Else
                                Disk_Filename = Filename
                            End If
                        Else
                            If Not Filename.ToLower.EndsWith(Bild_eingelesen.GET_Endung.ToLower) Then
                                Disk_Filename = Filename & "." & Bild_eingelesen.GET_Endung
                            Else
                                Disk_Filename = Filename
                            End If
                        End If
                        Try
                            BPFTPSpecialObjectDokument2.GetDokData(TempOrdner_Artikel & "\" & Disk_Filename)
                        Catch ex As Exception
                            Meldung = "Fehler beim Versuch das Dokument mit der ID: " & CType(BPDokumenteFTP.Fields("ID"), BpNT.IAutoField5).Text & "(ArtNR: " & OXArtikelnummer & ") zu speichern" & ex.Message
                            Protokoll.WriteErrorEntry(Meldung)
                            GoTo Aufloeser
                        End Try

                        Meldung = "Es wird das Dokument: " & Disk_Filename & " aus büro+ von dem Artikel: " & OXArtikelnummer & " in den Shop übertragen."
                        Protokoll.WriteEntryProcedure(Meldung, 10)
                    End If

                ' A TABLENAME outside the four handled values has no source to extract; it goes to
                ' Aufloeser, where no shop update matches it, and the row is deleted.
                Case Else
                    Protokoll.WriteErrorEntry("FTPQUEUE_Upload - kann die Quelltabelle nicht erkennen: " & OXRef)
                    GoTo Aufloeser
            End Select

            If Task.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            '----------------------------------------------------
            ' Dateigröße aus Temporäre Datei schauen - ist es
            ' ein Datensatz, der wirklich übertragen werden muss
            '----------------------------------------------------
            FTPFileSize = FileLen(TempOrdner_Artikel & "\" & Disk_Filename)
            ' The open queue page shows the file and how far this run has got.
            If Not IsNothing(MediaQueueFormular) Then
                ' The preview decode fails quietly for files that are not images, such as
                ' documents, leaving Vorschaubild empty. Percentage example: ItemCountStart 4 and
                ' ItemCount 4 give 100 × 1 / 4 = 25, and with one row left 100 × 4 / 4 = 100; the
                ' outer Max keeps the value at least 1.
                Dim Vorschaubild As Image = Nothing
                Try : Vorschaubild = Image.FromStream(New MemoryStream(File.ReadAllBytes(TempOrdner_Artikel & "\" & Disk_Filename))) : Catch ex As Exception : End Try
                MediaQueueFormularupdate(Vorschaubild, Math.Max(1, CInt(100 * (ItemCountStart - ItemCount + 1) / Math.Max(1, ItemCountStart))))
            End If
            If BytesToMegabytes(FTPFileSize) > 1 Then
                Meldung = "ACHTUNG - die Datei ist sehr groß (" & BytesToMegabytes(FTPFileSize).ToString & " MB)"
                Protokoll.WriteEntryProcedure(Meldung, 999)
            End If

            '----------------------------------------------------------------------------------------------------
            ' FTP Dateiübertragung vorbereiten
            '----------------------------------------------------------------------------------------------------

            '----------------------------------------------------
            ' Wenn Shopware API Version > 5.1.0, dann
            ' ist es möglich, die Bilder per API viewable hochzuladen
            '----------------------------------------------------
            If "SCO:" = "SCSW:" And Use_API And Not Use_API_for_Media_Upload Then
                With ShopwareMediaStruct
                    .Beschreibung = ""
                    .Dateiname = Filename
                    .userID = 0
                    Select Case OXRef
                        Case "ARTIKEL"
                            .AlbumID = -1
                        Case "ARTIKELKATEGORIEN"
                            .AlbumID = -2
                        Case "ADRESSEN"
                            .AlbumID = -12
                        Case Else
                            .AlbumID = -9
                    End Select
                    .Datei_mit_Pfad = TempOrdner_Artikel & "\" & Disk_Filename
                    If Shopware5_Media_Insert_or_Update(ShopwareMediaStruct) <> 0 Then
                        GoTo Lbl_Ende_von_Do
                    End If
                    GoTo Fehleraufloeser

                End With

            Else

                ' FTP path: the connection is rebuilt when the check fails. A connection error
                ' ends the run with Result 50, which RunWorkerCompleted reports as an error, and
                ' the row stays queued unchanged.
                Dim loopcount As Integer = 0
                Dim Loopcount_last_Display As Integer = 0
                If Not ChilkatFTP.CheckConnection Then
                    Retcode_FtpConnect = ChilkatFtp_Verbindung_Aufbauen(False)
                    If Retcode_FtpConnect <> "" Then
                        Meldung = "FEHLER BEIM FTP VERBINDUNGSAUFBAU! " & Retcode_FtpConnect
                        Protokoll.WriteErrorEntry("FTPQueue_Upload: " & Meldung)
                        e.Result = 50
                        Exit Do

                    End If
                End If


                If Task.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

                '----------------------------------------------------------
                ' FTP Datei einkopieren (locale Kopie)
                '----------------------------------------------------------

                FTPDestPath = Filepath
                ' Under "SCO:" the remote file is DESTPATH with the extension appended unless it
                ' is already there, whether the extension has a leading dot or not. Example:
                ' out/pictures/master/product/1/shirt with jpg becomes
                ' out/pictures/master/product/1/shirt.jpg. FTPDestPath itself keeps the queued
                ' DESTPATH.
                Select Case "SCO:"
                    Case "SCO:"
                        If Not Bild_eingelesen.GET_Endung.ToLower.StartsWith(".") Then
                            If Not FTPDestPath.ToLower.EndsWith("." & Bild_eingelesen.GET_Endung.ToLower) Then
                                FTPDestFullPathWithFileName = FTPDestPath & "." & Bild_eingelesen.GET_Endung
                            Else
                                FTPDestFullPathWithFileName = FTPDestPath
                            End If
                        Else
                            If Not FTPDestPath.ToLower.EndsWith(Bild_eingelesen.GET_Endung.ToLower) Then
                                FTPDestFullPathWithFileName = FTPDestPath & Bild_eingelesen.GET_Endung
                            Else
                                FTPDestFullPathWithFileName = FTPDestPath
                            End If
                        End If
                    Case "SCPR:"
                        Select Case OXRef
                            Case "ADRESSEN"
                                '---------------------------------------------------------
                                ' Dateiname nachprüfen - gibt es in Prestashop auch Namen mit .jpg.co - glaube nicht
                                '---------------------------------------------------------
                                If Bild_eingelesen.GET_Endung.ToUpper <> "JPG" Then
                                    Meldung = "Prestashop kann bei Adressen (Hersteller, Lieferant) NUR JPG Dateitypen verarbeiten - Dieses '" & Bild_eingelesen.GET_Endung.ToUpper & "' Bild von Hersteller: " & OXArtikelnummer.ToUpper & " wird nicht übertragen!"
                                    Protokoll.WriteErrorEntry(Meldung)
                                    GoTo Aufloeser
                                End If
                                FTPDestFullPathWithFileName = FTPDestPath & "." & Bild_eingelesen.GET_Endung

                            Case "ARTIKELKATEGORIEN"
                                '---------------------------------------------------------
                                ' Dateiname nachprüfen - gibt es in Prestashop auch Namen mit .jpg.co - glaube nicht
                                '---------------------------------------------------------
                                If Bild_eingelesen.GET_Endung.ToUpper <> "JPG" Then
                                    Meldung = "Prestashop kann bei Artikelkategorien NUR JPG Dateitypen verarbeiten - Dieses '" & Bild_eingelesen.GET_Endung.ToUpper & "' Bild von Kategorie: " & OXArtikelnummer.ToUpper & " wird nicht übertragen!"
                                    Protokoll.WriteErrorEntry(Meldung)
                                    GoTo Aufloeser
                                End If
                                FTPDestFullPathWithFileName = FTPDestPath & "." & Bild_eingelesen.GET_Endung

                            Case "ARTIKEL"
                                '---------------------------------------------------------
                                ' Der Dateinamen kann auch noch mit .jpg.co enden
                                '---------------------------------------------------------
                                If Bild_eingelesen.GET_Endung.ToUpper <> "JPG" Then
                                    Meldung = "Prestashop kann bei Artikeln NUR JPG Dateitypen verarbeiten - Dieses '" & Bild_eingelesen.GET_Endung.ToUpper & "' Bild von Artikel: " & OXArtikelnummer.ToUpper & " wird nicht übertragen!"
                                    Protokoll.WriteErrorEntry(Meldung)
                                    GoTo Aufloeser
                                End If
                                FTPDestFullPathWithFileName = FTPDestPath & "." & Bild_eingelesen.GET_Endung

                            Case "DOKUMENTE"
                                FTPDestFullPathWithFileName = FTPDestPath

                            Case Else

                        End Select
                        FTPDestPath = FTPDestFullPathWithFileName


                    Case "SCSW:"
                        If OXRef = "DOKUMENTE" Then
                            FTPDestFullPathWithFileName = FTPDestPath
                        Else
                            FTPDestFullPathWithFileName = Strings.Left(FTPDestPath, FTPDestPath.Length - 3) & Bild_eingelesen.GET_Endung
                            FTPDestPath = FTPDestFullPathWithFileName
                        End If
                        If SWVersionInteger >= 5100 Then
                            FTPDestFullPathWithFileName = Shopware5_GetRealMediaPath(FTPDestFullPathWithFileName)
                        End If
                    Case Else
                End Select

                '----------------------------------------------------
                ' Bild Upload (FTP)
                '----------------------------------------------------

                UploadResult = Chilkat_Upload_Result.empty
                ' Uploads the temp file to FTPROOTFOLDER/remote path. The helper reports existing
                ' when a file of equal size is already there, and that counts as success. An error
                ' or a missing source defers the row through Fehleraufloeser.
                UploadResult = ChilkatFTP_Uploadfile(TempOrdner_Artikel & "\" & Disk_Filename, FTPRootFolder & "/" & FTPDestFullPathWithFileName, True, True)
                If UploadResult = Chilkat_Upload_Result.error _
                    Or UploadResult = Chilkat_Upload_Result.sourcenotfound Then
                    Meldung = "FEHLER beim FTP Upload..." & TempOrdner_Artikel & "\" & Disk_Filename & "  -->  " & FTPRootFolder & "/" & FTPDestFullPathWithFileName

                    Protokoll.WriteErrorEntry("FTPQueue_Upload: " & Meldung)

                    GoTo Fehleraufloeser
                ElseIf UploadResult = Chilkat_Upload_Result.existing Then
                    Meldung = "FTPUpload: Datei ist in gleicher Größe vorhanden und wurde nicht erneut hochgeladen."
                Else
                    Meldung = "FTPUpload: Datei wurde hochgeladen von: " & TempOrdner_Artikel & "\" & Disk_Filename & vbNewLine & "nach: " & FTPRootFolder & "/" & FTPDestFullPathWithFileName
                End If
                Protokoll.WriteEntryProcedure(Meldung, 10)

                ' Anzeigefenster schließen bei Nichtabbruch
                If FTPStatusAnzeigen Then
                    If FrmChilkat.Visible Then
                        FrmChilkat.Visible = False
                        FrmChilkat.Hide()
                        FrmChilkat.Close()

                    End If
                End If

            End If

            If Task.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            '----------------------------------------------------
            ' Erweiterung PrestaShop/WooCommerce (nicht jpg)
            ' die Bildangabe dazubuchen - kann nur jpg sein.
            ' nun machen die anderen aber noch nicht mit, was doch schade ist
            ' also: NUR UPDATEN WENN NICHT OXID !!!!!!!!!!!
            '----------------------------------------------------
            If Not Disk_Filename.ToLower.EndsWith(".jpg") Then
                Zielupdatestring = ""
                Select Case OXRef
                    Case "ARTIKEL"
                        Zielupdatestring = "update oxarticles set " & SQLFieldname & "= '" & SQLText(Disk_Filename) & "',OXTIMESTAMP='" & OXID_GetTimestamp("oxarticles", OXArtikelID) & "' where  oxarticles.oxid='" & SQLText(OXArtikelID) & "';"
                    Case "ARTIKELKATEGORIEN"
                        Zielupdatestring = "update oxcategories set " & SQLFieldname & " = '" & SQLText(Disk_Filename) & "',OXTIMESTAMP='" & OXID_GetTimestamp("oxcategories", OXArtikelID) & "' where  oxcategories.oxid = '" & SQLText(OXArtikelID) & "';"
                    Case "ADRESSEN"
                        Zielupdatestring = "update oxmanufacturers set " & SQLFieldname & "= '" & SQLText(Disk_Filename) & "',OXTIMESTAMP='" & OXID_GetTimestamp("oxmanufacturers", OXArtikelID) & "' where  oxmanufacturers.oxid='" & SQLText(OXArtikelID) & "';"
                    Case "DOKUMENTE"
                        Zielupdatestring = ""
                End Select
                If Zielupdatestring <> "" Then
                    MySQLExecuteSQLNonQuery(Zielupdatestring, False)
                End If
            End If

            'erst mal wieder in die FTPFiles eintragen für den Fall ....

            Try
                ' Records the remote path and the byte size under FTPDestPath, the same key that
                ' Aufloeser deletes by; a failure here is logged and the pass still counts as
                ' successful.
                sql = "update or INSERT into sync_ftpfiles (FILENAME,FILESIZE) values ('" & SQLText(FTPDestPath) & "'," & FTPFileSize.ToString & ") matching (filename);"
                FBExecuteSQLNonQuery(sql, Nothing, "")
            Catch ex As Exception
                Meldung = "SQL Befehl gescheitert: Fehlermeldung: " & ex.Message & vbNewLine
                Meldung &= sql
                Protokoll.WriteErrorEntry("FTPQueue_Upload: " & Meldung)

            End Try
            GoTo Vieder_loeschen

Fehleraufloeser:
            ' Upload failure: the row stays queued with PRIO raised by 1000, so every eligible row
            ' with a lower PRIO goes first, and the trigger also refreshes CHANGETIME. The next
            ' pass starts at once without deleting the row.
            sql = "update FTPQueue set prio = prio + 1000 where FTPID='" & FTPQID & "';"
            FBExecuteSQLNonQuery(sql, Nothing, "")
            Protokoll.WriteEntryProcedure("Fehler beim Übertragen eine FTP Datensatzes zu Artikel: " & OXArtikelnummer & " - der Datensatz wird zurückgestellt.", 999)

            Continue Do

Aufloeser:
            ' Reached when a source is missing, not allowed or of unknown table. The shop
            ' reference is emptied, or for documents the media URL row is deleted, and the
            ' sync_ftpfiles entry is removed. Control then falls through to the temp file cleanup
            ' and the deletion of the queue row, so the row is not retried.
            If Task.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
            Zielupdatestring = ""

            Select Case OXRef
                Case "ARTIKEL"
                    Zielupdatestring = "update oxarticles set " & SQLFieldname & " = '',OXTIMESTAMP='" & OXID_GetTimestamp("oxarticles", OXArtikelID) & "' where oxarticles.OXID = '" & SQLText(OXArtikelID) & "';"
                Case "ARTIKELKATEGORIEN"
                    Zielupdatestring = "update oxcategories set " & SQLFieldname & " = '',OXTIMESTAMP='" & OXID_GetTimestamp("oxcategories", OXArtikelID) & "' where oxcategories.OXID ='" & SQLText(OXArtikelID) & "';"
                Case "ADRESSEN"
                    Zielupdatestring = "update oxmanufacturers set " & SQLFieldname & " = '',OXTIMESTAMP='" & OXID_GetTimestamp("oxmanufacturers", OXArtikelID) & "' where oxmanufacturers.OXID='" & SQLText(OXArtikelID) & "';"
                Case "DOKUMENTE"
                    ' For documents the oxmediaurls row whose OXID equals SHOPID is deleted
                    ' instead of clearing a field.
                    Zielupdatestring = "delete from oxmediaurls where oxmediaurls.OXID = '" & SQLText(OXArtikelID) & "';"
            End Select
            If Zielupdatestring <> "" Then
                MySQLExecuteSQLNonQuery(Zielupdatestring, False)
            End If
            '--------------------------------------
            ' Dieser Datensatz war erfolgreich - also löschen
            '--------------------------------------
            Try
                ' Uses the queued DESTPATH, which is the key the success path writes into
                ' sync_ftpfiles, so no recorded size stays behind for a file that was not
                ' uploaded.
                sql = "delete from sync_ftpfiles where filename='" & SQLText(Filepath) & "';"
                FBExecuteSQLNonQuery(sql, Nothing, "")
            Catch ex As Exception
                Meldung = "SQL Befehl gescheitert: Fehlermeldung: " & ex.Message & vbNewLine
                Meldung &= sql
                Protokoll.WriteErrorEntry("FTPQueue_Upload: " & Meldung)

            End Try

            '--------------------------------------
            ' nun die Dateien löschen, die als Dateien hochgeladen worden sind
            '--------------------------------------
Vieder_loeschen:
            If Task.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
            Dim ReTryCounter As Integer = 0
            ' Makes up to 10 delete attempts, sleeping 100 ms after each failed attempt from the
            ' second on. When Disk_Filename is still empty the path names the folder itself, and
            ' File.Exists returns False for a directory, so nothing is deleted.
            While File.Exists(TempOrdner_Artikel & "\" & Disk_Filename) And ReTryCounter < 10
                Try
                    File.Delete(TempOrdner_Artikel & "\" & Disk_Filename)
                    Exit While
                Catch ex As Exception

                End Try
                ReTryCounter += 1
                If ReTryCounter > 1 Then Thread.Sleep(100)
            End While
            ' Logged only when the file still exists after the retries.
            If ReTryCounter >= 9 Then
                If File.Exists(TempOrdner_Artikel & "\" & Disk_Filename) Then
                    Meldung = "Die temporäre Datei: " & TempOrdner_Artikel & "\" & Disk_Filename & " konnte nicht gelöscht werden."
                    Protokoll.WriteErrorEntry("FTPQueue_Upload: " & Meldung)
                End If
            End If

            If Task.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            '-------------------------------------------------------------
            ' Generierte Thumbnails im Shop löschen
            '-------------------------------------------------------------
            Zielupdatestring = ""
            ' Generated thumbnails in the DESTTNPATH folder are removed for every row that is not
            ' a document and has that folder set, on the success path and the Aufloeser path
            ' alike.
            If OXRef <> "DOKUMENTE" Then
                If AblageOrdner.Trim <> "" Then
                    Meldung = "Datenbankeinträge erstellt - nun die Thumbnails im Shop löschen."
                    Protokoll.WriteEntryProcedure(Meldung, 10)
                    OXID_IMAGE_DELETE_GENERATED(Disk_Filename, FTPRootFolder & "/" & AblageOrdner)
                End If
            End If
Lbl_Ende_von_Do:
            ' Deleting the row ends its handling; the next pass counts again and picks the next
            ' eligible row.
            sql = "Delete from FTPQueue where FTPID='" & FTPQID & "';"
            FBExecuteSQLNonQuery(sql, Nothing, "")
            If Task.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

        Loop While 1 = 1
        FB_EXECUTE = False

    End Sub
    ''' <summary>
    ''' Raised on the thread that started the worker, which is the UI thread through the timer tick,
    ''' so it can set the label directly; aquamarine marks a run in progress. Any error, including a
    ''' UserState that is not a BGWProgress, is swallowed.
    ''' </summary>
    Private Sub BGW_FTPQueueUpload_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGW_FTPQueueUpload.ProgressChanged
        Dim _State As BGWProgress
        Try
            _State = CType(e.UserState, BGWProgress)
        Catch ex As Exception

        End Try
        Try
            Select Case _State.Art
                Case BGWProgressArt.FORTSCHRITTSANZEIGE
                    CType(AnzeigeFormular, FrmAbgleich).LblFTPQueue_Count.Text = "Uploaddateien: " & _State.Rekordanzahl.ToString
                    CType(AnzeigeFormular, FrmAbgleich).LblFTPQueue_Count.BackColor = Color.Aquamarine
            End Select

        Catch ex As Exception
            Return
        End Try

    End Sub
    ''' <summary>
    ''' Error and Cancelled are checked before e.Result, because reading Result throws when the run
    ''' failed or was cancelled. Result 100 resets the label to 0 in light green. Any other result,
    ''' such as 50 after a failed FTP connection, is logged and shown in the timed error box with
    ''' close time 10.
    ''' </summary>
    Private Sub BGW_FTPQueueUpload_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW_FTPQueueUpload.RunWorkerCompleted


        If e.Error IsNot Nothing Then
            Meldung = "Ein Fehler ist beim Abarbeiten der FTP Warteschlange aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
            Meldung &= e.Error.Message
            Protokoll.WriteErrorEntry("BGW_FTPQueueUpload_RunWorkerCompleted: " & Meldung)

            With FrmMessageboxTimer
                .MessageboxCloseTime = 10
                .Messageboxmeldung = Meldung
                .MessageboxTitel = "FEHLER"
                .Btn = FrmMessageboxTimer.ButtonEnum.OKButton
                .Bild = FrmMessageboxTimer.BildEnum.Ausrufezeichen
                .ShowDialog()
            End With

        ElseIf e.Cancelled Then
            Protokoll.WriteEntry("BGW_FTPQUEUEUpload: ABBRUCH", 999)

        ElseIf CType(e.Result, Integer) = 100 Then
            '----------------------------------------------------
            ' wenn 100 kommt, dann Formular leeren
            ' wenn es jedesmal geleert wird und weniger als 100 kommt
            ' heißt es, es ist ein Fehler bei der Dateiübertragung unterlaufen
            '----------------------------------------------------
            With CType(AnzeigeFormular, FrmAbgleich)
                .LblFTPQueue_Count.Text = "Uploaddateien: 0"
                .LblFTPQueue_Count.BackColor = Color.LightGreen
            End With
        Else
            Meldung = "Ein Fehler ist beim Abarbeiten der FTP Warteschlange aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
            Try
                If Not IsNothing(e.Error.Message) Then
                    Meldung &= e.Error.Message
                End If
            Catch ex As Exception

            End Try

            Protokoll.WriteErrorEntry("BGW_FTPQueueUpload_RunWorkerCompleted: " & Meldung)

            With FrmMessageboxTimer
                .MessageboxCloseTime = 10
                .Messageboxmeldung = Meldung
                .MessageboxTitel = "FEHLER"
                .Btn = FrmMessageboxTimer.ButtonEnum.OKButton
                .Bild = FrmMessageboxTimer.BildEnum.Ausrufezeichen
                .ShowDialog()
            End With
        End If
    End Sub
End Module
