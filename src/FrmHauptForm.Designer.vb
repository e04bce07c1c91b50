<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHauptForm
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
        Me.MenuStripHaupt = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemProgramm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAbgleich = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemStatistik = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemProgrammBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemKonfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEinstellungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemVoraussetzungenPruefen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFragezeichen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHilfedateiAufrufen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemProtokollordnerÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMaximaleProtokollierung = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStripHaupt = New System.Windows.Forms.StatusStrip()
        Me.lblToolStripStatusVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusMandant = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusShop = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusLizenzende = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusUhrzeit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer_Uhrzeit = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStripHaupt.SuspendLayout()
        Me.StatusStripHaupt.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStripHaupt
        '
        Me.MenuStripHaupt.AllowMerge = False
        Me.MenuStripHaupt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemProgramm, Me.ToolStripMenuItemKonfiguration, Me.ToolStripMenuItemFragezeichen})
        Me.MenuStripHaupt.Location = New System.Drawing.Point(0, 0)
        Me.MenuStripHaupt.Name = "MenuStripHaupt"
        Me.MenuStripHaupt.Size = New System.Drawing.Size(1008, 24)
        Me.MenuStripHaupt.TabIndex = 0
        Me.MenuStripHaupt.Text = "MenuStrip1"
        '
        'ToolStripMenuItemProgramm
        '
        Me.ToolStripMenuItemProgramm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAbgleich, Me.ToolStripMenuItemStatistik, Me.ToolStripSeparator1, Me.ToolStripMenuItemProgrammBeenden})
        Me.ToolStripMenuItemProgramm.Name = "ToolStripMenuItemProgramm"
        Me.ToolStripMenuItemProgramm.Size = New System.Drawing.Size(77, 20)
        Me.ToolStripMenuItemProgramm.Text = "&Programm"
        '
        'ToolStripMenuItemAbgleich
        '
        Me.ToolStripMenuItemAbgleich.Image = My.Resources.Resources.arrow_refresh_small
        Me.ToolStripMenuItemAbgleich.Name = "ToolStripMenuItemAbgleich"
        Me.ToolStripMenuItemAbgleich.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemAbgleich.Text = "&Abgleich"
        '
        'ToolStripMenuItemStatistik
        '
        Me.ToolStripMenuItemStatistik.Image = My.Resources.Resources.magnifier
        Me.ToolStripMenuItemStatistik.Name = "ToolStripMenuItemStatistik"
        Me.ToolStripMenuItemStatistik.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemStatistik.Text = "&Statistik"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
        '
        'ToolStripMenuItemProgrammBeenden
        '
        Me.ToolStripMenuItemProgrammBeenden.Image = My.Resources.Resources.Door
        Me.ToolStripMenuItemProgrammBeenden.Name = "ToolStripMenuItemProgrammBeenden"
        Me.ToolStripMenuItemProgrammBeenden.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItemProgrammBeenden.Text = "Programm &beenden"
        '
        'ToolStripMenuItemKonfiguration
        '
        Me.ToolStripMenuItemKonfiguration.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemEinstellungen, Me.ToolStripMenuItemVoraussetzungenPruefen})
        Me.ToolStripMenuItemKonfiguration.Name = "ToolStripMenuItemKonfiguration"
        Me.ToolStripMenuItemKonfiguration.Size = New System.Drawing.Size(93, 20)
        Me.ToolStripMenuItemKonfiguration.Text = "&Konfiguration"
        '
        'ToolStripMenuItemEinstellungen
        '
        Me.ToolStripMenuItemEinstellungen.Image = My.Resources.Resources.wrench
        Me.ToolStripMenuItemEinstellungen.Name = "ToolStripMenuItemEinstellungen"
        Me.ToolStripMenuItemEinstellungen.Size = New System.Drawing.Size(200, 22)
        Me.ToolStripMenuItemEinstellungen.Text = "&Einstellungen"
        '
        'ToolStripMenuItemVoraussetzungenPruefen
        '
        Me.ToolStripMenuItemVoraussetzungenPruefen.Image = My.Resources.Resources.accept
        Me.ToolStripMenuItemVoraussetzungenPruefen.Name = "ToolStripMenuItemVoraussetzungenPruefen"
        Me.ToolStripMenuItemVoraussetzungenPruefen.Size = New System.Drawing.Size(200, 22)
        Me.ToolStripMenuItemVoraussetzungenPruefen.Text = "&Voraussetzungen prüfen"
        '
        'ToolStripMenuItemFragezeichen
        '
        Me.ToolStripMenuItemFragezeichen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemHilfedateiAufrufen, Me.ToolStripMenuItemProtokollordnerÖffnen, Me.ToolStripMenuItemMaximaleProtokollierung})
        Me.ToolStripMenuItemFragezeichen.Name = "ToolStripMenuItemFragezeichen"
        Me.ToolStripMenuItemFragezeichen.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItemFragezeichen.Text = "&?"
        '
        'ToolStripMenuItemHilfedateiAufrufen
        '
        Me.ToolStripMenuItemHilfedateiAufrufen.Image = My.Resources.Resources.help
        Me.ToolStripMenuItemHilfedateiAufrufen.Name = "ToolStripMenuItemHilfedateiAufrufen"
        Me.ToolStripMenuItemHilfedateiAufrufen.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItemHilfedateiAufrufen.Text = "&Hilfedatei aufrufen"
        '
        'ToolStripMenuItemProtokollordnerÖffnen
        '
        Me.ToolStripMenuItemProtokollordnerÖffnen.Image = My.Resources.Resources.folder_star
        Me.ToolStripMenuItemProtokollordnerÖffnen.Name = "ToolStripMenuItemProtokollordnerÖffnen"
        Me.ToolStripMenuItemProtokollordnerÖffnen.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItemProtokollordnerÖffnen.Text = "&Protokollordner öffnen..."
        '
        'ToolStripMenuItemMaximaleProtokollierung
        '
        Me.ToolStripMenuItemMaximaleProtokollierung.CheckOnClick = True
        Me.ToolStripMenuItemMaximaleProtokollierung.Name = "ToolStripMenuItemMaximaleProtokollierung"
        Me.ToolStripMenuItemMaximaleProtokollierung.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItemMaximaleProtokollierung.Text = "maximale Protokollierung"
        '
        'StatusStripHaupt
        '
        Me.StatusStripHaupt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblToolStripStatusVersion, Me.lblToolStripStatusMandant, Me.lblToolStripStatusShop, Me.lblToolStripStatusLizenzende, Me.lblToolStripStatusUhrzeit})
        Me.StatusStripHaupt.Location = New System.Drawing.Point(0, 707)
        Me.StatusStripHaupt.Name = "StatusStripHaupt"
        Me.StatusStripHaupt.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStripHaupt.TabIndex = 1
        Me.StatusStripHaupt.Text = "StatusStrip1"
        '
        'lblToolStripStatusVersion
        '
        Me.lblToolStripStatusVersion.Name = "lblToolStripStatusVersion"
        Me.lblToolStripStatusVersion.Size = New System.Drawing.Size(45, 17)
        Me.lblToolStripStatusVersion.Text = "Version"
        '
        'lblToolStripStatusMandant
        '
        Me.lblToolStripStatusMandant.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblToolStripStatusMandant.Name = "lblToolStripStatusMandant"
        Me.lblToolStripStatusMandant.Size = New System.Drawing.Size(40, 17)
        Me.lblToolStripStatusMandant.Text = "büro+"
        '
        'lblToolStripStatusShop
        '
        Me.lblToolStripStatusShop.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblToolStripStatusShop.Name = "lblToolStripStatusShop"
        Me.lblToolStripStatusShop.Size = New System.Drawing.Size(760, 17)
        Me.lblToolStripStatusShop.Spring = True
        Me.lblToolStripStatusShop.Text = "Shop"
        Me.lblToolStripStatusShop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblToolStripStatusLizenzende
        '
        Me.lblToolStripStatusLizenzende.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblToolStripStatusLizenzende.Name = "lblToolStripStatusLizenzende"
        Me.lblToolStripStatusLizenzende.Size = New System.Drawing.Size(70, 17)
        Me.lblToolStripStatusLizenzende.Text = ""
        '
        'lblToolStripStatusUhrzeit
        '
        Me.lblToolStripStatusUhrzeit.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblToolStripStatusUhrzeit.Name = "lblToolStripStatusUhrzeit"
        Me.lblToolStripStatusUhrzeit.Size = New System.Drawing.Size(40, 17)
        Me.lblToolStripStatusUhrzeit.Text = "00:00"
        '
        'Timer_Uhrzeit
        '
        Me.Timer_Uhrzeit.Interval = 1000
        '
        'FrmHauptForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(1008, 729)
        Me.Controls.Add(Me.StatusStripHaupt)
        Me.Controls.Add(Me.MenuStripHaupt)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStripHaupt
        Me.Name = "FrmHauptForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ShopConnectOXID"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStripHaupt.ResumeLayout(False)
        Me.MenuStripHaupt.PerformLayout()
        Me.StatusStripHaupt.ResumeLayout(False)
        Me.StatusStripHaupt.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStripHaupt As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemProgramm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAbgleich As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemStatistik As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemProgrammBeenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemKonfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEinstellungen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemVoraussetzungenPruefen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFragezeichen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHilfedateiAufrufen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemProtokollordnerÖffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMaximaleProtokollierung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStripHaupt As System.Windows.Forms.StatusStrip
    Friend WithEvents lblToolStripStatusVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusMandant As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusShop As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusLizenzende As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusUhrzeit As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer_Uhrzeit As System.Windows.Forms.Timer
End Class
