Partial Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAbgleich))
        Dim LightGridImageResources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources
        Dim LightGridLocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization
        Dim LightGridLocalizationEditorValidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation
        Dim LightGridLocalizationFilterMenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu
        Dim LightGridLocalizationFilterRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow
        Dim LightGridLocalizationListNavigatorRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow
        Dim LightGridLocalizationTotalRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow
        Dim LightGridStyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle
        Dim LightGridBackgroundStyle1 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle
        Dim LightGridBandStyle1 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle
        Dim LightGridColumnHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle
        Dim LightGridFilterStyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle
        Dim LightGridFxRowStyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle
        Dim LightGridHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle
        Dim LightGridInsertStyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle
        Dim LightGridListNavigatorStyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle
        Dim LightGridListStyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle
        Dim LightGridRowHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle
        Dim LightGridStatusRowStyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle
        Dim LightGridTotalRowStyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle
        Dim LightGridImageResources2 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources
        Dim LightGridLocalization2 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization
        Dim LightGridLocalizationEditorValidation2 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation
        Dim LightGridLocalizationFilterMenu2 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu
        Dim LightGridLocalizationFilterRow2 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow
        Dim LightGridLocalizationListNavigatorRow2 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow
        Dim LightGridLocalizationTotalRow2 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow
        Dim LightGridStyle2 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle
        Dim LightGridBackgroundStyle2 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle
        Dim LightGridBandStyle2 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle
        Dim LightGridColumnHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle
        Dim LightGridFilterStyle2 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle
        Dim LightGridFxRowStyle2 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle
        Dim LightGridHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle
        Dim LightGridInsertStyle2 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle
        Dim LightGridListNavigatorStyle2 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle
        Dim LightGridListStyle2 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle
        Dim LightGridRowHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle
        Dim LightGridStatusRowStyle2 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle
        Dim LightGridTotalRowStyle2 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle
        Me.PanelOben = New System.Windows.Forms.Panel
        Me.CmdDBSync = New System.Windows.Forms.Button
        Me.LblFortschritt = New System.Windows.Forms.Label
        Me.LblFTPQueue_Count = New System.Windows.Forms.Label
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar
        Me.ChkMediaabarbeiten = New System.Windows.Forms.CheckBox
        Me.grpBoxBestellungen = New System.Windows.Forms.GroupBox
        Me.CmdDownloadAbbruch = New System.Windows.Forms.Button
        Me.ChkZeitautomatikDownload = New System.Windows.Forms.CheckBox
        Me.CmdDiag = New System.Windows.Forms.Button
        Me.CmdSyncBestellungen = New System.Windows.Forms.Button
        Me.GrpBoxArtikel = New System.Windows.Forms.GroupBox
        Me.CmdUploadAbbruch = New System.Windows.Forms.Button
        Me.ChkZeitautomatikUpload = New System.Windows.Forms.CheckBox
        Me.CmdSyncUpload = New System.Windows.Forms.Button
        Me.CmdAdrDublette = New System.Windows.Forms.Button
        Me.ILPlay = New System.Windows.Forms.ImageList(Me.components)
        Me.DGVSyncUpload = New PureComponents.EntrySet.Lists.LightGrid
        Me.DGVSyncBestellungen = New PureComponents.EntrySet.Lists.LightGrid
        Me.BGWUP_ArtikelKategorien = New System.ComponentModel.BackgroundWorker
        Me.ImageListDGVFarben = New System.Windows.Forms.ImageList(Me.components)
        Me.BGWUP_Artikel = New System.ComponentModel.BackgroundWorker
        Me.BGWUP_Hersteller = New System.ComponentModel.BackgroundWorker
        Me.BGWUP_Adresse = New System.ComponentModel.BackgroundWorker
        Me.BGWUP_LagerUndUmsatz = New System.ComponentModel.BackgroundWorker
        Me.TimerAbgleichen = New System.Windows.Forms.Timer(Me.components)
        Me.BGWDown_Adresse = New System.ComponentModel.BackgroundWorker
        Me.BGWDown_Order = New System.ComponentModel.BackgroundWorker
        Me.BGWDown_Versandstatus = New System.ComponentModel.BackgroundWorker
        Me.BGWDown_Bestellungstatus = New System.ComponentModel.BackgroundWorker
        Me.BGWUP_IndivPreise = New System.ComponentModel.BackgroundWorker
        Me.Menueleiste = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItemSchliessen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFragezeichen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHilfedateiAufrufen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemProtokollordnerÖffnen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemMaximaleProtokollierung = New System.Windows.Forms.ToolStripMenuItem
        Me.PanelStatusleiste = New System.Windows.Forms.Panel
        Me.StatusLeiste = New System.Windows.Forms.StatusStrip
        Me.Statusleiste_Uhrzeit = New System.Windows.Forms.ToolStripStatusLabel
        Me.Statusleiste_Webshoplink = New System.Windows.Forms.ToolStripStatusLabel
        Me.Statusleiste_Trenner1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Statusleiste_Trenner2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Statusleiste_Programmversion = New System.Windows.Forms.ToolStripStatusLabel
        Me.SplitContainerDatagrid = New System.Windows.Forms.SplitContainer
        Me.PanelOben.SuspendLayout()
        Me.grpBoxBestellungen.SuspendLayout()
        Me.GrpBoxArtikel.SuspendLayout()
        CType(Me.DGVSyncUpload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVSyncBestellungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Menueleiste.SuspendLayout()
        Me.PanelStatusleiste.SuspendLayout()
        Me.StatusLeiste.SuspendLayout()
        CType(Me.SplitContainerDatagrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerDatagrid.Panel1.SuspendLayout()
        Me.SplitContainerDatagrid.Panel2.SuspendLayout()
        Me.SplitContainerDatagrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.Transparent
        Me.PanelOben.Controls.Add(Me.CmdDBSync)
        Me.PanelOben.Controls.Add(Me.LblFortschritt)
        Me.PanelOben.Controls.Add(Me.LblFTPQueue_Count)
        Me.PanelOben.Controls.Add(Me.PBarFortschritt)
        Me.PanelOben.Controls.Add(Me.ChkMediaabarbeiten)
        Me.PanelOben.Controls.Add(Me.grpBoxBestellungen)
        Me.PanelOben.Controls.Add(Me.GrpBoxArtikel)
        Me.PanelOben.Controls.Add(Me.CmdAdrDublette)
        Me.PanelOben.Controls.Add(Me.PBoxCS)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 24)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(949, 150)
        Me.PanelOben.TabIndex = 0
        '
        'CmdDBSync
        '
        Me.CmdDBSync.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdDBSync.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDBSync.Location = New System.Drawing.Point(684, 104)
        Me.CmdDBSync.Name = "CmdDBSync"
        Me.CmdDBSync.Size = New System.Drawing.Size(183, 32)
        Me.CmdDBSync.TabIndex = 13
        Me.CmdDBSync.Text = "DBSync"
        Me.CmdDBSync.UseVisualStyleBackColor = False
        '
        'LblFortschritt
        '
        Me.LblFortschritt.AutoSize = True
        Me.LblFortschritt.Location = New System.Drawing.Point(352, 104)
        Me.LblFortschritt.Name = "LblFortschritt"
        Me.LblFortschritt.Size = New System.Drawing.Size(53, 13)
        Me.LblFortschritt.TabIndex = 15
        Me.LblFortschritt.Text = "Fortschritt"
        '
        'LblFTPQueue_Count
        '
        Me.LblFTPQueue_Count.BackColor = System.Drawing.Color.Aquamarine
        Me.LblFTPQueue_Count.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblFTPQueue_Count.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFTPQueue_Count.Location = New System.Drawing.Point(684, 38)
        Me.LblFTPQueue_Count.Name = "LblFTPQueue_Count"
        Me.LblFTPQueue_Count.Size = New System.Drawing.Size(183, 30)
        Me.LblFTPQueue_Count.TabIndex = 14
        Me.LblFTPQueue_Count.Text = "Uploaddateien: 0"
        Me.LblFTPQueue_Count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(354, 121)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(241, 15)
        Me.PBarFortschritt.TabIndex = 7
        Me.PBarFortschritt.Value = 50
        '
        'ChkMediaabarbeiten
        '
        Me.ChkMediaabarbeiten.AutoSize = True
        Me.ChkMediaabarbeiten.Location = New System.Drawing.Point(684, 15)
        Me.ChkMediaabarbeiten.Name = "ChkMediaabarbeiten"
        Me.ChkMediaabarbeiten.Size = New System.Drawing.Size(183, 17)
        Me.ChkMediaabarbeiten.TabIndex = 18
        Me.ChkMediaabarbeiten.Text = "Media Warteschlange abarbeiten"
        Me.ChkMediaabarbeiten.UseVisualStyleBackColor = True
        '
        'grpBoxBestellungen
        '
        Me.grpBoxBestellungen.Controls.Add(Me.CmdDownloadAbbruch)
        Me.grpBoxBestellungen.Controls.Add(Me.ChkZeitautomatikDownload)
        Me.grpBoxBestellungen.Controls.Add(Me.CmdDiag)
        Me.grpBoxBestellungen.Controls.Add(Me.CmdSyncBestellungen)
        Me.grpBoxBestellungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBoxBestellungen.Location = New System.Drawing.Point(12, 12)
        Me.grpBoxBestellungen.Name = "grpBoxBestellungen"
        Me.grpBoxBestellungen.Size = New System.Drawing.Size(330, 86)
        Me.grpBoxBestellungen.TabIndex = 15
        Me.grpBoxBestellungen.TabStop = False
        Me.grpBoxBestellungen.Text = "Down: Bst + Adr"
        '
        'CmdDownloadAbbruch
        '
        Me.CmdDownloadAbbruch.Enabled = False
        Me.CmdDownloadAbbruch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDownloadAbbruch.ForeColor = System.Drawing.Color.Black
        Me.CmdDownloadAbbruch.Image = My.Resources.Resources.abbruch_klein
        Me.CmdDownloadAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdDownloadAbbruch.Location = New System.Drawing.Point(138, 20)
        Me.CmdDownloadAbbruch.Name = "CmdDownloadAbbruch"
        Me.CmdDownloadAbbruch.Size = New System.Drawing.Size(108, 24)
        Me.CmdDownloadAbbruch.TabIndex = 15
        Me.CmdDownloadAbbruch.Text = "Abbruch"
        Me.CmdDownloadAbbruch.UseVisualStyleBackColor = True
        '
        'ChkZeitautomatikDownload
        '
        Me.ChkZeitautomatikDownload.AutoSize = True
        Me.ChkZeitautomatikDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ChkZeitautomatikDownload.Location = New System.Drawing.Point(6, 52)
        Me.ChkZeitautomatikDownload.Name = "ChkZeitautomatikDownload"
        Me.ChkZeitautomatikDownload.Size = New System.Drawing.Size(145, 17)
        Me.ChkZeitautomatikDownload.TabIndex = 14
        Me.ChkZeitautomatikDownload.Text = "Zeitautomatik deaktiviert."
        Me.ChkZeitautomatikDownload.UseVisualStyleBackColor = True
        '
        'CmdDiag
        '
        Me.CmdDiag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CmdDiag.Location = New System.Drawing.Point(260, 0)
        Me.CmdDiag.Name = "CmdDiag"
        Me.CmdDiag.Size = New System.Drawing.Size(70, 20)
        Me.CmdDiag.TabIndex = 13
        Me.CmdDiag.Text = "Diag"
        Me.CmdDiag.UseVisualStyleBackColor = True
        '
        'CmdSyncBestellungen
        '
        Me.CmdSyncBestellungen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CmdSyncBestellungen.Image = My.Resources.Resources.accept
        Me.CmdSyncBestellungen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSyncBestellungen.Location = New System.Drawing.Point(6, 20)
        Me.CmdSyncBestellungen.Name = "CmdSyncBestellungen"
        Me.CmdSyncBestellungen.Size = New System.Drawing.Size(108, 24)
        Me.CmdSyncBestellungen.TabIndex = 13
        Me.CmdSyncBestellungen.Text = "jetzt abgleichen"
        Me.CmdSyncBestellungen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdSyncBestellungen.UseVisualStyleBackColor = True
        '
        'GrpBoxArtikel
        '
        Me.GrpBoxArtikel.Controls.Add(Me.CmdUploadAbbruch)
        Me.GrpBoxArtikel.Controls.Add(Me.ChkZeitautomatikUpload)
        Me.GrpBoxArtikel.Controls.Add(Me.CmdSyncUpload)
        Me.GrpBoxArtikel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GrpBoxArtikel.Location = New System.Drawing.Point(348, 12)
        Me.GrpBoxArtikel.Name = "GrpBoxArtikel"
        Me.GrpBoxArtikel.Size = New System.Drawing.Size(330, 86)
        Me.GrpBoxArtikel.TabIndex = 15
        Me.GrpBoxArtikel.TabStop = False
        Me.GrpBoxArtikel.Text = "Upload: Artikel, Kat + Adr"
        '
        'CmdUploadAbbruch
        '
        Me.CmdUploadAbbruch.Enabled = False
        Me.CmdUploadAbbruch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdUploadAbbruch.ForeColor = System.Drawing.Color.Black
        Me.CmdUploadAbbruch.Image = My.Resources.Resources.abbruch_klein
        Me.CmdUploadAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdUploadAbbruch.Location = New System.Drawing.Point(135, 19)
        Me.CmdUploadAbbruch.Name = "CmdUploadAbbruch"
        Me.CmdUploadAbbruch.Size = New System.Drawing.Size(108, 24)
        Me.CmdUploadAbbruch.TabIndex = 15
        Me.CmdUploadAbbruch.Text = "Abbruch"
        Me.CmdUploadAbbruch.UseVisualStyleBackColor = True
        '
        'ChkZeitautomatikUpload
        '
        Me.ChkZeitautomatikUpload.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ChkZeitautomatikUpload.FlatAppearance.BorderSize = 3
        Me.ChkZeitautomatikUpload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkZeitautomatikUpload.ForeColor = System.Drawing.Color.Black
        Me.ChkZeitautomatikUpload.Location = New System.Drawing.Point(6, 51)
        Me.ChkZeitautomatikUpload.Name = "ChkZeitautomatikUpload"
        Me.ChkZeitautomatikUpload.Size = New System.Drawing.Size(318, 18)
        Me.ChkZeitautomatikUpload.TabIndex = 14
        Me.ChkZeitautomatikUpload.Text = "Zeitautomatik deaktiviert."
        Me.ChkZeitautomatikUpload.UseVisualStyleBackColor = True
        '
        'CmdSyncUpload
        '
        Me.CmdSyncUpload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.CmdSyncUpload.Image = My.Resources.Resources.accept
        Me.CmdSyncUpload.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSyncUpload.Location = New System.Drawing.Point(7, 19)
        Me.CmdSyncUpload.Name = "CmdSyncUpload"
        Me.CmdSyncUpload.Size = New System.Drawing.Size(108, 24)
        Me.CmdSyncUpload.TabIndex = 13
        Me.CmdSyncUpload.Text = "jetzt abgleichen"
        Me.CmdSyncUpload.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdSyncUpload.UseVisualStyleBackColor = True
        '
        'CmdAdrDublette
        '
        Me.CmdAdrDublette.BackColor = System.Drawing.Color.Red
        Me.CmdAdrDublette.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAdrDublette.ForeColor = System.Drawing.Color.White
        Me.CmdAdrDublette.Image = My.Resources.Resources.lightning
        Me.CmdAdrDublette.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAdrDublette.Location = New System.Drawing.Point(12, 104)
        Me.CmdAdrDublette.Name = "CmdAdrDublette"
        Me.CmdAdrDublette.Size = New System.Drawing.Size(330, 32)
        Me.CmdAdrDublette.TabIndex = 14
        Me.CmdAdrDublette.Text = "Adressdublette gefunden"
        Me.CmdAdrDublette.UseVisualStyleBackColor = False
        '
        'ILPlay
        '
        Me.ILPlay.ImageStream = CType(resources.GetObject("ILPlay.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILPlay.TransparentColor = System.Drawing.Color.Transparent
        Me.ILPlay.Images.SetKeyName(0, "control_stop.png")
        Me.ILPlay.Images.SetKeyName(1, "control_play_blue.png")
        '
        'DGVSyncUpload
        '
        Me.DGVSyncUpload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVSyncUpload.HeaderText = "Artikel"
        Me.DGVSyncUpload.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVSyncUpload.Localization = LightGridLocalization1
        Me.DGVSyncUpload.Location = New System.Drawing.Point(0, 0)
        Me.DGVSyncUpload.Name = "DGVSyncUpload"
        Me.DGVSyncUpload.Size = New System.Drawing.Size(482, 353)
        Me.DGVSyncUpload.StatusRowText = "Anzahl Artikel im Shop"
        LightGridStyle1.BackgroundStyle = LightGridBackgroundStyle1
        LightGridStyle1.BandStyle = LightGridBandStyle1
        LightGridStyle1.ColumnHeaderStyle = LightGridColumnHeaderStyle1
        LightGridStyle1.FilterStyle = LightGridFilterStyle1
        LightGridFxRowStyle1.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle1.FxRowStyle = LightGridFxRowStyle1
        LightGridStyle1.GridHeaderStyle = LightGridHeaderStyle1
        LightGridInsertStyle1.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle1.InsertStyle = LightGridInsertStyle1
        LightGridStyle1.ListNavigatorStyle = LightGridListNavigatorStyle1
        LightGridStyle1.ListStyle = LightGridListStyle1
        LightGridStyle1.RowHeaderStyle = LightGridRowHeaderStyle1
        LightGridStyle1.StatusRowStyle = LightGridStatusRowStyle1
        LightGridTotalRowStyle1.Width = 90
        LightGridStyle1.TotalRowStyle = LightGridTotalRowStyle1
        Me.DGVSyncUpload.Style = LightGridStyle1
        Me.DGVSyncUpload.TabIndex = 1
        '
        'DGVSyncBestellungen
        '
        Me.DGVSyncBestellungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVSyncBestellungen.HeaderText = "Bestellungen"
        Me.DGVSyncBestellungen.ImageResources = LightGridImageResources2
        LightGridLocalization2.EditorValidation = LightGridLocalizationEditorValidation2
        LightGridLocalizationFilterMenu2.FxRow = "Fx Row"
        LightGridLocalization2.FilterMenu = LightGridLocalizationFilterMenu2
        LightGridLocalization2.FilterRow = LightGridLocalizationFilterRow2
        LightGridLocalization2.ListNavigatorRow = LightGridLocalizationListNavigatorRow2
        LightGridLocalization2.TotalRow = LightGridLocalizationTotalRow2
        Me.DGVSyncBestellungen.Localization = LightGridLocalization2
        Me.DGVSyncBestellungen.Location = New System.Drawing.Point(0, 0)
        Me.DGVSyncBestellungen.Name = "DGVSyncBestellungen"
        Me.DGVSyncBestellungen.Size = New System.Drawing.Size(459, 353)
        Me.DGVSyncBestellungen.StatusRowText = "offene Bestellungen im Shop:"
        LightGridStyle2.BackgroundStyle = LightGridBackgroundStyle2
        LightGridStyle2.BandStyle = LightGridBandStyle2
        LightGridStyle2.ColumnHeaderStyle = LightGridColumnHeaderStyle2
        LightGridStyle2.FilterStyle = LightGridFilterStyle2
        LightGridFxRowStyle2.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle2.FxRowStyle = LightGridFxRowStyle2
        LightGridHeaderStyle2.Height = 23
        LightGridStyle2.GridHeaderStyle = LightGridHeaderStyle2
        LightGridInsertStyle2.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle2.InsertStyle = LightGridInsertStyle2
        LightGridStyle2.ListNavigatorStyle = LightGridListNavigatorStyle2
        LightGridStyle2.ListStyle = LightGridListStyle2
        LightGridStyle2.RowHeaderStyle = LightGridRowHeaderStyle2
        LightGridStyle2.StatusRowStyle = LightGridStatusRowStyle2
        LightGridTotalRowStyle2.Width = 90
        LightGridStyle2.TotalRowStyle = LightGridTotalRowStyle2
        Me.DGVSyncBestellungen.Style = LightGridStyle2
        Me.DGVSyncBestellungen.TabIndex = 3
        '
        'BGWUP_ArtikelKategorien
        '
        Me.BGWUP_ArtikelKategorien.WorkerReportsProgress = True
        Me.BGWUP_ArtikelKategorien.WorkerSupportsCancellation = True
        '
        'ImageListDGVFarben
        '
        Me.ImageListDGVFarben.ImageStream = CType(resources.GetObject("ImageListDGVFarben.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListDGVFarben.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListDGVFarben.Images.SetKeyName(0, "Farbkugel_weiss.png")
        Me.ImageListDGVFarben.Images.SetKeyName(1, "Farbkugel_hellgrün.png")
        Me.ImageListDGVFarben.Images.SetKeyName(2, "Farbkugel_grün.png")
        Me.ImageListDGVFarben.Images.SetKeyName(3, "Farbkugel_hellgelb.png")
        Me.ImageListDGVFarben.Images.SetKeyName(4, "Farbkugel_gelb.png")
        Me.ImageListDGVFarben.Images.SetKeyName(5, "Farbkugel_hellrot.png")
        Me.ImageListDGVFarben.Images.SetKeyName(6, "Farbkugel_rot.png")
        '
        'BGWUP_Artikel
        '
        Me.BGWUP_Artikel.WorkerReportsProgress = True
        Me.BGWUP_Artikel.WorkerSupportsCancellation = True
        '
        'BGWUP_Hersteller
        '
        Me.BGWUP_Hersteller.WorkerReportsProgress = True
        Me.BGWUP_Hersteller.WorkerSupportsCancellation = True
        '
        'BGWUP_Adresse
        '
        Me.BGWUP_Adresse.WorkerReportsProgress = True
        Me.BGWUP_Adresse.WorkerSupportsCancellation = True
        '
        'BGWUP_LagerUndUmsatz
        '
        Me.BGWUP_LagerUndUmsatz.WorkerReportsProgress = True
        Me.BGWUP_LagerUndUmsatz.WorkerSupportsCancellation = True
        '
        'TimerAbgleichen
        '
        Me.TimerAbgleichen.Enabled = True
        Me.TimerAbgleichen.Interval = 1000
        '
        'BGWDown_Adresse
        '
        Me.BGWDown_Adresse.WorkerReportsProgress = True
        Me.BGWDown_Adresse.WorkerSupportsCancellation = True
        '
        'BGWDown_Order
        '
        Me.BGWDown_Order.WorkerReportsProgress = True
        Me.BGWDown_Order.WorkerSupportsCancellation = True
        '
        'BGWDown_Versandstatus
        '
        Me.BGWDown_Versandstatus.WorkerReportsProgress = True
        Me.BGWDown_Versandstatus.WorkerSupportsCancellation = True
        '
        'BGWDown_Bestellungstatus
        '
        Me.BGWDown_Bestellungstatus.WorkerReportsProgress = True
        Me.BGWDown_Bestellungstatus.WorkerSupportsCancellation = True
        '
        'BGWUP_IndivPreise
        '
        Me.BGWUP_IndivPreise.WorkerReportsProgress = True
        Me.BGWUP_IndivPreise.WorkerSupportsCancellation = True
        '
        'Menueleiste
        '
        Me.Menueleiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemSchliessen, Me.ToolStripMenuItemFragezeichen})
        Me.Menueleiste.Location = New System.Drawing.Point(0, 0)
        Me.Menueleiste.Name = "Menueleiste"
        Me.Menueleiste.Size = New System.Drawing.Size(949, 24)
        Me.Menueleiste.TabIndex = 14
        Me.Menueleiste.Text = "MenuStrip1"
        '
        'ToolStripMenuItemSchliessen
        '
        Me.ToolStripMenuItemSchliessen.Enabled = False
        Me.ToolStripMenuItemSchliessen.Image = My.Resources.Resources.Door
        Me.ToolStripMenuItemSchliessen.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripMenuItemSchliessen.Name = "ToolStripMenuItemSchliessen"
        Me.ToolStripMenuItemSchliessen.Size = New System.Drawing.Size(89, 20)
        Me.ToolStripMenuItemSchliessen.Text = "&Schliessen"
        '
        'ToolStripMenuItemFragezeichen
        '
        Me.ToolStripMenuItemFragezeichen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemHilfedateiAufrufen, Me.ToolStripMenuItemProtokollordnerÖffnen, Me.ToolStripMenuItemMaximaleProtokollierung})
        Me.ToolStripMenuItemFragezeichen.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripMenuItemFragezeichen.Name = "ToolStripMenuItemFragezeichen"
        Me.ToolStripMenuItemFragezeichen.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItemFragezeichen.Text = "&?"
        '
        'ToolStripMenuItemHilfedateiAufrufen
        '
        Me.ToolStripMenuItemHilfedateiAufrufen.Image = My.Resources.Resources.help
        Me.ToolStripMenuItemHilfedateiAufrufen.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripMenuItemHilfedateiAufrufen.Name = "ToolStripMenuItemHilfedateiAufrufen"
        Me.ToolStripMenuItemHilfedateiAufrufen.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItemHilfedateiAufrufen.Text = "&Hilfedatei aufrufen"
        '
        'ToolStripMenuItemProtokollordnerÖffnen
        '
        Me.ToolStripMenuItemProtokollordnerÖffnen.Image = My.Resources.Resources.folder_star
        Me.ToolStripMenuItemProtokollordnerÖffnen.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripMenuItemProtokollordnerÖffnen.Name = "ToolStripMenuItemProtokollordnerÖffnen"
        Me.ToolStripMenuItemProtokollordnerÖffnen.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItemProtokollordnerÖffnen.Text = "&Protokollordner öffnen..."
        '
        'ToolStripMenuItemMaximaleProtokollierung
        '
        Me.ToolStripMenuItemMaximaleProtokollierung.CheckOnClick = True
        Me.ToolStripMenuItemMaximaleProtokollierung.Name = "ToolStripMenuItemMaximaleProtokollierung"
        Me.ToolStripMenuItemMaximaleProtokollierung.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItemMaximaleProtokollierung.Text = "maximale Protokollierung"
        '
        'PanelStatusleiste
        '
        Me.PanelStatusleiste.Controls.Add(Me.StatusLeiste)
        Me.PanelStatusleiste.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelStatusleiste.Location = New System.Drawing.Point(0, 527)
        Me.PanelStatusleiste.Name = "PanelStatusleiste"
        Me.PanelStatusleiste.Size = New System.Drawing.Size(949, 36)
        Me.PanelStatusleiste.TabIndex = 15
        '
        'StatusLeiste
        '
        Me.StatusLeiste.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.StatusLeiste.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusLeiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Statusleiste_Uhrzeit, Me.Statusleiste_Webshoplink, Me.Statusleiste_Trenner1, Me.Statusleiste_Trenner2, Me.Statusleiste_Programmversion})
        Me.StatusLeiste.Location = New System.Drawing.Point(0, 0)
        Me.StatusLeiste.Name = "StatusLeiste"
        Me.StatusLeiste.Size = New System.Drawing.Size(949, 36)
        Me.StatusLeiste.TabIndex = 1
        Me.StatusLeiste.Text = "StatusStrip1"
        '
        'Statusleiste_Uhrzeit
        '
        Me.Statusleiste_Uhrzeit.Image = My.Resources.Resources.time
        Me.Statusleiste_Uhrzeit.Name = "Statusleiste_Uhrzeit"
        Me.Statusleiste_Uhrzeit.Size = New System.Drawing.Size(60, 31)
        Me.Statusleiste_Uhrzeit.Text = "Uhrzeit"
        '
        'Statusleiste_Webshoplink
        '
        Me.Statusleiste_Webshoplink.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Statusleiste_Webshoplink.ForeColor = System.Drawing.Color.Blue
        Me.Statusleiste_Webshoplink.Image = My.Resources.Resources.world
        Me.Statusleiste_Webshoplink.Name = "Statusleiste_Webshoplink"
        Me.Statusleiste_Webshoplink.Size = New System.Drawing.Size(156, 31)
        Me.Statusleiste_Webshoplink.Text = "Statusleiste_Webshoplink"
        Me.Statusleiste_Webshoplink.Visible = False
        '
        'Statusleiste_Trenner1
        '
        Me.Statusleiste_Trenner1.Name = "Statusleiste_Trenner1"
        Me.Statusleiste_Trenner1.Size = New System.Drawing.Size(16, 31)
        Me.Statusleiste_Trenner1.Text = "   "
        '
        'Statusleiste_Trenner2
        '
        Me.Statusleiste_Trenner2.Name = "Statusleiste_Trenner2"
        Me.Statusleiste_Trenner2.Size = New System.Drawing.Size(16, 31)
        Me.Statusleiste_Trenner2.Text = "   "
        '
        'Statusleiste_Programmversion
        '
        Me.Statusleiste_Programmversion.Image = My.Resources.Resources.script
        Me.Statusleiste_Programmversion.Name = "Statusleiste_Programmversion"
        Me.Statusleiste_Programmversion.Size = New System.Drawing.Size(214, 31)
        Me.Statusleiste_Programmversion.Text = "ShopConnectFlex Programmversion"
        Me.Statusleiste_Programmversion.Visible = False
        '
        'SplitContainerDatagrid
        '
        Me.SplitContainerDatagrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerDatagrid.Location = New System.Drawing.Point(0, 174)
        Me.SplitContainerDatagrid.Name = "SplitContainerDatagrid"
        '
        'SplitContainerDatagrid.Panel1
        '
        Me.SplitContainerDatagrid.Panel1.Controls.Add(Me.DGVSyncBestellungen)
        '
        'SplitContainerDatagrid.Panel2
        '
        Me.SplitContainerDatagrid.Panel2.Controls.Add(Me.DGVSyncUpload)
        Me.SplitContainerDatagrid.Size = New System.Drawing.Size(949, 353)
        Me.SplitContainerDatagrid.SplitterDistance = 459
        Me.SplitContainerDatagrid.SplitterWidth = 8
        Me.SplitContainerDatagrid.TabIndex = 16
        '
        'FrmAbgleich
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(949, 563)
        Me.Controls.Add(Me.SplitContainerDatagrid)
        Me.Controls.Add(Me.PanelStatusleiste)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.Menueleiste)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.Menueleiste
        Me.Name = "FrmAbgleich"
        Me.Opacity = 0
        Me.Text = "frmAbgleich"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.grpBoxBestellungen.ResumeLayout(False)
        Me.grpBoxBestellungen.PerformLayout()
        Me.GrpBoxArtikel.ResumeLayout(False)
        CType(Me.DGVSyncUpload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVSyncBestellungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Menueleiste.ResumeLayout(False)
        Me.Menueleiste.PerformLayout()
        Me.PanelStatusleiste.ResumeLayout(False)
        Me.PanelStatusleiste.PerformLayout()
        Me.StatusLeiste.ResumeLayout(False)
        Me.StatusLeiste.PerformLayout()
        Me.SplitContainerDatagrid.Panel1.ResumeLayout(False)
        Me.SplitContainerDatagrid.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerDatagrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerDatagrid.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
