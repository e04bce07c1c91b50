<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncArtikAttribute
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
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.ComboBPVorschauDemoArtikNr = New System.Windows.Forms.ComboBox()
        Me.lblBPVorschauDemoArtikNr = New System.Windows.Forms.Label()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.rtfArtikAttributeUebernehmen = New System.Windows.Forms.RichTextBox()
        Me.Timer_VorschauDemoNr = New System.Windows.Forms.Timer(Me.components)
        Me.chkNoSyncAttributes = New System.Windows.Forms.CheckBox()
        Me.txtArtikAttributeUebernehmen = New System.Windows.Forms.TextBox()
        Me.cmdLL_FX = New System.Windows.Forms.Button()
        Me.cmdHelpSelektionsfelder = New System.Windows.Forms.Button()
        Me.TxtVorschauAttribute = New System.Windows.Forms.TextBox()
        Me.ChkNoSyncAttributesLanguages = New System.Windows.Forms.CheckBox()
        Me.LblAnzahlSprachen = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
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
        Me.ComboBPVorschauDemoArtikNr.FormattingEnabled = True
        Me.ComboBPVorschauDemoArtikNr.Location = New System.Drawing.Point(223, 13)
        Me.ComboBPVorschauDemoArtikNr.Name = "ComboBPVorschauDemoArtikNr"
        Me.ComboBPVorschauDemoArtikNr.Size = New System.Drawing.Size(255, 21)
        Me.ComboBPVorschauDemoArtikNr.TabIndex = 0
        '
        'lblBPVorschauDemoArtikNr
        '
        Me.lblBPVorschauDemoArtikNr.AutoSize = True
        Me.lblBPVorschauDemoArtikNr.ForeColor = System.Drawing.Color.White
        Me.lblBPVorschauDemoArtikNr.Location = New System.Drawing.Point(108, 16)
        Me.lblBPVorschauDemoArtikNr.Name = "lblBPVorschauDemoArtikNr"
        Me.lblBPVorschauDemoArtikNr.Size = New System.Drawing.Size(109, 13)
        Me.lblBPVorschauDemoArtikNr.TabIndex = 13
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
        Me.lblHeadline.Size = New System.Drawing.Size(78, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Attribute"
        '
        'rtfArtikAttributeUebernehmen
        '
        Me.rtfArtikAttributeUebernehmen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rtfArtikAttributeUebernehmen.Location = New System.Drawing.Point(12, 117)
        Me.rtfArtikAttributeUebernehmen.Name = "rtfArtikAttributeUebernehmen"
        Me.rtfArtikAttributeUebernehmen.ReadOnly = True
        Me.rtfArtikAttributeUebernehmen.Size = New System.Drawing.Size(698, 210)
        Me.rtfArtikAttributeUebernehmen.TabIndex = 1
        Me.rtfArtikAttributeUebernehmen.Text = ""
        '
        'Timer_VorschauDemoNr
        '
        Me.Timer_VorschauDemoNr.Interval = 300
        '
        'chkNoSyncAttributes
        '
        Me.chkNoSyncAttributes.AutoSize = True
        Me.chkNoSyncAttributes.Location = New System.Drawing.Point(12, 47)
        Me.chkNoSyncAttributes.Name = "chkNoSyncAttributes"
        Me.chkNoSyncAttributes.Size = New System.Drawing.Size(181, 17)
        Me.chkNoSyncAttributes.TabIndex = 0
        Me.chkNoSyncAttributes.Text = "Niemals Attribute synchronisieren"
        Me.chkNoSyncAttributes.UseVisualStyleBackColor = True
        '
        'txtArtikAttributeUebernehmen
        '
        Me.txtArtikAttributeUebernehmen.Location = New System.Drawing.Point(12, 333)
        Me.txtArtikAttributeUebernehmen.Name = "txtArtikAttributeUebernehmen"
        Me.txtArtikAttributeUebernehmen.Size = New System.Drawing.Size(382, 20)
        Me.txtArtikAttributeUebernehmen.TabIndex = 2
        '
        'cmdLL_FX
        '
        Me.cmdLL_FX.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX.Location = New System.Drawing.Point(400, 333)
        Me.cmdLL_FX.Name = "cmdLL_FX"
        Me.cmdLL_FX.Size = New System.Drawing.Size(52, 20)
        Me.cmdLL_FX.TabIndex = 3
        Me.cmdLL_FX.UseVisualStyleBackColor = True
        '
        'cmdHelpSelektionsfelder
        '
        Me.cmdHelpSelektionsfelder.Image = My.Resources.Resources.help
        Me.cmdHelpSelektionsfelder.Location = New System.Drawing.Point(458, 333)
        Me.cmdHelpSelektionsfelder.Name = "cmdHelpSelektionsfelder"
        Me.cmdHelpSelektionsfelder.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelpSelektionsfelder.TabIndex = 4
        Me.cmdHelpSelektionsfelder.UseVisualStyleBackColor = True
        '
        'TxtVorschauAttribute
        '
        Me.TxtVorschauAttribute.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtVorschauAttribute.Location = New System.Drawing.Point(12, 359)
        Me.TxtVorschauAttribute.Multiline = True
        Me.TxtVorschauAttribute.Name = "TxtVorschauAttribute"
        Me.TxtVorschauAttribute.ReadOnly = True
        Me.TxtVorschauAttribute.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtVorschauAttribute.Size = New System.Drawing.Size(440, 111)
        Me.TxtVorschauAttribute.TabIndex = 5
        Me.TxtVorschauAttribute.Text = "Vorschau Attribute"
        '
        'ChkNoSyncAttributesLanguages
        '
        Me.ChkNoSyncAttributesLanguages.AutoSize = True
        Me.ChkNoSyncAttributesLanguages.Location = New System.Drawing.Point(36, 70)
        Me.ChkNoSyncAttributesLanguages.Name = "ChkNoSyncAttributesLanguages"
        Me.ChkNoSyncAttributesLanguages.Size = New System.Drawing.Size(546, 17)
        Me.ChkNoSyncAttributesLanguages.TabIndex = 6
        Me.ChkNoSyncAttributesLanguages.Text = "mehrsprachige Attribte nicht übertragen - evtl. vorhandene Übersetzungen der Attr" &
    "ibute im Shop nicht antasten"
        Me.ChkNoSyncAttributesLanguages.UseVisualStyleBackColor = True
        '
        'LblAnzahlSprachen
        '
        Me.LblAnzahlSprachen.AutoSize = True
        Me.LblAnzahlSprachen.Location = New System.Drawing.Point(53, 90)
        Me.LblAnzahlSprachen.Name = "LblAnzahlSprachen"
        Me.LblAnzahlSprachen.Size = New System.Drawing.Size(459, 13)
        Me.LblAnzahlSprachen.TabIndex = 7
        Me.LblAnzahlSprachen.Text = "Im Shop gibt es neben der Standardsprache aktuell noch: X weitere Felder für weit" &
    "ere Sprachen"
        '
        'FrmEinstSyncArtikAttribute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 507)
        Me.Controls.Add(Me.LblAnzahlSprachen)
        Me.Controls.Add(Me.ChkNoSyncAttributesLanguages)
        Me.Controls.Add(Me.TxtVorschauAttribute)
        Me.Controls.Add(Me.cmdHelpSelektionsfelder)
        Me.Controls.Add(Me.cmdLL_FX)
        Me.Controls.Add(Me.txtArtikAttributeUebernehmen)
        Me.Controls.Add(Me.chkNoSyncAttributes)
        Me.Controls.Add(Me.rtfArtikAttributeUebernehmen)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncArtikAttribute"
        Me.Text = "Attribute / Filter"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents rtfArtikAttributeUebernehmen As RichTextBox
    Friend WithEvents Timer_VorschauDemoNr As Timer
    Friend WithEvents ComboBPVorschauDemoArtikNr As ComboBox
    Friend WithEvents lblBPVorschauDemoArtikNr As Label
    Friend WithEvents chkNoSyncAttributes As CheckBox
    Friend WithEvents txtArtikAttributeUebernehmen As TextBox
    Friend WithEvents cmdLL_FX As Button
    Friend WithEvents cmdHelpSelektionsfelder As Button
    Friend WithEvents TxtVorschauAttribute As TextBox
    Friend WithEvents ChkNoSyncAttributesLanguages As CheckBox
    Friend WithEvents LblAnzahlSprachen As Label
End Class
