<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgMySql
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
        Me.PanelSQLFreischaltung = New System.Windows.Forms.Panel()
        Me.LblSQLBefehl = New System.Windows.Forms.Label()
        Me.TxtSQLBefehl = New System.Windows.Forms.TextBox()
        Me.CmdAusfuehren = New System.Windows.Forms.Button()
        Me.LblErgebnis = New System.Windows.Forms.Label()
        Me.DGVErgebnis = New System.Windows.Forms.DataGridView()
        Me.PanelOben.SuspendLayout()
        Me.PanelSQLFreischaltung.SuspendLayout()
        CType(Me.DGVErgebnis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(800, 41)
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
        Me.lblHeadline.Size = New System.Drawing.Size(150, 24)
        Me.lblHeadline.TabIndex = 0
        Me.lblHeadline.Text = "MySQL Befehle (OXID Datenbank)"
        '
        'PanelSQLFreischaltung
        '
        Me.PanelSQLFreischaltung.BackColor = System.Drawing.Color.LightPink
        Me.PanelSQLFreischaltung.Controls.Add(Me.LblSQLBefehl)
        Me.PanelSQLFreischaltung.Controls.Add(Me.TxtSQLBefehl)
        Me.PanelSQLFreischaltung.Controls.Add(Me.CmdAusfuehren)
        Me.PanelSQLFreischaltung.Controls.Add(Me.LblErgebnis)
        Me.PanelSQLFreischaltung.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSQLFreischaltung.Location = New System.Drawing.Point(0, 41)
        Me.PanelSQLFreischaltung.Name = "PanelSQLFreischaltung"
        Me.PanelSQLFreischaltung.Size = New System.Drawing.Size(800, 160)
        Me.PanelSQLFreischaltung.TabIndex = 1
        '
        'LblSQLBefehl
        '
        Me.LblSQLBefehl.AutoSize = True
        Me.LblSQLBefehl.Location = New System.Drawing.Point(12, 8)
        Me.LblSQLBefehl.Name = "LblSQLBefehl"
        Me.LblSQLBefehl.Size = New System.Drawing.Size(200, 13)
        Me.LblSQLBefehl.TabIndex = 0
        Me.LblSQLBefehl.Text = "SQL Befehl für die OXID Datenbank (Abfragen jederzeit, Änderungen nur nach Freischaltung):"
        '
        'TxtSQLBefehl
        '
        Me.TxtSQLBefehl.AcceptsReturn = True
        Me.TxtSQLBefehl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSQLBefehl.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSQLBefehl.Location = New System.Drawing.Point(12, 26)
        Me.TxtSQLBefehl.Multiline = True
        Me.TxtSQLBefehl.Name = "TxtSQLBefehl"
        Me.TxtSQLBefehl.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtSQLBefehl.Size = New System.Drawing.Size(660, 100)
        Me.TxtSQLBefehl.TabIndex = 1
        '
        'CmdAusfuehren
        '
        Me.CmdAusfuehren.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdAusfuehren.BackColor = System.Drawing.Color.PeachPuff
        Me.CmdAusfuehren.Location = New System.Drawing.Point(682, 26)
        Me.CmdAusfuehren.Name = "CmdAusfuehren"
        Me.CmdAusfuehren.Size = New System.Drawing.Size(106, 30)
        Me.CmdAusfuehren.TabIndex = 2
        Me.CmdAusfuehren.Text = "Ausführen"
        Me.CmdAusfuehren.UseVisualStyleBackColor = False
        '
        'LblErgebnis
        '
        Me.LblErgebnis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblErgebnis.Location = New System.Drawing.Point(12, 132)
        Me.LblErgebnis.Name = "LblErgebnis"
        Me.LblErgebnis.Size = New System.Drawing.Size(776, 20)
        Me.LblErgebnis.TabIndex = 3
        '
        'DGVErgebnis
        '
        Me.DGVErgebnis.AllowUserToAddRows = False
        Me.DGVErgebnis.AllowUserToDeleteRows = False
        Me.DGVErgebnis.BackgroundColor = System.Drawing.Color.LightSteelBlue
        Me.DGVErgebnis.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVErgebnis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVErgebnis.Location = New System.Drawing.Point(0, 201)
        Me.DGVErgebnis.Name = "DGVErgebnis"
        Me.DGVErgebnis.ReadOnly = True
        Me.DGVErgebnis.Size = New System.Drawing.Size(800, 349)
        Me.DGVErgebnis.TabIndex = 2
        '
        'FrmEinstReorgMySql
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 550)
        Me.Controls.Add(Me.DGVErgebnis)
        Me.Controls.Add(Me.PanelSQLFreischaltung)
        Me.Controls.Add(Me.PanelOben)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmEinstReorgMySql"
        Me.Text = "FrmEinstReorgMySql"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.PanelSQLFreischaltung.ResumeLayout(False)
        Me.PanelSQLFreischaltung.PerformLayout()
        CType(Me.DGVErgebnis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents PanelSQLFreischaltung As System.Windows.Forms.Panel
    Friend WithEvents LblSQLBefehl As System.Windows.Forms.Label
    Friend WithEvents TxtSQLBefehl As System.Windows.Forms.TextBox
    Friend WithEvents CmdAusfuehren As System.Windows.Forms.Button
    Friend WithEvents LblErgebnis As System.Windows.Forms.Label
    Friend WithEvents DGVErgebnis As System.Windows.Forms.DataGridView
End Class
