<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncArtikAllgemein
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
        Me.txtBPARTSelFeld_WSHOPID = New System.Windows.Forms.TextBox()
        Me.lblBPARTSelFeld_WSHOPID = New System.Windows.Forms.Label()
        Me.grpBoxBilder = New System.Windows.Forms.GroupBox()
        Me.chkImageAlwaysCheckFTPSize = New System.Windows.Forms.CheckBox()
        Me.chkNoLagerFeldzuweisung = New System.Windows.Forms.CheckBox()
        Me.GrpBoxKundenspezifischePreiseÜbertragen = New System.Windows.Forms.GroupBox()
        Me.chkNoKundenspezifische0EuroPreise = New System.Windows.Forms.CheckBox()
        Me.ChkKundenspezifischePreiseÜbertragen = New System.Windows.Forms.CheckBox()
        Me.ComboBPARTSelFeld_WSHOPID = New System.Windows.Forms.ComboBox()
        Me.PanelOben.SuspendLayout()
        Me.grpBoxBilder.SuspendLayout()
        Me.GrpBoxKundenspezifischePreiseÜbertragen.SuspendLayout()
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
        Me.lblHeadline.Size = New System.Drawing.Size(275, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Allgemeine Artikeleinstellungen"
        '
        'txtBPARTSelFeld_WSHOPID
        '
        Me.txtBPARTSelFeld_WSHOPID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBPARTSelFeld_WSHOPID.Location = New System.Drawing.Point(409, 73)
        Me.txtBPARTSelFeld_WSHOPID.Name = "txtBPARTSelFeld_WSHOPID"
        Me.txtBPARTSelFeld_WSHOPID.Size = New System.Drawing.Size(77, 20)
        Me.txtBPARTSelFeld_WSHOPID.TabIndex = 14
        '
        'lblBPARTSelFeld_WSHOPID
        '
        Me.lblBPARTSelFeld_WSHOPID.AutoSize = True
        Me.lblBPARTSelFeld_WSHOPID.Location = New System.Drawing.Point(13, 56)
        Me.lblBPARTSelFeld_WSHOPID.Name = "lblBPARTSelFeld_WSHOPID"
        Me.lblBPARTSelFeld_WSHOPID.Size = New System.Drawing.Size(239, 13)
        Me.lblBPARTSelFeld_WSHOPID.TabIndex = 17
        Me.lblBPARTSelFeld_WSHOPID.Text = "Selektionsfeld des Artikels, in dem die OXID steht"
        '
        'grpBoxBilder
        '
        Me.grpBoxBilder.Controls.Add(Me.chkImageAlwaysCheckFTPSize)
        Me.grpBoxBilder.Location = New System.Drawing.Point(14, 99)
        Me.grpBoxBilder.Name = "grpBoxBilder"
        Me.grpBoxBilder.Size = New System.Drawing.Size(470, 59)
        Me.grpBoxBilder.TabIndex = 18
        Me.grpBoxBilder.TabStop = False
        Me.grpBoxBilder.Text = "Bilder"
        '
        'chkImageAlwaysCheckFTPSize
        '
        Me.chkImageAlwaysCheckFTPSize.AutoSize = True
        Me.chkImageAlwaysCheckFTPSize.Location = New System.Drawing.Point(29, 27)
        Me.chkImageAlwaysCheckFTPSize.Name = "chkImageAlwaysCheckFTPSize"
        Me.chkImageAlwaysCheckFTPSize.Size = New System.Drawing.Size(389, 17)
        Me.chkImageAlwaysCheckFTPSize.TabIndex = 0
        Me.chkImageAlwaysCheckFTPSize.Text = "vor dem Bildupload IMMER per FTP prüfen, ob das Bild schon vorhanden ist."
        Me.chkImageAlwaysCheckFTPSize.UseVisualStyleBackColor = True
        '
        'chkNoLagerFeldzuweisung
        '
        Me.chkNoLagerFeldzuweisung.AutoSize = True
        Me.chkNoLagerFeldzuweisung.Location = New System.Drawing.Point(43, 279)
        Me.chkNoLagerFeldzuweisung.Name = "chkNoLagerFeldzuweisung"
        Me.chkNoLagerFeldzuweisung.Size = New System.Drawing.Size(287, 17)
        Me.chkNoLagerFeldzuweisung.TabIndex = 1
        Me.chkNoLagerFeldzuweisung.Text = "Keine individuellen Lager für Feldzuweisung einblenden"
        Me.chkNoLagerFeldzuweisung.UseVisualStyleBackColor = True
        '
        'GrpBoxKundenspezifischePreiseÜbertragen
        '
        Me.GrpBoxKundenspezifischePreiseÜbertragen.Controls.Add(Me.chkNoKundenspezifische0EuroPreise)
        Me.GrpBoxKundenspezifischePreiseÜbertragen.Controls.Add(Me.ChkKundenspezifischePreiseÜbertragen)
        Me.GrpBoxKundenspezifischePreiseÜbertragen.Location = New System.Drawing.Point(16, 164)
        Me.GrpBoxKundenspezifischePreiseÜbertragen.Name = "GrpBoxKundenspezifischePreiseÜbertragen"
        Me.GrpBoxKundenspezifischePreiseÜbertragen.Size = New System.Drawing.Size(468, 90)
        Me.GrpBoxKundenspezifischePreiseÜbertragen.TabIndex = 20
        Me.GrpBoxKundenspezifischePreiseÜbertragen.TabStop = False
        Me.GrpBoxKundenspezifischePreiseÜbertragen.Text = "kundenindividuelle Preise"
        '
        'chkNoKundenspezifische0EuroPreise
        '
        Me.chkNoKundenspezifische0EuroPreise.Location = New System.Drawing.Point(47, 42)
        Me.chkNoKundenspezifische0EuroPreise.Name = "chkNoKundenspezifische0EuroPreise"
        Me.chkNoKundenspezifische0EuroPreise.Size = New System.Drawing.Size(415, 33)
        Me.chkNoKundenspezifische0EuroPreise.TabIndex = 1
        Me.chkNoKundenspezifische0EuroPreise.Text = "0,- Euro Preise nicht übertragen. (Wenn beim Kunde versehentlich ein kundenspezifi" &
    "scher Preis mit 0,- Euro hinterlegt ist, dann wird der nicht übertragen.)"
        Me.chkNoKundenspezifische0EuroPreise.UseVisualStyleBackColor = True
        '
        'ChkKundenspezifischePreiseÜbertragen
        '
        Me.ChkKundenspezifischePreiseÜbertragen.AutoSize = True
        Me.ChkKundenspezifischePreiseÜbertragen.Location = New System.Drawing.Point(27, 19)
        Me.ChkKundenspezifischePreiseÜbertragen.Name = "ChkKundenspezifischePreiseÜbertragen"
        Me.ChkKundenspezifischePreiseÜbertragen.Size = New System.Drawing.Size(200, 17)
        Me.ChkKundenspezifischePreiseÜbertragen.TabIndex = 0
        Me.ChkKundenspezifischePreiseÜbertragen.Text = "kundenindividuelle Preise übertragen"
        Me.ChkKundenspezifischePreiseÜbertragen.UseVisualStyleBackColor = True
        '
        'ComboBPARTSelFeld_WSHOPID
        '
        Me.ComboBPARTSelFeld_WSHOPID.FormattingEnabled = True
        Me.ComboBPARTSelFeld_WSHOPID.Location = New System.Drawing.Point(14, 72)
        Me.ComboBPARTSelFeld_WSHOPID.Name = "ComboBPARTSelFeld_WSHOPID"
        Me.ComboBPARTSelFeld_WSHOPID.Size = New System.Drawing.Size(387, 21)
        Me.ComboBPARTSelFeld_WSHOPID.TabIndex = 0
        Me.ComboBPARTSelFeld_WSHOPID.Tag = "indirekt"
        '
        'FrmEinstSyncArtikAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 507)
        Me.Controls.Add(Me.ComboBPARTSelFeld_WSHOPID)
        Me.Controls.Add(Me.GrpBoxKundenspezifischePreiseÜbertragen)
        Me.Controls.Add(Me.chkNoLagerFeldzuweisung)
        Me.Controls.Add(Me.grpBoxBilder)
        Me.Controls.Add(Me.lblBPARTSelFeld_WSHOPID)
        Me.Controls.Add(Me.txtBPARTSelFeld_WSHOPID)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncArtikAllgemein"
        Me.Text = "Allgemeine Artikeleinstellungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.grpBoxBilder.ResumeLayout(False)
        Me.grpBoxBilder.PerformLayout()
        Me.GrpBoxKundenspezifischePreiseÜbertragen.ResumeLayout(False)
        Me.GrpBoxKundenspezifischePreiseÜbertragen.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents txtBPARTSelFeld_WSHOPID As TextBox
    Friend WithEvents lblBPARTSelFeld_WSHOPID As Label
    Friend WithEvents grpBoxBilder As GroupBox
    Friend WithEvents chkImageAlwaysCheckFTPSize As CheckBox
    Friend WithEvents chkNoLagerFeldzuweisung As CheckBox
    Friend WithEvents GrpBoxKundenspezifischePreiseÜbertragen As GroupBox
    Friend WithEvents ChkKundenspezifischePreiseÜbertragen As CheckBox
    Friend WithEvents chkNoKundenspezifische0EuroPreise As CheckBox
    Friend WithEvents ComboBPARTSelFeld_WSHOPID As ComboBox
End Class
