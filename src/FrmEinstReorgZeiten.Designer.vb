<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgZeiten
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.LblSYNCZEIT_ADRESSEN_LTZERFOLG = New System.Windows.Forms.Label()
        Me.LblSYNCZEIT_ARTIKLAGER_LTZERFOLG = New System.Windows.Forms.Label()
        Me.LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG = New System.Windows.Forms.Label()
        Me.LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG = New System.Windows.Forms.Label()
        Me.LblSYNCZEIT_ARTIK_LTZERFOLG = New System.Windows.Forms.Label()
        Me.lblSYNCZEIT_KAT_LTZERFOLG = New System.Windows.Forms.Label()
        Me.LblSYNCZEIT_IndivPreise_LTZERFOLG = New System.Windows.Forms.Label()
        Me.DTPSYNCZEIT_IndivPreise_LTZERFOLG = New System.Windows.Forms.DateTimePicker()
        Me.dtpSYNCZEIT_KAT_LTZERFOLG = New System.Windows.Forms.DateTimePicker()
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG = New System.Windows.Forms.DateTimePicker()
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG = New System.Windows.Forms.DateTimePicker()
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG = New System.Windows.Forms.DateTimePicker()
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG = New System.Windows.Forms.DateTimePicker()
        Me.DTPSYNCZEIT_ADRESSEN_LTZERFOLG = New System.Windows.Forms.DateTimePicker()
        Me.CmdReDoArtikelupload = New System.Windows.Forms.Button()
        Me.ChkReDoArtikelupload = New System.Windows.Forms.CheckBox()
        Me.ChkReDoArtikelkategorienupload = New System.Windows.Forms.CheckBox()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.BGW_TNLoeschen = New System.ComponentModel.BackgroundWorker()
        Me.CmdAbbruch = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBoxBilder = New System.Windows.Forms.GroupBox()
        Me.CmdDeleteThumbnails = New System.Windows.Forms.Button()
        Me.LblDBSync = New System.Windows.Forms.Label()
        Me.CmdDBSync = New System.Windows.Forms.Button()
        Me.GrpBoxReSync = New System.Windows.Forms.GroupBox()
        Me.GrpBoxSynczeiten = New System.Windows.Forms.GroupBox()
        Me.LblSyncZeitBestellungen = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG = New System.Windows.Forms.Label()
        Me.DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG = New System.Windows.Forms.DateTimePicker()
        Me.PanelOben.SuspendLayout()
        Me.GroupBoxBilder.SuspendLayout()
        Me.GrpBoxReSync.SuspendLayout()
        Me.GrpBoxSynczeiten.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(602, 41)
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
        Me.lblHeadline.Size = New System.Drawing.Size(63, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Zeiten"
        '
        'LblSYNCZEIT_ADRESSEN_LTZERFOLG
        '
        Me.LblSYNCZEIT_ADRESSEN_LTZERFOLG.AutoSize = True
        Me.LblSYNCZEIT_ADRESSEN_LTZERFOLG.Location = New System.Drawing.Point(186, 30)
        Me.LblSYNCZEIT_ADRESSEN_LTZERFOLG.Name = "LblSYNCZEIT_ADRESSEN_LTZERFOLG"
        Me.LblSYNCZEIT_ADRESSEN_LTZERFOLG.Size = New System.Drawing.Size(91, 13)
        Me.LblSYNCZEIT_ADRESSEN_LTZERFOLG.TabIndex = 63
        Me.LblSYNCZEIT_ADRESSEN_LTZERFOLG.Text = "Upload: Adressen"
        '
        'LblSYNCZEIT_ARTIKLAGER_LTZERFOLG
        '
        Me.LblSYNCZEIT_ARTIKLAGER_LTZERFOLG.AutoSize = True
        Me.LblSYNCZEIT_ARTIKLAGER_LTZERFOLG.Location = New System.Drawing.Point(186, 84)
        Me.LblSYNCZEIT_ARTIKLAGER_LTZERFOLG.Name = "LblSYNCZEIT_ARTIKLAGER_LTZERFOLG"
        Me.LblSYNCZEIT_ARTIKLAGER_LTZERFOLG.Size = New System.Drawing.Size(66, 13)
        Me.LblSYNCZEIT_ARTIKLAGER_LTZERFOLG.TabIndex = 63
        Me.LblSYNCZEIT_ARTIKLAGER_LTZERFOLG.Text = "Artikel Lager"
        '
        'LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG
        '
        Me.LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.AutoSize = True
        Me.LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Location = New System.Drawing.Point(186, 110)
        Me.LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Name = "LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG"
        Me.LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Size = New System.Drawing.Size(105, 13)
        Me.LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.TabIndex = 63
        Me.LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Text = "Artikel letzter Umsatz"
        '
        'LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG
        '
        Me.LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.AutoSize = True
        Me.LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Location = New System.Drawing.Point(186, 136)
        Me.LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Name = "LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG"
        Me.LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Size = New System.Drawing.Size(135, 13)
        Me.LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.TabIndex = 63
        Me.LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Text = "Änderungen an Vorgängen"
        '
        'LblSYNCZEIT_ARTIK_LTZERFOLG
        '
        Me.LblSYNCZEIT_ARTIK_LTZERFOLG.AutoSize = True
        Me.LblSYNCZEIT_ARTIK_LTZERFOLG.Location = New System.Drawing.Point(186, 162)
        Me.LblSYNCZEIT_ARTIK_LTZERFOLG.Name = "LblSYNCZEIT_ARTIK_LTZERFOLG"
        Me.LblSYNCZEIT_ARTIK_LTZERFOLG.Size = New System.Drawing.Size(36, 13)
        Me.LblSYNCZEIT_ARTIK_LTZERFOLG.TabIndex = 63
        Me.LblSYNCZEIT_ARTIK_LTZERFOLG.Text = "Artikel"
        '
        'lblSYNCZEIT_KAT_LTZERFOLG
        '
        Me.lblSYNCZEIT_KAT_LTZERFOLG.AutoSize = True
        Me.lblSYNCZEIT_KAT_LTZERFOLG.Location = New System.Drawing.Point(186, 188)
        Me.lblSYNCZEIT_KAT_LTZERFOLG.Name = "lblSYNCZEIT_KAT_LTZERFOLG"
        Me.lblSYNCZEIT_KAT_LTZERFOLG.Size = New System.Drawing.Size(86, 13)
        Me.lblSYNCZEIT_KAT_LTZERFOLG.TabIndex = 63
        Me.lblSYNCZEIT_KAT_LTZERFOLG.Text = "Artikelkategorien"
        '
        'LblSYNCZEIT_IndivPreise_LTZERFOLG
        '
        Me.LblSYNCZEIT_IndivPreise_LTZERFOLG.AutoSize = True
        Me.LblSYNCZEIT_IndivPreise_LTZERFOLG.Location = New System.Drawing.Point(186, 214)
        Me.LblSYNCZEIT_IndivPreise_LTZERFOLG.Name = "LblSYNCZEIT_IndivPreise_LTZERFOLG"
        Me.LblSYNCZEIT_IndivPreise_LTZERFOLG.Size = New System.Drawing.Size(128, 13)
        Me.LblSYNCZEIT_IndivPreise_LTZERFOLG.TabIndex = 63
        Me.LblSYNCZEIT_IndivPreise_LTZERFOLG.Text = "Kundenindividuelle Preise"
        '
        'DTPSYNCZEIT_IndivPreise_LTZERFOLG
        '
        Me.DTPSYNCZEIT_IndivPreise_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.DTPSYNCZEIT_IndivPreise_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPSYNCZEIT_IndivPreise_LTZERFOLG.Location = New System.Drawing.Point(20, 208)
        Me.DTPSYNCZEIT_IndivPreise_LTZERFOLG.Name = "DTPSYNCZEIT_IndivPreise_LTZERFOLG"
        Me.DTPSYNCZEIT_IndivPreise_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.DTPSYNCZEIT_IndivPreise_LTZERFOLG.TabIndex = 57
        '
        'dtpSYNCZEIT_KAT_LTZERFOLG
        '
        Me.dtpSYNCZEIT_KAT_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.dtpSYNCZEIT_KAT_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSYNCZEIT_KAT_LTZERFOLG.Location = New System.Drawing.Point(20, 182)
        Me.dtpSYNCZEIT_KAT_LTZERFOLG.Name = "dtpSYNCZEIT_KAT_LTZERFOLG"
        Me.dtpSYNCZEIT_KAT_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.dtpSYNCZEIT_KAT_LTZERFOLG.TabIndex = 57
        '
        'dtpSYNCZEIT_ARTIK_LTZERFOLG
        '
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.Location = New System.Drawing.Point(20, 156)
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.Name = "dtpSYNCZEIT_ARTIK_LTZERFOLG"
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.TabIndex = 55
        '
        'dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG
        '
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Location = New System.Drawing.Point(20, 130)
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Name = "dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG"
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.TabIndex = 53
        '
        'dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG
        '
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Location = New System.Drawing.Point(20, 104)
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Name = "dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG"
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.TabIndex = 51
        '
        'DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG
        '
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.Location = New System.Drawing.Point(20, 78)
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.Name = "DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG"
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.TabIndex = 49
        '
        'DTPSYNCZEIT_ADRESSEN_LTZERFOLG
        '
        Me.DTPSYNCZEIT_ADRESSEN_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.DTPSYNCZEIT_ADRESSEN_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPSYNCZEIT_ADRESSEN_LTZERFOLG.Location = New System.Drawing.Point(20, 24)
        Me.DTPSYNCZEIT_ADRESSEN_LTZERFOLG.Name = "DTPSYNCZEIT_ADRESSEN_LTZERFOLG"
        Me.DTPSYNCZEIT_ADRESSEN_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.DTPSYNCZEIT_ADRESSEN_LTZERFOLG.TabIndex = 45
        '
        'CmdReDoArtikelupload
        '
        Me.CmdReDoArtikelupload.Location = New System.Drawing.Point(16, 24)
        Me.CmdReDoArtikelupload.Name = "CmdReDoArtikelupload"
        Me.CmdReDoArtikelupload.Size = New System.Drawing.Size(88, 22)
        Me.CmdReDoArtikelupload.TabIndex = 8
        Me.CmdReDoArtikelupload.Text = "Artikel"
        Me.CmdReDoArtikelupload.UseVisualStyleBackColor = True
        '
        'ChkReDoArtikelupload
        '
        Me.ChkReDoArtikelupload.AutoSize = True
        Me.ChkReDoArtikelupload.Location = New System.Drawing.Point(110, 27)
        Me.ChkReDoArtikelupload.Name = "ChkReDoArtikelupload"
        Me.ChkReDoArtikelupload.Size = New System.Drawing.Size(55, 17)
        Me.ChkReDoArtikelupload.TabIndex = 7
        Me.ChkReDoArtikelupload.Text = "Artikel"
        Me.ChkReDoArtikelupload.UseVisualStyleBackColor = True
        '
        'ChkReDoArtikelkategorienupload
        '
        Me.ChkReDoArtikelkategorienupload.AutoSize = True
        Me.ChkReDoArtikelkategorienupload.Location = New System.Drawing.Point(28, 52)
        Me.ChkReDoArtikelkategorienupload.Name = "ChkReDoArtikelkategorienupload"
        Me.ChkReDoArtikelkategorienupload.Size = New System.Drawing.Size(105, 17)
        Me.ChkReDoArtikelkategorienupload.TabIndex = 6
        Me.ChkReDoArtikelkategorienupload.Text = "Artikelkategorien"
        Me.ChkReDoArtikelkategorienupload.UseVisualStyleBackColor = True
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(18, 529)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(458, 26)
        Me.PBarFortschritt.TabIndex = 13
        Me.PBarFortschritt.Visible = False
        '
        'BGW_TNLoeschen
        '
        Me.BGW_TNLoeschen.WorkerReportsProgress = True
        Me.BGW_TNLoeschen.WorkerSupportsCancellation = True
        '
        'CmdAbbruch
        '
        Me.CmdAbbruch.Image = My.Resources.abbruch_klein
        Me.CmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAbbruch.Location = New System.Drawing.Point(501, 530)
        Me.CmdAbbruch.Name = "CmdAbbruch"
        Me.CmdAbbruch.Size = New System.Drawing.Size(75, 25)
        Me.CmdAbbruch.TabIndex = 15
        Me.CmdAbbruch.Text = "Abbruch"
        Me.CmdAbbruch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdAbbruch.UseVisualStyleBackColor = True
        Me.CmdAbbruch.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(148, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(394, 32)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Alle Thumbnailbilder im Shop löschen - werden dann automatisch von OXID neu aufgebaut (genaue Erklärung beim Klicken!)"
        '
        'GroupBoxBilder
        '
        Me.GroupBoxBilder.Controls.Add(Me.CmdDeleteThumbnails)
        Me.GroupBoxBilder.Controls.Add(Me.Label3)
        Me.GroupBoxBilder.Location = New System.Drawing.Point(18, 453)
        Me.GroupBoxBilder.Name = "GroupBoxBilder"
        Me.GroupBoxBilder.Size = New System.Drawing.Size(558, 60)
        Me.GroupBoxBilder.TabIndex = 16
        Me.GroupBoxBilder.TabStop = False
        Me.GroupBoxBilder.Text = "Bilder"
        '
        'CmdDeleteThumbnails
        '
        Me.CmdDeleteThumbnails.Location = New System.Drawing.Point(14, 19)
        Me.CmdDeleteThumbnails.Name = "CmdDeleteThumbnails"
        Me.CmdDeleteThumbnails.Size = New System.Drawing.Size(128, 23)
        Me.CmdDeleteThumbnails.TabIndex = 14
        Me.CmdDeleteThumbnails.Text = "TN löschen"
        Me.CmdDeleteThumbnails.UseVisualStyleBackColor = True
        '
        'LblDBSync
        '
        Me.LblDBSync.AutoSize = True
        Me.LblDBSync.Location = New System.Drawing.Point(166, 429)
        Me.LblDBSync.Name = "LblDBSync"
        Me.LblDBSync.Size = New System.Drawing.Size(364, 13)
        Me.LblDBSync.TabIndex = 17
        Me.LblDBSync.Text = "vor dem nächsten Abgleich muss ein Datenbank-Sync durchgeführt werden"
        '
        'CmdDBSync
        '
        Me.CmdDBSync.Location = New System.Drawing.Point(32, 424)
        Me.CmdDBSync.Name = "CmdDBSync"
        Me.CmdDBSync.Size = New System.Drawing.Size(128, 23)
        Me.CmdDBSync.TabIndex = 18
        Me.CmdDBSync.Text = "DBSync veranlassen"
        Me.CmdDBSync.UseVisualStyleBackColor = True
        '
        'GrpBoxReSync
        '
        Me.GrpBoxReSync.Controls.Add(Me.ChkReDoArtikelkategorienupload)
        Me.GrpBoxReSync.Controls.Add(Me.ChkReDoArtikelupload)
        Me.GrpBoxReSync.Controls.Add(Me.CmdReDoArtikelupload)
        Me.GrpBoxReSync.Location = New System.Drawing.Point(16, 333)
        Me.GrpBoxReSync.Name = "GrpBoxReSync"
        Me.GrpBoxReSync.Size = New System.Drawing.Size(558, 85)
        Me.GrpBoxReSync.TabIndex = 19
        Me.GrpBoxReSync.TabStop = False
        Me.GrpBoxReSync.Text = "BP2OXID: nochmals synchronisieren - unabhändig von dem jeweiligen Änderungsdatum"
        '
        'GrpBoxSynczeiten
        '
        Me.GrpBoxSynczeiten.Controls.Add(Me.LblSyncZeitBestellungen)
        Me.GrpBoxSynczeiten.Controls.Add(Me.Label2)
        Me.GrpBoxSynczeiten.Controls.Add(Me.LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.LblSYNCZEIT_ADRESSEN_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.LblSYNCZEIT_IndivPreise_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.LblSYNCZEIT_ARTIKLAGER_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.DTPSYNCZEIT_ADRESSEN_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.LblSYNCZEIT_ARTIK_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.lblSYNCZEIT_KAT_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.dtpSYNCZEIT_ARTIK_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.dtpSYNCZEIT_KAT_LTZERFOLG)
        Me.GrpBoxSynczeiten.Controls.Add(Me.DTPSYNCZEIT_IndivPreise_LTZERFOLG)
        Me.GrpBoxSynczeiten.Location = New System.Drawing.Point(16, 47)
        Me.GrpBoxSynczeiten.Name = "GrpBoxSynczeiten"
        Me.GrpBoxSynczeiten.Size = New System.Drawing.Size(558, 280)
        Me.GrpBoxSynczeiten.TabIndex = 20
        Me.GrpBoxSynczeiten.TabStop = False
        Me.GrpBoxSynczeiten.Text = "Synczeiten"
        '
        'LblSyncZeitBestellungen
        '
        Me.LblSyncZeitBestellungen.Location = New System.Drawing.Point(20, 240)
        Me.LblSyncZeitBestellungen.Name = "LblSyncZeitBestellungen"
        Me.LblSyncZeitBestellungen.Size = New System.Drawing.Size(519, 27)
        Me.LblSyncZeitBestellungen.TabIndex = 65
        Me.LblSyncZeitBestellungen.Text = "Die Synczeiten für Bestellungen können nicht geändert werden - es werden alle Bestellungen geholt, die noch nicht geholt wurden"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(337, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(202, 149)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "Die Automatik von ShopConnect setzt diese Werte. Bitte ändern Sie nur in Ausnahmefällen die Zeiten!"
        '
        'LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG
        '
        Me.LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG.AutoSize = True
        Me.LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG.Location = New System.Drawing.Point(186, 56)
        Me.LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG.Name = "LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG"
        Me.LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG.Size = New System.Drawing.Size(105, 13)
        Me.LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG.TabIndex = 63
        Me.LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG.Text = "Download: Adressen"
        '
        'DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG
        '
        Me.DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG.Location = New System.Drawing.Point(20, 50)
        Me.DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG.Name = "DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG"
        Me.DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG.TabIndex = 45
        '
        'FrmEinstReorgZeiten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(602, 595)
        Me.Controls.Add(Me.GrpBoxSynczeiten)
        Me.Controls.Add(Me.GrpBoxReSync)
        Me.Controls.Add(Me.CmdDBSync)
        Me.Controls.Add(Me.LblDBSync)
        Me.Controls.Add(Me.GroupBoxBilder)
        Me.Controls.Add(Me.CmdAbbruch)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgZeiten"
        Me.Text = "Zeiten"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.GroupBoxBilder.ResumeLayout(False)
        Me.GrpBoxReSync.ResumeLayout(False)
        Me.GrpBoxReSync.PerformLayout()
        Me.GrpBoxSynczeiten.ResumeLayout(False)
        Me.GrpBoxSynczeiten.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents dtpSYNCZEIT_KAT_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpSYNCZEIT_ARTIK_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPSYNCZEIT_ADRESSEN_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents PBarFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents BGW_TNLoeschen As System.ComponentModel.BackgroundWorker
    Friend WithEvents LblSYNCZEIT_ADRESSEN_LTZERFOLG As System.Windows.Forms.Label
    Friend WithEvents LblSYNCZEIT_ARTIKLAGER_LTZERFOLG As System.Windows.Forms.Label
    Friend WithEvents LblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG As System.Windows.Forms.Label
    Friend WithEvents LblSYNCZEIT_ARTIKVORGANG_LTZERFOLG As System.Windows.Forms.Label
    Friend WithEvents LblSYNCZEIT_ARTIK_LTZERFOLG As System.Windows.Forms.Label
    Friend WithEvents lblSYNCZEIT_KAT_LTZERFOLG As System.Windows.Forms.Label
    Friend WithEvents LblSYNCZEIT_IndivPreise_LTZERFOLG As System.Windows.Forms.Label
    Friend WithEvents DTPSYNCZEIT_IndivPreise_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents CmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxBilder As System.Windows.Forms.GroupBox
    Friend WithEvents CmdDeleteThumbnails As System.Windows.Forms.Button
    Friend WithEvents LblDBSync As System.Windows.Forms.Label
    Friend WithEvents CmdDBSync As System.Windows.Forms.Button
    Friend WithEvents CmdReDoArtikelupload As System.Windows.Forms.Button
    Friend WithEvents ChkReDoArtikelupload As System.Windows.Forms.CheckBox
    Friend WithEvents ChkReDoArtikelkategorienupload As System.Windows.Forms.CheckBox
    Friend WithEvents GrpBoxReSync As System.Windows.Forms.GroupBox
    Friend WithEvents GrpBoxSynczeiten As System.Windows.Forms.GroupBox
    Friend WithEvents LblSyncZeitBestellungen As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LblSYNCZEIT_ADRESSENDOWN_LTZERFOLG As System.Windows.Forms.Label
    Friend WithEvents DTPSYNCZEIT_ADRESSENDOWN_LTZERFOLG As System.Windows.Forms.DateTimePicker
End Class
