<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncHerstellerAllgemein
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
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.ComboBPHSTADRSelFeld_WSHOPID = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblBPHstAdrSelFeld_WSHOPID = New PureComponents.EntrySet.Controls.Label()
        Me.txtBPHSTADRSelFeld_WSHOPID = New System.Windows.Forms.TextBox()
        Me.ChkHersteller_ohne_Artikel_loeschen = New System.Windows.Forms.CheckBox()
        Me.LblHersteller_ohne_Artikel_loeschen = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        CType(Me.ComboBPHSTADRSelFeld_WSHOPID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPHstAdrSelFeld_WSHOPID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(722, 41)
        Me.PanelOben.TabIndex = 0
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(304, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Allgemeine Herstellereinstellungen"
        '
        'ComboBPHSTADRSelFeld_WSHOPID
        '
        Me.ComboBPHSTADRSelFeld_WSHOPID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboBPHSTADRSelFeld_WSHOPID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboBPHSTADRSelFeld_WSHOPID.Description = Nothing
        Mark1.Style = MarkStyle1
        Me.ComboBPHSTADRSelFeld_WSHOPID.LeftMark = Mark1
        Me.ComboBPHSTADRSelFeld_WSHOPID.Location = New System.Drawing.Point(16, 72)
        Me.ComboBPHSTADRSelFeld_WSHOPID.Name = "ComboBPHSTADRSelFeld_WSHOPID"
        Mark2.Style = MarkStyle2
        Me.ComboBPHSTADRSelFeld_WSHOPID.RightMark = Mark2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.ComboBPHSTADRSelFeld_WSHOPID.ScreenTip = ScreenTip1
        Me.ComboBPHSTADRSelFeld_WSHOPID.Size = New System.Drawing.Size(387, 20)
        Me.ComboBPHSTADRSelFeld_WSHOPID.StickyLabel = StickyLabel1
        ComboBoxStyleList1.ItemStyle = ComboBoxStyleListItem1
        ComboBoxStyle1.ListStyle = ComboBoxStyleList1
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        ComboBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.ComboBPHSTADRSelFeld_WSHOPID.Style = ComboBoxStyle1
        Me.ComboBPHSTADRSelFeld_WSHOPID.TabIndex = 10
        Me.ComboBPHSTADRSelFeld_WSHOPID.Tag = "indirekt"
        '
        'lblBPHstAdrSelFeld_WSHOPID
        '
        Me.lblBPHstAdrSelFeld_WSHOPID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBPHstAdrSelFeld_WSHOPID.BackColor = System.Drawing.Color.Transparent
        Me.lblBPHstAdrSelFeld_WSHOPID.ForeColor = System.Drawing.Color.Black
        Me.lblBPHstAdrSelFeld_WSHOPID.Location = New System.Drawing.Point(16, 47)
        Me.lblBPHstAdrSelFeld_WSHOPID.Name = "lblBPHstAdrSelFeld_WSHOPID"
        Me.lblBPHstAdrSelFeld_WSHOPID.Size = New System.Drawing.Size(668, 20)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPHstAdrSelFeld_WSHOPID.Style = LabelStyle1
        Me.lblBPHstAdrSelFeld_WSHOPID.TabIndex = 12
        Me.lblBPHstAdrSelFeld_WSHOPID.TabStop = False
        Me.lblBPHstAdrSelFeld_WSHOPID.Text = "Selektionsfeld der Adresse, in dem die OXID steht"
        '
        'txtBPHSTADRSelFeld_WSHOPID
        '
        Me.txtBPHSTADRSelFeld_WSHOPID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBPHSTADRSelFeld_WSHOPID.Location = New System.Drawing.Point(409, 73)
        Me.txtBPHSTADRSelFeld_WSHOPID.Name = "txtBPHSTADRSelFeld_WSHOPID"
        Me.txtBPHSTADRSelFeld_WSHOPID.Size = New System.Drawing.Size(77, 20)
        Me.txtBPHSTADRSelFeld_WSHOPID.TabIndex = 14
        '
        'ChkHersteller_ohne_Artikel_loeschen
        '
        Me.ChkHersteller_ohne_Artikel_loeschen.AutoSize = True
        Me.ChkHersteller_ohne_Artikel_loeschen.Location = New System.Drawing.Point(16, 99)
        Me.ChkHersteller_ohne_Artikel_loeschen.Name = "ChkHersteller_ohne_Artikel_loeschen"
        Me.ChkHersteller_ohne_Artikel_loeschen.Size = New System.Drawing.Size(391, 17)
        Me.ChkHersteller_ohne_Artikel_loeschen.TabIndex = 15
        Me.ChkHersteller_ohne_Artikel_loeschen.Text = "Hersteller, die keinen einzigen Artikel zugewiesen haben automatisch löschen"
        Me.ChkHersteller_ohne_Artikel_loeschen.UseVisualStyleBackColor = True
        '
        'LblHersteller_ohne_Artikel_loeschen
        '
        Me.LblHersteller_ohne_Artikel_loeschen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHersteller_ohne_Artikel_loeschen.AutoSize = True
        Me.LblHersteller_ohne_Artikel_loeschen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblHersteller_ohne_Artikel_loeschen.Location = New System.Drawing.Point(32, 119)
        Me.LblHersteller_ohne_Artikel_loeschen.Name = "LblHersteller_ohne_Artikel_loeschen"
        Me.LblHersteller_ohne_Artikel_loeschen.Size = New System.Drawing.Size(110, 13)
        Me.LblHersteller_ohne_Artikel_loeschen.TabIndex = 16
        Me.LblHersteller_ohne_Artikel_loeschen.Text = "Hersteller ohne Artikel"
        '
        'FrmEinstSyncHerstellerAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 507)
        Me.Controls.Add(Me.LblHersteller_ohne_Artikel_loeschen)
        Me.Controls.Add(Me.ChkHersteller_ohne_Artikel_loeschen)
        Me.Controls.Add(Me.txtBPHSTADRSelFeld_WSHOPID)
        Me.Controls.Add(Me.lblBPHstAdrSelFeld_WSHOPID)
        Me.Controls.Add(Me.ComboBPHSTADRSelFeld_WSHOPID)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncHerstellerAllgemein"
        Me.Text = "Allgemeine Herstellereinstellungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.ComboBPHSTADRSelFeld_WSHOPID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPHstAdrSelFeld_WSHOPID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents lblBPHstAdrSelFeld_WSHOPID As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboBPHSTADRSelFeld_WSHOPID As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents txtBPHSTADRSelFeld_WSHOPID As TextBox
    Friend WithEvents ChkHersteller_ohne_Artikel_loeschen As CheckBox
    Friend WithEvents LblHersteller_ohne_Artikel_loeschen As Label
End Class
