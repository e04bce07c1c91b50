''' <summary>
''' Zugriff auf die MySQL-Datenbank des OXID-Shops. MySQLConnectToDatabase öffnet die gemeinsame
''' Verbindung MySQLVerbindung (auf Wunsch über den SSH-Tunnel aus mdlChilkat); alle Funktionen hier
''' benutzen sie, gesichert durch das Besetzt-Kennzeichen MYSQL_EXECUTE, das auch der übrige Code
''' (mdlsync) beachtet. Ist die Verbindung weg, wird sie mit den gespeicherten Zugangsdaten neu
''' aufgebaut, höchstens MySQLRetryConnectAttempt Mal mit MySQLRetryConnectWaitTimeInSeconds Pause.
''' </summary>
Public Module mdlMySQLDatenbank

    Public Enum MySQLFeldtypen
        VARCHAR
        [INT]
        [DOUBLE]
        DATETIME
        TEXT
    End Enum

    Public Enum MySQLUorI_ENUM
        INSERT
        UPDATE
    End Enum

    ''' <summary>Aktion beim Füllen einer Tabelle in MySQLDataset (als Tabellencode übergeben).</summary>
    Public Enum evTableAktion
        Oeffnen = 0
    End Enum

    ''' <summary>Tabellencodes für MySQLFillDataset, gleich den Konstanten MySQLDataAdapter_… in mdlGlobal.</summary>
    Public Enum MySQLDatasetType
        oxorder = 370
        oxorderarticles = 372
        oxarticles = 374
        oxshops = 376
    End Enum

    ''' <summary>Ergebnis von MySQLExecuteQueryWithParameter.</summary>
    Public Structure MySQLEQWP_Struktur
        ''' <summary>True, wenn der Befehl ohne Fehler ausgeführt wurde.</summary>
        Public Result As Boolean
    End Structure

    ''' <summary>Gemeinsames DataSet für alle mit MySQLFillDataset gelesenen Tabellen.</summary>
    Public MySQLDataset As New System.Data.DataSet("MySQLDataset")
    ''' <summary>Die gemeinsame Verbindung zur Shop-Datenbank.</summary>
    Public MySQLVerbindung As MySql.Data.MySqlClient.MySqlConnection
    ''' <summary>Die Zugangsdaten der Shop-Datenbank (Server, Port, Benutzer, Kennwort, Datenbank).</summary>
    Public Mysqlcsb As MySql.Data.MySqlClient.MySqlConnectionStringBuilder
    ''' <summary>"JA", solange die letzte Verbindung mit MySQLConnectToDatabase geklappt hat, sonst leer.</summary>
    Public MySQLVerbindungSteht As String = ""
    ''' <summary>Der Zeilenleser, mit dem mdlsync die Shop-Tabellen durchgeht.</summary>
    Public MySQLZeilenReader As MySql.Data.MySqlClient.MySqlDataReader
    ''' <summary>Besetzt-Kennzeichen für MySQLVerbindung.</summary>
    Public MYSQL_EXECUTE As Boolean = False
    ''' <summary>Ergebnis des letzten MySQLExecuteQueryWithParameter der Aufrufer.</summary>
    Public MySQLEQWP As MySQLEQWP_Struktur
    Public MySQLRetryConnectAttempt As Integer = 1
    Public MySQLRetryConnectWaitTimeInSeconds As Integer = 1

    Private ReadOnly MySQLSperre As New Object
    ''' <summary>Höchstens so lange (ms) wird auf ein gesetztes MYSQL_EXECUTE gewartet.</summary>
    Private Const MySQLWartezeitMs As Integer = 60000
    ''' <summary>Zeitlimit eines Befehls in Sekunden.</summary>
    Private Const MySQLBefehlZeitlimit As Integer = 600

#Region "Verbindung"

    ''' <summary>
    ''' Öffnet MySQLVerbindung mit diesen Zugangsdaten. Mit SSH wird zuerst der Tunnel aufgebaut
    ''' (oder der bestehende benutzt) und die Verbindung geht an dessen lokalen Eingang
    ''' (SSH Listen IP, MySQL Port). Leerer Rückgabewert: verbunden; sonst die Fehlermeldung.
    ''' </summary>
    Public Function MySQLConnectToDatabase(ByVal Zugangsdaten As MySql.Data.MySqlClient.MySqlConnectionStringBuilder, ByVal SSH As Boolean) As String
        MySQLVerbindungSteht = ""
        If Zugangsdaten Is Nothing Then Return "Keine Zugangsdaten für die MySQL Datenbank."
        SyncLock MySQLSperre
            Try
                Dim Verbindungsdaten As New MySql.Data.MySqlClient.MySqlConnectionStringBuilder(Zugangsdaten.ConnectionString)
                If SSH Then
                    Dim Tunnel As Chilkat_SSHTunnel_Struktur = GetSSHTunneldaten()
                    Dim Tunnelfehler As String = ChilkatSSHTunnel_Verbindung_Aufbauen(False, Tunnel)
                    If Tunnelfehler <> "" Then Return "SSH Tunnel: " & Tunnelfehler
                    Verbindungsdaten.Server = If(Tunnel.SSHListenIP = "", "127.0.0.1", Tunnel.SSHListenIP)
                    If Tunnel.MySQLPort > 0 Then Verbindungsdaten.Port = CUInt(Tunnel.MySQLPort)
                End If
                If Verbindungsdaten.Port = 0 Then Verbindungsdaten.Port = 3306
                ' Nulldaten (0000-00-00) der Shop-Tabellen lassen sich sonst nicht in DataTables lesen.
                Verbindungsdaten.ConvertZeroDateTime = True
                ' Abfragen wie GetFullPathOXCATEGORIESID_SQL arbeiten mit MySQL Benutzervariablen (@oxid).
                Verbindungsdaten.AllowUserVariables = True

                Try
                    If MySQLVerbindung IsNot Nothing Then
                        If MySQLVerbindung.State <> ConnectionState.Closed Then MySQLVerbindung.Close()
                        MySQLVerbindung.Dispose()
                    End If
                Catch ex As Exception
                End Try

                Dim Neu As New MySql.Data.MySqlClient.MySqlConnection(Verbindungsdaten.ConnectionString)
                Neu.Open()
                MySQLVerbindung = Neu
                MYSQL_EXECUTE = False
                MySQLVerbindungSteht = "JA"
                Return ""
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("MySQLConnectToDatabase: " & ex.Message)
                Return ex.Message
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Die gespeicherten Zugangsdaten der Shop-Datenbank (Seite "OXID MySQL"). Ohne MitDatenbank
    ''' bleibt die Datenbank leer, um die Liste der Datenbanken lesen zu können.
    ''' </summary>
    Public Function GetMySQLZugangsdaten(ByVal MitDatenbank As Boolean) As MySql.Data.MySqlClient.MySqlConnectionStringBuilder
        Dim Daten As New MySql.Data.MySqlClient.MySqlConnectionStringBuilder
        Daten.Server = CStr(FBGetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim
        Daten.UserID = CStr(FBGetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim
        Daten.Password = CStr(FBGetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
        Dim Port As Integer = CInt(FBGetProgrammParameter("MySQLPort", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing))
        Daten.Port = CUInt(If(Port > 0, Port, 3306))
        If MitDatenbank Then
            Daten.Database = CStr(FBGetProgrammParameter("MySQLDataBase", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim
        End If
        Daten.CharacterSet = "utf8"
        Return Daten
    End Function

    ''' <summary>
    ''' Sorgt für eine offene MySQLVerbindung; baut sie sonst mit den gespeicherten Zugangsdaten
    ''' (und dem SSH-Tunnel, wenn SSHUse gesetzt ist) neu auf, höchstens MySQLRetryConnectAttempt
    ''' Mal mit MySQLRetryConnectWaitTimeInSeconds Pause.
    ''' </summary>
    Private Function MySQLVerbindungSicherstellen() As Boolean
        If MySQLVerbindung IsNot Nothing AndAlso MySQLVerbindung.State = ConnectionState.Open Then Return True
        Dim Versuche As Integer = Math.Max(1, Math.Min(MySQLRetryConnectAttempt, 10))
        Dim Pause As Integer = Math.Max(1, Math.Min(MySQLRetryConnectWaitTimeInSeconds, 60))
        For i As Integer = 1 To Versuche
            Try
                Mysqlcsb = GetMySQLZugangsdaten(True)
                Dim SSH As Boolean = CBool(FBHashGetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN))
                Dim Fehlertext As String = MySQLConnectToDatabase(Mysqlcsb, SSH)
                If Fehlertext = "" Then
                    Protokoll?.WriteEntryProcedure("Die MySQL Verbindung wurde neu aufgebaut.", 10)
                    Return True
                End If
                Protokoll?.WriteErrorEntry("MySQL Verbindungsaufbau (" & i.ToString & ". Versuch): " & Fehlertext)
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("MySQL Verbindungsaufbau: " & ex.Message)
            End Try
            If i < Versuche Then System.Threading.Thread.Sleep(Pause * 1000)
        Next
        Return False
    End Function

    ''' <summary>
    ''' Führt eine Aktion auf MySQLVerbindung aus, während MYSQL_EXECUTE gesetzt ist. Bricht die
    ''' Verbindung dabei weg, wird sie einmal neu aufgebaut und die Aktion wiederholt.
    ''' </summary>
    Private Function MySQLAusfuehren(Of T)(ByVal Aktion As Func(Of MySql.Data.MySqlClient.MySqlConnection, T)) As T
        If Not MySQLVerbindungSicherstellen() Then
            Throw New InvalidOperationException("Keine Verbindung zur MySQL Datenbank.")
        End If
        SyncLock MySQLSperre
            Dim Gewartet As Integer = 0
            While MYSQL_EXECUTE AndAlso Gewartet < MySQLWartezeitMs
                System.Threading.Thread.Sleep(10)
                Gewartet += 10
            End While
            MYSQL_EXECUTE = True
            Try
                Return Aktion(MySQLVerbindung)
            Catch ex As MySql.Data.MySqlClient.MySqlException When MySQLVerbindung Is Nothing OrElse MySQLVerbindung.State <> ConnectionState.Open OrElse Not MySQLVerbindungPing()
                MYSQL_EXECUTE = False
                Protokoll?.WriteEntryProcedure("MySQL Verbindung unterbrochen - neuer Versuch: " & ex.Message, 10)
                Try
                    If MySQLVerbindung IsNot Nothing Then MySQLVerbindung.Close()
                Catch ex2 As Exception
                End Try
                If Not MySQLVerbindungSicherstellen() Then Throw
                MYSQL_EXECUTE = True
                Return Aktion(MySQLVerbindung)
            Finally
                MYSQL_EXECUTE = False
            End Try
        End SyncLock
    End Function

    Private Function MySQLVerbindungPing() As Boolean
        Try
            Return MySQLVerbindung.Ping()
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function MySQLBefehl(ByVal SQL As String, ByVal Verbindung As MySql.Data.MySqlClient.MySqlConnection, Optional ByVal Parameterliste As Hashtable = Nothing) As MySql.Data.MySqlClient.MySqlCommand
        Dim Befehl As New MySql.Data.MySqlClient.MySqlCommand(SQL, Verbindung)
        Befehl.CommandTimeout = MySQLBefehlZeitlimit
        If Parameterliste IsNot Nothing Then
            For Each Eintrag As DictionaryEntry In Parameterliste
                Dim Name As String = Eintrag.Key.ToString
                If Not Name.StartsWith("@") Then Name = "@" & Name
                Befehl.Parameters.AddWithValue(Name, If(Eintrag.Value, DBNull.Value))
            Next
        End If
        Return Befehl
    End Function

#End Region

#Region "Befehle und Abfragen"

    ''' <summary>
    ''' Führt einen oder mehrere SQL-Befehle ohne Ergebnismenge aus. False bei einem Fehler (im
    ''' Protokoll; mit FehlerAnzeigen zusätzlich als Meldungsfenster).
    ''' </summary>
    Public Function MySQLExecuteSQLNonQuery(ByVal SQL As String, Optional ByVal FehlerAnzeigen As Boolean = False) As Boolean
        If String.IsNullOrWhiteSpace(SQL) Then Return True
        Try
            MySQLAusfuehren(Of Integer)(
                Function(Con)
                    Using Befehl As MySql.Data.MySqlClient.MySqlCommand = MySQLBefehl(SQL, Con)
                        Return Befehl.ExecuteNonQuery()
                    End Using
                End Function)
            Return True
        Catch ex As Exception
            Meldung = "Fehler beim Ausführen des MySQL Befehls: " & ex.Message
            Protokoll?.WriteErrorEntry("MySQLExecuteSQLNonQuery: " & ex.Message & vbNewLine & SQL)
            If FehlerAnzeigen Then MessageBox.Show(Meldung & vbNewLine & vbNewLine & SQL, "MySQL Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Führt einen MySqlCommand mit Parametern aus (auf MySQLVerbindung, wenn er keine eigene
    ''' offene Verbindung hat). Das Ergebnis steht in .Result.
    ''' </summary>
    Public Function MySQLExecuteQueryWithParameter(ByVal Befehl As MySql.Data.MySqlClient.MySqlCommand, Optional ByVal FehlerAnzeigen As Boolean = False) As MySQLEQWP_Struktur
        Dim Ergebnis As New MySQLEQWP_Struktur With {.Result = False}
        If Befehl Is Nothing Then Return Ergebnis
        Try
            MySQLAusfuehren(Of Integer)(
                Function(Con)
                    If Befehl.Connection Is Nothing OrElse Befehl.Connection.State <> ConnectionState.Open Then Befehl.Connection = Con
                    If Befehl.CommandTimeout < MySQLBefehlZeitlimit Then Befehl.CommandTimeout = MySQLBefehlZeitlimit
                    Return Befehl.ExecuteNonQuery()
                End Function)
            Ergebnis.Result = True
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLExecuteQueryWithParameter: " & ex.Message & vbNewLine & Befehl.CommandText)
            If FehlerAnzeigen Then MessageBox.Show(ex.Message & vbNewLine & vbNewLine & Befehl.CommandText, "MySQL Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Liest das Ergebnis einer Abfrage als Tabelle Tabellenname in MySQLDataset; eine vorhandene
    ''' Tabelle gleichen Namens wird vorher entfernt. Mit leerem SQL wird die Standardabfrage des
    ''' Tabellencodes (mdlGlobal, MySQLDataAdapter_…) genommen, sonst SELECT * aus der Tabelle,
    ''' dazu Filter (WHERE) und Sortierung (ORDER BY). Bei einem Fehler fehlt die Tabelle danach
    ''' (Tables(Name) ist Nothing) und das Ergebnis ist False.
    ''' </summary>
    Public Function MySQLFillDataset(ByVal Tabellenname As String, ByVal Tabellencode As Integer, ByVal Filter As String, ByVal SQL As String, Optional ByVal Sortierung As String = "") As Boolean
        Dim Abfrage As String = If(SQL, "").Trim
        ' Die alte Tabelle verschwindet in jedem Fall, damit kein altes Ergebnis stehen bleibt.
        DatasetTabelleErsetzen(MySQLDataset, Tabellenname, Nothing)
        Try
            If Abfrage = "" Then Abfrage = MySQLStandardabfrage(Tabellenname, Tabellencode, Filter, Sortierung)
            Dim Tabelle As DataTable = MySQLAusfuehren(Of DataTable)(
                Function(Con)
                    Using Befehl As MySql.Data.MySqlClient.MySqlCommand = MySQLBefehl(Abfrage, Con)
                        Using Adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(Befehl)
                            Dim Neu As New DataTable(Tabellenname)
                            Adapter.Fill(Neu)
                            Return Neu
                        End Using
                    End Using
                End Function)
            DatasetTabelleErsetzen(MySQLDataset, Tabellenname, Tabelle)
            Return True
        Catch ex As Exception
            Meldung = "Fehler beim Lesen von " & Tabellenname & ": " & ex.Message
            Protokoll?.WriteErrorEntry("MySQLFillDataset(" & Tabellenname & ", " & Tabellencode.ToString & "): " & ex.Message & vbNewLine & Abfrage)
            Return False
        End Try
    End Function

    ''' <summary>Die Abfrage zu einem Tabellencode, wenn der Aufrufer kein SQL mitgibt.</summary>
    Private Function MySQLStandardabfrage(ByVal Tabellenname As String, ByVal Tabellencode As Integer, ByVal Filter As String, ByVal Sortierung As String) As String
        If Tabellencode = MySQLDataAdapter_ShowTables Then Return "SHOW TABLES"
        Dim Abfrage As String
        If Tabellencode = MySQLDataAdapter_AlleFelder Then
            Return "SHOW COLUMNS FROM " & MySQLBezeichner(Tabellenname)
        End If
        Abfrage = "SELECT * FROM " & MySQLBezeichner(Tabellenname)
        If Not String.IsNullOrWhiteSpace(Filter) Then
            Dim f As String = Filter.Trim
            If Not f.StartsWith("where ", StringComparison.OrdinalIgnoreCase) Then f = "WHERE " & f
            Abfrage &= " " & f
        End If
        If Not String.IsNullOrWhiteSpace(Sortierung) Then
            Dim s As String = Sortierung.Trim
            If Not s.StartsWith("order by ", StringComparison.OrdinalIgnoreCase) Then s = "ORDER BY " & s
            Abfrage &= " " & s
        End If
        Return Abfrage
    End Function

    ''' <summary>Erster Wert der ersten Zeile; Nothing, wenn die Abfrage keine Zeile liefert.</summary>
    Private Function MySQLErsterWert(ByVal SQL As String, Optional ByVal Parameterliste As Hashtable = Nothing) As Object
        Return MySQLAusfuehren(Of Object)(
            Function(Con)
                Using Befehl As MySql.Data.MySqlClient.MySqlCommand = MySQLBefehl(SQL, Con, Parameterliste)
                    Using Leser As MySql.Data.MySqlClient.MySqlDataReader = Befehl.ExecuteReader()
                        Dim Wert As Object = Nothing
                        If Leser.Read() AndAlso Leser.FieldCount > 0 Then Wert = Leser.GetValue(0)
                        Return Wert
                    End Using
                End Using
            End Function)
    End Function

    ''' <summary>Erster Wert der Abfrage als Text; "" ohne Ergebnis oder bei einem Fehler.</summary>
    Public Function MySQLGetStringVALUE(ByVal SQL As String) As String
        Try
            Return MySQLWertAlsText(MySQLErsterWert(SQL))
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLGetStringVALUE: " & ex.Message & vbNewLine & SQL)
            Return ""
        End Try
    End Function

    ''' <summary>Wie MySQLGetStringVALUE, die Werte der Hashtable (Name -&gt; Wert) gehen als Parameter in die Abfrage.</summary>
    Public Function MySQLGetStringValue_With_Parameter(ByVal SQL As String, ByVal Parameterliste As Hashtable) As String
        Try
            Return MySQLWertAlsText(MySQLErsterWert(SQL, Parameterliste))
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLGetStringValue_With_Parameter: " & ex.Message & vbNewLine & SQL)
            Return ""
        End Try
    End Function

    ''' <summary>Erster Wert als Long: 0 ohne Ergebnis, -1 bei einem Fehler.</summary>
    Public Function MySQLGetLongVALUE(ByVal SQL As String) As Long
        Try
            Return MySQLWertAlsLong(MySQLErsterWert(SQL), 0)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLGetLongVALUE: " & ex.Message & vbNewLine & SQL)
            Return -1
        End Try
    End Function

    ''' <summary>Erster Wert als Long mit Parametern; Vorgabe ohne Ergebnis oder bei einem Fehler.</summary>
    Public Function MySQLGetLongValue_With_Parameter(ByVal SQL As String, ByVal Parameterliste As Hashtable, ByVal Vorgabe As Integer) As Long
        Try
            Return MySQLWertAlsLong(MySQLErsterWert(SQL, Parameterliste), Vorgabe)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLGetLongValue_With_Parameter: " & ex.Message & vbNewLine & SQL)
            Return Vorgabe
        End Try
    End Function

    ''' <summary>Die ID (erster Wert) als Zahl: 0 ohne Ergebnis, -1 bei einem Fehler.</summary>
    Public Function MySQLGetIDVALUE(ByVal SQL As String) As Integer
        Dim Wert As Long = MySQLGetLongVALUE(SQL)
        If Wert > Integer.MaxValue Then Return Integer.MaxValue
        Return CInt(Wert)
    End Function

    ''' <summary>
    ''' Erster Wert als Datum. Text wird als "dd.MM.yyyy HH:mm:ss" gelesen (date_format der
    ''' Aufrufer); ohne Ergebnis oder bei einem Fehler 01.01.1900.
    ''' </summary>
    Public Function MySQLGetDateVALUE(ByVal SQL As String) As Date
        Try
            Dim Wert As Object = MySQLErsterWert(SQL)
            If Wert Is Nothing OrElse IsDBNull(Wert) Then Return #1/1/1900#
            If TypeOf Wert Is Date Then Return CDate(Wert)
            If TypeOf Wert Is MySql.Data.Types.MySqlDateTime Then
                Dim m As MySql.Data.Types.MySqlDateTime = CType(Wert, MySql.Data.Types.MySqlDateTime)
                If m.IsValidDateTime Then Return m.GetDateTime()
                Return #1/1/1900#
            End If
            Dim Text As String = Wert.ToString.Trim
            Dim Datum As Date
            Dim Formate As String() = {"dd.MM.yyyy HH:mm:ss", "dd.MM.yyyy", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"}
            If Date.TryParseExact(Text, Formate, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Datum) Then Return Datum
            If Date.TryParse(Text, Datum) Then Return Datum
            Return #1/1/1900#
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLGetDateVALUE: " & ex.Message & vbNewLine & SQL)
            Return #1/1/1900#
        End Try
    End Function

    ''' <summary>Die Werte einer Spalte aller Zeilen als Liste von Texten (leer bei einem Fehler).</summary>
    Public Function MySQLFetchArray(ByVal SQL As String, ByVal Feldname As String) As ArrayList
        Dim Liste As New ArrayList
        Try
            MySQLAusfuehren(Of Integer)(
                Function(Con)
                    Using Befehl As MySql.Data.MySqlClient.MySqlCommand = MySQLBefehl(SQL, Con)
                        Using Leser As MySql.Data.MySqlClient.MySqlDataReader = Befehl.ExecuteReader()
                            Dim Spalte As Integer = Leser.GetOrdinal(Feldname)
                            While Leser.Read()
                                Liste.Add(MySQLWertAlsText(Leser.GetValue(Spalte)))
                            End While
                        End Using
                    End Using
                    Return Liste.Count
                End Function)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLFetchArray: " & ex.Message & vbNewLine & SQL)
        End Try
        Return Liste
    End Function

    ''' <summary>
    ''' Anzahl der Zeilen: ohne SQL die ganze Tabelle; SQL kann eine WHERE-Bedingung, eine eigene
    ''' SELECT COUNT-Abfrage oder eine SELECT-Abfrage sein, deren Zeilen gezählt werden. -1 bei
    ''' einem Fehler.
    ''' </summary>
    Public Function MySQLGetRecordcount(ByVal Tabellenname As String, Optional ByVal SQL As String = "") As Integer
        Dim Abfrage As String = ""
        Try
            Abfrage = ZaehlAbfrage(MySQLBezeichner(Tabellenname), FBOhneSemikolon(If(SQL, "")), "AS ")
            Return CInt(MySQLWertAlsLong(MySQLErsterWert(Abfrage), 0))
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLGetRecordcount(" & Tabellenname & "): " & ex.Message & vbNewLine & Abfrage)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' MD5 eines Textes wie MySQLs MD5(): der Text im angegebenen Zeichensatz (LATIN1, UTF8 …),
    ''' das Ergebnis als 32 kleingeschriebene Hexziffern.
    ''' </summary>
    Public Function MySQLMD5Hash(ByVal Text As String, ByVal Zeichensatz As String) As String
        Dim Kodierung As System.Text.Encoding
        Select Case If(Zeichensatz, "").Trim.ToUpper.Replace("-", "")
            Case "LATIN1", "CP1252" : Kodierung = System.Text.Encoding.GetEncoding(1252)
            Case "", "UTF8", "UTF8MB4" : Kodierung = System.Text.Encoding.UTF8
            Case Else
                Try
                    Kodierung = System.Text.Encoding.GetEncoding(Zeichensatz)
                Catch ex As Exception
                    Kodierung = System.Text.Encoding.UTF8
                End Try
        End Select
        Using Verfahren As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Dim Hash As Byte() = Verfahren.ComputeHash(Kodierung.GetBytes(If(Text, "")))
            Dim Ergebnis As New System.Text.StringBuilder(32)
            For Each b As Byte In Hash
                Ergebnis.Append(b.ToString("x2"))
            Next
            Return Ergebnis.ToString
        End Using
    End Function

    ''' <summary>
    ''' INSERT oder UPDATE einer Zeile aus einer Hashtable Feldname -&gt; Wert (die Werte gehen als
    ''' Parameter in den Befehl). Bedingung ist der WHERE-Teil für UPDATE.
    ''' </summary>
    Public Sub MySQL_UpdateOrInsert_Hash(ByVal Art As MySQLUorI_ENUM, ByVal Tabellenname As String, ByVal Werte As Hashtable, ByVal Bedingung As String)
        If Werte Is Nothing OrElse Werte.Count = 0 Then Exit Sub
        Dim SQL As String = ""
        Try
            Dim Felder As New List(Of String)
            Dim Parameter As New Hashtable
            Dim Nr As Integer = 0
            For Each Eintrag As DictionaryEntry In Werte
                Felder.Add(MySQLBezeichner(Eintrag.Key.ToString))
                Parameter.Add("@P" & Nr.ToString, If(Eintrag.Value, DBNull.Value))
                Nr += 1
            Next
            If Art = MySQLUorI_ENUM.INSERT Then
                Dim Platzhalter As New List(Of String)
                For i As Integer = 0 To Felder.Count - 1
                    Platzhalter.Add("@P" & i.ToString)
                Next
                SQL = "INSERT INTO " & MySQLBezeichner(Tabellenname) & " (" & String.Join(", ", Felder) & ") VALUES (" & String.Join(", ", Platzhalter) & ")"
            Else
                Dim Zuweisungen As New List(Of String)
                For i As Integer = 0 To Felder.Count - 1
                    Zuweisungen.Add(Felder(i) & " = @P" & i.ToString)
                Next
                SQL = "UPDATE " & MySQLBezeichner(Tabellenname) & " SET " & String.Join(", ", Zuweisungen)
                Dim b As String = FBOhneSemikolon(If(Bedingung, ""))
                If b <> "" Then
                    If Not b.StartsWith("where ", StringComparison.OrdinalIgnoreCase) Then b = "WHERE " & b
                    SQL &= " " & b
                End If
            End If
            MySQLAusfuehren(Of Integer)(
                Function(Con)
                    Using Befehl As MySql.Data.MySqlClient.MySqlCommand = MySQLBefehl(SQL, Con, Parameter)
                        Return Befehl.ExecuteNonQuery()
                    End Using
                End Function)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQL_UpdateOrInsert_Hash: " & ex.Message & vbNewLine & SQL)
        End Try
    End Sub

#End Region

#Region "Tabellen, Felder, Indizes"

    ''' <summary>
    ''' Die Feldnamen einer Tabelle, so geschrieben wie in der Datenbank; mit Grossbuchstaben in
    ''' Großbuchstaben, mit MitTabellenname als "tabelle.feld". Leer bei einem Fehler.
    ''' </summary>
    Public Function MySQLGetFieldnames(ByVal Tabellenname As String, ByVal Grossbuchstaben As Boolean, ByVal MitTabellenname As Boolean) As HashSet(Of String)
        Dim Namen As New HashSet(Of String)
        Try
            Dim SQL As String = "SHOW COLUMNS FROM " & MySQLBezeichner(Tabellenname)
            MySQLAusfuehren(Of Integer)(
                Function(Con)
                    Using Befehl As MySql.Data.MySqlClient.MySqlCommand = MySQLBefehl(SQL, Con)
                        Using Leser As MySql.Data.MySqlClient.MySqlDataReader = Befehl.ExecuteReader()
                            While Leser.Read()
                                Dim Name As String = MySQLWertAlsText(Leser.GetValue(0))
                                If Grossbuchstaben Then Name = Name.ToUpper
                                If MitTabellenname Then Name = Tabellenname & "." & Name
                                Namen.Add(Name)
                            End While
                        End Using
                    End Using
                    Return Namen.Count
                End Function)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLGetFieldnames(" & Tabellenname & "): " & ex.Message)
        End Try
        Return Namen
    End Function

    Private Function MySQLSchemaZaehlt(ByVal SQL As String, ByVal Parameter As Hashtable, ByVal Aufrufer As String) As Boolean
        Try
            Return MySQLWertAlsLong(MySQLErsterWert(SQL, Parameter), 0) > 0
        Catch ex As Exception
            Protokoll?.WriteErrorEntry(Aufrufer & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>True, wenn es die Tabelle in der aktuellen Datenbank gibt (ohne Beachtung der Groß-/Kleinschreibung).</summary>
    Public Function MySQLExistsTable(ByVal Tabellenname As String) As Boolean
        Return MySQLSchemaZaehlt("SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND LOWER(TABLE_NAME) = LOWER(@TABELLE)",
                                 New Hashtable From {{"@TABELLE", If(Tabellenname, "").Trim}}, "MySQLExistsTable")
    End Function

    ''' <summary>True, wenn die Tabelle das Feld hat (ohne Beachtung der Groß-/Kleinschreibung).</summary>
    Public Function MySQLFieldExists(ByVal Tabellenname As String, ByVal Feldname As String) As Boolean
        Return MySQLSchemaZaehlt("SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND LOWER(TABLE_NAME) = LOWER(@TABELLE) AND LOWER(COLUMN_NAME) = LOWER(@FELD)",
                                 New Hashtable From {{"@TABELLE", If(Tabellenname, "").Trim}, {"@FELD", If(Feldname, "").Trim}}, "MySQLFieldExists")
    End Function

    ''' <summary>True, wenn die Tabelle einen Index dieses Namens hat.</summary>
    Public Function MySQLIndexExists(ByVal Tabellenname As String, ByVal Indexname As String) As Boolean
        Return MySQLSchemaZaehlt("SELECT COUNT(*) FROM information_schema.STATISTICS WHERE TABLE_SCHEMA = DATABASE() AND LOWER(TABLE_NAME) = LOWER(@TABELLE) AND LOWER(INDEX_NAME) = LOWER(@INDEX)",
                                 New Hashtable From {{"@TABELLE", If(Tabellenname, "").Trim}, {"@INDEX", If(Indexname, "").Trim}}, "MySQLIndexExists")
    End Function

    ''' <summary>Die Sortierfolge (Collation) einer Tabelle, "" wenn sie nicht zu lesen ist.</summary>
    Public Function MySQLGetCollationTable(ByVal Tabellenname As String) As String
        Try
            Return MySQLWertAlsText(MySQLErsterWert("SELECT TABLE_COLLATION FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND LOWER(TABLE_NAME) = LOWER(@TABELLE)",
                                                    New Hashtable From {{"@TABELLE", If(Tabellenname, "").Trim}}))
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLGetCollationTable: " & ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fügt einer Tabelle ein Feld hinzu (Laenge gilt für VARCHAR). Ohne NullErlaubt wird es NOT
    ''' NULL mit leerem Standardwert; Indexieren legt zusätzlich einen Index an. True bei Erfolg.
    ''' </summary>
    Public Function MySQLCreateTableField(ByVal Tabellenname As String, ByVal Feldname As String, ByVal Feldtyp As MySQLFeldtypen, ByVal Indexieren As Boolean, ByVal NullErlaubt As Boolean, ByVal Laenge As Integer) As Boolean
        Try
            Dim Typtext As String
            Dim Standard As String
            Select Case Feldtyp
                Case MySQLFeldtypen.VARCHAR
                    Typtext = "VARCHAR(" & If(Laenge > 0, Laenge, 255).ToString & ")" : Standard = "''"
                Case MySQLFeldtypen.INT : Typtext = "INT" : Standard = "0"
                Case MySQLFeldtypen.DOUBLE : Typtext = "DOUBLE" : Standard = "0"
                Case MySQLFeldtypen.DATETIME : Typtext = "DATETIME" : Standard = "'1900-01-01 00:00:00'"
                Case Else : Typtext = "TEXT" : Standard = ""
            End Select
            Dim SQL As String = "ALTER TABLE " & MySQLBezeichner(Tabellenname) & " ADD COLUMN " & MySQLBezeichner(Feldname) & " " & Typtext
            If NullErlaubt Then
                SQL &= " NULL"
            Else
                SQL &= " NOT NULL" & If(Standard <> "", " DEFAULT " & Standard, "")
            End If
            If Not MySQLExecuteSQLNonQuery(SQL, False) Then Return False
            If Indexieren Then MySQLCreateTableFieldIndex(Tabellenname, Feldname, Tabellenname & "_" & Feldname, False)
            Return True
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLCreateTableField: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Legt einen Index auf ein Feld an, falls es ihn noch nicht gibt.</summary>
    Public Sub MySQLCreateTableFieldIndex(ByVal Tabellenname As String, ByVal Feldname As String, ByVal Indexname As String, ByVal Eindeutig As Boolean)
        Try
            If MySQLIndexExists(Tabellenname, Indexname) Then Exit Sub
            MySQLExecuteSQLNonQuery("CREATE " & If(Eindeutig, "UNIQUE ", "") & "INDEX " & MySQLBezeichner(Indexname) & " ON " & MySQLBezeichner(Tabellenname) & " (" & MySQLBezeichner(Feldname) & ")", False)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("MySQLCreateTableFieldIndex: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Hilfen"

    ''' <summary>Ein Tabellen- oder Feldname in Backticks; ungültige Namen werfen eine ArgumentException.</summary>
    Private Function MySQLBezeichner(ByVal Name As String) As String
        Dim n As String = If(Name, "").Trim.Trim("`"c)
        If Not System.Text.RegularExpressions.Regex.IsMatch(n, "^[A-Za-z0-9_$]+$") Then
            Throw New ArgumentException("Ungültiger Name für die MySQL Datenbank: '" & n & "'")
        End If
        Return "`" & n & "`"
    End Function

    Private Function MySQLWertAlsText(ByVal Wert As Object) As String
        If Wert Is Nothing OrElse IsDBNull(Wert) Then Return ""
        If TypeOf Wert Is Byte() Then Return System.Text.Encoding.UTF8.GetString(CType(Wert, Byte()))
        Return Wert.ToString
    End Function

    Private Function MySQLWertAlsLong(ByVal Wert As Object, ByVal Vorgabe As Long) As Long
        If Wert Is Nothing OrElse IsDBNull(Wert) Then Return Vorgabe
        If TypeOf Wert Is Boolean Then Return If(CBool(Wert), 1, 0)
        Dim Zahl As Double
        If Double.TryParse(MySQLWertAlsText(Wert), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Zahl) Then
            Return CLng(Math.Round(Zahl))
        End If
        Try
            Return Convert.ToInt64(Wert)
        Catch ex As Exception
            Return Vorgabe
        End Try
    End Function

#End Region

End Module
