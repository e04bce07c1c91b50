<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncArtikLinks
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
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle1 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList1 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem1 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip3 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel3 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle2 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle3 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle9 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle10 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip5 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel5 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle4 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle5 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle11 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle12 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip6 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel6 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle5 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle6 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle13 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle14 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip7 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel7 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle6 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle7 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle6 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle7 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle8 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle9 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle10 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle11 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle12 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle13 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstSyncArtikLinks))
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle3 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle4 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle5 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle6 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.ComboBPVorschauDemoArtikNr = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblBPVorschauDemoArtikNr = New PureComponents.EntrySet.Controls.Label()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.lblArtikLinkUebernehmen = New PureComponents.EntrySet.Controls.Label()
        Me.txtArtikLinkUebernehmen = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblVorschauLink = New PureComponents.EntrySet.Controls.Label()
        Me.lbloxurlLink = New PureComponents.EntrySet.Controls.Label()
        Me.txtoxurllink = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtOXDESClink = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtOXDESClink_1 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtOXDESClink_2 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtOXDESClink_3 = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblOxDesc = New PureComponents.EntrySet.Controls.Label()
        Me.lblOxDesc_1 = New PureComponents.EntrySet.Controls.Label()
        Me.lblOxDesc_2 = New PureComponents.EntrySet.Controls.Label()
        Me.lblOxDesc_3 = New PureComponents.EntrySet.Controls.Label()
        Me.lblOxDesclink_Vorschau = New PureComponents.EntrySet.Controls.Label()
        Me.lblOxDesclink_1_Vorschau = New PureComponents.EntrySet.Controls.Label()
        Me.lblOxDesclink_2_Vorschau = New PureComponents.EntrySet.Controls.Label()
        Me.lblOxDesclink_3_Vorschau = New PureComponents.EntrySet.Controls.Label()
        Me.lblHinweis = New PureComponents.EntrySet.Controls.Label()
        Me.cmdLL_FX_OXDesclink3 = New PureComponents.EntrySet.Controls.Button()
        Me.cmdLL_FX_OXDesclink2 = New PureComponents.EntrySet.Controls.Button()
        Me.cmdLL_FX_OXDesclink1 = New PureComponents.EntrySet.Controls.Button()
        Me.cmdLL_FX_OXDesclink = New PureComponents.EntrySet.Controls.Button()
        Me.cmdLL_FX_oxurllink = New PureComponents.EntrySet.Controls.Button()
        Me.cmdLL_FX = New PureComponents.EntrySet.Controls.Button()
        Me.chkNoSyncDocuments = New PureComponents.EntrySet.Controls.CheckBox()
        Me.txtoxurllink_vorschau = New System.Windows.Forms.TextBox()
        Me.Timer_VorschauDemoNr = New System.Windows.Forms.Timer(Me.components)
        Me.PanelOben.SuspendLayout()
        CType(Me.ComboBPVorschauDemoArtikNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPVorschauDemoArtikNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblArtikLinkUebernehmen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtArtikLinkUebernehmen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblVorschauLink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbloxurlLink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtoxurllink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOXDESClink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOXDESClink_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOXDESClink_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOXDESClink_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOxDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOxDesc_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOxDesc_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOxDesc_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOxDesclink_Vorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOxDesclink_1_Vorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOxDesclink_2_Vorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOxDesclink_3_Vorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLL_FX_OXDesclink3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLL_FX_OXDesclink2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLL_FX_OXDesclink1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLL_FX_OXDesclink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLL_FX_oxurllink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLL_FX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.ComboBPVorschauDemoArtikNr)
        Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoArtikNr)
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(722, 41)
        Me.PanelOben.TabIndex = 0
        '
        'ComboBPVorschauDemoArtikNr
        '
        Me.ComboBPVorschauDemoArtikNr.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboBPVorschauDemoArtikNr.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboBPVorschauDemoArtikNr.Description = Nothing
        Me.ComboBPVorschauDemoArtikNr.DropDownVisibleItems = 8
        Me.ComboBPVorschauDemoArtikNr.DropDownWidth = 300
        Mark1.Style = MarkStyle1
        Me.ComboBPVorschauDemoArtikNr.LeftMark = Mark1
        Me.ComboBPVorschauDemoArtikNr.Location = New System.Drawing.Point(252, 12)
        Me.ComboBPVorschauDemoArtikNr.Name = "ComboBPVorschauDemoArtikNr"
        Mark2.Style = MarkStyle2
        Me.ComboBPVorschauDemoArtikNr.RightMark = Mark2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.ComboBPVorschauDemoArtikNr.ScreenTip = ScreenTip1
        Me.ComboBPVorschauDemoArtikNr.Size = New System.Drawing.Size(226, 20)
        Me.ComboBPVorschauDemoArtikNr.StickyLabel = StickyLabel1
        ComboBoxStyleList1.ItemStyle = ComboBoxStyleListItem1
        ComboBoxStyle1.ListStyle = ComboBoxStyleList1
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        ComboBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.ComboBPVorschauDemoArtikNr.Style = ComboBoxStyle1
        Me.ComboBPVorschauDemoArtikNr.TabIndex = 2
        '
        'lblBPVorschauDemoArtikNr
        '
        Me.lblBPVorschauDemoArtikNr.BackColor = System.Drawing.Color.Transparent
        Me.lblBPVorschauDemoArtikNr.ForeColor = System.Drawing.Color.White
        Me.lblBPVorschauDemoArtikNr.Location = New System.Drawing.Point(125, 12)
        Me.lblBPVorschauDemoArtikNr.Name = "lblBPVorschauDemoArtikNr"
        Me.lblBPVorschauDemoArtikNr.Size = New System.Drawing.Size(121, 20)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelStyle1.ForeColor = System.Drawing.Color.White
        Me.lblBPVorschauDemoArtikNr.Style = LabelStyle1
        Me.lblBPVorschauDemoArtikNr.TabIndex = 1
        Me.lblBPVorschauDemoArtikNr.TabStop = False
        Me.lblBPVorschauDemoArtikNr.Text = "Vorschaudaten: ArtNr"
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(111, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Medienlinks"
        '
        'lblArtikLinkUebernehmen
        '
        Me.lblArtikLinkUebernehmen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblArtikLinkUebernehmen.BackColor = System.Drawing.Color.Transparent
        Me.lblArtikLinkUebernehmen.ForeColor = System.Drawing.Color.Black
        Me.lblArtikLinkUebernehmen.Location = New System.Drawing.Point(12, 71)
        Me.lblArtikLinkUebernehmen.Name = "lblArtikLinkUebernehmen"
        Me.lblArtikLinkUebernehmen.Size = New System.Drawing.Size(694, 83)
        LabelStyle2.BorderStyle = PureComponents.EntrySet.BorderStyle.Full
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArtikLinkUebernehmen.Style = LabelStyle2
        Me.lblArtikLinkUebernehmen.TabIndex = 5
        Me.lblArtikLinkUebernehmen.TabStop = False
        Me.lblArtikLinkUebernehmen.Text = "Medienlinks übernehmen wenn..."
        '
        'txtArtikLinkUebernehmen
        '
        Me.txtArtikLinkUebernehmen.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtArtikLinkUebernehmen.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtArtikLinkUebernehmen.Description = Nothing
        Me.txtArtikLinkUebernehmen.HintText = ""
        Me.txtArtikLinkUebernehmen.LeftMark.Style = MarkStyle3
        Me.txtArtikLinkUebernehmen.Location = New System.Drawing.Point(12, 160)
        Me.txtArtikLinkUebernehmen.Name = "txtArtikLinkUebernehmen"
        Me.txtArtikLinkUebernehmen.RightMark.Style = MarkStyle4
        ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip2.FadeColor = System.Drawing.Color.White
        ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.txtArtikLinkUebernehmen.ScreenTip = ScreenTip2
        Me.txtArtikLinkUebernehmen.Size = New System.Drawing.Size(466, 20)
        Me.txtArtikLinkUebernehmen.StickyLabel = StickyLabel2
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle2
        Me.txtArtikLinkUebernehmen.Style = EditBoxStyle1
        Me.txtArtikLinkUebernehmen.TabIndex = 7
        '
        'lblVorschauLink
        '
        Me.lblVorschauLink.BackColor = System.Drawing.Color.Transparent
        Me.lblVorschauLink.ForeColor = System.Drawing.Color.Black
        Me.lblVorschauLink.Location = New System.Drawing.Point(12, 186)
        Me.lblVorschauLink.Name = "lblVorschauLink"
        Me.lblVorschauLink.Size = New System.Drawing.Size(466, 23)
        LabelStyle3.BorderColor = System.Drawing.Color.Black
        LabelStyle3.BorderStyle = PureComponents.EntrySet.BorderStyle.Full
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVorschauLink.Style = LabelStyle3
        Me.lblVorschauLink.TabIndex = 9
        Me.lblVorschauLink.TabStop = False
        Me.lblVorschauLink.Text = "Vorschau Medienlink"
        '
        'lbloxurlLink
        '
        Me.lbloxurlLink.BackColor = System.Drawing.Color.Transparent
        Me.lbloxurlLink.ForeColor = System.Drawing.Color.Black
        Me.lbloxurlLink.Location = New System.Drawing.Point(335, 215)
        Me.lbloxurlLink.Name = "lbloxurlLink"
        Me.lbloxurlLink.Size = New System.Drawing.Size(182, 20)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbloxurlLink.Style = LabelStyle4
        Me.lbloxurlLink.TabIndex = 10
        Me.lbloxurlLink.TabStop = False
        Me.lbloxurlLink.Text = "URL"
        Me.lbloxurlLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtoxurllink
        '
        Me.txtoxurllink.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtoxurllink.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtoxurllink.Description = Nothing
        Me.txtoxurllink.HintText = ""
        Me.txtoxurllink.LeftMark.Style = MarkStyle5
        Me.txtoxurllink.Location = New System.Drawing.Point(12, 215)
        Me.txtoxurllink.Name = "txtoxurllink"
        Me.txtoxurllink.RightMark.Style = MarkStyle6
        ScreenTip3.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip3.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip3.FadeColor = System.Drawing.Color.White
        ScreenTip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip3.ForeColor = System.Drawing.Color.Black
        Me.txtoxurllink.ScreenTip = ScreenTip3
        Me.txtoxurllink.Size = New System.Drawing.Size(278, 20)
        Me.txtoxurllink.StickyLabel = StickyLabel3
        EditBoxStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        EditBoxStyle2.ProgressStyle = ControlProgressStyle3
        Me.txtoxurllink.Style = EditBoxStyle2
        Me.txtoxurllink.TabIndex = 11
        '
        'txtOXDESClink
        '
        Me.txtOXDESClink.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtOXDESClink.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtOXDESClink.Description = Nothing
        Me.txtOXDESClink.HintText = ""
        Me.txtOXDESClink.LeftMark.Style = MarkStyle7
        Me.txtOXDESClink.Location = New System.Drawing.Point(12, 323)
        Me.txtOXDESClink.Name = "txtOXDESClink"
        Me.txtOXDESClink.RightMark.Style = MarkStyle8
        ScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip4.FadeColor = System.Drawing.Color.White
        ScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.txtOXDESClink.ScreenTip = ScreenTip4
        Me.txtOXDESClink.Size = New System.Drawing.Size(278, 20)
        Me.txtOXDESClink.StickyLabel = StickyLabel4
        EditBoxStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        EditBoxStyle3.ProgressStyle = ControlProgressStyle4
        Me.txtOXDESClink.Style = EditBoxStyle3
        Me.txtOXDESClink.TabIndex = 12
        '
        'txtOXDESClink_1
        '
        Me.txtOXDESClink_1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtOXDESClink_1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtOXDESClink_1.Description = Nothing
        Me.txtOXDESClink_1.HintText = ""
        Me.txtOXDESClink_1.LeftMark.Style = MarkStyle9
        Me.txtOXDESClink_1.Location = New System.Drawing.Point(12, 375)
        Me.txtOXDESClink_1.Name = "txtOXDESClink_1"
        Me.txtOXDESClink_1.RightMark.Style = MarkStyle10
        ScreenTip5.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip5.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip5.FadeColor = System.Drawing.Color.White
        ScreenTip5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip5.ForeColor = System.Drawing.Color.Black
        Me.txtOXDESClink_1.ScreenTip = ScreenTip5
        Me.txtOXDESClink_1.Size = New System.Drawing.Size(278, 20)
        Me.txtOXDESClink_1.StickyLabel = StickyLabel5
        EditBoxStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle5.FadeColor = System.Drawing.Color.White
        EditBoxStyle4.ProgressStyle = ControlProgressStyle5
        Me.txtOXDESClink_1.Style = EditBoxStyle4
        Me.txtOXDESClink_1.TabIndex = 13
        '
        'txtOXDESClink_2
        '
        Me.txtOXDESClink_2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtOXDESClink_2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtOXDESClink_2.Description = Nothing
        Me.txtOXDESClink_2.HintText = ""
        Me.txtOXDESClink_2.LeftMark.Style = MarkStyle11
        Me.txtOXDESClink_2.Location = New System.Drawing.Point(12, 427)
        Me.txtOXDESClink_2.Name = "txtOXDESClink_2"
        Me.txtOXDESClink_2.RightMark.Style = MarkStyle12
        ScreenTip6.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip6.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip6.FadeColor = System.Drawing.Color.White
        ScreenTip6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip6.ForeColor = System.Drawing.Color.Black
        Me.txtOXDESClink_2.ScreenTip = ScreenTip6
        Me.txtOXDESClink_2.Size = New System.Drawing.Size(278, 20)
        Me.txtOXDESClink_2.StickyLabel = StickyLabel6
        EditBoxStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle6.FadeColor = System.Drawing.Color.White
        EditBoxStyle5.ProgressStyle = ControlProgressStyle6
        Me.txtOXDESClink_2.Style = EditBoxStyle5
        Me.txtOXDESClink_2.TabIndex = 14
        '
        'txtOXDESClink_3
        '
        Me.txtOXDESClink_3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtOXDESClink_3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtOXDESClink_3.Description = Nothing
        Me.txtOXDESClink_3.HintText = ""
        Me.txtOXDESClink_3.LeftMark.Style = MarkStyle13
        Me.txtOXDESClink_3.Location = New System.Drawing.Point(12, 479)
        Me.txtOXDESClink_3.Name = "txtOXDESClink_3"
        Me.txtOXDESClink_3.RightMark.Style = MarkStyle14
        ScreenTip7.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip7.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip7.FadeColor = System.Drawing.Color.White
        ScreenTip7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip7.ForeColor = System.Drawing.Color.Black
        Me.txtOXDESClink_3.ScreenTip = ScreenTip7
        Me.txtOXDESClink_3.Size = New System.Drawing.Size(278, 20)
        Me.txtOXDESClink_3.StickyLabel = StickyLabel7
        EditBoxStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle7.FadeColor = System.Drawing.Color.White
        EditBoxStyle6.ProgressStyle = ControlProgressStyle7
        Me.txtOXDESClink_3.Style = EditBoxStyle6
        Me.txtOXDESClink_3.TabIndex = 15
        '
        'lblOxDesc
        '
        Me.lblOxDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblOxDesc.ForeColor = System.Drawing.Color.Black
        Me.lblOxDesc.Location = New System.Drawing.Point(335, 323)
        Me.lblOxDesc.Name = "lblOxDesc"
        Me.lblOxDesc.Size = New System.Drawing.Size(182, 20)
        LabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOxDesc.Style = LabelStyle5
        Me.lblOxDesc.TabIndex = 16
        Me.lblOxDesc.TabStop = False
        Me.lblOxDesc.Text = "Beschreibung"
        Me.lblOxDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOxDesc_1
        '
        Me.lblOxDesc_1.BackColor = System.Drawing.Color.Transparent
        Me.lblOxDesc_1.ForeColor = System.Drawing.Color.Black
        Me.lblOxDesc_1.Location = New System.Drawing.Point(335, 375)
        Me.lblOxDesc_1.Name = "lblOxDesc_1"
        Me.lblOxDesc_1.Size = New System.Drawing.Size(182, 20)
        LabelStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOxDesc_1.Style = LabelStyle6
        Me.lblOxDesc_1.TabIndex = 17
        Me.lblOxDesc_1.TabStop = False
        Me.lblOxDesc_1.Text = "Beschreibung (weitere Sprache 1)"
        Me.lblOxDesc_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOxDesc_2
        '
        Me.lblOxDesc_2.BackColor = System.Drawing.Color.Transparent
        Me.lblOxDesc_2.ForeColor = System.Drawing.Color.Black
        Me.lblOxDesc_2.Location = New System.Drawing.Point(335, 424)
        Me.lblOxDesc_2.Name = "lblOxDesc_2"
        Me.lblOxDesc_2.Size = New System.Drawing.Size(182, 20)
        LabelStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOxDesc_2.Style = LabelStyle7
        Me.lblOxDesc_2.TabIndex = 18
        Me.lblOxDesc_2.TabStop = False
        Me.lblOxDesc_2.Text = "Beschreibung (weitere Sprache 2)"
        Me.lblOxDesc_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOxDesc_3
        '
        Me.lblOxDesc_3.BackColor = System.Drawing.Color.Transparent
        Me.lblOxDesc_3.ForeColor = System.Drawing.Color.Black
        Me.lblOxDesc_3.Location = New System.Drawing.Point(335, 476)
        Me.lblOxDesc_3.Name = "lblOxDesc_3"
        Me.lblOxDesc_3.Size = New System.Drawing.Size(182, 20)
        LabelStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOxDesc_3.Style = LabelStyle8
        Me.lblOxDesc_3.TabIndex = 19
        Me.lblOxDesc_3.TabStop = False
        Me.lblOxDesc_3.Text = "Beschreibung (weitere Sprache 3)"
        Me.lblOxDesc_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOxDesclink_Vorschau
        '
        Me.lblOxDesclink_Vorschau.BackColor = System.Drawing.Color.Transparent
        Me.lblOxDesclink_Vorschau.ForeColor = System.Drawing.Color.Black
        Me.lblOxDesclink_Vorschau.Location = New System.Drawing.Point(12, 349)
        Me.lblOxDesclink_Vorschau.Name = "lblOxDesclink_Vorschau"
        Me.lblOxDesclink_Vorschau.Size = New System.Drawing.Size(647, 20)
        LabelStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        LabelStyle9.BorderColor = System.Drawing.Color.Transparent
        LabelStyle9.BorderStyle = PureComponents.EntrySet.BorderStyle.Full
        LabelStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOxDesclink_Vorschau.Style = LabelStyle9
        Me.lblOxDesclink_Vorschau.TabIndex = 26
        Me.lblOxDesclink_Vorschau.TabStop = False
        Me.lblOxDesclink_Vorschau.Text = "Label1"
        '
        'lblOxDesclink_1_Vorschau
        '
        Me.lblOxDesclink_1_Vorschau.BackColor = System.Drawing.Color.Transparent
        Me.lblOxDesclink_1_Vorschau.ForeColor = System.Drawing.Color.Black
        Me.lblOxDesclink_1_Vorschau.Location = New System.Drawing.Point(12, 401)
        Me.lblOxDesclink_1_Vorschau.Name = "lblOxDesclink_1_Vorschau"
        Me.lblOxDesclink_1_Vorschau.Size = New System.Drawing.Size(647, 20)
        LabelStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        LabelStyle10.BorderColor = System.Drawing.Color.Transparent
        LabelStyle10.BorderStyle = PureComponents.EntrySet.BorderStyle.Full
        LabelStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOxDesclink_1_Vorschau.Style = LabelStyle10
        Me.lblOxDesclink_1_Vorschau.TabIndex = 27
        Me.lblOxDesclink_1_Vorschau.TabStop = False
        Me.lblOxDesclink_1_Vorschau.Text = "Label1"
        '
        'lblOxDesclink_2_Vorschau
        '
        Me.lblOxDesclink_2_Vorschau.BackColor = System.Drawing.Color.Transparent
        Me.lblOxDesclink_2_Vorschau.ForeColor = System.Drawing.Color.Black
        Me.lblOxDesclink_2_Vorschau.Location = New System.Drawing.Point(12, 453)
        Me.lblOxDesclink_2_Vorschau.Name = "lblOxDesclink_2_Vorschau"
        Me.lblOxDesclink_2_Vorschau.Size = New System.Drawing.Size(647, 20)
        LabelStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        LabelStyle11.BorderColor = System.Drawing.Color.Transparent
        LabelStyle11.BorderStyle = PureComponents.EntrySet.BorderStyle.Full
        LabelStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOxDesclink_2_Vorschau.Style = LabelStyle11
        Me.lblOxDesclink_2_Vorschau.TabIndex = 28
        Me.lblOxDesclink_2_Vorschau.TabStop = False
        Me.lblOxDesclink_2_Vorschau.Text = "Label1"
        '
        'lblOxDesclink_3_Vorschau
        '
        Me.lblOxDesclink_3_Vorschau.BackColor = System.Drawing.Color.Transparent
        Me.lblOxDesclink_3_Vorschau.ForeColor = System.Drawing.Color.Black
        Me.lblOxDesclink_3_Vorschau.Location = New System.Drawing.Point(12, 505)
        Me.lblOxDesclink_3_Vorschau.Name = "lblOxDesclink_3_Vorschau"
        Me.lblOxDesclink_3_Vorschau.Size = New System.Drawing.Size(647, 20)
        LabelStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        LabelStyle12.BorderColor = System.Drawing.Color.Transparent
        LabelStyle12.BorderStyle = PureComponents.EntrySet.BorderStyle.Full
        LabelStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOxDesclink_3_Vorschau.Style = LabelStyle12
        Me.lblOxDesclink_3_Vorschau.TabIndex = 29
        Me.lblOxDesclink_3_Vorschau.TabStop = False
        Me.lblOxDesclink_3_Vorschau.Text = "Label1"
        '
        'lblHinweis
        '
        Me.lblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblHinweis.Location = New System.Drawing.Point(12, 531)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(524, 61)
        LabelStyle13.BackColor = System.Drawing.Color.White
        LabelStyle13.FadeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle13.FillStyle = PureComponents.EntrySet.FillStyle.Gradient
        LabelStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHinweis.Style = LabelStyle13
        Me.lblHinweis.TabIndex = 30
        Me.lblHinweis.TabStop = False
        Me.lblHinweis.Text = "Hinweis"
        Me.lblHinweis.Visible = False
        '
        'cmdLL_FX_OXDesclink3
        '
        Me.cmdLL_FX_OXDesclink3.Description = Nothing
        Me.cmdLL_FX_OXDesclink3.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLL_FX_OXDesclink3.Image = CType(resources.GetObject("cmdLL_FX_OXDesclink3.Image"), System.Drawing.Image)
        Me.cmdLL_FX_OXDesclink3.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdLL_FX_OXDesclink3.Location = New System.Drawing.Point(296, 479)
        Me.cmdLL_FX_OXDesclink3.Name = "cmdLL_FX_OXDesclink3"
        Me.cmdLL_FX_OXDesclink3.Size = New System.Drawing.Size(33, 20)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLL_FX_OXDesclink3.Style = ButtonStyle1
        Me.cmdLL_FX_OXDesclink3.TabIndex = 24
        '
        'cmdLL_FX_OXDesclink2
        '
        Me.cmdLL_FX_OXDesclink2.Description = Nothing
        Me.cmdLL_FX_OXDesclink2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLL_FX_OXDesclink2.Image = CType(resources.GetObject("cmdLL_FX_OXDesclink2.Image"), System.Drawing.Image)
        Me.cmdLL_FX_OXDesclink2.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdLL_FX_OXDesclink2.Location = New System.Drawing.Point(296, 427)
        Me.cmdLL_FX_OXDesclink2.Name = "cmdLL_FX_OXDesclink2"
        Me.cmdLL_FX_OXDesclink2.Size = New System.Drawing.Size(33, 20)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLL_FX_OXDesclink2.Style = ButtonStyle2
        Me.cmdLL_FX_OXDesclink2.TabIndex = 23
        '
        'cmdLL_FX_OXDesclink1
        '
        Me.cmdLL_FX_OXDesclink1.Description = Nothing
        Me.cmdLL_FX_OXDesclink1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLL_FX_OXDesclink1.Image = CType(resources.GetObject("cmdLL_FX_OXDesclink1.Image"), System.Drawing.Image)
        Me.cmdLL_FX_OXDesclink1.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdLL_FX_OXDesclink1.Location = New System.Drawing.Point(296, 375)
        Me.cmdLL_FX_OXDesclink1.Name = "cmdLL_FX_OXDesclink1"
        Me.cmdLL_FX_OXDesclink1.Size = New System.Drawing.Size(33, 20)
        ButtonStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLL_FX_OXDesclink1.Style = ButtonStyle3
        Me.cmdLL_FX_OXDesclink1.TabIndex = 22
        '
        'cmdLL_FX_OXDesclink
        '
        Me.cmdLL_FX_OXDesclink.Description = Nothing
        Me.cmdLL_FX_OXDesclink.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLL_FX_OXDesclink.Image = CType(resources.GetObject("cmdLL_FX_OXDesclink.Image"), System.Drawing.Image)
        Me.cmdLL_FX_OXDesclink.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdLL_FX_OXDesclink.Location = New System.Drawing.Point(296, 323)
        Me.cmdLL_FX_OXDesclink.Name = "cmdLL_FX_OXDesclink"
        Me.cmdLL_FX_OXDesclink.Size = New System.Drawing.Size(33, 20)
        ButtonStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLL_FX_OXDesclink.Style = ButtonStyle4
        Me.cmdLL_FX_OXDesclink.TabIndex = 21
        '
        'cmdLL_FX_oxurllink
        '
        Me.cmdLL_FX_oxurllink.Description = Nothing
        Me.cmdLL_FX_oxurllink.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLL_FX_oxurllink.Image = CType(resources.GetObject("cmdLL_FX_oxurllink.Image"), System.Drawing.Image)
        Me.cmdLL_FX_oxurllink.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdLL_FX_oxurllink.Location = New System.Drawing.Point(296, 215)
        Me.cmdLL_FX_oxurllink.Name = "cmdLL_FX_oxurllink"
        Me.cmdLL_FX_oxurllink.Size = New System.Drawing.Size(33, 20)
        ButtonStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLL_FX_oxurllink.Style = ButtonStyle5
        Me.cmdLL_FX_oxurllink.TabIndex = 20
        '
        'cmdLL_FX
        '
        Me.cmdLL_FX.Description = Nothing
        Me.cmdLL_FX.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLL_FX.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdLL_FX.Location = New System.Drawing.Point(484, 160)
        Me.cmdLL_FX.Name = "cmdLL_FX"
        Me.cmdLL_FX.Size = New System.Drawing.Size(33, 20)
        ButtonStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLL_FX.Style = ButtonStyle6
        Me.cmdLL_FX.TabIndex = 8
        '
        'chkNoSyncDocuments
        '
        Me.chkNoSyncDocuments.Description = Nothing
        Me.chkNoSyncDocuments.Location = New System.Drawing.Point(12, 47)
        Me.chkNoSyncDocuments.Name = "chkNoSyncDocuments"
        Me.chkNoSyncDocuments.Size = New System.Drawing.Size(390, 16)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkNoSyncDocuments.Style = CheckBoxStyle1
        Me.chkNoSyncDocuments.TabIndex = 31
        Me.chkNoSyncDocuments.Text = "Niemals Dokumente / Medienlinks synchronisieren"
        '
        'txtoxurllink_vorschau
        '
        Me.txtoxurllink_vorschau.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtoxurllink_vorschau.Location = New System.Drawing.Point(12, 241)
        Me.txtoxurllink_vorschau.Multiline = True
        Me.txtoxurllink_vorschau.Name = "txtoxurllink_vorschau"
        Me.txtoxurllink_vorschau.ReadOnly = True
        Me.txtoxurllink_vorschau.Size = New System.Drawing.Size(647, 76)
        Me.txtoxurllink_vorschau.TabIndex = 32
        Me.txtoxurllink_vorschau.Tag = "INDIREKT"
        '
        'Timer_VorschauDemoNr
        '
        Me.Timer_VorschauDemoNr.Interval = 300
        '
        'FrmEinstSyncArtikLinks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 611)
        Me.Controls.Add(Me.txtoxurllink_vorschau)
        Me.Controls.Add(Me.chkNoSyncDocuments)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.lblOxDesclink_3_Vorschau)
        Me.Controls.Add(Me.lblOxDesclink_2_Vorschau)
        Me.Controls.Add(Me.lblOxDesclink_1_Vorschau)
        Me.Controls.Add(Me.lblOxDesclink_Vorschau)
        Me.Controls.Add(Me.cmdLL_FX_OXDesclink3)
        Me.Controls.Add(Me.cmdLL_FX_OXDesclink2)
        Me.Controls.Add(Me.cmdLL_FX_OXDesclink1)
        Me.Controls.Add(Me.cmdLL_FX_OXDesclink)
        Me.Controls.Add(Me.cmdLL_FX_oxurllink)
        Me.Controls.Add(Me.lblOxDesc_3)
        Me.Controls.Add(Me.lblOxDesc_2)
        Me.Controls.Add(Me.lblOxDesc_1)
        Me.Controls.Add(Me.lblOxDesc)
        Me.Controls.Add(Me.txtOXDESClink_3)
        Me.Controls.Add(Me.txtOXDESClink_2)
        Me.Controls.Add(Me.txtOXDESClink_1)
        Me.Controls.Add(Me.txtOXDESClink)
        Me.Controls.Add(Me.txtoxurllink)
        Me.Controls.Add(Me.lbloxurlLink)
        Me.Controls.Add(Me.lblVorschauLink)
        Me.Controls.Add(Me.cmdLL_FX)
        Me.Controls.Add(Me.txtArtikLinkUebernehmen)
        Me.Controls.Add(Me.lblArtikLinkUebernehmen)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncArtikLinks"
        Me.Text = "MedienLinks"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.ComboBPVorschauDemoArtikNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPVorschauDemoArtikNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblArtikLinkUebernehmen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtArtikLinkUebernehmen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblVorschauLink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbloxurlLink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtoxurllink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOXDESClink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOXDESClink_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOXDESClink_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOXDESClink_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOxDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOxDesc_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOxDesc_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOxDesc_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOxDesclink_Vorschau, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOxDesclink_1_Vorschau, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOxDesclink_2_Vorschau, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOxDesclink_3_Vorschau, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLL_FX_OXDesclink3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLL_FX_OXDesclink2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLL_FX_OXDesclink1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLL_FX_OXDesclink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLL_FX_oxurllink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLL_FX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents lblBPVorschauDemoArtikNr As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboBPVorschauDemoArtikNr As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblArtikLinkUebernehmen As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblVorschauLink As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdLL_FX As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtArtikLinkUebernehmen As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lbloxurlLink As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblOxDesc_3 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblOxDesc_2 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblOxDesc_1 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblOxDesc As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtOXDESClink_3 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtOXDESClink_2 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtOXDESClink_1 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtOXDESClink As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtoxurllink As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdLL_FX_OXDesclink3 As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdLL_FX_OXDesclink2 As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdLL_FX_OXDesclink1 As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdLL_FX_OXDesclink As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdLL_FX_oxurllink As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblOxDesclink_3_Vorschau As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblOxDesclink_2_Vorschau As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblOxDesclink_1_Vorschau As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblOxDesclink_Vorschau As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents Timer_VorschauDemoNr As System.Windows.Forms.Timer
    Friend WithEvents chkNoSyncDocuments As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents txtoxurllink_vorschau As System.Windows.Forms.TextBox
End Class
