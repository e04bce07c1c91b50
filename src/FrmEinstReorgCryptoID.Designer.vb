<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgCryptoID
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
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.LblSchritt1 = New System.Windows.Forms.Label()
        Me.LblSchritt2 = New System.Windows.Forms.Label()
        Me.TxtZielordner = New System.Windows.Forms.TextBox()
        Me.CmdSchritt1 = New System.Windows.Forms.Button()
        Me.TxtAblauf = New System.Windows.Forms.TextBox()
        Me.CmdSchritt2 = New System.Windows.Forms.Button()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmdZielordner = New System.Windows.Forms.Button()
        Me.CmdZielordnerOeffnen = New System.Windows.Forms.Button()
        Me.LblSchritt3a = New System.Windows.Forms.Label()
        Me.CmdZielordnerOeffnen2 = New System.Windows.Forms.Button()
        Me.LblSchritt4 = New System.Windows.Forms.Label()
        Me.CmdSchritt4 = New System.Windows.Forms.Button()
        Me.LblSchritt5 = New System.Windows.Forms.Label()
        Me.CmdSchritt5 = New System.Windows.Forms.Button()
        Me.LblSchritt3 = New System.Windows.Forms.Label()
        Me.CmdSchritt3 = New System.Windows.Forms.Button()
        Me.LblSchritt6 = New System.Windows.Forms.Label()
        Me.CmdSchritt6 = New System.Windows.Forms.Button()
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(1072, 41)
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
        Me.lblHeadline.Size = New System.Drawing.Size(261, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Crypto ID's im Shop anpassen"
        '
        'LblSchritt1
        '
        Me.LblSchritt1.AutoSize = True
        Me.LblSchritt1.Location = New System.Drawing.Point(12, 119)
        Me.LblSchritt1.Name = "LblSchritt1"
        Me.LblSchritt1.Size = New System.Drawing.Size(185, 13)
        Me.LblSchritt1.TabIndex = 1
        Me.LblSchritt1.Text = "Kategorien, die im büro+ bekannt sind"
        '
        'LblSchritt2
        '
        Me.LblSchritt2.AutoSize = True
        Me.LblSchritt2.Location = New System.Drawing.Point(13, 150)
        Me.LblSchritt2.Name = "LblSchritt2"
        Me.LblSchritt2.Size = New System.Drawing.Size(163, 13)
        Me.LblSchritt2.TabIndex = 2
        Me.LblSchritt2.Text = "Artikel, die im büro+ bekannt sind"
        '
        'TxtZielordner
        '
        Me.TxtZielordner.Location = New System.Drawing.Point(33, 78)
        Me.TxtZielordner.Name = "TxtZielordner"
        Me.TxtZielordner.ReadOnly = True
        Me.TxtZielordner.Size = New System.Drawing.Size(397, 20)
        Me.TxtZielordner.TabIndex = 3
        Me.TxtZielordner.Tag = "indirekt"
        Me.TxtZielordner.Text = "c:\programdata\"
        '
        'CmdSchritt1
        '
        Me.CmdSchritt1.Location = New System.Drawing.Point(233, 115)
        Me.CmdSchritt1.Name = "CmdSchritt1"
        Me.CmdSchritt1.Size = New System.Drawing.Size(77, 20)
        Me.CmdSchritt1.TabIndex = 4
        Me.CmdSchritt1.Text = "1. Schritt"
        Me.CmdSchritt1.UseVisualStyleBackColor = True
        '
        'TxtAblauf
        '
        Me.TxtAblauf.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtAblauf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtAblauf.Location = New System.Drawing.Point(15, 332)
        Me.TxtAblauf.Multiline = True
        Me.TxtAblauf.Name = "TxtAblauf"
        Me.TxtAblauf.ReadOnly = True
        Me.TxtAblauf.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtAblauf.Size = New System.Drawing.Size(920, 107)
        Me.TxtAblauf.TabIndex = 5
        '
        'CmdSchritt2
        '
        Me.CmdSchritt2.Location = New System.Drawing.Point(233, 143)
        Me.CmdSchritt2.Name = "CmdSchritt2"
        Me.CmdSchritt2.Size = New System.Drawing.Size(77, 20)
        Me.CmdSchritt2.TabIndex = 4
        Me.CmdSchritt2.Text = "2. Schritt"
        Me.CmdSchritt2.UseVisualStyleBackColor = True
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(555, 76)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(325, 22)
        Me.PBarFortschritt.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(208, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Zielordner für generierte SQL Scriptdateien"
        '
        'CmdZielordner
        '
        Me.CmdZielordner.Location = New System.Drawing.Point(436, 78)
        Me.CmdZielordner.Name = "CmdZielordner"
        Me.CmdZielordner.Size = New System.Drawing.Size(30, 20)
        Me.CmdZielordner.TabIndex = 9
        Me.CmdZielordner.Text = "..."
        Me.CmdZielordner.UseVisualStyleBackColor = True
        '
        'CmdZielordnerOeffnen
        '
        Me.CmdZielordnerOeffnen.Image = My.Resources.Resources.folder_star
        Me.CmdZielordnerOeffnen.Location = New System.Drawing.Point(472, 78)
        Me.CmdZielordnerOeffnen.Name = "CmdZielordnerOeffnen"
        Me.CmdZielordnerOeffnen.Size = New System.Drawing.Size(30, 20)
        Me.CmdZielordnerOeffnen.TabIndex = 10
        Me.CmdZielordnerOeffnen.UseVisualStyleBackColor = True
        '
        'LblSchritt3a
        '
        Me.LblSchritt3a.AutoSize = True
        Me.LblSchritt3a.Location = New System.Drawing.Point(116, 210)
        Me.LblSchritt3a.Name = "LblSchritt3a"
        Me.LblSchritt3a.Size = New System.Drawing.Size(246, 13)
        Me.LblSchritt3a.TabIndex = 2
        Me.LblSchritt3a.Text = "3. Schritt: jetzt die SQL Scripte durchlaufen lassen."
        '
        'CmdZielordnerOeffnen2
        '
        Me.CmdZielordnerOeffnen2.Image = My.Resources.Resources.folder_star
        Me.CmdZielordnerOeffnen2.Location = New System.Drawing.Point(368, 206)
        Me.CmdZielordnerOeffnen2.Name = "CmdZielordnerOeffnen2"
        Me.CmdZielordnerOeffnen2.Size = New System.Drawing.Size(30, 20)
        Me.CmdZielordnerOeffnen2.TabIndex = 10
        Me.CmdZielordnerOeffnen2.UseVisualStyleBackColor = True
        '
        'LblSchritt4
        '
        Me.LblSchritt4.AutoSize = True
        Me.LblSchritt4.Location = New System.Drawing.Point(13, 240)
        Me.LblSchritt4.Name = "LblSchritt4"
        Me.LblSchritt4.Size = New System.Drawing.Size(296, 13)
        Me.LblSchritt4.TabIndex = 2
        Me.LblSchritt4.Text = "Kategorien, die nicht geändert wurden mit büro+ gegenprüfen"
        '
        'CmdSchritt4
        '
        Me.CmdSchritt4.Location = New System.Drawing.Point(321, 236)
        Me.CmdSchritt4.Name = "CmdSchritt4"
        Me.CmdSchritt4.Size = New System.Drawing.Size(77, 20)
        Me.CmdSchritt4.TabIndex = 11
        Me.CmdSchritt4.Text = "Schritt 4"
        Me.CmdSchritt4.UseVisualStyleBackColor = True
        '
        'LblSchritt5
        '
        Me.LblSchritt5.AutoSize = True
        Me.LblSchritt5.Location = New System.Drawing.Point(13, 268)
        Me.LblSchritt5.Name = "LblSchritt5"
        Me.LblSchritt5.Size = New System.Drawing.Size(274, 13)
        Me.LblSchritt5.TabIndex = 2
        Me.LblSchritt5.Text = "Artikel, die nicht geändert wurden mit büro+ gegenprüfen"
        '
        'CmdSchritt5
        '
        Me.CmdSchritt5.Location = New System.Drawing.Point(321, 264)
        Me.CmdSchritt5.Name = "CmdSchritt5"
        Me.CmdSchritt5.Size = New System.Drawing.Size(77, 20)
        Me.CmdSchritt5.TabIndex = 11
        Me.CmdSchritt5.Text = "Schritt 5"
        Me.CmdSchritt5.UseVisualStyleBackColor = True
        '
        'LblSchritt3
        '
        Me.LblSchritt3.AutoSize = True
        Me.LblSchritt3.Location = New System.Drawing.Point(13, 173)
        Me.LblSchritt3.Name = "LblSchritt3"
        Me.LblSchritt3.Size = New System.Drawing.Size(178, 13)
        Me.LblSchritt3.TabIndex = 2
        Me.LblSchritt3.Text = "Hersteller, die im büro+ bekannt sind"
        '
        'CmdSchritt3
        '
        Me.CmdSchritt3.Location = New System.Drawing.Point(233, 169)
        Me.CmdSchritt3.Name = "CmdSchritt3"
        Me.CmdSchritt3.Size = New System.Drawing.Size(77, 20)
        Me.CmdSchritt3.TabIndex = 4
        Me.CmdSchritt3.Text = "3. Schritt"
        Me.CmdSchritt3.UseVisualStyleBackColor = True
        '
        'LblSchritt6
        '
        Me.LblSchritt6.AutoSize = True
        Me.LblSchritt6.Location = New System.Drawing.Point(13, 298)
        Me.LblSchritt6.Name = "LblSchritt6"
        Me.LblSchritt6.Size = New System.Drawing.Size(222, 13)
        Me.LblSchritt6.TabIndex = 2
        Me.LblSchritt6.Text = "Hersteller, die nicht geändert wurden auflisten"
        '
        'CmdSchritt6
        '
        Me.CmdSchritt6.Location = New System.Drawing.Point(321, 294)
        Me.CmdSchritt6.Name = "CmdSchritt6"
        Me.CmdSchritt6.Size = New System.Drawing.Size(77, 20)
        Me.CmdSchritt6.TabIndex = 11
        Me.CmdSchritt6.Text = "Schritt 6"
        Me.CmdSchritt6.UseVisualStyleBackColor = True
        '
        'FrmEinstReorgCryptoID
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1072, 507)
        Me.Controls.Add(Me.CmdSchritt6)
        Me.Controls.Add(Me.CmdSchritt5)
        Me.Controls.Add(Me.CmdSchritt4)
        Me.Controls.Add(Me.CmdZielordnerOeffnen2)
        Me.Controls.Add(Me.CmdZielordnerOeffnen)
        Me.Controls.Add(Me.CmdZielordner)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.TxtAblauf)
        Me.Controls.Add(Me.CmdSchritt3)
        Me.Controls.Add(Me.CmdSchritt2)
        Me.Controls.Add(Me.CmdSchritt1)
        Me.Controls.Add(Me.TxtZielordner)
        Me.Controls.Add(Me.LblSchritt3a)
        Me.Controls.Add(Me.LblSchritt6)
        Me.Controls.Add(Me.LblSchritt5)
        Me.Controls.Add(Me.LblSchritt4)
        Me.Controls.Add(Me.LblSchritt3)
        Me.Controls.Add(Me.LblSchritt2)
        Me.Controls.Add(Me.LblSchritt1)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgCryptoID"
        Me.Text = "Allgemeine Einstellungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents LblSchritt1 As System.Windows.Forms.Label
    Friend WithEvents LblSchritt2 As System.Windows.Forms.Label
    Friend WithEvents TxtZielordner As System.Windows.Forms.TextBox
    Friend WithEvents CmdSchritt1 As System.Windows.Forms.Button
    Friend WithEvents TxtAblauf As System.Windows.Forms.TextBox
    Friend WithEvents CmdSchritt2 As System.Windows.Forms.Button
    Friend WithEvents PBarFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmdZielordner As System.Windows.Forms.Button
    Friend WithEvents CmdZielordnerOeffnen As System.Windows.Forms.Button
    Friend WithEvents LblSchritt3a As System.Windows.Forms.Label
    Friend WithEvents CmdZielordnerOeffnen2 As System.Windows.Forms.Button
    Friend WithEvents LblSchritt4 As System.Windows.Forms.Label
    Friend WithEvents CmdSchritt4 As System.Windows.Forms.Button
    Friend WithEvents LblSchritt5 As System.Windows.Forms.Label
    Friend WithEvents CmdSchritt5 As System.Windows.Forms.Button
    Friend WithEvents LblSchritt3 As System.Windows.Forms.Label
    Friend WithEvents CmdSchritt3 As System.Windows.Forms.Button
    Friend WithEvents LblSchritt6 As System.Windows.Forms.Label
    Friend WithEvents CmdSchritt6 As System.Windows.Forms.Button
End Class
