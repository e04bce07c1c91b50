Imports System.Reflection
Imports FirebirdSql.Data.FirebirdClient
Imports MySql.Data.MySqlClient
Imports PureComponents.EntrySet.Lists

' The windows open from where the program opens them (main menu, settings navigator,
' buttons of the sync window) and show their controls; grid clicks and selections reach the
' forms' handlers. The main window is shown as after the login (started with /noAuto).
Public Class FormulareTests
    Implements IDisposable

    ''' <summary>
    ''' The main window that every test drives its menus from. It comes from the My.Forms default
    ''' instance, so all test instances in the process share the same window object.
    ''' </summary>
    Private ReadOnly Haupt As FrmHauptForm
    ''' <summary>
    ''' Holds the text of each exception the UI thread reports while a test runs. xUnit builds the
    ''' class anew for each test, so the list starts empty each time, and tests that end with
    ''' Assert.Empty(Fehler) fail if any handler threw.
    ''' </summary>
    Private ReadOnly Fehler As New List(Of String)
    ''' <summary>
    ''' The start parameter as it was before the constructor overrode it, so that Dispose can put it
    ''' back.
    ''' </summary>
    Private ReadOnly AlterStartParameter As String

    ''' <summary>
    ''' Runs before each test: prepares the büro+ data and the shop's access parameters, switches
    ''' the start parameter to "noauto", starts collecting UI exceptions and shows the main window.
    ''' The parameters are written before Show, so the window's first Load already sees them.
    ''' </summary>
    Public Sub New()
        TestUmgebung.BP_vorbereiten()
        Shop_vorbereiten()
        AlterStartParameter = mdlGlobal.ProgrammStartParameter
        mdlGlobal.ProgrammStartParameter = "noauto"
        ' Exceptions that Windows Forms catches in event handlers on the UI thread go to this
        ' event instead of failing the test directly, so they are recorded and checked at the end
        ' of the tests.
        AddHandler Application.ThreadException, AddressOf Ausnahme_gemeldet
        Haupt = ShopConnectOXID.My.MyProject.Forms.FrmHauptForm
        Haupt.Show()
        Warten(200)
    End Sub

    ''' <summary>
    ''' Runs after each test. It closes the windows of the listed types that the test left open,
    ''' stops the main window's clock timer, hides the main window, and undoes the handler and start
    ''' parameter set in the constructor.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The closing runs inside Dialoge_schliessen, the same wrapper the tests put around
        ' actions that may raise dialogs.
        TestUmgebung.Dialoge_schliessen(
            Sub()
                ' Only windows of these types are closed; the main window and other forms are left
                ' alone. A test that opens another kind of window needs its type added here.
                Dim Geoeffnete As Type() = {GetType(FrmDiagnose), GetType(FrmAdressDubletten), GetType(FrmDBSync), GetType(FrmAbgleich),
                                            GetType(FrmStatistik), GetType(FrmVoraussetzungenPrüfen), GetType(FrmEinstAllgemein)}
                ' ToList copies the collection first, because closing a form removes it from
                ' Application.OpenForms, which would change the collection during the loop.
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Geoeffnete.Contains(f.GetType()) AndAlso Not f.IsDisposed Then
                        Try
                            ' Errors while closing are swallowed, so one window that fails to
                            ' close cannot keep the others open or turn cleanup into the test's
                            ' failure.
                            f.Close()
                        Catch
                        End Try
                    End If
                Next
                Warten(200)
            End Sub)
        ' Closing the main window ends the program; it is only hidden.
        Haupt.Timer_Uhrzeit.Enabled = False
        Haupt.Hide()
        ' The handler is removed with the same method the constructor added. Otherwise the handler
        ' of a finished test instance would keep collecting exceptions.
        RemoveHandler Application.ThreadException, AddressOf Ausnahme_gemeldet
        mdlGlobal.ProgrammStartParameter = AlterStartParameter
    End Sub

    ''' <summary>
    ''' Stores the full exception text with its stack, so a failing Assert.Empty shows where the
    ''' handler threw.
    ''' </summary>
    Private Sub Ausnahme_gemeldet(sender As Object, e As Threading.ThreadExceptionEventArgs)
        Fehler.Add(e.Exception.ToString())
    End Sub

    ''' <summary>
    ''' Opens the settings and clicks every navigator group and every node of each group's tree.
    ''' Nodes with children must toggle their expansion, leaf nodes must embed a visible page, and
    ''' the listed nodes must open the given page type.
    ''' </summary>
    <Fact>
    Public Sub Einstellungen_Gruppen_und_Baumknoten_oeffnen_ihre_Seiten()
        Dim Einst As FrmEinstAllgemein = Nothing
        ' Dialoge_schliessen returns the texts of the dialogs it met; opening the settings must
        ' raise none.
        Dim Texte = TestUmgebung.Dialoge_schliessen(
            Sub()
                Haupt.ToolStripMenuItemEinstellungen.PerformClick()
                Einst = ShopConnectOXID.My.MyProject.Forms.FrmEinstAllgemein
                Warten(300)
            End Sub)
        Assert.Empty(Texte)
        Assert.True(Einst.Visible)
        ' The settings replace the main window; the last steps check that it shows again once the
        ' settings close.
        Assert.False(Haupt.Visible)
        ' The first page fills the MDI area of the settings window (not the 1x1 area it had
        ' before its first layout).
        Seite_pruefen(Einst, "FrmEinstAllgMySQL")

        ' The page each navigator group shows right after its click, keyed by the group's caption.
        Dim Gruppen As New Dictionary(Of String, String) From {
            {"Synchronisation", "FrmEinstSyncArtikAllgemein"},
            {"Wartung", "FrmEinstReorgZeiten"},
            {"Datenbankzugriff", "FrmEinstAllgMySQL"}}
        ' The tree belonging to each group. A group whose caption is missing here makes the
        ' dictionary lookup throw.
        Dim Baeume As New Dictionary(Of String, TreeView) From {
            {"Synchronisation", Einst.TVSync2}, {"Wartung", Einst.TVWartung2}, {"Datenbankzugriff", Einst.TVDatenbankzugriff2}}
        ' Counts the leaf nodes opened across all groups. The total is fixed at 44, so adding or
        ' removing a leaf in any tree changes the expected number.
        Dim Geoeffnet As Integer = 0
        ' Some of the pages the nodes open by name (as the settings window's designer and handler join them).
        Dim Seiten As New Dictionary(Of String, String) From {
            {"TVDatenbankzugriff_BP2", "FrmEinstAllgBPFelder"}, {"TVDatenbankzugriff_Mail2", "FrmEinstAllgMail"},
            {"TVSync_Artikel_Zubehoer_Upload2", "FrmEinstSyncArtikZubehoer"}, {"TVSYNC_VORGANG_Allgemein2", "FrmEinstSyncVorgangAllgemein"},
            {"TVSYNC_VORGANG_VERSAND2", "FrmEinstSyncVorgangVersand"}, {"TVSYNC_VORGANG_BstStatus2", "FrmEinstSyncVorgangBestellungStatus"},
            {"TVReorg_Diagnose2", "FrmEinstReorgDiag"}, {"TVReorg_FTPQUEUE2", "FrmEinstReorgFTPBPQueue"},
            {"TVReorg_BPTabellen2", "FrmEinstReorgBPTabellen"}, {"TVReorg_BPSpeedtest2", "FrmEinstReorgBPSpeedtest"}}
        ' Counts how many of the listed nodes were actually reached. It must equal Seiten.Count,
        ' so a renamed node fails the test instead of being skipped silently.
        Dim Gepruefte As Integer = 0

        For Each Gruppe In Einst.Navigator.Groups
            TestUmgebung.Dialoge_schliessen(
                Sub()
                    Gruppe.PerformClick()
                    Warten(100)
                End Sub)
            ' After its click, a group must be the navigator's expanded one before its tree is
            ' checked.
            Assert.Same(Gruppe, Einst.Navigator.ExpandedGroup)
            Dim Baum As TreeView = Baeume(Gruppe.Text)
            Assert.True(Baum.Visible AndAlso Baum.Enabled, Gruppe.Text)
            Seite_pruefen(Einst, Gruppen(Gruppe.Text))

            ' Alle_Knoten flattens the tree, so nodes under collapsed parents are clicked too.
            For Each Knoten As TreeNode In Alle_Knoten(Baum.Nodes)
                ' Expansion state before the click; a click on a node with children must flip it.
                Dim Offen As Boolean = Knoten.IsExpanded
                Dim Meldungen = TestUmgebung.Dialoge_schliessen(
                    Sub()
                        ' OnNodeMouseClick is protected, so it is invoked through reflection with
                        ' a left single click, which raises NodeMouseClick as a real click would.
                        Geschuetzt(Baum, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(Knoten, MouseButtons.Left, 1, 0, 0))
                        Warten(50)
                    End Sub)
                If Knoten.Nodes.Count > 0 Then
                    Assert.NotEqual(Offen, Knoten.IsExpanded)
                Else
                    Assert.DoesNotContain(Meldungen, Function(m) m.Contains("konnte nicht geöffnet werden") OrElse m.Contains("Geht noch nicht"))
                    ' Passing Nothing as the name applies only the common checks to each leaf: the
                    ' page is visible, has the settings window as parent and fills the MDI area.
                    Seite_pruefen(Einst, Nothing)
                    If Seiten.ContainsKey(Knoten.Name) Then
                        ' Compares the type of the embedded page, not its Name property.
                        Assert.Equal(Seiten(Knoten.Name), mdlGlobal.Einstform.GetType().Name)
                        Gepruefte += 1
                    End If
                    Geoeffnet += 1
                End If
            Next
        Next
        Assert.Equal(44, Geoeffnet)
        Assert.Equal(Seiten.Count, Gepruefte)
        Assert.Empty(Fehler)

        TestUmgebung.Dialoge_schliessen(
            Sub()
                ' The exit button must dispose the settings window and bring back the main window.
                Einst.cmdExit.PerformClick()
                Warten(200)
            End Sub)
        Assert.True(Einst.IsDisposed)
        Assert.True(Haupt.Visible)
    End Sub

    ''' <summary>
    ''' Embeds the article upload page and refreshes its field list. It then checks that a click,
    ''' the down arrow, and the down arrow while a cell is edited each update the field label, and
    ''' that a double click opens a dialog.
    ''' </summary>
    <Fact>
    Public Sub Felderliste_Klick_und_Pfeiltaste_erreichen_die_Seite()
        Dim Einst As FrmEinstAllgemein = Nothing
        TestUmgebung.Dialoge_schliessen(
            Sub()
                Haupt.ToolStripMenuItemEinstellungen.PerformClick()
                Einst = ShopConnectOXID.My.MyProject.Forms.FrmEinstAllgemein
                Warten(300)
                Einst.NavSynchronisation.PerformClick()
                ' Find with True searches all levels of the tree; if the node is absent, indexing
                ' the empty result throws.
                Dim Knoten = Einst.TVSync2.Nodes.Find("TVSync_Artikel_Upload2", True)(0)
                Geschuetzt(Einst.TVSync2, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(Knoten, MouseButtons.Left, 1, 0, 0))
                Warten(300)
            End Sub)
        ' Assert.IsType both checks the page type and returns the page already cast.
        Dim Seite = Assert.IsType(Of FrmEinstSync)(mdlGlobal.Einstform)
        ' The page's field list as a user makes it: "Feldliste aktualisieren", answered Yes.
        Antworten(Sub() Seite.CmdFeldListeAktualisieren.PerformClick(), {DialogResult.Yes})
        ' Input goes to the inner DataGridView, while rows and cells are read through the
        ' LightGrid wrapper.
        Dim Grid As DataGridView = Seite.DGVFelder.Grid
        Dim Spalte As Integer = Spaltenindex(Seite.DGVFelder, "FELDNAME")
        Assert.True(Seite.DGVFelder.Rows.Count > 3)
        Dim Zeile As Integer = 2
        Dim Feld As String = Seite.DGVFelder.Rows(Zeile).Cells(Spalte).Text
        ' The label must differ before the click, or the check after the click could pass without
        ' any change.
        Assert.NotEqual(Feld, Seite.LblFeldname.Text)

        ' A mouse click on a cell of the third row: CellClick shows that field.
        TestUmgebung.Dialoge_schliessen(Sub() Zelle_klicken(Grid, Zeile, Spalte))
        Assert.Equal(Feld, Seite.LblFeldname.Text)
        Assert.Equal({Zeile}, Seite.DGVFelder.Rows.SelectedIndicies.ToArray())

        ' The down arrow selects the next row without a click: RowSelected shows that field.
        Dim Naechstes As String = Seite.DGVFelder.Rows(Zeile + 1).Cells(Spalte).Text
        TestUmgebung.Dialoge_schliessen(
            Sub()
                ' The down arrow reaches the grid's protected OnKeyDown directly, with no mouse
                ' action before it.
                Geschuetzt(Grid, "OnKeyDown", New KeyEventArgs(Keys.Down))
                Warten(200)
            End Sub)
        Assert.Equal(Naechstes, Seite.LblFeldname.Text)

        ' While that cell is edited, the down arrow reaches the grid as a key preview: RowSelected shows the field after it.
        Dim Drittes As String = Seite.DGVFelder.Rows(Zeile + 2).Cells(Spalte).Text
        TestUmgebung.Dialoge_schliessen(
            Sub()
                Grid.BeginEdit(False)
                ' &H100 is the Windows WM_KEYDOWN message; its wParam carries the key code.
                Dim Taste As Message = Message.Create(Grid.Handle, &H100, New IntPtr(Keys.Down), IntPtr.Zero)
                ' ProcessKeyPreview is non-public. Invoking it on the grid imitates the editing
                ' control handing the key up to its parent.
                GetType(DataGridView).GetMethod("ProcessKeyPreview", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Grid, {Taste})
                Warten(200)
            End Sub)
        Assert.Equal(Drittes, Seite.LblFeldname.Text)

        ' A double click opens the field's formula, or says that the field is locked.
        Dim Dialoge = TestUmgebung.Dialoge_schliessen(Sub() Zelle_klicken(Grid, Zeile + 1, Spalte, True))
        ' The expected dialog depends on the field's lock box: a locked field must say
        ' "Gesperrt!", and any other field must open some dialog.
        If Seite.ChkGesperrt.Checked Then
            Assert.Contains(Dialoge, Function(t) t.Contains("Gesperrt!"))
        Else
            Assert.NotEmpty(Dialoge)
        End If
        Assert.Empty(Fehler)
    End Sub

    ''' <summary>
    ''' Opens the sync window and checks its status rows. Lines written into the status tables must
    ''' appear in both grids with the image index of their colour.
    ''' </summary>
    <Fact>
    Public Sub Abgleichfenster_zeigt_Statuszeilen_mit_Statuskugel()
        Dim Abgleich As FrmAbgleich = Abgleich_oeffnen()
        Assert.True(Abgleich.Visible)
        Assert.Same(Haupt, Abgleich.MdiParent)
        Assert.False(Haupt.ToolStripMenuItemAbgleich.Enabled)

        ' The status rows name the shop's counts (MariaDB) and büro+'s (sample data).
        Dim Artikel As Long
        ' The shop's article count is read straight from MariaDB, independently of the window, to
        ' compare with its status text.
        Using Verbindung As New MySqlConnection(GetMySQLZugangsdaten(True).ConnectionString)
            Verbindung.Open()
            Artikel = CLng(New MySqlCommand("select count(*) from oxarticles", Verbindung).ExecuteScalar())
        End Using
        ' For example, 12 articles in the shop and 30 in büro+ give a status text starting "12 von
        ' 30 Artikel im Shop".
        Assert.StartsWith(Artikel & " von " & BPArtikel.RecordCount & " Artikel im Shop", Abgleich.DGVSyncUpload.StatusRowText)

        ' A red line added to the status table shows in the grid, with the red ball (image 6)
        ' before its text: RowsChange reached the window.
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Testmeldung rot", Meldungsfarbe.rot)
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Testmeldung grün", Meldungsfarbe.grün)
        Warten(200)
        Dim Ereignis As Integer = Spaltenindex(Abgleich.DGVSyncUpload, "EREIGNIS")
        Dim Zeilen = Abgleich.DGVSyncUpload.Rows
        Assert.Equal("Testmeldung rot", Zeilen(Zeilen.Count - 1).Cells(Ereignis).Text)
        Assert.Equal(6, Zeilen(Zeilen.Count - 1).Cells(Ereignis).ImageIndex)
        Zeilen = Abgleich.DGVSyncBestellungen.Rows
        ' The green line in the order grid must carry image index 2.
        Assert.Equal(2, Zeilen(Zeilen.Count - 1).Cells(Spaltenindex(Abgleich.DGVSyncBestellungen, "EREIGNIS")).ImageIndex)
        ' The balls are drawn from the window's image list; the placeholders are transparent.
        Dim Bild As System.Drawing.Bitmap = CType(Abgleich.ImageListDGVFarben.Images(6), System.Drawing.Bitmap)
        ' Reads the alpha channel of image 6 at (8,8); 0 means that pixel is fully transparent.
        Assert.Equal(0, Bild.GetPixel(8, 8).A)
        Assert.Empty(Fehler)
    End Sub

    ''' <summary>
    ''' The diagnose button stays hidden until the logo's double click is answered with the accepted
    ''' input. The diagnose window then deletes only the customer links of an order from the
    ''' shopconnect table.
    ''' </summary>
    <Fact>
    Public Sub Diagnose_nur_mit_Kennwort_ueber_das_Logo()
        Dim Abgleich As FrmAbgleich = Abgleich_oeffnen()
        Assert.False(Abgleich.CmdDiag.Visible)

        ' A wrong answer leaves the button hidden.
        Eingabe_beantworten("falsch", Sub() Geschuetzt(Abgleich.PBoxCS, "OnDoubleClick", EventArgs.Empty))
        Assert.False(Abgleich.CmdDiag.Visible)

        ' The second attempt answers with the text the double click accepts, which makes the
        ' diagnose button appear.
        Eingabe_beantworten("****", Sub() Geschuetzt(Abgleich.PBoxCS, "OnDoubleClick", EventArgs.Empty))
        Assert.True(Abgleich.CmdDiag.Visible)

        Abgleich.CmdDiag.PerformClick()
        Warten(200)
        ' Single fails if no diagnose window opened or if more than one is open.
        Dim Diagnose = Application.OpenForms.OfType(Of FrmDiagnose)().Single()
        Assert.True(Diagnose.Visible)
        Assert.True(Diagnose.cmdDBSync.Visible)

        ' The given SQL names the table "Shopconnect"; the customer links go, the rest stays.
        AbgleichTests.MySQL_verbinden()
        ' Two link rows for the same order: one through oxuserid and one through oxid.
        MariaDB_Wert("insert into shopconnect (oxtable, oxid, oxreffieldname, oxrefid) values ('oxorder', 'diagorder', 'oxuserid', 'diagkunde'), ('oxorder', 'diagorder', 'oxid', 'diagorder')")
        Diagnose.cmdDeleteDubletten.PerformClick()
        ' After the deletion, group_concat must list only "oxid".
        Assert.Equal("oxid", CStr(MariaDB_Wert("select group_concat(oxreffieldname) from shopconnect where oxid='diagorder'")))
        MariaDB_Wert("delete from shopconnect where oxid='diagorder'")
    End Sub

    ''' <summary>
    ''' Opens the statistics and the prerequisites check from the main menu. The statistics must
    ''' show the shop's article count read from MariaDB, and the check window must open as an MDI
    ''' child with its controls.
    ''' </summary>
    <Fact>
    Public Sub Statistik_und_Voraussetzungen_oeffnen_aus_dem_Menue()
        Dim Artikel As Long
        Using Verbindung As New MySqlConnection(GetMySQLZugangsdaten(True).ConnectionString)
            Verbindung.Open()
            Artikel = CLng(New MySqlCommand("select count(*) from oxarticles", Verbindung).ExecuteScalar())
        End Using
        TestUmgebung.Dialoge_schliessen(
            Sub()
                Haupt.ToolStripMenuItemStatistik.PerformClick()
                Warten(200)
            End Sub)
        Dim Statistik = Application.OpenForms.OfType(Of FrmStatistik)().Single()
        Assert.True(Statistik.Visible)
        Assert.Contains("Artikel gesamt: " & Artikel, Statistik.lblStatistik.Text)

        TestUmgebung.Dialoge_schliessen(
            Sub()
                Haupt.ToolStripMenuItemVoraussetzungenPruefen.PerformClick()
                Warten(200)
            End Sub)
        Dim Pruefen = Application.OpenForms.OfType(Of FrmVoraussetzungenPrüfen)().Single()
        Assert.True(Pruefen.Visible)
        Assert.Same(Haupt, Pruefen.MdiParent)
        Assert.True(Pruefen.cmdprüfen.Visible AndAlso Pruefen.cmdprüfen.Enabled)
        Assert.True(Pruefen.DGVBPCheck.Visible)
        ' While the check window is open, the main window's menu strip is hidden.
        Assert.False(Haupt.MenuStripHaupt.Visible)
        Assert.Empty(Fehler)
    End Sub

#Region "Hilfen"
    ''' <summary>The shop database's access data point at the MariaDB of start.sh (page "OXID MySQL").</summary>
    Private Shared Sub Shop_vorbereiten()
        ' Server, port, user, password and database are written as program parameters. SSH use is
        ' switched off, so the connection goes straight to the local port.
        FBSetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPort", FBProgramParameterType.STRING, "3306", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLDataBase", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        ' The settings window's navigator opens only after the OXID MySQL page's steps succeeded.
        FBSetProgrammParameter("OXIDAutoConnectOnOpenSettings", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
    End Sub

    ''' <summary>Opens the sync window from the main menu, without the automatic syncs.</summary>
    Private Function Abgleich_oeffnen() As FrmAbgleich
        ' Both automatic syncs are switched off before the window opens, so opening it does not
        ' start a sync during the test.
        FBSetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("AutoStartBestellungabgleich", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        Dim Abgleich As FrmAbgleich = Nothing
        TestUmgebung.Dialoge_schliessen(
            Sub()
                Haupt.ToolStripMenuItemAbgleich.PerformClick()
                Abgleich = ShopConnectOXID.My.MyProject.Forms.FrmAbgleich
                Dim Uhr = Stopwatch.StartNew()
                ' Polls for up to 15 seconds. The enabled "Schliessen" menu item is taken as the
                ' sign that the window's Shown handling has finished.
                Do Until Abgleich.ToolStripMenuItemSchliessen.Enabled OrElse Uhr.ElapsedMilliseconds > 15000
                    Warten(50)
                Loop
            End Sub)
        Assert.True(Abgleich.ToolStripMenuItemSchliessen.Enabled, "FrmAbgleich_Shown lief nicht durch")
        Return Abgleich
    End Function

    ''' <summary>The embedded page is shown, fills the MDI area and has its controls.</summary>
    Private Shared Sub Seite_pruefen(Einst As FrmEinstAllgemein, Name As String)
        Dim Seite As Form = mdlGlobal.Einstform
        Assert.NotNull(Seite)
        If Name IsNot Nothing Then Assert.Equal(Name, Seite.Name)
        Assert.False(Seite.IsDisposed, Seite.Name)
        Assert.True(Seite.Visible, Seite.Name)
        Assert.Same(Einst, Seite.MdiParent)
        Assert.True(Seite.Controls.Count > 0, Seite.Name)
        ' Single fails unless the settings window has exactly one MdiClient among its controls.
        Dim Bereich As MdiClient = Einst.Controls.OfType(Of MdiClient)().Single()
        Assert.True(Bereich.ClientSize.Width > 500, "MDI-Bereich " & Bereich.ClientSize.ToString)
        ' The page's size must equal the client size of the MDI area, which the previous check
        ' requires to be wider than 500.
        Assert.Equal(Bereich.ClientSize, Seite.Size)
    End Sub

    ''' <summary>
    ''' Returns the nodes in depth-first order, each parent before its children, whether or not they
    ''' are expanded.
    ''' </summary>
    Private Shared Function Alle_Knoten(Knoten As TreeNodeCollection) As List(Of TreeNode)
        Dim Liste As New List(Of TreeNode)
        For Each k As TreeNode In Knoten
            Liste.Add(k)
            Liste.AddRange(Alle_Knoten(k.Nodes))
        Next
        Return Liste
    End Function

    Private Shared Function Spaltenindex(Grid As LightGrid, Text As String) As Integer
        ' Matches the column header case-insensitively. Single throws if no column or more than
        ' one column has that text.
        Return Grid.Columns.Single(Function(c) String.Equals(c.Text, Text, StringComparison.OrdinalIgnoreCase)).Index
    End Function

    ''' <summary>Calls a control's protected On… method, as the window system does for input.</summary>
    Private Shared Sub Geschuetzt(Ziel As Object, Methode As String, Argument As Object)
        ' The lookup uses the argument's exact runtime type, so the argument must match the
        ' method's parameter type. If no method matches, Info is Nothing and Invoke fails.
        Dim Info As MethodInfo = Ziel.GetType().GetMethod(Methode, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public,
                                                          Nothing, {Argument.GetType()}, Nothing)
        Info.Invoke(Ziel, {Argument})
    End Sub

    ''' <summary>A left mouse click (down, up) in the middle of a grid cell, or a double click.</summary>
    Private Shared Sub Zelle_klicken(Grid As DataGridView, Zeile As Integer, Spalte As Integer, Optional Doppelt As Boolean = False)
        ' Scrolling the row to the top makes it visible, since GetCellDisplayRectangle gives an
        ' empty rectangle for cells not shown.
        Grid.FirstDisplayedScrollingRowIndex = Zeile
        Warten(50)
        Dim Flaeche As System.Drawing.Rectangle = Grid.GetCellDisplayRectangle(Spalte, Zeile, False)
        ' Aims at the cell's centre: a cell at X 100 with width 80 gives x = 100 + 40 = 140. A
        ' click count of 2 marks the double click.
        Dim Maus As New MouseEventArgs(MouseButtons.Left, If(Doppelt, 2, 1), Flaeche.X + Flaeche.Width \ 2, Flaeche.Y + Flaeche.Height \ 2, 0)
        Geschuetzt(Grid, "OnMouseDown", Maus)
        Geschuetzt(Grid, "OnMouseUp", Maus)
        If Doppelt Then Geschuetzt(Grid, "OnMouseDoubleClick", Maus)
        Warten(200)
    End Sub

    ''' <summary>Runs Aktion and answers the input box it opens with Antwort (OK).</summary>
    Private Shared Sub Eingabe_beantworten(Antwort As String, Aktion As Action)
        Dim Beantwortet As Boolean = False
        ' Tick events of this timer run on the UI thread, and they keep running while the input
        ' box runs its own modal message loop inside Aktion.
        Dim Uhr As New Timer With {.Interval = 100}
        AddHandler Uhr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    ' Only modal forms are considered, so the sync window and the main window are
                    ' never filled in.
                    If Not f.Modal Then Continue For
                    Dim Felder = Steuerelemente(f)
                    Dim Feld = Felder.OfType(Of TextBox)().FirstOrDefault()
                    ' The form's AcceptButton is used if it has one; otherwise its first button
                    ' labelled "OK".
                    Dim Knopf = If(TryCast(f.AcceptButton, Button), Felder.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "OK"))
                    If Feld IsNot Nothing AndAlso Knopf IsNot Nothing Then
                        Feld.Text = Antwort
                        ' The flag is set before the click, because the click closes the box and
                        ' lets Aktion return.
                        Beantwortet = True
                        Knopf.PerformClick()
                    End If
                Next
            End Sub
        Uhr.Start()
        Try
            Aktion()
        Finally
            ' The timer is stopped and disposed even if Aktion throws, so it cannot answer boxes
            ' from later tests.
            Uhr.Stop()
            Uhr.Dispose()
        End Try
        ' Fails if Aktion finished without any modal form with a text box and an OK button
        ' appearing.
        Assert.True(Beantwortet, "keine Eingabe erfragt")
    End Sub

    ''' <summary>
    ''' Collects all nested controls depth-first, because the input box's text box and button may
    ''' sit inside containers.
    ''' </summary>
    Private Shared Function Steuerelemente(Eltern As Control) As List(Of Control)
        Dim Liste As New List(Of Control)
        For Each c As Control In Eltern.Controls
            Liste.Add(c)
            Liste.AddRange(Steuerelemente(c))
        Next
        Return Liste
    End Function
#End Region

End Class
