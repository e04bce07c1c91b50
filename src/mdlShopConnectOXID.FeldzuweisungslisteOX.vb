' Two routines that share module-level state (Meldung, Protokoll, ChilkatFTP and the dataset
' helpers). The first opens an FTP connection with the Chilkat component, using application
' parameters. It returns an empty string on success or a short error text. The second synchronises
' the Feldzuweisungen table with the real columns of the given target tables in a fixed order:
' insert or refresh one row per column, hide rows whose column is gone, ensure per-language meta
' keyword and description rows, set fixed defaults, and finally force-hide a fixed list of fields.
' Because that last step runs after the refresh sets Invisible=0, it wins.
Partial Module mdlShopConnectOXID

    ''' <summary>
    ''' ResetVerbindung=True disconnects and drops the existing FTP object so a new one is created.
    ''' Otherwise an existing object is reused, but host, credentials, port and TLS settings are
    ''' reapplied on every call. The caller gets "" on success or the short error text, while the
    ''' protocol gets that text plus Chilkat's LastErrorText.
    ''' </summary>
    Function ChilkatFtp_Verbindung_Aufbauen(Optional ByVal ResetVerbindung As Boolean = False) As String
        ' The flag is refreshed from FTPSHOWSTATUS on every call, before any connect attempt, so
        ' it is updated even when the connection later fails.
        FTPStatusAnzeigen = CBool(FBGetProgrammParameter("FTPSHOWSTATUS", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
        If ResetVerbindung Then
            ' Errors while closing the old connection are swallowed. If Disconnect throws, Dispose
            ' and the reset to Nothing are skipped, so the same object stays assigned and is
            ' reconfigured below.
            Try
                If Not IsNothing(ChilkatFTP) Then
                    ChilkatFTP.Disconnect()
                    ChilkatFTP.Dispose()
                    ChilkatFTP = Nothing
                End If
            Catch ex As Exception

            End Try
        End If
        ' The global unlock runs on every call, independent of whether the FTP object already
        ' exists.
        ChilkatGLOB_Unlock_and_initialize()
        ' A new FTP object is created only when none exists (first call or after a reset), so
        ' repeated calls reuse one instance.
        If IsNothing(ChilkatFTP) Then
            ChilkatFTP_Unlock_and_initialize()
        End If
        With ChilkatFTP
            .Hostname = CStr(FBGetProgrammParameter("FTPHOSTNAME", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            .Username = CStr(FBGetProgrammParameter("FTPUSERID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            .Password = CStr(FBGetProgrammParameter("FTPPASSWORD", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
            ' FTPPORT is read as text and converted with CInt outside any Try, so a non-numeric
            ' parameter raises an exception here rather than producing an error message.
            .Port = CInt(FBGetProgrammParameter("FTPPORT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            ' 30000 ms gives a 30-second idle timeout for the session.
            .IdleTimeoutMs = 30000
            If CBool(FBGetProgrammParameter("FTPPASSIV", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) Then
                .Passive = True
            Else
                .Passive = False
            End If
            ' The parameter is compared in lower case. "implizit" selects implicit SSL, "auth ssl"
            ' selects explicit AUTH TLS, and any other value, including empty, gives plain FTP
            ' with both switches off.
            Select Case CStr(FBGetProgrammParameter("FTPSSL", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).ToLower
                Case "implizit"
                    .Ssl = True
                    .AuthTls = False
                Case "auth ssl"
                    .Ssl = False
                    .AuthTls = True
                Case Else
                    .Ssl = False
                    .AuthTls = False
            End Select
            Dim success As Boolean
            ' An exception from Connect is treated like a False return, so both end up in the
            ' fail-reason branch below.
            Try
                success = .Connect
            Catch ex As Exception
                success = False
            End Try

            If (Not success) Then
                Dim fr As Integer
                ' ConnectFailReason picks the German/English explanation. A code not listed leaves
                ' only the prefix, giving "Fehler beim Herstellen der FTP Verbindung:  (->
                ' Protokoll)".
                fr = .ConnectFailReason
                Meldung = "Fehler beim Herstellen der FTP Verbindung: "
                Select Case fr
                    Case 1 : Meldung = Meldung & "empty hostname (kein Hostname angegeben)"
                    Case 2 : Meldung = Meldung & "DNS lookup failes (kann Hostname nicht ermitteln)"
                    Case 3 : Meldung = Meldung & "DNS timeout (Zeitüberschreitung beim DNS)"
                    Case 4 : Meldung = Meldung & "Aborted by application. (Abbruch)"
                    Case 5 : Meldung = Meldung & "Internal failure (interner Fehler)"
                    Case 6 : Meldung = Meldung & "Connect Timed Out (Zeitüberschreitung)"
                    Case 7 : Meldung = Meldung & "Connect Rejected (or failed for some other reason) - Verbindung abgelehnt Port prüfen!"
                    Case 100 : Meldung = Meldung & "Internal schannel error (internet SSL Fehler)"
                    Case 101 : Meldung = Meldung & "Failed to create credentials (Zugangsdaten beim SSL Zugang falsch)"
                    Case 102 : Meldung = Meldung & "Failed to send initial message to proxy. (Proxy Fehler)"
                    Case 103 : Meldung = Meldung & "Handshake failed. (Aushandlung fehlgeschlagen)"
                    Case 104 : Meldung = Meldung & "Failed to obtain remote certificate. (Konnte Zertifikat nicht erhalten)"
                    Case 300 : Meldung = Meldung & "asynch op in progress - Da läuft schon ein Vorgang..."
                    Case 301 : Meldung = Meldung & "Login failure (allgemeiner Login-Fehler)"
                End Select
                Meldung = Meldung & " (-> Protokoll)"
                ' The return value is taken before LastErrorText is appended, so the caller sees
                ' the short message while the protocol entry and the module-level Meldung hold the
                ' long one.
                ChilkatFtp_Verbindung_Aufbauen = Meldung
                Meldung = Meldung & vbNewLine
                Meldung = Meldung & ChilkatFTP.LastErrorText
                Protokoll.WriteErrorEntry(Meldung)
                Exit Function
            End If
        End With
        ' An empty string is the success signal for callers.
        ChilkatFtp_Verbindung_Aufbauen = ""
    End Function

    ''' <summary>
    ''' Returns False only when the column list of a target table cannot be read. Each write resets
    ''' Fehlertext and the value is not examined afterwards, so failed SQL statements do not change
    ''' the result. Quelltabelle is the mapping set the column rows are filed under.
    ''' </summary>
    Function Feldzuweisungsliste_OX_aktualisieren(ByVal Quelltabelle As String, ByVal Zieltabellen As List(Of String)) As Boolean
        Dim OXCustomerBeziehung As New List(Of String)
        Dim OXBeziehungenDergleichenWerte As New List(Of String)
        Dim Feldzuweisungsbelegung As New List(Of String)
        Dim SQL_Script As String
        Dim Laenge As Long
        Dim Value() As String
        Dim ID As Long
        Dim Fehlertext As String

        OXCustomerBeziehung.Clear()
        OXBeziehungenDergleichenWerte.Clear()
        Feldzuweisungsbelegung.Clear()

        ' Target tables are handled one after another. If a later table fails, rows already
        ' written for earlier tables stay in place and the method stops before the visibility and
        ' default steps.
        For Each Zieltabelle As String In Zieltabellen
            ' The column metadata lands in MySQLDataset table "ALLEFELDER"; each row provides the
            ' column name in "Field" and its declared type in "Type".
            If Not MySQLFillDataset("ALLEFELDER", MySQLDataAdapter_AlleFelder, "", "Show columns from " & Zieltabelle, "") Then
                Meldung = "Konnte keine Feldliste für Tabelle: " & Zieltabelle & " einlesen. Bitte prüfen Sie das Protokoll."
                Protokoll.WriteEntry(Meldung, 999)
                MessageBox.Show(Meldung)
                Return False
            End If
            ' The wait cursor stays set until the normal end of the method.
            Cursor.Current = Cursors.WaitCursor
            For Each Zeile As DataRow In MySQLDataset.Tables("ALLEFELDER").Rows
                ' The field name is matched case-insensitively (both sides upper-cased), while
                ' target and source table must match exactly. Single quotes are doubled so names
                ' containing ' still form valid literals.
                SQL_Script = "Select ID from Feldzuweisungen where upper(Feldname)='" & Replace(Zeile("Field").ToString.ToUpper, "'", "''") & "' and "
                SQL_Script = SQL_Script & "Zieltabelle='" & Replace(Zieltabelle, "'", "''") & "' and Quelltabelle='" & Replace(Quelltabelle, "'", "''") & "';"
                ' An ID of 0 is taken as "no mapping row yet" and leads to an insert; any other ID
                ' updates that row.
                ID = FBGetIDVALUE(SQL_Script, Nothing)
                If ID = 0 Then
                    SQL_Script = ""    'muss zuvor geleert werden.
                    SQL_Script = "Insert into FELDZUWEISUNGEN "
                    SQL_Script &= "("
                    SQL_Script &= " Feldname, Feldtyp, Feldbeschreibung,Quelltabelle, ZielTabelle,Feldlaenge, Feldzuweisung, "
                    SQL_Script &= "Vorgabe,FeldNoUpdate,HTML,HTML_Schriftart,Pflicht,UpOrDown,Inaktiv,Invisible"
                    SQL_Script &= ") values ("
                    SQL_Script &= "'" & Replace(Zeile("Field").ToString, "'", "''") & "',"
                    ' The type is mapped by prefix, and the order of tests matters. "tinyint(1)"
                    ' hits "tiny" before "int" and becomes INTEGER; "datetime" hits "date" and
                    ' becomes DATE; "timestamp" becomes TIMESTAMP; "decimal(10,2)" becomes DOUBLE.
                    ' "bigint" or "smallint" start with neither prefix and fall through to STRING.
                    If Zeile("Type").ToString.ToLower.StartsWith("date") Then
                        SQL_Script &= "'DATE',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("time") Then
                        SQL_Script &= "'TIMESTAMP',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("tiny") Then
                        SQL_Script &= "'INTEGER',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("double") Then
                        SQL_Script &= "'DOUBLE',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("int") Then
                        SQL_Script &= "'INTEGER',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("float") Then
                        SQL_Script &= "'DOUBLE',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("numeric") Or Zeile("Type").ToString.ToLower.StartsWith("decimal") Then
                        SQL_Script &= "'DOUBLE',"
                    Else
                        SQL_Script &= "'STRING',"
                    End If
                    ' Feldbeschreibung starts empty; source and target table follow.
                    SQL_Script &= "'',"
                    SQL_Script &= "'" & Replace(Quelltabelle, "'", "''") & "',"
                    SQL_Script &= "'" & Replace(Zieltabelle, "'", "''") & "',"
                    ' Length is the number right after "(". Val stops at the first non-digit, so
                    ' "varchar(255)" gives 255 and "decimal(10,2)" gives 10. "enum('a','b')" gives
                    ' 0 because Val sees a quote first; a type without brackets also stores 0.
                    If InStr(Zeile("Type").ToString, "(") > 0 Then
                        Laenge = CLng(Val(Mid(Zeile("Type").ToString, InStr(Zeile("Type").ToString, "(") + 1)))
                        SQL_Script &= Laenge.ToString & ","
                    Else
                        SQL_Script &= "0,"
                    End If
                    ' Feldzuweisung and Vorgabe start empty. The four flag columns are stored as
                    ' the text 'False', UpOrDown as 'UP', Inaktiv as 'False', and Invisible=0 so
                    ' new columns appear at once.
                    SQL_Script &= "'',"
                    SQL_Script &= "'',"
                    SQL_Script &= "'False',"
                    SQL_Script &= "'False',"
                    SQL_Script &= "'False',"
                    SQL_Script &= "'False',"
                    SQL_Script &= "'UP',"
                    SQL_Script &= "'False',"
                    SQL_Script &= "0);"
                    Fehlertext = ""
                    FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
                Else
                    'vorhanden - ggf. die Felder (z.B. Laenge) updaten 
                    SQL_Script = "Update FELDZUWEISUNGEN SET "
                    ' The stored name is overwritten with the column's current spelling. Because
                    ' the lookup ignores case, this is how a change in letter case reaches the
                    ' table. Description, assignment and default are left untouched.
                    SQL_Script = SQL_Script & " FELDNAME='" & Replace(Zeile("Field").ToString, "'", "''") & "',"
                    If Zeile("Type").ToString.ToLower.StartsWith("date") Then
                        SQL_Script = SQL_Script & " FELDTYP='DATE',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("time") Then
                        SQL_Script = SQL_Script & " FELDTYP='TIMESTAMP',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("tiny") Then
                        SQL_Script = SQL_Script & " FELDTYP='INTEGER',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("double") Then
                        SQL_Script = SQL_Script & " FELDTYP='DOUBLE',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("int") Then
                        SQL_Script = SQL_Script & " FELDTYP='INTEGER',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("float") Then
                        SQL_Script = SQL_Script & " FELDTYP='DOUBLE',"
                    ElseIf Zeile("Type").ToString.ToLower.StartsWith("numeric") Or Zeile("Type").ToString.ToLower.StartsWith("decimal") Then
                        SQL_Script = SQL_Script & " FELDTYP='DOUBLE',"
                    Else
                        SQL_Script = SQL_Script & " FELDTYP='STRING',"
                    End If

                    ' Same length rule as for inserts: the leading number inside the brackets,
                    ' otherwise 0.
                    If InStr(Zeile("Type").ToString, "(") > 0 Then
                        Laenge = CLng(Val(Mid(Zeile("Type").ToString, InStr(Zeile("Type").ToString, "(") + 1)))
                        SQL_Script = SQL_Script & " FELDLAENGE=" & Laenge.ToString
                    Else
                        SQL_Script = SQL_Script & " FELDLAENGE=0"
                    End If
                    ' Every column still present is made visible again here. The fixed list at the
                    ' end re-hides the fields that must stay hidden, which is why that step must
                    ' stay last.
                    SQL_Script = SQL_Script & ",Invisible=0 "
                    SQL_Script = SQL_Script & " where Feldzuweisungen.id = " & ID.ToString & ";"
                    Fehlertext = ""
                    FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
                End If
            Next
        Next
        'jetzt alle Feldzuweisungen prüfen und prüfen ob Feld existiert bei den Zieltabellen
        FBFillDataset("Feldzuweisungen", 100, "", "", "", Nothing, Nothing)
        ' All mapping rows are checked, but only rows whose target table was scanned in this call.
        ' Comparison is exact, so a differently cased table name is skipped.
        For Each Zeile As DataRow In FBDataset.Tables("Feldzuweisungen").Rows
            If Zieltabellen.Contains(Zeile("ZIELTABELLE").ToString) Then
                ' One existence query per mapping row, asking whether the named column still
                ' exists in the target table.
                If Not MySQLFieldExists(Zeile("ZIELTabelle").ToString, Zeile("Feldname").ToString) Then
                    ' Names starting with SCO_ are kept visible even without a real column. The
                    ' per-language SCO_OXKEYWORDS_/SCO_OXDESCRIPTION_ rows created below are of
                    ' this kind.
                    If Not Zeile("Feldname").ToString.StartsWith("SCO_") Then
                        'Feldzuweisung unsichtbar machen 
                        SQL_Script = "Update Feldzuweisungen set Invisible=1 where Feldname='" & Replace(Zeile("Feldname").ToString, "'", "''") & "'"
                        ' The row is matched by name, target and source rather than by ID, so
                        ' every duplicate of that triple is hidden together.
                        SQL_Script = SQL_Script & " and ZielTabelle='" & Replace(Zeile("Zieltabelle").ToString, "'", "''") & "' "
                        SQL_Script = SQL_Script & " and QuellTabelle='" & Replace(Zeile("Quelltabelle").ToString, "'", "''") & "' ;"
                        Fehlertext = ""
                        FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
                        Meldung = "Die Feldzuweisung für " & Zeile("Feldname").ToString & ", aus Zieltabelle: " & Zeile("Zieltabelle").ToString & ",Quelltabelle: " & Zeile("Quelltabelle").ToString & " wurde unsichtbar gemacht."
                        Protokoll.WriteEntry(Meldung, 999)
                    End If
                End If
            End If
        Next
        'jetzt die Meta-Keywords und Beschreibung behandeln - SCO_OXKEYWORDS_ & SCO_OXDESCRIPTION werden als Einträge in die
        'Tabelle oxobject2seodata eingetragen und erzeugen dort 3 Spalten: OXOBJECTID (wird als SC_OXOXID gespeichert),
        'OXTYPE (wird nicht benötigt) und OXKEYWORDS (enthält die Stichworte, kann auch ein Codeschnipsel enthalten!) sowie OXDESCRIPTION
        'was absolut keinen Sinn macht ist dass je Sprache ein eigener Wert eingetragen wird, sonst gäbe es wohl ein vorgabefeld

        'wunderbar - aber wie erzeugt man das Feld in Multi, ohne dass in der Tabelle oxobject2seooradata absolute UNfug entsteht?
        'man legt SCO_OXKEYWORDS_1 ... SCO_OXKEYWORDS_10 FüR TABELLE oxobject2seodata an
        'man selektiert hier OXLANG und SCO_OXID
        'man legt Vorgaben an
        'schaltet Vorgabe bei OXLANG erzeugen
        'aktiviert leidr SCO_OXID uns setzt das auch als Vorgabe - muss warum auch immer so sein - war doch normal bisher immer so.

        'ACHTUNG: die Liste in der Feldzuweisung Aktualisieren muss OXOBJECTID und OXTYPE ebenfalls anzeigen (idR. auch seoentryid) und
        'von OXLANG als Sprache

        If Zieltabellen.Contains("oxobject2seodata") Then
            ' Runs only when oxobject2seodata is among the targets. Hidden SCO_OX rows in any
            ' target table are removed first, then SCO_OX rows of oxobject2seodata that never got
            ' an assignment. The loop below then recreates rows only for languages that currently
            ' exist.
            SQL_Script = "Delete from Feldzuweisungen where Feldzuweisungen.feldname like 'SCO_OX%' and invisible=1;"
            Fehlertext = ""
            FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
            SQL_Script = "Delete from Feldzuweisungen where Feldzuweisungen.feldname like 'SCO_OX%' and feldzuweisungen.feldzuweisung='' and zieltabelle='oxobject2seodata';"
            Fehlertext = ""
            FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
            ' Language n counts as present when the article table has a column OXSEARCHKEYS_n. The
            ' loop always checks all ten numbers, so with _1, _2 and _4 present, rows for 1, 2 and
            ' 4 are ensured and 3 is skipped.
            For LauFnr As Integer = 1 To 10
                If MySQLFieldExists("oxarticles", "OXSEARCHKEYS_" & LauFnr.ToString) Then
                    'eventuel. vorhandene Meta-Keywords/Meta-Beschreibung anzeigen/anlegen
                    SQL_Script = "Select id from Feldzuweisungen where Feldzuweisungen.Feldname='SCO_OXKEYWORDS_" & LauFnr.ToString & "' and Zieltabelle='oxobject2seodata' and invisible=0;"
                    ' Only visible rows are matched. Hidden SCO_OX rows were deleted above, so a
                    ' miss here means the row is absent and gets inserted.
                    ID = FBGetIDVALUE(SQL_Script, Nothing)
                    If ID = 0 Then
                        SQL_Script = "Insert into FELDZUWEISUNGEN "
                        SQL_Script &= "("
                        SQL_Script &= " Feldname, Feldtyp, Feldbeschreibung,Quelltabelle, ZielTabelle,Feldlaenge, Feldzuweisung, "
                        SQL_Script &= "Vorgabe,FeldNoUpdate,HTML,HTML_Schriftart,Pflicht,UpOrDown,Inaktiv,Invisible"
                        SQL_Script &= ") values ("
                        SQL_Script &= "'" & "SCO_OXKEYWORDS_" & LauFnr.ToString & "',"
                        SQL_Script &= "'STRING',"
                        SQL_Script &= "'" & "Sprache " & LauFnr.ToString & " für Meta-Keywords" & "',"
                        ' These rows are always filed under source 'ARTIKEL', whatever
                        ' Quelltabelle was passed in.
                        SQL_Script &= "'ARTIKEL',"
                        SQL_Script &= "'oxobject2seodata',"
                        ' Feldlaenge 0 with type STRING; the remaining values follow the same
                        ' defaults as the column inserts above.
                        SQL_Script &= "0,"
                        SQL_Script &= "'',"    'Feldzuweisung
                        SQL_Script &= "'',"    'Vorgabe
                        SQL_Script &= "'False',"
                        SQL_Script &= "'False',"
                        SQL_Script &= "'False',"
                        SQL_Script &= "'False',"
                        SQL_Script &= "'UP',"
                        SQL_Script &= "'False',"
                        SQL_Script &= "0);"
                        Fehlertext = ""
                        FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
                    Else
                        ' A matched row is explicitly kept visible.
                        SQL_Script = "Update Feldzuweisungen set invisible=0 where feldzuweisungen.id=" & ID.ToString & ";"
                        Fehlertext = ""
                        FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
                    End If
                    ' Same existence check and insert or keep-visible handling, this time for the
                    ' meta description of language n.
                    SQL_Script = "Select id from Feldzuweisungen where Feldzuweisungen.Feldname='SCO_OXDESCRIPTION_" & LauFnr.ToString & "' and Zieltabelle='oxobject2seodata' and invisible=0;"
                    ID = FBGetIDVALUE(SQL_Script, Nothing)
                    If ID = 0 Then
                        SQL_Script = "Insert into FELDZUWEISUNGEN "
                        SQL_Script &= "("
                        SQL_Script &= " Feldname, Feldtyp, Feldbeschreibung,Quelltabelle, ZielTabelle,Feldlaenge, Feldzuweisung, "
                        SQL_Script &= "Vorgabe,FeldNoUpdate,HTML,HTML_Schriftart,Pflicht,UpOrDown,Inaktiv,Invisible"
                        SQL_Script &= ") values ("
                        SQL_Script &= "'" & "SCO_OXDESCRIPTION_" & LauFnr.ToString & "',"
                        SQL_Script &= "'STRING',"
                        ' The description text carries the language number, e.g. "Sprache 2 für
                        ' Meta-Beschreibung" for n=2.
                        SQL_Script &= "'" & "Sprache " & LauFnr.ToString & " für Meta-Beschreibung" & "',"
                        SQL_Script &= "'ARTIKEL',"
                        SQL_Script &= "'oxobject2seodata',"
                        SQL_Script &= "0,"
                        SQL_Script &= "'',"    'Feldzuweisung
                        SQL_Script &= "'',"    'Vorgabe
                        SQL_Script &= "'False',"
                        SQL_Script &= "'False',"
                        SQL_Script &= "'False',"
                        SQL_Script &= "'False',"
                        SQL_Script &= "'UP',"
                        SQL_Script &= "'False',"
                        SQL_Script &= "0);"
                        Fehlertext = ""
                        FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
                    Else
                        ' A matched description row is explicitly kept visible.
                        SQL_Script = "Update Feldzuweisungen set invisible=0 where feldzuweisungen.id=" & ID.ToString & ";"
                        Fehlertext = ""
                        FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
                    End If
                End If
            Next
        End If


        'Feldzuweisungen anpassen, Feldname,Feldbeschreibung,Vorgabe,Vorgabebez,Pflicht,FeldNoUpdate,Inaktiv
        OXCustomerBeziehung.Add(Quelltabelle & "," & "oxobject2seodata" & "," & "OXSHOPID" & "," & "ShopID" & "," & "'" & OXBasisShopID & "'" & "," & "Die ID vom Shop - hier meistens 'oxbaseshop'" & "," & "False" & "," & "True" & "," & "False")
        ' Each entry holds nine comma-separated values: source, target, field name, description,
        ' default, default label, Pflicht, FeldNoUpdate, Inaktiv. The texts therefore must not
        ' contain commas, or later fields would shift.
        OXCustomerBeziehung.Add(Quelltabelle & "," & "oxobject2seodata" & "," & "OXLANG" & "," & "Sprache" & "," & "0" & "," & "Sprache" & "," & "False" & "," & "True" & "," & "False")
        OXCustomerBeziehung.Add(Quelltabelle & "," & "oxobject2seodata" & "," & "OXKEYWORDS" & "," & "Stichworte für Meta Tags" & "," & "" & "," & "Stichworte für Meta Tags - idealerweise ein Selektionsfeld" & "," & "False" & "," & "True" & "," & "True")
        OXCustomerBeziehung.Add(Quelltabelle & "," & "oxobject2seodata" & "," & "OXDESCRIPTION" & "," & "Beschreibungstext für Meta Tags" & "," & "" & "," & "Beschreibungstext für Meta Tags - idealerweise ein Selektionsfeld" & "," & "False" & "," & "True" & "," & "True")

        ' Only rows that already exist are updated, matched by field, target and source. If a
        ' field has no mapping row for this source, its entry has no effect.
        For Each s As String In OXCustomerBeziehung
            ' Quotes are doubled via the %%% detour before splitting. OXBasisShopID is wrapped in
            ' quotes in its entry, so "'x'" becomes "''x''" and the stored default keeps its
            ' quotes. For the OXLANG entry the result is Vorgabe='0', Pflicht='False',
            ' FeldNoUpdate='True', Inaktiv='False'.
            Value = Replacestr(Replacestr(s, "'", "%%%"), "%%%", "''").Split(CChar(","))
            SQL_Script = "Update Feldzuweisungen set "
            SQL_Script = SQL_Script & " Feldbeschreibung='" & Value(3) & "',"
            SQL_Script = SQL_Script & vbNewLine
            SQL_Script = SQL_Script & " Vorgabe='" & Value(4) & "',"
            SQL_Script = SQL_Script & vbNewLine
            SQL_Script = SQL_Script & " Vorgabebez='" & Value(5) & "',"
            SQL_Script = SQL_Script & vbNewLine
            SQL_Script = SQL_Script & " Pflicht='" & Value(6) & "',"
            SQL_Script = SQL_Script & vbNewLine
            SQL_Script = SQL_Script & " FeldNoUpdate='" & Value(7) & "',"
            SQL_Script = SQL_Script & vbNewLine
            SQL_Script = SQL_Script & " Inaktiv='" & Value(8) & "'"
            SQL_Script = SQL_Script & vbNewLine
            SQL_Script = SQL_Script & " where "
            SQL_Script = SQL_Script & vbNewLine
            SQL_Script = SQL_Script & " Feldname='" & Value(2) & "' AND ZielTabelle='" & Value(1) & "' and quelltabelle='" & Value(0) & "';"
            Fehlertext = ""
            FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
        Next
        'nach dem update prüfen ob die Feldzuweisungen alle belegt sind - VOR OX 4.8 funktionierten z.B. die Kundennkennungen nicht
        'prüfen OXSHOP
        'prüfen OXLANG
        SQL_Script = "Select Feldzuweisung from Feldzuweisungen where Feldzuweisungen.Quelltabelle='" & Replace(Quelltabelle, "'", "''") & "' and Zieltabelle='oxobject2seodata' and Feldname='OXSHOPID';"
        ' When the row is missing, the fallback text is returned, which is not blank, so nothing
        ' is written. Only an existing row with an empty or whitespace Feldzuweisung gets the
        ' literal 'Vorgabe'.
        If FBGetOneStringValue(SQL_Script, "FEHLERFEHLERFEHLER", Nothing).Trim = "" Then
            SQL_Script = "Update Feldzuweisungen set Feldzuweisung='Vorgabe' where Quelltabelle = '" & Replace(Quelltabelle, "'", "''") & "' and Zieltabelle='oxobject2seodata' and feldname='OXSHOPID';"
            Fehlertext = ""
            FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
        End If
        SQL_Script = "Select Feldzuweisung from Feldzuweisungen where Feldzuweisungen.Quelltabelle='" & Replace(Quelltabelle, "'", "''") & "' and Zieltabelle='oxobject2seodata' and Feldname='OXLANG';"
        ' Same rule for OXLANG: only an existing row with a blank assignment is set to 'Vorgabe'.
        If FBGetOneStringValue(SQL_Script, "FEHLERFEHLERFEHLER", Nothing).Trim = "" Then
            SQL_Script = "Update Feldzuweisungen set Feldzuweisung='Vorgabe' where Quelltabelle = '" & Replace(Quelltabelle, "'", "''") & "' and Zieltabelle='oxobject2seodata' and feldname='OXLANG';"
            Fehlertext = ""
            FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
        End If
        ' PossibleValues is cleared for every OXSHOPID row, whatever its target or source table.
        SQL_Script = "Update Feldzuweisungen set PossibleValues=NULL where Feldzuweisungen.Feldname='OXSHOPID';"
        Fehlertext = ""
        FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)

        ' Entries are "target table,field name" pairs that end up hidden for every source table.
        Feldzuweisungsbelegung.Add("oxcategories,OXLEFT")
        Feldzuweisungsbelegung.Add("oxcategories,OXRIGHT")
        Feldzuweisungsbelegung.Add("oxarticles,OXAMITEMID")
        Feldzuweisungsbelegung.Add("oxarticles,OXAMTASKID")
        Feldzuweisungsbelegung.Add("oxarticles,OXVARCOUNT")
        Feldzuweisungsbelegung.Add("oxarticles,OXVARMINPRICE")
        Feldzuweisungsbelegung.Add("oxarticles,OXVARMAXPRICE")
        Feldzuweisungsbelegung.Add("oxcategories,OXPARENTID")
        Feldzuweisungsbelegung.Add("oxcategories,OXROOTID")
        Feldzuweisungsbelegung.Add("oxobject2seodata,OXLANG")

        'Felder die unsichtbar gemacht werden müssen, aber dennoch eingetragen werden (durch eine Vorgabe).
        Feldzuweisungsbelegung.Add("oxuser,OXID")
        ' These entries are hidden although a default still fills them.
        Feldzuweisungsbelegung.Add("oxaddress,OXID")

        Feldzuweisungsbelegung.Add("oxaddress,OXUSERID")
        Feldzuweisungsbelegung.Add("oxuser,OXCUSTNR")
        Feldzuweisungsbelegung.Add("oxobject2seodata,OXOBJECTID")
        Feldzuweisungsbelegung.Add("oxobject2seodata,OXTIMESTAMP")
        'jetzt alle ausgewählten Felder unsichtbar machen 
        For Each s As String In Feldzuweisungsbelegung
            ' Runs as the last write, so it overrides the Invisible=0 set during the column
            ' refresh. The values are inserted without quote escaping and rely on the fixed list
            ' above containing no quotes.
            Value = s.Split(CChar(","))
            SQL_Script = "Update Feldzuweisungen set Invisible = 1 where Feldzuweisungen.zieltabelle='" & Value(0).ToString & "' AND Feldzuweisungen.Feldname='" & Value(1).ToString & "';"
            Fehlertext = ""
            FBExecuteSQLNonQuery(SQL_Script, Nothing, Fehlertext)
        Next

        ' The cursor is reset only on this normal path; the early False return does not reach it.
        Cursor.Current = Cursors.Default
        Return True

    End Function


End Module
