' Provides program-wide helpers for the shop connector: shutting the program down, checking and
' rebuilding the MySQL connection to the OXID shop database, reading the shop version and shop
' IDs, and building the Firebird connection string for the local database. Mysql_CheckTableState
' uses a shared busy flag so that a second caller waits briefly instead of reconnecting at the
' same time, and on failure it rebuilds MySQLVerbindung from stored program parameters.
' Get_OX_Version and GetAllOxShopIds query MySQL through shared helpers, while
' FB_Database_Connectionstring fills the shared FBcsb. Results and messages pass through
' module-level state such as Meldung, OXIDVersionInteger and FBserver.
Option Explicit On
Option Strict Off

Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports PureComponents.EntrySet
Imports PureComponents.EntrySet.fncEntrySet

Imports combit.ListLabel19
Imports combit.ListLabel19.DataProviders
Imports FirebirdSql.Data.FirebirdClient
Imports PureComponents.ActionSet

Imports System.Security
Imports SautinSoft

Imports System.Drawing.Imaging
Imports System.IO.Compression
Imports Microsoft.VisualBasic.FileIO
Imports System.Web

Partial Module mdlShopConnectOXID

    Public WithEvents BGWShopcache_Leeren As New BackgroundWorker
    Public LL_Define_Fields_LastField As String
    ''' <summary>
    ''' Set while Mysql_CheckTableState runs; other calls poll it so that only one check or
    ''' reconnect is in progress at a time.
    ''' </summary>
    Public MySQL_CheckTableState_InBearbeitung As Boolean
    Public Sub Programm_Abbruch()

    End Sub

    ''' <summary>
    ''' Shuts the whole process down: the log is closed first, then the machine marker is released,
    ''' the COM object is cleaned up and the forms are closed before End stops the program at once.
    ''' </summary>
    Public Sub Programm_beenden()
        If Protokollfunktion = True Then
            Protokoll.WriteEntry("Das Programm wurde beendet.", 999)
            Protokoll.Close()
        End If

        Try
            ' Clears the stored ComputerName only when it names this machine, so a marker written
            ' by another computer stays in place; any failure while reading or writing is ignored
            ' so shutdown always continues.
            If FBGetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.ToUpper = My.Computer.Name.ToUpper Then FBSetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)

        Catch ex As Exception

        End Try

        Call BPAPP_ComObject_loeschen(True)

        FrmLogin.Close()
        FrmSplashScreen.Close()

        End
    End Sub

    ''' <summary>
    ''' Returns True when the MySQL connection answers a ping or could be rebuilt, and False
    ''' otherwise; the outcome text is left in Meldung and written to the log.
    ''' </summary>
    Public Function Mysql_CheckTableState() As Boolean
        Dim myTimer As Int32
        Dim myVerbindung As Boolean
        Dim myVersuche As Int32
        Dim SSHVerwenden As Boolean
        Dim myFehler As Boolean
        Dim strDB As String
        Dim strIP As String
        Dim strUser As String
        Dim strPW As String
        Dim myPort As Int32

        myTimer = 0
        ' Waits at most about one second (100 steps of 10 ms) for a running check to finish; if it
        ' is still busy, this call returns False without touching the connection or the flag.
        Do While (MySQL_CheckTableState_InBearbeitung = True) And myTimer < 100
            System.Threading.Thread.Sleep(10)
            myTimer += 1
        Loop

        If myTimer = 100 Then
            MySQL_CheckTableState = False
            Exit Function
        End If

        MySQL_CheckTableState_InBearbeitung = True
        ' Each pass looks at the connection state: Open is pinged, Connecting waits 10 ms and
        ' looks again, and a missing or any other state counts as a failure.
        While True
            myVersuche = 0

            If Not IsNothing(MySQLVerbindung) Then
                Meldung = ""
                If MySQLVerbindung.State = ConnectionState.Open Then
                    Do
                        Try
                            myVerbindung = MySQLVerbindung.Ping
                            ' Only a ping that returns counts as an attempt, so an open connection
                            ' gets up to five pings 10 ms apart before it is treated as broken;
                            ' the first successful ping ends the check with no error.
                            myVersuche += 1
                        Catch ex As Exception
                            myVerbindung = False
                        End Try

                        If Not myVerbindung And myVersuche < 5 Then
                            System.Threading.Thread.Sleep(10)
                        Else
                            If Not myVerbindung Then
                                myFehler = True
                            Else
                                myFehler = False
                            End If
                            Exit While
                        End If

                    Loop Until MySQLVerbindung.State = ConnectionState.Closed

                ElseIf MySQLVerbindung.State = ConnectionState.Connecting Then
                    System.Threading.Thread.Sleep(10)
                    Protokoll.WriteEntry("Die MySQL Verbindung wird aktuell hergestellt - kurze Pause, dann wird erneut geprüft, ob sie hergestellt wurde.", 999)
                Else
                    myFehler = True
                    Exit While
                End If
            Else
                myFehler = True
                Exit While
            End If
        End While

        If myFehler = False Then
            MySQL_CheckTableState = True
        Else
            ' Failure path: the old connection is closed, disposed and dropped in separate Try
            ' blocks, so an error in one step does not stop the next, and then a new connection
            ' object is built.
            SSHVerwenden = FBHashGetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN)
            Try
                If Not IsNothing(MySQLVerbindung) Then
                    If MySQLVerbindung.State <> ConnectionState.Closed Then MySQLVerbindung.Close()
                End If
            Catch ex As Exception

            End Try

            Try
                If Not IsNothing(MySQLVerbindung) Then
                    MySQLVerbindung.Dispose()
                End If
            Catch ex As Exception

            End Try

            Try
                If Not IsNothing(MySQLVerbindung) Then
                    MySQLVerbindung = Nothing
                End If
            Catch ex As Exception

            End Try

            Try
                MySQLVerbindung = New MySql.Data.MySqlClient.MySqlConnection
            Catch ex As Exception

            End Try


            strDB = FBHashGetProgrammParameter("MySQLDatabase", FBProgramParameterType.STRING)
            strIP = FBHashGetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING)
            strUser = FBHashGetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING)
            strPW = FBHashGetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD)
            ' The port is read as a string parameter and converted implicitly to Int32 under
            ' Option Strict Off; a value that is not a number raises an exception here.
            myPort = FBHashGetProgrammParameter("MySQLPort", FBProgramParameterType.STRING)

            Mysqlcsb = New MySql.Data.MySqlClient.MySqlConnectionStringBuilder
            Mysqlcsb.Database = strDB
            Mysqlcsb.Server = strIP
            Mysqlcsb.UserID = strUser
            Mysqlcsb.Password = strPW
            Mysqlcsb.Port = myPort
            Mysqlcsb.CharacterSet = "utf8"
            ' The log line shows database, server, user and port but leaves out the password.
            Meldung = "MySQL Verbindung herstellen mit: " & strDB & "-" & strIP & "-" & strUser & "-" & myPort.ToString
            Protokoll.WriteEntryProcedure(Meldung, 999)

            ' MySQLConnectToDatabase is read as returning an empty string on success and error
            ' text otherwise, and the result is set from that.
            Meldung = MySQLConnectToDatabase(Mysqlcsb, SSHVerwenden)
            If Meldung <> "" Then
                Mysql_CheckTableState = False
                Meldung = "Neues Verbinden hat nicht geklappt." & ControlChars.NewLine & Meldung
                Protokoll.WriteEntryProcedure(Meldung, 999)
                Application.DoEvents()
            Else
                Mysql_CheckTableState = True
                Meldung = "Neues Verbinden zur MySQL Datenbank hat geklappt."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                Application.DoEvents()
            End If
        End If
        ' The busy flag is reset on both the success and the reconnect path; the early timeout
        ' exit never set it, so it does not reset it.
        MySQL_CheckTableState_InBearbeitung = False
    End Function

    Public Sub Get_OX_Version()
        Dim strKey As String
        Dim myVersion As Int32
        Dim strVersion As String

        ' A version above 400 means it was already read successfully, so the query runs only until
        ' a usable version is known.
        If OXIDVersionInteger > 400 Then Exit Sub

        strKey = MySQLGetStringVALUE("select oxversion from oxshops limit 1;")
        Try
            ' A version string that StripAlpha cannot turn into a number falls back to 400, which
            ' the checks below treat as unreadable.
            myVersion = StripAlpha(strKey)
        Catch ex As Exception
            myVersion = 400
        End Try
        ' Short numbers are scaled into the hundreds: 6 becomes 600 and 47 becomes 470; 1 or 10
        ' both reach 100 and are then mapped to 400.
        If myVersion < 10 Then myVersion *= 100
        If myVersion < 100 Then myVersion *= 10
        If myVersion = 100 Then myVersion = 400

        Protokoll.WriteEntryProcedure(myVersion.ToString & ", " & strKey, 999)

        OXIDVersionInteger = myVersion
        OXIDversionString = strKey

        strVersion = FBGetProgrammParameter("OXIDVERSION", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' When the shop reports a version other than the stored one, the user is warned that field
        ' mappings must be re-read, and the new version string is stored so the warning appears
        ' only once per change.
        If strVersion <> OXIDversionString And OXIDversionString <> "" Then
            Meldung = "Die bisherige Version vom OXID war: " & strVersion & ControlChars.NewLine
            Meldung &= "Die neue Version ist die: " & OXIDversionString & ControlChars.NewLine
            Meldung &= "Bei den Feldzuweisungen müssen die Zielfelder neu eingelesen und gegebenenfalls neu zugewiesen werden!"
            Protokoll.WriteErrorEntry(Meldung)

            MessageBox.Show(Meldung)
            FBSetProgrammParameter("OXIDVERSION", FBProgramParameterType.STRING, OXIDversionString, "APPPARAMETER", Nothing)
        End If

        ' A version of 400 or less is logged as an error but still kept in OXIDVersionInteger, so
        ' the next call queries again.
        If myVersion <= 400 Then
            Protokoll.WriteErrorEntry("Die OXID Version kann nicht ausgelesen werden - das kann zu Problemen im Programm führen. Es wird in der Tabelle oxshops der Wert OXVersion vom ersten Datensatz abgefragt.")
        End If
    End Sub

    ''' <summary>
    ''' Returns the distinct shop IDs from oxshops; if the table could not be loaded, the set holds
    ''' only shop 1.
    ''' </summary>
    Public Function GetAllOxShopIds() As HashSet(Of Int32)
        Dim strSQL As String
        Dim myRow As DataRow
        Dim myHashSet As New HashSet(Of Int32)

        strSQL = "Select OXID from oxshops;"
        Call MySQLFillDataset("oxshops", evTableAktion.Oeffnen, "", strSQL, "")
        If IsNothing(MySQLDataset.Tables("oxshops")) Then
            myHashSet.Add(1)
        Else
            For Each myRow In MySQLDataset.Tables("oxshops").Rows
                ' CInt throws if an oxid value is not numeric, and the HashSet drops duplicate
                ' IDs.
                myHashSet.Add(CInt(myRow.Item("oxid")))
            Next
        End If

        GetAllOxShopIds = myHashSet
    End Function

    ''' <summary>
    ''' Builds FBcsb: with no INI file or no FBServer entry it points to the embedded database file,
    ''' otherwise to the named server and alias.
    ''' </summary>
    Public Sub FB_Database_Connectionstring()
        Dim myINIDatei As String
        Dim myINI As INIAccess
        Dim myType As String
        Dim strFBDatabase As String

        FBcsb = New FbConnectionStringBuilder
        myINIDatei = ShopConnectOXID.mdlAllgemein.CommonAppDataFolder & "\Datenbank\ShopConnectOXID.INI"

        myType = ""
        strFBDatabase = ""

        If Not File.Exists(myINIDatei) Then
            myType = "EMBEDDED"
            Protokoll.WriteEntryProcedure("Datenbankzugriff erfolgt über Embedded Database", 999)
        Else
            myINI = New INIAccess
            FBserver = myINI.INIRead(myINIDatei, "Database", "FBServer", "")
            strFBDatabase = myINI.INIRead(myINIDatei, "Database", "DATABASEALIAS", "")

            If FBserver = "" Then
                myType = "EMBEDDED"
                Protokoll.WriteEntryProcedure("Ini Datei gefunden - aber kein Datenbankserver hinterlegt. Datenbankzugriff erfolgt über Embedded Database", 999)
            Else
                FBserver = FBserver.Trim

                Try
                    ' The ping uses a 250 ms timeout and only triggers a warning dialog that
                    ' closes itself after 30 seconds; server mode is chosen even when the server
                    ' cannot be reached.
                    If Not My.Computer.Network.Ping(FBserver, 250) Then
                        Meldung = "Der FBSERVER: " & FBserver & " kann nicht angepingt werden - evtl. besteht kein Zugriff auf den Rechner." & ControlChars.NewLine &
                             "Prüfen Sie die INI Datei."
                        Protokoll.WriteErrorEntry("FB_Database_Connectionstring: " & Meldung)
                        FrmMessageboxTimer.Messageboxmeldung = Meldung
                        FrmMessageboxTimer.MessageboxTitel = "FBServer evtl. nicht erreichbar."
                        FrmMessageboxTimer.Bild = FrmMessageboxTimer.BildEnum.Ausrufezeichen
                        FrmMessageboxTimer.MessageboxCloseTime = 30
                        Call FrmMessageboxTimer.ShowDialog()
                    End If
                Catch ex As Exception
                    Meldung = "Der FBSERVER: " & FBserver & " kann nicht angepingt werden - evtl. besteht kein Zugriff auf den Rechner." & ControlChars.NewLine &
                         "Prüfen Sie die INI Datei." & ex.Message

                    Protokoll.WriteErrorEntry("FB_Database_Connectionstring: " & Meldung)
                    FrmMessageboxTimer.Messageboxmeldung = Meldung
                    FrmMessageboxTimer.MessageboxTitel = "FBServer evtl. nicht erreichbar."
                    FrmMessageboxTimer.Bild = FrmMessageboxTimer.BildEnum.Ausrufezeichen
                    FrmMessageboxTimer.MessageboxCloseTime = 30
                    Call FrmMessageboxTimer.ShowDialog()
                End Try

                myType = "SERVER"
            End If
        End If

        If myType = "SERVER" Then
            If strFBDatabase = "" Then
                ' A server entry without DATABASEALIAS falls back to the alias ShopConnectOXID.
                strFBDatabase = "ShopConnectOXID"
            End If

            FBcsb.Database = strFBDatabase
            FBcsb.ServerType = FbServerType.Default
            FBcsb.DataSource = FBserver
            ' Pooling is off, so the pool sizes set next have no effect unless pooling is turned
            ' on.
            FBcsb.Pooling = False
            FBcsb.MinPoolSize = 0
            FBcsb.MaxPoolSize = 50
            Meldung = "Datenbankserver: " & FBserver & " - Alias: " & strFBDatabase
            Protokoll.WriteEntryProcedure(Meldung, 999)
        Else
            FBcsb.Database = ShopConnectOXID.mdlAllgemein.CommonAppDataFolder & "\Datenbank\SHOPCONNECTOXID.FDB"
            FBcsb.ServerType = FbServerType.Embedded
            FBcsb.Pooling = False
            Meldung = "Embedded Datenbank wird verwendet."
            Protokoll.WriteEntryProcedure(Meldung, 999)
        End If

        ' The database user comes from the INI file; without one, the Firebird default account.
        FBcsb.UserID = New INIAccess().INIRead(myINIDatei, "Database", "FBUser", "SYSDBA")
        FBcsb.Password = New INIAccess().INIRead(myINIDatei, "Database", "FBPassword", "masterkey")
        ' Dialect 3, charset NONE and port 3050 are set for both server and embedded mode.
        FBcsb.Dialect = 3
        FBcsb.Charset = "NONE"
        FBcsb.Port = 3050
        FBcsb.Role = ""
        FBcsb.ConnectionLifeTime = 30

    End Sub


End Module
