<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdressDubletten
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
        Dim LightGridImageResources5 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridLocalization5 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation5 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu5 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow5 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow5 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow5 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridStyle5 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridBackgroundStyle5 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle5 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle5 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle5 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle5 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle5 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridInsertStyle5 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle5 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle5 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridRowHeaderStyle5 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle5 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridTotalRowStyle5 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim TabControlStyle1 As PureComponents.EntrySet.Controls.TabControlStyle = New PureComponents.EntrySet.Controls.TabControlStyle()
        Dim TabButtonStyle1 As PureComponents.EntrySet.Controls.TabButtonStyle = New PureComponents.EntrySet.Controls.TabButtonStyle()
        Dim TabControlStyle2 As PureComponents.EntrySet.Controls.TabControlStyle = New PureComponents.EntrySet.Controls.TabControlStyle()
        Dim TabButtonStyle2 As PureComponents.EntrySet.Controls.TabButtonStyle = New PureComponents.EntrySet.Controls.TabButtonStyle()
        Dim TabControlStyle3 As PureComponents.EntrySet.Controls.TabControlStyle = New PureComponents.EntrySet.Controls.TabControlStyle()
        Dim TabButtonStyle3 As PureComponents.EntrySet.Controls.TabButtonStyle = New PureComponents.EntrySet.Controls.TabButtonStyle()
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
        Dim LightGridImageResources2 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridLocalization2 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation2 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu2 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow2 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow2 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow2 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridStyle2 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridBackgroundStyle2 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle2 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle2 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle2 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridInsertStyle2 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle2 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle2 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridRowHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle2 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridTotalRowStyle2 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdressDubletten))
        Me.PanelGanzOben = New System.Windows.Forms.Panel()
        Me.CmdAlleLöschen = New System.Windows.Forms.Button()
        Me.LblBPAdrNr = New System.Windows.Forms.Label()
        Me.LblOxUserID = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.DGVSHOP_mitKK = New PureComponents.EntrySet.Lists.LightGrid()
        Me.TC_Kundenkonto = New PureComponents.EntrySet.Controls.TabControl()
        Me.TP_MitKK = New PureComponents.EntrySet.Controls.TabPage()
        Me.TP_OhneKK = New PureComponents.EntrySet.Controls.TabPage()
        Me.DGVShop_OhneKK = New PureComponents.EntrySet.Lists.LightGrid()
        Me.DGVBP = New PureComponents.EntrySet.Lists.LightGrid()
        Me.Timer_SetLayoutOrderShop = New System.Windows.Forms.Timer(Me.components)
        Me.CmdNeuerAsp = New System.Windows.Forms.Button()
        Me.CmdNeueAdr = New System.Windows.Forms.Button()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.PanelGanzOben.SuspendLayout()
        CType(Me.DGVSHOP_mitKK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TC_Kundenkonto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TC_Kundenkonto.SuspendLayout()
        Me.TP_MitKK.SuspendLayout()
        Me.TP_OhneKK.SuspendLayout()
        CType(Me.DGVShop_OhneKK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVBP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOben.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelGanzOben
        '
        Me.PanelGanzOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelGanzOben.Controls.Add(Me.CmdAlleLöschen)
        Me.PanelGanzOben.Controls.Add(Me.LblBPAdrNr)
        Me.PanelGanzOben.Controls.Add(Me.LblOxUserID)
        Me.PanelGanzOben.Controls.Add(Me.CmdExit)
        Me.PanelGanzOben.Controls.Add(Me.lblHeadline)
        Me.PanelGanzOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelGanzOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelGanzOben.Name = "PanelGanzOben"
        Me.PanelGanzOben.Size = New System.Drawing.Size(584, 43)
        Me.PanelGanzOben.TabIndex = 1
        '
        'CmdAlleLöschen
        '
        Me.CmdAlleLöschen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdAlleLöschen.Location = New System.Drawing.Point(402, 7)
        Me.CmdAlleLöschen.Name = "CmdAlleLöschen"
        Me.CmdAlleLöschen.Size = New System.Drawing.Size(169, 25)
        Me.CmdAlleLöschen.TabIndex = 25
        Me.CmdAlleLöschen.Text = "Alle Dubletten löschen (klick)"
        Me.CmdAlleLöschen.UseVisualStyleBackColor = True
        '
        'LblBPAdrNr
        '
        Me.LblBPAdrNr.Location = New System.Drawing.Point(300, 21)
        Me.LblBPAdrNr.Name = "LblBPAdrNr"
        Me.LblBPAdrNr.Size = New System.Drawing.Size(152, 16)
        Me.LblBPAdrNr.TabIndex = 24
        Me.LblBPAdrNr.Text = "BPAdrNr"
        '
        'LblOxUserID
        '
        Me.LblOxUserID.Location = New System.Drawing.Point(300, 5)
        Me.LblOxUserID.Name = "LblOxUserID"
        Me.LblOxUserID.Size = New System.Drawing.Size(152, 16)
        Me.LblOxUserID.TabIndex = 24
        Me.LblOxUserID.Text = "OxUserID"
        '
        'CmdExit
        '
        Me.CmdExit.Image = My.Resources.Resources.Door
        Me.CmdExit.Location = New System.Drawing.Point(12, 3)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(30, 30)
        Me.CmdExit.TabIndex = 9
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(48, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(232, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Adressdubletten zuweisen"
        '
        'DGVSHOP_mitKK
        '
        Me.DGVSHOP_mitKK.AllowBanding = True
        Me.DGVSHOP_mitKK.AllowColumnWidthChange = False
        Me.DGVSHOP_mitKK.AllowDeleting = False
        Me.DGVSHOP_mitKK.AllowFixedColumnChange = False
        Me.DGVSHOP_mitKK.AllowRowHeightChange = False
        Me.DGVSHOP_mitKK.AllowSorting = False
        Me.DGVSHOP_mitKK.CellWordWrap = True
        Me.DGVSHOP_mitKK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVSHOP_mitKK.HeaderText = "Adresse im Shop mit Kundenkonto"
        Me.DGVSHOP_mitKK.ImageResources = LightGridImageResources5
        LightGridLocalization5.EditorValidation = LightGridLocalizationEditorValidation5
        LightGridLocalizationFilterMenu5.FxRow = "Fx Row"
        LightGridLocalization5.FilterMenu = LightGridLocalizationFilterMenu5
        LightGridLocalization5.FilterRow = LightGridLocalizationFilterRow5
        LightGridLocalization5.ListNavigatorRow = LightGridLocalizationListNavigatorRow5
        LightGridLocalization5.TotalRow = LightGridLocalizationTotalRow5
        Me.DGVSHOP_mitKK.Localization = LightGridLocalization5
        Me.DGVSHOP_mitKK.Location = New System.Drawing.Point(0, 0)
        Me.DGVSHOP_mitKK.Name = "DGVSHOP_mitKK"
        Me.DGVSHOP_mitKK.ShowColumnHeader = False
        Me.DGVSHOP_mitKK.ShowFilterRow = False
        Me.DGVSHOP_mitKK.ShowFxText = False
        Me.DGVSHOP_mitKK.ShowInsertRow = False
        Me.DGVSHOP_mitKK.ShowListNavigator = False
        Me.DGVSHOP_mitKK.ShowSelectedCellBorder = False
        Me.DGVSHOP_mitKK.ShowStatusRow = False
        Me.DGVSHOP_mitKK.ShowTotalRow = False
        Me.DGVSHOP_mitKK.Size = New System.Drawing.Size(215, 305)
        Me.DGVSHOP_mitKK.StatusRowText = "Statustext"
        LightGridStyle5.BackgroundStyle = LightGridBackgroundStyle5
        LightGridStyle5.BandStyle = LightGridBandStyle5
        LightGridStyle5.ColumnHeaderStyle = LightGridColumnHeaderStyle5
        LightGridStyle5.FilterStyle = LightGridFilterStyle5
        LightGridFxRowStyle5.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle5.FxRowStyle = LightGridFxRowStyle5
        LightGridStyle5.GridHeaderStyle = LightGridHeaderStyle5
        LightGridInsertStyle5.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle5.InsertStyle = LightGridInsertStyle5
        LightGridStyle5.ListNavigatorStyle = LightGridListNavigatorStyle5
        LightGridStyle5.ListStyle = LightGridListStyle5
        LightGridStyle5.RowHeaderStyle = LightGridRowHeaderStyle5
        LightGridStyle5.StatusRowStyle = LightGridStatusRowStyle5
        LightGridTotalRowStyle5.Width = 90
        LightGridStyle5.TotalRowStyle = LightGridTotalRowStyle5
        Me.DGVSHOP_mitKK.Style = LightGridStyle5
        Me.DGVSHOP_mitKK.TabIndex = 2
        '
        'TC_Kundenkonto
        '
        Me.TC_Kundenkonto.Controls.Add(Me.TP_MitKK)
        Me.TC_Kundenkonto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TC_Kundenkonto.Location = New System.Drawing.Point(0, 0)
        Me.TC_Kundenkonto.Name = "TC_Kundenkonto"
        Me.TC_Kundenkonto.Pages.AddRange(New PureComponents.EntrySet.Controls.TabPage() {Me.TP_MitKK, Me.TP_OhneKK})
        Me.TC_Kundenkonto.Size = New System.Drawing.Size(217, 328)
        TabControlStyle1.TabButtonStyle = TabButtonStyle1
        Me.TC_Kundenkonto.Style = TabControlStyle1
        Me.TC_Kundenkonto.TabIndex = 4
        '
        'TP_MitKK
        '
        Me.TP_MitKK.Controls.Add(Me.DGVSHOP_mitKK)
        Me.TP_MitKK.Location = New System.Drawing.Point(1, 22)
        Me.TP_MitKK.Name = "TP_MitKK"
        Me.TP_MitKK.Size = New System.Drawing.Size(215, 305)
        TabControlStyle2.TabButtonStyle = TabButtonStyle2
        Me.TP_MitKK.Style = TabControlStyle2
        Me.TP_MitKK.TabIndex = 0
        Me.TP_MitKK.Text = "mit Kundenkonto"
        '
        'TP_OhneKK
        '
        Me.TP_OhneKK.Controls.Add(Me.DGVShop_OhneKK)
        Me.TP_OhneKK.Location = New System.Drawing.Point(1, 22)
        Me.TP_OhneKK.Name = "TP_OhneKK"
        Me.TP_OhneKK.Size = New System.Drawing.Size(366, 400)
        TabControlStyle3.TabButtonStyle = TabButtonStyle3
        Me.TP_OhneKK.Style = TabControlStyle3
        Me.TP_OhneKK.TabIndex = 1
        Me.TP_OhneKK.Text = "ohne Kundenkonto"
        '
        'DGVShop_OhneKK
        '
        Me.DGVShop_OhneKK.AllowBanding = True
        Me.DGVShop_OhneKK.AllowColumnWidthChange = False
        Me.DGVShop_OhneKK.AllowDeleting = False
        Me.DGVShop_OhneKK.AllowFixedColumnChange = False
        Me.DGVShop_OhneKK.AllowRowHeightChange = False
        Me.DGVShop_OhneKK.AllowSorting = False
        Me.DGVShop_OhneKK.CellWordWrap = True
        Me.DGVShop_OhneKK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVShop_OhneKK.HeaderText = "Adresse im Shop ohne Kundenkonto"
        Me.DGVShop_OhneKK.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVShop_OhneKK.Localization = LightGridLocalization1
        Me.DGVShop_OhneKK.Location = New System.Drawing.Point(0, 0)
        Me.DGVShop_OhneKK.Name = "DGVShop_OhneKK"
        Me.DGVShop_OhneKK.ShowColumnHeader = False
        Me.DGVShop_OhneKK.ShowFilterRow = False
        Me.DGVShop_OhneKK.ShowFxText = False
        Me.DGVShop_OhneKK.ShowInsertRow = False
        Me.DGVShop_OhneKK.ShowListNavigator = False
        Me.DGVShop_OhneKK.ShowSelectedCellBorder = False
        Me.DGVShop_OhneKK.ShowStatusRow = False
        Me.DGVShop_OhneKK.ShowTotalRow = False
        Me.DGVShop_OhneKK.Size = New System.Drawing.Size(366, 400)
        Me.DGVShop_OhneKK.StatusRowText = "Statustext"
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
        Me.DGVShop_OhneKK.Style = LightGridStyle1
        Me.DGVShop_OhneKK.TabIndex = 3
        '
        'DGVBP
        '
        Me.DGVBP.AllowBanding = True
        Me.DGVBP.AllowColumnWidthChange = False
        Me.DGVBP.AllowDeleting = False
        Me.DGVBP.AllowFixedColumnChange = False
        Me.DGVBP.AllowRowHeightChange = False
        Me.DGVBP.AllowSorting = False
        Me.DGVBP.CellWordWrap = True
        Me.DGVBP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVBP.HeaderText = "Adresse im büro+"
        Me.DGVBP.ImageResources = LightGridImageResources2
        LightGridLocalization2.EditorValidation = LightGridLocalizationEditorValidation2
        LightGridLocalizationFilterMenu2.FxRow = "Fx Row"
        LightGridLocalization2.FilterMenu = LightGridLocalizationFilterMenu2
        LightGridLocalization2.FilterRow = LightGridLocalizationFilterRow2
        LightGridLocalization2.ListNavigatorRow = LightGridLocalizationListNavigatorRow2
        LightGridLocalization2.TotalRow = LightGridLocalizationTotalRow2
        Me.DGVBP.Localization = LightGridLocalization2
        Me.DGVBP.Location = New System.Drawing.Point(0, 0)
        Me.DGVBP.Name = "DGVBP"
        Me.DGVBP.ShowColumnHeader = False
        Me.DGVBP.ShowFilterRow = False
        Me.DGVBP.ShowFxText = False
        Me.DGVBP.ShowInsertRow = False
        Me.DGVBP.ShowListNavigator = False
        Me.DGVBP.ShowSelectedCellBorder = False
        Me.DGVBP.ShowStatusRow = False
        Me.DGVBP.ShowTotalRow = False
        Me.DGVBP.Size = New System.Drawing.Size(201, 328)
        Me.DGVBP.StatusRowText = "Statustext"
        LightGridStyle2.BackgroundStyle = LightGridBackgroundStyle2
        LightGridStyle2.BandStyle = LightGridBandStyle2
        LightGridStyle2.ColumnHeaderStyle = LightGridColumnHeaderStyle2
        LightGridStyle2.FilterStyle = LightGridFilterStyle2
        LightGridFxRowStyle2.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle2.FxRowStyle = LightGridFxRowStyle2
        LightGridStyle2.GridHeaderStyle = LightGridHeaderStyle2
        LightGridInsertStyle2.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle2.InsertStyle = LightGridInsertStyle2
        LightGridStyle2.ListNavigatorStyle = LightGridListNavigatorStyle2
        LightGridStyle2.ListStyle = LightGridListStyle2
        LightGridStyle2.RowHeaderStyle = LightGridRowHeaderStyle2
        LightGridStyle2.StatusRowStyle = LightGridStatusRowStyle2
        LightGridTotalRowStyle2.Width = 90
        LightGridStyle2.TotalRowStyle = LightGridTotalRowStyle2
        Me.DGVBP.Style = LightGridStyle2
        Me.DGVBP.TabIndex = 6
        '
        'Timer_SetLayoutOrderShop
        '
        '
        'CmdNeuerAsp
        '
        Me.CmdNeuerAsp.Image = My.Resources.Resources.aim
        Me.CmdNeuerAsp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CmdNeuerAsp.Location = New System.Drawing.Point(1, 89)
        Me.CmdNeuerAsp.Name = "CmdNeuerAsp"
        Me.CmdNeuerAsp.Size = New System.Drawing.Size(128, 64)
        Me.CmdNeuerAsp.TabIndex = 9
        Me.CmdNeuerAsp.Text = "neuer Ansprechpartner"
        Me.CmdNeuerAsp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdNeuerAsp.UseVisualStyleBackColor = True
        '
        'CmdNeueAdr
        '
        Me.CmdNeueAdr.Image = My.Resources.Resources.designer
        Me.CmdNeueAdr.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdNeueAdr.Location = New System.Drawing.Point(2, 22)
        Me.CmdNeueAdr.Name = "CmdNeueAdr"
        Me.CmdNeueAdr.Size = New System.Drawing.Size(128, 61)
        Me.CmdNeueAdr.TabIndex = 10
        Me.CmdNeueAdr.Text = "neue Adresse"
        Me.CmdNeueAdr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdNeueAdr.UseVisualStyleBackColor = True
        '
        'LblHinweis
        '
        Me.LblHinweis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHinweis.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LblHinweis.Location = New System.Drawing.Point(198, 0)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(386, 31)
        Me.LblHinweis.TabIndex = 11
        Me.LblHinweis.Text = "Adresse abcdef wurde angelegt"
        Me.LblHinweis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblHinweis.Visible = False
        '
        'PanelOben
        '
        Me.PanelOben.Controls.Add(Me.LblHinweis)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 43)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(584, 31)
        Me.PanelOben.TabIndex = 12
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 81)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TC_Kundenkonto)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(559, 328)
        Me.SplitContainer1.SplitterDistance = 217
        Me.SplitContainer1.TabIndex = 13
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmdNeueAdr)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmdNeuerAsp)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.DGVBP)
        Me.SplitContainer2.Size = New System.Drawing.Size(338, 328)
        Me.SplitContainer2.SplitterDistance = 133
        Me.SplitContainer2.TabIndex = 0
        '
        'FrmAdressDubletten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(584, 421)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.PanelGanzOben)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 460)
        Me.Name = "FrmAdressDubletten"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Adressdubletten zuweisen"
        Me.TopMost = True
        Me.PanelGanzOben.ResumeLayout(False)
        Me.PanelGanzOben.PerformLayout()
        CType(Me.DGVSHOP_mitKK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TC_Kundenkonto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TC_Kundenkonto.ResumeLayout(False)
        Me.TP_MitKK.ResumeLayout(False)
        Me.TP_OhneKK.ResumeLayout(False)
        CType(Me.DGVShop_OhneKK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVBP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOben.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGVSHOP_mitKK As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents PanelGanzOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents TC_Kundenkonto As PureComponents.EntrySet.Controls.TabControl
    Friend WithEvents TP_MitKK As PureComponents.EntrySet.Controls.TabPage
    Friend WithEvents TP_OhneKK As PureComponents.EntrySet.Controls.TabPage
    Friend WithEvents Timer_SetLayoutOrderShop As Timer
    Friend WithEvents DGVShop_OhneKK As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents DGVBP As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents CmdExit As Button
    Friend WithEvents CmdNeuerAsp As Button
    Friend WithEvents CmdNeueAdr As Button
    Friend WithEvents LblBPAdrNr As Label
    Friend WithEvents LblOxUserID As Label
    Friend WithEvents LblHinweis As Label
    Friend WithEvents CmdAlleLöschen As Button
    Friend WithEvents PanelOben As Panel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
End Class
