<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgBPTabellen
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
        Me.CmdAktualisieren = New PureComponents.EntrySet.Controls.Button()
        Me.LblErgebnis = New System.Windows.Forms.Label()
        Me.DGVBPTabellen = New PureComponents.EntrySet.Lists.LightGrid()
        Me.PanelOben.SuspendLayout()
        CType(Me.DGVBPTabellen, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.LblHeadline.Text = "Die Tabellen der büro+ Datenbank"
        Me.LblHeadline.Name = "LblHeadline"
        '
        'CmdAktualisieren
        '
        Me.CmdAktualisieren.Location = New System.Drawing.Point(15, 52)
        Me.CmdAktualisieren.Size = New System.Drawing.Size(180, 26)
        Me.CmdAktualisieren.TabIndex = 1
        Me.CmdAktualisieren.Text = "Datensätze neu zählen"
        Me.CmdAktualisieren.Name = "CmdAktualisieren"
        '
        'LblErgebnis
        '
        Me.LblErgebnis.Location = New System.Drawing.Point(205, 52)
        Me.LblErgebnis.Size = New System.Drawing.Size(570, 26)
        Me.LblErgebnis.TabIndex = 2
        Me.LblErgebnis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblErgebnis.Text = ""
        Me.LblErgebnis.Name = "LblErgebnis"
        '
        'DGVBPTabellen
        '
        Me.DGVBPTabellen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVBPTabellen.Location = New System.Drawing.Point(15, 86)
        Me.DGVBPTabellen.Size = New System.Drawing.Size(760, 400)
        Me.DGVBPTabellen.TabIndex = 3
        Me.DGVBPTabellen.HeaderText = "büro+ Tabellen"
        Me.DGVBPTabellen.AllowAutomaticColumnResizing = True
        Me.DGVBPTabellen.AllowEditing = False
        Me.DGVBPTabellen.AllowDeleting = False
        Me.DGVBPTabellen.Name = "DGVBPTabellen"
        '
        'FrmEinstReorgBPTabellen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.DGVBPTabellen)
        Me.Controls.Add(Me.LblErgebnis)
        Me.Controls.Add(Me.CmdAktualisieren)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgBPTabellen"
        Me.Text = "FrmEinstReorgBPTabellen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.DGVBPTabellen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents CmdAktualisieren As PureComponents.EntrySet.Controls.Button
    Friend WithEvents LblErgebnis As System.Windows.Forms.Label
    Friend WithEvents DGVBPTabellen As PureComponents.EntrySet.Lists.LightGrid
End Class
