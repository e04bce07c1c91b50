Imports System.IO

' The shop's FTP server (settings page, PHP script, browser, media queue, thumbnails),
' its web server (shop cache), the SSH tunnel to the shop database and RTF texts as HTML.
' The services are those of start.sh: FTP 127.0.0.1:2121 (shop/shop) and PHP 127.0.0.1:8088 on
' the shop folder, SSH 127.0.0.1:2222 (shopssh/shopssh), MariaDB 127.0.0.1:3306 (oxid/oxid).

''' <summary>
''' Keeps the shop settings (FTP, MySQL, SSH, shop address) the tests change in the settings
''' database and writes them back after the last test of the class, so the program's own settings
''' stay as they were.
''' </summary>
Public Class ShopEinstellungenSichern
    Implements IDisposable

    ''' <summary>
    ''' The same condition serves for backup and restore: Dispose turns this text into a DELETE by
    ''' replacing "SELECT *", so the restore removes every row matching at that time, including rows
    ''' that tests added after the backup was taken, such as FTPCryptoFolder or SSHUse.
    ''' </summary>
    Private Const Auswahl As String = "SELECT * FROM APPPARAMETER WHERE PARANAME STARTING WITH 'FTP' OR PARANAME STARTING WITH 'MYSQL' OR PARANAME STARTING WITH 'SSH' OR PARANAME = 'SHOPADRESSE'"
    ''' <summary>
    ''' Holds the matching rows as they were when the fixture was built; its columns are whatever
    ''' SELECT * returned, and Dispose reuses them for the INSERT.
    ''' </summary>
    Private ReadOnly Gesichert As New DataTable

    ''' <summary>
    ''' xUnit builds this fixture once, before the first test of ShopFTPTests, because that class
    ''' implements IClassFixture of it. The settings are prepared first so that the settings
    ''' database can be read. Fill opens and closes the connection itself.
    ''' </summary>
    Public Sub New()
        TestUmgebung.Einstellungen_vorbereiten()
        Using Verbindung As New FirebirdSql.Data.FirebirdClient.FbConnection(FBcsb.ToString),
              Adapter As New FirebirdSql.Data.FirebirdClient.FbDataAdapter(Auswahl, Verbindung)
            Adapter.Fill(Gesichert)
        End Using
    End Sub

    ''' <summary>
    ''' xUnit calls this after the last test of the class. The DELETE must run before the inserts;
    ''' otherwise the saved rows would be added beside the tests' values. If nothing matched at
    ''' backup time, the matching rows are deleted and none are written back.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Using Verbindung As New FirebirdSql.Data.FirebirdClient.FbConnection(FBcsb.ToString)
            Verbindung.Open()
            Using Loeschen As New FirebirdSql.Data.FirebirdClient.FbCommand(Auswahl.Replace("SELECT *", "DELETE"), Verbindung)
                Loeschen.ExecuteNonQuery()
            End Using
            ' The column list comes from the backup table, so the INSERT names exactly the columns
            ' read. For a table with two columns A and B, the text becomes "INSERT INTO
            ' APPPARAMETER (A, B) VALUES (@A, @B)".
            Dim Spalten = Gesichert.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToList()
            For Each Zeile As DataRow In Gesichert.Rows
                Using Einfuegen As New FirebirdSql.Data.FirebirdClient.FbCommand("INSERT INTO APPPARAMETER (" & String.Join(", ", Spalten) & ") VALUES (@" & String.Join(", @", Spalten) & ")", Verbindung)
                    For Each Spalte As String In Spalten
                        ' Each value goes in as read, DBNull included, as a parameter and not as
                        ' text inside the SQL.
                        Einfuegen.Parameters.AddWithValue("@" & Spalte, Zeile(Spalte))
                    Next
                    Einfuegen.ExecuteNonQuery()
                End Using
            Next
        End Using
        ' Cleared after the restore so that nothing held from the tests' values is used
        ' afterwards.
        FBHashProgrammParameter.Clear()
    End Sub

End Class

''' <summary>
''' Drives the program's forms and shared module state (Einstform, AnzeigeFormular, the FTP and SSH
''' connections) against the running services. Because that state is shared, each test sets the
''' settings it needs first and puts globals it changes back in Finally.
''' </summary>
Public Class ShopFTPTests
    Implements IClassFixture(Of ShopEinstellungenSichern)

    ''' <summary>The picture of the sample article KM-200 (field Bild).</summary>
    Private Const KM200_Bild As String = "iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mP8z8BQDwAEhQGAhKmMIQAAAABJRU5ErkJggg=="
    ''' <summary>
    ''' SCO_SHOPROOT, when set, replaces the default folder. The FTP and PHP servers serve this
    ''' folder, so the tests check uploaded or deleted files directly on disk.
    ''' </summary>
    Private Shared ReadOnly ShopOrdner As String = If(Environment.GetEnvironmentVariable("SCO_SHOPROOT"), "/var/lib/shopconnectoxid/shop")

    ''' <summary>FTP and shop settings as a user enters them on the FTP page, stored directly.</summary>
    Private Shared Sub FTP_Einstellungen(Optional ByVal Kryptoordner As String = Nothing)
        ' Written straight into APPPARAMETER, as the FTP page would store them, so every test
        ' starts from the same FTP state.
        TestUmgebung.Einstellungen_vorbereiten()
        FBSetProgrammParameter("FTPHostname", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("FTPUserID", FBProgramParameterType.STRING, "shop", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("FTPPassword", FBProgramParameterType.PASSWORD, "shop", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("FTPPort", FBProgramParameterType.STRING, "2121", "APPPARAMETER", Nothing)
        ' An empty root folder means the FTP login folder itself is the shop root. The tests then
        ' find the shop's out and tmp folders directly below it.
        FBSetProgrammParameter("FTPRootfolder", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("FTPPassiv", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("ftpssl", FBProgramParameterType.STRING, "ohne", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("FTPShowStatus", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        ' With the queue on, uploads go through FTPQUEUE, which the media queue tests rely on.
        FBSetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        ' Nothing leaves any stored crypto folder untouched. An empty string stores an empty name,
        ' which the first test uses to have the FTP test generate a new one.
        If Kryptoordner IsNot Nothing Then FBSetProgrammParameter("FTPCryptoFolder", FBProgramParameterType.STRING, Kryptoordner, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("shopadresse", FBProgramParameterType.STRING, "http://127.0.0.1:8088", "APPPARAMETER", Nothing)
        ' Cleared after the writes so the values just stored are the ones read from here on.
        FBHashProgrammParameter.Clear()
        ' A connection left by an earlier test would keep its old settings.
        ChilkatFtp_Verbindung_Aufbauen(True)
    End Sub

    ''' <summary>The FTP page, created and shown as the settings navigator does.</summary>
    Private Shared Function FTP_Seite() As FrmEinstAllgFTP
        ' Show followed by DoEvents lets the form's load and first paint run before any button is
        ' clicked.
        Dim Seite As New FrmEinstAllgFTP
        Seite.Show()
        Application.DoEvents()
        ' The program's current settings page is kept in Einstform; the caller disposes the page
        ' through its Using block.
        Einstform = Seite
        Return Seite
    End Function

    ''' <summary>Runs Aktion and answers the message box it opens by clicking the button Antwort.</summary>
    Private Shared Function Dialog_beantworten(ByVal Aktion As Action, ByVal Antwort As DialogResult) As List(Of String)
        ' Collects the text of every modal form answered, in the order the ticks meet them.
        Dim Texte As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread. It still fires while Aktion waits in a
        ' message box, because the modal loop keeps pumping messages.
        Dim Uhr As New Timer With {.Interval = 200}
        AddHandler Uhr.Tick, Sub()
                                 ' A copy of OpenForms is walked, because setting DialogResult
                                 ' closes the form and changes the collection.
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If Not f.Modal Then Continue For
                                     ' Where the modal form's type has a private field
                                     ' msgbox_text, that text is recorded; for any other form its
                                     ' caption is recorded.
                                     Dim Feld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                     Texte.Add(If(IsNothing(Feld), f.Text, CStr(Feld.GetValue(f))))
                                     ' Setting DialogResult on a modal form ends its modal loop
                                     ' with that answer, so Aktion goes on.
                                     f.DialogResult = Antwort
                                 Next
                             End Sub
        Uhr.Start()
        Try
            Aktion()
        Finally
            ' Stopped in Finally so the timer cannot answer dialogs opened later by the calling
            ' test.
            Uhr.Stop()
            Uhr.Dispose()
        End Try
        Return Texte
    End Function

    ''' <summary>Pumps the message loop until Bedingung holds or the time is up.</summary>
    Private Shared Function Warten_bis(ByVal Bedingung As Func(Of Boolean), ByVal Sekunden As Integer) As Boolean
        ' The condition is checked before the deadline, so a condition that already holds returns
        ' True at once. With Sekunden = 30, the loop gives up after about 30 seconds and 20 ms
        ' slices.
        Dim Ende As DateTime = Now.AddSeconds(Sekunden)
        Do Until Bedingung()
            If Now > Ende Then Return False
            ' Pumping messages here lets background worker events and other work queued to the UI
            ' thread run while the test waits on that thread.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>The shop database as the OXID MySQL page stores it (without SSH tunnel).</summary>
    Private Shared Sub MySQL_Einstellungen()
        ' Direct connection to MariaDB; SSHUse is stored as False so no tunnel is built.
        FBSetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPort", FBProgramParameterType.STRING, "3306", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLDataBase", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        ' Cleared so the new database values are the ones read afterwards.
        FBHashProgrammParameter.Clear()
    End Sub

    ''' <summary>A shop article (oxarticles) with the given picture in OXPIC1.</summary>
    Private Shared Sub Shopartikel_anlegen(ByVal OXID As String, ByVal Artikelnummer As String, ByVal Bild As String)
        ' Inserts only the ID, article number, a fixed title and OXPIC1. The tests read OXPIC1
        ' back to see what the program wrote.
        Using Verbindung = MariaDB(), Befehl As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO oxarticles (OXID, OXARTNUM, OXTITLE, OXPIC1) VALUES (@id, @nr, 'Test', @bild)", Verbindung)
            Befehl.Parameters.AddWithValue("@id", OXID)
            Befehl.Parameters.AddWithValue("@nr", Artikelnummer)
            Befehl.Parameters.AddWithValue("@bild", Bild)
            Befehl.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Reads back the picture name the program stored for the article.
    ''' </summary>
    Private Shared Function Shopartikel_Bild(ByVal OXID As String) As String
        Using Verbindung = MariaDB(), Befehl As New MySql.Data.MySqlClient.MySqlCommand("SELECT OXPIC1 FROM oxarticles WHERE OXID = @id", Verbindung)
            Befehl.Parameters.AddWithValue("@id", OXID)
            Return CStr(Befehl.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Used in Finally blocks so each test's article leaves the shop again.
    ''' </summary>
    Private Shared Sub Shopartikel_loeschen(ByVal OXID As String)
        Using Verbindung = MariaDB(), Befehl As New MySql.Data.MySqlClient.MySqlCommand("DELETE FROM oxarticles WHERE OXID = @id", Verbindung)
            Befehl.Parameters.AddWithValue("@id", OXID)
            Befehl.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The test run's log so far.</summary>
    Private Shared Function Protokolltext() As String
        ' Concatenates every file in the data folder's Protokoll subfolder, in the order
        ' Directory.GetFiles returns them.
        Dim Text As String = ""
        For Each Datei As String In Directory.GetFiles(Path.Combine(DatenOrdner, "Protokoll"))
            ' FileShare.ReadWrite lets the test read log files that the program may still hold
            ' open for writing.
            Using Leser As New StreamReader(New FileStream(Datei, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                Text &= Leser.ReadToEnd()
            End Using
        Next
        Return Text
    End Function

    ''' <summary>
    ''' The media queue as the sync window runs it: büro+ login, the article KM-200's picture and
    ''' document queued (as the upload does with FTPUSEQUEUE), then "Medien abarbeiten" ticked on
    ''' the sync window until the queue is empty. Returns the sync window (still open).
    ''' </summary>
    Private Shared Function Medienwarteschlange_abarbeiten(ByVal OXID As String, ByVal Bildname As String, ByVal Dokumentname As String) As FrmAbgleich
        ' Sets FTP, MySQL and büro+ up in that order before anything is queued.
        FTP_Einstellungen()
        MySQL_Einstellungen()
        TestUmgebung.BP_vorbereiten()
        ' The program's temporary folder for pictures and documents (beside its log).
        TempOrdner_Artikel = DatenOrdner & "\TEMP_ARTIKEL"
        ' The folder must exist before the queue saves pictures and documents into it.
        Directory.CreateDirectory(Path.Combine(DatenOrdner, "TEMP_ARTIKEL"))
        ' The queue table check must succeed before the queue can be emptied and filled.
        Assert.True(FTPBPQueueCheckTable())
        ' Emptied so that the count of 2 below counts only the two entries queued here.
        FBExecuteSQLNonQuery("DELETE FROM FTPQUEUE", Nothing, "")

        ' The document first: a document is found again by its ID in NR, where a picture keeps
        ' its number (here also 1).
        FTPInsertQueue(BPTabellenname_Auswahl.DOKUMENTE, "OXURL", Dokumentname, "", "KM-200", "1", OXID)
        ' The picture entry names its büro+ field Artikel.Bild and target field OXPIC1, and leaves
        ' NR empty.
        FTPInsertQueue(BPTabellenname_Auswahl.ARTIKEL, "OXPIC1", Bildname, "Artikel.Bild", "KM-200", "", OXID)
        Assert.Equal(2, FTPQueueGetRecordCount())

        Dim Abgleich As New FrmAbgleich
        ' Reading Handle creates the window handle without showing the form; Griff is not used
        ' afterwards.
        Dim Griff As IntPtr = Abgleich.Handle
        AnzeigeFormular = Abgleich
        ' Ticking the box is what starts the queue processing that the loop below waits for.
        Abgleich.ChkMediaabarbeiten.Checked = True
        ' Both conditions are needed: the count can reach zero while the worker is still
        ' finishing, and the checks would then race it. The wait gives up after 60 seconds.
        Dim Fertig As Boolean = Warten_bis(Function() FTPQueueGetRecordCount() = 0 AndAlso Not BGW_FTPQueueUpload.IsBusy, 60)
        ' Unticked before the assertion so processing stops even when the wait timed out.
        Abgleich.ChkMediaabarbeiten.Checked = False
        ' On failure, the message carries the whole log so far.
        Assert.True(Fertig, "Die Warteschlange wurde nicht leer." & vbNewLine & Protokolltext())
        Return Abgleich
    End Function

    ' ------------------------------------------------------------------ FTP settings page

    <Fact>
    Public Sub FTP_Test_verbindet_legt_die_Queue_Tabelle_und_den_Kryptoordner_an()
        ' The empty crypto folder makes the FTP test generate one, checked below by its length.
        FTP_Einstellungen("")
        ' The queue table is dropped so the test can show that a successful FTP test creates it
        ' again.
        If FBExistsTable("FTPQUEUE", Nothing) Then FBExecuteSQLNonQuery("DROP TABLE FTPQUEUE", Nothing, "")
        Using Seite As FrmEinstAllgFTP = FTP_Seite()
            ' The upload button is disabled until a connection test has succeeded.
            Assert.False(Seite.cmdPHPScriptUpload.Enabled)
            Dim Texte = Dialoge_schliessen(Sub() Seite.cmdFTPTest.PerformClick(), Seite)

            Assert.Empty(Texte)
            Assert.Equal("FTP Verbindung korrekt aufgebaut.", Seite.lblFTPVerbindungMeldung.Text)
            Assert.True(FBExistsTable("FTPQUEUE", Nothing))
            ' The generated crypto folder name is 25 characters long.
            Assert.Equal(25, Seite.txtFTPCryptoFolder.Text.Length)
            Assert.True(Seite.cmdPHPScriptUpload.Enabled)
            Assert.True(ChilkatFTP.IsConnected)
        End Using
    End Sub

    ''' <summary>
    ''' The label shows the server's or the client's reason: "Login failure" for a wrong password,
    ''' "Connect Rejected" for a port with no listener.
    ''' </summary>
    <Fact>
    Public Sub FTP_Test_zeigt_den_Grund_eines_Fehlschlags()
        FTP_Einstellungen()
        Using Seite As FrmEinstAllgFTP = FTP_Seite()
            Seite.txtFTPPassword.Text = "falsch"
            Dialoge_schliessen(Sub() Seite.cmdFTPTest.PerformClick(), Seite)
            Assert.Contains("Login failure", Seite.lblFTPVerbindungMeldung.Text)
            ' After a failed test, the script upload stays disabled.
            Assert.False(Seite.cmdPHPScriptUpload.Enabled)

            ' A port where no FTP server listens.
            Seite.txtFTPPassword.Text = "shop"
            Seite.txtFTPPort.Text = "1"
            Dialoge_schliessen(Sub() Seite.cmdFTPTest.PerformClick(), Seite)
            Assert.Contains("Connect Rejected", Seite.lblFTPVerbindungMeldung.Text)
        End Using
    End Sub

    ''' <summary>
    ''' A missing root folder leads to exactly one message, which names the root folder with /out
    ''' appended. The label turns pink.
    ''' </summary>
    <Fact>
    Public Sub FTP_Test_meldet_einen_falschen_Rootfolder()
        FTP_Einstellungen()
        Using Seite As FrmEinstAllgFTP = FTP_Seite()
            Seite.txtFTPRootfolder.Text = "/gibtesnicht"
            Dim Texte = Dialoge_schliessen(Sub() Seite.cmdFTPTest.PerformClick(), Seite)
            Assert.Single(Texte)
            Assert.Contains("/gibtesnicht/out", Texte(0))
            Assert.Equal(System.Drawing.Color.Pink, Seite.lblFTPVerbindungMeldung.Style.BackColor)
        End Using
    End Sub

    ''' <summary>
    ''' Answering No keeps the stored name "abc". Answering Yes replaces it with a new 25-character
    ''' name and makes the field read-only.
    ''' </summary>
    <Fact>
    Public Sub Kryptoordner_wird_nur_nach_Rueckfrage_neu_erzeugt()
        FTP_Einstellungen("abc")
        Using Seite As FrmEinstAllgFTP = FTP_Seite()
            Assert.Equal("abc", Seite.txtFTPCryptoFolder.Text)
            Dim Texte = Dialog_beantworten(Sub() Seite.cmdFTPCryptoFolderGenerieren.PerformClick(), DialogResult.No)
            Assert.Single(Texte)
            Assert.Equal("abc", Seite.txtFTPCryptoFolder.Text)

            Dialog_beantworten(Sub() Seite.cmdFTPCryptoFolderGenerieren.PerformClick(), DialogResult.Yes)
            Assert.Equal(25, Seite.txtFTPCryptoFolder.Text.Length)
            Assert.True(Seite.txtFTPCryptoFolder.ReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub PHP_Skript_wird_in_den_Kryptoordner_hochgeladen()
        ' A random name of "scotest" plus 8 hex digits keeps runs apart, and Finally deletes only
        ' this folder.
        Dim Krypto As String = "scotest" & Guid.NewGuid().ToString("N").Substring(0, 8)
        FTP_Einstellungen(Krypto)
        ' The upload takes the script from the data folder's PHPSkripte folder, so the repository
        ' copy is placed there first.
        Directory.CreateDirectory(Path.Combine(DatenOrdner, "PHPSkripte"))
        Dim Quelle As String = Path.Combine(Repo_Ordner(), "src", "PHPSkripte", "delete.tmp4.php")
        File.Copy(Quelle, Path.Combine(DatenOrdner, "PHPSkripte", "delete.tmp4.php"), True)
        ' On disk, the script lands in allerex/shopconnect/<crypto folder> below the shop folder.
        Dim Ziel As String = Path.Combine(ShopOrdner, "allerex", "shopconnect", Krypto, "delete.tmp4.php")
        Try
            Using Seite As FrmEinstAllgFTP = FTP_Seite()
                ' The FTP test runs first because the upload button is enabled only after a
                ' successful test.
                Dialoge_schliessen(Sub() Seite.cmdFTPTest.PerformClick(), Seite)
                Dim Texte = Dialoge_schliessen(Sub() Seite.cmdPHPScriptUpload.PerformClick(), Seite)

                Assert.Empty(Texte)
                Assert.Equal("Alles abgearbeitet.", Seite.lblFTPVerbindungMeldung.Text)
                Assert.True(File.Exists(Ziel), Ziel)
                ' The script must arrive byte for byte as in the repository.
                Assert.Equal(File.ReadAllBytes(Quelle), File.ReadAllBytes(Ziel))
            End Using
        Finally
            ' Removes the whole crypto folder, together with the script, even when an assertion
            ' failed.
            If Directory.Exists(Path.GetDirectoryName(Ziel)) Then Directory.Delete(Path.GetDirectoryName(Ziel), True)
        End Try
    End Sub

    <Fact>
    Public Sub FTP_Browser_zeigt_die_Ordner_und_uebernimmt_den_Rootfolder()
        FTP_Einstellungen()
        Using Seite As FrmEinstAllgFTP = FTP_Seite()
            Seite.cmdFTPBrowser.PerformClick()
            ' The browser is the project's default form instance, which the button opened.
            Dim Browser As FrmChilkatFTPBrowser = ShopConnectOXID.My.MyProject.Forms.FrmChilkatFTPBrowser
            Try
                Assert.True(Browser.Visible)
                Assert.Equal("127.0.0.1", Browser.txtFTPHostname.Text)
                Browser.CmdVerbinden.PerformClick()
                ' Folders are listed in square brackets, so the shop's out and tmp folders show up
                ' as [out] and [tmp].
                Assert.Contains("[out]", Browser.LstVerzeichnis.Items.Cast(Of Object).Select(Function(o) o.ToString))
                Assert.Contains("[tmp]", Browser.LstVerzeichnis.Items.Cast(Of Object).Select(Function(o) o.ToString))

                Browser.TxtPfad.Text = "/out/pictures"
                Browser.CmdWechseln.PerformClick()
                Assert.Equal("/out/pictures", Browser.TxtPfad.Text)
                Assert.Contains("[master]", Browser.LstVerzeichnis.Items.Cast(Of Object).Select(Function(o) o.ToString))

                ' Taking over the path writes the browser's current folder into the FTP page's
                ' root folder field.
                Browser.CmdRootfolderUebernehmen.PerformClick()
                Assert.Equal("/out/pictures", Seite.txtFTPRootfolder.Text)
            Finally
                ' Closed in Finally so the default instance is not left open for later tests.
                Browser.Close()
            End Try
        End Using
    End Sub

    ' ------------------------------------------------------------------ media queue

    <Fact>
    Public Sub Medienwarteschlange_laedt_Bild_und_Dokument_hoch()
        ' "scotest" plus 20 hex digits gives a 27-character OXID that no real article uses; the
        ' picture is named OXID_1.
        Dim OXID As String = "scotest" & Guid.NewGuid().ToString("N").Substring(0, 20)
        Dim Bildname As String = OXID & "_1"
        Dim Bild As String = Path.Combine(ShopOrdner, "out", "pictures", "master", "product", "1", Bildname & ".png")
        Dim Dokument As String = Path.Combine(ShopOrdner, "out", "media", OXID & ".txt")
        ' A generated copy of the picture, which the shop must build anew.
        Dim Erzeugt As String = Path.Combine(ShopOrdner, "out", "pictures", "generated", "product", "1", "87_87_100", Bildname & ".png")
        Directory.CreateDirectory(Path.GetDirectoryName(Erzeugt))
        ' A stale generated file is placed here, and the test expects the queue to delete it once
        ' the new master picture is up.
        File.WriteAllText(Erzeugt, "alt")
        ' OXPIC1 starts empty, so the later check shows the name was written by the queue.
        Shopartikel_anlegen(OXID, "KM-200", "")
        Try
            ' The document is queued under the OXID as its name, so it lands as
            ' out/media/<OXID>.txt.
            Using Abgleich As FrmAbgleich = Medienwarteschlange_abarbeiten(OXID, Bildname, OXID)
                Assert.Equal("Uploaddateien: 0", Abgleich.LblFTPQueue_Count.Text)
            End Using

            Assert.True(File.Exists(Bild), Bild & vbNewLine & Protokolltext())
            ' The uploaded picture must match the sample article's picture byte for byte.
            Assert.Equal(Convert.FromBase64String(KM200_Bild), File.ReadAllBytes(Bild))
            Assert.Equal("Bedienungsanleitung Kaffeemühle KM-200" & vbLf, File.ReadAllText(Dokument))
            Assert.False(File.Exists(Erzeugt))
            ' A picture that is not a jpg is named in the shop with its extension.
            Assert.Equal(Bildname & ".png", Shopartikel_Bild(OXID))
            ' The temporary copies are gone.
            Assert.Empty(Directory.GetFiles(Path.Combine(DatenOrdner, "TEMP_ARTIKEL")))
        Finally
            Shopartikel_loeschen(OXID)
            For Each Datei As String In {Bild, Dokument, Erzeugt}
                If File.Exists(Datei) Then File.Delete(Datei)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Medienwarteschlange_schreibt_das_Wasserzeichen_ins_hochgeladene_Bild()
        Dim OXID As String = "scotest" & Guid.NewGuid().ToString("N").Substring(0, 20)
        Dim Bild As String = Path.Combine(ShopOrdner, "out", "pictures", "master", "product", "1", OXID & "_1.png")
        ' The watermark is a shared global, so the previous value is kept here and put back in
        ' Finally.
        Dim Vorher As WasserzeichenStruktur = Wasserzeichen
        Wasserzeichen = New WasserzeichenStruktur With {.USE_TEXT = True, .WATERMARK_TEXT = "SCO", .TEXT_FARBE = System.Drawing.Color.Red}
        Shopartikel_anlegen(OXID, "KM-200", "")
        Try
            ' The sync window is not needed after the queue has run, so it is disposed at once.
            Medienwarteschlange_abarbeiten(OXID, OXID & "_1", OXID).Dispose()
            Assert.True(File.Exists(Bild), Bild)
            ' The uploaded picture is the büro+ picture (1 x 1) as written anew with the watermark.
            Using Hochgeladen As New System.Drawing.Bitmap(New MemoryStream(File.ReadAllBytes(Bild)))
                Assert.Equal(1, Hochgeladen.Width)
            End Using
            ' The bytes differ from the büro+ picture because the picture was written again with
            ' the watermark.
            Assert.NotEqual(Convert.FromBase64String(KM200_Bild), File.ReadAllBytes(Bild))
            ' The picture was saved in the temporary folder, not beside the data folder under a
            ' name holding backslashes (System.Drawing does not map them).
            Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(DatenOrdner)).Where(Function(d) d.Contains(Path.GetFileName(DatenOrdner) & "\")))
        Finally
            Wasserzeichen = Vorher
            Shopartikel_loeschen(OXID)
            If File.Exists(Bild) Then File.Delete(Bild)
            If File.Exists(Path.Combine(ShopOrdner, "out", "media", OXID & ".txt")) Then File.Delete(Path.Combine(ShopOrdner, "out", "media", OXID & ".txt"))
        End Try
    End Sub

    <Fact>
    Public Sub FTP_Statusfenster_zeigt_die_Uebertragung_und_schliesst_mit_Medien_abarbeiten()
        FTP_Einstellungen()
        ' The status window is turned on only for this test and switched off again in Finally.
        FBSetProgrammParameter("FTPShowStatus", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        FBHashProgrammParameter.Clear()
        ' The target is a random PHP file in the shop's tmp folder, given as an FTP path that
        ' starts with a slash.
        Dim Ziel As String = "/tmp/scotest" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".php"
        Try
            Using Abgleich As New FrmAbgleich
                Dim Griff As IntPtr = Abgleich.Handle
                AnzeigeFormular = Abgleich
                ' An empty string from the connection call means it connected without an error
                ' text.
                Assert.Equal("", ChilkatFtp_Verbindung_Aufbauen(True))
                Dim Quelle As String = Path.Combine(Repo_Ordner(), "src", "PHPSkripte", "delete.tmp4.php")
                ' An upload from a background thread (as the FTP queue does) ...
                Dim Ergebnis As Chilkat_Upload_Result = Chilkat_Upload_Result.empty
                ' Ergebnis is set on the background thread and read only after the thread has
                ' ended. Warten_bis keeps pumping messages, so work that the thread hands to the
                ' UI thread can run meanwhile.
                Dim Hintergrund As New Threading.Thread(Sub() Ergebnis = ChilkatFTP_Uploadfile(Quelle, Ziel, False, True))
                Hintergrund.Start()
                Assert.True(Warten_bis(Function() Not Hintergrund.IsAlive, 30))
                Assert.Equal(Chilkat_Upload_Result.uploaded, Ergebnis)
                ' ... shows its steps in the window of the UI thread.
                Dim Status As FrmChilkat = ShopConnectOXID.My.MyProject.Forms.FrmChilkat
                ' At least two protocol lines must appear, and the label must end on the uploaded
                ' path.
                Assert.True(Warten_bis(Function() Status.Visible AndAlso Status.LstProtokoll.Items.Count >= 2, 10))
                Assert.Equal(Ziel & " ist hochgeladen.", Status.LblStatus.Text)

                ' Unticking "Medien abarbeiten" closes it.
                Abgleich.ChkMediaabarbeiten.Checked = True
                Abgleich.ChkMediaabarbeiten.Checked = False
                Assert.False(Status.Visible)
            End Using
        Finally
            FBSetProgrammParameter("FTPShowStatus", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            ' The global flag is reset as well as the stored setting, so later uploads show no
            ' status window.
            FTPStatusAnzeigen = False
            ' Ziel starts with "/", so plain concatenation gives the file's path on disk.
            If File.Exists(ShopOrdner & Ziel) Then File.Delete(ShopOrdner & Ziel)
        End Try
    End Sub

    ' ------------------------------------------------------------------ shop cache, thumbnails

    <Fact>
    Public Sub Shopcache_leeren_ruft_das_PHP_Skript_auf_und_leert_tmp()
        Dim Krypto As String = "scotest" & Guid.NewGuid().ToString("N").Substring(0, 8)
        FTP_Einstellungen(Krypto)
        Dim Skriptordner As String = Path.Combine(ShopOrdner, "allerex", "shopconnect", Krypto)
        Directory.CreateDirectory(Skriptordner)
        File.Copy(Path.Combine(Repo_Ordner(), "src", "PHPSkripte", "delete.tmp4.php"), Path.Combine(Skriptordner, "delete.tmp4.php"))
        Dim Tmp As String = Path.Combine(ShopOrdner, "tmp")
        Dim Cache As String = Path.Combine(Tmp, Krypto & ".php")
        Dim Unterordner As String = Path.Combine(Tmp, Krypto)
        Dim Htaccess As String = Path.Combine(Tmp, ".htaccess")
        ' Cleanup deletes .htaccess only when this test created it.
        Dim HtaccessDa As Boolean = File.Exists(Htaccess)
        ' A cache file and a subfolder named after the crypto folder stand in for the shop's tmp
        ' contents.
        File.WriteAllText(Cache, "<?php // cache")
        Directory.CreateDirectory(Unterordner)
        File.WriteAllText(Path.Combine(Unterordner, "x.txt"), "x")
        If Not HtaccessDa Then File.WriteAllText(Htaccess, "deny from all")
        Try
            ' The argument True runs the call silently, as the awaited log line "(Silent)" shows.
            Shopcache_leeren(True)
            Assert.True(Warten_bis(Function() Not BGWShopcache_Leeren.IsBusy, 30))
            Assert.True(Warten_bis(Function() Protokolltext().Contains("Shopcache wurde geleert (Silent)"), 5), Protokolltext())
            Assert.False(File.Exists(Cache))
            Assert.False(Directory.Exists(Unterordner))
            ' The script empties tmp but leaves .htaccess in place.
            Assert.True(File.Exists(Htaccess))

            ' Without the script in the crypto folder the shop answers 404.
            FBSetProgrammParameter("FTPCryptoFolder", FBProgramParameterType.STRING, "gibtesnicht", "APPPARAMETER", Nothing)
            FBHashProgrammParameter.Clear()
            Shopcache_leeren(True)
            Assert.True(Warten_bis(Function() Not BGWShopcache_Leeren.IsBusy, 30))
            Assert.True(Warten_bis(Function() Protokolltext().Contains("HTTP 404"), 5), Protokolltext())
        Finally
            If Not HtaccessDa AndAlso File.Exists(Htaccess) Then File.Delete(Htaccess)
            If File.Exists(Cache) Then File.Delete(Cache)
            If Directory.Exists(Unterordner) Then Directory.Delete(Unterordner, True)
            ' The script folder was created by this test, so it is removed unconditionally.
            Directory.Delete(Skriptordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub Wartung_Thumbnails_loeschen_loescht_die_erzeugten_Bilder()
        FTP_Einstellungen()
        MySQL_Einstellungen()
        Dim OXID As String = "scotest" & Guid.NewGuid().ToString("N").Substring(0, 20)
        ' A .jpg name that the article's OXPIC1 will point to.
        Dim Bildname As String = OXID & ".jpg"
        Dim Original As String = Path.Combine(ShopOrdner, "out", "pictures", "master", "product", "1", Bildname)
        Dim Erzeugt1 As String = Path.Combine(ShopOrdner, "out", "pictures", "generated", "product", "1", "250_200_75", Bildname)
        Dim Erzeugt2 As String = Path.Combine(ShopOrdner, "out", "pictures", "generated", "product", "1", "87_87_100", Bildname)
        ' The files hold only text, which is enough here since the test checks only which names
        ' are deleted and which are kept.
        For Each Datei As String In {Original, Erzeugt1, Erzeugt2}
            Directory.CreateDirectory(Path.GetDirectoryName(Datei))
            File.WriteAllText(Datei, "jpg")
        Next
        Shopartikel_anlegen(OXID, "TN-1", Bildname)
        ' Emptied so that no folder list from an earlier test is used for this run.
        FTPSubFolderHashList.Clear()
        Try
            Using Seite As New FrmEinstReorgZeiten
                Seite.Show()
                Application.DoEvents()
                ' The single confirmation is answered Yes, and the button is enabled again after
                ' the run.
                Dim Texte = Dialog_beantworten(Sub() Seite.CmdDeleteThumbnails.PerformClick(), DialogResult.Yes)
                Assert.Single(Texte)
                Assert.True(Seite.CmdDeleteThumbnails.Enabled)
            End Using
            Assert.False(File.Exists(Erzeugt1))
            Assert.False(File.Exists(Erzeugt2))
            ' Only the generated copies go; the master picture stays.
            Assert.True(File.Exists(Original))
        Finally
            Shopartikel_loeschen(OXID)
            For Each Datei As String In {Original, Erzeugt1, Erzeugt2}
                If File.Exists(Datei) Then File.Delete(Datei)
            Next
        End Try
    End Sub

    ' ------------------------------------------------------------------ SSH tunnel

    <Fact>
    Public Sub SSH_Tunnel_Test_und_MySQL_Verbindung_durch_den_Tunnel()
        TestUmgebung.Einstellungen_vorbereiten()
        ' The page marks the connection state on the settings window (AnzeigeFormular).
        AnzeigeFormular = New Form
        Try
            Using Seite As New FrmEinstAllgMySQL
                Seite.Show()
                Application.DoEvents()
                ' The tunnel and the database are entered on the page as a user would enter them,
                ' without stored settings.
                Seite.ChkSSHUse.Checked = True
                Seite.TxtSSHHostname.Text = "127.0.0.1"
                Seite.TxtSSHPort.Text = "2222"
                Seite.TxtSSHUSERID.Text = "shopssh"
                Seite.TxtSSHPassword.Text = "shopssh"
                ' The tunnel listens on a loopback address of its own, MariaDB has 127.0.0.1:3306.
                Seite.TxtSSHListenIP.Text = "127.0.0.2"
                Seite.txtSSHHostPort.Text = "3306"
                Seite.TxtMySQLServerIP.Text = "127.0.0.1"
                Seite.TxtMySQLPort.Text = "3306"
                Seite.TxtMySQLUserID.Text = "oxid"
                Seite.TxtMySQLPassword.Text = "oxid"

                ' The assertion message carries the page's SSH protocol text.
                Seite.Cmd1_SSHTunnelConnectiontest.PerformClick()
                Assert.True(Seite.LblSSHTunnelzustand.Text = "SSH Tunnel ist aufgebaut", Seite.TxtProtokollSSH.Text)
                ' The MySQL test is enabled only once the tunnel stands.
                Assert.True(Seite.Cmd2_MySQLTest.Enabled)
                Assert.True(ChilkatSSHTunnel.IsAccepting)

                ' The MySQL test connects through the tunnel and fills the database list.
                Seite.Cmd2_MySQLTest.PerformClick()
                Assert.True(Seite.LblMySQLzustand.Text = "MySQL Verbindung ist aufgebaut", Seite.TxtProtokollMySQL.Text)
                Assert.Contains("oxid", Seite.ComboMySQLDataBase.Items.Cast(Of Object).Select(Function(o) o.ToString))
                ' The connection goes to the tunnel's end, not to MariaDB itself.
                Assert.Equal("127.0.0.2", New MySql.Data.MySqlClient.MySqlConnectionStringBuilder(MySQLVerbindung.ConnectionString).Server)
                ' A query through the global connection proves the tunnel carries real traffic.
                Using Befehl As New MySql.Data.MySqlClient.MySqlCommand("SELECT COUNT(*) FROM oxid.oxshops", MySQLVerbindung)
                    Assert.True(CLng(Befehl.ExecuteScalar()) > 0)
                End Using
            End Using
        Finally
            ' The other tests reach MariaDB directly.
            Try : MySQLVerbindung.Close() : Catch : End Try
            ' The tunnel is closed and SSHUse is stored as False, so later tests reach MariaDB
            ' directly.
            ChilkatSSHTunnel_Verbindung_Trennen()
            FBSetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            FBHashProgrammParameter.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub SSH_Tunnel_mit_falschem_Kennwort_steht_nicht()
        TestUmgebung.Einstellungen_vorbereiten()
        Dim Daten As New Chilkat_SSHTunnel_Struktur With {
            .SSHHostname = "127.0.0.1", .SSHPort = 2222, .SSHUserID = "shopssh", .SSHPassword = "falsch",
            .SSHListenIP = "127.0.0.2", .SSHHostPort = 3306, .MySQLServerIP = "127.0.0.1", .MySQLPort = 3306}
        ' A failed login returns its reason as text and leaves no tunnel object.
        Dim Fehler As String = ChilkatSSHTunnel_Verbindung_Aufbauen(True, Daten)
        Assert.StartsWith("Die Anmeldung am SSH Server ist fehlgeschlagen.", Fehler)
        Assert.Null(ChilkatSSHTunnel)

        ' Port 1 has no SSH server, which gives a different message.
        Daten.SSHPort = 1
        Fehler = ChilkatSSHTunnel_Verbindung_Aufbauen(True, Daten)
        Assert.StartsWith("Der SSH Server antwortet nicht.", Fehler)
    End Sub

    ' ------------------------------------------------------------------ RTF text as HTML

    ''' <summary>A long text as büro+ keeps it (RTF of a rich edit field).</summary>
    Private Const Langtext As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1031{\fonttbl{\f0\fnil\fcharset0 Arial;}}" & vbCrLf &
        "\viewkind4\uc1\pard\f0\fs20 Elektrische Kaffeem\'fchle mit \b Kegelmahlwerk\b0 .\par" & vbCrLf &
        "F\'fcr 200 g & mehr\par" & vbCrLf & "}"

    <Fact>
    Public Sub RTF_Text_wird_fuer_ein_HTML_Feld_zu_HTML()
        ' The RTF text mixes bold markup, code page 1252 escapes for ü, and a bare "&" that must
        ' become &amp;.
        TestUmgebung.Einstellungen_vorbereiten()
        ' HTML = TRUE with HTML_SCHRIFTART = TRUE: the RTF's font stays.
        Dim MitSchrift As String = ConvertRTF2HTML(Langtext, "TRUE")
        ' The result is a fragment without RTF control words and without a body element.
        Assert.DoesNotContain("\rtf", MitSchrift)
        Assert.DoesNotContain("<body", MitSchrift)
        Assert.Contains("Elektrische Kaffeemühle mit ", MitSchrift)
        ' Bold may come out as either b or strong.
        Assert.Matches("<(b|strong)>Kegelmahlwerk</(b|strong)>", MitSchrift)
        Assert.Contains("Für 200 g &amp; mehr", MitSchrift)
        Assert.Contains("Arial", MitSchrift)

        ' HTML_SCHRIFTART = FALSE: the text takes the shop page's font.
        Dim OhneSchrift As String = ConvertRTF2HTML(Langtext, "FALSE")
        Assert.Matches("<(b|strong)>Kegelmahlwerk</(b|strong)>", OhneSchrift)
        Assert.DoesNotContain("Arial", OhneSchrift)
        Assert.DoesNotContain("font-size", OhneSchrift)
    End Sub

End Class
