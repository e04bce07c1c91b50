' Keeps the local Firebird data, the BPArtikel article table and the OXID shop's MySQL database
' consistent, and also deletes generated images over FTP and loads program settings. MySQL lookups
' (MySQLGetStringVALUE, MySQLFillDataset into the shared MySQLDataset) decide which Firebird rows
' (FBExecuteSQLNonQuery) and BPArtikel records are changed. Shared state lives at module level:
' FBDataset, MySQLDataset, the ChilkatFTP connection, the FTPSubFolderHashList cache and
' SMTPProtokollParameter. OXID_Check_shopconnect_Collation only acts on a shopconnect table that
' OXID_Check_shopconnect_Table creates, so the table check has to run first.
Imports System.Collections.Generic
Imports Chilkat
Imports ShopConnectOXID.Conversive.PHPSerializationLibrary
Imports FirebirdSql.Data.FirebirdClient
Imports ShopConnectOXID.Conversive.MimeKit
Imports System.Net.Mime.MediaTypeNames
Imports System.Web.UI.WebControls
Imports MySql.Data.MySqlClient
Imports SautinSoft.RtfToHtml


Partial Module mdlShopConnectOXID

    ''' <summary>
    ''' Finds wshopid values that more than one sync_n_artikel row shares, and hands each affected
    ''' article the OXID the shop holds for its article number. If the shop has no article with that
    ''' number, the article gets a fresh ID instead. Returns True at once when no duplicate exists.
    ''' Only the "ARTIKEL" value of Tabellenname is handled.
    ''' </summary>
    Function CheckDoppelteOXID(ByVal Tabellenname As String) As Boolean
        Dim SQLString As String
        Dim Indexfeldname As String
        Dim Feldname As String
        Dim i As Integer
        Dim BPZWS As String
        Dim DatumLetzterAenderung As Date
        ' The index is resolved once here and reused for every duplicate below; it is the one that
        ' covers the shop-ID selection field set on the range.
        Indexfeldname = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKEL, "SCOWSHOPID")
        i = 0
        Dim ArtikelnummernList As New List(Of String)
        ArtikelnummernList.Clear()
        If Tabellenname = "ARTIKEL" Then
            SQLString = "select wshopid, count(*) from sync_n_artikel group by wshopid having count(*) > 1;"
            ' The table is filled as "DOPPELTE" and read as "Doppelte". DataTableCollection lookup
            ' by name falls back to case-insensitive matching, so both names reach the same table.
            FBFillDataset("DOPPELTE", 953, "", SQLString)
            If FBDataset.Tables("Doppelte").Rows.Count = 0 Then
                Return True
            End If
            Feldname = FBHashGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING).ToString
            For Each Datenzeile As DataRow In FBDataset.Tables("Doppelte").Rows
                BPZWS = Datenzeile.Item("WSHOPID").ToString
                ' The list is emptied for each duplicate value, so only articles carrying the
                ' current BPZWS are handled in this pass.
                ArtikelnummernList.Clear()
                If BPArtikel.IsRanged Then BPArtikel.CancelRange()
                BPArtikel.Indices(Indexfeldname).Select()
                ' The range runs from the value itself to the value with "Z" appended. For "abc"
                ' it runs from "abc" to "abcZ". That covers the exact value and any longer entries
                ' that start with it and sort up to that bound.
                BPArtikel.SetRangeStart()
                BPArtikel.Fields.Item(Feldname).AsString = BPZWS
                BPArtikel.SetRangeEnd()
                BPArtikel.Fields.Item(Feldname).AsString = BPZWS & "Z"
                BPArtikel.ApplyRange()
                If BPArtikel.RecordCount = 0 Then Continue For
                While Not BPArtikel.Eof
                    ' An article visited twice within the range is only queued once.
                    If Not ArtikelnummernList.Contains(BPARTIKEL_ARTNR.Text) Then
                        ArtikelnummernList.Add(BPARTIKEL_ARTNR.Text)
                    End If
                    BPArtikel.Next()
                    i += 1
                End While
                ' The range is cancelled before switching to the "Nr" index, so the key lookups
                ' below search the whole table.
                BPArtikel.CancelRange()
                For Each Artikelnummer As String In ArtikelnummernList
                    BPArtikel.Indices("Nr").Select()
                    BPArtikel.SetKey()
                    BPARTIKEL_ARTNR.AsString = Artikelnummer
                    If Not BPArtikel.GotoKey Then Continue For
                    ' Backslashes are doubled and quotes are doubled so that the article number
                    ' forms a valid MySQL string literal.
                    Dim LokalWShopid As String = MySQLGetStringVALUE("Select OXID from oxarticles where oxartnum='" & Replace(Replace(Artikelnummer, "\", "\\"), "'", "''") & "';")
                    ' First case: the shop knows this article under a different, non-empty OXID.
                    ' That OXID is copied into both the article record and the sync row.
                    If LokalWShopid <> BPZWS And LokalWShopid <> "" Then
                        BPCheckVarFlags_IndivSelektionen(Artikelnummer)
                        ' The last-change date is read before Edit and passed to SetupLtzAendDat.
                        ' It is read again after Post, so the sync row receives the value the
                        ' record holds after posting.
                        DatumLetzterAenderung = BPArtikel.Fields("LtzAend").Value
                        BPArtikel.Edit()
                        BPArtikel.SetupLtzAendDat(DatumLetzterAenderung)
                        BPArtikel.Fields.Item(Feldname).Text = LokalWShopid
                        BPArtikel.Post()
                        DatumLetzterAenderung = BPArtikel.Fields("LtzAend").Value
                        ' The sync row is matched by artnr, so it ends up with the same wshopid as
                        ' the BPArtikel record just posted.
                        SQLString = "Update SYNC_N_ARTIKEL set wshopid = '" & LokalWShopid & "', ltzaend='" & DatumLetzterAenderung.ToString & "' where artnr = '" & Replace(Artikelnummer, "'", "''") & "';"
                        Call FBExecuteSQLNonQuery(SQLString)
                    ElseIf LokalWShopid <> BPZWS AndAlso LokalWShopid = "" Then

                        ' Second case: the shop has no article with this number. A GUID without
                        ' hyphens gives 32 hex characters, which fits the varchar(32) oxid width.
                        ' Because BPZWS is overwritten here, later articles in the same list are
                        ' compared against this new value.
                        BPZWS = Guid.NewGuid.ToString().Replace("-", "")
                        BPCheckVarFlags_IndivSelektionen(Artikelnummer)
                        DatumLetzterAenderung = BPArtikel.Fields("LtzAend").Value
                        BPArtikel.Edit()
                        BPArtikel.SetupLtzAendDat(DatumLetzterAenderung)
                        BPArtikel.Fields.Item(Feldname).Text = BPZWS
                        BPArtikel.Post()
                        DatumLetzterAenderung = BPArtikel.Fields("LtzAend").Value

                        SQLString = "Update SYNC_N_ARTIKEL set wshopid = '" & BPZWS & "', ltzaend='" & DatumLetzterAenderung.ToString & "' where artnr = '" & Replace(Artikelnummer, "'", "''") & "';"
                        Call FBExecuteSQLNonQuery(SQLString)
                    End If
                Next
            Next
        End If
    End Function

    ''' <summary>
    ''' Deletes Bildname from every subfolder of Bildordner on the FTP server. Returns False for an
    ''' empty name or a failed folder scan. Otherwise it returns True, even when some single
    ''' deletions fail; those failures are only logged.
    ''' </summary>
    Function OXID_IMAGE_DELETE_GENERATED(ByVal Bildname As String, ByVal Bildordner As String) As Boolean

        If Bildname = "" Then Return False
        Dim sw2 As New Stopwatch
        Dim FTPBildFILES As New List(Of Chilkat_FTPDatei_struktur)
        Dim SubOrdnerliste As New List(Of String)
        Dim ConstFTPUseQueue As Boolean = FBHashGetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN)
        Dim FTPDirectTakt As Boolean
        SubOrdnerliste.Clear()
        sw2.Reset()
        sw2.Start()
        ' The subfolder list is cached per Bildordner in FTPSubFolderHashList, so only the first
        ' call for a folder scans the server.
        If Not FTPSubFolderHashList.ContainsKey(Bildordner) Then
            SubOrdnerliste = ChilKatFTP_GetSubDirsList(Bildordner)
            Protokoll.WriteEntryProcedure(Bildordner & " wurde gescannt." & sw2.ElapsedMilliseconds.ToString, 10)
            ' A failed scan is not cached, so the next call for this folder scans again.
            If IsNothing(SubOrdnerliste) Then
                Return False
            End If
            FTPSubFolderHashList.Add(Bildordner, SubOrdnerliste)
        Else
            SubOrdnerliste = FTPSubFolderHashList.Item(Bildordner)
        End If
        ' When FTPUseQueue is set, FTPDirectTakt stays False whatever the timer state, so no
        ' connection is opened here. Only with the queue off is a direct connection attempted, and
        ' its errors are logged, not raised.
        If Not ChilkatFTP.IsConnected Then
            Try
                If ConstFTPUseQueue Then
                    If FTPQueueTimer.Enabled Then
                        FTPDirectTakt = False
                    Else
                        FTPDirectTakt = False
                    End If
                Else
                    FTPDirectTakt = True
                End If
                If FTPDirectTakt Then Call ChilkatFtp_Verbindung_Aufbauen(False)
            Catch ex As Exception
                Meldung = "Ein Fehler ist aufgetreten beim Versuch eine FTP Verbindung herzustellen: " & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
            End Try
        End If


        sw2.Reset()
        Dim BildSpeicherort As String
        For Each Ordner As String In SubOrdnerliste
            ' No separator is inserted between Bildordner and Ordner, so Bildordner is expected to
            ' end with "/". For example, "pics/" plus "small" plus "a.jpg" gives
            ' "pics/small/a.jpg".
            BildSpeicherort = Bildordner & Ordner & "/" & Bildname
            Try
                ' Each deletion is wrapped on its own, so a missing file in one subfolder does not
                ' stop the others.
                ChilkatFTP.DeleteRemoteFile(BildSpeicherort)
            Catch ex As Exception
                Meldung = "Fehler beim Löschen des Bildes: " & BildSpeicherort & vbCrLf & ex.Message
                Protokoll.WriteEntryProcedure(Meldung, 10)
            End Try
        Next
        Protokoll.WriteEntryProcedure("Thumbnails im " & Bildordner & " wurden gelöscht." & sw2.ElapsedMilliseconds.ToString, 10)
        Return True
    End Function
    ''' <summary>
    ''' Sets each of the seven QuickUpdate skip flags in APPPARAMETER back to False.
    ''' </summary>
    Sub ResetQuickUpload()
        FBSetProgrammParameter("QuickupdateNoAttributes", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER")
        FBSetProgrammParameter("QuickUpdateNoCategories", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER")
        FBSetProgrammParameter("QuickUpdateNoDocuments", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER")
        FBSetProgrammParameter("QuickUpdateNoPictures", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER")
        FBSetProgrammParameter("QuickUpdateNoPrice", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER")
        FBSetProgrammParameter("QuickUpdateNoReference", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER")
        FBSetProgrammParameter("QuickUpdateNoZubehoer", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER")

    End Sub

    ''' <summary>
    ''' Writes the sum of oxstock over all variants whose OXPARENTID is the given parent into that
    ''' parent's oxvarstock. For example, variants with stock 3 and 5 give 8.
    ''' </summary>
    Sub OxVarStock_Setzen(ByVal BPHauptArt_OXID As String)
        Dim SQLSTring As String = "select sum(oxstock) as Summe FROM oxarticles where oxarticles.OXPARENTID ='" & Replace(Replace(BPHauptArt_OXID, "\", "\\"), "'", "''") & "';"
        Dim NewVarstock As Long
        Protokoll.WriteEntryProcedure(SQLSTring, 10)
        NewVarstock = MySQLGetLongVALUE(SQLSTring)
        ' Assigning OXTIMESTAMP to itself keeps MySQL's auto-update timestamp from changing, so
        ' the row's change time stays as it was.
        SQLSTring = "update oxarticles set OXTIMESTAMP=OXTIMESTAMP,oxvarstock = " & NewVarstock.ToString & " where oxid = '" & Replace(Replace(BPHauptArt_OXID, "\", "\\"), "'", "''") & "';"
        Protokoll.WriteEntryProcedure(SQLSTring, 10)
        Call MySQLExecuteSQLNonQuery(SQLSTring)
    End Sub

    ''' <summary>
    ''' Brings the Firebird table Ablaufbestellstatus in line with the order folders in the shop's
    ''' aOrderfolder setting. It marks, then sweeps: every existing status gets a "*" prefix, each
    ''' status still known to the shop is unmarked or inserted, and rows still marked are deleted.
    ''' For example, with A and B stored and B and C in the shop, B is kept, C is added and A is
    ''' removed.
    ''' </summary>
    Function AblaufBestellStatusCheck() As Boolean
        Dim sqlstring As String
        Dim Stid As Long
        Dim OXLoopdrow As DataRow
        Dim bekanntestatushash As New Hashtable
        Dim hp As New Conversive.PHPSerializationLibrary.Serializer
        Dim Shopstatus As DictionaryEntry


        bekanntestatushash.Clear()
        ' The stored value is decrypted in the query with MySQL DECODE and the given key, yielding
        ' the PHP-serialized bytes.
        sqlstring = "select oxvarname, oxvartype,  DECODE( oxvarvalue, 'fq45QS09_fqyx09239QQ')  as oxvarvalue from oxconfig where oxshopid = '" & OXBasisShopID & "' and " & _
                        " OXVARNAME='aOrderfolder';"
        MySQLFillDataset("oxconfig", mySQLDataAdapter_OXConfig, "", sqlstring)
        ' Reading Rows.Count inside Try turns a fill that produced no "oxconfig" table into a
        ' logged failure instead of an unhandled exception.
        Try
            Dim i As Integer = MySQLDataset.Tables("oxconfig").Rows.Count
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch den möglichen Bestellstatus zu ermitteln: " & ex.Message & vbCrLf & sqlstring)
            Return False
        End Try

        If MySQLDataset.Tables("oxconfig").Rows.Count = 0 Then
            Meldung = "Fehler beim Ermitteln der möglichen Bestellstatus."
            Protokoll.WriteErrorEntry(Meldung)
            Return False
        End If
        OXLoopdrow = MySQLDataset.Tables("oxconfig").Rows(0)
        ' The column arrives as bytes, is turned into text, and is deserialized into a Hashtable;
        ' only its keys are used below, as status names.
        bekanntestatushash = hp.Deserialize(ByteArrayToTextString(CType(OXLoopdrow.Item("oxvarvalue"), Byte())))
        If bekanntestatushash.Count = 0 Then
            Meldung = "Fehler beim Versuch die möglichen Bestellstatus auszulesen."
            Protokoll.WriteErrorEntry(Meldung)
            Return False
        End If

        ' The marking has to come before the loop, because the loop finds existing rows only
        ' through their "*" prefix.
        sqlstring = "Update Ablaufbestellstatus set Shopstatus = '*' || shopstatus;"
        FBExecuteSQLNonQuery(sqlstring)
        For Each Shopstatus In bekanntestatushash
            sqlstring = "Select id from Ablaufbestellstatus where shopstatus='*" & Replacestr(Shopstatus.Key.ToString, "'", "''") & "';"
            ' Zero from FBGetIDVALUE is taken to mean that no marked row exists for this status.
            Stid = FBGetIDVALUE(sqlstring)
            If Stid = 0 Then
                'ablaufbestellstatus
                sqlstring = "insert into Ablaufbestellstatus (shopstatus,checkneveragain,inaktiv,Pos,"
                sqlstring = sqlstring & "VVart,"
                sqlstring = sqlstring & "VErledigtKz,"
                sqlstring = sqlstring & "VGebuchtKZ,"
                sqlstring = sqlstring & "VVartOR,"
                sqlstring = sqlstring & "VErledigtKzOR,"
                sqlstring = sqlstring & "VGebuchtKZOR,"
                sqlstring = sqlstring & "VAVart,"
                sqlstring = sqlstring & "VAErledigtKz,"
                sqlstring = sqlstring & "VAGebuchtKZ,"
                sqlstring = sqlstring & "VANichtVorhanden,"
                sqlstring = sqlstring & "VsdVAVart,"
                sqlstring = sqlstring & "VsdNichtVorhanden,"
                sqlstring = sqlstring & "VsdAVAVArt,"
                sqlstring = sqlstring & "VsdANichtVorhanden"
                sqlstring = sqlstring & " ) values ("
                sqlstring = sqlstring & "'" & Replacestr(Shopstatus.Key.ToString, "'", "''") & "',"
                sqlstring = sqlstring & "0,"
                sqlstring = sqlstring & "0,"
                ' New statuses get position 100 and neutral criteria: "-----", "egal" and 0 flags.
                sqlstring = sqlstring & "100,"
                sqlstring = sqlstring & "'-----','egal','egal','-----','egal','egal','-----','egal','egal',0,'-----',0,'-----',0);"
                FBExecuteSQLNonQuery(sqlstring)
            Else
                ' The existing row is unmarked by writing the plain name back, so the sweep below
                ' keeps it.
                sqlstring = "Update Ablaufbestellstatus set Shopstatus = '" & Replacestr(Shopstatus.Key.ToString, "'", "''") & "' where id = " & Stid.ToString
                FBExecuteSQLNonQuery(sqlstring)
            End If
            Protokoll.WriteEntry(sqlstring, 10)
        Next
        ' Whatever still starts with "*" is no longer known to the shop and is removed.
        sqlstring = "delete from Ablaufbestellstatus where left(ablaufbestellstatus.SHOPSTATUS,1)='*';"
        FBExecuteSQLNonQuery(sqlstring)
        Protokoll.WriteEntry(sqlstring, 10)
        ' Rows without a position take their id as position.
        sqlstring = "Update Ablaufbestellstatus set pos=ablaufbestellstatus.id where ablaufbestellstatus.pos is null;"
        FBExecuteSQLNonQuery(sqlstring)
        Return True

    End Function

    ''' <summary>
    ''' Loads the SMTP settings into the shared SMTPProtokollParameter. Null values become "", 0 or
    ''' False, except the password, which is taken as returned.
    ''' </summary>
    Sub Email_ProtokollParameter_Zusammenstellen()
        SMTPProtokollParameter.AuthPassword = FBGetProgrammParameter("smtpauthpassword", FBProgramParameterType.PASSWORD)
        SMTPProtokollParameter.AuthUser = StringNOTDBNull(FBGetProgrammParameter("smtpAuthUser", FBProgramParameterType.STRING), "")
        SMTPProtokollParameter.EmailNotice_Hard_Error = BooleanNotDBnull(FBGetProgrammParameter("EmailNotice_Hard_Error", FBProgramParameterType.BOOLEAN), False)
        SMTPProtokollParameter.SMTPServer = StringNOTDBNull(FBGetProgrammParameter("smtpserver", FBProgramParameterType.STRING), "")
        ' The port is stored as a STRING parameter and turned into an integer here; 0 results when
        ' it is null.
        SMTPProtokollParameter.SMTPPort = IntegerNotDBNull(FBGetProgrammParameter("SMTPport", FBProgramParameterType.STRING), 0)
        SMTPProtokollParameter.Mailfrom = StringNOTDBNull(FBGetProgrammParameter("SMTPAbsender", FBProgramParameterType.STRING), "")
        SMTPProtokollParameter.Mailto = StringNOTDBNull(FBGetProgrammParameter("SMTPEmpfaenger", FBProgramParameterType.STRING), "")
        SMTPProtokollParameter.Prio = 1 'Hohe Priorität
        SMTPProtokollParameter.EnableSSL = BooleanNotDBnull(FBGetProgrammParameter("SMTPEnableSSL", FBProgramParameterType.BOOLEAN), False)

    End Sub

    ''' <summary>
    ''' Über diese Function soll sichergestellt werden, dass die Tabelle shopconnect mit ihren Feldern und Indexen in der Datenbank vorhanden ist
    ''' </summary>
    ''' <remarks>MySQL</remarks>

    Function OXID_Check_shopconnect_Table() As Boolean
        ' Erg receives each DDL result. On the first failure, sqlString is reused for the error
        ' text and control jumps to Fehler, which logs it and returns False, so later steps are
        ' skipped.
        Dim Erg As Boolean
        Dim sqlString As String

        ' A missing table is created complete. The field checks that follow add any column missing
        ' from a table that already exists.
        If Not MySQLExistsTable("shopconnect") Then
            sqlString = "CREATE TABLE shopconnect (" &
                        " id bigint AUTO_INCREMENT NOT NULL," &
                        " oxtable varchar(50)," &
                        " oxid varchar(32)," &
                        " oxreffieldname varchar(50)," &
                        " oxrefid varchar(32)," &
                        " screference varchar(50)," &
                        " changetime timestamp NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP," &
                        " PRIMARY KEY(id)" &
                        ") ENGINE = InnoDB;"
            Erg = MySQLExecuteSQLNonQuery(sqlString)
            If Not Erg Then
                sqlString = "Fehler beim Erstellen der eigenen shopconnect Datenbanktabelle in der OXID Datenbank"
                GoTo Fehler
            End If
        End If

        If Not MySQLFieldExists("shopconnect", "oxtable") Then
            Erg = MySQLCreateTableField("shopconnect", "oxtable", MySQLFeldtypen.VARCHAR, False, True, 50)
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Feldes: csid in der Tabelle CS_SC6"
                GoTo Fehler
            End If
        End If
        If Not MySQLFieldExists("shopconnect", "oxid") Then
            Erg = MySQLCreateTableField("shopconnect", "oxid", MySQLFeldtypen.VARCHAR, False, True, 32)
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Feldes: csid in der Tabelle CS_SC6"
                GoTo Fehler
            End If
        End If
        If Not MySQLFieldExists("shopconnect", "oxreffieldname") Then
            Erg = MySQLCreateTableField("shopconnect", "oxreffieldname", MySQLFeldtypen.VARCHAR, False, True, 50)
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Feldes: csid in der Tabelle CS_SC6"
                GoTo Fehler
            End If
        End If
        If Not MySQLFieldExists("shopconnect", "oxrefid") Then
            Erg = MySQLCreateTableField("shopconnect", "oxrefid", MySQLFeldtypen.VARCHAR, False, True, 32)
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Feldes: csid in der Tabelle CS_SC6"
                GoTo Fehler
            End If
        End If
        If Not MySQLFieldExists("shopconnect", "screference") Then
            Erg = MySQLCreateTableField("shopconnect", "screference", MySQLFeldtypen.VARCHAR, False, True, 32)
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Feldes: csid in der Tabelle CS_SC6"
                GoTo Fehler
            End If
        End If
        If Not MySQLFieldExists("shopconnect", "changetime") Then
            ' changetime is added with a raw ALTER so that it gets the same DEFAULT and ON UPDATE
            ' clause as in CREATE TABLE.
            Erg = MySQLExecuteSQLNonQuery("ALTER TABLE shopconnect ADD changetime timestamp NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP;")
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Feldes: changetime in der Tabelle CS_SC6"
                GoTo Fehler
            End If
        End If

        'Indexe
        If Not MySQLIndexExists("shopconnect", "shopconnect_oxtable") Then
            ' The composite index serves lookups by table name together with oxid.
            Erg = MySQLExecuteSQLNonQuery("CREATE INDEX shopconnect_oxtable " &
                                      " ON shopconnect" &
                                      " (oxtable, oxid);")
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Index 'shopconnect_oxtable' in der Tabelle 'shopconnect' in der OXID Datenbank."
                GoTo Fehler
            End If
        End If
        If Not MySQLIndexExists("shopconnect", "shopconnect_reference") Then
            Erg = MySQLExecuteSQLNonQuery("CREATE INDEX shopconnect_reference " &
                                      " ON shopconnect" &
                                      " (screference);")
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Index 'shopconnect_reference' in der Tabelle 'shopconnect' in der OXID Datenbank."
                GoTo Fehler
            End If
        End If
        If Not MySQLIndexExists("shopconnect", "shopconnect_oxid") Then
            Erg = MySQLExecuteSQLNonQuery("CREATE INDEX shopconnect_oxid " &
                                      " ON shopconnect" &
                                      " (oxid);")
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Index 'shopconnect_oxid' in der Tabelle 'shopconnect' in der OXID Datenbank."
                GoTo Fehler
            End If
        End If
        If Not MySQLIndexExists("shopconnect", "shopconnect_oxreffieldname") Then
            Erg = MySQLExecuteSQLNonQuery("CREATE INDEX shopconnect_oxreffieldname " &
                                      " ON shopconnect" &
                                      " (oxreffieldname);")
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Index 'shopconnect_oxreffieldname' in der Tabelle 'shopconnect' in der OXID Datenbank."
                GoTo Fehler
            End If
        End If
        If Not MySQLIndexExists("shopconnect", "shopconnect_oxrefid") Then
            Erg = MySQLExecuteSQLNonQuery("CREATE INDEX shopconnect_oxrefid " &
                                      " ON shopconnect" &
                                      " (oxrefid);")
            If Not Erg Then
                sqlString = "Fehler beim Erstellen des Index 'shopconnect_oxrefid' in der Tabelle 'shopconnect' in der OXID Datenbank."
                GoTo Fehler
            End If
        End If
        ' The table's existence is checked once more after all steps, before success is reported.
        If Not MySQLExistsTable("shopconnect") Then
            sqlString = "Nachdem die Routine zur Erstellung / Prüfung der eigenen shopconnect Datenbanktabelle durchgelaufen ist wurde erneut geprüft, ob die Tabelle korrekt existiert - dabei gab es einen Fehler."
            GoTo Fehler
        End If

        ' The oxartnum index supports lookups by article number, such as the one in
        ' CheckDoppelteOXID. Its result is not checked, so it cannot change the return value.
        If Not MySQLIndexExists("oxarticles", "SCOOXARTNUM") Then Call MySQLCreateTableFieldIndex("oxarticles", "oxartnum", "SCOOXARTNUM", False)
        Return True

Fehler:
        Protokoll.WriteErrorEntry(sqlString)
        Return False

    End Function

    ''' <summary>
    ''' Gives the shopconnect text columns and the table default the collation of oxarticles. Both
    ''' return paths yield True, and the results of the ALTER statements are not checked.
    ''' </summary>
    Function OXID_Check_shopconnect_Collation() As Boolean
        If Not MySQLExistsTable("shopconnect") Then
            Protokoll.WriteErrorEntry("Es sollte versucht werden die Tabelle 'shopconnect' in der OXID Datenbank zu finden - die gibt es aber nicht.")
            Return True
        End If
        Dim OXArticleCollation As String = MySQLGetCollationTable("oxarticles").ToUpper
        Dim SCCollation As String = MySQLGetCollationTable("shopconnect").ToUpper

        ' The collations are compared after ToUpper, so a difference only in letter case does not
        ' trigger changes. MySQL rejects comparisons between columns whose collations do not
        ' match, which is why the two tables are aligned.
        If Not OXArticleCollation = SCCollation Then
            Dim sqlstring As String = "ALTER TABLE shopconnect MODIFY oxtable varchar(50) COLLATE " & OXArticleCollation
            Call MySQLExecuteSQLNonQuery(sqlstring)

            sqlstring = "ALTER TABLE shopconnect MODIFY oxid varchar(32) COLLATE " & OXArticleCollation
            Call MySQLExecuteSQLNonQuery(sqlstring)

            sqlstring = "ALTER TABLE shopconnect MODIFY oxreffieldname varchar(50) COLLATE " & OXArticleCollation
            Call MySQLExecuteSQLNonQuery(sqlstring)

            sqlstring = "ALTER TABLE shopconnect MODIFY oxrefid varchar(32) COLLATE " & OXArticleCollation
            Call MySQLExecuteSQLNonQuery(sqlstring)

            sqlstring = "ALTER TABLE shopconnect MODIFY screference varchar(32) COLLATE " & OXArticleCollation
            Call MySQLExecuteSQLNonQuery(sqlstring)

            sqlstring = "ALTER TABLE shopconnect MODIFY swtable varchar(50) COLLATE " & OXArticleCollation
            Call MySQLExecuteSQLNonQuery(sqlstring)

            ' The table default is changed last; it decides the collation of columns added later
            ' without an explicit one.
            sqlstring = "ALTER TABLE shopconnect COLLATE " & OXArticleCollation & ";"
            Protokoll.WriteEntryProcedure("Collation der Tabelle shopconnect wird geändert: " + vbCrLf + sqlstring, 999)
            Call MySQLExecuteSQLNonQuery(sqlstring)
        End If

        Return True

    End Function

End Module
