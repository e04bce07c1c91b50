''' <summary>
''' Zugriff auf die eigene Firebird-Datenbank des Programms (Einstellungen in APPPARAMETER,
''' Feldzuweisungen, Sync-Tabellen, FTP-Queue). Die Verbindungsdaten stehen in FBcsb, das
''' FB_Database_Connectionstring (mdlShopConnectOXID.vb) aus der INI-Datei aufbaut.
''' FB_Tabellen ist die gemeinsame Verbindung, die der übrige Code direkt mit FbCommand benutzt
''' (gesichert durch FB_EXECUTE). Die Funktionen dieses Moduls arbeiten dagegen über eine eigene
''' Verbindung je Thread, damit Hintergrundarbeiten und Oberfläche sich nicht in die Quere kommen.
''' Jeder Befehl läuft in seiner eigenen, sofort bestätigten Transaktion.
''' </summary>
Public Module mdlFBDatenbank

    ''' <summary>
    ''' Typ eines Programmparameters. Jeder Typ hat in APPPARAMETER seine eigene Spalte mit dem
    ''' Namen Typ &amp; "VALUE" (STRINGVALUE, BOOLEANVALUE, DATEVALUE, DOUBLEVALUE, INTEGERVALUE,
    ''' PASSWORDVALUE). PASSWORD wird verschlüsselt gespeichert.
    ''' </summary>
    Public Enum FBProgramParameterType
        [STRING]
        [BOOLEAN]
        [DATE]
        [DOUBLE]
        [INTEGER]
        PASSWORD
    End Enum

    ''' <summary>Feldtypen für FBCreateTableField.</summary>
    Public Enum FBFeldtypen
        TEXT
        SMALLINT
        [INTEGER]
        [DOUBLE]
        [DATE]
        TIMESTAMP
    End Enum

    Public Enum FBSQLUorI_ENUM
        INSERT
        UPDATE
    End Enum

    ''' <summary>Ergebnis von FBExecuteQueryWithParameter.</summary>
    Public Structure FBEQWP_Struktur
        ''' <summary>True, wenn der Befehl ohne Fehler ausgeführt wurde.</summary>
        Public Result As Boolean
        ''' <summary>Anzahl der geänderten Zeilen (-1 bei Fehler).</summary>
        Public AnzahlZeilen As Integer
        ''' <summary>Fehlermeldung, leer bei Erfolg.</summary>
        Public Fehlertext As String
    End Structure

    ''' <summary>Gemeinsames DataSet für alle mit FBFillDataset gelesenen Tabellen.</summary>
    Public FBDataset As New System.Data.DataSet("FBDataset")
    ''' <summary>Verbindungsdaten der Einstellungsdatenbank (FB_Database_Connectionstring).</summary>
    Public FBcsb As FirebirdSql.Data.FirebirdClient.FbConnectionStringBuilder
    ''' <summary>Besetzt-Kennzeichen für die gemeinsame Verbindung FB_Tabellen.</summary>
    Public FB_EXECUTE As Boolean = False
    ''' <summary>Datenbankserver aus der INI-Datei; leer bei der Embedded-Datenbank.</summary>
    Public FBserver As String = ""
    ''' <summary>
    ''' Zwischenspeicher von FBHashGetProgrammParameter: Parametername (ohne Beachtung der Groß- und
    ''' Kleinschreibung) auf den gelesenen Wert. FBSetProgrammParameter entfernt den Eintrag.
    ''' </summary>
    Public FBHashProgrammParameter As Hashtable = Hashtable.Synchronized(New Hashtable(StringComparer.OrdinalIgnoreCase))
    ''' <summary>Die gemeinsame, offene Verbindung zur Einstellungsdatenbank (FBConnectToDatabase).</summary>
    Public FB_Tabellen As FirebirdSql.Data.FirebirdClient.FbConnection

    ''' <summary>Die Verbindung dieses Threads für die Funktionen des Moduls.</summary>
    <ThreadStatic()> Private FBThreadVerbindung As FirebirdSql.Data.FirebirdClient.FbConnection
    <ThreadStatic()> Private FBThreadVerbindungstext As String
    Private FBTabellenVerbindungstext As String = ""
    Private ReadOnly FBTabellenSperre As New Object
    Private Const FBStandardTabelle As String = "APPPARAMETER"
    Private ReadOnly FBParameterSpalten As String() = {"STRINGVALUE", "BOOLEANVALUE", "DATEVALUE", "DOUBLEVALUE", "INTEGERVALUE", "PASSWORDVALUE"}
    Private ReadOnly FBLeeresDatum As Date = #1/1/1900#

#Region "Verbindung"

    ''' <summary>
    ''' Öffnet die gemeinsame Verbindung FB_Tabellen mit dieser Verbindungszeichenfolge. Ist sie mit
    ''' derselben Zeichenfolge schon offen, bleibt sie, wie sie ist. Fehler werden protokolliert und
    ''' stehen in Meldung.
    ''' </summary>
    Public Sub FBConnectToDatabase(ByVal Verbindungstext As String)
        SyncLock FBTabellenSperre
            Try
                If FB_Tabellen IsNot Nothing AndAlso FB_Tabellen.State = ConnectionState.Open AndAlso FBTabellenVerbindungstext = Verbindungstext Then
                    Exit Sub
                End If
                FBVerbindungSchliessen(FB_Tabellen)
                FB_Tabellen = New FirebirdSql.Data.FirebirdClient.FbConnection(Verbindungstext)
                FB_Tabellen.Open()
                FBTabellenVerbindungstext = Verbindungstext
                FB_EXECUTE = False
            Catch ex As Exception
                Meldung = "Die Verbindung zur Datenbank kann nicht hergestellt werden: " & ex.Message
                Protokoll?.WriteErrorEntry("FBConnectToDatabase: " & Meldung)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Prüft die gemeinsame Verbindung und die Verbindung dieses Threads mit einer kleinen Abfrage
    ''' und baut sie bei Bedarf neu auf. False, wenn die Datenbank nicht erreichbar ist.
    ''' </summary>
    Public Function ReCheckFBConnection() As Boolean
        Dim Verbindungstext As String
        Try
            Verbindungstext = FBVerbindungszeichenfolge()
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("ReCheckFBConnection: " & ex.Message)
            Return False
        End Try

        SyncLock FBTabellenSperre
            If Not FBVerbindungLebt(FB_Tabellen) Then
                Protokoll?.WriteEntryProcedure("ReCheckFBConnection: Die Datenbankverbindung wird neu aufgebaut.", 10)
                FBTabellenVerbindungstext = ""
                FBConnectToDatabase(Verbindungstext)
                If Not FBVerbindungLebt(FB_Tabellen) Then Return False
            End If
        End SyncLock

        If Not FBVerbindungLebt(FBThreadVerbindung) Then
            FBVerbindungSchliessen(FBThreadVerbindung)
            FBThreadVerbindung = Nothing
            Try
                FBVerbindungHolen(Nothing)
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("ReCheckFBConnection: " & ex.Message)
                Return False
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Die Verbindung für einen Befehl: die übergebene FbConnection, sonst die (bei Bedarf neu
    ''' geöffnete) Verbindung dieses Threads. Wirft eine Ausnahme, wenn keine Verbindung möglich ist.
    ''' </summary>
    Private Function FBVerbindungHolen(ByVal Verbindung As Object) As FirebirdSql.Data.FirebirdClient.FbConnection
        Dim Vorgabe As FirebirdSql.Data.FirebirdClient.FbConnection = TryCast(Verbindung, FirebirdSql.Data.FirebirdClient.FbConnection)
        If Vorgabe IsNot Nothing Then
            If Vorgabe.State <> ConnectionState.Open Then Vorgabe.Open()
            Return Vorgabe
        End If

        Dim Verbindungstext As String = FBVerbindungszeichenfolge()
        If FBThreadVerbindung IsNot Nothing AndAlso FBThreadVerbindung.State = ConnectionState.Open AndAlso FBThreadVerbindungstext = Verbindungstext Then
            Return FBThreadVerbindung
        End If
        FBVerbindungSchliessen(FBThreadVerbindung)
        FBThreadVerbindung = Nothing
        Dim Neu As New FirebirdSql.Data.FirebirdClient.FbConnection(Verbindungstext)
        Neu.Open()
        FBThreadVerbindung = Neu
        FBThreadVerbindungstext = Verbindungstext

        ' Die gemeinsame Verbindung wird mit geöffnet, weil der übrige Code sie direkt benutzt.
        If FB_Tabellen Is Nothing OrElse FB_Tabellen.State <> ConnectionState.Open Then
            FBConnectToDatabase(Verbindungstext)
        End If
        Return Neu
    End Function

    ''' <summary>Die Verbindungszeichenfolge aus FBcsb; FBcsb wird beim ersten Bedarf aufgebaut.</summary>
    Private Function FBVerbindungszeichenfolge() As String
        If FBcsb Is Nothing Then FB_Database_Connectionstring()
        Return FBcsb.ToString
    End Function

    Private Function FBVerbindungLebt(ByVal Verbindung As FirebirdSql.Data.FirebirdClient.FbConnection) As Boolean
        If Verbindung Is Nothing OrElse Verbindung.State <> ConnectionState.Open Then Return False
        Try
            Using Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand("SELECT 1 FROM RDB$DATABASE", Verbindung)
                Befehl.ExecuteScalar()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub FBVerbindungSchliessen(ByVal Verbindung As FirebirdSql.Data.FirebirdClient.FbConnection)
        If Verbindung Is Nothing Then Exit Sub
        Try
            Verbindung.Close()
            Verbindung.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Führt einen Befehl aus; bricht die Verbindung dabei weg, wird sie einmal neu aufgebaut und der
    ''' Befehl wiederholt.
    ''' </summary>
    Private Function FBMitWiederholung(Of T)(ByVal Aktion As Func(Of FirebirdSql.Data.FirebirdClient.FbConnection, T), ByVal Verbindung As Object) As T
        Dim Con As FirebirdSql.Data.FirebirdClient.FbConnection = FBVerbindungHolen(Verbindung)
        Try
            Return Aktion(Con)
        Catch ex As FirebirdSql.Data.FirebirdClient.FbException When Verbindung Is Nothing AndAlso Not FBVerbindungLebt(Con)
            Protokoll?.WriteEntryProcedure("Datenbankverbindung unterbrochen - neuer Versuch: " & ex.Message, 10)
            FBVerbindungSchliessen(FBThreadVerbindung)
            FBThreadVerbindung = Nothing
            Return Aktion(FBVerbindungHolen(Nothing))
        End Try
    End Function

#End Region

#Region "Programmparameter"

    ''' <summary>
    ''' Liest einen Programmparameter. Fehlt er, kommt der leere Wert des Typs: "" (STRING,
    ''' PASSWORD), False, 01.01.1900, 0. Tabelle ist die Parametertabelle (APPPARAMETER).
    ''' </summary>
    Public Function FBGetProgrammParameter(ByVal Parametername As String, ByVal Typ As FBProgramParameterType, Optional ByVal Tabelle As String = FBStandardTabelle, Optional ByVal Verbindung As Object = Nothing) As Object
        Return FBParameterWert(FBProgrammParameterLesen(Parametername, Typ, Tabelle, Verbindung), Typ)
    End Function

    ''' <summary>
    ''' Wie FBGetProgrammParameter (Tabelle APPPARAMETER), aber über den Zwischenspeicher
    ''' FBHashProgrammParameter: jeder Parameter wird nur einmal gelesen, bis sein Eintrag entfernt
    ''' oder der Speicher geleert wird.
    ''' </summary>
    Public Function FBHashGetProgrammParameter(ByVal Parametername As String, ByVal Typ As FBProgramParameterType) As Object
        Dim Schluessel As String = If(Parametername, "").Trim
        If FBHashProgrammParameter.ContainsKey(Schluessel) Then
            Return FBParameterWert(FBHashProgrammParameter(Schluessel), Typ)
        End If
        Dim Wert As Object = FBGetProgrammParameter(Schluessel, Typ, FBStandardTabelle, Nothing)
        FBHashProgrammParameter(Schluessel) = Wert
        Return Wert
    End Function

    ''' <summary>
    ''' Schreibt einen Programmparameter (legt ihn an, wenn es ihn noch nicht gibt). Der Wert steht
    ''' in der Spalte seines Typs und, außer bei PASSWORD, als Text auch in STRINGVALUE, damit er
    ''' sich mit jedem Typ wieder lesen lässt. PASSWORD wird verschlüsselt in PASSWORDVALUE
    ''' gespeichert.
    ''' </summary>
    Public Sub FBSetProgrammParameter(ByVal Parametername As String, ByVal Typ As FBProgramParameterType, ByVal Wert As Object, Optional ByVal Tabelle As String = FBStandardTabelle, Optional ByVal Verbindung As Object = Nothing)
        Dim Name As String = If(Parametername, "").Trim.ToUpper
        If Name = "" Then Exit Sub
        Dim Tabellenname As String = FBBezeichner(Tabelle, FBStandardTabelle)
        Dim Spaltenwerte As New Dictionary(Of String, Object)
        For Each Spalte As String In FBParameterSpalten
            Spaltenwerte(Spalte) = DBNull.Value
        Next

        Dim Wertobjekt As Object = FBParameterWert(Wert, Typ)
        Select Case Typ
            Case FBProgramParameterType.PASSWORD
                Spaltenwerte("PASSWORDVALUE") = Text_Verschluesseln(FBKennwortSchluessel(Name), CStr(Wertobjekt), False)
            Case FBProgramParameterType.STRING
                Spaltenwerte("STRINGVALUE") = CStr(Wertobjekt)
            Case FBProgramParameterType.BOOLEAN
                Spaltenwerte("BOOLEANVALUE") = If(CBool(Wertobjekt), CShort(1), CShort(0))
                Spaltenwerte("STRINGVALUE") = FBWertAlsText(Wertobjekt)
            Case FBProgramParameterType.DATE
                Spaltenwerte("DATEVALUE") = CDate(Wertobjekt)
                Spaltenwerte("STRINGVALUE") = FBWertAlsText(Wertobjekt)
            Case FBProgramParameterType.DOUBLE
                Spaltenwerte("DOUBLEVALUE") = CDbl(Wertobjekt)
                Spaltenwerte("STRINGVALUE") = FBWertAlsText(Wertobjekt)
            Case FBProgramParameterType.INTEGER
                Spaltenwerte("INTEGERVALUE") = CInt(Wertobjekt)
                Spaltenwerte("STRINGVALUE") = FBWertAlsText(Wertobjekt)
        End Select

        Dim SQL As String = "UPDATE OR INSERT INTO " & Tabellenname & " (PARANAME, " & String.Join(", ", FBParameterSpalten) & ") VALUES (@PARANAME"
        For Each Spalte As String In FBParameterSpalten
            SQL &= ", @" & Spalte
        Next
        SQL &= ") MATCHING (PARANAME)"

        Try
            FBMitWiederholung(Of Integer)(
                Function(Con)
                    Using Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, Con)
                        Befehl.Parameters.AddWithValue("@PARANAME", Name)
                        For Each Spalte As String In FBParameterSpalten
                            Befehl.Parameters.AddWithValue("@" & Spalte, Spaltenwerte(Spalte))
                        Next
                        Return Befehl.ExecuteNonQuery()
                    End Using
                End Function, Verbindung)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBSetProgrammParameter(" & Name & "): " & ex.Message)
        End Try
        FBHashProgrammParameter.Remove(Name)
    End Sub

    ''' <summary>
    ''' Liest den gespeicherten Wert eines Parameters für diesen Typ, noch nicht in den Typ
    ''' umgewandelt. Nothing, wenn es den Parameter nicht gibt oder kein Wert gespeichert ist.
    ''' Fehlt der Wert in der Spalte des Typs, wird STRINGVALUE genommen (bei PASSWORD der
    ''' unverschlüsselte Text, falls er nicht zu entschlüsseln ist).
    ''' </summary>
    Friend Function FBProgrammParameterLesen(ByVal Parametername As String, ByVal Typ As FBProgramParameterType, Optional ByVal Tabelle As String = FBStandardTabelle, Optional ByVal Verbindung As Object = Nothing) As Object
        Dim Name As String = If(Parametername, "").Trim.ToUpper
        If Name = "" Then Return Nothing
        Dim Zeile As Dictionary(Of String, Object)
        Try
            Dim SQL As String = "SELECT * FROM " & FBBezeichner(Tabelle, FBStandardTabelle) & " WHERE UPPER(PARANAME) = @PARANAME"
            Zeile = FBMitWiederholung(Of Dictionary(Of String, Object))(
                Function(Con)
                    Using Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, Con)
                        Befehl.Parameters.AddWithValue("@PARANAME", Name)
                        Using Leser As FirebirdSql.Data.FirebirdClient.FbDataReader = Befehl.ExecuteReader()
                            If Not Leser.Read() Then Return Nothing
                            Dim Werte As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                            For i As Integer = 0 To Leser.FieldCount - 1
                                Werte(Leser.GetName(i).Trim) = Leser.GetValue(i)
                            Next
                            Return Werte
                        End Using
                    End Using
                End Function, Verbindung)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBGetProgrammParameter(" & Name & "): " & ex.Message)
            Return Nothing
        End Try
        If Zeile Is Nothing Then Return Nothing

        Dim Spaltenwert = Function(Spalte As String) As Object
                              If Zeile.ContainsKey(Spalte) AndAlso Not IsDBNull(Zeile(Spalte)) Then Return Zeile(Spalte)
                              Return Nothing
                          End Function
        Dim Text As Object = Spaltenwert("STRINGVALUE")

        If Typ = FBProgramParameterType.PASSWORD Then
            Dim Geheim As Object = Spaltenwert("PASSWORDVALUE")
            If Geheim Is Nothing OrElse CStr(Geheim) = "" Then Return Text
            Dim Klartext As String = Text_Entschluesseln(FBKennwortSchluessel(Name), CStr(Geheim), True)
            If Klartext = "" Then
                ' Nicht mit diesem Verfahren verschlüsselt: so verwenden, wie es steht.
                Protokoll?.WriteEntryProcedure("Das Kennwort " & Name & " ist nicht verschlüsselt gespeichert.", 10)
                Return CStr(Geheim)
            End If
            Return Klartext
        End If

        Dim Typwert As Object = Spaltenwert(Typ.ToString & "VALUE")
        If Typwert IsNot Nothing Then Return Typwert
        If Text IsNot Nothing Then Return Text
        ' Zuletzt ein Wert aus einer der anderen Spalten.
        For Each Spalte As String In FBParameterSpalten
            If Spalte <> "PASSWORDVALUE" AndAlso Spaltenwert(Spalte) IsNot Nothing Then Return Spaltenwert(Spalte)
        Next
        Return Nothing
    End Function

    ''' <summary>Der Schlüssel, mit dem das Kennwort eines Parameters verschlüsselt wird.</summary>
    Private Function FBKennwortSchluessel(ByVal Parametername As String) As String
        Return FBStandardTabelle & "." & Parametername.ToUpper
    End Function

    ''' <summary>Wandelt einen gelesenen oder zu schreibenden Wert in den Typ des Parameters.</summary>
    Friend Function FBParameterWert(ByVal Wert As Object, ByVal Typ As FBProgramParameterType) As Object
        If Wert Is Nothing OrElse IsDBNull(Wert) Then
            Select Case Typ
                Case FBProgramParameterType.BOOLEAN : Return False
                Case FBProgramParameterType.DATE : Return FBLeeresDatum
                Case FBProgramParameterType.DOUBLE : Return 0.0
                Case FBProgramParameterType.INTEGER : Return 0
                Case Else : Return ""
            End Select
        End If
        Select Case Typ
            Case FBProgramParameterType.BOOLEAN : Return FBAlsBoolean(Wert)
            Case FBProgramParameterType.DATE : Return FBAlsDatum(Wert)
            Case FBProgramParameterType.DOUBLE : Return FBAlsDouble(Wert)
            Case FBProgramParameterType.INTEGER
                Dim Zahl As Double = FBAlsDouble(Wert)
                If Zahl > Integer.MaxValue Then Return Integer.MaxValue
                If Zahl < Integer.MinValue Then Return Integer.MinValue
                Return CInt(Math.Round(Zahl))
            Case Else
                If TypeOf Wert Is Date Then Return FBWertAlsText(Wert)
                Return Wert.ToString
        End Select
    End Function

    Private Function FBAlsBoolean(ByVal Wert As Object) As Boolean
        If TypeOf Wert Is Boolean Then Return CBool(Wert)
        If TypeOf Wert Is String Then
            Dim Text As String = CStr(Wert).Trim.ToUpper
            Select Case Text
                Case "TRUE", "WAHR", "JA", "YES", "J", "Y", "X" : Return True
                Case "", "FALSE", "FALSCH", "NEIN", "NO", "N" : Return False
            End Select
            Dim Zahl As Double
            If Double.TryParse(Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Zahl) Then Return Zahl <> 0
            Return False
        End If
        If TypeOf Wert Is Date Then Return False
        Try
            Return Convert.ToDouble(Wert) <> 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function FBAlsDouble(ByVal Wert As Object) As Double
        If TypeOf Wert Is Boolean Then Return If(CBool(Wert), 1.0, 0.0)
        If TypeOf Wert Is String Then
            Dim Text As String = CStr(Wert).Trim
            Dim Zahl As Double
            If Text = "" Then Return 0.0
            If Double.TryParse(Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, Zahl) Then Return Zahl
            If Double.TryParse(Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, Zahl) Then Return Zahl
            If Double.TryParse(Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.GetCultureInfo("de-DE"), Zahl) Then Return Zahl
            Return 0.0
        End If
        If TypeOf Wert Is Date Then Return 0.0
        Try
            Return Convert.ToDouble(Wert)
        Catch ex As Exception
            Return 0.0
        End Try
    End Function

    Private Function FBAlsDatum(ByVal Wert As Object) As Date
        If TypeOf Wert Is Date Then Return CDate(Wert)
        Dim Text As String = Wert.ToString.Trim
        If Text = "" Then Return FBLeeresDatum
        Dim Formate As String() = {"dd.MM.yyyy HH:mm:ss", "dd.MM.yyyy H:mm:ss", "dd.MM.yyyy HH:mm", "dd.MM.yyyy",
                                   "yyyy-MM-dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd",
                                   "MM/dd/yyyy HH:mm:ss", "MM/dd/yyyy", "dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy"}
        Dim Datum As Date
        If Date.TryParseExact(Text, Formate, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, Datum) Then Return Datum
        If Date.TryParse(Text, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, Datum) Then Return Datum
        If Date.TryParse(Text, Globalization.CultureInfo.GetCultureInfo("de-DE"), Globalization.DateTimeStyles.AllowWhiteSpaces, Datum) Then Return Datum
        Return FBLeeresDatum
    End Function

    ''' <summary>Der Text, der für einen Wert in STRINGVALUE steht (kulturunabhängig).</summary>
    Private Function FBWertAlsText(ByVal Wert As Object) As String
        If Wert Is Nothing OrElse IsDBNull(Wert) Then Return ""
        If TypeOf Wert Is Date Then Return CDate(Wert).ToString("dd.MM.yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        If TypeOf Wert Is Boolean Then Return If(CBool(Wert), "True", "False")
        If TypeOf Wert Is Double Then Return CDbl(Wert).ToString("R", Globalization.CultureInfo.InvariantCulture)
        Return Convert.ToString(Wert, Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region

#Region "Befehle und Abfragen"

    ''' <summary>
    ''' Führt einen SQL-Befehl ohne Ergebnismenge aus. False bei einem Fehler; die Fehlermeldung steht
    ''' dann in strHinweis und im Protokoll.
    ''' </summary>
    Public Function FBExecuteSQLNonQuery(ByVal SQL As String, Optional ByVal Verbindung As Object = Nothing, Optional ByRef strHinweis As String = "") As Boolean
        strHinweis = ""
        If String.IsNullOrWhiteSpace(SQL) Then Return True
        Try
            FBMitWiederholung(Of Integer)(
                Function(Con)
                    Using Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, Con)
                        Return Befehl.ExecuteNonQuery()
                    End Using
                End Function, Verbindung)
            Return True
        Catch ex As Exception
            strHinweis = ex.Message
            Protokoll?.WriteErrorEntry("FBExecuteSQLNonQuery: " & ex.Message & vbNewLine & SQL)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Führt einen FbCommand mit Parametern aus. Hat er keine Verbindung, bekommt er die dieses
    ''' Threads.
    ''' </summary>
    Public Function FBExecuteQueryWithParameter(ByVal Befehl As FirebirdSql.Data.FirebirdClient.FbCommand, Optional ByVal Verbindung As Object = Nothing) As FBEQWP_Struktur
        Dim Ergebnis As New FBEQWP_Struktur With {.Result = False, .AnzahlZeilen = -1, .Fehlertext = ""}
        If Befehl Is Nothing Then
            Ergebnis.Fehlertext = "Kein Befehl übergeben."
            Return Ergebnis
        End If
        Try
            If Befehl.Connection Is Nothing OrElse Verbindung IsNot Nothing Then
                Befehl.Connection = FBVerbindungHolen(Verbindung)
            ElseIf Befehl.Connection.State <> ConnectionState.Open Then
                Befehl.Connection.Open()
            End If
            Ergebnis.AnzahlZeilen = Befehl.ExecuteNonQuery()
            Ergebnis.Result = True
        Catch ex As Exception
            Ergebnis.Fehlertext = ex.Message
            Protokoll?.WriteErrorEntry("FBExecuteQueryWithParameter: " & ex.Message & vbNewLine & Befehl.CommandText)
        End Try
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Liest das Ergebnis einer Abfrage als Tabelle Tabellenname in FBDataset (eine vorhandene
    ''' Tabelle gleichen Namens wird ersetzt). Mit leerem SQL wird die Standardabfrage des
    ''' Tabellencodes (mdlGlobal, FBDataAdapter_…) genommen, sonst SELECT * aus der Tabelle, dazu
    ''' Filter (WHERE) und Sortierung (ORDER BY). Die Tabelle bekommt den Primärschlüssel der
    ''' Datenbank (für Rows.Find). Bei einem Fehler bleibt eine leere Tabelle des Namens stehen.
    ''' </summary>
    Public Function FBFillDataset(ByVal Tabellenname As String, ByVal Tabellencode As Integer, ByVal Filter As String, ByVal SQL As String, Optional ByVal Sortierung As String = "", Optional ByVal Verbindung As Object = Nothing, Optional ByVal Parameterliste As Hashtable = Nothing) As Boolean
        Dim Abfrage As String = FBOhneSemikolon(If(SQL, ""))
        Dim Tabelle As New DataTable(Tabellenname)
        Dim Erfolg As Boolean = False
        Try
            If Abfrage = "" Then Abfrage = FBStandardabfrage(Tabellenname, Tabellencode, Filter, Sortierung)
            Tabelle = FBMitWiederholung(Of DataTable)(
                Function(Con)
                    Using Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, Con)
                        FBParameterSetzen(Befehl, Parameterliste)
                        Using Adapter As New FirebirdSql.Data.FirebirdClient.FbDataAdapter(Befehl)
                            Dim Neu As New DataTable(Tabellenname)
                            Adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                            Try
                                Adapter.Fill(Neu)
                            Catch ex As Exception
                                ' Schlüsselinformation nicht lesbar (z. B. bei Ausdrücken): ohne Schlüssel lesen.
                                ' Ein echter Fehler der Abfrage kommt beim zweiten Lesen wieder.
                                Neu = New DataTable(Tabellenname)
                                Adapter.MissingSchemaAction = MissingSchemaAction.Add
                                Adapter.Fill(Neu)
                            End Try
                            Return Neu
                        End Using
                    End Using
                End Function, Verbindung)
            Erfolg = True
        Catch ex As Exception
            Tabelle = New DataTable(Tabellenname)
            Meldung = "Fehler beim Lesen von " & Tabellenname & ": " & ex.Message
            Protokoll?.WriteErrorEntry("FBFillDataset(" & Tabellenname & ", " & Tabellencode.ToString & "): " & ex.Message & vbNewLine & Abfrage)
        End Try
        DatasetTabelleErsetzen(FBDataset, Tabellenname, Tabelle)
        Return Erfolg
    End Function

    ''' <summary>Die Abfrage zu einem Tabellencode, wenn der Aufrufer kein SQL mitgibt.</summary>
    Private Function FBStandardabfrage(ByVal Tabellenname As String, ByVal Tabellencode As Integer, ByVal Filter As String, ByVal Sortierung As String) As String
        Dim Abfrage As String
        Select Case Tabellencode
            Case FBDataAdapter_ShowTables
                Return "SELECT TRIM(RDB$RELATION_NAME) AS TABELLENNAME FROM RDB$RELATIONS WHERE COALESCE(RDB$SYSTEM_FLAG, 0) = 0 AND RDB$VIEW_BLR IS NULL ORDER BY 1"
            Case FBDataAdapter_FELDZUWEISUNGEN_Gesamt, FBDataAdapter_FELDZUWEISUNGEN
                Abfrage = "SELECT * FROM FELDZUWEISUNGEN"
                If String.IsNullOrWhiteSpace(Sortierung) Then Sortierung = "ZIELTABELLE, FELDNAME"
            Case FBDataAdapter_MEDIAQueueanzeige
                Abfrage = "SELECT * FROM FTPQUEUE"
                If String.IsNullOrWhiteSpace(Sortierung) Then Sortierung = "PRIO, CHANGETIME"
            Case Else
                Abfrage = "SELECT * FROM " & FBBezeichner(Tabellenname, "")
        End Select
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

    ''' <summary>
    ''' Entfernt im DataSet die Tabellen dieses Namens (ohne Beachtung der Groß-/Kleinschreibung)
    ''' und fügt, falls angegeben, die neue Tabelle hinzu.
    ''' </summary>
    Friend Sub DatasetTabelleErsetzen(ByVal Daten As DataSet, ByVal Tabellenname As String, ByVal Tabelle As DataTable)
        SyncLock Daten
            For i As Integer = Daten.Tables.Count - 1 To 0 Step -1
                If String.Equals(Daten.Tables(i).TableName, Tabellenname, StringComparison.OrdinalIgnoreCase) Then
                    Daten.Tables.RemoveAt(i)
                End If
            Next
            If Tabelle IsNot Nothing Then Daten.Tables.Add(Tabelle)
        End SyncLock
    End Sub

    Private Sub FBParameterSetzen(ByVal Befehl As FirebirdSql.Data.FirebirdClient.FbCommand, ByVal Parameterliste As Hashtable)
        If Parameterliste Is Nothing Then Exit Sub
        For Each Eintrag As DictionaryEntry In Parameterliste
            Dim Name As String = Eintrag.Key.ToString
            If Not Name.StartsWith("@") Then Name = "@" & Name
            Befehl.Parameters.AddWithValue(Name, If(Eintrag.Value, DBNull.Value))
        Next
    End Sub

    ''' <summary>Erster Wert der ersten Zeile; Nothing, wenn die Abfrage keine Zeile liefert.</summary>
    Private Function FBErsterWert(ByVal SQL As String, ByVal Verbindung As Object, Optional ByVal Parameterliste As Hashtable = Nothing) As Object
        Dim Abfrage As String = FBOhneSemikolon(SQL)
        Return FBMitWiederholung(Of Object)(
            Function(Con)
                Using Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, Con)
                    FBParameterSetzen(Befehl, Parameterliste)
                    Using Leser As FirebirdSql.Data.FirebirdClient.FbDataReader = Befehl.ExecuteReader(CommandBehavior.SingleRow)
                        If Leser.Read() AndAlso Leser.FieldCount > 0 Then Return Leser.GetValue(0)
                        Return Nothing
                    End Using
                End Using
            End Function, Verbindung)
    End Function

    ''' <summary>Erster Wert der Abfrage als Text; Vorgabe, wenn es keinen gibt oder ein Fehler auftritt.</summary>
    Public Function FBGetOneStringValue(ByVal SQL As String, ByVal Vorgabe As String, Optional ByVal Verbindung As Object = Nothing) As String
        Try
            Dim Wert As Object = FBErsterWert(SQL, Verbindung)
            If Wert Is Nothing OrElse IsDBNull(Wert) Then Return Vorgabe
            Return Wert.ToString
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBGetOneStringValue: " & ex.Message & vbNewLine & SQL)
            Return Vorgabe
        End Try
    End Function

    ''' <summary>Erster Wert der Abfrage als Zahl; Vorgabe, wenn es keinen gibt oder ein Fehler auftritt.</summary>
    Public Function FBGetOneIntegerValue(ByVal SQL As String, ByVal Vorgabe As Integer, Optional ByVal Verbindung As Object = Nothing) As Integer
        Try
            Dim Wert As Object = FBErsterWert(SQL, Verbindung)
            If Wert Is Nothing OrElse IsDBNull(Wert) Then Return Vorgabe
            Return CInt(FBParameterWert(Wert, FBProgramParameterType.INTEGER))
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBGetOneIntegerValue: " & ex.Message & vbNewLine & SQL)
            Return Vorgabe
        End Try
    End Function

    ''' <summary>
    ''' Die ID (erster Wert) der ersten Zeile: 0, wenn es keine Zeile gibt, -1 bei einem Fehler.
    ''' </summary>
    Public Function FBGetIDVALUE(ByVal SQL As String, Optional ByVal Verbindung As Object = Nothing) As Long
        Return FBGetLongVALUE(SQL, Verbindung)
    End Function

    ''' <summary>Erster Wert als Long: 0, wenn es keine Zeile gibt, -1 bei einem Fehler.</summary>
    Public Function FBGetLongVALUE(ByVal SQL As String, Optional ByVal Verbindung As Object = Nothing) As Long
        Try
            Dim Wert As Object = FBErsterWert(SQL, Verbindung)
            If Wert Is Nothing OrElse IsDBNull(Wert) Then Return 0
            Return CLng(Math.Round(FBAlsDouble(Wert)))
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBGetLongVALUE: " & ex.Message & vbNewLine & SQL)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Anzahl der Zeilen: ohne SQL die ganze Tabelle; SQL kann eine WHERE-Bedingung, eine eigene
    ''' SELECT COUNT-Abfrage oder eine beliebige SELECT-Abfrage sein, deren Zeilen gezählt werden.
    ''' -1 bei einem Fehler.
    ''' </summary>
    Public Function FBGetRecordcount(ByVal Tabellenname As String, Optional ByVal SQL As String = "", Optional ByVal Verbindung As Object = Nothing) As Integer
        Dim Abfrage As String = ""
        Try
            Abfrage = ZaehlAbfrage(FBBezeichner(Tabellenname, ""), FBOhneSemikolon(If(SQL, "")), "")
            Dim Wert As Object = FBErsterWert(Abfrage, Verbindung)
            If Wert Is Nothing OrElse IsDBNull(Wert) Then Return 0
            Return CInt(Wert)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBGetRecordcount(" & Tabellenname & "): " & ex.Message & vbNewLine & Abfrage)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Baut die Zählabfrage für FBGetRecordcount und MySQLGetRecordcount. Tabelle ist schon
    ''' geprüft und, falls nötig, gequotet.
    ''' </summary>
    Friend Function ZaehlAbfrage(ByVal Tabelle As String, ByVal SQL As String, ByVal Aliaszusatz As String) As String
        Dim s As String = SQL.Trim
        If s = "" Then Return "SELECT COUNT(*) FROM " & Tabelle
        If System.Text.RegularExpressions.Regex.IsMatch(s, "^select\s+count\s*\(", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Return s
        If s.StartsWith("select ", StringComparison.OrdinalIgnoreCase) OrElse s.StartsWith("select" & vbCrLf, StringComparison.OrdinalIgnoreCase) OrElse s.StartsWith("select" & vbLf, StringComparison.OrdinalIgnoreCase) Then
            Return "SELECT COUNT(*) FROM (" & s & ") " & Aliaszusatz & "ZAEHLUNG"
        End If
        If s.StartsWith("where ", StringComparison.OrdinalIgnoreCase) OrElse s.StartsWith("where" & vbCrLf, StringComparison.OrdinalIgnoreCase) Then
            Return "SELECT COUNT(*) FROM " & Tabelle & " " & s
        End If
        Return "SELECT COUNT(*) FROM " & Tabelle & " WHERE " & s
    End Function

    ''' <summary>Entfernt ein abschließendes Semikolon (und Leerraum) einer einzelnen Abfrage.</summary>
    Friend Function FBOhneSemikolon(ByVal SQL As String) As String
        Dim s As String = If(SQL, "").Trim
        While s.EndsWith(";")
            s = s.Substring(0, s.Length - 1).TrimEnd
        End While
        Return s
    End Function

    ''' <summary>
    ''' Ein Tabellen- oder Feldname für ein SQL (nur Buchstaben, Ziffern, _ und $). Leer ergibt die
    ''' Vorgabe; ein ungültiger Name wirft eine ArgumentException.
    ''' </summary>
    Private Function FBBezeichner(ByVal Name As String, ByVal Vorgabe As String) As String
        Dim n As String = If(Name, "").Trim
        If n = "" Then n = Vorgabe
        If Not System.Text.RegularExpressions.Regex.IsMatch(n, "^[A-Za-z][A-Za-z0-9_$]*$") Then
            Throw New ArgumentException("Ungültiger Name für die Datenbank: '" & n & "'")
        End If
        Return n
    End Function

#End Region

#Region "Tabellen, Felder, Indizes"

    Private Function FBSystemtabelleZaehlt(ByVal SQL As String, ByVal Parameter As Hashtable, ByVal Verbindung As Object, ByVal Aufrufer As String) As Boolean
        Try
            Dim Wert As Object = FBErsterWert(SQL, Verbindung, Parameter)
            Return Wert IsNot Nothing AndAlso Not IsDBNull(Wert) AndAlso CLng(Wert) > 0
        Catch ex As Exception
            Protokoll?.WriteErrorEntry(Aufrufer & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>True, wenn es die Tabelle (oder Sicht) gibt.</summary>
    Public Function FBExistsTable(ByVal Tabellenname As String, Optional ByVal Verbindung As Object = Nothing) As Boolean
        Dim p As New Hashtable From {{"@TABELLE", If(Tabellenname, "").Trim.ToUpper}}
        Return FBSystemtabelleZaehlt("SELECT COUNT(*) FROM RDB$RELATIONS WHERE TRIM(RDB$RELATION_NAME) = @TABELLE", p, Verbindung, "FBExistsTable")
    End Function

    ''' <summary>
    ''' True, wenn die Tabelle das Feld hat. Mit Grossschreibung (Standard) werden beide Namen wie
    ''' bei nicht gequoteten Firebird-Namen in Großbuchstaben verglichen.
    ''' </summary>
    Public Function FBExistsField(ByVal Tabellenname As String, ByVal Feldname As String, Optional ByVal Verbindung As Object = Nothing, Optional ByVal Grossschreibung As Boolean = True) As Boolean
        Dim t As String = If(Tabellenname, "").Trim
        Dim f As String = If(Feldname, "").Trim
        If Grossschreibung Then t = t.ToUpper : f = f.ToUpper
        Dim p As New Hashtable From {{"@TABELLE", t}, {"@FELD", f}}
        Return FBSystemtabelleZaehlt("SELECT COUNT(*) FROM RDB$RELATION_FIELDS WHERE TRIM(RDB$RELATION_NAME) = @TABELLE AND TRIM(RDB$FIELD_NAME) = @FELD", p, Verbindung, "FBExistsField")
    End Function

    ''' <summary>True, wenn die Tabelle einen Index dieses Namens hat.</summary>
    Public Function FBExistsIndex(ByVal Tabellenname As String, ByVal Indexname As String, Optional ByVal Verbindung As Object = Nothing) As Boolean
        Dim p As New Hashtable From {{"@TABELLE", If(Tabellenname, "").Trim.ToUpper}, {"@INDEX", If(Indexname, "").Trim.ToUpper}}
        Return FBSystemtabelleZaehlt("SELECT COUNT(*) FROM RDB$INDICES WHERE TRIM(RDB$RELATION_NAME) = @TABELLE AND TRIM(RDB$INDEX_NAME) = @INDEX", p, Verbindung, "FBExistsIndex")
    End Function

    ''' <summary>True, wenn die Tabelle einen Trigger dieses Namens hat.</summary>
    Public Function FBExistsTRIGGER(ByVal Tabellenname As String, ByVal Triggername As String, Optional ByVal Verbindung As Object = Nothing) As Boolean
        Dim p As New Hashtable From {{"@TABELLE", If(Tabellenname, "").Trim.ToUpper}, {"@TRIGGER", If(Triggername, "").Trim.ToUpper}}
        Return FBSystemtabelleZaehlt("SELECT COUNT(*) FROM RDB$TRIGGERS WHERE TRIM(RDB$RELATION_NAME) = @TABELLE AND TRIM(RDB$TRIGGER_NAME) = @TRIGGER", p, Verbindung, "FBExistsTRIGGER")
    End Function

    ''' <summary>
    ''' Legt eine Tabelle mit einem ganzzahligen Primärschlüssel IDFeld an, dazu den Generator
    ''' G&lt;Kürzel&gt;_ID und einen Trigger, der neuen Zeilen ohne ID den nächsten Wert gibt
    ''' (wie GSNA_ID bei SYNC_N_ARTIKEL).
    ''' </summary>
    Public Sub FBCreateTable(ByVal Tabellenname As String, ByVal Kuerzel As String, ByVal IDFeld As String, Optional ByVal Verbindung As Object = Nothing)
        Dim t As String, k As String, id As String
        Try
            t = FBBezeichner(Tabellenname, "").ToUpper
            k = FBBezeichner(Kuerzel, "").ToUpper
            id = FBBezeichner(IDFeld, "ID").ToUpper
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBCreateTable: " & ex.Message)
            Exit Sub
        End Try
        Dim Generator As String = FBNameKuerzen("G" & k & "_" & id)
        Dim Trigger As String = FBNameKuerzen("T" & k & "_BI")
        If Not FBExistsTable(t, Verbindung) Then
            FBExecuteSQLNonQuery("CREATE TABLE " & t & " (" & id & " INTEGER NOT NULL, CONSTRAINT " & FBNameKuerzen("PK_" & t) & " PRIMARY KEY (" & id & "))", Verbindung)
        End If
        If Not FBSystemtabelleZaehlt("SELECT COUNT(*) FROM RDB$GENERATORS WHERE TRIM(RDB$GENERATOR_NAME) = @GENERATOR", New Hashtable From {{"@GENERATOR", Generator}}, Verbindung, "FBCreateTable") Then
            FBExecuteSQLNonQuery("CREATE SEQUENCE " & Generator, Verbindung)
        End If
        If Not FBExistsTRIGGER(t, Trigger, Verbindung) Then
            FBExecuteSQLNonQuery("CREATE TRIGGER " & Trigger & " FOR " & t & " ACTIVE BEFORE INSERT POSITION 0 AS" & vbNewLine &
                                 "BEGIN" & vbNewLine &
                                 "  IF (NEW." & id & " IS NULL) THEN NEW." & id & " = NEXT VALUE FOR " & Generator & ";" & vbNewLine &
                                 "END", Verbindung)
        End If
    End Sub

    ''' <summary>
    ''' Fügt einer Tabelle ein Feld hinzu. Laenge gilt für TEXT (VARCHAR, ohne Angabe 255). Ohne
    ''' NullErlaubt bekommt das Feld einen leeren Standardwert und NOT NULL; Indexieren legt
    ''' zusätzlich einen Index auf das Feld. True, wenn das Feld angelegt wurde.
    ''' </summary>
    Public Function FBCreateTableField(ByVal Tabellenname As String, ByVal Feldname As String, ByVal Feldtyp As FBFeldtypen, ByVal NullErlaubt As Boolean, ByVal Laenge As Integer, ByVal Indexieren As Boolean, Optional ByVal Verbindung As Object = Nothing) As Boolean
        Dim t As String, f As String
        Try
            t = FBBezeichner(Tabellenname, "").ToUpper
            f = FBBezeichner(Feldname, "").ToUpper
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBCreateTableField: " & ex.Message)
            Return False
        End Try
        If FBExistsField(t, f, Verbindung, True) Then Return False

        Dim Typtext As String
        Dim Standard As String
        Select Case Feldtyp
            Case FBFeldtypen.TEXT
                Typtext = "VARCHAR(" & If(Laenge > 0, Math.Min(Laenge, 32765), 255).ToString & ")"
                Standard = "''"
            Case FBFeldtypen.SMALLINT : Typtext = "SMALLINT" : Standard = "0"
            Case FBFeldtypen.INTEGER : Typtext = "INTEGER" : Standard = "0"
            Case FBFeldtypen.DOUBLE : Typtext = "DOUBLE PRECISION" : Standard = "0"
            Case FBFeldtypen.DATE : Typtext = "DATE" : Standard = "'01.01.1900'"
            Case Else : Typtext = "TIMESTAMP" : Standard = "'01.01.1900 00:00:00'"
        End Select
        Dim SQL As String = "ALTER TABLE " & t & " ADD " & f & " " & Typtext
        If Not NullErlaubt Then SQL &= " DEFAULT " & Standard & " NOT NULL"
        If Not FBExecuteSQLNonQuery(SQL, Verbindung) Then Return False
        If Indexieren Then FBCreateTableFieldIndex(t, f, FBNameKuerzen("IDX_" & t & "_" & f), False, Verbindung)
        Return True
    End Function

    ''' <summary>Legt einen Index auf ein Feld an, falls es ihn noch nicht gibt.</summary>
    Public Sub FBCreateTableFieldIndex(ByVal Tabellenname As String, ByVal Feldname As String, ByVal Indexname As String, ByVal Eindeutig As Boolean, Optional ByVal Verbindung As Object = Nothing)
        Try
            Dim t As String = FBBezeichner(Tabellenname, "").ToUpper
            Dim f As String = FBBezeichner(Feldname, "").ToUpper
            Dim i As String = FBBezeichner(Indexname, "").ToUpper
            If FBExistsIndex(t, i, Verbindung) Then Exit Sub
            FBExecuteSQLNonQuery("CREATE " & If(Eindeutig, "UNIQUE ", "") & "INDEX " & i & " ON " & t & " (" & f & ")", Verbindung)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBCreateTableFieldIndex: " & ex.Message)
        End Try
    End Sub

    ''' <summary>Löscht alle Zeilen einer Tabelle.</summary>
    Public Sub FBDeleteTableContent(ByVal Tabellenname As String, Optional ByVal Verbindung As Object = Nothing)
        Try
            FBExecuteSQLNonQuery("DELETE FROM " & FBBezeichner(Tabellenname, ""), Verbindung)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBDeleteTableContent: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' INSERT oder UPDATE einer Zeile aus einer Hashtable Feldname -&gt; Wert (die Werte gehen als
    ''' Parameter in den Befehl). Bedingung ist der WHERE-Teil für UPDATE.
    ''' </summary>
    Public Sub FBSQL_UpdateOrInsert_Hash(ByVal Art As FBSQLUorI_ENUM, ByVal Tabellenname As String, ByVal Werte As Hashtable, ByVal Bedingung As String, Optional ByVal Verbindung As Object = Nothing)
        If Werte Is Nothing OrElse Werte.Count = 0 Then Exit Sub
        Dim SQL As String = ""
        Try
            Dim t As String = FBBezeichner(Tabellenname, "")
            Dim Felder As New List(Of String)
            Dim Parameter As New Hashtable
            Dim Nr As Integer = 0
            For Each Eintrag As DictionaryEntry In Werte
                Felder.Add(FBBezeichner(Eintrag.Key.ToString, ""))
                Parameter.Add("@P" & Nr.ToString, If(Eintrag.Value, DBNull.Value))
                Nr += 1
            Next
            If Art = FBSQLUorI_ENUM.INSERT Then
                Dim Platzhalter As New List(Of String)
                For i As Integer = 0 To Felder.Count - 1
                    Platzhalter.Add("@P" & i.ToString)
                Next
                SQL = "INSERT INTO " & t & " (" & String.Join(", ", Felder) & ") VALUES (" & String.Join(", ", Platzhalter) & ")"
            Else
                Dim Zuweisungen As New List(Of String)
                For i As Integer = 0 To Felder.Count - 1
                    Zuweisungen.Add(Felder(i) & " = @P" & i.ToString)
                Next
                SQL = "UPDATE " & t & " SET " & String.Join(", ", Zuweisungen)
                Dim b As String = FBOhneSemikolon(If(Bedingung, ""))
                If b <> "" Then
                    If Not b.StartsWith("where ", StringComparison.OrdinalIgnoreCase) Then b = "WHERE " & b
                    SQL &= " " & b
                End If
            End If
            FBMitWiederholung(Of Integer)(
                Function(Con)
                    Using Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, Con)
                        FBParameterSetzen(Befehl, Parameter)
                        Return Befehl.ExecuteNonQuery()
                    End Using
                End Function, Verbindung)
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("FBSQL_UpdateOrInsert_Hash: " & ex.Message & vbNewLine & SQL)
        End Try
    End Sub

    ''' <summary>Firebird 3 erlaubt Namen bis 31 Zeichen.</summary>
    Private Function FBNameKuerzen(ByVal Name As String) As String
        If Name.Length <= 31 Then Return Name
        Return Name.Substring(0, 31)
    End Function

#End Region

End Module
