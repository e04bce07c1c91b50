<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncArtikStaffelpreise
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Me.lblPanelOben = New System.Windows.Forms.Label()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.ComboBPVorschauDemoArtikNr = New System.Windows.Forms.ComboBox()
        Me.lblBPVorschauDemoArtikNr = New System.Windows.Forms.Label()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.Timer_VorschauDemoNr = New System.Windows.Forms.Timer(Me.components)
        Me.chkArtikStaffelpreiseuebertragen = New System.Windows.Forms.CheckBox()
        Me.Lbl0 = New System.Windows.Forms.Label()
        Me.Lbl1 = New System.Windows.Forms.Label()
        Me.Lbl2 = New System.Windows.Forms.Label()
        Me.Lbl3 = New System.Windows.Forms.Label()
        Me.Lbl4 = New System.Windows.Forms.Label()
        Me.Lbl5 = New System.Windows.Forms.Label()
        Me.Lbl6 = New System.Windows.Forms.Label()
        Me.Lbl7 = New System.Windows.Forms.Label()
        Me.Lbl8 = New System.Windows.Forms.Label()
        Me.Lbl9 = New System.Windows.Forms.Label()
        Me.LblVorschau = New System.Windows.Forms.Label()
        Me.lblAbMenge = New System.Windows.Forms.Label()
        Me.lblBisMenge = New System.Windows.Forms.Label()
        Me.LblPreis = New System.Windows.Forms.Label()
        Me.LblProzente = New System.Windows.Forms.Label()
        Me.chkARTIKStaffelpreisMitPriceGroup = New System.Windows.Forms.CheckBox()
        Me.lblPriceGroup = New System.Windows.Forms.Label()
        Me.cmdVerkaufspreisgruppeAutofill = New System.Windows.Forms.Button()
        Me.cmdLL_FX = New System.Windows.Forms.Button()
        Me.cmdVKPreisgruppePREIS = New System.Windows.Forms.Button()
        Me.cmdVKPreisgruppeProzent = New System.Windows.Forms.Button()
        Me.cmdVKPreisgruppeAbbruch = New System.Windows.Forms.Button()
        Me.ComboPriceGroup = New System.Windows.Forms.ComboBox()
        Me.txtOXAMOUNT1 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNT2 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNT3 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNT4 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNT5 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNT6 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNT7 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNT8 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNT9 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNT0 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO1 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO2 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO3 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO4 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO5 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO6 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO7 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO8 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO9 = New System.Windows.Forms.TextBox()
        Me.txtOXAMOUNTTO0 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS1 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS2 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS3 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS4 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS5 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS6 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS7 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS8 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS9 = New System.Windows.Forms.TextBox()
        Me.txtOXADDABS0 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC1 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC2 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC3 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC4 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC5 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC6 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC7 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC8 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC9 = New System.Windows.Forms.TextBox()
        Me.txtOXADDPERC0 = New System.Windows.Forms.TextBox()
        Me.lblVerkaufspreisgruppeBeschreibung = New System.Windows.Forms.Label()
        Me.lblVerkaufspreisgruppe = New System.Windows.Forms.Label()
        Me.ComboVerkaufspreisgruppe = New System.Windows.Forms.ComboBox()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.lblVorschautext = New System.Windows.Forms.Label()
        Me.CmdPrüfen = New System.Windows.Forms.Button()
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPanelOben
        '
        Me.lblPanelOben.AutoSize = True
        Me.lblPanelOben.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPanelOben.ForeColor = System.Drawing.Color.White
        Me.lblPanelOben.Location = New System.Drawing.Point(12, 9)
        Me.lblPanelOben.Name = "lblPanelOben"
        Me.lblPanelOben.Size = New System.Drawing.Size(167, 24)
        Me.lblPanelOben.TabIndex = 0
        Me.lblPanelOben.Text = "Artikel Staffelpreise"
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.ComboBPVorschauDemoArtikNr)
        Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoArtikNr)
        Me.PanelOben.Controls.Add(Me.lblPanelOben)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(739, 41)
        Me.PanelOben.TabIndex = 174
        '
        'ComboBPVorschauDemoArtikNr
        '
        Me.ComboBPVorschauDemoArtikNr.FormattingEnabled = True
        Me.ComboBPVorschauDemoArtikNr.Location = New System.Drawing.Point(327, 12)
        Me.ComboBPVorschauDemoArtikNr.Name = "ComboBPVorschauDemoArtikNr"
        Me.ComboBPVorschauDemoArtikNr.Size = New System.Drawing.Size(313, 21)
        Me.ComboBPVorschauDemoArtikNr.TabIndex = 0
        '
        'lblBPVorschauDemoArtikNr
        '
        Me.lblBPVorschauDemoArtikNr.AutoSize = True
        Me.lblBPVorschauDemoArtikNr.ForeColor = System.Drawing.Color.White
        Me.lblBPVorschauDemoArtikNr.Location = New System.Drawing.Point(200, 16)
        Me.lblBPVorschauDemoArtikNr.Name = "lblBPVorschauDemoArtikNr"
        Me.lblBPVorschauDemoArtikNr.Size = New System.Drawing.Size(121, 13)
        Me.lblBPVorschauDemoArtikNr.TabIndex = 244
        Me.lblBPVorschauDemoArtikNr.Text = "ArtNr für Vorschaudaten"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(22, 157)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(618, 10)
        DividerStyle1.Fading = CType(0, PureComponents.EntrySet.Controls.DividerFading)
        DividerStyle1.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 188
        Me.Divider1.TabStop = False
        '
        'Timer_VorschauDemoNr
        '
        Me.Timer_VorschauDemoNr.Interval = 300
        '
        'chkArtikStaffelpreiseuebertragen
        '
        Me.chkArtikStaffelpreiseuebertragen.AutoSize = True
        Me.chkArtikStaffelpreiseuebertragen.Location = New System.Drawing.Point(16, 45)
        Me.chkArtikStaffelpreiseuebertragen.Name = "chkArtikStaffelpreiseuebertragen"
        Me.chkArtikStaffelpreiseuebertragen.Size = New System.Drawing.Size(144, 17)
        Me.chkArtikStaffelpreiseuebertragen.TabIndex = 0
        Me.chkArtikStaffelpreiseuebertragen.Text = "Staffelpreise übertragen?"
        Me.chkArtikStaffelpreiseuebertragen.UseVisualStyleBackColor = True
        '
        'Lbl0
        '
        Me.Lbl0.AutoSize = True
        Me.Lbl0.Location = New System.Drawing.Point(21, 176)
        Me.Lbl0.Name = "Lbl0"
        Me.Lbl0.Size = New System.Drawing.Size(68, 13)
        Me.Lbl0.TabIndex = 245
        Me.Lbl0.Text = "Staffelpreis 0"
        '
        'Lbl1
        '
        Me.Lbl1.AutoSize = True
        Me.Lbl1.Location = New System.Drawing.Point(21, 203)
        Me.Lbl1.Name = "Lbl1"
        Me.Lbl1.Size = New System.Drawing.Size(68, 13)
        Me.Lbl1.TabIndex = 245
        Me.Lbl1.Text = "Staffelpreis 1"
        '
        'Lbl2
        '
        Me.Lbl2.AutoSize = True
        Me.Lbl2.Location = New System.Drawing.Point(21, 229)
        Me.Lbl2.Name = "Lbl2"
        Me.Lbl2.Size = New System.Drawing.Size(68, 13)
        Me.Lbl2.TabIndex = 245
        Me.Lbl2.Text = "Staffelpreis 2"
        '
        'Lbl3
        '
        Me.Lbl3.AutoSize = True
        Me.Lbl3.Location = New System.Drawing.Point(21, 254)
        Me.Lbl3.Name = "Lbl3"
        Me.Lbl3.Size = New System.Drawing.Size(68, 13)
        Me.Lbl3.TabIndex = 245
        Me.Lbl3.Text = "Staffelpreis 3"
        '
        'Lbl4
        '
        Me.Lbl4.AutoSize = True
        Me.Lbl4.Location = New System.Drawing.Point(21, 279)
        Me.Lbl4.Name = "Lbl4"
        Me.Lbl4.Size = New System.Drawing.Size(68, 13)
        Me.Lbl4.TabIndex = 245
        Me.Lbl4.Text = "Staffelpreis 4"
        '
        'Lbl5
        '
        Me.Lbl5.AutoSize = True
        Me.Lbl5.Location = New System.Drawing.Point(21, 306)
        Me.Lbl5.Name = "Lbl5"
        Me.Lbl5.Size = New System.Drawing.Size(68, 13)
        Me.Lbl5.TabIndex = 245
        Me.Lbl5.Text = "Staffelpreis 5"
        '
        'Lbl6
        '
        Me.Lbl6.AutoSize = True
        Me.Lbl6.Location = New System.Drawing.Point(21, 333)
        Me.Lbl6.Name = "Lbl6"
        Me.Lbl6.Size = New System.Drawing.Size(68, 13)
        Me.Lbl6.TabIndex = 245
        Me.Lbl6.Text = "Staffelpreis 6"
        '
        'Lbl7
        '
        Me.Lbl7.AutoSize = True
        Me.Lbl7.Location = New System.Drawing.Point(21, 358)
        Me.Lbl7.Name = "Lbl7"
        Me.Lbl7.Size = New System.Drawing.Size(68, 13)
        Me.Lbl7.TabIndex = 245
        Me.Lbl7.Text = "Staffelpreis 7"
        '
        'Lbl8
        '
        Me.Lbl8.AutoSize = True
        Me.Lbl8.Location = New System.Drawing.Point(21, 384)
        Me.Lbl8.Name = "Lbl8"
        Me.Lbl8.Size = New System.Drawing.Size(68, 13)
        Me.Lbl8.TabIndex = 245
        Me.Lbl8.Text = "Staffelpreis 8"
        '
        'Lbl9
        '
        Me.Lbl9.AutoSize = True
        Me.Lbl9.Location = New System.Drawing.Point(21, 410)
        Me.Lbl9.Name = "Lbl9"
        Me.Lbl9.Size = New System.Drawing.Size(68, 13)
        Me.Lbl9.TabIndex = 245
        Me.Lbl9.Text = "Staffelpreis 9"
        '
        'LblVorschau
        '
        Me.LblVorschau.AutoSize = True
        Me.LblVorschau.Location = New System.Drawing.Point(19, 439)
        Me.LblVorschau.Name = "LblVorschau"
        Me.LblVorschau.Size = New System.Drawing.Size(52, 13)
        Me.LblVorschau.TabIndex = 245
        Me.LblVorschau.Text = "Vorschau"
        '
        'lblAbMenge
        '
        Me.lblAbMenge.Location = New System.Drawing.Point(110, 141)
        Me.lblAbMenge.Name = "lblAbMenge"
        Me.lblAbMenge.Size = New System.Drawing.Size(128, 13)
        Me.lblAbMenge.TabIndex = 245
        Me.lblAbMenge.Text = "ab Menge"
        Me.lblAbMenge.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblBisMenge
        '
        Me.lblBisMenge.Location = New System.Drawing.Point(244, 141)
        Me.lblBisMenge.Name = "lblBisMenge"
        Me.lblBisMenge.Size = New System.Drawing.Size(128, 13)
        Me.lblBisMenge.TabIndex = 245
        Me.lblBisMenge.Text = "bis Menge"
        Me.lblBisMenge.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblPreis
        '
        Me.LblPreis.Location = New System.Drawing.Point(378, 141)
        Me.LblPreis.Name = "LblPreis"
        Me.LblPreis.Size = New System.Drawing.Size(128, 13)
        Me.LblPreis.TabIndex = 245
        Me.LblPreis.Text = "Preis"
        Me.LblPreis.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblProzente
        '
        Me.LblProzente.Location = New System.Drawing.Point(512, 141)
        Me.LblProzente.Name = "LblProzente"
        Me.LblProzente.Size = New System.Drawing.Size(128, 13)
        Me.LblProzente.TabIndex = 245
        Me.LblProzente.Text = "Prozente"
        Me.LblProzente.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkARTIKStaffelpreisMitPriceGroup
        '
        Me.chkARTIKStaffelpreisMitPriceGroup.AutoSize = True
        Me.chkARTIKStaffelpreisMitPriceGroup.Enabled = False
        Me.chkARTIKStaffelpreisMitPriceGroup.Location = New System.Drawing.Point(441, 114)
        Me.chkARTIKStaffelpreisMitPriceGroup.Name = "chkARTIKStaffelpreisMitPriceGroup"
        Me.chkARTIKStaffelpreisMitPriceGroup.Size = New System.Drawing.Size(198, 17)
        Me.chkARTIKStaffelpreisMitPriceGroup.TabIndex = 4
        Me.chkARTIKStaffelpreisMitPriceGroup.Text = "Staffelpreise mit Preisgruppe möglich"
        Me.chkARTIKStaffelpreisMitPriceGroup.UseVisualStyleBackColor = True
        '
        'lblPriceGroup
        '
        Me.lblPriceGroup.AutoSize = True
        Me.lblPriceGroup.Location = New System.Drawing.Point(139, 113)
        Me.lblPriceGroup.Name = "lblPriceGroup"
        Me.lblPriceGroup.Size = New System.Drawing.Size(63, 13)
        Me.lblPriceGroup.TabIndex = 245
        Me.lblPriceGroup.Text = "Preisgruppe"
        '
        'cmdVerkaufspreisgruppeAutofill
        '
        Me.cmdVerkaufspreisgruppeAutofill.Image = My.Resources.Resources.Wizard
        Me.cmdVerkaufspreisgruppeAutofill.Location = New System.Drawing.Point(16, 68)
        Me.cmdVerkaufspreisgruppeAutofill.Name = "cmdVerkaufspreisgruppeAutofill"
        Me.cmdVerkaufspreisgruppeAutofill.Size = New System.Drawing.Size(23, 23)
        Me.cmdVerkaufspreisgruppeAutofill.TabIndex = 1
        Me.cmdVerkaufspreisgruppeAutofill.UseVisualStyleBackColor = True
        '
        'cmdLL_FX
        '
        Me.cmdLL_FX.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX.Location = New System.Drawing.Point(16, 97)
        Me.cmdLL_FX.Name = "cmdLL_FX"
        Me.cmdLL_FX.Size = New System.Drawing.Size(88, 31)
        Me.cmdLL_FX.TabIndex = 2
        Me.cmdLL_FX.UseVisualStyleBackColor = True
        '
        'cmdVKPreisgruppePREIS
        '
        Me.cmdVKPreisgruppePREIS.Location = New System.Drawing.Point(647, 318)
        Me.cmdVKPreisgruppePREIS.Name = "cmdVKPreisgruppePREIS"
        Me.cmdVKPreisgruppePREIS.Size = New System.Drawing.Size(80, 25)
        Me.cmdVKPreisgruppePREIS.TabIndex = 47
        Me.cmdVKPreisgruppePREIS.Text = "Preisrabatt"
        Me.cmdVKPreisgruppePREIS.UseVisualStyleBackColor = True
        Me.cmdVKPreisgruppePREIS.Visible = False
        '
        'cmdVKPreisgruppeProzent
        '
        Me.cmdVKPreisgruppeProzent.Location = New System.Drawing.Point(647, 346)
        Me.cmdVKPreisgruppeProzent.Name = "cmdVKPreisgruppeProzent"
        Me.cmdVKPreisgruppeProzent.Size = New System.Drawing.Size(80, 25)
        Me.cmdVKPreisgruppeProzent.TabIndex = 48
        Me.cmdVKPreisgruppeProzent.Text = "Prozentrabatt"
        Me.cmdVKPreisgruppeProzent.UseVisualStyleBackColor = True
        Me.cmdVKPreisgruppeProzent.Visible = False
        '
        'cmdVKPreisgruppeAbbruch
        '
        Me.cmdVKPreisgruppeAbbruch.Location = New System.Drawing.Point(647, 375)
        Me.cmdVKPreisgruppeAbbruch.Name = "cmdVKPreisgruppeAbbruch"
        Me.cmdVKPreisgruppeAbbruch.Size = New System.Drawing.Size(80, 25)
        Me.cmdVKPreisgruppeAbbruch.TabIndex = 49
        Me.cmdVKPreisgruppeAbbruch.Text = "Abbruch"
        Me.cmdVKPreisgruppeAbbruch.UseVisualStyleBackColor = True
        Me.cmdVKPreisgruppeAbbruch.Visible = False
        '
        'ComboPriceGroup
        '
        Me.ComboPriceGroup.FormattingEnabled = True
        Me.ComboPriceGroup.Location = New System.Drawing.Point(208, 110)
        Me.ComboPriceGroup.Name = "ComboPriceGroup"
        Me.ComboPriceGroup.Size = New System.Drawing.Size(59, 21)
        Me.ComboPriceGroup.Sorted = True
        Me.ComboPriceGroup.TabIndex = 3
        Me.ComboPriceGroup.Text = "0"
        '
        'txtOXAMOUNT1
        '
        Me.txtOXAMOUNT1.Location = New System.Drawing.Point(110, 198)
        Me.txtOXAMOUNT1.Name = "txtOXAMOUNT1"
        Me.txtOXAMOUNT1.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT1.TabIndex = 9
        '
        'txtOXAMOUNT2
        '
        Me.txtOXAMOUNT2.Location = New System.Drawing.Point(110, 224)
        Me.txtOXAMOUNT2.Name = "txtOXAMOUNT2"
        Me.txtOXAMOUNT2.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT2.TabIndex = 13
        '
        'txtOXAMOUNT3
        '
        Me.txtOXAMOUNT3.Location = New System.Drawing.Point(110, 250)
        Me.txtOXAMOUNT3.Name = "txtOXAMOUNT3"
        Me.txtOXAMOUNT3.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT3.TabIndex = 17
        '
        'txtOXAMOUNT4
        '
        Me.txtOXAMOUNT4.Location = New System.Drawing.Point(110, 277)
        Me.txtOXAMOUNT4.Name = "txtOXAMOUNT4"
        Me.txtOXAMOUNT4.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT4.TabIndex = 21
        '
        'txtOXAMOUNT5
        '
        Me.txtOXAMOUNT5.Location = New System.Drawing.Point(110, 303)
        Me.txtOXAMOUNT5.Name = "txtOXAMOUNT5"
        Me.txtOXAMOUNT5.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT5.TabIndex = 25
        '
        'txtOXAMOUNT6
        '
        Me.txtOXAMOUNT6.Location = New System.Drawing.Point(110, 329)
        Me.txtOXAMOUNT6.Name = "txtOXAMOUNT6"
        Me.txtOXAMOUNT6.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT6.TabIndex = 29
        '
        'txtOXAMOUNT7
        '
        Me.txtOXAMOUNT7.Location = New System.Drawing.Point(110, 355)
        Me.txtOXAMOUNT7.Name = "txtOXAMOUNT7"
        Me.txtOXAMOUNT7.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT7.TabIndex = 33
        '
        'txtOXAMOUNT8
        '
        Me.txtOXAMOUNT8.Location = New System.Drawing.Point(110, 381)
        Me.txtOXAMOUNT8.Name = "txtOXAMOUNT8"
        Me.txtOXAMOUNT8.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT8.TabIndex = 37
        '
        'txtOXAMOUNT9
        '
        Me.txtOXAMOUNT9.Location = New System.Drawing.Point(110, 407)
        Me.txtOXAMOUNT9.Name = "txtOXAMOUNT9"
        Me.txtOXAMOUNT9.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT9.TabIndex = 41
        '
        'txtOXAMOUNT0
        '
        Me.txtOXAMOUNT0.Location = New System.Drawing.Point(110, 173)
        Me.txtOXAMOUNT0.Name = "txtOXAMOUNT0"
        Me.txtOXAMOUNT0.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNT0.TabIndex = 5
        '
        'txtOXAMOUNTTO1
        '
        Me.txtOXAMOUNTTO1.Location = New System.Drawing.Point(244, 199)
        Me.txtOXAMOUNTTO1.Name = "txtOXAMOUNTTO1"
        Me.txtOXAMOUNTTO1.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO1.TabIndex = 10
        '
        'txtOXAMOUNTTO2
        '
        Me.txtOXAMOUNTTO2.Location = New System.Drawing.Point(244, 225)
        Me.txtOXAMOUNTTO2.Name = "txtOXAMOUNTTO2"
        Me.txtOXAMOUNTTO2.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO2.TabIndex = 14
        '
        'txtOXAMOUNTTO3
        '
        Me.txtOXAMOUNTTO3.Location = New System.Drawing.Point(244, 251)
        Me.txtOXAMOUNTTO3.Name = "txtOXAMOUNTTO3"
        Me.txtOXAMOUNTTO3.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO3.TabIndex = 18
        '
        'txtOXAMOUNTTO4
        '
        Me.txtOXAMOUNTTO4.Location = New System.Drawing.Point(244, 277)
        Me.txtOXAMOUNTTO4.Name = "txtOXAMOUNTTO4"
        Me.txtOXAMOUNTTO4.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO4.TabIndex = 22
        '
        'txtOXAMOUNTTO5
        '
        Me.txtOXAMOUNTTO5.Location = New System.Drawing.Point(244, 303)
        Me.txtOXAMOUNTTO5.Name = "txtOXAMOUNTTO5"
        Me.txtOXAMOUNTTO5.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO5.TabIndex = 26
        '
        'txtOXAMOUNTTO6
        '
        Me.txtOXAMOUNTTO6.Location = New System.Drawing.Point(244, 329)
        Me.txtOXAMOUNTTO6.Name = "txtOXAMOUNTTO6"
        Me.txtOXAMOUNTTO6.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO6.TabIndex = 30
        '
        'txtOXAMOUNTTO7
        '
        Me.txtOXAMOUNTTO7.Location = New System.Drawing.Point(244, 355)
        Me.txtOXAMOUNTTO7.Name = "txtOXAMOUNTTO7"
        Me.txtOXAMOUNTTO7.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO7.TabIndex = 34
        '
        'txtOXAMOUNTTO8
        '
        Me.txtOXAMOUNTTO8.Location = New System.Drawing.Point(244, 381)
        Me.txtOXAMOUNTTO8.Name = "txtOXAMOUNTTO8"
        Me.txtOXAMOUNTTO8.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO8.TabIndex = 38
        '
        'txtOXAMOUNTTO9
        '
        Me.txtOXAMOUNTTO9.Location = New System.Drawing.Point(244, 407)
        Me.txtOXAMOUNTTO9.Name = "txtOXAMOUNTTO9"
        Me.txtOXAMOUNTTO9.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO9.TabIndex = 42
        '
        'txtOXAMOUNTTO0
        '
        Me.txtOXAMOUNTTO0.Location = New System.Drawing.Point(244, 173)
        Me.txtOXAMOUNTTO0.Name = "txtOXAMOUNTTO0"
        Me.txtOXAMOUNTTO0.Size = New System.Drawing.Size(128, 20)
        Me.txtOXAMOUNTTO0.TabIndex = 6
        '
        'txtOXADDABS1
        '
        Me.txtOXADDABS1.Location = New System.Drawing.Point(378, 198)
        Me.txtOXADDABS1.Name = "txtOXADDABS1"
        Me.txtOXADDABS1.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS1.TabIndex = 11
        '
        'txtOXADDABS2
        '
        Me.txtOXADDABS2.Location = New System.Drawing.Point(378, 224)
        Me.txtOXADDABS2.Name = "txtOXADDABS2"
        Me.txtOXADDABS2.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS2.TabIndex = 15
        '
        'txtOXADDABS3
        '
        Me.txtOXADDABS3.Location = New System.Drawing.Point(378, 251)
        Me.txtOXADDABS3.Name = "txtOXADDABS3"
        Me.txtOXADDABS3.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS3.TabIndex = 19
        '
        'txtOXADDABS4
        '
        Me.txtOXADDABS4.Location = New System.Drawing.Point(378, 277)
        Me.txtOXADDABS4.Name = "txtOXADDABS4"
        Me.txtOXADDABS4.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS4.TabIndex = 23
        '
        'txtOXADDABS5
        '
        Me.txtOXADDABS5.Location = New System.Drawing.Point(378, 303)
        Me.txtOXADDABS5.Name = "txtOXADDABS5"
        Me.txtOXADDABS5.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS5.TabIndex = 27
        '
        'txtOXADDABS6
        '
        Me.txtOXADDABS6.Location = New System.Drawing.Point(378, 329)
        Me.txtOXADDABS6.Name = "txtOXADDABS6"
        Me.txtOXADDABS6.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS6.TabIndex = 31
        '
        'txtOXADDABS7
        '
        Me.txtOXADDABS7.Location = New System.Drawing.Point(378, 355)
        Me.txtOXADDABS7.Name = "txtOXADDABS7"
        Me.txtOXADDABS7.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS7.TabIndex = 35
        '
        'txtOXADDABS8
        '
        Me.txtOXADDABS8.Location = New System.Drawing.Point(378, 381)
        Me.txtOXADDABS8.Name = "txtOXADDABS8"
        Me.txtOXADDABS8.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS8.TabIndex = 39
        '
        'txtOXADDABS9
        '
        Me.txtOXADDABS9.Location = New System.Drawing.Point(378, 407)
        Me.txtOXADDABS9.Name = "txtOXADDABS9"
        Me.txtOXADDABS9.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS9.TabIndex = 43
        '
        'txtOXADDABS0
        '
        Me.txtOXADDABS0.Location = New System.Drawing.Point(378, 173)
        Me.txtOXADDABS0.Name = "txtOXADDABS0"
        Me.txtOXADDABS0.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDABS0.TabIndex = 7
        '
        'txtOXADDPERC1
        '
        Me.txtOXADDPERC1.Location = New System.Drawing.Point(512, 198)
        Me.txtOXADDPERC1.Name = "txtOXADDPERC1"
        Me.txtOXADDPERC1.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC1.TabIndex = 12
        '
        'txtOXADDPERC2
        '
        Me.txtOXADDPERC2.Location = New System.Drawing.Point(511, 224)
        Me.txtOXADDPERC2.Name = "txtOXADDPERC2"
        Me.txtOXADDPERC2.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC2.TabIndex = 16
        '
        'txtOXADDPERC3
        '
        Me.txtOXADDPERC3.Location = New System.Drawing.Point(511, 250)
        Me.txtOXADDPERC3.Name = "txtOXADDPERC3"
        Me.txtOXADDPERC3.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC3.TabIndex = 20
        '
        'txtOXADDPERC4
        '
        Me.txtOXADDPERC4.Location = New System.Drawing.Point(511, 276)
        Me.txtOXADDPERC4.Name = "txtOXADDPERC4"
        Me.txtOXADDPERC4.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC4.TabIndex = 24
        '
        'txtOXADDPERC5
        '
        Me.txtOXADDPERC5.Location = New System.Drawing.Point(511, 303)
        Me.txtOXADDPERC5.Name = "txtOXADDPERC5"
        Me.txtOXADDPERC5.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC5.TabIndex = 28
        '
        'txtOXADDPERC6
        '
        Me.txtOXADDPERC6.Location = New System.Drawing.Point(511, 329)
        Me.txtOXADDPERC6.Name = "txtOXADDPERC6"
        Me.txtOXADDPERC6.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC6.TabIndex = 32
        '
        'txtOXADDPERC7
        '
        Me.txtOXADDPERC7.Location = New System.Drawing.Point(511, 355)
        Me.txtOXADDPERC7.Name = "txtOXADDPERC7"
        Me.txtOXADDPERC7.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC7.TabIndex = 36
        '
        'txtOXADDPERC8
        '
        Me.txtOXADDPERC8.Location = New System.Drawing.Point(511, 381)
        Me.txtOXADDPERC8.Name = "txtOXADDPERC8"
        Me.txtOXADDPERC8.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC8.TabIndex = 40
        '
        'txtOXADDPERC9
        '
        Me.txtOXADDPERC9.Location = New System.Drawing.Point(511, 407)
        Me.txtOXADDPERC9.Name = "txtOXADDPERC9"
        Me.txtOXADDPERC9.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC9.TabIndex = 44
        '
        'txtOXADDPERC0
        '
        Me.txtOXADDPERC0.Location = New System.Drawing.Point(511, 173)
        Me.txtOXADDPERC0.Name = "txtOXADDPERC0"
        Me.txtOXADDPERC0.Size = New System.Drawing.Size(128, 20)
        Me.txtOXADDPERC0.TabIndex = 8
        '
        'lblVerkaufspreisgruppeBeschreibung
        '
        Me.lblVerkaufspreisgruppeBeschreibung.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVerkaufspreisgruppeBeschreibung.Location = New System.Drawing.Point(643, 173)
        Me.lblVerkaufspreisgruppeBeschreibung.Name = "lblVerkaufspreisgruppeBeschreibung"
        Me.lblVerkaufspreisgruppeBeschreibung.Size = New System.Drawing.Size(81, 54)
        Me.lblVerkaufspreisgruppeBeschreibung.TabIndex = 252
        Me.lblVerkaufspreisgruppeBeschreibung.Text = "Über diese Funktion können Sie die Vorgaben von Allerex für eine Verkaufspreisgr" & _
    "uppe automatisch füllen lassen."
        Me.lblVerkaufspreisgruppeBeschreibung.Visible = False
        '
        'lblVerkaufspreisgruppe
        '
        Me.lblVerkaufspreisgruppe.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVerkaufspreisgruppe.Location = New System.Drawing.Point(651, 264)
        Me.lblVerkaufspreisgruppe.Name = "lblVerkaufspreisgruppe"
        Me.lblVerkaufspreisgruppe.Size = New System.Drawing.Size(67, 19)
        Me.lblVerkaufspreisgruppe.TabIndex = 252
        Me.lblVerkaufspreisgruppe.Text = "VKGruppe"
        Me.lblVerkaufspreisgruppe.Visible = False
        '
        'ComboVerkaufspreisgruppe
        '
        Me.ComboVerkaufspreisgruppe.FormattingEnabled = True
        Me.ComboVerkaufspreisgruppe.Location = New System.Drawing.Point(647, 240)
        Me.ComboVerkaufspreisgruppe.Name = "ComboVerkaufspreisgruppe"
        Me.ComboVerkaufspreisgruppe.Size = New System.Drawing.Size(72, 21)
        Me.ComboVerkaufspreisgruppe.TabIndex = 46
        Me.ComboVerkaufspreisgruppe.Visible = False
        '
        'lblHinweis
        '
        Me.lblHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHinweis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblHinweis.Location = New System.Drawing.Point(208, 47)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(516, 54)
        Me.lblHinweis.TabIndex = 254
        Me.lblHinweis.Text = "Hier legen Sie fest"
        '
        'lblVorschautext
        '
        Me.lblVorschautext.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblVorschautext.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVorschautext.Location = New System.Drawing.Point(110, 438)
        Me.lblVorschautext.Name = "lblVorschautext"
        Me.lblVorschautext.Size = New System.Drawing.Size(530, 20)
        Me.lblVorschautext.TabIndex = 45
        Me.lblVorschautext.Text = "Label1"
        '
        'CmdPrüfen
        '
        Me.CmdPrüfen.Image = My.Resources.Resources.magnifier
        Me.CmdPrüfen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdPrüfen.Location = New System.Drawing.Point(291, 109)
        Me.CmdPrüfen.Name = "CmdPrüfen"
        Me.CmdPrüfen.Size = New System.Drawing.Size(128, 20)
        Me.CmdPrüfen.TabIndex = 255
        Me.CmdPrüfen.Text = "Zuweisungen prüfen"
        Me.CmdPrüfen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdPrüfen.UseVisualStyleBackColor = True
        '
        'FrmEinstSyncArtikStaffelpreise
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(739, 496)
        Me.Controls.Add(Me.CmdPrüfen)
        Me.Controls.Add(Me.lblVorschautext)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.ComboVerkaufspreisgruppe)
        Me.Controls.Add(Me.lblVerkaufspreisgruppe)
        Me.Controls.Add(Me.lblVerkaufspreisgruppeBeschreibung)
        Me.Controls.Add(Me.txtOXAMOUNTTO9)
        Me.Controls.Add(Me.txtOXAMOUNTTO8)
        Me.Controls.Add(Me.txtOXAMOUNTTO7)
        Me.Controls.Add(Me.txtOXAMOUNTTO6)
        Me.Controls.Add(Me.txtOXAMOUNTTO5)
        Me.Controls.Add(Me.txtOXAMOUNTTO4)
        Me.Controls.Add(Me.txtOXAMOUNTTO3)
        Me.Controls.Add(Me.txtOXAMOUNTTO2)
        Me.Controls.Add(Me.txtOXAMOUNTTO0)
        Me.Controls.Add(Me.txtOXADDABS9)
        Me.Controls.Add(Me.txtOXADDABS8)
        Me.Controls.Add(Me.txtOXADDABS7)
        Me.Controls.Add(Me.txtOXADDABS6)
        Me.Controls.Add(Me.txtOXADDABS5)
        Me.Controls.Add(Me.txtOXADDABS4)
        Me.Controls.Add(Me.txtOXADDABS3)
        Me.Controls.Add(Me.txtOXADDABS2)
        Me.Controls.Add(Me.txtOXADDABS0)
        Me.Controls.Add(Me.txtOXADDPERC9)
        Me.Controls.Add(Me.txtOXADDPERC8)
        Me.Controls.Add(Me.txtOXADDPERC7)
        Me.Controls.Add(Me.txtOXADDPERC6)
        Me.Controls.Add(Me.txtOXADDPERC5)
        Me.Controls.Add(Me.txtOXADDPERC4)
        Me.Controls.Add(Me.txtOXADDPERC3)
        Me.Controls.Add(Me.txtOXADDPERC2)
        Me.Controls.Add(Me.txtOXADDPERC0)
        Me.Controls.Add(Me.txtOXADDPERC1)
        Me.Controls.Add(Me.txtOXADDABS1)
        Me.Controls.Add(Me.txtOXAMOUNTTO1)
        Me.Controls.Add(Me.txtOXAMOUNT9)
        Me.Controls.Add(Me.txtOXAMOUNT8)
        Me.Controls.Add(Me.txtOXAMOUNT7)
        Me.Controls.Add(Me.txtOXAMOUNT6)
        Me.Controls.Add(Me.txtOXAMOUNT5)
        Me.Controls.Add(Me.txtOXAMOUNT4)
        Me.Controls.Add(Me.txtOXAMOUNT3)
        Me.Controls.Add(Me.txtOXAMOUNT2)
        Me.Controls.Add(Me.txtOXAMOUNT0)
        Me.Controls.Add(Me.txtOXAMOUNT1)
        Me.Controls.Add(Me.ComboPriceGroup)
        Me.Controls.Add(Me.cmdVKPreisgruppeAbbruch)
        Me.Controls.Add(Me.cmdVKPreisgruppeProzent)
        Me.Controls.Add(Me.cmdVKPreisgruppePREIS)
        Me.Controls.Add(Me.cmdLL_FX)
        Me.Controls.Add(Me.cmdVerkaufspreisgruppeAutofill)
        Me.Controls.Add(Me.chkARTIKStaffelpreisMitPriceGroup)
        Me.Controls.Add(Me.LblVorschau)
        Me.Controls.Add(Me.LblProzente)
        Me.Controls.Add(Me.LblPreis)
        Me.Controls.Add(Me.lblBisMenge)
        Me.Controls.Add(Me.lblAbMenge)
        Me.Controls.Add(Me.lblPriceGroup)
        Me.Controls.Add(Me.Lbl9)
        Me.Controls.Add(Me.Lbl8)
        Me.Controls.Add(Me.Lbl7)
        Me.Controls.Add(Me.Lbl6)
        Me.Controls.Add(Me.Lbl5)
        Me.Controls.Add(Me.Lbl4)
        Me.Controls.Add(Me.Lbl3)
        Me.Controls.Add(Me.Lbl2)
        Me.Controls.Add(Me.Lbl1)
        Me.Controls.Add(Me.Lbl0)
        Me.Controls.Add(Me.chkArtikStaffelpreiseuebertragen)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncArtikStaffelpreise"
        Me.Text = "frmEinstSyncArtikelStaffelpreise"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPanelOben As System.Windows.Forms.Label
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents Timer_VorschauDemoNr As System.Windows.Forms.Timer
    Friend WithEvents ComboBPVorschauDemoArtikNr As System.Windows.Forms.ComboBox
    Friend WithEvents lblBPVorschauDemoArtikNr As System.Windows.Forms.Label
    Friend WithEvents chkArtikStaffelpreiseuebertragen As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl0 As System.Windows.Forms.Label
    Friend WithEvents Lbl1 As System.Windows.Forms.Label
    Friend WithEvents Lbl2 As System.Windows.Forms.Label
    Friend WithEvents Lbl3 As System.Windows.Forms.Label
    Friend WithEvents Lbl4 As System.Windows.Forms.Label
    Friend WithEvents Lbl5 As System.Windows.Forms.Label
    Friend WithEvents Lbl6 As System.Windows.Forms.Label
    Friend WithEvents Lbl7 As System.Windows.Forms.Label
    Friend WithEvents Lbl8 As System.Windows.Forms.Label
    Friend WithEvents Lbl9 As System.Windows.Forms.Label
    Friend WithEvents LblVorschau As System.Windows.Forms.Label
    Friend WithEvents lblAbMenge As System.Windows.Forms.Label
    Friend WithEvents lblBisMenge As System.Windows.Forms.Label
    Friend WithEvents LblPreis As System.Windows.Forms.Label
    Friend WithEvents LblProzente As System.Windows.Forms.Label
    Friend WithEvents chkARTIKStaffelpreisMitPriceGroup As System.Windows.Forms.CheckBox
    Friend WithEvents lblPriceGroup As System.Windows.Forms.Label
    Friend WithEvents cmdVerkaufspreisgruppeAutofill As System.Windows.Forms.Button
    Friend WithEvents cmdLL_FX As System.Windows.Forms.Button
    Friend WithEvents cmdVKPreisgruppePREIS As System.Windows.Forms.Button
    Friend WithEvents cmdVKPreisgruppeProzent As System.Windows.Forms.Button
    Friend WithEvents cmdVKPreisgruppeAbbruch As System.Windows.Forms.Button
    Friend WithEvents ComboPriceGroup As System.Windows.Forms.ComboBox
    Friend WithEvents txtOXAMOUNT1 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNT2 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNT3 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNT4 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNT5 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNT6 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNT7 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNT8 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNT9 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNT0 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO1 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO2 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO3 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO4 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO5 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO6 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO7 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO8 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO9 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXAMOUNTTO0 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS1 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS2 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS3 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS4 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS5 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS6 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS7 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS8 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS9 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDABS0 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC1 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC2 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC3 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC4 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC5 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC6 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC7 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC8 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC9 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXADDPERC0 As System.Windows.Forms.TextBox
    Friend WithEvents lblVerkaufspreisgruppeBeschreibung As System.Windows.Forms.Label
    Friend WithEvents lblVerkaufspreisgruppe As System.Windows.Forms.Label
    Friend WithEvents ComboVerkaufspreisgruppe As System.Windows.Forms.ComboBox
    Friend WithEvents lblHinweis As System.Windows.Forms.Label
    Friend WithEvents lblVorschautext As System.Windows.Forms.Label
    Friend WithEvents CmdPrüfen As System.Windows.Forms.Button
End Class
