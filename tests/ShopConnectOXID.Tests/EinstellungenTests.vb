Imports System.IO
Imports FirebirdSql.Data.FirebirdClient

' The settings database. Each settings page keeps what was typed across a restart (the
' page is created as the navigator does, its controls set, closed - which saves - and created
' again), the maintenance jobs on "Zeiten" and the page "FBSql". All of it runs on a database
' made fresh from src/Datenbank/ShopConnectOXID.sql, as start.sh makes it, with the program's
' own server mode (INI file); the shop database is the MariaDB of start.sh.

''' <summary>A settings database made from the schema script for the tests of EinstellungenTests.</summary>
Public Class EinstellungenDatenbank
    Implements IDisposable

    ''' <summary>
    ''' Each fixture gets its own database file: 12 hex characters of a new GUID make the name
    ''' unique, and the same path goes into the INI as DATABASEALIAS and is dropped again in
    ''' Dispose.
    ''' </summary>
    Public ReadOnly Datei As String = "/var/lib/firebird/3.0/data/sco-test-einst-" & Guid.NewGuid().ToString("N").Substring(0, 12) & ".fdb"
    ''' <summary>
    ''' The connection string that was active before the fixture existed; Dispose rebuilds FBcsb
    ''' from it and reconnects to it.
    ''' </summary>
    Private ReadOnly BisherigeVerbindung As String
    ''' <summary>
    ''' A temporary folder that holds only the INI file for this fixture; Dispose deletes it
    ''' together with its contents.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "sco-einst-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The order matters: the old connection is remembered first, then the INI is written and read,
    ''' and only then is the database created and connected from the FBcsb that reading the INI
    ''' produced.
    ''' </summary>
    Public Sub New()
        TestUmgebung.BP_vorbereiten()
        ' This is read before FB_Database_Connectionstring runs, because every later step uses
        ' FBcsb for the new test database.
        BisherigeVerbindung = FBcsb.ToString

        ' The INI file as start.sh writes it, read by the program's own FB_Database_Connectionstring.
        Directory.CreateDirectory(Path.Combine(Ordner, "Datenbank"))
        ' Lines are joined with vbLf, giving a [Database] section with the server and the file
        ' path as alias.
        File.WriteAllText(Path.Combine(Ordner, "Datenbank", "ShopConnectOXID.INI"),
                          "[Database]" & vbLf & "FBServer=localhost" & vbLf & "DATABASEALIAS=" & Datei & vbLf)
        ' The data folder is switched only for the one call that reads the INI, and is set back at
        ' once so the rest of the tests use the normal data folder.
        mdlAllgemein.CommonAppDataFolder = Ordner
        FB_Database_Connectionstring()
        mdlAllgemein.CommonAppDataFolder = TestUmgebung.DatenOrdner

        TestUmgebung.Datenbank_aus_Schema_anlegen(FBcsb.ToString)
        FBConnectToDatabase(FBcsb.ToString)
        Assert.True(ReCheckFBConnection(), "Firebird: " & mdlAllgemein.Meldung)
        ' The parameter cache is emptied so no value read from the previous database is served for
        ' the new one.
        FBHashProgrammParameter.Clear()

        ' The page "OXID MySQL" pointing at MariaDB (the port is the schema's default).
        FBSetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
        ' These rows are written before the cache is cleared again, so the MySQL settings the
        ' pages and Mysql_CheckTableState read come from this database.
        FBSetProgrammParameter("MySQLDataBase", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        FBHashProgrammParameter.Clear()
        ' A fresh Form is only created when none exists yet or the previous one has been disposed.
        If IsNothing(AnzeigeFormular) OrElse AnzeigeFormular.IsDisposed Then AnzeigeFormular = New Form
    End Sub

    ''' <summary>
    ''' Cleanup runs in reverse order: this thread is moved back to the old database before the test
    ''' database is dropped, because dropping fails while attachments to it remain.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The test database's connection string is kept before FBcsb is replaced, since it is
        ' needed for ending attachments and dropping the file.
        Dim Neu As String = FBcsb.ToString
        FBcsb = New FbConnectionStringBuilder(BisherigeVerbindung)
        FBConnectToDatabase(BisherigeVerbindung)
        ReCheckFBConnection()
        ' The first call on this thread replaces its connection to the test database.
        FBGetProgrammParameter("MYSQLPORT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        ' Values cached from the test database would otherwise be returned for the restored one.
        FBHashProgrammParameter.Clear()
        ' Any failure in this part is swallowed, so a database file or folder may be left behind
        ' without failing the test run.
        Try
            ' Connections that other test threads still hold (each thread has its own) are ended;
            ' those threads connect anew to the restored database when they next need one.
            Using Verbindung As New FbConnection(Neu)
                Verbindung.Open()
                ' In Firebird, deleting rows from MON$ATTACHMENTS ends those connections;
                ' CURRENT_CONNECTION is excluded so the connection running this statement survives
                ' until the Using ends.
                Using Befehl As New FbCommand("DELETE FROM MON$ATTACHMENTS WHERE MON$ATTACHMENT_ID <> CURRENT_CONNECTION", Verbindung)
                    Befehl.ExecuteNonQuery()
                End Using
            End Using
            ' Pooled connections still count as attachments, so the pools are cleared before
            ' DropDatabase, which would otherwise find the file in use.
            FbConnection.ClearAllPools()
            FbConnection.DropDatabase(Neu)
            ' Recursive delete of the temporary folder with the INI written by the constructor.
            Directory.Delete(Ordner, True)
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>
''' IClassFixture makes xUnit build one EinstellungenDatenbank for all tests of this class and
''' dispose it after the last one, so every test shares one database and must remove the rows it
''' adds.
''' </summary>
Public Class EinstellungenTests
    Implements IClassFixture(Of EinstellungenDatenbank)

    ''' <summary>
    ''' Runs before each test; clearing the cache makes every test read parameters from the database
    ''' and not values cached by an earlier test.
    ''' </summary>
    Public Sub New(ByVal Datenbank As EinstellungenDatenbank)
        TestUmgebung.Einstellungen_vorbereiten()
        FBHashProgrammParameter.Clear()
    End Sub

#Region "Hilfen"

    ''' <summary>Creates and shows a page as the settings navigator does (Load, then Shown).</summary>
    Private Shared Function Oeffnen(Of T As {Form, New})() As T
        ' The New constraint allows the parameterless construction; Show raises Load and then
        ' Shown, as in the navigator.
        Dim Seite As New T
        Seite.Show()
        ' The short wait lets what Show started finish before the test touches the page's
        ' controls.
        Warten(150)
        Return Seite
    End Function

    ''' <summary>Closes a page as the navigator does when another page is chosen (FormClosing saves).</summary>
    Private Shared Sub Schliessen(ByVal Seite As Form)
        ' Close raises FormClosing, where the page saves; DoEvents runs pending messages, and
        ' Dispose ensures the next Oeffnen builds a new instance that has to load everything from
        ' the database.
        Seite.Close()
        Application.DoEvents()
        Seite.Dispose()
    End Sub

    ''' <summary>
    ''' The table is always APPPARAMETER; the name is matched regardless of case, as the lower-case
    ''' "testtext" read in the parameter test shows.
    ''' </summary>
    Private Shared Function Parameter(ByVal Name As String, ByVal Typ As FBProgramParameterType) As Object
        Return FBGetProgrammParameter(Name, Typ, "APPPARAMETER", Nothing)
    End Function

    Private Shared Function Wert(ByVal SQL As String, ByVal ParamArray Werte As Object()) As Object
        Using Verbindung As New FbConnection(FBcsb.ToString)
            Verbindung.Open()
            Using Befehl As New FbCommand(SQL, Verbindung)
                For i As Integer = 0 To Werte.Length - 1
                    Befehl.Parameters.AddWithValue("@P" & i.ToString, Werte(i))
                Next
                Return Befehl.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Same binding as Wert, for statements without a result; the connection is opened and closed
    ''' per call.
    ''' </summary>
    Private Shared Sub Ausfuehren(ByVal SQL As String, ByVal ParamArray Werte As Object())
        Using Verbindung As New FbConnection(FBcsb.ToString)
            Verbindung.Open()
            Using Befehl As New FbCommand(SQL, Verbindung)
                For i As Integer = 0 To Werte.Length - 1
                    Befehl.Parameters.AddWithValue("@P" & i.ToString, Werte(i))
                Next
                Befehl.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Runs Aktion and answers each message box it opens with the button Antwort.</summary>
    Private Shared Function Antworten(ByVal Aktion As Action, ByVal Antwort As DialogResult) As List(Of String)
        ' A WinForms Timer ticks on the UI thread, including inside the modal loop of a message
        ' box, so Aktion can block on the box while the tick answers it; the returned list has one
        ' text per box, which lets Assert.Single check that exactly one appeared.
        Dim Texte As New List(Of String)
        Dim Uhr As New Timer With {.Interval = 150}
        AddHandler Uhr.Tick, Sub()
                                 ' The open forms are copied into a list first, because answering
                                 ' a box closes it and changes Application.OpenForms during the
                                 ' loop.
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If Not f.Modal Then Continue For
                                     ' The private field msgbox_text is read by reflection when
                                     ' the form's type has it; otherwise the window caption is
                                     ' recorded.
                                     Dim Feld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                     Texte.Add(If(IsNothing(Feld), f.Text, CStr(Feld.GetValue(f))))
                                     ' Setting DialogResult on a modal form ends its ShowDialog
                                     ' with that result.
                                     f.DialogResult = Antwort
                                 Next
                             End Sub
        Uhr.Start()
        Try
            Aktion()
        Finally
            ' Stopping in Finally ensures no later tick answers dialogs of another test, even when
            ' Aktion throws.
            Uhr.Stop()
            Uhr.Dispose()
        End Try
        Return Texte
    End Function

    ''' <summary>The entry of a selection-field combo whose key (text before " - ") is Schluessel.</summary>
    Private Shared Function Eintrag(ByVal Auswahl As ComboBox, ByVal Schluessel As String) As Integer
        For i As Integer = 0 To Auswahl.Items.Count - 1
            If Auswahl.Items(i).ToString.StartsWith(Schluessel & " - ") Then Return i
        Next
        Throw New InvalidOperationException(Schluessel & " fehlt in " & Auswahl.Name)
    End Function

#End Region

#Region "Datenbank"

    <Fact>
    Public Sub Neue_Datenbank_hat_Tabellen_Generatoren_und_Vorbelegungen()
        ' Every table listed here must exist in a database made from the schema script.
        For Each Tabelle As String In {"APPPARAMETER", "FELDZUWEISUNGEN", "SYNC_N_ARTIKEL", "SYNC_N_ARTIKELKATEGORIEN", "SYNC_N_HERSTELLER",
                                       "SYNC_O_ARTICLES", "SYNC_O_CATEGORIES", "SYNC_O_MANUFACTURERS", "SYNC_FTPFILES", "USER_DUBLETTE", "ABLAUFBESTELLSTATUS"}
            Assert.True(FBExistsTable(Tabelle), Tabelle)
        Next
        ' New rows get their ID from the trigger; the generators the program restarts exist.
        Ausfuehren("INSERT INTO USER_DUBLETTE (OXID_USER, BPADRNR) VALUES (@P0, @P1)", "u1", "10001")
        Assert.True(CLng(Wert("SELECT ID FROM USER_DUBLETTE WHERE OXID_USER = @P0", "u1")) > 0)
        ' The row is removed again because the database is shared by all tests of the class.
        Ausfuehren("DELETE FROM USER_DUBLETTE")
        For Each Generator As String In {"GSNA_ID", "GSNAK_ID", "GEN_SYNC_O_ARTICLES_ID", "GEN_SYNC_O_CATEGORIES_ID", "GEN_SYNC_O_MANUFACTURERS_ID"}
            ' FBExecuteSQLNonQuery is asserted to return True for each restart, so a missing
            ' generator fails with its name.
            Assert.True(FBExecuteSQLNonQuery("ALTER SEQUENCE " & Generator & " RESTART WITH 1;"), Generator)
        Next
        ' The rows the pages only read and change, and the port the shop connection needs.
        Assert.Equal("True", GetFeldzuweisung("allgemein", "adresse_upload_bedingung", -100, Nothing))
        ' The schema seeds 40 rows of price group A for oxprice2article.
        Assert.Equal(40, FBGetRecordcount("FELDZUWEISUNGEN", "ZIELTABELLE = 'oxprice2article' AND PRICEGROUP = 'A'"))
        Assert.Equal(1, FBGetRecordcount("FELDZUWEISUNGEN", "FELDNAME = 'artikreferenzuebernehmen'"))
        ' The port is not set by the fixture, so 3306 comes from the schema, read back as INTEGER.
        Assert.Equal(3306, CInt(Parameter("MySQLPort", FBProgramParameterType.INTEGER)))
    End Sub

    <Fact>
    Public Sub Parameter_jedes_Typs_und_Kennwort_verschluesselt()
        ' The apostrophe checks that the value survives quoting on write and read.
        FBSetProgrammParameter("TestText", FBProgramParameterType.STRING, "a'b", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("TestZahl", FBProgramParameterType.DOUBLE, 2.75, "APPPARAMETER", Nothing)
        ' VB date literals are month first: 4 March 2021, 05:06:07.
        FBSetProgrammParameter("TestDatum", FBProgramParameterType.DATE, #3/4/2021 5:06:07 AM#, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("TestKennwort", FBProgramParameterType.PASSWORD, "geheim", "APPPARAMETER", Nothing)
        Assert.Equal("a'b", Parameter("testtext", FBProgramParameterType.STRING))
        Assert.Equal(2.75, CDbl(Parameter("TestZahl", FBProgramParameterType.DOUBLE)))
        ' Numbers saved by a spin box are read as INTEGER by other code (rounded).
        Assert.Equal(3, CInt(Parameter("TestZahl", FBProgramParameterType.INTEGER)))
        Assert.Equal(#3/4/2021 5:06:07 AM#, CDate(Parameter("TestDatum", FBProgramParameterType.DATE)))
        Assert.Equal("geheim", Parameter("TestKennwort", FBProgramParameterType.PASSWORD))
        ' Each column is passed through COALESCE because in SQL a NULL on either side of || makes
        ' the whole result NULL; the plain text must appear in neither column, and the name is
        ' stored in upper case.
        Assert.DoesNotContain("geheim", CStr(Wert("SELECT COALESCE(PASSWORDVALUE, '') || COALESCE(STRINGVALUE, '') FROM APPPARAMETER WHERE PARANAME = 'TESTKENNWORT'")))
        ' Missing parameters give the empty value of their type.
        Assert.Equal("", Parameter("GibtEsNicht", FBProgramParameterType.STRING))
        Assert.False(CBool(Parameter("GibtEsNicht", FBProgramParameterType.BOOLEAN)))
        Assert.Equal(0, CInt(Parameter("GibtEsNicht", FBProgramParameterType.INTEGER)))
        ' The cache keeps a value until the parameter is written again.
        Assert.Equal("a'b", FBHashGetProgrammParameter("TestText", FBProgramParameterType.STRING))
        ' A direct SQL update bypasses the program, so the cached value stays stale, as the next
        ' assertion shows.
        Ausfuehren("UPDATE APPPARAMETER SET STRINGVALUE = 'anders' WHERE PARANAME = 'TESTTEXT'")
        Assert.Equal("a'b", FBHashGetProgrammParameter("TestText", FBProgramParameterType.STRING))
        ' Writing through FBSetProgrammParameter replaces the cached value as well.
        FBSetProgrammParameter("TestText", FBProgramParameterType.STRING, "neu", "APPPARAMETER", Nothing)
        Assert.Equal("neu", FBHashGetProgrammParameter("TestText", FBProgramParameterType.STRING))
    End Sub

#End Region

#Region "Datenbankzugriff"

    <Fact>
    Public Sub Automatik_behaelt_Eingaben_ueber_Neustart()
        ' The pattern of the page tests: open, set controls, close (which saves), open a new
        ' instance, and compare what it loaded.
        Dim Seite As FrmEinstAllgAutomatik = Oeffnen(Of FrmEinstAllgAutomatik)()
        Seite.chkAutoStartBestellungabgleich.Checked = True
        Seite.NUDIntervallArtikelabgleich.Value = 17
        Seite.ComboUhrzeitProgrammBeenden.SelectedItem = "03:00"
        Seite.TxtTestartikel.Text = "KM-200"
        Schliessen(Seite)

        Seite = Oeffnen(Of FrmEinstAllgAutomatik)()
        Try
            Assert.True(Seite.chkAutoStartBestellungabgleich.Checked)
            ' Never touched, so it must still be unchecked after the round trip.
            Assert.False(Seite.chkAutoStartArtikelabgleich.Checked)
            ' NumericUpDown.Value is a Decimal, hence 17D.
            Assert.Equal(17D, Seite.NUDIntervallArtikelabgleich.Value)
            Assert.Equal("03:00", Seite.ComboUhrzeitProgrammBeenden.Text)
            Assert.Equal("KM-200", Seite.TxtTestartikel.Text)
        Finally
            Schliessen(Seite)
        End Try
        ' As the main window and the sync window read them.
        Assert.Equal("03:00", FBHashGetProgrammParameter("UhrzeitProgrammBeenden", FBProgramParameterType.STRING))
        ' The spin box value is saved so that it reads back as DOUBLE 17.0.
        Assert.Equal(17.0, CDbl(Parameter("IntervallArtikelabgleich", FBProgramParameterType.DOUBLE)))
        Assert.True(CBool(Parameter("AutoStartBestellungabgleich", FBProgramParameterType.BOOLEAN)))
    End Sub

    <Fact>
    Public Sub FTP_behaelt_Zugangsdaten_Kennwort_nur_verschluesselt()
        Dim Seite As FrmEinstAllgFTP = Oeffnen(Of FrmEinstAllgFTP)()
        Seite.txtFTPHostname.Text = "127.0.0.1"
        Seite.txtFTPPort.Text = "2121"
        Seite.txtFTPUserID.Text = "shop"
        ' Shown in plain text (the eye button), it is still saved as a password.
        Seite.txtFTPPassword.PasswordChar = ControlChars.NullChar
        Seite.txtFTPPassword.Text = "shop"
        Seite.chkFTPPassiv.Checked = True
        Seite.comboftpssl.Text = "ohne"
        Seite.NUDFTPRetryConnectAttempt.Value = 4
        Schliessen(Seite)

        Seite = Oeffnen(Of FrmEinstAllgFTP)()
        Try
            Assert.Equal("127.0.0.1", Seite.txtFTPHostname.Text)
            Assert.Equal("2121", Seite.txtFTPPort.Text)
            Assert.Equal("shop", Seite.txtFTPUserID.Text)
            Assert.Equal("shop", Seite.txtFTPPassword.Text)
            Assert.True(Seite.chkFTPPassiv.Checked)
            Assert.Equal(4D, Seite.NUDFTPRetryConnectAttempt.Value)
        Finally
            Schliessen(Seite)
        End Try
        Assert.Equal("shop", CStr(Parameter("FTPPASSWORD", FBProgramParameterType.PASSWORD)))
        ' The plain STRINGVALUE column stays NULL for the password.
        Assert.Equal(DBNull.Value, Wert("SELECT STRINGVALUE FROM APPPARAMETER WHERE PARANAME = 'FTPPASSWORD'"))
        ' The stored PASSWORDVALUE must differ from the typed "shop".
        Assert.NotEqual("shop", CStr(Wert("SELECT PASSWORDVALUE FROM APPPARAMETER WHERE PARANAME = 'FTPPASSWORD'")))
    End Sub

    <Fact>
    Public Sub OXID_MySQL_behaelt_Zugangsdaten_und_zeigt_den_Standardport()
        ' Both rows are removed and only the port is put back, as a string, so the page has a
        ' stored port but no stored number of attempts.
        Ausfuehren("DELETE FROM APPPARAMETER WHERE PARANAME IN ('MYSQLPORT', 'MYSQLRETRYCONNECTATTEMPT')")
        Ausfuehren("INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE) VALUES ('MYSQLPORT', '3306')")
        Dim Seite As FrmEinstAllgMySQL = Oeffnen(Of FrmEinstAllgMySQL)()
        Assert.Equal("3306", Seite.TxtMySQLPort.Text)
        ' Nothing stored: the page raises the attempts to one.
        Assert.Equal(1D, Seite.NUDMySQLRetryConnectAttempt.Value)
        Seite.TxtShopadresse.Text = "http://127.0.0.1:8088"
        Seite.TxtMySQLServerIP.Text = "127.0.0.1"
        Seite.TxtMySQLUserID.Text = "oxid"
        Seite.TxtMySQLPassword.Text = "oxid"
        Seite.ComboMySQLDataBase.Text = "oxid"
        ' 3 replaces the value of 1 the page chose when nothing was stored.
        Seite.NUDMySQLRetryConnectAttempt.Value = 3
        Schliessen(Seite)

        Seite = Oeffnen(Of FrmEinstAllgMySQL)()
        Try
            Assert.Equal("http://127.0.0.1:8088", Seite.TxtShopadresse.Text)
            Assert.Equal("oxid", Seite.TxtMySQLPassword.Text)
            Assert.Equal("oxid", Seite.ComboMySQLDataBase.Text)
            Assert.Equal(3D, Seite.NUDMySQLRetryConnectAttempt.Value)
            ' The connection log boxes are the page's own ("indirekt"), not settings.
            Assert.Equal("MySQL Verbindungsprotokoll", Seite.TxtProtokollMySQL.Text)
        Finally
            Schliessen(Seite)
        End Try
        ' No APPPARAMETER row exists for the log box, which shows it is not saved.
        Assert.Equal(0, FBGetRecordcount("APPPARAMETER", "PARANAME = 'PROTOKOLLMYSQL'"))
        ' The shop connection is built from what the page saved.
        If Not IsNothing(MySQLVerbindung) Then MySQLVerbindung.Close()
        FBHashProgrammParameter.Clear()
        Assert.True(Mysql_CheckTableState(), mdlAllgemein.Meldung)
    End Sub

#End Region

#Region "Wartung"

    <Fact>
    Public Sub Wartung_Allgemein_behaelt_Eingaben_ueber_Neustart()
        Dim Seite As FrmEinstReorgAllgemein = Oeffnen(Of FrmEinstReorgAllgemein)()
        ' Days as a spin box value; checked again as 21D after reopening.
        Seite.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Value = 21
        Seite.chkQuickUpdateNoPrice.Checked = True
        Seite.txtSCOHINTERGRUNDBILD.Text = "/tmp/hintergrund.png"
        Schliessen(Seite)

        Seite = Oeffnen(Of FrmEinstReorgAllgemein)()
        Try
            Assert.Equal(21D, Seite.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Value)
            Assert.True(Seite.chkQuickUpdateNoPrice.Checked)
            ' The untouched sibling option stays unchecked.
            Assert.False(Seite.chkQuickUpdateNoPictures.Checked)
            Assert.Equal("/tmp/hintergrund.png", Seite.txtSCOHINTERGRUNDBILD.Text)
        Finally
            Schliessen(Seite)
        End Try
        Assert.True(CBool(Parameter("QuickUpdateNoPrice", FBProgramParameterType.BOOLEAN)))
    End Sub

    <Fact>
    Public Sub Zeiten_behaelt_Zeitpunkte_und_Schalter_ueber_Neustart()
        ' 6 May 2024, 07:08:09; comparing the whole Date proves the seconds survive the date
        ' picker and the DATE parameter.
        Dim Zeitpunkt As New Date(2024, 5, 6, 7, 8, 9)
        Dim Seite As FrmEinstReorgZeiten = Oeffnen(Of FrmEinstReorgZeiten)()
        Seite.dtpSYNCZEIT_KAT_LTZERFOLG.Value = Zeitpunkt
        Seite.ChkReDoArtikelkategorienupload.Checked = True
        Schliessen(Seite)

        Seite = Oeffnen(Of FrmEinstReorgZeiten)()
        Try
            Assert.Equal(Zeitpunkt, Seite.dtpSYNCZEIT_KAT_LTZERFOLG.Value)
            Assert.True(Seite.ChkReDoArtikelkategorienupload.Checked)
        Finally
            Schliessen(Seite)
        End Try
        ' As the category upload reads them.
        Assert.Equal(Zeitpunkt, CDate(Parameter("SYNCZEIT_KAT_LTZERFOLG", FBProgramParameterType.DATE)))
        Assert.True(CBool(Parameter("ReDoArtikelkategorienupload", FBProgramParameterType.BOOLEAN)))
    End Sub

    <Fact>
    Public Sub Zeiten_DBSync_leert_die_Artikelvergleiche_und_faellig_ab_1900()
        ' Set to now, so the reset to 1900 by the button is visible.
        FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, Now, "APPPARAMETER", Nothing)
        For Each Nr As String In {"A-1", "A-2"}
            ' Each article gets a row in SYNC_N_ARTIKEL and a matching row in SYNC_O_ARTICLES,
            ' linked by WSHOPID and OXID.
            Ausfuehren("INSERT INTO SYNC_N_ARTIKEL (ARTNR, WSHOPID, LTZAEND, WSHOPKZ, CHANGE) VALUES (@P0, @P1, CURRENT_TIMESTAMP, 1, 'N')", Nr, "id" & Nr)
            Ausfuehren("INSERT INTO SYNC_O_ARTICLES (OXID, OXARTNUM, LTZAEND) VALUES (@P0, @P1, CURRENT_TIMESTAMP)", "id" & Nr, Nr)
        Next
        ' A category row that the button must leave alone.
        Ausfuehren("INSERT INTO SYNC_N_ARTIKELKATEGORIEN (NR, KATID, LTZAEND) VALUES (5, 'k5', CURRENT_TIMESTAMP)")

        Dim Seite As FrmEinstReorgZeiten = Oeffnen(Of FrmEinstReorgZeiten)()
        Try
            ' PerformClick runs the click handler at once, before the page is closed.
            Seite.CmdDBSync.PerformClick()
        Finally
            Schliessen(Seite)
        End Try
        ' Both sequences restarted (Firebird 3 hands out 2 next).
        Assert.Equal(1L, CLng(Wert("SELECT GEN_ID(GSNA_ID, 0) FROM RDB$DATABASE")))
        Assert.Equal(1L, CLng(Wert("SELECT GEN_ID(GEN_SYNC_O_ARTICLES_ID, 0) FROM RDB$DATABASE")))

        ' #1/1/1900# is 1 January 1900.
        Assert.Equal(#1/1/1900#, CDate(Parameter("DBSYNCDATUM", FBProgramParameterType.DATE)))
        Assert.Equal(0, FBGetRecordcount("SYNC_N_ARTIKEL"))
        Assert.Equal(0, FBGetRecordcount("SYNC_O_ARTICLES"))
        ' Only the article tables.
        Assert.Equal(1, FBGetRecordcount("SYNC_N_ARTIKELKATEGORIEN"))
        ' Cleanup of the surviving category row for the shared database.
        Ausfuehren("DELETE FROM SYNC_N_ARTIKELKATEGORIEN")
    End Sub

    <Fact>
    Public Sub Zeiten_ReDo_Artikelupload_laedt_alle_Artikel_neu_hoch()
        ' The date is set to now and the flag to False, so both changes by the button can be seen.
        FBSetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, Now, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("ReDoArtikelupload", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        ' LTZSYNC is filled so that its reset to NULL can be checked.
        Ausfuehren("INSERT INTO SYNC_N_ARTIKEL (ARTNR, LTZAEND, LTZSYNC) VALUES ('R-1', CURRENT_TIMESTAMP, CURRENT_TIMESTAMP)")

        Dim Seite As FrmEinstReorgZeiten = Oeffnen(Of FrmEinstReorgZeiten)()
        Try
            Seite.CmdReDoArtikelupload.PerformClick()
            ' Already in the database before the page is left.
            Assert.Equal(#1/1/1901#, CDate(Parameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE)))
            Assert.True(Seite.ChkReDoArtikelupload.Checked)
        Finally
            Schliessen(Seite)
        End Try

        ' The article's last sync time is cleared, so it counts as never uploaded.
        Assert.Equal(DBNull.Value, Wert("SELECT LTZSYNC FROM SYNC_N_ARTIKEL WHERE ARTNR = 'R-1'"))
        Assert.Equal(#1/1/1901#, CDate(Parameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE)))
        Assert.True(CBool(Parameter("ReDoArtikelupload", FBProgramParameterType.BOOLEAN)))
        ' The test article is removed from the shared database.
        Ausfuehren("DELETE FROM SYNC_N_ARTIKEL")
    End Sub

    <Fact>
    Public Sub FBSql_zeigt_das_Ergebnis_einer_Abfrage()
        FBSetProgrammParameter("FBSqlTest", FBProgramParameterType.STRING, "Wert 1", "APPPARAMETER", Nothing)
        ' Using disposes the page at the end without going through Schliessen.
        Using Seite As FrmEinstReorgFBSql = Oeffnen(Of FrmEinstReorgFBSql)()
            ' "starting with" is Firebird's prefix test; the upper-case prefix matches the stored
            ' name of "FBSqlTest".
            Seite.TxtSQLBefehl.Text = "select PARANAME, STRINGVALUE from APPPARAMETER where PARANAME starting with 'FBSQLTEST';"
            Seite.CmdAusfuehren.PerformClick()
            Assert.Equal("1 Datenzeilen gefunden.", Seite.LblErgebnis.Text)
            ' The result grid is bound to a DataTable whose columns are named as in the query.
            Dim Tabelle As DataTable = DirectCast(Seite.DGVErgebnis.DataSource, DataTable)
            Assert.Equal("Wert 1", Tabelle.Rows(0)("STRINGVALUE").ToString)

            ' A column that does not exist makes the statement fail; the label then reports that
            ' it was not run.
            Seite.TxtSQLBefehl.Text = "select KEINESPALTE from APPPARAMETER"
            Seite.CmdAusfuehren.PerformClick()
            Assert.Contains("nicht ausgeführt", Seite.LblErgebnis.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FBSql_aendert_nur_freigeschaltet_und_bestaetigt()
        ' The cache is filled with "alt" here, so the last assertion can prove it is read again
        ' after the update.
        FBSetProgrammParameter("FBSqlTest2", FBProgramParameterType.STRING, "alt", "APPPARAMETER", Nothing)
        Assert.Equal("alt", FBHashGetProgrammParameter("FBSqlTest2", FBProgramParameterType.STRING))
        Const Befehl As String = "update APPPARAMETER set STRINGVALUE = 'neu' where PARANAME = 'FBSQLTEST2'"
        Using Seite As FrmEinstReorgFBSql = Oeffnen(Of FrmEinstReorgFBSql)()
            Seite.TxtSQLBefehl.Text = Befehl
            ' Locked (the navigator colours the panel pink until the password was given).
            Seite.PanelSQLFreischaltung.BackColor = Drawing.Color.LightPink
            Seite.CmdAusfuehren.PerformClick()
            Assert.Equal("alt", Parameter("FBSqlTest2", FBProgramParameterType.STRING))

            Seite.PanelSQLFreischaltung.BackColor = Drawing.Color.LightGreen
            ' With the green panel one confirmation box appears; answering No leaves the value
            ' unchanged.
            Assert.Single(Antworten(Sub() Seite.CmdAusfuehren.PerformClick(), DialogResult.No))
            Assert.Equal("alt", Parameter("FBSqlTest2", FBProgramParameterType.STRING))

            ' Answering Yes runs the update, and the label confirms it.
            Assert.Single(Antworten(Sub() Seite.CmdAusfuehren.PerformClick(), DialogResult.Yes))
            Assert.Equal("Der Befehl wurde ausgeführt.", Seite.LblErgebnis.Text)
        End Using
        Assert.Equal("neu", Parameter("FBSqlTest2", FBProgramParameterType.STRING))
        ' The cached parameters are read again.
        Assert.Equal("neu", FBHashGetProgrammParameter("FBSqlTest2", FBProgramParameterType.STRING))
    End Sub

#End Region

#Region "Synchronisation"

    <Fact>
    Public Sub Artikel_Allgemein_behaelt_das_Selektionsfeld_der_Shop_ID()
        ' UseIDCrypto is fixed to False before the page loads, as in the other selection-field
        ' tests.
        FBSetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        ' The OXID mapping of oxarticles as "Feldliste aktualisieren" creates it.
        Ausfuehren("INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, QUELLTABELLE, ZIELTABELLE, FELDZUWEISUNG, UPORDOWN) VALUES ('OXID', 'STRING', 'ARTIKEL', 'oxarticles', '', 'UP')")
        Try
            Dim Seite As FrmEinstSyncArtikAllgemein = Oeffnen(Of FrmEinstSyncArtikAllgemein)()
            ' The key is "SEL" followed by the SelNumber of the first entry of BPSelFeldArtikel; a
            ' SelNumber of 4, for example, gives "SEL4".
            Dim Schluessel As String = "SEL" & DirectCast(BPSelFeldArtikel.Values.Cast(Of Object)().First(), BPSelFeldStruct).SelNumber.ToString
            Seite.ComboBPARTSelFeld_WSHOPID.SelectedIndex = Eintrag(Seite.ComboBPARTSelFeld_WSHOPID, Schluessel)
            Seite.chkNoLagerFeldzuweisung.Checked = True
            Schliessen(Seite)

            Assert.Equal(Schluessel, Parameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING))
            ' The OXID mapping of oxarticles is rewritten as the table-qualified key.
            Assert.Equal("ARTIKEL." & Schluessel, GetFeldzuweisung("oxarticles", "OXID", -100, Nothing))
            Seite = Oeffnen(Of FrmEinstSyncArtikAllgemein)()
            Try
                Assert.StartsWith(Schluessel & " - ", Seite.ComboBPARTSelFeld_WSHOPID.Text)
                Assert.True(Seite.chkNoLagerFeldzuweisung.Checked)
            Finally
                Schliessen(Seite)
            End Try
        Finally
            ' Finally removes the OXID mapping even when an assertion fails, so it does not leak
            ' into other tests.
            Ausfuehren("DELETE FROM FELDZUWEISUNGEN WHERE FELDNAME = 'OXID'")
        End Try
    End Sub

    <Fact>
    Public Sub Adresse_Allgemein_behaelt_Upload_Vorgabe_Bedingung_und_Ansprechpartnerfeld()
        Dim Seite As FrmEinstSyncAdresseAllgemein = Oeffnen(Of FrmEinstSyncAdresseAllgemein)()
        ' The schema's default condition, the same one checked in the database test.
        Assert.Equal("True", Seite.TxtAdresse_Upload_Bedingung.Text)
        Dim Schluessel As String = "SEL" & DirectCast(BPSelFeldAnsprechpartner.Values.Cast(Of Object)().First(), BPSelFeldStruct).SelNumber.ToString
        Seite.ComboBPAnspSelFeld_RE.SelectedIndex = Eintrag(Seite.ComboBPAnspSelFeld_RE, Schluessel)
        ' PerformClick on a radio button checks it and unchecks its group partner.
        Seite.radAdrUploadOnce.PerformClick()
        Seite.TxtAdresse_Upload_Bedingung.Text = "ADRESSEN.Land=""D"""
        ' The close runs inside TestUmgebung.Dialoge_schliessen, which takes the action as
        ' Antworten does.
        TestUmgebung.Dialoge_schliessen(Sub() Schliessen(Seite))

        Assert.Equal("ADRESSEN.Land=""D""", GetFeldzuweisung("allgemein", "adresse_upload_bedingung", -100, Nothing))
        Assert.Equal(Schluessel, Parameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING))
        ' The radio button "once" is saved as "ONCE".
        Assert.Equal("ONCE", Parameter("ADRUPLOADVORGABE", FBProgramParameterType.STRING))
        Seite = Oeffnen(Of FrmEinstSyncAdresseAllgemein)()
        Try
            Assert.True(Seite.radAdrUploadOnce.Checked)
            Assert.False(Seite.radAdrUploadAlways.Checked)
            Assert.Equal("ADRESSEN.Land=""D""", Seite.TxtAdresse_Upload_Bedingung.Text)
            Assert.StartsWith(Schluessel & " - ", Seite.ComboBPAnspSelFeld_RE.Text)
        Finally
            TestUmgebung.Dialoge_schliessen(Sub() Schliessen(Seite))
        End Try
    End Sub

    <Fact>
    Public Sub Hersteller_Allgemein_behaelt_das_Selektionsfeld()
        FBSetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        Dim Seite As FrmEinstSyncHerstellerAllgemein = Oeffnen(Of FrmEinstSyncHerstellerAllgemein)()
        ' The last entry of BPSelFeldAdressen is used, not the first.
        Dim Schluessel As String = "SEL" & DirectCast(BPSelFeldAdressen.Values.Cast(Of Object)().Last(), BPSelFeldStruct).SelNumber.ToString
        Seite.ComboBPHSTADRSelFeld_WSHOPID.SelectedIndex = Eintrag(Seite.ComboBPHSTADRSelFeld_WSHOPID, Schluessel)
        Seite.ChkHersteller_ohne_Artikel_loeschen.Checked = True
        Schliessen(Seite)

        ' The key alone, as the manufacturer upload reads it as a field name.
        Assert.Equal(Schluessel, FBHashGetProgrammParameter("BPHSTADRSelFeld_WSHOPID", FBProgramParameterType.STRING))
        Seite = Oeffnen(Of FrmEinstSyncHerstellerAllgemein)()
        Try
            Assert.StartsWith(Schluessel & " - ", Seite.ComboBPHSTADRSelFeld_WSHOPID.Text)
            Assert.True(Seite.ChkHersteller_ohne_Artikel_loeschen.Checked)
        Finally
            Schliessen(Seite)
        End Try
    End Sub

    <Fact>
    Public Sub Kategorie_Allgemein_behaelt_Selektionsfeld_und_Basisshop()
        FBSetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        Dim Seite As FrmEinstSyncKategorieAllgemein = Oeffnen(Of FrmEinstSyncKategorieAllgemein)()
        Dim Schluessel As String = "SEL" & DirectCast(BPSelFeldArtikelKategorien.Values.Cast(Of Object)().First(), BPSelFeldStruct).SelNumber.ToString
        Seite.ComboBPARTKATSelFeld_WSHOPID.SelectedIndex = Eintrag(Seite.ComboBPARTKATSelFeld_WSHOPID, Schluessel)
        ' The shops come from the shop database (oxshops); with none stored the first is taken.
        Assert.Equal(MySQLGetRecordcount("oxshops"), Seite.ComboOXBasisShopID.Items.Count)
        Dim Basisshop As String = Seite.ComboOXBasisShopID.Items(0).ToString
        ' Nothing is stored yet, so the page selects the first shop.
        Assert.Equal(Basisshop, Seite.ComboOXBasisShopID.Text)
        Schliessen(Seite)

        Assert.Equal(Schluessel, Parameter("BPARTKATSelFeld_WSHOPID", FBProgramParameterType.STRING))
        ' The default selection is saved on closing even though the test never changed it.
        Assert.Equal(Basisshop, Parameter("OXBasisShopID", FBProgramParameterType.STRING))
        Seite = Oeffnen(Of FrmEinstSyncKategorieAllgemein)()
        Try
            Assert.StartsWith(Schluessel & " - ", Seite.ComboBPARTKATSelFeld_WSHOPID.Text)
            Assert.Equal(Basisshop, Seite.ComboOXBasisShopID.Text)
        Finally
            Schliessen(Seite)
        End Try
    End Sub

#End Region

End Class
