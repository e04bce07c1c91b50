<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgCS_SCOKorrektur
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
        Dim LightGridImageResources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridLocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridStyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridBackgroundStyle1 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle1 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridInsertStyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridRowHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridTotalRowStyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstReorgCS_SCOKorrektur))
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.DGVKorrekturen = New PureComponents.EntrySet.Lists.LightGrid()
        Me.CMSContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMS_Korrektur = New System.Windows.Forms.ToolStripMenuItem()
        Me.pbarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.PanelUnten = New System.Windows.Forms.Panel()
        Me.DTP_VorDatum = New System.Windows.Forms.DateTimePicker()
        Me.CmdKorrektur = New System.Windows.Forms.Button()
        Me.CmdAlleAusbuchenVor = New System.Windows.Forms.Button()
        Me.LBLBenutzerhinweis = New System.Windows.Forms.Label()
        Me.PanelHinweis = New System.Windows.Forms.Panel()
        Me.LblSonderArtNr = New System.Windows.Forms.Label()
        Me.ComboSonderArtNr = New System.Windows.Forms.ComboBox()
        Me.NudSkipLimiter = New System.Windows.Forms.NumericUpDown()
        Me.CmdSQLBefehl = New System.Windows.Forms.Button()
        Me.LblMySQLSkip = New System.Windows.Forms.Label()
        Me.NudLimit = New System.Windows.Forms.NumericUpDown()
        Me.TxtSQLBefehl = New System.Windows.Forms.TextBox()
        Me.CmdDatenErneutHolen = New System.Windows.Forms.Button()
        Me.LblLimit = New System.Windows.Forms.Label()
        Me.RadButton_Archiv = New System.Windows.Forms.RadioButton()
        Me.RadButton_AlleNeuen = New System.Windows.Forms.RadioButton()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.PanelRechts = New System.Windows.Forms.Panel()
        Me.PanelOben.SuspendLayout()
        CType(Me.DGVKorrekturen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMSContextMenuStrip.SuspendLayout()
        Me.PanelUnten.SuspendLayout()
        Me.PanelHinweis.SuspendLayout()
        CType(Me.NudSkipLimiter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(859, 41)
        Me.PanelOben.TabIndex = 2
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(86, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Korrektur"
        '
        'DGVKorrekturen
        '
        Me.DGVKorrekturen.AllowAutomaticColumnResizing = True
        Me.DGVKorrekturen.AllowDeleting = False
        Me.DGVKorrekturen.AllowEditing = False
        Me.DGVKorrekturen.AllowFixedColumnChange = False
        Me.DGVKorrekturen.ContextMenuStrip = Me.CMSContextMenuStrip
        Me.DGVKorrekturen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVKorrekturen.HeaderText = "LightGrid"
        Me.DGVKorrekturen.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVKorrekturen.Localization = LightGridLocalization1
        Me.DGVKorrekturen.Location = New System.Drawing.Point(0, 204)
        Me.DGVKorrekturen.Name = "DGVKorrekturen"
        Me.DGVKorrekturen.SelectionMode = PureComponents.EntrySet.Lists.LightGridSelectionMode.RowSelect
        Me.DGVKorrekturen.ShowFxText = False
        Me.DGVKorrekturen.ShowGridHeader = False
        Me.DGVKorrekturen.ShowInsertRow = False
        Me.DGVKorrekturen.ShowListNavigator = False
        Me.DGVKorrekturen.ShowRowHeader = False
        Me.DGVKorrekturen.ShowStatusRow = False
        Me.DGVKorrekturen.ShowTotalRow = False
        Me.DGVKorrekturen.Size = New System.Drawing.Size(809, 201)
        Me.DGVKorrekturen.StatusRowText = "PureComponents LightGrid Status Row"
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
        Me.DGVKorrekturen.Style = LightGridStyle1
        Me.DGVKorrekturen.TabIndex = 3
        '
        'CMSContextMenuStrip
        '
        Me.CMSContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMS_Korrektur})
        Me.CMSContextMenuStrip.Name = "ContextMenuStrip"
        Me.CMSContextMenuStrip.Size = New System.Drawing.Size(124, 26)
        '
        'CMS_Korrektur
        '
        Me.CMS_Korrektur.Name = "CMS_Korrektur"
        Me.CMS_Korrektur.Size = New System.Drawing.Size(123, 22)
        Me.CMS_Korrektur.Text = "Korrektur"
        '
        'pbarFortschritt
        '
        Me.pbarFortschritt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbarFortschritt.Location = New System.Drawing.Point(482, 13)
        Me.pbarFortschritt.Name = "pbarFortschritt"
        Me.pbarFortschritt.Size = New System.Drawing.Size(328, 20)
        Me.pbarFortschritt.TabIndex = 15
        Me.pbarFortschritt.Visible = False
        '
        'PanelUnten
        '
        Me.PanelUnten.AutoSize = True
        Me.PanelUnten.Controls.Add(Me.DTP_VorDatum)
        Me.PanelUnten.Controls.Add(Me.CmdKorrektur)
        Me.PanelUnten.Controls.Add(Me.pbarFortschritt)
        Me.PanelUnten.Controls.Add(Me.CmdAlleAusbuchenVor)
        Me.PanelUnten.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelUnten.Location = New System.Drawing.Point(0, 405)
        Me.PanelUnten.Name = "PanelUnten"
        Me.PanelUnten.Size = New System.Drawing.Size(859, 75)
        Me.PanelUnten.TabIndex = 16
        '
        'DTP_VorDatum
        '
        Me.DTP_VorDatum.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTP_VorDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTP_VorDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_VorDatum.Location = New System.Drawing.Point(198, 42)
        Me.DTP_VorDatum.Name = "DTP_VorDatum"
        Me.DTP_VorDatum.Size = New System.Drawing.Size(114, 29)
        Me.DTP_VorDatum.TabIndex = 19
        Me.DTP_VorDatum.Visible = False
        '
        'CmdKorrektur
        '
        Me.CmdKorrektur.Location = New System.Drawing.Point(12, 3)
        Me.CmdKorrektur.Name = "CmdKorrektur"
        Me.CmdKorrektur.Size = New System.Drawing.Size(300, 30)
        Me.CmdKorrektur.TabIndex = 1
        Me.CmdKorrektur.Text = "-"
        Me.CmdKorrektur.UseVisualStyleBackColor = True
        '
        'CmdAlleAusbuchenVor
        '
        Me.CmdAlleAusbuchenVor.Location = New System.Drawing.Point(12, 42)
        Me.CmdAlleAusbuchenVor.Name = "CmdAlleAusbuchenVor"
        Me.CmdAlleAusbuchenVor.Size = New System.Drawing.Size(180, 30)
        Me.CmdAlleAusbuchenVor.TabIndex = 0
        Me.CmdAlleAusbuchenVor.Text = "alle vor dem... ausbuchen"
        Me.CmdAlleAusbuchenVor.UseVisualStyleBackColor = True
        Me.CmdAlleAusbuchenVor.Visible = False
        '
        'LBLBenutzerhinweis
        '
        Me.LBLBenutzerhinweis.BackColor = System.Drawing.Color.Red
        Me.LBLBenutzerhinweis.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLBenutzerhinweis.ForeColor = System.Drawing.Color.White
        Me.LBLBenutzerhinweis.Location = New System.Drawing.Point(12, 216)
        Me.LBLBenutzerhinweis.Name = "LBLBenutzerhinweis"
        Me.LBLBenutzerhinweis.Size = New System.Drawing.Size(663, 80)
        Me.LBLBenutzerhinweis.TabIndex = 20
        Me.LBLBenutzerhinweis.Text = "Hinweis..."
        Me.LBLBenutzerhinweis.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LBLBenutzerhinweis.Visible = False
        '
        'PanelHinweis
        '
        Me.PanelHinweis.Controls.Add(Me.LblSonderArtNr)
        Me.PanelHinweis.Controls.Add(Me.ComboSonderArtNr)
        Me.PanelHinweis.Controls.Add(Me.NudSkipLimiter)
        Me.PanelHinweis.Controls.Add(Me.CmdSQLBefehl)
        Me.PanelHinweis.Controls.Add(Me.LblMySQLSkip)
        Me.PanelHinweis.Controls.Add(Me.NudLimit)
        Me.PanelHinweis.Controls.Add(Me.TxtSQLBefehl)
        Me.PanelHinweis.Controls.Add(Me.CmdDatenErneutHolen)
        Me.PanelHinweis.Controls.Add(Me.LblLimit)
        Me.PanelHinweis.Controls.Add(Me.RadButton_Archiv)
        Me.PanelHinweis.Controls.Add(Me.RadButton_AlleNeuen)
        Me.PanelHinweis.Controls.Add(Me.LblHinweis)
        Me.PanelHinweis.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHinweis.Location = New System.Drawing.Point(0, 41)
        Me.PanelHinweis.Name = "PanelHinweis"
        Me.PanelHinweis.Size = New System.Drawing.Size(859, 163)
        Me.PanelHinweis.TabIndex = 17
        '
        'LblSonderArtNr
        '
        Me.LblSonderArtNr.AutoSize = True
        Me.LblSonderArtNr.Location = New System.Drawing.Point(681, 111)
        Me.LblSonderArtNr.Name = "LblSonderArtNr"
        Me.LblSonderArtNr.Size = New System.Drawing.Size(106, 13)
        Me.LblSonderArtNr.TabIndex = 49
        Me.LblSonderArtNr.Text = "Sonderartikelnummer"
        '
        'ComboSonderArtNr
        '
        Me.ComboSonderArtNr.FormattingEnabled = True
        Me.ComboSonderArtNr.Location = New System.Drawing.Point(634, 108)
        Me.ComboSonderArtNr.Name = "ComboSonderArtNr"
        Me.ComboSonderArtNr.Size = New System.Drawing.Size(41, 21)
        Me.ComboSonderArtNr.TabIndex = 48
        '
        'NudSkipLimiter
        '
        Me.NudSkipLimiter.Location = New System.Drawing.Point(424, 62)
        Me.NudSkipLimiter.Name = "NudSkipLimiter"
        Me.NudSkipLimiter.Size = New System.Drawing.Size(70, 20)
        Me.NudSkipLimiter.TabIndex = 47
        Me.NudSkipLimiter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdSQLBefehl
        '
        Me.CmdSQLBefehl.Location = New System.Drawing.Point(634, 135)
        Me.CmdSQLBefehl.Name = "CmdSQLBefehl"
        Me.CmdSQLBefehl.Size = New System.Drawing.Size(146, 22)
        Me.CmdSQLBefehl.TabIndex = 13
        Me.CmdSQLBefehl.Text = "SQLBefehl ausführen"
        Me.CmdSQLBefehl.UseVisualStyleBackColor = True
        '
        'LblMySQLSkip
        '
        Me.LblMySQLSkip.AutoSize = True
        Me.LblMySQLSkip.Location = New System.Drawing.Point(372, 64)
        Me.LblMySQLSkip.Name = "LblMySQLSkip"
        Me.LblMySQLSkip.Size = New System.Drawing.Size(46, 13)
        Me.LblMySQLSkip.TabIndex = 45
        Me.LblMySQLSkip.Text = "Start bei"
        '
        'NudLimit
        '
        Me.NudLimit.Location = New System.Drawing.Point(296, 63)
        Me.NudLimit.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NudLimit.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NudLimit.Name = "NudLimit"
        Me.NudLimit.Size = New System.Drawing.Size(70, 20)
        Me.NudLimit.TabIndex = 46
        Me.NudLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudLimit.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'TxtSQLBefehl
        '
        Me.TxtSQLBefehl.Location = New System.Drawing.Point(12, 89)
        Me.TxtSQLBefehl.Multiline = True
        Me.TxtSQLBefehl.Name = "TxtSQLBefehl"
        Me.TxtSQLBefehl.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtSQLBefehl.Size = New System.Drawing.Size(616, 68)
        Me.TxtSQLBefehl.TabIndex = 12
        Me.TxtSQLBefehl.Tag = "indirekt"
        '
        'CmdDatenErneutHolen
        '
        Me.CmdDatenErneutHolen.Image = My.Resources.Resources.arrow_refresh_small
        Me.CmdDatenErneutHolen.Location = New System.Drawing.Point(506, 58)
        Me.CmdDatenErneutHolen.Name = "CmdDatenErneutHolen"
        Me.CmdDatenErneutHolen.Size = New System.Drawing.Size(25, 25)
        Me.CmdDatenErneutHolen.TabIndex = 11
        Me.CmdDatenErneutHolen.UseVisualStyleBackColor = True
        '
        'LblLimit
        '
        Me.LblLimit.AutoSize = True
        Me.LblLimit.Location = New System.Drawing.Point(262, 65)
        Me.LblLimit.Name = "LblLimit"
        Me.LblLimit.Size = New System.Drawing.Size(28, 13)
        Me.LblLimit.TabIndex = 9
        Me.LblLimit.Text = "Limit"
        '
        'RadButton_Archiv
        '
        Me.RadButton_Archiv.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadButton_Archiv.AutoSize = True
        Me.RadButton_Archiv.Location = New System.Drawing.Point(537, 60)
        Me.RadButton_Archiv.Name = "RadButton_Archiv"
        Me.RadButton_Archiv.Size = New System.Drawing.Size(243, 23)
        Me.RadButton_Archiv.TabIndex = 8
        Me.RadButton_Archiv.TabStop = True
        Me.RadButton_Archiv.Text = "zeige alle Positionen, die bereits eingelesen sind"
        Me.RadButton_Archiv.UseVisualStyleBackColor = True
        '
        'RadButton_AlleNeuen
        '
        Me.RadButton_AlleNeuen.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadButton_AlleNeuen.AutoSize = True
        Me.RadButton_AlleNeuen.Location = New System.Drawing.Point(12, 59)
        Me.RadButton_AlleNeuen.Name = "RadButton_AlleNeuen"
        Me.RadButton_AlleNeuen.Size = New System.Drawing.Size(235, 23)
        Me.RadButton_AlleNeuen.TabIndex = 7
        Me.RadButton_AlleNeuen.Text = "zeige alle Positionen, die noch einzulesen sind"
        Me.RadButton_AlleNeuen.UseVisualStyleBackColor = True
        '
        'LblHinweis
        '
        Me.LblHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHinweis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblHinweis.Location = New System.Drawing.Point(12, 12)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(798, 44)
        Me.LblHinweis.TabIndex = 5
        Me.LblHinweis.Text = "einen Moment bitte... Daten werden gesammelt"
        '
        'PanelRechts
        '
        Me.PanelRechts.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PanelRechts.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelRechts.Location = New System.Drawing.Point(809, 204)
        Me.PanelRechts.Name = "PanelRechts"
        Me.PanelRechts.Size = New System.Drawing.Size(50, 201)
        Me.PanelRechts.TabIndex = 18
        '
        'FrmEinstReorgCS_SCOKorrektur
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(859, 480)
        Me.Controls.Add(Me.LBLBenutzerhinweis)
        Me.Controls.Add(Me.DGVKorrekturen)
        Me.Controls.Add(Me.PanelRechts)
        Me.Controls.Add(Me.PanelHinweis)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.PanelUnten)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmEinstReorgCS_SCOKorrektur"
        Me.Text = "FrmEinstReorgFTPBPQueue"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.DGVKorrekturen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMSContextMenuStrip.ResumeLayout(False)
        Me.PanelUnten.ResumeLayout(False)
        Me.PanelHinweis.ResumeLayout(False)
        Me.PanelHinweis.PerformLayout()
        CType(Me.NudSkipLimiter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents DGVKorrekturen As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents pbarFortschritt As ProgressBar
    Friend WithEvents PanelUnten As Panel
    Friend WithEvents CmdKorrektur As Button
    Friend WithEvents PanelHinweis As Panel
    Friend WithEvents LblHinweis As Label
    Friend WithEvents PanelRechts As Panel
    Friend WithEvents RadButton_Archiv As RadioButton
    Friend WithEvents RadButton_AlleNeuen As RadioButton
    Friend WithEvents DTP_VorDatum As DateTimePicker
    Friend WithEvents CmdAlleAusbuchenVor As Button
    Friend WithEvents LblLimit As Label
    Friend WithEvents CmdDatenErneutHolen As Button
    Friend WithEvents LBLBenutzerhinweis As Label
    Friend WithEvents CmdSQLBefehl As Button
    Friend WithEvents TxtSQLBefehl As TextBox
    Friend WithEvents NudSkipLimiter As NumericUpDown
    Friend WithEvents LblMySQLSkip As Label
    Friend WithEvents NudLimit As NumericUpDown
    Friend WithEvents ComboSonderArtNr As ComboBox
    Friend WithEvents LblSonderArtNr As Label
    Friend WithEvents CMSContextMenuStrip As ContextMenuStrip
    Friend WithEvents CMS_Korrektur As ToolStripMenuItem
End Class
