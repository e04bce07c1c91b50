<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncArtikCross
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
        Me.comboBPVorschauDemoZubArtikNr = New System.Windows.Forms.ComboBox()
        Me.lblBPVorschauDemoZubArtikNr = New System.Windows.Forms.Label()
        Me.ComboBPVorschauDemoArtikNr = New System.Windows.Forms.ComboBox()
        Me.lblBPVorschauDemoArtikNr = New System.Windows.Forms.Label()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.Timer_VorschauDemoNr = New System.Windows.Forms.Timer(Me.components)
        Me.chkNoSyncReference = New System.Windows.Forms.CheckBox()
        Me.lblArtikReferenzUebernehmen = New System.Windows.Forms.Label()
        Me.lblVorschauReferenz = New System.Windows.Forms.Label()
        Me.cmdLL_FX = New System.Windows.Forms.Button()
        Me.txtArtikReferenzUebernehmen = New System.Windows.Forms.TextBox()
        Me.ChkCrossSellingNeuesVerfahren = New System.Windows.Forms.CheckBox()
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.comboBPVorschauDemoZubArtikNr)
        Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoZubArtikNr)
        Me.PanelOben.Controls.Add(Me.ComboBPVorschauDemoArtikNr)
        Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoArtikNr)
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(722, 41)
        Me.PanelOben.TabIndex = 0
        '
        'comboBPVorschauDemoZubArtikNr
        '
        Me.comboBPVorschauDemoZubArtikNr.FormattingEnabled = True
        Me.comboBPVorschauDemoZubArtikNr.Location = New System.Drawing.Point(549, 12)
        Me.comboBPVorschauDemoZubArtikNr.Name = "comboBPVorschauDemoZubArtikNr"
        Me.comboBPVorschauDemoZubArtikNr.Size = New System.Drawing.Size(133, 21)
        Me.comboBPVorschauDemoZubArtikNr.TabIndex = 17
        Me.comboBPVorschauDemoZubArtikNr.Visible = False
        '
        'lblBPVorschauDemoZubArtikNr
        '
        Me.lblBPVorschauDemoZubArtikNr.AutoSize = True
        Me.lblBPVorschauDemoZubArtikNr.ForeColor = System.Drawing.Color.White
        Me.lblBPVorschauDemoZubArtikNr.Location = New System.Drawing.Point(493, 16)
        Me.lblBPVorschauDemoZubArtikNr.Name = "lblBPVorschauDemoZubArtikNr"
        Me.lblBPVorschauDemoZubArtikNr.Size = New System.Drawing.Size(50, 13)
        Me.lblBPVorschauDemoZubArtikNr.TabIndex = 18
        Me.lblBPVorschauDemoZubArtikNr.Text = "ZubArtNr"
        Me.lblBPVorschauDemoZubArtikNr.Visible = False
        '
        'ComboBPVorschauDemoArtikNr
        '
        Me.ComboBPVorschauDemoArtikNr.FormattingEnabled = True
        Me.ComboBPVorschauDemoArtikNr.Location = New System.Drawing.Point(266, 12)
        Me.ComboBPVorschauDemoArtikNr.Name = "ComboBPVorschauDemoArtikNr"
        Me.ComboBPVorschauDemoArtikNr.Size = New System.Drawing.Size(212, 21)
        Me.ComboBPVorschauDemoArtikNr.TabIndex = 16
        '
        'lblBPVorschauDemoArtikNr
        '
        Me.lblBPVorschauDemoArtikNr.AutoSize = True
        Me.lblBPVorschauDemoArtikNr.ForeColor = System.Drawing.Color.White
        Me.lblBPVorschauDemoArtikNr.Location = New System.Drawing.Point(151, 16)
        Me.lblBPVorschauDemoArtikNr.Name = "lblBPVorschauDemoArtikNr"
        Me.lblBPVorschauDemoArtikNr.Size = New System.Drawing.Size(109, 13)
        Me.lblBPVorschauDemoArtikNr.TabIndex = 12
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
        Me.lblHeadline.Size = New System.Drawing.Size(121, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Cross-Selling"
        '
        'Timer_VorschauDemoNr
        '
        Me.Timer_VorschauDemoNr.Interval = 300
        '
        'chkNoSyncReference
        '
        Me.chkNoSyncReference.AutoSize = True
        Me.chkNoSyncReference.Location = New System.Drawing.Point(12, 47)
        Me.chkNoSyncReference.Name = "chkNoSyncReference"
        Me.chkNoSyncReference.Size = New System.Drawing.Size(202, 17)
        Me.chkNoSyncReference.TabIndex = 11
        Me.chkNoSyncReference.Text = "Niemals Cross-Selling synchronisieren"
        Me.chkNoSyncReference.UseVisualStyleBackColor = True
        '
        'lblArtikReferenzUebernehmen
        '
        Me.lblArtikReferenzUebernehmen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArtikReferenzUebernehmen.Location = New System.Drawing.Point(12, 67)
        Me.lblArtikReferenzUebernehmen.Name = "lblArtikReferenzUebernehmen"
        Me.lblArtikReferenzUebernehmen.Size = New System.Drawing.Size(694, 160)
        Me.lblArtikReferenzUebernehmen.TabIndex = 12
        Me.lblArtikReferenzUebernehmen.Text = "Referenz übernehmen wenn..."
        '
        'lblVorschauReferenz
        '
        Me.lblVorschauReferenz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVorschauReferenz.Location = New System.Drawing.Point(12, 286)
        Me.lblVorschauReferenz.Name = "lblVorschauReferenz"
        Me.lblVorschauReferenz.Size = New System.Drawing.Size(466, 23)
        Me.lblVorschauReferenz.TabIndex = 13
        Me.lblVorschauReferenz.Text = "Vorschau Referenz"
        '
        'cmdLL_FX
        '
        Me.cmdLL_FX.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX.Location = New System.Drawing.Point(484, 263)
        Me.cmdLL_FX.Name = "cmdLL_FX"
        Me.cmdLL_FX.Size = New System.Drawing.Size(52, 20)
        Me.cmdLL_FX.TabIndex = 14
        Me.cmdLL_FX.UseVisualStyleBackColor = True
        '
        'txtArtikReferenzUebernehmen
        '
        Me.txtArtikReferenzUebernehmen.Location = New System.Drawing.Point(12, 263)
        Me.txtArtikReferenzUebernehmen.Name = "txtArtikReferenzUebernehmen"
        Me.txtArtikReferenzUebernehmen.Size = New System.Drawing.Size(466, 20)
        Me.txtArtikReferenzUebernehmen.TabIndex = 15
        '
        'ChkCrossSellingNeuesVerfahren
        '
        Me.ChkCrossSellingNeuesVerfahren.AutoSize = True
        Me.ChkCrossSellingNeuesVerfahren.Location = New System.Drawing.Point(12, 230)
        Me.ChkCrossSellingNeuesVerfahren.Name = "ChkCrossSellingNeuesVerfahren"
        Me.ChkCrossSellingNeuesVerfahren.Size = New System.Drawing.Size(670, 17)
        Me.ChkCrossSellingNeuesVerfahren.TabIndex = 16
        Me.ChkCrossSellingNeuesVerfahren.Text = "Neues Verfahren verwenden: Welches Merkmal hat ein Zubehördatensatz, damit dieser " &
    "als Cross Selling in den Shop übernommen wird?"
        Me.ChkCrossSellingNeuesVerfahren.UseVisualStyleBackColor = True
        '
        'FrmEinstSyncArtikCross
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 507)
        Me.Controls.Add(Me.ChkCrossSellingNeuesVerfahren)
        Me.Controls.Add(Me.txtArtikReferenzUebernehmen)
        Me.Controls.Add(Me.cmdLL_FX)
        Me.Controls.Add(Me.lblVorschauReferenz)
        Me.Controls.Add(Me.lblArtikReferenzUebernehmen)
        Me.Controls.Add(Me.chkNoSyncReference)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncArtikCross"
        Me.Text = "Cross-Selling"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents Timer_VorschauDemoNr As System.Windows.Forms.Timer
    Friend WithEvents ComboBPVorschauDemoArtikNr As ComboBox
    Friend WithEvents lblBPVorschauDemoArtikNr As Label
    Friend WithEvents chkNoSyncReference As CheckBox
    Friend WithEvents lblArtikReferenzUebernehmen As Label
    Friend WithEvents lblVorschauReferenz As Label
    Friend WithEvents cmdLL_FX As Button
    Friend WithEvents txtArtikReferenzUebernehmen As TextBox
    Friend WithEvents ChkCrossSellingNeuesVerfahren As CheckBox
    Friend WithEvents comboBPVorschauDemoZubArtikNr As ComboBox
    Friend WithEvents lblBPVorschauDemoZubArtikNr As Label
End Class
