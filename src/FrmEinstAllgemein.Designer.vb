<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgemein
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ActionScreenTip1 As PureComponents.ActionSet.Controls.ActionScreenTip = New PureComponents.ActionSet.Controls.ActionScreenTip()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("OXID MySQL", 0, 0)
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("FTP Server", 1, 1)
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("büro+ Felder", 2, 2)
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Automatik", 3, 3)
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("eMail", 4, 4)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstAllgemein))
        Dim ActionScreenTip2 As PureComponents.ActionSet.Controls.ActionScreenTip = New PureComponents.ActionSet.Controls.ActionScreenTip()
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Allgemein", 3, 3)
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Upload", 7, 7)
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Attribute/Filter", 20, 20)
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Cross-Selling", 21, 21)
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dokumente", 19, 19)
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Links", 22, 22)
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Staffelpreise", 8, 8)
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Wasserzeichen", 23, 23)
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Zubehör", 9, 9)
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Artikel", 6, 6, New System.Windows.Forms.TreeNode() {TreeNode6, TreeNode7, TreeNode8, TreeNode9, TreeNode10, TreeNode11, TreeNode12, TreeNode13, TreeNode14})
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Allgemein", 3, 3)
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("büro+ to OXID", 5, 5)
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("OXID to büro+", 4, 4)
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("OXID to büro+ (ohne Kundenkonto)", 24, 24)
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("VK Preise", 8, 8)
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Adresse", 2, 2, New System.Windows.Forms.TreeNode() {TreeNode16, TreeNode17, TreeNode18, TreeNode19, TreeNode20})
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Allgemein", 3, 3)
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hersteller", 10, 10)
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hersteller", 10, 10, New System.Windows.Forms.TreeNode() {TreeNode22, TreeNode23})
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Allgemein", 3, 3)
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Upload", 12, 12)
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Kategorien", 11, 11, New System.Windows.Forms.TreeNode() {TreeNode25, TreeNode26})
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Allgemein", 3, 3)
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Vorgang", 14, 14)
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Vorgangposition", 15, 15)
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sondernummer", 9, 9)
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Versand", 26, 26)
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Bestellstatus", 17, 17)
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Vorgang", 13, 13, New System.Windows.Forms.TreeNode() {TreeNode28, TreeNode29, TreeNode30, TreeNode31, TreeNode32, TreeNode33})
        Dim ActionScreenTip3 As PureComponents.ActionSet.Controls.ActionScreenTip = New PureComponents.ActionSet.Controls.ActionScreenTip()
        Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Allgemein", 0, 0)
        Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Diagnose", 1, 1)
        Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Zeiten", 2, 2)
        Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Order Korrektur", 3, 3)
        Dim TreeNode39 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Pos. Korrektur", 4, 4)
        Dim TreeNode40 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SonderArtNr Korrektur", 5, 5)
        Dim TreeNode41 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("VsdStatus Korrektur", 6, 6)
        Dim TreeNode42 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("FTP Warteschlange", 7, 7)
        Dim TreeNode43 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Prüfungen", 5, 5)
        Dim TreeNode44 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("FBSql", 3, 3)
        Dim TreeNode45 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("MySql", 8, 8)
        Dim TreeNode46 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("büro+ Tabellen", 9, 9)
        Dim TreeNode47 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("büro+ Speedtest", 10, 10)
        Dim TreeNode48 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Crypto ID tauschen", 13, 13)
        Dim TreeNode49 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Tests", 1, 1)
        Dim TreeNode50 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Migration von SW5", 14, 14)
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ActionScreenTip4 As PureComponents.ActionSet.Controls.ActionScreenTip = New PureComponents.ActionSet.Controls.ActionScreenTip()
        Me.Panellinks = New System.Windows.Forms.Panel()
        Me.Navigator = New PureComponents.ActionSet.Navigators.OutlookNavigator()
        Me.NavDatenbankzugriff = New PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TVDatenbankzugriff2 = New System.Windows.Forms.TreeView()
        Me.ImageListDatenbankzugriff = New System.Windows.Forms.ImageList(Me.components)
        Me.NavSynchronisation = New PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TVSync2 = New System.Windows.Forms.TreeView()
        Me.ImageListSynchronisation = New System.Windows.Forms.ImageList(Me.components)
        Me.NavWartung = New PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TVWartung2 = New System.Windows.Forms.TreeView()
        Me.ImageListWartung = New System.Windows.Forms.ImageList(Me.components)
        Me.Paneloben = New System.Windows.Forms.Panel()
        Me.CmdProtokollordner_Öffnen = New System.Windows.Forms.Button()
        Me.PBoxCS = New System.Windows.Forms.PictureBox()
        Me.lblMySQLVerbindungsstatus = New PureComponents.EntrySet.Controls.Label()
        Me.lblDEMO = New PureComponents.EntrySet.Controls.Label()
        Me.lblUeberschrift = New PureComponents.EntrySet.Controls.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.NavAllgemein = New PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup()
        Me.Panellinks.SuspendLayout()
        CType(Me.Navigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Navigator.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Paneloben.SuspendLayout()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMySQLVerbindungsstatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDEMO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUeberschrift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panellinks
        '
        Me.Panellinks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panellinks.Controls.Add(Me.Navigator)
        Me.Panellinks.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panellinks.Location = New System.Drawing.Point(0, 50)
        Me.Panellinks.Name = "Panellinks"
        Me.Panellinks.Size = New System.Drawing.Size(234, 669)
        Me.Panellinks.TabIndex = 0
        '
        'Navigator
        '
        Me.Navigator.AllowAnimations = False
        Me.Navigator.Cursor = System.Windows.Forms.Cursors.Default
        Me.Navigator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Navigator.Enabled = False
        Me.Navigator.Groups.Add(Me.NavDatenbankzugriff)
        Me.Navigator.Groups.Add(Me.NavSynchronisation)
        Me.Navigator.Groups.Add(Me.NavWartung)
        Me.Navigator.Location = New System.Drawing.Point(0, 0)
        Me.Navigator.Maximalized = True
        Me.Navigator.Name = "Navigator"
        Me.Navigator.NavigatorMinimalizable = False
        Me.Navigator.Size = New System.Drawing.Size(232, 667)
        Me.Navigator.TabIndex = 0
        Me.Navigator.Text = "Navigator"
        Me.Navigator.VisibleGroupCount = 3
        '
        'NavDatenbankzugriff
        '
        Me.NavDatenbankzugriff.Control = Me.Panel1
        Me.NavDatenbankzugriff.Expanded = False
        Me.NavDatenbankzugriff.Image = CType(resources.GetObject("NavDatenbankzugriff.Image"), System.Drawing.Image)
        Me.NavDatenbankzugriff.ScreenTip = ActionScreenTip1
        Me.NavDatenbankzugriff.Text = "Datenbankzugriff"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TVDatenbankzugriff2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(227, 420)
        Me.Panel1.TabIndex = 15
        '
        'TVDatenbankzugriff2
        '
        Me.TVDatenbankzugriff2.BackColor = System.Drawing.Color.Azure
        Me.TVDatenbankzugriff2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TVDatenbankzugriff2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVDatenbankzugriff2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVDatenbankzugriff2.FullRowSelect = True
        Me.TVDatenbankzugriff2.ImageIndex = 0
        Me.TVDatenbankzugriff2.ImageList = Me.ImageListDatenbankzugriff
        Me.TVDatenbankzugriff2.ItemHeight = 35
        Me.TVDatenbankzugriff2.Location = New System.Drawing.Point(0, 0)
        Me.TVDatenbankzugriff2.Name = "TVDatenbankzugriff2"
        TreeNode1.ImageIndex = 0
        TreeNode1.Name = "TVDatenbankzugriff_OXID2"
        TreeNode1.SelectedImageIndex = 0
        TreeNode1.Tag = ""
        TreeNode1.Text = "OXID MySQL"
        TreeNode2.ImageIndex = 1
        TreeNode2.Name = "TVDatenbankzugriff_FTP2"
        TreeNode2.SelectedImageIndex = 1
        TreeNode2.Tag = ""
        TreeNode2.Text = "FTP Server"
        TreeNode3.ImageIndex = 2
        TreeNode3.Name = "TVDatenbankzugriff_BP2"
        TreeNode3.SelectedImageIndex = 2
        TreeNode3.Tag = ""
        TreeNode3.Text = "büro+ Felder"
        TreeNode4.ImageIndex = 3
        TreeNode4.Name = "TVDatenbankzugriff_Automatik2"
        TreeNode4.SelectedImageIndex = 3
        TreeNode4.Text = "Automatik"
        TreeNode5.ImageIndex = 4
        TreeNode5.Name = "TVDatenbankzugriff_Mail2"
        TreeNode5.SelectedImageIndex = 4
        TreeNode5.Tag = ""
        TreeNode5.Text = "eMail"
        Me.TVDatenbankzugriff2.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5})
        Me.TVDatenbankzugriff2.Scrollable = False
        Me.TVDatenbankzugriff2.SelectedImageIndex = 0
        Me.TVDatenbankzugriff2.ShowLines = False
        Me.TVDatenbankzugriff2.ShowPlusMinus = False
        Me.TVDatenbankzugriff2.ShowRootLines = False
        Me.TVDatenbankzugriff2.Size = New System.Drawing.Size(227, 420)
        Me.TVDatenbankzugriff2.TabIndex = 4
        '
        'ImageListDatenbankzugriff
        '
        Me.ImageListDatenbankzugriff.ImageStream = CType(resources.GetObject("ImageListDatenbankzugriff.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListDatenbankzugriff.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListDatenbankzugriff.Images.SetKeyName(0, "OxidLogo16x16.png")
        Me.ImageListDatenbankzugriff.Images.SetKeyName(1, "world.png")
        Me.ImageListDatenbankzugriff.Images.SetKeyName(2, "microtechKlein.PNG")
        Me.ImageListDatenbankzugriff.Images.SetKeyName(3, "clock.png")
        Me.ImageListDatenbankzugriff.Images.SetKeyName(4, "email.png")
        '
        'NavSynchronisation
        '
        Me.NavSynchronisation.Control = Me.Panel3
        Me.NavSynchronisation.Expanded = True
        Me.NavSynchronisation.Image = CType(resources.GetObject("NavSynchronisation.Image"), System.Drawing.Image)
        Me.NavSynchronisation.ScreenTip = ActionScreenTip2
        Me.NavSynchronisation.Text = "Synchronisation"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TVSync2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(1, 29)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(230, 502)
        Me.Panel3.TabIndex = 14
        '
        'TVSync2
        '
        Me.TVSync2.BackColor = System.Drawing.Color.Azure
        Me.TVSync2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TVSync2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVSync2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVSync2.FullRowSelect = True
        Me.TVSync2.ImageIndex = 0
        Me.TVSync2.ImageList = Me.ImageListSynchronisation
        Me.TVSync2.ItemHeight = 30
        Me.TVSync2.Location = New System.Drawing.Point(0, 0)
        Me.TVSync2.Name = "TVSync2"
        TreeNode6.ImageIndex = 3
        TreeNode6.Name = "TVSync_Artikel_Allgemein2"
        TreeNode6.SelectedImageIndex = 3
        TreeNode6.Tag = "SYNCARTIKEL_ALLGEMEIN"
        TreeNode6.Text = "Allgemein"
        TreeNode7.ImageIndex = 7
        TreeNode7.Name = "TVSync_Artikel_Upload2"
        TreeNode7.SelectedImageIndex = 7
        TreeNode7.Tag = "SYNCARTIKEL_UPLOAD"
        TreeNode7.Text = "Upload"
        TreeNode8.ImageIndex = 20
        TreeNode8.Name = "TVSync_Artikel_Attribute_Upload2"
        TreeNode8.SelectedImageIndex = 20
        TreeNode8.Text = "Attribute/Filter"
        TreeNode9.ImageIndex = 21
        TreeNode9.Name = "TVSync_Artikel_Cross_Upload2"
        TreeNode9.SelectedImageIndex = 21
        TreeNode9.Text = "Cross-Selling"
        TreeNode10.ImageIndex = 19
        TreeNode10.Name = "TVSync_Artikel_Dokumente_Upload2"
        TreeNode10.SelectedImageIndex = 19
        TreeNode10.Text = "Dokumente"
        TreeNode11.ImageIndex = 22
        TreeNode11.Name = "TVSync_Artikel_Links_Upload2"
        TreeNode11.SelectedImageIndex = 22
        TreeNode11.Text = "Links"
        TreeNode12.ImageIndex = 8
        TreeNode12.Name = "TVSync_Artikel_Staffelpreise_Upload2"
        TreeNode12.SelectedImageIndex = 8
        TreeNode12.Tag = "SYNCARTIKEL_STAFFELPREISE"
        TreeNode12.Text = "Staffelpreise"
        TreeNode13.ImageIndex = 23
        TreeNode13.Name = "TVSync_Artikel_Wasserzeichen2"
        TreeNode13.SelectedImageIndex = 23
        TreeNode13.Text = "Wasserzeichen"
        TreeNode14.ImageIndex = 9
        TreeNode14.Name = "TVSync_Artikel_Zubehoer_Upload2"
        TreeNode14.SelectedImageIndex = 9
        TreeNode14.Tag = "SYNCARTIKEL_ZUBEHÖR"
        TreeNode14.Text = "Zubehör"
        TreeNode15.ImageIndex = 6
        TreeNode15.Name = "TVSync_Artikel2"
        TreeNode15.SelectedImageIndex = 6
        TreeNode15.Text = "Artikel"
        TreeNode16.ImageIndex = 3
        TreeNode16.Name = "TVSync_Adresse_Allgemein2"
        TreeNode16.SelectedImageIndex = 3
        TreeNode16.Tag = "SYNCADRESSE_ALLGEMEIN"
        TreeNode16.Text = "Allgemein"
        TreeNode17.ImageIndex = 5
        TreeNode17.Name = "TVSync_Adresse_UPLOAD2"
        TreeNode17.SelectedImageIndex = 5
        TreeNode17.Text = "büro+ to OXID"
        TreeNode18.ImageIndex = 4
        TreeNode18.Name = "TVSync_Adresse_DOWNLOAD2"
        TreeNode18.SelectedImageIndex = 4
        TreeNode18.Text = "OXID to büro+"
        TreeNode19.ImageIndex = 24
        TreeNode19.Name = "TVSync_Adresse_DOWNLOAD_OHNEKK2"
        TreeNode19.SelectedImageIndex = 24
        TreeNode19.Text = "OXID to büro+ (ohne Kundenkonto)"
        TreeNode20.ImageIndex = 8
        TreeNode20.Name = "TVSync_Adresse_VKPreise2"
        TreeNode20.SelectedImageIndex = 8
        TreeNode20.Text = "VK Preise"
        TreeNode21.ImageIndex = 2
        TreeNode21.Name = "TVSync_Adresse2"
        TreeNode21.SelectedImageIndex = 2
        TreeNode21.Tag = ""
        TreeNode21.Text = "Adresse"
        TreeNode22.ImageIndex = 3
        TreeNode22.Name = "TVSync_Hersteller_Allgemein2"
        TreeNode22.SelectedImageIndex = 3
        TreeNode22.Text = "Allgemein"
        TreeNode23.ImageIndex = 10
        TreeNode23.Name = "TVSync_Artikel_Hersteller_Upload2"
        TreeNode23.SelectedImageIndex = 10
        TreeNode23.Tag = "SYNCHERSTELLER_UPLOAD"
        TreeNode23.Text = "Hersteller"
        TreeNode24.ImageIndex = 10
        TreeNode24.Name = "TTVSYNC_Hersteller2"
        TreeNode24.SelectedImageIndex = 10
        TreeNode24.Text = "Hersteller"
        TreeNode25.ImageIndex = 3
        TreeNode25.Name = "TVSync_KategorieAllgemein_Upload2"
        TreeNode25.SelectedImageIndex = 3
        TreeNode25.Text = "Allgemein"
        TreeNode26.ImageIndex = 12
        TreeNode26.Name = "TVSync_Kategorie_Upload2"
        TreeNode26.SelectedImageIndex = 12
        TreeNode26.Tag = "SYNCKATEGORIE_UPLOAD"
        TreeNode26.Text = "Upload"
        TreeNode27.ImageIndex = 11
        TreeNode27.Name = "TVSync_Kategorie2"
        TreeNode27.SelectedImageIndex = 11
        TreeNode27.Text = "Kategorien"
        TreeNode28.ImageIndex = 3
        TreeNode28.Name = "TVSYNC_VORGANG_Allgemein2"
        TreeNode28.SelectedImageIndex = 3
        TreeNode28.Tag = "SYNCVORGANG_ALLGEMEIN"
        TreeNode28.Text = "Allgemein"
        TreeNode29.ImageIndex = 14
        TreeNode29.Name = "TVSYNC_VORGANG_VORGANG2"
        TreeNode29.SelectedImageIndex = 14
        TreeNode29.Tag = "SYNCVORGANG_VORGANG"
        TreeNode29.Text = "Vorgang"
        TreeNode30.ImageIndex = 15
        TreeNode30.Name = "TVSYNC_VORGANG_VORGANGPOSITION2"
        TreeNode30.SelectedImageIndex = 15
        TreeNode30.Tag = "SYNCVORGANG_VORGANGPOSITION"
        TreeNode30.Text = "Vorgangposition"
        TreeNode31.ImageIndex = 9
        TreeNode31.Name = "TVSYNC_VORGANG_SONDERARTNR2"
        TreeNode31.SelectedImageIndex = 9
        TreeNode31.Tag = "SYNCVORGANG_SONDERARTNR"
        TreeNode31.Text = "Sondernummer"
        TreeNode32.ImageIndex = 26
        TreeNode32.Name = "TVSYNC_VORGANG_VERSAND2"
        TreeNode32.SelectedImageIndex = 26
        TreeNode32.Text = "Versand"
        TreeNode33.ImageIndex = 17
        TreeNode33.Name = "TVSYNC_VORGANG_BstStatus2"
        TreeNode33.SelectedImageIndex = 17
        TreeNode33.Text = "Bestellstatus"
        TreeNode34.ImageIndex = 13
        TreeNode34.Name = "TVSYNC_VORGANG2"
        TreeNode34.SelectedImageIndex = 13
        TreeNode34.Text = "Vorgang"
        Me.TVSync2.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode15, TreeNode21, TreeNode24, TreeNode27, TreeNode34})
        Me.TVSync2.SelectedImageIndex = 0
        Me.TVSync2.Size = New System.Drawing.Size(230, 502)
        Me.TVSync2.TabIndex = 5
        '
        'ImageListSynchronisation
        '
        Me.ImageListSynchronisation.ImageStream = CType(resources.GetObject("ImageListSynchronisation.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListSynchronisation.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListSynchronisation.Images.SetKeyName(0, "Options.png")
        Me.ImageListSynchronisation.Images.SetKeyName(1, "key.png")
        Me.ImageListSynchronisation.Images.SetKeyName(2, "user_female.png")
        Me.ImageListSynchronisation.Images.SetKeyName(3, "kontact_journal.png")
        Me.ImageListSynchronisation.Images.SetKeyName(4, "user_add.png")
        Me.ImageListSynchronisation.Images.SetKeyName(5, "user_green.png")
        Me.ImageListSynchronisation.Images.SetKeyName(6, "application_view_detail.png")
        Me.ImageListSynchronisation.Images.SetKeyName(7, "world.png")
        Me.ImageListSynchronisation.Images.SetKeyName(8, "money_euro.png")
        Me.ImageListSynchronisation.Images.SetKeyName(9, "attach.png")
        Me.ImageListSynchronisation.Images.SetKeyName(10, "house.png")
        Me.ImageListSynchronisation.Images.SetKeyName(11, "layout.png")
        Me.ImageListSynchronisation.Images.SetKeyName(12, "page_world.png")
        Me.ImageListSynchronisation.Images.SetKeyName(13, "newspaper_add.png")
        Me.ImageListSynchronisation.Images.SetKeyName(14, "basket.png")
        Me.ImageListSynchronisation.Images.SetKeyName(15, "basket_add.png")
        Me.ImageListSynchronisation.Images.SetKeyName(16, "PushpinHS.png")
        Me.ImageListSynchronisation.Images.SetKeyName(17, "drive.png")
        Me.ImageListSynchronisation.Images.SetKeyName(18, "books_016.png")
        Me.ImageListSynchronisation.Images.SetKeyName(19, "page_white_word.png")
        Me.ImageListSynchronisation.Images.SetKeyName(20, "script.png")
        Me.ImageListSynchronisation.Images.SetKeyName(21, "color_swatch.png")
        Me.ImageListSynchronisation.Images.SetKeyName(22, "link.png")
        Me.ImageListSynchronisation.Images.SetKeyName(23, "rainbow.png")
        Me.ImageListSynchronisation.Images.SetKeyName(24, "user_orange.png")
        Me.ImageListSynchronisation.Images.SetKeyName(25, "OxidLogo16x16.png")
        Me.ImageListSynchronisation.Images.SetKeyName(26, "package.png")
        '
        'NavWartung
        '
        Me.NavWartung.Control = Me.Panel2
        Me.NavWartung.Expanded = False
        Me.NavWartung.Image = CType(resources.GetObject("NavWartung.Image"), System.Drawing.Image)
        Me.NavWartung.ScreenTip = ActionScreenTip3
        Me.NavWartung.Text = "Wartung"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TVWartung2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(1, 29)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(230, 502)
        Me.Panel2.TabIndex = 13
        '
        'TVWartung2
        '
        Me.TVWartung2.BackColor = System.Drawing.Color.Azure
        Me.TVWartung2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TVWartung2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVWartung2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TVWartung2.FullRowSelect = True
        Me.TVWartung2.ImageIndex = 0
        Me.TVWartung2.ImageList = Me.ImageListWartung
        Me.TVWartung2.ItemHeight = 25
        Me.TVWartung2.Location = New System.Drawing.Point(0, 0)
        Me.TVWartung2.Name = "TVWartung2"
        TreeNode35.ImageIndex = 0
        TreeNode35.Name = "TVReorg_Allgemein2"
        TreeNode35.SelectedImageIndex = 0
        TreeNode35.Text = "Allgemein"
        TreeNode36.ImageIndex = 1
        TreeNode36.Name = "TVReorg_Diagnose2"
        TreeNode36.SelectedImageIndex = 1
        TreeNode36.Text = "Diagnose"
        TreeNode37.ImageIndex = 2
        TreeNode37.Name = "TVReorg_Zeiten2"
        TreeNode37.SelectedImageIndex = 2
        TreeNode37.Tag = ""
        TreeNode37.Text = "Zeiten"
        TreeNode38.ImageIndex = 3
        TreeNode38.Name = "TVReorg_OrderKorrektur2"
        TreeNode38.SelectedImageIndex = 3
        TreeNode38.Tag = ""
        TreeNode38.Text = "Order Korrektur"
        TreeNode39.ImageIndex = 4
        TreeNode39.Name = "TVReorg_PosKorrektur2"
        TreeNode39.SelectedImageIndex = 4
        TreeNode39.Tag = ""
        TreeNode39.Text = "Pos. Korrektur"
        TreeNode40.ImageIndex = 5
        TreeNode40.Name = "TVReorg_SondKorrektur2"
        TreeNode40.SelectedImageIndex = 5
        TreeNode40.Tag = ""
        TreeNode40.Text = "SonderArtNr Korrektur"
        TreeNode41.ImageIndex = 6
        TreeNode41.Name = "TVReorg_VsdStatKorrektur2"
        TreeNode41.SelectedImageIndex = 6
        TreeNode41.Tag = ""
        TreeNode41.Text = "VsdStatus Korrektur"
        TreeNode42.ImageIndex = 7
        TreeNode42.Name = "TVReorg_FTPQUEUE2"
        TreeNode42.SelectedImageIndex = 7
        TreeNode42.Tag = ""
        TreeNode42.Text = "FTP Warteschlange"
        TreeNode43.ImageIndex = 5
        TreeNode43.Name = "TVReorg_Wartung2"
        TreeNode43.SelectedImageIndex = 5
        TreeNode43.Tag = ""
        TreeNode43.Text = "Prüfungen"
        TreeNode44.ImageIndex = 3
        TreeNode44.Name = "TVReorg_FBsql2"
        TreeNode44.SelectedImageIndex = 3
        TreeNode44.Tag = ""
        TreeNode44.Text = "FBSql"
        TreeNode45.ImageIndex = 8
        TreeNode45.Name = "TVReorg_Mysql2"
        TreeNode45.SelectedImageIndex = 8
        TreeNode45.Tag = ""
        TreeNode45.Text = "MySql"
        TreeNode46.ImageIndex = 9
        TreeNode46.Name = "TVReorg_BPTabellen2"
        TreeNode46.SelectedImageIndex = 9
        TreeNode46.Tag = ""
        TreeNode46.Text = "büro+ Tabellen"
        TreeNode47.ImageIndex = 10
        TreeNode47.Name = "TVReorg_BPSpeedtest2"
        TreeNode47.SelectedImageIndex = 10
        TreeNode47.Tag = ""
        TreeNode47.Text = "büro+ Speedtest"
        TreeNode48.ImageIndex = 13
        TreeNode48.Name = "TVReorg_SwitchCryptoID2"
        TreeNode48.SelectedImageIndex = 13
        TreeNode48.Tag = ""
        TreeNode48.Text = "Crypto ID tauschen"
        TreeNode49.ImageIndex = 1
        TreeNode49.Name = "TVReorg_TESTS2"
        TreeNode49.SelectedImageIndex = 1
        TreeNode49.Tag = ""
        TreeNode49.Text = "Tests"
        TreeNode50.ImageIndex = 14
        TreeNode50.Name = "TVReorg_SW5Migration2"
        TreeNode50.SelectedImageIndex = 14
        TreeNode50.Text = "Migration von SW5"
        Me.TVWartung2.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode35, TreeNode36, TreeNode37, TreeNode38, TreeNode39, TreeNode40, TreeNode41, TreeNode42, TreeNode43, TreeNode44, TreeNode45, TreeNode46, TreeNode47, TreeNode48, TreeNode49, TreeNode50})
        Me.TVWartung2.SelectedImageIndex = 0
        Me.TVWartung2.ShowLines = False
        Me.TVWartung2.ShowPlusMinus = False
        Me.TVWartung2.Size = New System.Drawing.Size(230, 502)
        Me.TVWartung2.TabIndex = 8
        '
        'ImageListWartung
        '
        Me.ImageListWartung.ImageStream = CType(resources.GetObject("ImageListWartung.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListWartung.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListWartung.Images.SetKeyName(0, "freitexte.png")
        Me.ImageListWartung.Images.SetKeyName(1, "magnifier.png")
        Me.ImageListWartung.Images.SetKeyName(2, "time.png")
        Me.ImageListWartung.Images.SetKeyName(3, "database.png")
        Me.ImageListWartung.Images.SetKeyName(4, "error_delete.png")
        Me.ImageListWartung.Images.SetKeyName(5, "wrench_orange.png")
        Me.ImageListWartung.Images.SetKeyName(6, "mail.png")
        Me.ImageListWartung.Images.SetKeyName(7, "world.png")
        Me.ImageListWartung.Images.SetKeyName(8, "calendar.png")
        Me.ImageListWartung.Images.SetKeyName(9, "application_view_detail.png")
        Me.ImageListWartung.Images.SetKeyName(10, "chart_curve.png")
        Me.ImageListWartung.Images.SetKeyName(11, "application_view_detail.png")
        Me.ImageListWartung.Images.SetKeyName(12, "chart_curve.png")
        Me.ImageListWartung.Images.SetKeyName(13, "arrow_refresh.png")
        Me.ImageListWartung.Images.SetKeyName(14, "Shopwarelogo15x15.ico")
        '
        'Paneloben
        '
        Me.Paneloben.BackColor = System.Drawing.Color.SteelBlue
        Me.Paneloben.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Paneloben.Controls.Add(Me.CmdProtokollordner_Öffnen)
        Me.Paneloben.Controls.Add(Me.PBoxCS)
        Me.Paneloben.Controls.Add(Me.lblMySQLVerbindungsstatus)
        Me.Paneloben.Controls.Add(Me.lblDEMO)
        Me.Paneloben.Controls.Add(Me.lblUeberschrift)
        Me.Paneloben.Controls.Add(Me.cmdExit)
        Me.Paneloben.Dock = System.Windows.Forms.DockStyle.Top
        Me.Paneloben.Location = New System.Drawing.Point(0, 0)
        Me.Paneloben.Name = "Paneloben"
        Me.Paneloben.Size = New System.Drawing.Size(1333, 50)
        Me.Paneloben.TabIndex = 2
        '
        'CmdProtokollordner_Öffnen
        '
        Me.CmdProtokollordner_Öffnen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdProtokollordner_Öffnen.Image = My.Resources.Resources.folder_star
        Me.CmdProtokollordner_Öffnen.Location = New System.Drawing.Point(1206, 12)
        Me.CmdProtokollordner_Öffnen.Name = "CmdProtokollordner_Öffnen"
        Me.CmdProtokollordner_Öffnen.Size = New System.Drawing.Size(25, 25)
        Me.CmdProtokollordner_Öffnen.TabIndex = 20
        Me.CmdProtokollordner_Öffnen.UseVisualStyleBackColor = True
        '
        'PBoxCS
        '
        Me.PBoxCS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxCS.Image = CType(resources.GetObject("PBoxCS.Image"), System.Drawing.Image)
        Me.PBoxCS.Location = New System.Drawing.Point(1237, 4)
        Me.PBoxCS.Name = "PBoxCS"
        Me.PBoxCS.Size = New System.Drawing.Size(48, 41)
        Me.PBoxCS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBoxCS.TabIndex = 19
        Me.PBoxCS.TabStop = False
        '
        'lblMySQLVerbindungsstatus
        '
        Me.lblMySQLVerbindungsstatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMySQLVerbindungsstatus.BackColor = System.Drawing.Color.Transparent
        Me.lblMySQLVerbindungsstatus.ForeColor = System.Drawing.Color.Black
        Me.lblMySQLVerbindungsstatus.Location = New System.Drawing.Point(1122, 4)
        Me.lblMySQLVerbindungsstatus.Name = "lblMySQLVerbindungsstatus"
        Me.lblMySQLVerbindungsstatus.Size = New System.Drawing.Size(78, 41)
        LabelStyle1.BackColor = System.Drawing.Color.LightPink
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQLVerbindungsstatus.Style = LabelStyle1
        Me.lblMySQLVerbindungsstatus.TabIndex = 4
        Me.lblMySQLVerbindungsstatus.TabStop = False
        Me.lblMySQLVerbindungsstatus.Text = "OXID-DB getrennt"
        Me.lblMySQLVerbindungsstatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDEMO
        '
        Me.lblDEMO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDEMO.BackColor = System.Drawing.Color.Transparent
        Me.lblDEMO.ForeColor = System.Drawing.Color.Black
        Me.lblDEMO.Location = New System.Drawing.Point(1020, 3)
        Me.lblDEMO.Name = "lblDEMO"
        Me.lblDEMO.Size = New System.Drawing.Size(96, 41)
        LabelStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDEMO.Style = LabelStyle2
        Me.lblDEMO.TabIndex = 3
        Me.lblDEMO.TabStop = False
        Me.lblDEMO.Text = "DEMO"
        Me.lblDEMO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUeberschrift
        '
        Me.lblUeberschrift.BackColor = System.Drawing.Color.Transparent
        Me.lblUeberschrift.ForeColor = System.Drawing.Color.White
        Me.lblUeberschrift.Location = New System.Drawing.Point(50, 3)
        Me.lblUeberschrift.Name = "lblUeberschrift"
        Me.lblUeberschrift.Size = New System.Drawing.Size(215, 41)
        LabelStyle3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelStyle3.ForeColor = System.Drawing.Color.White
        Me.lblUeberschrift.Style = LabelStyle3
        Me.lblUeberschrift.TabIndex = 2
        Me.lblUeberschrift.TabStop = False
        Me.lblUeberschrift.Text = "Programmeinstellungen"
        Me.lblUeberschrift.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Image = My.Resources.Resources.Door
        Me.cmdExit.Location = New System.Drawing.Point(3, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(41, 41)
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(200, 100)
        Me.Panel4.TabIndex = 0
        '
        'NavAllgemein
        '
        Me.NavAllgemein.Control = Nothing
        Me.NavAllgemein.Expanded = True
        Me.NavAllgemein.Image = CType(resources.GetObject("NavAllgemein.Image"), System.Drawing.Image)
        Me.NavAllgemein.ScreenTip = ActionScreenTip4
        Me.NavAllgemein.Text = "Datenzugriff"
        '
        'FrmEinstAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1333, 719)
        Me.Controls.Add(Me.Panellinks)
        Me.Controls.Add(Me.Paneloben)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FrmEinstAllgemein"
        Me.Tag = ""
        Me.Text = "Konfigurationseinstellungen - ShopConnectFlex für OXID"
        Me.Panellinks.ResumeLayout(False)
        CType(Me.Navigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Navigator.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Paneloben.ResumeLayout(False)
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMySQLVerbindungsstatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDEMO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblUeberschrift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panellinks As Panel
    Friend WithEvents Paneloben As Panel
    Friend WithEvents cmdExit As Button
    Friend WithEvents lblUeberschrift As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblDEMO As PureComponents.EntrySet.Controls.Label
    Friend WithEvents Navigator As PureComponents.ActionSet.Navigators.OutlookNavigator
    Friend WithEvents NavAllgemein As PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
    Friend WithEvents NavWartung As PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
    Friend WithEvents Panel2 As Panel
    Friend WithEvents NavSynchronisation As PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents NavDatenbankzugriff As PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblMySQLVerbindungsstatus As PureComponents.EntrySet.Controls.Label
    Friend WithEvents PBoxCS As PictureBox
    Friend WithEvents CmdProtokollordner_Öffnen As Button
    Friend WithEvents TVSync2 As TreeView
    Friend WithEvents ImageListSynchronisation As ImageList
    Friend WithEvents TVDatenbankzugriff2 As TreeView
    Friend WithEvents ImageListDatenbankzugriff As ImageList
    Friend WithEvents ImageListWartung As ImageList
    Friend WithEvents TVWartung2 As TreeView
End Class
