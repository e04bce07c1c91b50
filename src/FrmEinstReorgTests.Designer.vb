<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEinstReorgTests
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblUeberschrift = New System.Windows.Forms.Label()
        Me.LblKategorienAnlegen = New System.Windows.Forms.Label()
        Me.CmdAnlegen = New System.Windows.Forms.Button()
        Me.CmdKatLöschen = New System.Windows.Forms.Button()
        Me.TxtProtokoll = New System.Windows.Forms.TextBox()
        Me.NudKatAnzahl = New System.Windows.Forms.NumericUpDown()
        Me.Chk2Sprache = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        CType(Me.NudKatAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel1.Controls.Add(Me.LblUeberschrift)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 42)
        Me.Panel1.TabIndex = 0
        '
        'LblUeberschrift
        '
        Me.LblUeberschrift.AutoSize = True
        Me.LblUeberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUeberschrift.ForeColor = System.Drawing.Color.White
        Me.LblUeberschrift.Location = New System.Drawing.Point(52, 9)
        Me.LblUeberschrift.Name = "LblUeberschrift"
        Me.LblUeberschrift.Size = New System.Drawing.Size(55, 24)
        Me.LblUeberschrift.TabIndex = 0
        Me.LblUeberschrift.Text = "Tests"
        '
        'LblKategorienAnlegen
        '
        Me.LblKategorienAnlegen.AutoSize = True
        Me.LblKategorienAnlegen.Location = New System.Drawing.Point(113, 69)
        Me.LblKategorienAnlegen.Name = "LblKategorienAnlegen"
        Me.LblKategorienAnlegen.Size = New System.Drawing.Size(675, 13)
        Me.LblKategorienAnlegen.TabIndex = 1
        Me.LblKategorienAnlegen.Text = "Hauptkategorien anlegen (es werden X Kategorien angelegt (Achtung - jede enthält " &
    "rund 25 Unterkategorien - also nicht mehr als 500 wählen!"
        '
        'CmdAnlegen
        '
        Me.CmdAnlegen.Location = New System.Drawing.Point(26, 147)
        Me.CmdAnlegen.Name = "CmdAnlegen"
        Me.CmdAnlegen.Size = New System.Drawing.Size(115, 23)
        Me.CmdAnlegen.TabIndex = 3
        Me.CmdAnlegen.Text = "jetzt anlegen"
        Me.CmdAnlegen.UseVisualStyleBackColor = True
        '
        'CmdKatLöschen
        '
        Me.CmdKatLöschen.Location = New System.Drawing.Point(185, 147)
        Me.CmdKatLöschen.Name = "CmdKatLöschen"
        Me.CmdKatLöschen.Size = New System.Drawing.Size(115, 23)
        Me.CmdKatLöschen.TabIndex = 3
        Me.CmdKatLöschen.Text = "jetzt löschen"
        Me.CmdKatLöschen.UseVisualStyleBackColor = True
        '
        'TxtProtokoll
        '
        Me.TxtProtokoll.Location = New System.Drawing.Point(26, 197)
        Me.TxtProtokoll.Multiline = True
        Me.TxtProtokoll.Name = "TxtProtokoll"
        Me.TxtProtokoll.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtProtokoll.Size = New System.Drawing.Size(525, 161)
        Me.TxtProtokoll.TabIndex = 5
        Me.TxtProtokoll.Tag = "indirekt"
        '
        'NudKatAnzahl
        '
        Me.NudKatAnzahl.Location = New System.Drawing.Point(45, 66)
        Me.NudKatAnzahl.Name = "NudKatAnzahl"
        Me.NudKatAnzahl.Size = New System.Drawing.Size(62, 20)
        Me.NudKatAnzahl.TabIndex = 6
        Me.NudKatAnzahl.Tag = "indirekt"
        '
        'Chk2Sprache
        '
        Me.Chk2Sprache.AutoSize = True
        Me.Chk2Sprache.Location = New System.Drawing.Point(45, 101)
        Me.Chk2Sprache.Name = "Chk2Sprache"
        Me.Chk2Sprache.Size = New System.Drawing.Size(163, 17)
        Me.Chk2Sprache.TabIndex = 7
        Me.Chk2Sprache.Text = "als 2. Sprache auch englisch"
        Me.Chk2Sprache.UseVisualStyleBackColor = True
        '
        'FrmEinstReorgTests
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Chk2Sprache)
        Me.Controls.Add(Me.NudKatAnzahl)
        Me.Controls.Add(Me.TxtProtokoll)
        Me.Controls.Add(Me.CmdKatLöschen)
        Me.Controls.Add(Me.CmdAnlegen)
        Me.Controls.Add(Me.LblKategorienAnlegen)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FrmEinstReorgTests"
        Me.Text = "Tests"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.NudKatAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents LblUeberschrift As Label
    Friend WithEvents LblKategorienAnlegen As Label
    Friend WithEvents CmdAnlegen As Button
    Friend WithEvents CmdKatLöschen As Button
    Friend WithEvents TxtProtokoll As TextBox
    Friend WithEvents NudKatAnzahl As NumericUpDown
    Friend WithEvents Chk2Sprache As CheckBox
End Class
