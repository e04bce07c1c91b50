Partial Class FrmEinstSync
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstSync))
        Dim LightGridImageResources6 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridLocalization6 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation6 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu6 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow6 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow6 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow6 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridStyle6 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridBackgroundStyle6 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle6 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle6 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle6 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle6 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle6 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridInsertStyle6 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle6 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle6 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridRowHeaderStyle6 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle6 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridTotalRowStyle6 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim CheckBoxStyle19 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle19 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle19 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle20 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle20 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle20 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle21 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle21 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle21 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle22 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle22 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle22 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle23 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle23 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle23 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.ComboVorschauDemoNr = New System.Windows.Forms.ComboBox()
        Me.CmdSearchID = New System.Windows.Forms.Button()
        Me.CmdAssistent = New System.Windows.Forms.Button()
        Me.LblVorschauDemoNr = New System.Windows.Forms.Label()
        Me.CmdCheckAllForErrors = New System.Windows.Forms.Button()
        Me.CmdFeldListeAktualisieren = New System.Windows.Forms.Button()
        Me.LblPossibleValues = New System.Windows.Forms.Label()
        Me.LblFeldbeschreibung = New System.Windows.Forms.Label()
        Me.LblZielTabelle = New System.Windows.Forms.Label()
        Me.LblFeldTyp = New System.Windows.Forms.Label()
        Me.LblFeldname = New System.Windows.Forms.Label()
        Me.LblID = New System.Windows.Forms.Label()
        Me.DGVFelder = New PureComponents.EntrySet.Lists.LightGrid()
        Me.ChkFeldNoUpdate = New PureComponents.EntrySet.Controls.CheckBox()
        Me.TxtFeldzuweisung = New System.Windows.Forms.TextBox()
        Me.ChkHTML = New PureComponents.EntrySet.Controls.CheckBox()
        Me.ChkHTML_Schriftart = New PureComponents.EntrySet.Controls.CheckBox()
        Me.Chkinaktiv = New PureComponents.EntrySet.Controls.CheckBox()
        Me.ChkGesperrt = New PureComponents.EntrySet.Controls.CheckBox()
        Me.Timer_VorschauDemoNr = New System.Windows.Forms.Timer(Me.components)
        Me.LblVorschau = New System.Windows.Forms.Label()
        Me.CmdRelations = New System.Windows.Forms.Button()
        Me.CmdMagic = New System.Windows.Forms.Button()
        Me.CmdLL_FX = New System.Windows.Forms.Button()
        Me.CmdVorgabe = New System.Windows.Forms.Button()
        Me.TxtVorgabe = New System.Windows.Forms.TextBox()
        Me.LblPlausibilitätsprüfung = New System.Windows.Forms.Label()
        Me.CmdVorgabeUebernehmen = New System.Windows.Forms.Button()
        Me.CmdVorgabeClose = New System.Windows.Forms.Button()
        Me.PanelOben.SuspendLayout()
        CType(Me.DGVFelder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.ComboVorschauDemoNr)
        Me.PanelOben.Controls.Add(Me.CmdSearchID)
        Me.PanelOben.Controls.Add(Me.CmdAssistent)
        Me.PanelOben.Controls.Add(Me.LblVorschauDemoNr)
        Me.PanelOben.Controls.Add(Me.CmdCheckAllForErrors)
        Me.PanelOben.Controls.Add(Me.CmdFeldListeAktualisieren)
        Me.PanelOben.Controls.Add(Me.LblPossibleValues)
        Me.PanelOben.Controls.Add(Me.LblFeldbeschreibung)
        Me.PanelOben.Controls.Add(Me.LblZielTabelle)
        Me.PanelOben.Controls.Add(Me.LblFeldTyp)
        Me.PanelOben.Controls.Add(Me.LblFeldname)
        Me.PanelOben.Controls.Add(Me.LblID)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(868, 46)
        Me.PanelOben.TabIndex = 0
        '
        'ComboVorschauDemoNr
        '
        Me.ComboVorschauDemoNr.FormattingEnabled = True
        Me.ComboVorschauDemoNr.Location = New System.Drawing.Point(169, 11)
        Me.ComboVorschauDemoNr.Name = "ComboVorschauDemoNr"
        Me.ComboVorschauDemoNr.Size = New System.Drawing.Size(545, 21)
        Me.ComboVorschauDemoNr.TabIndex = 28
        '
        'CmdSearchID
        '
        Me.CmdSearchID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSearchID.BackColor = System.Drawing.Color.Blue
        Me.CmdSearchID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSearchID.ForeColor = System.Drawing.Color.White
        Me.CmdSearchID.Location = New System.Drawing.Point(790, 9)
        Me.CmdSearchID.Name = "CmdSearchID"
        Me.CmdSearchID.Size = New System.Drawing.Size(51, 25)
        Me.CmdSearchID.TabIndex = 27
        Me.CmdSearchID.Text = "ID=?"
        Me.CmdSearchID.UseVisualStyleBackColor = False
        '
        'CmdAssistent
        '
        Me.CmdAssistent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdAssistent.Image = CType(resources.GetObject("CmdAssistent.Image"), System.Drawing.Image)
        Me.CmdAssistent.Location = New System.Drawing.Point(744, 12)
        Me.CmdAssistent.Name = "CmdAssistent"
        Me.CmdAssistent.Size = New System.Drawing.Size(40, 25)
        Me.CmdAssistent.TabIndex = 26
        Me.CmdAssistent.UseVisualStyleBackColor = True
        '
        'LblVorschauDemoNr
        '
        Me.LblVorschauDemoNr.AutoSize = True
        Me.LblVorschauDemoNr.ForeColor = System.Drawing.Color.White
        Me.LblVorschauDemoNr.Location = New System.Drawing.Point(74, 14)
        Me.LblVorschauDemoNr.Name = "LblVorschauDemoNr"
        Me.LblVorschauDemoNr.Size = New System.Drawing.Size(89, 13)
        Me.LblVorschauDemoNr.TabIndex = 25
        Me.LblVorschauDemoNr.Text = "Vorschaunummer"
        Me.LblVorschauDemoNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmdCheckAllForErrors
        '
        Me.CmdCheckAllForErrors.Image = CType(resources.GetObject("CmdCheckAllForErrors.Image"), System.Drawing.Image)
        Me.CmdCheckAllForErrors.Location = New System.Drawing.Point(43, 8)
        Me.CmdCheckAllForErrors.Name = "CmdCheckAllForErrors"
        Me.CmdCheckAllForErrors.Size = New System.Drawing.Size(25, 25)
        Me.CmdCheckAllForErrors.TabIndex = 22
        Me.CmdCheckAllForErrors.UseVisualStyleBackColor = True
        '
        'CmdFeldListeAktualisieren
        '
        Me.CmdFeldListeAktualisieren.Image = CType(resources.GetObject("CmdFeldListeAktualisieren.Image"), System.Drawing.Image)
        Me.CmdFeldListeAktualisieren.Location = New System.Drawing.Point(12, 8)
        Me.CmdFeldListeAktualisieren.Name = "CmdFeldListeAktualisieren"
        Me.CmdFeldListeAktualisieren.Size = New System.Drawing.Size(25, 25)
        Me.CmdFeldListeAktualisieren.TabIndex = 22
        Me.CmdFeldListeAktualisieren.UseVisualStyleBackColor = True
        '
        'LblPossibleValues
        '
        Me.LblPossibleValues.Location = New System.Drawing.Point(669, 9)
        Me.LblPossibleValues.Name = "LblPossibleValues"
        Me.LblPossibleValues.Size = New System.Drawing.Size(45, 13)
        Me.LblPossibleValues.TabIndex = 10
        Me.LblPossibleValues.Text = "PossibleValues"
        '
        'LblFeldbeschreibung
        '
        Me.LblFeldbeschreibung.Location = New System.Drawing.Point(623, 27)
        Me.LblFeldbeschreibung.Name = "LblFeldbeschreibung"
        Me.LblFeldbeschreibung.Size = New System.Drawing.Size(91, 13)
        Me.LblFeldbeschreibung.TabIndex = 7
        Me.LblFeldbeschreibung.Text = "Feldbeschreibung"
        '
        'LblZielTabelle
        '
        Me.LblZielTabelle.Location = New System.Drawing.Point(597, 6)
        Me.LblZielTabelle.Name = "LblZielTabelle"
        Me.LblZielTabelle.Size = New System.Drawing.Size(42, 13)
        Me.LblZielTabelle.TabIndex = 5
        Me.LblZielTabelle.Text = "ZielTabelle"
        '
        'LblFeldTyp
        '
        Me.LblFeldTyp.Location = New System.Drawing.Point(572, 27)
        Me.LblFeldTyp.Name = "LblFeldTyp"
        Me.LblFeldTyp.Size = New System.Drawing.Size(45, 13)
        Me.LblFeldTyp.TabIndex = 4
        Me.LblFeldTyp.Text = "FeldTyp"
        '
        'LblFeldname
        '
        Me.LblFeldname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFeldname.AutoSize = True
        Me.LblFeldname.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFeldname.Location = New System.Drawing.Point(723, 14)
        Me.LblFeldname.Name = "LblFeldname"
        Me.LblFeldname.Size = New System.Drawing.Size(61, 13)
        Me.LblFeldname.TabIndex = 3
        Me.LblFeldname.Text = "Feldname"
        Me.LblFeldname.Visible = False
        '
        'LblID
        '
        Me.LblID.Location = New System.Drawing.Point(645, 6)
        Me.LblID.Name = "LblID"
        Me.LblID.Size = New System.Drawing.Size(18, 13)
        Me.LblID.TabIndex = 2
        Me.LblID.Text = "ID"
        '
        'DGVFelder
        '
        Me.DGVFelder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVFelder.HeaderText = "Feldzuweisungen für Kategoriesprachen"
        Me.DGVFelder.ImageResources = LightGridImageResources6
        LightGridLocalization6.EditorValidation = LightGridLocalizationEditorValidation6
        LightGridLocalizationFilterMenu6.FxRow = "Fx Row"
        LightGridLocalization6.FilterMenu = LightGridLocalizationFilterMenu6
        LightGridLocalization6.FilterRow = LightGridLocalizationFilterRow6
        LightGridLocalization6.ListNavigatorRow = LightGridLocalizationListNavigatorRow6
        LightGridLocalization6.TotalRow = LightGridLocalizationTotalRow6
        Me.DGVFelder.Localization = LightGridLocalization6
        Me.DGVFelder.Location = New System.Drawing.Point(0, 46)
        Me.DGVFelder.Name = "DGVFelder"
        Me.DGVFelder.ShowFilterRow = False
        Me.DGVFelder.ShowFxText = False
        Me.DGVFelder.ShowInsertRow = False
        Me.DGVFelder.ShowListNavigator = False
        Me.DGVFelder.ShowStatusRow = False
        Me.DGVFelder.ShowTotalRow = False
        Me.DGVFelder.Size = New System.Drawing.Size(868, 445)
        Me.DGVFelder.StatusRowMode = CType(1, PureComponents.EntrySet.Lists.LightGridStatusRowMode)
        Me.DGVFelder.StatusRowText = "PureComponents LightGrid Status Row"
        LightGridStyle6.BackgroundStyle = LightGridBackgroundStyle6
        LightGridStyle6.BandStyle = LightGridBandStyle6
        LightGridStyle6.ColumnHeaderStyle = LightGridColumnHeaderStyle6
        LightGridStyle6.FilterStyle = LightGridFilterStyle6
        LightGridFxRowStyle6.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle6.FxRowStyle = LightGridFxRowStyle6
        LightGridStyle6.GridHeaderStyle = LightGridHeaderStyle6
        LightGridInsertStyle6.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle6.InsertStyle = LightGridInsertStyle6
        LightGridStyle6.ListNavigatorStyle = LightGridListNavigatorStyle6
        LightGridStyle6.ListStyle = LightGridListStyle6
        LightGridStyle6.RowHeaderStyle = LightGridRowHeaderStyle6
        LightGridStyle6.StatusRowStyle = LightGridStatusRowStyle6
        LightGridTotalRowStyle6.Width = 90
        LightGridStyle6.TotalRowStyle = LightGridTotalRowStyle6
        Me.DGVFelder.Style = LightGridStyle6
        Me.DGVFelder.TabIndex = 1
        '
        'ChkFeldNoUpdate
        '
        Me.ChkFeldNoUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkFeldNoUpdate.Description = Nothing
        Me.ChkFeldNoUpdate.Location = New System.Drawing.Point(3, 523)
        Me.ChkFeldNoUpdate.Name = "ChkFeldNoUpdate"
        Me.ChkFeldNoUpdate.Size = New System.Drawing.Size(113, 20)
        CheckBoxStyle19.CheckStyle = CheckSignStyle19
        CheckBoxStyle19.LabelStyle = CheckBoxLabelStyle19
        Me.ChkFeldNoUpdate.Style = CheckBoxStyle19
        Me.ChkFeldNoUpdate.TabIndex = 4
        Me.ChkFeldNoUpdate.Tag = "INDIREKT"
        Me.ChkFeldNoUpdate.Text = "nicht aktualisieren"
        '
        'TxtFeldzuweisung
        '
        Me.TxtFeldzuweisung.AllowDrop = True
        Me.TxtFeldzuweisung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtFeldzuweisung.Location = New System.Drawing.Point(195, 497)
        Me.TxtFeldzuweisung.Multiline = True
        Me.TxtFeldzuweisung.Name = "TxtFeldzuweisung"
        Me.TxtFeldzuweisung.Size = New System.Drawing.Size(661, 64)
        Me.TxtFeldzuweisung.TabIndex = 5
        Me.TxtFeldzuweisung.Tag = "indirekt"
        '
        'ChkHTML
        '
        Me.ChkHTML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkHTML.Description = Nothing
        Me.ChkHTML.Location = New System.Drawing.Point(3, 549)
        Me.ChkHTML.Name = "ChkHTML"
        Me.ChkHTML.Size = New System.Drawing.Size(134, 20)
        CheckBoxStyle20.CheckStyle = CheckSignStyle20
        CheckBoxStyle20.LabelStyle = CheckBoxLabelStyle20
        Me.ChkHTML.Style = CheckBoxStyle20
        Me.ChkHTML.TabIndex = 6
        Me.ChkHTML.Tag = "INDIREKT"
        Me.ChkHTML.Text = "als HTML übertragen"
        '
        'ChkHTML_Schriftart
        '
        Me.ChkHTML_Schriftart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkHTML_Schriftart.Description = Nothing
        Me.ChkHTML_Schriftart.Location = New System.Drawing.Point(3, 575)
        Me.ChkHTML_Schriftart.Name = "ChkHTML_Schriftart"
        Me.ChkHTML_Schriftart.Size = New System.Drawing.Size(157, 20)
        CheckBoxStyle21.CheckStyle = CheckSignStyle21
        CheckBoxStyle21.LabelStyle = CheckBoxLabelStyle21
        Me.ChkHTML_Schriftart.Style = CheckBoxStyle21
        Me.ChkHTML_Schriftart.TabIndex = 7
        Me.ChkHTML_Schriftart.Tag = "INDIREKT"
        Me.ChkHTML_Schriftart.Text = "HTML Schriftart übertragen"
        '
        'Chkinaktiv
        '
        Me.Chkinaktiv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Chkinaktiv.Description = Nothing
        Me.Chkinaktiv.Location = New System.Drawing.Point(3, 497)
        Me.Chkinaktiv.Name = "Chkinaktiv"
        Me.Chkinaktiv.Size = New System.Drawing.Size(63, 20)
        CheckBoxStyle22.CheckStyle = CheckSignStyle22
        CheckBoxStyle22.LabelStyle = CheckBoxLabelStyle22
        Me.Chkinaktiv.Style = CheckBoxStyle22
        Me.Chkinaktiv.TabIndex = 8
        Me.Chkinaktiv.Tag = "INDIREKT"
        Me.Chkinaktiv.Text = "Inaktiv?"
        '
        'ChkGesperrt
        '
        Me.ChkGesperrt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkGesperrt.Description = Nothing
        Me.ChkGesperrt.Location = New System.Drawing.Point(3, 601)
        Me.ChkGesperrt.Name = "ChkGesperrt"
        Me.ChkGesperrt.Size = New System.Drawing.Size(509, 20)
        CheckBoxStyle23.CheckStyle = CheckSignStyle23
        CheckBoxLabelStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        CheckBoxStyle23.LabelStyle = CheckBoxLabelStyle23
        Me.ChkGesperrt.Style = CheckBoxStyle23
        Me.ChkGesperrt.TabIndex = 12
        Me.ChkGesperrt.Text = "Gesperrt - Die Eingabe einer anderen Zuweisung ist bei diesem Feld nicht möglich"
        Me.ChkGesperrt.Visible = False
        '
        'Timer_VorschauDemoNr
        '
        Me.Timer_VorschauDemoNr.Interval = 300
        '
        'LblVorschau
        '
        Me.LblVorschau.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblVorschau.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblVorschau.Location = New System.Drawing.Point(166, 564)
        Me.LblVorschau.Name = "LblVorschau"
        Me.LblVorschau.Size = New System.Drawing.Size(690, 31)
        Me.LblVorschau.TabIndex = 24
        Me.LblVorschau.Text = "Vorschau"
        '
        'CmdRelations
        '
        Me.CmdRelations.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRelations.BackColor = System.Drawing.Color.Red
        Me.CmdRelations.ForeColor = System.Drawing.Color.White
        Me.CmdRelations.Location = New System.Drawing.Point(581, 468)
        Me.CmdRelations.Name = "CmdRelations"
        Me.CmdRelations.Size = New System.Drawing.Size(287, 23)
        Me.CmdRelations.TabIndex = 27
        Me.CmdRelations.Text = "Relationen"
        Me.CmdRelations.UseVisualStyleBackColor = False
        '
        'CmdMagic
        '
        Me.CmdMagic.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdMagic.BackgroundImage = Global.ShopConnectOXID.My.Resources.Resources.Wizard
        Me.CmdMagic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CmdMagic.Location = New System.Drawing.Point(140, 541)
        Me.CmdMagic.Name = "CmdMagic"
        Me.CmdMagic.Size = New System.Drawing.Size(20, 20)
        Me.CmdMagic.TabIndex = 25
        Me.CmdMagic.UseVisualStyleBackColor = True
        '
        'CmdLL_FX
        '
        Me.CmdLL_FX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdLL_FX.Image = CType(resources.GetObject("CmdLL_FX.Image"), System.Drawing.Image)
        Me.CmdLL_FX.Location = New System.Drawing.Point(166, 497)
        Me.CmdLL_FX.Name = "CmdLL_FX"
        Me.CmdLL_FX.Size = New System.Drawing.Size(23, 64)
        Me.CmdLL_FX.TabIndex = 23
        Me.CmdLL_FX.UseVisualStyleBackColor = True
        '
        'CmdVorgabe
        '
        Me.CmdVorgabe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdVorgabe.Image = CType(resources.GetObject("CmdVorgabe.Image"), System.Drawing.Image)
        Me.CmdVorgabe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdVorgabe.Location = New System.Drawing.Point(87, 497)
        Me.CmdVorgabe.Name = "CmdVorgabe"
        Me.CmdVorgabe.Size = New System.Drawing.Size(73, 23)
        Me.CmdVorgabe.TabIndex = 22
        Me.CmdVorgabe.Text = "&Vorgabe"
        Me.CmdVorgabe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdVorgabe.UseVisualStyleBackColor = True
        '
        'TxtVorgabe
        '
        Me.TxtVorgabe.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TxtVorgabe.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtVorgabe.Location = New System.Drawing.Point(195, 332)
        Me.TxtVorgabe.Multiline = True
        Me.TxtVorgabe.Name = "TxtVorgabe"
        Me.TxtVorgabe.Size = New System.Drawing.Size(368, 145)
        Me.TxtVorgabe.TabIndex = 29
        Me.TxtVorgabe.Text = "VORGABE - NICHT SICHTBAR"
        Me.TxtVorgabe.Visible = False
        '
        'LblPlausibilitätsprüfung
        '
        Me.LblPlausibilitätsprüfung.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblPlausibilitätsprüfung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPlausibilitätsprüfung.Location = New System.Drawing.Point(595, 176)
        Me.LblPlausibilitätsprüfung.Name = "LblPlausibilitätsprüfung"
        Me.LblPlausibilitätsprüfung.Size = New System.Drawing.Size(220, 50)
        Me.LblPlausibilitätsprüfung.TabIndex = 30
        Me.LblPlausibilitätsprüfung.Text = "Plausibilitätsprüfung"
        Me.LblPlausibilitätsprüfung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblPlausibilitätsprüfung.Visible = False
        '
        'CmdVorgabeUebernehmen
        '
        Me.CmdVorgabeUebernehmen.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdVorgabeUebernehmen.Image = Global.ShopConnectOXID.My.Resources.Resources.arrow_down
        Me.CmdVorgabeUebernehmen.Location = New System.Drawing.Point(154, 368)
        Me.CmdVorgabeUebernehmen.Name = "CmdVorgabeUebernehmen"
        Me.CmdVorgabeUebernehmen.Size = New System.Drawing.Size(20, 40)
        Me.CmdVorgabeUebernehmen.TabIndex = 26
        Me.CmdVorgabeUebernehmen.UseVisualStyleBackColor = True
        Me.CmdVorgabeUebernehmen.Visible = False
        '
        'CmdVorgabeClose
        '
        Me.CmdVorgabeClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdVorgabeClose.Image = CType(resources.GetObject("CmdVorgabeClose.Image"), System.Drawing.Image)
        Me.CmdVorgabeClose.Location = New System.Drawing.Point(154, 332)
        Me.CmdVorgabeClose.Name = "CmdVorgabeClose"
        Me.CmdVorgabeClose.Size = New System.Drawing.Size(20, 20)
        Me.CmdVorgabeClose.TabIndex = 25
        Me.CmdVorgabeClose.UseVisualStyleBackColor = True
        Me.CmdVorgabeClose.Visible = False
        '
        'FrmEinstSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(868, 618)
        Me.Controls.Add(Me.CmdMagic)
        Me.Controls.Add(Me.LblPlausibilitätsprüfung)
        Me.Controls.Add(Me.ChkGesperrt)
        Me.Controls.Add(Me.CmdVorgabeUebernehmen)
        Me.Controls.Add(Me.ChkHTML_Schriftart)
        Me.Controls.Add(Me.CmdVorgabeClose)
        Me.Controls.Add(Me.ChkHTML)
        Me.Controls.Add(Me.TxtVorgabe)
        Me.Controls.Add(Me.LblVorschau)
        Me.Controls.Add(Me.CmdLL_FX)
        Me.Controls.Add(Me.CmdRelations)
        Me.Controls.Add(Me.ChkFeldNoUpdate)
        Me.Controls.Add(Me.DGVFelder)
        Me.Controls.Add(Me.TxtFeldzuweisung)
        Me.Controls.Add(Me.CmdVorgabe)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.Chkinaktiv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "FrmEinstSync"
        Me.Text = "Feldzuweisungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.DGVFelder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents DGVFelder As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents ChkFeldNoUpdate As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents TxtFeldzuweisung As TextBox
    Friend WithEvents ChkHTML_Schriftart As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents ChkHTML As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents Chkinaktiv As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblZielTabelle As Label
    Friend WithEvents LblFeldTyp As Label
    Friend WithEvents LblFeldname As Label
    Friend WithEvents LblID As Label
    Friend WithEvents LblFeldbeschreibung As Label
    Friend WithEvents ChkGesperrt As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblPossibleValues As Label
    Friend WithEvents Timer_VorschauDemoNr As Timer
    Friend WithEvents CmdVorgabe As Button
    Friend WithEvents CmdLL_FX As Button
    Friend WithEvents LblVorschau As Label
    Friend WithEvents LblVorschauDemoNr As Label
    Friend WithEvents CmdVorgabeUebernehmen As Button
    Friend WithEvents CmdVorgabeClose As Button
    Friend WithEvents CmdRelations As Button
    Friend WithEvents LblPlausibilitätsprüfung As Label
    Friend WithEvents TxtVorgabe As TextBox
    Friend WithEvents CmdFeldListeAktualisieren As Button
    Friend WithEvents CmdCheckAllForErrors As Button
    Friend WithEvents CmdAssistent As Button
    Friend WithEvents CmdMagic As Button
    Friend WithEvents CmdSearchID As Button
    Friend WithEvents ComboVorschauDemoNr As ComboBox
End Class
