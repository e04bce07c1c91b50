<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgBPSpeedtest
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
        Me.LblAnzahlArtikel = New System.Windows.Forms.Label()
        Me.AnzahlArtikel = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.CmdStart = New PureComponents.EntrySet.Controls.Button()
        Me.DGVErgebnis = New PureComponents.EntrySet.Lists.LightGrid()
        Me.LblErgebnis = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        CType(Me.AnzahlArtikel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVErgebnis, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.LblHeadline.Text = "Wie schnell liefert büro+ die Artikel?"
        Me.LblHeadline.Name = "LblHeadline"
        '
        'LblAnzahlArtikel
        '
        Me.LblAnzahlArtikel.AutoSize = True
        Me.LblAnzahlArtikel.Location = New System.Drawing.Point(15, 57)
        Me.LblAnzahlArtikel.Size = New System.Drawing.Size(150, 13)
        Me.LblAnzahlArtikel.TabIndex = 1
        Me.LblAnzahlArtikel.Text = "höchstens so viele Artikel (0 = alle):"
        Me.LblAnzahlArtikel.Name = "LblAnzahlArtikel"
        '
        'AnzahlArtikel
        '
        Me.AnzahlArtikel.Location = New System.Drawing.Point(220, 54)
        Me.AnzahlArtikel.Size = New System.Drawing.Size(80, 20)
        Me.AnzahlArtikel.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.AnzahlArtikel.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.AnzahlArtikel.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.AnzahlArtikel.TabIndex = 2
        Me.AnzahlArtikel.Name = "AnzahlArtikel"
        '
        'CmdStart
        '
        Me.CmdStart.Location = New System.Drawing.Point(315, 51)
        Me.CmdStart.Size = New System.Drawing.Size(160, 26)
        Me.CmdStart.TabIndex = 3
        Me.CmdStart.Text = "Speedtest starten"
        Me.CmdStart.Name = "CmdStart"
        '
        'DGVErgebnis
        '
        Me.DGVErgebnis.Location = New System.Drawing.Point(15, 86)
        Me.DGVErgebnis.Size = New System.Drawing.Size(760, 140)
        Me.DGVErgebnis.TabIndex = 4
        Me.DGVErgebnis.HeaderText = "Ergebnis"
        Me.DGVErgebnis.AllowAutomaticColumnResizing = True
        Me.DGVErgebnis.AllowEditing = False
        Me.DGVErgebnis.AllowDeleting = False
        Me.DGVErgebnis.Name = "DGVErgebnis"
        '
        'LblErgebnis
        '
        Me.LblErgebnis.Location = New System.Drawing.Point(15, 235)
        Me.LblErgebnis.Size = New System.Drawing.Size(760, 24)
        Me.LblErgebnis.TabIndex = 5
        Me.LblErgebnis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblErgebnis.Text = ""
        Me.LblErgebnis.Name = "LblErgebnis"
        '
        'FrmEinstReorgBPSpeedtest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.LblErgebnis)
        Me.Controls.Add(Me.DGVErgebnis)
        Me.Controls.Add(Me.CmdStart)
        Me.Controls.Add(Me.AnzahlArtikel)
        Me.Controls.Add(Me.LblAnzahlArtikel)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgBPSpeedtest"
        Me.Text = "FrmEinstReorgBPSpeedtest"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.AnzahlArtikel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVErgebnis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents LblAnzahlArtikel As System.Windows.Forms.Label
    Friend WithEvents AnzahlArtikel As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents CmdStart As PureComponents.EntrySet.Controls.Button
    Friend WithEvents DGVErgebnis As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents LblErgebnis As System.Windows.Forms.Label
End Class
