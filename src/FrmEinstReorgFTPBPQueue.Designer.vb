<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgFTPBPQueue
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
        Me.LblHeadline = New System.Windows.Forms.Label()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.LblAnzahl = New System.Windows.Forms.Label()
        Me.CmdAktualisieren = New PureComponents.EntrySet.Controls.Button()
        Me.CmdEintragLoeschen = New PureComponents.EntrySet.Controls.Button()
        Me.CmdAlleLoeschen = New PureComponents.EntrySet.Controls.Button()
        Me.DGVFTPQueue = New PureComponents.EntrySet.Lists.LightGrid()
        Me.LblMedium = New System.Windows.Forms.Label()
        Me.PBarMedium = New System.Windows.Forms.ProgressBar()
        Me.PBoxMedium = New System.Windows.Forms.PictureBox()
        Me.TimerAktualisieren = New System.Windows.Forms.Timer(Me.components)
        Me.PanelOben.SuspendLayout()
        CType(Me.DGVFTPQueue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBoxMedium, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.Controls.Add(Me.LblHeadline)
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Size = New System.Drawing.Size(1000, 41)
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
        Me.LblHeadline.Text = "Warteschlange der Bilder und Dokumente für den Shop (FTP)"
        Me.LblHeadline.Name = "LblHeadline"
        '
        'LblHinweis
        '
        Me.LblHinweis.Location = New System.Drawing.Point(15, 50)
        Me.LblHinweis.Size = New System.Drawing.Size(760, 30)
        Me.LblHinweis.TabIndex = 1
        Me.LblHinweis.Text = "Der Abgleich überträgt diese Einträge im Hintergrund nach Priorität und Zeit per FTP in den Shop; übertragene Einträge verschwinden aus der Liste."
        Me.LblHinweis.Name = "LblHinweis"
        '
        'LblAnzahl
        '
        Me.LblAnzahl.Location = New System.Drawing.Point(15, 85)
        Me.LblAnzahl.Size = New System.Drawing.Size(400, 24)
        Me.LblAnzahl.TabIndex = 2
        Me.LblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAnzahl.Text = ""
        Me.LblAnzahl.Name = "LblAnzahl"
        '
        'CmdAktualisieren
        '
        Me.CmdAktualisieren.Location = New System.Drawing.Point(425, 84)
        Me.CmdAktualisieren.Size = New System.Drawing.Size(110, 26)
        Me.CmdAktualisieren.TabIndex = 3
        Me.CmdAktualisieren.Text = "Aktualisieren"
        Me.CmdAktualisieren.Name = "CmdAktualisieren"
        '
        'CmdEintragLoeschen
        '
        Me.CmdEintragLoeschen.Location = New System.Drawing.Point(545, 84)
        Me.CmdEintragLoeschen.Size = New System.Drawing.Size(150, 26)
        Me.CmdEintragLoeschen.TabIndex = 4
        Me.CmdEintragLoeschen.Text = "Eintrag löschen"
        Me.CmdEintragLoeschen.Name = "CmdEintragLoeschen"
        '
        'CmdAlleLoeschen
        '
        Me.CmdAlleLoeschen.Location = New System.Drawing.Point(705, 84)
        Me.CmdAlleLoeschen.Size = New System.Drawing.Size(150, 26)
        Me.CmdAlleLoeschen.TabIndex = 5
        Me.CmdAlleLoeschen.Text = "Warteschlange leeren"
        Me.CmdAlleLoeschen.Name = "CmdAlleLoeschen"
        '
        'DGVFTPQueue
        '
        Me.DGVFTPQueue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVFTPQueue.Location = New System.Drawing.Point(15, 118)
        Me.DGVFTPQueue.Size = New System.Drawing.Size(760, 420)
        Me.DGVFTPQueue.TabIndex = 6
        Me.DGVFTPQueue.HeaderText = "Einträge"
        Me.DGVFTPQueue.AllowAutomaticColumnResizing = True
        Me.DGVFTPQueue.AllowEditing = False
        Me.DGVFTPQueue.AllowDeleting = False
        Me.DGVFTPQueue.Name = "DGVFTPQueue"
        '
        'LblMedium
        '
        Me.LblMedium.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMedium.Location = New System.Drawing.Point(790, 118)
        Me.LblMedium.Size = New System.Drawing.Size(195, 20)
        Me.LblMedium.TabIndex = 7
        Me.LblMedium.Text = ""
        Me.LblMedium.Name = "LblMedium"
        '
        'PBarMedium
        '
        Me.PBarMedium.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBarMedium.Location = New System.Drawing.Point(790, 140)
        Me.PBarMedium.Size = New System.Drawing.Size(195, 16)
        Me.PBarMedium.TabIndex = 8
        Me.PBarMedium.Name = "PBarMedium"
        '
        'PBoxMedium
        '
        Me.PBoxMedium.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxMedium.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBoxMedium.Location = New System.Drawing.Point(790, 162)
        Me.PBoxMedium.Size = New System.Drawing.Size(195, 195)
        Me.PBoxMedium.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBoxMedium.TabStop = False
        Me.PBoxMedium.Name = "PBoxMedium"
        '
        'TimerAktualisieren
        '
        Me.TimerAktualisieren.Interval = 3000
        '
        'FrmEinstReorgFTPBPQueue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1000, 560)
        Me.Controls.Add(Me.PBoxMedium)
        Me.Controls.Add(Me.PBarMedium)
        Me.Controls.Add(Me.LblMedium)
        Me.Controls.Add(Me.DGVFTPQueue)
        Me.Controls.Add(Me.CmdAlleLoeschen)
        Me.Controls.Add(Me.CmdEintragLoeschen)
        Me.Controls.Add(Me.CmdAktualisieren)
        Me.Controls.Add(Me.LblAnzahl)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgFTPBPQueue"
        Me.Text = "FrmEinstReorgFTPBPQueue"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.DGVFTPQueue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBoxMedium, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
    Friend WithEvents LblAnzahl As System.Windows.Forms.Label
    Friend WithEvents CmdAktualisieren As PureComponents.EntrySet.Controls.Button
    Friend WithEvents CmdEintragLoeschen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents CmdAlleLoeschen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents DGVFTPQueue As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents LblMedium As System.Windows.Forms.Label
    Friend WithEvents PBarMedium As System.Windows.Forms.ProgressBar
    Friend WithEvents PBoxMedium As System.Windows.Forms.PictureBox
    Friend WithEvents TimerAktualisieren As System.Windows.Forms.Timer
End Class
