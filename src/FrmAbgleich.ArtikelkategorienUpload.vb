' Synchronises changed product categories from the local category table (BPArtikelkategorien) into
' the shop's MySQL tables oxcategories, oxobject2seodata and, in the Enterprise Edition,
' oxcategories2shop. It runs as a BackgroundWorker DoWork handler in four stages. First it stages
' every category changed since the last successful run into SYNC_N_ARTIKELKATEGORIEN, then calls
' BP_OXID_DBCompare to mark the staged rows. Next it builds one insert or update per marked
' category from the active field mappings, records each outcome in sync_o_categories, and finally
' deletes the shop categories flagged 'D'. Progress and cancellation are reported through the
' worker, and the new sync time is stored only when the whole run reaches the end.
Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gets its result in e: it sets e.Cancel at any cancellation checkpoint and returns early, or
    ''' sets e.Result to 100 once every stage has finished. Because the early returns skip the write
    ''' of SYNCZEIT_KAT_LTZERFOLG near the end, a cancelled run leaves the last-success time
    ''' unchanged, so the next run scans the same date range again.
    ''' </summary>
    Private Sub BGWUP_ArtikelKategorien_DoWork(ByVal sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWUP_ArtikelKategorien.DoWork
        ' All progress reports and cancellation checks go through this worker instance, so the
        ' handler must be attached to a worker created with progress reporting and cancellation
        ' support enabled.
        Dim MyWorker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker) ' Backgroundworker

        ' The SQL strings hold statements for the local database and the shop. For inserts, the
        ' column list and the value list are built in separate strings (SQLString2/SQLins and
        ' SQLOXID/SQLOXIDsync) and joined only at the end.
        Dim SQLstring1 As String = ""
        Dim SQLString2 As String = ""
        Dim SQLins As String = ""
        Dim SQLOXID As String = ""
        Dim SQLOXIDsync As String = ""
        ' True while the current staging row is a new category ('N'). It decides whether each
        ' mapped field is added as a column plus value (insert) or as a column=value pair
        ' (update).
        Dim NewData As Boolean = False
        ' Holds the outcome of the shop writes for one category. It decides whether
        ' sync_o_categories gets the category's timestamp or the 01.01.1900 retry marker.
        Dim ExecOK As Boolean = True
        Dim BGWProgress As New BGWProgress

        Dim BenötigteFelder As New HashSet(Of String)
        ' Lower bound of the LtzAend range: the time of the last fully finished run.
        Dim LtzSync As Date = CDate(FBGetProgrammParameter("SYNCZEIT_KAT_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing))
        ' Captured before any work starts and saved as the new last-success time at the end. A
        ' category edited while this run is in progress therefore still falls inside the next
        ' run's range.
        Dim LtzSyncneu As Date = Now
        Dim LtzMySQLSyncdatum As Date = CDate(FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing))
        Dim Prüfdatum As Date

        Dim Counter As Integer = 0
        Dim CustomLLVariablen As New HashSet(Of String)
        Dim rowSyncData As DataRow
        Dim rowFeldmapping As DataRow
        Dim dblValue As Double = 0.0
        Dim SQLValue As String = ""
        Dim IntValue As Integer = 0
        Dim DATValue As Date = Nothing
        Dim BOOLValue As Boolean = False
        ' One-shot switch. When set, every unchanged staging row with wshopkz='1' is forced to 'C'
        ' (re-upload), and the parameter is reset to False right away.
        Dim ArtKat_neu_upload As Boolean = CBool(FBGetProgrammParameter("ReDoArtikelkategorienupload", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
        ' Name of the category field that holds the shop ID when IDCrypto is off. It is used for
        ' the category's own ID, its parent and its tree root.
        Dim BPArtKatSelFeldName As String = FBGetProgrammParameter("BPARTKATSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim Rootkatoxid As String = ""
        Dim BaumID As String = ""
        ' Chooses between uploading category images right away (False) and putting them into
        ' FTPQUEUE (True). The queue branch also rewrites the queue's SHOPID after the category is
        ' written.
        Dim FTPUploadBPKategorien_argument As Boolean = CBool(FBHashGetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN))
        Dim Feldname As String = ""
        Dim KatNr As String = ""
        Dim ArtOXID As String = ""
        Dim LöschKat As Integer = 0
        Dim ArtOXTimestamp As Date
        Dim ArtKatOXID As String = ""
        Dim Rekordanzahl As Integer = 0
        Dim Anzahl_Kategorien As Integer = 0
        Dim Anzahl_löschkategorien As Integer = 0
        ' When False, the shop cache is cleared every 20 categories and once more after the loop.
        Dim ShopCache_Nie_Leeren As Boolean = CBool(FBGetProgrammParameter("ShopCache_Nie_Leeren", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
        Dim swastueckelung As New Stopwatch

        Dim Feldliste As Integer ' Kennung der angeforderten Feldliste
        Dim dbw As Integer = 0 ' Anzahl der im Block gelesenen Datensätze
        ' Number of records asked for per ReadFieldListValuesChunk call in the fast path.
        Dim lValue As Short = 10000
        Dim varRead As Object
        Dim varBuffer() As Object
        Dim arr As Array
        Dim i As Integer = 0

        ' With UseIDCrypto, shop IDs are derived from the numeric category ID by
        ' GenerateIDfromBPID with the IDCrypto value. Without it, they are read as text from the
        ' field named by BPArtKatSelFeldName.
        Dim UseIDCrypto As Boolean = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
        Dim IDCrypto As String = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        ' Filled only by a mapping whose target field is SCO_ZIELSHOP, and cleared for each
        ' category. It is then handed to Ox2Shop in the Enterprise Edition.
        Dim HSOXID_zugewiesene_Subshops As New HashSet(Of Integer)
        Dim modcounter As Integer
        ' Names the staging table and key column plus the sync table and key column that
        ' BP_OXID_DBCompare compares.
        Dim SyncVergleich As BP_OXID_Tabellenvergleich_sync_struct

        ' Einen eventuell gesetzten Bereich aufheben
        If BPArtikelkategorien.IsRanged Then
            ' es gibt einen Range
            BPArtikelkategorien.CancelRange()
        End If

        ' Read after the range is cancelled, so this is the full table size. It is only used in
        ' the status message, not as the number of categories processed.
        Rekordanzahl = BPArtikelkategorien.RecordCount

        ' Categories with LtzAend from this point onward are staged below.
        Prüfdatum = LtzSync

        ' The check start date is written to the procedure log at level 999.
        Protokoll.WriteEntryProcedure("büro+ Artikelkategorien prüfen ab: " & Prüfdatum.ToString, 999)
        Meldung = Rekordanzahl.ToString & " Artikelkategorien werden geprüft."
        BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWProgress.DGVStatusmeldung = Meldung
        ' Sends the category count as a status message before the progress bar is reset.
        MyWorker.ReportProgress(0, BGWProgress)

        ' Drehbalken...
        BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        ' Counter and Rekordanzahl at 0 give an indeterminate progress display until the
        ' per-category loop reports real numbers.
        BGWProgress.Counter = 0
        BGWProgress.Rekordanzahl = 0
        BGWProgress.Labeltext = "Artikelkategorien..."
        MyWorker.ReportProgress(0, BGWProgress)

        ' Ohne IDCrypto wird das Auswahlfeld für die Shop-ID geprüft
        If Not UseIDCrypto Then
            ' Only needed without IDCrypto, because in that mode the selection field is the
            ' category's shop ID.
            BPArtikelkategorien_WShopSelFeld_auf_leer_prüfen()
        End If

        ' Alle seit der letzten Synchronisation geänderten Kategorien auswählen:
        BPArtikelkategorien.First()

        ' The range is applied on the LtzAend index. Example: last success at 10:00 and the run
        ' starting at 12:00 leaves only categories changed in that window for the loops below.
        BPArtikelkategorien.Indices("LtzAend").Select()
        BPArtikelkategorien.SetRangeStart()
        BPArtikelkategorien.Fields("LtzAend").AsDateTime = Prüfdatum
        BPArtikelkategorien.SetRangeEnd()
        BPArtikelkategorien.Fields("LtzAend").AsDateTime = Now
        BPArtikelkategorien.ApplyRange()

        ' Two paths stage the same rows. Without the speed module, records are walked one by one.
        ' With it, they are read in chunks of lValue records through a field list.
        If CSProgrammLizenz.ModulGeschwindigkeit = False Then
            ' Each changed category becomes one staging row.
            Do Until BPArtikelkategorien.Eof = True
                ' Die geänderten Kategorien werden in die Tabelle SYNC_N_ARTIKELKATEGORIEN eingetragen

                SQLstring1 = "update or insert into SYNC_N_ARTIKELKATEGORIEN (nr,Katid,ltzaend,wshopkz,change) " _
                                & "values "
                ' The values are inserted in column order: nr, Katid (shop ID), ltzaend, wshopkz=1
                ' and change='0'. change starts at '0' so that only the comparison can turn a row
                ' into 'N' or 'C'.
                SQLstring1 = SQLstring1 & "("
                ' Single quotes are doubled so the text stays one SQL literal, e.g. O'Neil becomes
                ' 'O''Neil'.
                SQLstring1 = SQLstring1 & "'" & Replacestr(BPArtikelkategorien.Fields("Nr").Text, "'", "''") & "',"

                If Not UseIDCrypto Then
                    SQLstring1 = SQLstring1 & "'" & Replacestr(StringNOTDBNull(BPArtikelkategorien.Fields(BPArtKatSelFeldName).Text, ""), "'", "''") & "',"
                Else
                    ' The category ID is turned into the derived shop ID, so the staging key
                    ' matches what is later written as OXID.
                    SQLstring1 = SQLstring1 & "'" & GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, CLng(BPArtikelkategorien.Fields("ID").Value), IDCrypto, 1) & "',"
                End If

                ' LtzAend is written as the Value's ToString text, so its format follows the
                ' current culture's date format.
                SQLstring1 = SQLstring1 & "'" & BPArtikelkategorien.Fields("LtzAend").Value.ToString & "',"

                SQLstring1 = SQLstring1 & "1,"
                ' "matching (NR)" makes a repeated run update the existing staging row for the
                ' same Nr instead of adding a duplicate.
                SQLstring1 = SQLstring1 & "'0') matching (NR);"
                ' Each statement is run on its own. A cancellation therefore leaves the rows
                ' written so far in the staging table.
                FBExecuteSQLNonQuery(SQLstring1, Nothing, "")
                ' Checked after every staged record so a cancellation takes effect without
                ' finishing the range.
                If MyWorker.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If
                BPArtikelkategorien.Next()
            Loop
        Else
            ' Alle Treffer zur LtzAend blockweise in die Tabelle SYNC_N_ARTIKELKATEGORIEN schieben
            If Not UseIDCrypto Then
                ' The order in this list fixes the indices used below: 0 is Nr, 1 is the selection
                ' field or ID, and 2 is LtzAend. WShopKZ at index 3 is read but not used in the
                ' statement.
                Feldliste = BPArtikelkategorien.AcquireFieldList("Nr:String," & BPArtKatSelFeldName & ":String,LtzAend:DateTime,WShopKZ:Boolean")
            Else
                Feldliste = BPArtikelkategorien.AcquireFieldList("Nr:String,ID:Integer,LtzAend:DateTime,WShopKZ:Boolean")
            End If
            ' dbw is passed into each chunk read and is expected to come back as the number of
            ' records read. Zero ends the loop.
            dbw = 0

            Do
                ' Each call continues where the previous chunk ended within the applied range.
                varRead = BPArtikelkategorien.ReadFieldListValuesChunk(Feldliste, lValue, dbw)
                If dbw = 0 Then Exit Do

                ' The chunk arrives as an array with one object array per record.
                arr = varRead
                For i = 0 To dbw - 1
                    ' varBuffer holds the values of one record in field list order.
                    varBuffer = arr(i)
                    ' Die geänderten Kategorien werden in die Tabelle SYNC_N_ARTIKELKATEGORIEN eingetragen

                    SQLstring1 = "update or insert into SYNC_N_ARTIKELKATEGORIEN (nr,Katid,ltzaend,wshopkz,change) " _
                                & "values "
                    SQLstring1 = SQLstring1 & "("
                    SQLstring1 = SQLstring1 & "'" & Replacestr(varBuffer(0).ToString, "'", "''") & "',"

                    If Not UseIDCrypto Then
                        ' The selection field value at index 1 is used as the shop ID, with quotes
                        ' doubled.
                        SQLstring1 = SQLstring1 & "'" & Replacestr(StringNOTDBNull(varBuffer(1).ToString, ""), "'", "''") & "',"
                    Else
                        ' Index 1 holds the integer ID in this mode. CLng feeds it to
                        ' GenerateIDfromBPID exactly as in the record-by-record path.
                        SQLstring1 = SQLstring1 & "'" & GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, CLng(varBuffer(1)), IDCrypto, 1) & "',"
                    End If

                    ' LtzAend is written as text, the same as in the slow path.
                    SQLstring1 = SQLstring1 & "'" & varBuffer(2).ToString & "',"
                    SQLstring1 = SQLstring1 & "1,"
                    SQLstring1 = SQLstring1 & "'0') matching (NR);"
                    FBExecuteSQLNonQuery(SQLstring1, Nothing, "")
                    ' Same per-record cancellation check as in the slow path.
                    If MyWorker.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Next
            Loop
        End If

        ' Hier wird der Differenzvergleich durchgeführt.
        IntValue = FBGetRecordcount("SYNC_N_ARTIKELKATEGORIEN", "", Nothing)

        ' The count covers the whole staging table, including rows kept from earlier runs, not
        ' only the rows staged just now.
        Meldung = IntValue.ToString & " Artikelkategorien in Vergleichstabelle aufgenommen."
        Protokoll.WriteEntry(Meldung, 999)

        ' Compares KATID in the staging table with OXID in SYNC_o_categories. The steps after this
        ' read change='N'/'C' from the staging table and change='D' from sync_o_categories.
        SyncVergleich.BPTabellenname = "SYNC_N_ARTIKELKATEGORIEN"
        SyncVergleich.BPFeldname = "KATID"
        SyncVergleich.OXIDTabellenname = "SYNC_o_categories"
        SyncVergleich.OXIDFeldname = "OXID"
        ' The check date is passed as text in the current culture's format.
        SyncVergleich.Prüfdatum_String = CStr(Prüfdatum)
        ' The speed-module flag is passed through, as for the staging itself.
        BP_OXID_DBCompare(SyncVergleich, CSProgrammLizenz.ModulGeschwindigkeit)

        If ArtKat_neu_upload Then
            ' Runs after the comparison so that its own '0' results are the ones forced to 'C'.
            ' Rows without wshopkz='1' are left alone.
            SQLstring1 = "Update sync_n_artikelKATEGORIEN set change='C' where change='0' and wshopkz='1';"
            FBExecuteSQLNonQuery(SQLstring1, Nothing, "")
            ' The switch is reset at once, so a forced full upload happens for one run only.
            FBSetProgrammParameter("ReDoArtikelkategorienupload", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        End If

        ' Change = 0 -> kein Handlungsbedarf
        ' Change = C -> erneute Übertragung wird erzwungen
        ' Change = N -> Neuanlage

        ' Die Kategorien lesen, bei denen Änderungen bzw. Neueinträge durchzuführen sind.
        SQLstring1 = "Select nr,KatID,change,ltzaend from sync_n_ArtikelKategorien where sync_n_artikelkategorien.change='N' or sync_n_artikelkategorien.change='C';"
        ' Loads only the categories that need an insert ('N') or an update ('C'). The table is
        ' later reached as "SYNC_N_ARTIKELKATEGORIEN", which works because DataTable lookup by
        ' name ignores case when only one table matches.
        FBFillDataset("sync_n_ArtikelKategorien", FBDataadapter_sync_n_ArtikelKategorien, "", SQLstring1, "", Nothing, Nothing)

        ' Die Feldzuweisungen für die Kategorien lesen
        SQLstring1 = "Select * from Feldzuweisungen where (zielTabelle='oxcategories' or (Quelltabelle='ARTIKELKATEGORIEN' and Zieltabelle='oxobject2seodata')) and char_length(FELDZUWEISUNG )>0 and UPPER(INAKTIV)<>'TRUE' and UPORDOWN='UP' and invisible=0 Order by Feldname;"
        ' Keeps only active, visible upload mappings with a non-empty assignment that target
        ' oxcategories or category SEO data. Ordering by Feldname fixes the column order of the
        ' generated statements.
        FBFillDataset("Feldzuweisungen_OXCATEGORIES", FBDataAdapter_FELDZUWEISUNGEN_OXCATEGORIES, "", SQLstring1, "", Nothing, Nothing)

        ' Anzahl neue / geänderte Kategorien ermitteln
        Anzahl_Kategorien = FBDataset.Tables("SYNC_N_ARTIKELKATEGORIEN").Rows.Count
        ' Uses the singular wording for exactly one category.
        If Anzahl_Kategorien = 1 Then
            Meldung = "1 Artikelkategorie wird hinzugefügt/geändert."
        Else
            Meldung = Anzahl_Kategorien.ToString & " Artikelkategorien werden hinzugefügt/geändert."
        End If

        BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWProgress.DGVStatusmeldung = Meldung
        BGWProgress.Labeltext = "Artikelkategorien"
        MyWorker.ReportProgress(0, BGWProgress)

        ' With nothing to add or change, the mapping evaluation, the cache clearing and the whole
        ' category loop are skipped.
        If Anzahl_Kategorien <> 0 Then 'Nur Prüfen wenn was zu prüfen ist
            ' The target tables whose mappings decide which extra variables must be prepared.
            BenötigteFelder.Clear()
            BenötigteFelder.Add("oxcategories")
            BenötigteFelder.Add("oxobject2seodata")

            ' Hier müssen die Feldzuweisungen der CUSTOMLL Variablen ermittelt werden:
            CustomLLVariablen.Clear()
            ' The returned set is passed to LL_GetVariables_From_BP for each category, so only the
            ' variables the mappings need are prepared.
            CustomLLVariablen = GetBenötigteZuweisungsVariablen(BenötigteFelder, Nothing, "ARTIKELKATEGORIEN", "", CSProgrammLizenz.ModulGeschwindigkeit, Nothing)

            ' Called once before the loop, since the field definitions are the same for every
            ' category.
            LL_Define_Fields("ALLEFELDER", True)

            ' One pass per category to add or change: locate it, evaluate all mappings, add
            ' parent/root/SEO keys, write to the shop, then record the result.
            For Each rowSyncData In FBDataset.Tables("sync_n_ArtikelKategorien").Rows

                ' The stopwatch is restarted for each category.
                StopUhr.Reset()
                StopUhr.Start()

                ' 01.01.1900 stays as the stored timestamp unless a date mapping for OXTIMESTAMP
                ' gives another value.
                ArtOXTimestamp = CDate("01.01.1900")
                KatNr = CStr(rowSyncData("Nr"))

                ' Die Kategorie wird über die Nr gesucht
                BPArtikelkategorien.Indices("Nr").Select()
                ' Nr is staged as text but looked up here as an integer key.
                BPArtikelkategorien.SetKey()
                BPArtikelkategorien.Fields("Nr").AsInteger = CInt(KatNr)

                ' A category that is missing is logged and skipped. It still counts toward
                ' progress, and no sync_o_categories entry is written for it.
                If BPArtikelkategorien.GotoKey = False Then
                    Meldung = "Es gab einen Fehler: Die Kategorie: " & KatNr & " kann nicht gefunden werden."
                    Protokoll.WriteErrorEntry(Meldung)
                Else
                    ' Die Kategorie-ID wird abgerufen
                    modcounter = IntegerNotDBNull(BPArtikelkategorien.Fields("ID").Value, 0)
                    ' ArtKatOXID is the category's shop ID. ArtOXID is the ID passed with queued
                    ' images; without IDCrypto it starts empty and is filled from ArtKatOXID
                    ' later.
                    If UseIDCrypto Then
                        ArtKatOXID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, modcounter, IDCrypto, 1)
                        ArtOXID = ArtKatOXID
                    Else
                        ArtKatOXID = StringNOTDBNull(BPArtikelkategorien.Fields(BPArtKatSelFeldName).Text, "")
                        ArtOXID = ""
                    End If

                    ' Logs the category Nr and its ID at level 10.
                    Protokoll.WriteEntry("------------------ Die Kategorie: " & KatNr & " (ID: " & modcounter.ToString & ") wird bearbeitet ------------------", 10)

                    ' Die Variablen der Kategorie für List & Label bereitstellen
                    LL_GetVariables_From_BP("ARTIKELKATEGORIEN", "ARTIKELKATEGORIEN", True, CustomLLVariablen, False, CSProgrammLizenz.ModulGeschwindigkeit)

                    ' Any flag other than 'N' (here only 'C' is loaded) leads to an update of the
                    ' existing shop rows.
                    If rowSyncData("CHANGE").ToString = "N" Then
                        ' Daten in die Oxcategories neu einfügen
                        Protokoll.WriteEntry("Die Kategorie wird als NEU erkannt.", 10)
                        ' For an insert, each mapped field adds a column name to
                        ' SQLString2/SQLOXID and its value to SQLins/SQLOXIDsync. Both must grow
                        ' in step or columns and values would no longer line up.
                        NewData = True
                        SQLString2 = "Insert into oxcategories ("
                        SQLins = ""

                        SQLOXID = "Insert into oxobject2seodata ("
                        SQLOXIDsync = ""
                    Else
                        ' Hier muss entsprechend ein UPDATE Satz aufgemacht werden !
                        Protokoll.WriteEntry("Die Kategorie wird nur geändert.", 10)
                        NewData = False
                        ' For an update, each mapped field adds a "column=value," pair. The WHERE
                        ' clause is added only after all fields are done.
                        SQLString2 = "Update oxcategories set "

                        SQLOXID = "Update oxobject2seodata set "
                    End If

                    ' Die Subshops der Kategorie werden über das Feld SCO_Zielshop ermittelt
                    HSOXID_zugewiesene_Subshops.Clear()

                    ' Evaluates every selected mapping against the current category's variables
                    ' and appends the result to the statement of its target table.
                    For Each rowFeldmapping In FBDataset.Tables("Feldzuweisungen_OXCATEGORIES").Rows

                        ' Felder mit FELDNOUPDATE werden nur bei neuen Datensätzen übertragen
                        If rowFeldmapping("FELDNOUPDATE").ToString.ToUpper = "TRUE" And NewData = False Then
                            ' Dann nichts machen
                        Else

                            Feldname = rowFeldmapping("Feldname").ToString

                            ' The target type decides how the value is formatted. Types not listed
                            ' here fall through to Case Else and are written as quoted, escaped
                            ' text.
                            Select Case rowFeldmapping("FeldTyp").ToString.ToUpper
                                Case "DOUBLE"
                                    dblValue = 0
                                    ' A failed evaluation is logged and the jump to FeldFertig
                                    ' leaves the field out of both the column and the value list,
                                    ' so the insert stays aligned.
                                    Try
                                        dblValue = DoubleNOTDBNull(LL.EvaluateExpression(rowFeldmapping("Feldzuweisung").ToString, True), 0.0)
                                    Catch ex As Exception
                                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbNewLine
                                        Meldung = Meldung & "Das Zielfeld ist vom Typ: " & rowFeldmapping("FeldTyp").ToString & vbNewLine
                                        Meldung = Meldung & "Die Zuweisung lautet: *" & rowFeldmapping("Feldzuweisung").ToString & "*" & vbNewLine
                                        Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        GoTo FeldFertig            ' Falls hier ein Fehler passiert, dann wird das Feld übersprungen
                                    End Try

                                    If NewData Then
                                        Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                            Case "OXCATEGORIES"
                                                SQLString2 = SQLString2 & Feldname & ","
                                                ' The decimal comma is changed to a point for SQL.
                                                ' Example: 12,5 under a German culture is written as
                                                ' 12.5.
                                                SQLins = SQLins & Replacestr(dblValue.ToString, ",", ".") & ","
                                                Protokoll.WriteEntryProcedure("Kategorien(neu):" & Feldname & ":" & dblValue.ToString, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                            Case "OXOBJECT2SEODATA"
                                                SQLOXID = SQLOXID & Feldname & ","
                                                SQLOXIDsync = SQLOXIDsync & Replacestr(dblValue.ToString, ",", ".") & ","
                                                Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA (neu):" & Feldname & ":" & dblValue.ToString, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                        End Select
                                    Else
                                        Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                            Case "OXCATEGORIES"
                                                SQLString2 = SQLString2 & Feldname & "=" & Replacestr(dblValue.ToString, ",", ".") & ","
                                                Protokoll.WriteEntryProcedure("Kategorien(update):" & Feldname & ":" & dblValue.ToString, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                            Case "OXOBJECT2SEODATA"
                                                SQLOXID = SQLOXID & Feldname & "=" & Replacestr(dblValue.ToString, ",", ".") & ","
                                                Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA (update):" & Feldname & ":" & dblValue.ToString, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                        End Select
                                    End If

                                Case "BOOLEAN"
                                    BOOLValue = False
                                    Try
                                        BOOLValue = BooleanNotDBnull(LL.EvaluateExpression(rowFeldmapping("Feldzuweisung").ToString, True), False)
                                    Catch ex As Exception
                                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbNewLine
                                        Meldung = Meldung & "Das Zielfeld ist vom Typ: " & rowFeldmapping("FeldTyp").ToString & vbNewLine
                                        Meldung = Meldung & "Die Zuweisung lautet: *" & rowFeldmapping("Feldzuweisung").ToString & "*" & vbNewLine
                                        Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        GoTo FeldFertig            ' Falls hier ein Fehler passiert, dann wird das Feld übersprungen
                                    End Try

                                    If NewData Then
                                        Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                            Case "OXCATEGORIES"
                                                SQLString2 = SQLString2 & Feldname & ","
                                                ' Booleans are stored as 1 or 0 and are not quoted.
                                                If BOOLValue Then
                                                    SQLins = SQLins & "1" & ","
                                                    Protokoll.WriteEntryProcedure("Kategorien(neu):" & Feldname & ":True", CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                Else
                                                    SQLins = SQLins & "0" & ","
                                                    Protokoll.WriteEntryProcedure("Kategorien(neu):" & Feldname & ":False", CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                End If
                                            Case "OXOBJECT2SEODATA"
                                                SQLOXID = SQLOXID & Feldname & ","
                                                If BOOLValue Then
                                                    SQLOXIDsync = SQLOXIDsync & "1" & ","
                                                    Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(neu):" & Feldname & ":True", CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                Else
                                                    SQLOXIDsync = SQLOXIDsync & "0" & ","
                                                    Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(neu):" & Feldname & ":False", CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                End If
                                        End Select
                                    Else
                                        Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                            Case "OXCATEGORIES"
                                                If BOOLValue Then
                                                    SQLString2 = SQLString2 & Feldname & "=1,"
                                                    Protokoll.WriteEntryProcedure("Kategorien(update):" & Feldname & ":True", CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                Else
                                                    SQLString2 = SQLString2 & Feldname & "=0,"
                                                    Protokoll.WriteEntryProcedure("Kategorien(update):" & Feldname & ":False", CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                End If

                                            Case "OXOBJECT2SEODATA"
                                                If BOOLValue Then
                                                    SQLOXID = SQLOXID & Feldname & "=1,"
                                                    Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(update):" & Feldname & ":True", CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                Else
                                                    SQLOXID = SQLOXID & Feldname & "=0,"
                                                    Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(update):" & Feldname & ":False", CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                End If

                                        End Select
                                    End If

                                Case "INTEGER"
                                    IntValue = 0
                                    Try
                                        ' An empty result becomes 0, and the number is written
                                        ' unquoted.
                                        IntValue = IntegerNotDBNull(LL.EvaluateExpression(rowFeldmapping("Feldzuweisung").ToString, True), 0)
                                    Catch ex As Exception
                                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbNewLine
                                        Meldung = Meldung & "Das Zielfeld ist vom Typ: " & rowFeldmapping("FeldTyp").ToString & vbNewLine
                                        Meldung = Meldung & "Die Zuweisung lautet: *" & rowFeldmapping("Feldzuweisung").ToString & "*" & vbNewLine
                                        Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        GoTo FeldFertig            ' Falls hier ein Fehler passiert, dann wird das Feld übersprungen
                                    End Try

                                    If NewData Then
                                        Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                            Case "OXCATEGORIES"
                                                SQLString2 = SQLString2 & Feldname & ","
                                                SQLins = SQLins & IntValue.ToString & ","
                                                Protokoll.WriteEntryProcedure("Kategorien(neu):" & Feldname & ":" & IntValue.ToString, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                            Case "OXOBJECT2SEODATA"
                                                SQLOXID = SQLOXID & Feldname & ","
                                                SQLOXIDsync = SQLOXIDsync & IntValue.ToString & ","
                                                Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(neu):" & Feldname & ":" & IntValue.ToString, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                        End Select
                                    Else
                                        Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                            Case "OXCATEGORIES"
                                                SQLString2 = SQLString2 & Feldname & "=" & IntValue.ToString & ","
                                                Protokoll.WriteEntryProcedure("Kategorien(update):" & Feldname & ":" & IntValue.ToString, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                            Case "OXOBJECT2SEODATA"
                                                SQLOXID = SQLOXID & Feldname & "=" & IntValue.ToString & ","
                                                Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(update):" & Feldname & ":" & IntValue.ToString, CInt(rowFeldmapping("PROTOKOLLSTUFE")))

                                        End Select
                                    End If


                                ' Both date types share one path and the same 01.01.1900 "no
                                ' value" sentinel.
                                Case "DATE", "TIMESTAMP"
                                    DATValue = CDate("01.01.1900")
                                    Try
                                        DATValue = DateNOTDBNull(LL.EvaluateExpression(rowFeldmapping("Feldzuweisung").ToString, True), #1/1/1900#)
                                    Catch ex As Exception
                                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbNewLine
                                        Meldung = Meldung & "Das Zielfeld ist vom Typ: " & rowFeldmapping("FeldTyp").ToString & vbNewLine
                                        Meldung = Meldung & "Die Zuweisung lautet: *" & rowFeldmapping("Feldzuweisung").ToString & "*" & vbNewLine
                                        Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        GoTo FeldFertig            ' Falls hier ein Fehler passiert, dann wird das Feld übersprungen
                                    End Try

                                    ' Kept apart from the SQL value, because it is also written to
                                    ' sync_o_categories after a successful upload.
                                    If Feldname = "OXTIMESTAMP" Then
                                        ' hier wird der Variable ArtOXTimestamp der Wert aus Datvalue zugewiesen
                                        ArtOXTimestamp = DATValue
                                    End If

                                    ' A result equal to the sentinel leaves the field out. On an
                                    ' update, the shop keeps its existing value for that field.
                                    If DATValue = CDate("01.01.1900") Then
                                        ' Kein Datum - das Feld wird nicht übertragen
                                    Else

                                        If NewData Then
                                            Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                                Case "OXCATEGORIES"
                                                    SQLString2 = SQLString2 & Feldname & ","
                                                    ' Dates are written as quoted text in the pattern
                                                    ' year.month.day hour:minute:second.
                                                    SQLins = SQLins & "'" & Format(DATValue, "yyyy.MM.dd HH:mm:ss") & "',"
                                                    Protokoll.WriteEntryProcedure("Kategorien(neu):" & Feldname & ":" & Format(DATValue, "yyyy.MM.dd HH:mm:ss"), CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                Case "OXOBJECT2SEODATA"
                                                    SQLOXID = SQLOXID & Feldname & ","
                                                    SQLOXIDsync = SQLOXIDsync & "'" & Format(DATValue, "yyyy.MM.dd HH:mm:ss") & "',"
                                                    Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(neu):" & Feldname & ":" & Format(DATValue, "yyyy.MM.dd HH:mm:ss"), CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                            End Select
                                        Else
                                            Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                                Case "OXCATEGORIES"
                                                    SQLString2 = SQLString2 & Feldname & "='" & Format(DATValue, "yyyy.MM.dd HH:mm:ss") & "',"
                                                    Protokoll.WriteEntryProcedure("Kategorien(update):" & Feldname & ":" & Format(DATValue, "yyyy.MM.dd HH:mm:ss"), CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                Case "OXOBJECT2SEODATA"
                                                    SQLOXID = SQLOXID & Feldname & "='" & Format(DATValue, "yyyy.MM.dd HH:mm:ss") & "',"
                                                    Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(update):" & Feldname & ":" & Format(DATValue, "yyyy.MM.dd HH:mm:ss"), CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                            End Select
                                        End If

                                    End If

                                Case Else

                                    ' With IDCrypto, the OXID column always gets the derived ID,
                                    ' and the mapping's own expression is not evaluated.
                                    If Feldname = "OXID" And UseIDCrypto = True Then
                                        ' Die OXID wurde vorher aus der ID der Kategorie erzeugt.
                                        SQLValue = ArtKatOXID
                                    Else
                                        SQLValue = ""
                                        Try
                                            ' The ¶ character in the result is turned into a CRLF
                                            ' line break.
                                            SQLValue = Replacestr(StringNOTDBNull(LL.EvaluateExpression(rowFeldmapping("Feldzuweisung").ToString, True), ""), "¶", vbCrLf)
                                        Catch ex As Exception
                                            Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Feldname & " zu machen. " & vbNewLine
                                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & rowFeldmapping("FeldTyp").ToString & vbNewLine
                                            Meldung = Meldung & "Die Zuweisung lautet: *" & rowFeldmapping("Feldzuweisung").ToString & "*" & vbNewLine
                                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                            Protokoll.WriteErrorEntry(Meldung)
                                            GoTo FeldFertig            ' Falls hier ein Fehler passiert, dann wird das Feld übersprungen
                                        End Try
                                        ' Ohne IDCrypto ist die OXID der Kategorie die der Feldzuweisung (Baum, SEO, Vergleichstabelle).
                                        If Feldname.ToUpper = "OXID" Then ArtKatOXID = SQLValue
                                    End If

                                    ' Umwandlung von RTF nach HTML, falls für das Feld gewünscht
                                    If rowFeldmapping("HTML").ToString.ToUpper = "TRUE" Then
                                        ' The HTML_SCHRIFTART flag decides whether ConvertRTF2HTML
                                        ' is called with "TRUE" or "FALSE".
                                        If rowFeldmapping("HTML_SCHRIFTART").ToString.ToUpper = "TRUE" Then
                                            ' Stellt die Texte als HTML dar, MIT Schriftart
                                            SQLValue = ConvertRTF2HTML(SQLValue, "TRUE")
                                        Else
                                            ' Stellt die Texte als HTML dar, OHNE Schriftart
                                            SQLValue = ConvertRTF2HTML(SQLValue, "FALSE")
                                        End If
                                    End If

                                    ' Fields named OXTHUMB*, OXICON and OXPROMOICON are treated as
                                    ' image references, which must start with the "(BLOB)" prefix.
                                    If Feldname.ToUpper.StartsWith("OXTHUMB") Or Feldname.ToUpper = "OXICON" Or Feldname.ToUpper = "OXPROMOICON" Then
                                        Protokoll.WriteEntry("Ein Bild wurde erkannt - der Link / Bildname: " & SQLValue, 10)

                                        ' Es handelt sich um einen Bildlink - also muss das verweisende Bild geprüft werden.
                                        If SQLValue.Length < 7 Then
                                            ' "(BLOB)" alone is 6 characters, so anything shorter
                                            ' than 7 has no image name. "(BLOB)" by itself is
                                            ' logged as an error, while other short values are
                                            ' skipped without a message.
                                            If SQLValue.StartsWith("(BLOB)") Then
                                                Meldung = "Es kann keine Bildbezeichnung erkannt werden !"
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End If

                                            ' Das Bild hat nicht den Mindestumfang: (BLOB)x.jpg - daher wird das Feld ignoriert.
                                            GoTo FeldFertig
                                        Else
                                            ' Values without the prefix are logged and left out,
                                            ' so a wrong mapping never writes a non-image text
                                            ' into an image column.
                                            If Not SQLValue.ToUpper.StartsWith("(BLOB)") Then
                                                Protokoll.WriteErrorEntry("Falsche Zuweisung beim Feld: " & Feldname & " - die Feldzuweisung fängt nicht mit einem Bildfeld aus büro+ an.")
                                                GoTo FeldFertig
                                            Else
                                                ' Der Link / Bildpfad besteht aus mind. (BLOB)a.jpg
                                                SQLValue = Mid(SQLValue, 7)
                                                ' Mid(...,7) removes the 6-character prefix, e.g.
                                                ' "(BLOB)Kat1" becomes "Kat1", before
                                                ' BPBildnameKorrektur corrects the name.
                                                SQLValue = BPBildnameKorrektur(SQLValue, False)
                                                Protokoll.WriteEntry("Der korrigierte Bildname lautet nun: " & SQLValue, 10)
                                                ' Direct upload puts the returned name into the
                                                ' column. Queued upload writes the corrected name
                                                ' plus ".jpg", and the file itself is sent later.
                                                If Not FTPUploadBPKategorien_argument Then
                                                    ' Das Bild wird direkt hochgeladen
                                                    SQLValue = OXID_UPLOAD_IMAGE(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, Feldname, SQLValue, rowFeldmapping("Feldzuweisung").ToString)

                                                    ' "FEHLER" from the upload is logged, shown in red
                                                    ' in the status grid and turned into an empty field
                                                    ' value.
                                                    If SQLValue = "FEHLER" Then
                                                        Meldung = "Beim Upload von Artikelkategoriebildern ist ein Fehler aufgetreten - Protokoll prüfen!"
                                                        Protokoll.WriteErrorEntry(Meldung)
                                                        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                                                        SQLValue = ""
                                                    End If

                                                    ' "EMPTY" also becomes an empty value, so the image
                                                    ' column is cleared in the shop.
                                                    If SQLValue = "EMPTY" Then
                                                        ' Hier wird entsprechend das Feld "" gesetzt und damit wird am Ende das Bild entfernt.
                                                        SQLValue = ""
                                                    End If
                                                Else
                                                    Try
                                                        Protokoll.WriteEntry("ArtKat OXID: " & ArtKatOXID & ", ShopID: " & ArtOXID.ToString, 10)
                                                    Catch ex As Exception
                                                        Protokoll.WriteErrorEntry("Fehler 433: " & ex.Message)
                                                    End Try

                                                    ' Gives the queue entry a shop ID even when IDCrypto
                                                    ' is off.
                                                    If ArtKatOXID <> "" And ArtOXID = "" Then ArtOXID = ArtKatOXID

                                                    Protokoll.WriteEntry("Das Bild wird in die Warteschlange eingereiht", 10)
                                                    ' The queue entry is keyed by KatNr. Its SHOPID is
                                                    ' set again after the category is written.
                                                    FTPInsertQueue(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, Feldname, SQLValue, rowFeldmapping("Feldzuweisung").ToString, KatNr, "", ArtOXID)
                                                    ' Den Bildnamen ergänzen ...
                                                    SQLValue = SQLValue & ".jpg"
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' SCO_ZIELSHOP is not a shop column. Its text is parsed into
                                    ' the subshop set and is not added to either statement.
                                    If Feldname.ToUpper = "SCO_ZIELSHOP" Then
                                        HSOXID_zugewiesene_Subshops = String2HashsetOfInteger(SQLValue)
                                    Else

                                        ' Sonderzeichen im Wert müssen für das SQL maskiert werden.
                                        SQLValue = Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(SQLValue)
                                        ' The escaped text is added in single quotes, as a column
                                        ' plus value for inserts or as a pair for updates.
                                        If NewData Then
                                            Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                                Case "OXCATEGORIES"
                                                    SQLString2 = SQLString2 & Feldname & ","
                                                    SQLins = SQLins & "'" & SQLValue.ToString & "',"
                                                    Protokoll.WriteEntryProcedure("Kategorien(neu):" & Feldname & ":" & SQLValue, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                Case "OXOBJECT2SEODATA"
                                                    SQLOXID = SQLOXID & Feldname & ","
                                                    SQLOXIDsync = SQLOXIDsync & "'" & SQLValue.ToString & "',"
                                                    Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(neu):" & Feldname & ":" & SQLValue, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                            End Select
                                        Else
                                            Select Case rowFeldmapping("Zieltabelle").ToString.ToUpper
                                                Case "OXCATEGORIES"
                                                    SQLString2 = SQLString2 & Feldname & "='" & SQLValue.ToString & "',"
                                                    Protokoll.WriteEntryProcedure("Kategorien(update):" & Feldname & ":" & SQLValue, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                                Case "OXOBJECT2SEODATA"

                                                    SQLOXID = SQLOXID & Feldname & "='" & SQLValue.ToString & "',"
                                                    Protokoll.WriteEntryProcedure("OXOBJECT2SEODATA(Update):" & Feldname & ":" & SQLValue, CInt(rowFeldmapping("PROTOKOLLSTUFE")))
                                            End Select
                                        End If

                                    End If

                            End Select

                        End If

FeldFertig:
                        ' Checked after every mapping. A cancellation here exits before any SQL
                        ' for the current category is run.
                        If MyWorker.CancellationPending = True Then
                            e.Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' Die Parent-Kategorie wird ermittelt
                    IntValue = IntegerNotDBNull(BPArtikelkategorien.Fields("PARENTNR").Value, 0)
                    ' A parent number of 0 marks a top-level category, whose parent in the shop is
                    ' the literal "oxrootid".
                    If IntValue = 0 Then
                        Rootkatoxid = "oxrootid"
                    Else
                        ' A second cursor is used for the parent lookup so BPArtikelkategorien
                        ' stays on the current category, whose nrpath and ID are read below.
                        BPArtikelkategorien2.Indices("Nr").Select()
                        BPArtikelkategorien2.SetKey()
                        BPArtikelkategorien2.Fields("Nr").AsInteger = IntValue
                        ' Gehe zur Parent-Kategorie
                        If BPArtikelkategorien2.GotoKey = True Then
                            If UseIDCrypto = False Then
                                Rootkatoxid = StringNOTDBNull(BPArtikelkategorien2.Fields(BPArtKatSelFeldName).Text, "")
                            Else
                                Rootkatoxid = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, BPArtikelkategorien2.Fields("ID").AsInteger, IDCrypto, 1)
                            End If
                        Else
                            Meldung = "Es gab einen Fehler: Die ParentKategorie: " & IntValue.ToString & " kann nicht gefunden werden."
                            Protokoll.WriteErrorEntry(Meldung)
                            ' Without a parent, nothing is written for this category and no
                            ' sync_o_categories entry is made.
                            GoTo KategorieFertig
                        End If

                    End If

                    ' Die BaumID finden:
                    ' Im Feld Nrpath steht vor dem ersten '/' die Nummer der Hauptkategorie des Baumes.
                    SQLValue = StringNOTDBNull(BPArtikelkategorien.Fields("nrpath").Text, "")
                    ' Example: nrpath "5/12/40" gives "5" as the tree's main category. A path
                    ' without "/" is used as it stands.
                    If InStr(SQLValue, "/") > 0 Then
                        SQLValue = Strings.Left(SQLValue, InStr(SQLValue, "/") - 1)
                    End If

                    ' When the main category number equals the category's own Nr, the category is
                    ' the root of its tree and uses its own shop ID as OXROOTID.
                    If SQLValue = StringNOTDBNull(BPArtikelkategorien.Fields("Nr").Text, "") Then
                        ' Die Kategorie ist selbst die Hauptkategorie des Baumes
                        If UseIDCrypto = False Then
                            BaumID = ArtKatOXID
                        Else
                            BaumID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, BPArtikelkategorien.Fields("ID").AsInteger, IDCrypto, 1)
                        End If
                    Else
                        ' Otherwise the tree's main category is looked up on the second cursor to
                        ' get its shop ID.
                        BPArtikelkategorien2.Indices("Nr").Select()
                        BPArtikelkategorien2.SetKey()
                        BPArtikelkategorien2.Fields("Nr").AsInteger = CInt(SQLValue)
                        ' Gehe zur Hauptkategorie
                        If BPArtikelkategorien2.GotoKey = True Then
                            If UseIDCrypto = False Then
                                BaumID = StringNOTDBNull(BPArtikelkategorien2.Fields(BPArtKatSelFeldName).Text, "")
                            Else
                                BaumID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, BPArtikelkategorien2.Fields("ID").AsInteger, IDCrypto, 1)
                            End If
                        Else
                            Meldung = "Es gab einen Fehler: Die RootKategorieID: " & SQLValue.ToString & " kann nicht gefunden werden."
                            Protokoll.WriteErrorEntry(Meldung)
                            ' A missing main category also skips every write for this category.
                            GoTo KategorieFertig
                        End If
                    End If

                    ' Dann werden Parent und Rootkatoxid in Insert bzw Update übertragen.
                    If NewData = True Then
                        ' OXPARENTID and OXROOTID are always added after the mapped fields and are
                        ' escaped for MySQL.
                        SQLString2 = SQLString2 & "OXPARENTID,"
                        SQLins = SQLins & "'" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Rootkatoxid) & "',"
                        Protokoll.WriteEntryProcedure("Kategorien(neu):OXPARENTID:" & Rootkatoxid, 10)
                    Else
                        SQLString2 = SQLString2 & "OXPARENTID='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Rootkatoxid) & "',"
                        Protokoll.WriteEntryProcedure("Kategorien(update):OXPARENTID:" & Rootkatoxid, 10)
                    End If
                    ' Die Rootkategorieid wird eingesetzt
                    If NewData = True Then
                        SQLString2 = SQLString2 & "OXROOTID,"
                        SQLins = SQLins & "'" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(BaumID) & "',"
                        Protokoll.WriteEntryProcedure("Kategorien(neu):OXROOTID:" & BaumID, 10)
                    Else
                        SQLString2 = SQLString2 & "OXROOTID='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(BaumID) & "',"
                        Protokoll.WriteEntryProcedure("Kategorien(update):OXROOTID:" & BaumID, 10)
                    End If

                    ' Ergänzung 2022-12-09
                    ' Hier wird die Katoxid für die SEO-Daten gebraucht:
                    If NewData = True Then
                        ' Links the SEO row to the category through its shop ID, so every SEO
                        ' statement has at least this one column.
                        SQLOXID = SQLOXID & "OXOBJECTID,"
                        SQLOXIDsync = SQLOXIDsync & "'" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(ArtKatOXID) & "',"
                        Protokoll.WriteEntryProcedure("Kategorienseo(neu):OXOBJECTID:" & ArtKatOXID, 10)
                    Else
                        SQLOXID = SQLOXID & "OXOBJECTID='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(ArtKatOXID) & "',"
                        Protokoll.WriteEntryProcedure("Kategorienseo(update):OXOBJECTID:" & ArtKatOXID, 10)
                    End If


                    ' Abschliessende SQL-Kommandos bereinigen (Kommas entfernen)
                    If Strings.Right(SQLString2, 1) = "," Then SQLString2 = Strings.Left(SQLString2, SQLString2.Length - 1)
                    ' Each part ends with a trailing comma. Example: "Insert into oxcategories
                    ' (OXID,OXPARENTID,OXROOTID," becomes "...OXROOTID" before the closing bracket
                    ' is added.
                    If Strings.Right(SQLins, 1) = "," Then SQLins = Strings.Left(SQLins, SQLins.Length - 1)
                    If Strings.Right(SQLOXID, 1) = "," Then SQLOXID = Strings.Left(SQLOXID, SQLOXID.Length - 1)
                    If Strings.Right(SQLOXIDsync, 1) = "," Then SQLOXIDsync = Strings.Left(SQLOXIDsync, SQLOXIDsync.Length - 1)


                    ' Datensätze werden eingefügt bzw upgedatet.
                    If NewData = True Then
                        ' The column and value lists are joined, e.g. "Insert into oxcategories
                        ' (A,OXPARENTID,OXROOTID) values ('a','p','r');".
                        SQLString2 = SQLString2 & ") values (" & SQLins & ");"
                        SQLOXID = SQLOXID & ") values (" & SQLOXIDsync & ");"
                    Else
                        ' Updates match on the KATID stored in the staging row, not on the
                        ' ArtKatOXID computed in this run.
                        SQLString2 = SQLString2 & " where OXID='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(rowSyncData("KATID").ToString) & "';"
                        SQLOXID = SQLOXID & " where OXOBJECTID='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(rowSyncData("KATID").ToString) & "';"
                    End If

                    ' Hier wird der Datensatz dann aufgenommen:
                    ExecOK = True
                    ' The boolean result of the category write controls whether the SEO write is
                    ' tried and which timestamp is recorded.
                    ExecOK = MySQLExecuteSQLNonQuery(SQLString2, False)
                    Protokoll.WriteEntryProcedure(SQLString2, 10)

                    ' Ein Eintrag in oxobject2seodata ist nur sinnvoll, wenn der Eintrag in Oxcategories funktioniert hat.
                    If ExecOK Then
                        ' Matches an update whose set list is empty (the space after "set" plus "
                        ' where"). Such a statement is only logged, not run.
                        If InStr(SQLOXID, "oxobject2seodata set  where") = 0 Then
                            ' ExecOK is overwritten with the SEO result, so a failed SEO write
                            ' also leads to the retry timestamp.
                            ExecOK = MySQLExecuteSQLNonQuery(SQLOXID, False)
                            Protokoll.WriteEntryProcedure(SQLOXID, 10)
                        Else
                            Protokoll.WriteEntryProcedure("Nicht übertragen: " & SQLOXID, 10)
                        End If
                    End If

                    ' Enterprise Edition: Zuweisung der Kategorie zu den Subshops
                    If CSProgrammLizenz.EnterpriseEdition Then
                        ' Runs no matter how the shop writes ended. It assigns the category's
                        ' numeric ID to the subshops gathered from SCO_ZIELSHOP.
                        If Not Ox2Shop("oxcategories2shop", IntegerNotDBNull(BPArtikelkategorien.Fields("ID").Value, 0), HSOXID_zugewiesene_Subshops) Then
                            Protokoll.WriteErrorEntry("Beim Setzen der Information, in welchen Subshop diese Kategorie soll gab es einen Fehler.")
                        End If
                    End If

                    ' On success, the OXTIMESTAMP value (or 01.01.1900 when none was mapped) is
                    ' recorded. On failure, 01.01.1900 is recorded so the category is tried again.
                    If ExecOK Then
                        ' Wenn der Eintrag klappt, wird das Datum übernommen, ansonsten wird es auf 1900 gesetzt, damit er immer wieder versucht wird.
                        SQLstring1 = "update or insert into sync_o_categories (OXID,ltzaend,change) " _
                               & "values "
                        SQLstring1 = SQLstring1 & "("
                        ' The timestamp is written as CStr text, i.e. in the current culture's
                        ' date format.
                        SQLstring1 = SQLstring1 & "'" & Replacestr(ArtKatOXID.Trim, "'", "''") & "','" & CStr(ArtOXTimestamp) & "','0'"

                        SQLstring1 = SQLstring1 & ") Matching (OXID);"
                    Else
                        SQLstring1 = "update or insert into sync_o_categories (OXID,ltzaend,change) " _
                               & "values "
                        SQLstring1 = SQLstring1 & "("
                        SQLstring1 = SQLstring1 & "'" & Replacestr(ArtKatOXID.Trim, "'", "''") & "','01.01.1900 00:00:00','0'"

                        SQLstring1 = SQLstring1 & ") Matching (OXID);"
                    End If
                    ' Written to the local database whatever the outcome, so every category that
                    ' reached the shop writes has a sync_o_categories entry.
                    FBExecuteSQLNonQuery(SQLstring1, Nothing, "")

                    ' Hier wird der Eintrag in der Bild-Warteschlange korrigiert
                    If FTPUploadBPKategorien_argument Then
                        ' Uses the category ID for the queue when no separate shop ID was set.
                        If ArtOXID = "" And ArtKatOXID <> "" Then ArtOXID = ArtKatOXID

                        ' Sets SHOPID on all queue rows of this category Nr, including those
                        ' queued in earlier runs.
                        SQLstring1 = "Update FTPQUEUE set SHOPID='" & Replacestr(ArtOXID, "'", "''") & "' where Tablename='ARTIKELKATEGORIEN' and artnr='" & Replacestr(KatNr, "'", "''") & "';"
                        FBExecuteSQLNonQuery(SQLstring1, Nothing, "")
                    End If

                End If

KategorieFertig:
                ' Der Satz ist erledigt
                If MyWorker.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If

                ' Jede abgeschlossene Kategoriebearbeitung wird hier mitgezählt.
                Counter = Counter + 1

                ' Fortschrittsanzeige für den Backgroundworker
                BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                ' Percentage from finished categories, e.g. 3 of 12 gives 25.
                BGWProgress.Counter = Counter
                BGWProgress.Rekordanzahl = Anzahl_Kategorien
                BGWProgress.Labeltext = "Artikelkategorien:"
                MyWorker.ReportProgress(CInt((Counter * 100) / Anzahl_Kategorien), BGWProgress)
                ' With clearing allowed, the cache is cleared after the 20th, 40th, 60th category
                ' and so on.
                If ShopCache_Nie_Leeren = False AndAlso Counter Mod 20 = 0 Then
                    Shopcache_leeren(True)
                End If

            Next

            Protokoll.WriteEntry("Alle neuen und geänderten Kategorien wurden synchronisiert.", 999)

            ' One last clearing after the loop covers the categories since the last multiple of
            ' 20.
            If ShopCache_Nie_Leeren = False Then
                Meldung = "Shopcache wird geleert"
                BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWProgress.DGVStatusmeldung = Meldung
                MyWorker.ReportProgress(0, BGWProgress)
                Shopcache_leeren(True)
                Protokoll.WriteEntry("Shopcache wurde geleert.", 999)
            End If

        End If

        ' Die zu löschenden Kategorien lesen
        SQLstring1 = "Select * from sync_o_categories where sync_o_categories.change='D';"
        ' Loads the shop categories that the comparison flagged for deletion.
        FBFillDataset("sync_o_categories", FBDataadapter_sync_o_categories, "", SQLstring1, "", Nothing, Nothing)
        Anzahl_löschkategorien = FBDataset.Tables("sync_o_categories").Rows.Count
        Meldung = Anzahl_löschkategorien.ToString & " Kategorien sollen gelöscht werden."
        BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWProgress.DGVStatusmeldung = Meldung
        MyWorker.ReportProgress(0, BGWProgress)

        ' Nothing is deleted when no row is flagged 'D'.
        If Anzahl_löschkategorien <> 0 Then
            Counter = 0
            For Each rowSyncData In FBDataset.Tables("sync_o_categories").Rows

                ' Enterprise Edition: die Subshop-Zuordnungen der Kategorie werden ebenfalls gelöscht.
                If CSProgrammLizenz.EnterpriseEdition Then
                    ' oxmapid is read before the category row is deleted, because the subshop
                    ' assignments are found through it. A result of 0 or less deletes no
                    ' assignments.
                    SQLString2 = "select oxmapid from oxcategories where oxcategories.oxid='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(StringNOTDBNull(rowSyncData("oxid").ToString.Trim, "")) & "';"
                    LöschKat = CInt(MySQLGetLongVALUE(SQLString2))
                    If LöschKat > 0 Then
                        SQLString2 = "Delete from oxcategories2shop where oxcategories2shop.oxmapobjectid=" & LöschKat.ToString & ";"
                        MySQLExecuteSQLNonQuery(SQLString2, False)
                    End If
                End If

                ' Die Kategorie wird gelöscht.
                SQLString2 = "Delete from oxcategories where oxid='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(rowSyncData("oxid").ToString.Trim) & "';"
                ' The category row is deleted first, then its attribute links, its product
                ' assignments and finally its SEO data. All four deletes use the trimmed, escaped
                ' oxid.
                MySQLExecuteSQLNonQuery(SQLString2, False)
                ' Hier wird die oxcategory2attribute gelöscht
                SQLString2 = "Delete from oxcategory2attribute where oxobjectid='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(rowSyncData("oxid").ToString.Trim) & "';"
                MySQLExecuteSQLNonQuery(SQLString2, False)
                ' Hier wird die Artikel-Kategorienzuordnung gelöscht
                SQLString2 = "Delete from oxobject2category where oxcatnid='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(rowSyncData("oxid").ToString.Trim) & "';"
                MySQLExecuteSQLNonQuery(SQLString2, False)
                ' Hier werden als letztes die SEO-Daten der Kategorie gelöscht.
                SQLString2 = "Delete from oxobject2seodata where oxobjectid='" & Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(rowSyncData("oxid").ToString.Trim) & "';"
                MySQLExecuteSQLNonQuery(SQLString2, False)

                Counter = Counter + 1
                BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGWProgress.Counter = Counter
                BGWProgress.Rekordanzahl = Anzahl_löschkategorien
                BGWProgress.Labeltext = "ArtKat. löschen:"
                ' Same percentage calculation as for uploads, but relative to the number of
                ' categories to delete.
                MyWorker.ReportProgress(CInt((Counter * 100) / Anzahl_löschkategorien), BGWProgress)
            Next

            ' Only checked after all deletions. On cancellation the 'D' rows stay, so the next run
            ' repeats the deletes.
            If MyWorker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

            ' The 'D' rows are removed only after every delete statement has run.
            SQLstring1 = "Delete from sync_o_categories where sync_o_categories.change='D';"
            FBExecuteSQLNonQuery(SQLstring1, Nothing, "")
        End If

        ' Nach jeder Kategorieaktion wird der Right / Left Indexbaum im Shop neu aufgebaut.
        If Anzahl_löschkategorien <> 0 Or Anzahl_Kategorien <> 0 Then
            Protokoll.WriteEntry("Der Kategorie Right / Left Indexbaum wird im Shop neu aufgebaut (Right & Left)", 999)
            ' The tree is rebuilt whenever categories were added, changed or deleted, since parent
            ' links or tree membership may have changed.
            MySQLRebuild_RightLeft_Tree_oxid("oxcategories")
            Protokoll.WriteEntry("Der Kategorie Right / Left Indexbaum wurde erfolgreich neu aufgebaut.", 999)
        End If

        Protokoll.WriteEntry("Kategorien wurden abgearbeitet - alles OK.", 999)
        ' Stores the run's start time. Categories that failed are not rescanned by date; their
        ' 01.01.1900 entry in sync_o_categories is what marks them for another try.
        FBSetProgrammParameter("SYNCZEIT_KAT_LTZERFOLG", FBProgramParameterType.DATE, LtzSyncneu, "APPPARAMETER", Nothing)

        ' A cancellation requested after the last checkpoint still sets e.Cancel, but the new sync
        ' time has already been saved.
        If MyWorker.CancellationPending = True Then
            e.Cancel = True
        Else
            ' Übergabe des Result an RunWorkerCompleted
            e.Result = 100
        End If

    End Sub
End Class
