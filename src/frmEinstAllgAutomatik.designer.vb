<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgAutomatik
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
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.LblHeadline = New System.Windows.Forms.Label()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.lblIntervallArtikelabgleich = New System.Windows.Forms.Label()
        Me.lblIntervallBestellungabgleich = New System.Windows.Forms.Label()
        Me.lblIntervallDBSyncTage = New System.Windows.Forms.Label()
        Me.lblDBSyncLetzterGueltigerAbgleich = New System.Windows.Forms.Label()
        Me.lblUhrzeitProgrammBeenden = New System.Windows.Forms.Label()
        Me.NUDIntervallArtikelabgleich = New System.Windows.Forms.NumericUpDown()
        Me.NUDIntervallBestellungabgleich = New System.Windows.Forms.NumericUpDown()
        Me.nudIntervallDBSyncTage = New System.Windows.Forms.NumericUpDown()
        Me.ComboUhrzeitProgrammBeenden = New System.Windows.Forms.ComboBox()
        Me.GroupBoxCryptoID = New System.Windows.Forms.GroupBox()
        Me.ChkUseIDCrypto = New System.Windows.Forms.CheckBox()
        Me.CmdIDCryptoGenerieren = New System.Windows.Forms.Button()
        Me.TxtIDCrypto = New System.Windows.Forms.TextBox()
        Me.LblIDCrypto = New System.Windows.Forms.Label()
        Me.chkAutoLogon = New System.Windows.Forms.CheckBox()
        Me.chkAutoStartArtikelabgleich = New System.Windows.Forms.CheckBox()
        Me.chkAutoStartBestellungabgleich = New System.Windows.Forms.CheckBox()
        Me.chkAutoCheckForOnlineupdate = New System.Windows.Forms.CheckBox()
        Me.chkNoSuperVisorNeeded = New System.Windows.Forms.CheckBox()
        Me.chkShopCache_nie_leeren = New System.Windows.Forms.CheckBox()
        Me.LblTestartikel = New System.Windows.Forms.Label()
        Me.TxtTestartikel = New System.Windows.Forms.TextBox()
        Me.PanelOben.SuspendLayout()
        CType(Me.NUDIntervallArtikelabgleich, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDIntervallBestellungabgleich, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudIntervallDBSyncTage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCryptoID.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.LblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(996, 41)
        Me.PanelOben.TabIndex = 87
        '
        'LblHeadline
        '
        Me.LblHeadline.AutoSize = True
        Me.LblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.LblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeadline.ForeColor = System.Drawing.Color.White
        Me.LblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.LblHeadline.Name = "LblHeadline"
        Me.LblHeadline.Size = New System.Drawing.Size(424, 20)
        Me.LblHeadline.TabIndex = 105
        Me.LblHeadline.Text = "Hier sind die Einstellungen für die Automatik zu hinterlegen"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(94, 239)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(422, 8)
        DividerStyle1.Fading = CType(0, PureComponents.EntrySet.Controls.DividerFading)
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 102
        Me.Divider1.TabStop = False
        '
        'lblIntervallArtikelabgleich
        '
        Me.lblIntervallArtikelabgleich.AutoSize = True
        Me.lblIntervallArtikelabgleich.Location = New System.Drawing.Point(91, 51)
        Me.lblIntervallArtikelabgleich.Name = "lblIntervallArtikelabgleich"
        Me.lblIntervallArtikelabgleich.Size = New System.Drawing.Size(168, 13)
        Me.lblIntervallArtikelabgleich.TabIndex = 105
        Me.lblIntervallArtikelabgleich.Text = "Intervall Artikelabgleich in Minuten"
        '
        'lblIntervallBestellungabgleich
        '
        Me.lblIntervallBestellungabgleich.AutoSize = True
        Me.lblIntervallBestellungabgleich.Location = New System.Drawing.Point(91, 77)
        Me.lblIntervallBestellungabgleich.Name = "lblIntervallBestellungabgleich"
        Me.lblIntervallBestellungabgleich.Size = New System.Drawing.Size(188, 13)
        Me.lblIntervallBestellungabgleich.TabIndex = 105
        Me.lblIntervallBestellungabgleich.Text = "Intervall Bestellungabgleich in Minuten"
        '
        'lblIntervallDBSyncTage
        '
        Me.lblIntervallDBSyncTage.AutoSize = True
        Me.lblIntervallDBSyncTage.Location = New System.Drawing.Point(91, 103)
        Me.lblIntervallDBSyncTage.Name = "lblIntervallDBSyncTage"
        Me.lblIntervallDBSyncTage.Size = New System.Drawing.Size(406, 13)
        Me.lblIntervallDBSyncTage.TabIndex = 105
        Me.lblIntervallDBSyncTage.Text = "Alle wieviel Tage soll die komplette Datenbank synchronisiert werden? (0 für nieml" & _
    "als)"
        '
        'lblDBSyncLetzterGueltigerAbgleich
        '
        Me.lblDBSyncLetzterGueltigerAbgleich.AutoSize = True
        Me.lblDBSyncLetzterGueltigerAbgleich.Location = New System.Drawing.Point(91, 126)
        Me.lblDBSyncLetzterGueltigerAbgleich.Name = "lblDBSyncLetzterGueltigerAbgleich"
        Me.lblDBSyncLetzterGueltigerAbgleich.Size = New System.Drawing.Size(191, 13)
        Me.lblDBSyncLetzterGueltigerAbgleich.TabIndex = 105
        Me.lblDBSyncLetzterGueltigerAbgleich.Text = "Der letzte komplette Abgleich war am..."
        '
        'lblUhrzeitProgrammBeenden
        '
        Me.lblUhrzeitProgrammBeenden.Location = New System.Drawing.Point(91, 151)
        Me.lblUhrzeitProgrammBeenden.Name = "lblUhrzeitProgrammBeenden"
        Me.lblUhrzeitProgrammBeenden.Size = New System.Drawing.Size(518, 39)
        Me.lblUhrzeitProgrammBeenden.TabIndex = 105
        Me.lblUhrzeitProgrammBeenden.Text = "Um eine externe Datensicherung zu ermöglichen können Sie hier eine Uhrzeit einste" & _
    "llen, wann das Programm zeitgesteuert beendet wird."
        '
        'NUDIntervallArtikelabgleich
        '
        Me.NUDIntervallArtikelabgleich.Location = New System.Drawing.Point(15, 47)
        Me.NUDIntervallArtikelabgleich.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.NUDIntervallArtikelabgleich.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDIntervallArtikelabgleich.Name = "NUDIntervallArtikelabgleich"
        Me.NUDIntervallArtikelabgleich.Size = New System.Drawing.Size(70, 20)
        Me.NUDIntervallArtikelabgleich.TabIndex = 0
        Me.NUDIntervallArtikelabgleich.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDIntervallArtikelabgleich.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUDIntervallBestellungabgleich
        '
        Me.NUDIntervallBestellungabgleich.Location = New System.Drawing.Point(16, 73)
        Me.NUDIntervallBestellungabgleich.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.NUDIntervallBestellungabgleich.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDIntervallBestellungabgleich.Name = "NUDIntervallBestellungabgleich"
        Me.NUDIntervallBestellungabgleich.Size = New System.Drawing.Size(70, 20)
        Me.NUDIntervallBestellungabgleich.TabIndex = 1
        Me.NUDIntervallBestellungabgleich.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDIntervallBestellungabgleich.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudIntervallDBSyncTage
        '
        Me.nudIntervallDBSyncTage.Location = New System.Drawing.Point(16, 99)
        Me.nudIntervallDBSyncTage.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nudIntervallDBSyncTage.Name = "nudIntervallDBSyncTage"
        Me.nudIntervallDBSyncTage.Size = New System.Drawing.Size(70, 20)
        Me.nudIntervallDBSyncTage.TabIndex = 2
        Me.nudIntervallDBSyncTage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudIntervallDBSyncTage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ComboUhrzeitProgrammBeenden
        '
        Me.ComboUhrzeitProgrammBeenden.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboUhrzeitProgrammBeenden.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboUhrzeitProgrammBeenden.FormattingEnabled = True
        Me.ComboUhrzeitProgrammBeenden.Location = New System.Drawing.Point(16, 151)
        Me.ComboUhrzeitProgrammBeenden.Name = "ComboUhrzeitProgrammBeenden"
        Me.ComboUhrzeitProgrammBeenden.Size = New System.Drawing.Size(70, 21)
        Me.ComboUhrzeitProgrammBeenden.TabIndex = 3
        '
        'GroupBoxCryptoID
        '
        Me.GroupBoxCryptoID.Controls.Add(Me.ChkUseIDCrypto)
        Me.GroupBoxCryptoID.Controls.Add(Me.CmdIDCryptoGenerieren)
        Me.GroupBoxCryptoID.Controls.Add(Me.TxtIDCrypto)
        Me.GroupBoxCryptoID.Controls.Add(Me.LblIDCrypto)
        Me.GroupBoxCryptoID.Location = New System.Drawing.Point(94, 362)
        Me.GroupBoxCryptoID.Name = "GroupBoxCryptoID"
        Me.GroupBoxCryptoID.Size = New System.Drawing.Size(758, 215)
        Me.GroupBoxCryptoID.TabIndex = 106
        Me.GroupBoxCryptoID.TabStop = False
        Me.GroupBoxCryptoID.Text = "Crypto ID"
        '
        'ChkUseIDCrypto
        '
        Me.ChkUseIDCrypto.AutoSize = True
        Me.ChkUseIDCrypto.Location = New System.Drawing.Point(7, 23)
        Me.ChkUseIDCrypto.Name = "ChkUseIDCrypto"
        Me.ChkUseIDCrypto.Size = New System.Drawing.Size(649, 17)
        Me.ChkUseIDCrypto.TabIndex = 2
        Me.ChkUseIDCrypto.Text = "Crypto ID's verwenden anstelle von zufällig erstellten IDs - das ist erheblich sc" & _
    "hneller und benötigt keine WSHOPID Selektionsfelder!"
        Me.ChkUseIDCrypto.UseVisualStyleBackColor = True
        '
        'CmdIDCryptoGenerieren
        '
        Me.CmdIDCryptoGenerieren.Location = New System.Drawing.Point(408, 46)
        Me.CmdIDCryptoGenerieren.Name = "CmdIDCryptoGenerieren"
        Me.CmdIDCryptoGenerieren.Size = New System.Drawing.Size(163, 21)
        Me.CmdIDCryptoGenerieren.TabIndex = 1
        Me.CmdIDCryptoGenerieren.Text = "Crypto-ID neu generieren"
        Me.CmdIDCryptoGenerieren.UseVisualStyleBackColor = True
        '
        'TxtIDCrypto
        '
        Me.TxtIDCrypto.Enabled = False
        Me.TxtIDCrypto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIDCrypto.Location = New System.Drawing.Point(7, 46)
        Me.TxtIDCrypto.Name = "TxtIDCrypto"
        Me.TxtIDCrypto.Size = New System.Drawing.Size(395, 22)
        Me.TxtIDCrypto.TabIndex = 0
        '
        'LblIDCrypto
        '
        Me.LblIDCrypto.BackColor = System.Drawing.Color.LemonChiffon
        Me.LblIDCrypto.Location = New System.Drawing.Point(6, 71)
        Me.LblIDCrypto.Name = "LblIDCrypto"
        Me.LblIDCrypto.Size = New System.Drawing.Size(736, 125)
        Me.LblIDCrypto.TabIndex = 1
        Me.LblIDCrypto.Text = "Die eindeutigen ID's, die der Shop erfordert werden aus den ID's von büro+ gebild" & _
    "et. Damit das funktioniert wird eine kryptische Zahlen- / Buchstabenkombination " & _
    "vor die ID gesetzt."
        '
        'chkAutoLogon
        '
        Me.chkAutoLogon.AutoSize = True
        Me.chkAutoLogon.Location = New System.Drawing.Point(94, 193)
        Me.chkAutoLogon.Name = "chkAutoLogon"
        Me.chkAutoLogon.Size = New System.Drawing.Size(161, 17)
        Me.chkAutoLogon.TabIndex = 107
        Me.chkAutoLogon.Text = "Autologon bei Programmstart"
        Me.chkAutoLogon.UseVisualStyleBackColor = True
        '
        'chkAutoStartArtikelabgleich
        '
        Me.chkAutoStartArtikelabgleich.AutoSize = True
        Me.chkAutoStartArtikelabgleich.Location = New System.Drawing.Point(339, 193)
        Me.chkAutoStartArtikelabgleich.Name = "chkAutoStartArtikelabgleich"
        Me.chkAutoStartArtikelabgleich.Size = New System.Drawing.Size(227, 17)
        Me.chkAutoStartArtikelabgleich.TabIndex = 107
        Me.chkAutoStartArtikelabgleich.Text = "Autostart Artikelabgleich bei Programmstart"
        Me.chkAutoStartArtikelabgleich.UseVisualStyleBackColor = True
        '
        'chkAutoStartBestellungabgleich
        '
        Me.chkAutoStartBestellungabgleich.AutoSize = True
        Me.chkAutoStartBestellungabgleich.Location = New System.Drawing.Point(94, 216)
        Me.chkAutoStartBestellungabgleich.Name = "chkAutoStartBestellungabgleich"
        Me.chkAutoStartBestellungabgleich.Size = New System.Drawing.Size(247, 17)
        Me.chkAutoStartBestellungabgleich.TabIndex = 107
        Me.chkAutoStartBestellungabgleich.Text = "Autostart Bestellungabgleich bei Programmstart"
        Me.chkAutoStartBestellungabgleich.UseVisualStyleBackColor = True
        '
        'chkAutoCheckForOnlineupdate
        '
        Me.chkAutoCheckForOnlineupdate.AutoSize = True
        Me.chkAutoCheckForOnlineupdate.Location = New System.Drawing.Point(339, 216)
        Me.chkAutoCheckForOnlineupdate.Name = "chkAutoCheckForOnlineupdate"
        Me.chkAutoCheckForOnlineupdate.Size = New System.Drawing.Size(213, 17)
        Me.chkAutoCheckForOnlineupdate.TabIndex = 107
        Me.chkAutoCheckForOnlineupdate.Text = "Beim Starten auf Online Updates prüfen"
        Me.chkAutoCheckForOnlineupdate.UseVisualStyleBackColor = True
        '
        'chkNoSuperVisorNeeded
        '
        Me.chkNoSuperVisorNeeded.AutoSize = True
        Me.chkNoSuperVisorNeeded.Location = New System.Drawing.Point(94, 253)
        Me.chkNoSuperVisorNeeded.Name = "chkNoSuperVisorNeeded"
        Me.chkNoSuperVisorNeeded.Size = New System.Drawing.Size(430, 17)
        Me.chkNoSuperVisorNeeded.TabIndex = 107
        Me.chkNoSuperVisorNeeded.Text = "Konfigurationseinstellungen dürfen auch ohne Supervisor Account aufgerufen werden" & _
    ""
        Me.chkNoSuperVisorNeeded.UseVisualStyleBackColor = True
        '
        'chkShopCache_nie_leeren
        '
        Me.chkShopCache_nie_leeren.AutoSize = True
        Me.chkShopCache_nie_leeren.Location = New System.Drawing.Point(94, 276)
        Me.chkShopCache_nie_leeren.Name = "chkShopCache_nie_leeren"
        Me.chkShopCache_nie_leeren.Size = New System.Drawing.Size(212, 17)
        Me.chkShopCache_nie_leeren.TabIndex = 107
        Me.chkShopCache_nie_leeren.Text = "ShopCache niemals automatisch leeren"
        Me.chkShopCache_nie_leeren.UseVisualStyleBackColor = True
        '
        'LblTestartikel
        '
        Me.LblTestartikel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTestartikel.Location = New System.Drawing.Point(12, 305)
        Me.LblTestartikel.Name = "LblTestartikel"
        Me.LblTestartikel.Size = New System.Drawing.Size(840, 54)
        Me.LblTestartikel.TabIndex = 108
        Me.LblTestartikel.Text = "Für Testzwecke: Es werden nur diese Artikelnummern (mit Komma getrennt) in den Sh" & _
    "op synchronisiert - keine anderen Artikel !  (Leer lassen für normalen Betrieb)"
        '
        'TxtTestartikel
        '
        Me.TxtTestartikel.Location = New System.Drawing.Point(94, 328)
        Me.TxtTestartikel.Name = "TxtTestartikel"
        Me.TxtTestartikel.Size = New System.Drawing.Size(742, 20)
        Me.TxtTestartikel.TabIndex = 109
        '
        'FrmEinstAllgAutomatik
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(996, 673)
        Me.Controls.Add(Me.TxtTestartikel)
        Me.Controls.Add(Me.LblTestartikel)
        Me.Controls.Add(Me.chkShopCache_nie_leeren)
        Me.Controls.Add(Me.chkNoSuperVisorNeeded)
        Me.Controls.Add(Me.chkAutoCheckForOnlineupdate)
        Me.Controls.Add(Me.chkAutoStartBestellungabgleich)
        Me.Controls.Add(Me.chkAutoStartArtikelabgleich)
        Me.Controls.Add(Me.chkAutoLogon)
        Me.Controls.Add(Me.GroupBoxCryptoID)
        Me.Controls.Add(Me.ComboUhrzeitProgrammBeenden)
        Me.Controls.Add(Me.nudIntervallDBSyncTage)
        Me.Controls.Add(Me.NUDIntervallBestellungabgleich)
        Me.Controls.Add(Me.NUDIntervallArtikelabgleich)
        Me.Controls.Add(Me.lblUhrzeitProgrammBeenden)
        Me.Controls.Add(Me.lblDBSyncLetzterGueltigerAbgleich)
        Me.Controls.Add(Me.lblIntervallDBSyncTage)
        Me.Controls.Add(Me.lblIntervallBestellungabgleich)
        Me.Controls.Add(Me.lblIntervallArtikelabgleich)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstAllgAutomatik"
        Me.Text = "frmEinstAllgAutomatik"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.NUDIntervallArtikelabgleich, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDIntervallBestellungabgleich, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudIntervallDBSyncTage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCryptoID.ResumeLayout(False)
        Me.GroupBoxCryptoID.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents lblUhrzeitProgrammBeenden As System.Windows.Forms.Label
    Friend WithEvents lblDBSyncLetzterGueltigerAbgleich As System.Windows.Forms.Label
    Friend WithEvents lblIntervallDBSyncTage As System.Windows.Forms.Label
    Friend WithEvents lblIntervallBestellungabgleich As System.Windows.Forms.Label
    Friend WithEvents lblIntervallArtikelabgleich As System.Windows.Forms.Label
    Friend WithEvents ComboUhrzeitProgrammBeenden As System.Windows.Forms.ComboBox
    Friend WithEvents nudIntervallDBSyncTage As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUDIntervallBestellungabgleich As System.Windows.Forms.NumericUpDown
    Friend WithEvents NUDIntervallArtikelabgleich As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBoxCryptoID As System.Windows.Forms.GroupBox
    Friend WithEvents ChkUseIDCrypto As System.Windows.Forms.CheckBox
    Friend WithEvents CmdIDCryptoGenerieren As System.Windows.Forms.Button
    Friend WithEvents TxtIDCrypto As System.Windows.Forms.TextBox
    Friend WithEvents LblIDCrypto As System.Windows.Forms.Label
    Friend WithEvents chkAutoLogon As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoStartArtikelabgleich As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoStartBestellungabgleich As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoCheckForOnlineupdate As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoSuperVisorNeeded As System.Windows.Forms.CheckBox
    Friend WithEvents chkShopCache_nie_leeren As System.Windows.Forms.CheckBox
    Friend WithEvents LblTestartikel As System.Windows.Forms.Label
    Friend WithEvents TxtTestartikel As System.Windows.Forms.TextBox
End Class
