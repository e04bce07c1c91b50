<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgWartung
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
        Me.pBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.CmdKategoriebaumNeuAufbauen = New System.Windows.Forms.Button()
        Me.LblInfo = New System.Windows.Forms.Label()
        Me.grpBoxArt = New System.Windows.Forms.GroupBox()
        Me.cmdArtKorrigieren = New System.Windows.Forms.Button()
        Me.lblArtProbleme = New System.Windows.Forms.Label()
        Me.CmdKat2Shop = New System.Windows.Forms.Button()
        Me.LblKat2Shop = New System.Windows.Forms.Label()
        Me.CmdArt2Shop = New System.Windows.Forms.Button()
        Me.LblArt2Shop = New System.Windows.Forms.Label()
        Me.CmdAttrDoppelt = New System.Windows.Forms.Button()
        Me.LblAttrDoppelt = New System.Windows.Forms.Label()
        Me.CmdUngültigeShopzuweisungArt = New System.Windows.Forms.Button()
        Me.LblUngültigeShopzuweisungArt = New System.Windows.Forms.Label()
        Me.CmdUngültigeShopzuweisungKat = New System.Windows.Forms.Button()
        Me.LblUngültigeShopzuweisungKat = New System.Windows.Forms.Label()
        Me.CmdDoppelteUserID_in_shopconnect = New System.Windows.Forms.Button()
        Me.LblDoppelteUserID_in_shopconnect = New System.Windows.Forms.Label()
        Me.CmdCategoriesOxMapIDCheck = New System.Windows.Forms.Button()
        Me.LblCategoriesOxMapIDCheck = New System.Windows.Forms.Label()
        Me.CmdArticlesOxMapIDCheck = New System.Windows.Forms.Button()
        Me.LblArticlesOxMapIDCheck = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        Me.grpBoxArt.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(867, 41)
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
        Me.lblHeadline.Size = New System.Drawing.Size(98, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Prüfungen"
        '
        'pBarFortschritt
        '
        Me.pBarFortschritt.Location = New System.Drawing.Point(21, 113)
        Me.pBarFortschritt.Name = "pBarFortschritt"
        Me.pBarFortschritt.Size = New System.Drawing.Size(619, 18)
        Me.pBarFortschritt.TabIndex = 14
        '
        'CmdKategoriebaumNeuAufbauen
        '
        Me.CmdKategoriebaumNeuAufbauen.Location = New System.Drawing.Point(22, 147)
        Me.CmdKategoriebaumNeuAufbauen.Name = "CmdKategoriebaumNeuAufbauen"
        Me.CmdKategoriebaumNeuAufbauen.Size = New System.Drawing.Size(279, 30)
        Me.CmdKategoriebaumNeuAufbauen.TabIndex = 0
        Me.CmdKategoriebaumNeuAufbauen.Text = "Kategoriebaum neu aufbauen"
        Me.CmdKategoriebaumNeuAufbauen.UseVisualStyleBackColor = True
        '
        'LblInfo
        '
        Me.LblInfo.AutoSize = True
        Me.LblInfo.Location = New System.Drawing.Point(305, 156)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(34, 13)
        Me.LblInfo.TabIndex = 19
        Me.LblInfo.Text = "Info..."
        Me.LblInfo.Visible = False
        '
        'grpBoxArt
        '
        Me.grpBoxArt.Controls.Add(Me.cmdArtKorrigieren)
        Me.grpBoxArt.Controls.Add(Me.lblArtProbleme)
        Me.grpBoxArt.Location = New System.Drawing.Point(22, 47)
        Me.grpBoxArt.Name = "grpBoxArt"
        Me.grpBoxArt.Size = New System.Drawing.Size(618, 63)
        Me.grpBoxArt.TabIndex = 20
        Me.grpBoxArt.TabStop = False
        Me.grpBoxArt.Text = "ungültige Artikel (Langbeschreibung fehlt)"
        '
        'cmdArtKorrigieren
        '
        Me.cmdArtKorrigieren.Location = New System.Drawing.Point(524, 21)
        Me.cmdArtKorrigieren.Name = "cmdArtKorrigieren"
        Me.cmdArtKorrigieren.Size = New System.Drawing.Size(88, 22)
        Me.cmdArtKorrigieren.TabIndex = 0
        Me.cmdArtKorrigieren.Text = "korrigieren"
        Me.cmdArtKorrigieren.UseVisualStyleBackColor = True
        '
        'lblArtProbleme
        '
        Me.lblArtProbleme.Location = New System.Drawing.Point(6, 26)
        Me.lblArtProbleme.Name = "lblArtProbleme"
        Me.lblArtProbleme.Size = New System.Drawing.Size(507, 20)
        Me.lblArtProbleme.TabIndex = 0
        Me.lblArtProbleme.Text = "Artikel"
        '
        'CmdKat2Shop
        '
        Me.CmdKat2Shop.Location = New System.Drawing.Point(21, 219)
        Me.CmdKat2Shop.Name = "CmdKat2Shop"
        Me.CmdKat2Shop.Size = New System.Drawing.Size(279, 30)
        Me.CmdKat2Shop.TabIndex = 21
        Me.CmdKat2Shop.Text = "Kategorien einem Shop zuweisen..."
        Me.CmdKat2Shop.UseVisualStyleBackColor = True
        '
        'LblKat2Shop
        '
        Me.LblKat2Shop.AutoSize = True
        Me.LblKat2Shop.Location = New System.Drawing.Point(304, 228)
        Me.LblKat2Shop.Name = "LblKat2Shop"
        Me.LblKat2Shop.Size = New System.Drawing.Size(284, 13)
        Me.LblKat2Shop.TabIndex = 22
        Me.LblKat2Shop.Text = "es gibt Kategorien, die keinem Subshop zugewiesen sind..."
        '
        'CmdArt2Shop
        '
        Me.CmdArt2Shop.Location = New System.Drawing.Point(21, 183)
        Me.CmdArt2Shop.Name = "CmdArt2Shop"
        Me.CmdArt2Shop.Size = New System.Drawing.Size(279, 30)
        Me.CmdArt2Shop.TabIndex = 21
        Me.CmdArt2Shop.Text = "Artikel einem Shop zuweisen..."
        Me.CmdArt2Shop.UseVisualStyleBackColor = True
        '
        'LblArt2Shop
        '
        Me.LblArt2Shop.AutoSize = True
        Me.LblArt2Shop.Location = New System.Drawing.Point(304, 192)
        Me.LblArt2Shop.Name = "LblArt2Shop"
        Me.LblArt2Shop.Size = New System.Drawing.Size(262, 13)
        Me.LblArt2Shop.TabIndex = 22
        Me.LblArt2Shop.Text = "es gibt Artikel, die keinem Subshop zugewiesen sind..."
        '
        'CmdAttrDoppelt
        '
        Me.CmdAttrDoppelt.Location = New System.Drawing.Point(21, 255)
        Me.CmdAttrDoppelt.Name = "CmdAttrDoppelt"
        Me.CmdAttrDoppelt.Size = New System.Drawing.Size(279, 30)
        Me.CmdAttrDoppelt.TabIndex = 21
        Me.CmdAttrDoppelt.Text = "doppelte Attribute ?"
        Me.CmdAttrDoppelt.UseVisualStyleBackColor = True
        '
        'LblAttrDoppelt
        '
        Me.LblAttrDoppelt.AutoSize = True
        Me.LblAttrDoppelt.Location = New System.Drawing.Point(304, 264)
        Me.LblAttrDoppelt.Name = "LblAttrDoppelt"
        Me.LblAttrDoppelt.Size = New System.Drawing.Size(227, 13)
        Me.LblAttrDoppelt.TabIndex = 22
        Me.LblAttrDoppelt.Text = "Es gibt Attribute, die es mehrfach identisch gibt"
        '
        'CmdUngültigeShopzuweisungArt
        '
        Me.CmdUngültigeShopzuweisungArt.Location = New System.Drawing.Point(21, 291)
        Me.CmdUngültigeShopzuweisungArt.Name = "CmdUngültigeShopzuweisungArt"
        Me.CmdUngültigeShopzuweisungArt.Size = New System.Drawing.Size(279, 30)
        Me.CmdUngültigeShopzuweisungArt.TabIndex = 23
        Me.CmdUngültigeShopzuweisungArt.Text = "Artikel Shopzuweisung..."
        Me.CmdUngültigeShopzuweisungArt.UseVisualStyleBackColor = True
        '
        'LblUngültigeShopzuweisungArt
        '
        Me.LblUngültigeShopzuweisungArt.AutoSize = True
        Me.LblUngültigeShopzuweisungArt.Location = New System.Drawing.Point(305, 300)
        Me.LblUngültigeShopzuweisungArt.Name = "LblUngültigeShopzuweisungArt"
        Me.LblUngültigeShopzuweisungArt.Size = New System.Drawing.Size(381, 13)
        Me.LblUngültigeShopzuweisungArt.TabIndex = 24
        Me.LblUngültigeShopzuweisungArt.Text = "Es gibt Zuweisungen in der Tabelle  oxarticles2shop, die es nicht geben kann..."
        '
        'CmdUngültigeShopzuweisungKat
        '
        Me.CmdUngültigeShopzuweisungKat.Location = New System.Drawing.Point(21, 327)
        Me.CmdUngültigeShopzuweisungKat.Name = "CmdUngültigeShopzuweisungKat"
        Me.CmdUngültigeShopzuweisungKat.Size = New System.Drawing.Size(279, 30)
        Me.CmdUngültigeShopzuweisungKat.TabIndex = 23
        Me.CmdUngültigeShopzuweisungKat.Text = "Artikelkategorie Shopzuweisung..."
        Me.CmdUngültigeShopzuweisungKat.UseVisualStyleBackColor = True
        '
        'LblUngültigeShopzuweisungKat
        '
        Me.LblUngültigeShopzuweisungKat.AutoSize = True
        Me.LblUngültigeShopzuweisungKat.Location = New System.Drawing.Point(305, 336)
        Me.LblUngültigeShopzuweisungKat.Name = "LblUngültigeShopzuweisungKat"
        Me.LblUngültigeShopzuweisungKat.Size = New System.Drawing.Size(397, 13)
        Me.LblUngültigeShopzuweisungKat.TabIndex = 24
        Me.LblUngültigeShopzuweisungKat.Text = "Es gibt Zuweisungen in der Tabelle  oxcategories2shop, die es nicht geben kann..."
        '
        'CmdDoppelteUserID_in_shopconnect
        '
        Me.CmdDoppelteUserID_in_shopconnect.Location = New System.Drawing.Point(21, 363)
        Me.CmdDoppelteUserID_in_shopconnect.Name = "CmdDoppelteUserID_in_shopconnect"
        Me.CmdDoppelteUserID_in_shopconnect.Size = New System.Drawing.Size(278, 30)
        Me.CmdDoppelteUserID_in_shopconnect.TabIndex = 25
        Me.CmdDoppelteUserID_in_shopconnect.Text = "unnötige Einträge in der SC Tabelle"
        Me.CmdDoppelteUserID_in_shopconnect.UseVisualStyleBackColor = True
        '
        'LblDoppelteUserID_in_shopconnect
        '
        Me.LblDoppelteUserID_in_shopconnect.AutoSize = True
        Me.LblDoppelteUserID_in_shopconnect.Location = New System.Drawing.Point(305, 372)
        Me.LblDoppelteUserID_in_shopconnect.Name = "LblDoppelteUserID_in_shopconnect"
        Me.LblDoppelteUserID_in_shopconnect.Size = New System.Drawing.Size(507, 13)
        Me.LblDoppelteUserID_in_shopconnect.TabIndex = 24
        Me.LblDoppelteUserID_in_shopconnect.Text = "Prüfung läuft: In der Tabelle, in der sich SC merkt, ob ein User schon existiert " &
    "gibt es unnötig viele Einträge"
        '
        'CmdCategoriesOxMapIDCheck
        '
        Me.CmdCategoriesOxMapIDCheck.Location = New System.Drawing.Point(21, 399)
        Me.CmdCategoriesOxMapIDCheck.Name = "CmdCategoriesOxMapIDCheck"
        Me.CmdCategoriesOxMapIDCheck.Size = New System.Drawing.Size(278, 30)
        Me.CmdCategoriesOxMapIDCheck.TabIndex = 26
        Me.CmdCategoriesOxMapIDCheck.Text = "Kategorien - ungültige MapID?"
        Me.CmdCategoriesOxMapIDCheck.UseVisualStyleBackColor = True
        '
        'LblCategoriesOxMapIDCheck
        '
        Me.LblCategoriesOxMapIDCheck.AutoSize = True
        Me.LblCategoriesOxMapIDCheck.Location = New System.Drawing.Point(305, 408)
        Me.LblCategoriesOxMapIDCheck.Name = "LblCategoriesOxMapIDCheck"
        Me.LblCategoriesOxMapIDCheck.Size = New System.Drawing.Size(397, 13)
        Me.LblCategoriesOxMapIDCheck.TabIndex = 24
        Me.LblCategoriesOxMapIDCheck.Text = "Prüfung läuft: Gibt es in der Tabelle OXCATEGORIES falsche OXMAPID Einträge?"
        '
        'CmdArticlesOxMapIDCheck
        '
        Me.CmdArticlesOxMapIDCheck.Location = New System.Drawing.Point(21, 435)
        Me.CmdArticlesOxMapIDCheck.Name = "CmdArticlesOxMapIDCheck"
        Me.CmdArticlesOxMapIDCheck.Size = New System.Drawing.Size(278, 30)
        Me.CmdArticlesOxMapIDCheck.TabIndex = 27
        Me.CmdArticlesOxMapIDCheck.Text = "Artikel - ungültige MapID?"
        Me.CmdArticlesOxMapIDCheck.UseVisualStyleBackColor = True
        '
        'LblArticlesOxMapIDCheck
        '
        Me.LblArticlesOxMapIDCheck.AutoSize = True
        Me.LblArticlesOxMapIDCheck.Location = New System.Drawing.Point(305, 444)
        Me.LblArticlesOxMapIDCheck.Name = "LblArticlesOxMapIDCheck"
        Me.LblArticlesOxMapIDCheck.Size = New System.Drawing.Size(380, 13)
        Me.LblArticlesOxMapIDCheck.TabIndex = 24
        Me.LblArticlesOxMapIDCheck.Text = "Prüfung läuft: Gibt es in der Tabelle OXARTICLES falsche OXMAPID Einträge?"
        '
        'FrmEinstReorgWartung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(867, 550)
        Me.Controls.Add(Me.CmdArticlesOxMapIDCheck)
        Me.Controls.Add(Me.CmdCategoriesOxMapIDCheck)
        Me.Controls.Add(Me.CmdDoppelteUserID_in_shopconnect)
        Me.Controls.Add(Me.LblArticlesOxMapIDCheck)
        Me.Controls.Add(Me.LblCategoriesOxMapIDCheck)
        Me.Controls.Add(Me.LblDoppelteUserID_in_shopconnect)
        Me.Controls.Add(Me.LblUngültigeShopzuweisungKat)
        Me.Controls.Add(Me.LblUngültigeShopzuweisungArt)
        Me.Controls.Add(Me.CmdUngültigeShopzuweisungKat)
        Me.Controls.Add(Me.CmdUngültigeShopzuweisungArt)
        Me.Controls.Add(Me.LblArt2Shop)
        Me.Controls.Add(Me.LblAttrDoppelt)
        Me.Controls.Add(Me.LblKat2Shop)
        Me.Controls.Add(Me.CmdArt2Shop)
        Me.Controls.Add(Me.CmdAttrDoppelt)
        Me.Controls.Add(Me.CmdKat2Shop)
        Me.Controls.Add(Me.grpBoxArt)
        Me.Controls.Add(Me.LblInfo)
        Me.Controls.Add(Me.CmdKategoriebaumNeuAufbauen)
        Me.Controls.Add(Me.pBarFortschritt)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgWartung"
        Me.Text = "Prüfungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.grpBoxArt.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents pBarFortschritt As ProgressBar
    Friend WithEvents CmdKategoriebaumNeuAufbauen As Button
    Friend WithEvents LblInfo As Label
    Friend WithEvents grpBoxArt As GroupBox
    Friend WithEvents cmdArtKorrigieren As Button
    Friend WithEvents lblArtProbleme As Label
    Friend WithEvents CmdKat2Shop As Button
    Friend WithEvents LblKat2Shop As Label
    Friend WithEvents CmdArt2Shop As Button
    Friend WithEvents LblArt2Shop As Label
    Friend WithEvents CmdAttrDoppelt As Button
    Friend WithEvents LblAttrDoppelt As Label
    Friend WithEvents CmdUngültigeShopzuweisungArt As Button
    Friend WithEvents LblUngültigeShopzuweisungArt As Label
    Friend WithEvents CmdUngültigeShopzuweisungKat As Button
    Friend WithEvents LblUngültigeShopzuweisungKat As Label
    Friend WithEvents CmdDoppelteUserID_in_shopconnect As Button
    Friend WithEvents LblDoppelteUserID_in_shopconnect As Label
    Friend WithEvents CmdCategoriesOxMapIDCheck As Button
    Friend WithEvents LblCategoriesOxMapIDCheck As Label
    Friend WithEvents CmdArticlesOxMapIDCheck As Button
    Friend WithEvents LblArticlesOxMapIDCheck As Label
End Class
