<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncVorgangAllgemein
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
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.LblHeadline = New System.Windows.Forms.Label()
        Me.chkVorgangBuchen = New PureComponents.EntrySet.Controls.CheckBox()
        Me.LblVorgangBuchen = New System.Windows.Forms.Label()
        Me.LblVorgangEinlesenTagePrüfen = New System.Windows.Forms.Label()
        Me.NUDVorgangEinlesenTagePrüfen = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.lblBPVPOSelFeld_WSHOPID = New System.Windows.Forms.Label()
        Me.cmbBPVPOSelFeld_WSHOPID = New PureComponents.EntrySet.Controls.ComboBox()
        Me.LblSelFelder = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        CType(Me.NUDVorgangEinlesenTagePrüfen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.Controls.Add(Me.LblHeadline)
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Size = New System.Drawing.Size(800, 41)
        Me.PanelOben.TabIndex = 0
        Me.PanelOben.Name = "PanelOben"
        '
        'LblHeadline
        '
        Me.LblHeadline.AutoSize = True
        Me.LblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.LblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeadline.ForeColor = System.Drawing.Color.White
        Me.LblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.LblHeadline.TabIndex = 0
        Me.LblHeadline.Text = "Allgemeine Einstellungen für die Übernahme der Bestellungen"
        Me.LblHeadline.Name = "LblHeadline"
        '
        'chkVorgangBuchen
        '
        Me.chkVorgangBuchen.Location = New System.Drawing.Point(15, 60)
        Me.chkVorgangBuchen.Size = New System.Drawing.Size(600, 20)
        Me.chkVorgangBuchen.TabIndex = 1
        Me.chkVorgangBuchen.Text = "Vorgänge buchen, sobald alle Positionen übertragen wurden"
        Me.chkVorgangBuchen.Name = "chkVorgangBuchen"
        '
        'LblVorgangBuchen
        '
        Me.LblVorgangBuchen.Location = New System.Drawing.Point(32, 82)
        Me.LblVorgangBuchen.Size = New System.Drawing.Size(600, 30)
        Me.LblVorgangBuchen.TabIndex = 2
        Me.LblVorgangBuchen.Text = "Ohne dieses Häkchen bleiben die übernommenen Vorgänge ungebucht; es wird dann auch nicht geprüft, ob sie sich buchen lassen."
        Me.LblVorgangBuchen.Name = "LblVorgangBuchen"
        '
        'LblVorgangEinlesenTagePrüfen
        '
        Me.LblVorgangEinlesenTagePrüfen.Location = New System.Drawing.Point(15, 122)
        Me.LblVorgangEinlesenTagePrüfen.Size = New System.Drawing.Size(600, 30)
        Me.LblVorgangEinlesenTagePrüfen.TabIndex = 3
        Me.LblVorgangEinlesenTagePrüfen.Text = "Eine Bestellung, die die Bedingung sco_abholung (Vorgang -> Vorgang) noch nicht erfüllt, wird so viele Tage lang bei jedem Abgleich erneut geprüft (0 = 1 Tag):"
        Me.LblVorgangEinlesenTagePrüfen.Name = "LblVorgangEinlesenTagePrüfen"
        '
        'NUDVorgangEinlesenTagePrüfen
        '
        Me.NUDVorgangEinlesenTagePrüfen.Location = New System.Drawing.Point(15, 155)
        Me.NUDVorgangEinlesenTagePrüfen.Size = New System.Drawing.Size(70, 20)
        Me.NUDVorgangEinlesenTagePrüfen.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NUDVorgangEinlesenTagePrüfen.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.NUDVorgangEinlesenTagePrüfen.TabIndex = 4
        Me.NUDVorgangEinlesenTagePrüfen.Name = "NUDVorgangEinlesenTagePrüfen"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(15, 188)
        Me.Divider1.Size = New System.Drawing.Size(700, 10)
        Me.Divider1.TabIndex = 5
        Me.Divider1.Name = "Divider1"
        '
        'lblBPVPOSelFeld_WSHOPID
        '
        Me.lblBPVPOSelFeld_WSHOPID.AutoSize = True
        Me.lblBPVPOSelFeld_WSHOPID.Location = New System.Drawing.Point(15, 206)
        Me.lblBPVPOSelFeld_WSHOPID.Size = New System.Drawing.Size(300, 13)
        Me.lblBPVPOSelFeld_WSHOPID.TabIndex = 6
        Me.lblBPVPOSelFeld_WSHOPID.Text = "Selektionsfeld der Vorgangsposition, in dem die OXID steht"
        Me.lblBPVPOSelFeld_WSHOPID.Name = "lblBPVPOSelFeld_WSHOPID"
        '
        'cmbBPVPOSelFeld_WSHOPID
        '
        Me.cmbBPVPOSelFeld_WSHOPID.Location = New System.Drawing.Point(15, 228)
        Me.cmbBPVPOSelFeld_WSHOPID.Size = New System.Drawing.Size(120, 21)
        Me.cmbBPVPOSelFeld_WSHOPID.TabIndex = 7
        Me.cmbBPVPOSelFeld_WSHOPID.Name = "cmbBPVPOSelFeld_WSHOPID"
        '
        'LblSelFelder
        '
        Me.LblSelFelder.Location = New System.Drawing.Point(150, 228)
        Me.LblSelFelder.Size = New System.Drawing.Size(565, 120)
        Me.LblSelFelder.TabIndex = 8
        Me.LblSelFelder.Text = ""
        Me.LblSelFelder.Name = "LblSelFelder"
        '
        'FrmEinstSyncVorgangAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.LblSelFelder)
        Me.Controls.Add(Me.cmbBPVPOSelFeld_WSHOPID)
        Me.Controls.Add(Me.lblBPVPOSelFeld_WSHOPID)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.NUDVorgangEinlesenTagePrüfen)
        Me.Controls.Add(Me.LblVorgangEinlesenTagePrüfen)
        Me.Controls.Add(Me.LblVorgangBuchen)
        Me.Controls.Add(Me.chkVorgangBuchen)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncVorgangAllgemein"
        Me.Text = "FrmEinstSyncVorgangAllgemein"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.NUDVorgangEinlesenTagePrüfen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents chkVorgangBuchen As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblVorgangBuchen As System.Windows.Forms.Label
    Friend WithEvents LblVorgangEinlesenTagePrüfen As System.Windows.Forms.Label
    Friend WithEvents NUDVorgangEinlesenTagePrüfen As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents lblBPVPOSelFeld_WSHOPID As System.Windows.Forms.Label
    Friend WithEvents cmbBPVPOSelFeld_WSHOPID As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents LblSelFelder As System.Windows.Forms.Label
End Class
