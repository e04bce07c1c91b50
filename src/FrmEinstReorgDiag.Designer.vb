<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgDiag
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
        Me.CheckBoxMaximaleProtokollierung = New PureComponents.EntrySet.Controls.CheckBox()
        Me.TextDiagnose = New System.Windows.Forms.TextBox()
        Me.CmdAktualisieren = New PureComponents.EntrySet.Controls.Button()
        Me.CmdInsProtokoll = New PureComponents.EntrySet.Controls.Button()
        Me.CmdProtokollordner = New PureComponents.EntrySet.Controls.Button()
        Me.CmdProtokollSenden = New PureComponents.EntrySet.Controls.Button()
        Me.LblErgebnis = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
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
        Me.LblHeadline.Text = "Diagnose"
        Me.LblHeadline.Name = "LblHeadline"
        '
        'CheckBoxMaximaleProtokollierung
        '
        Me.CheckBoxMaximaleProtokollierung.Location = New System.Drawing.Point(15, 55)
        Me.CheckBoxMaximaleProtokollierung.Size = New System.Drawing.Size(600, 20)
        Me.CheckBoxMaximaleProtokollierung.TabIndex = 1
        Me.CheckBoxMaximaleProtokollierung.Text = "maximale Protokollierung (alle Einzelschritte ins Protokoll schreiben)"
        Me.CheckBoxMaximaleProtokollierung.Name = "CheckBoxMaximaleProtokollierung"
        '
        'TextDiagnose
        '
        Me.TextDiagnose.Location = New System.Drawing.Point(15, 85)
        Me.TextDiagnose.Size = New System.Drawing.Size(760, 250)
        Me.TextDiagnose.Multiline = True
        Me.TextDiagnose.ReadOnly = True
        Me.TextDiagnose.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextDiagnose.WordWrap = False
        Me.TextDiagnose.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TextDiagnose.TabIndex = 2
        Me.TextDiagnose.Name = "TextDiagnose"
        '
        'CmdAktualisieren
        '
        Me.CmdAktualisieren.Location = New System.Drawing.Point(15, 345)
        Me.CmdAktualisieren.Size = New System.Drawing.Size(110, 26)
        Me.CmdAktualisieren.TabIndex = 3
        Me.CmdAktualisieren.Text = "Aktualisieren"
        Me.CmdAktualisieren.Name = "CmdAktualisieren"
        '
        'CmdInsProtokoll
        '
        Me.CmdInsProtokoll.Location = New System.Drawing.Point(135, 345)
        Me.CmdInsProtokoll.Size = New System.Drawing.Size(200, 26)
        Me.CmdInsProtokoll.TabIndex = 4
        Me.CmdInsProtokoll.Text = "ins Protokoll schreiben"
        Me.CmdInsProtokoll.Name = "CmdInsProtokoll"
        '
        'CmdProtokollordner
        '
        Me.CmdProtokollordner.Location = New System.Drawing.Point(345, 345)
        Me.CmdProtokollordner.Size = New System.Drawing.Size(170, 26)
        Me.CmdProtokollordner.TabIndex = 5
        Me.CmdProtokollordner.Text = "Protokollordner öffnen"
        Me.CmdProtokollordner.Name = "CmdProtokollordner"
        '
        'CmdProtokollSenden
        '
        Me.CmdProtokollSenden.Location = New System.Drawing.Point(525, 345)
        Me.CmdProtokollSenden.Size = New System.Drawing.Size(200, 26)
        Me.CmdProtokollSenden.TabIndex = 6
        Me.CmdProtokollSenden.Text = "Protokoll per E-Mail senden"
        Me.CmdProtokollSenden.Name = "CmdProtokollSenden"
        '
        'LblErgebnis
        '
        Me.LblErgebnis.Location = New System.Drawing.Point(15, 380)
        Me.LblErgebnis.Size = New System.Drawing.Size(760, 24)
        Me.LblErgebnis.TabIndex = 7
        Me.LblErgebnis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblErgebnis.Text = ""
        Me.LblErgebnis.Name = "LblErgebnis"
        '
        'FrmEinstReorgDiag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.LblErgebnis)
        Me.Controls.Add(Me.CmdProtokollSenden)
        Me.Controls.Add(Me.CmdProtokollordner)
        Me.Controls.Add(Me.CmdInsProtokoll)
        Me.Controls.Add(Me.CmdAktualisieren)
        Me.Controls.Add(Me.TextDiagnose)
        Me.Controls.Add(Me.CheckBoxMaximaleProtokollierung)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgDiag"
        Me.Text = "FrmEinstReorgDiag"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents CheckBoxMaximaleProtokollierung As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents TextDiagnose As System.Windows.Forms.TextBox
    Friend WithEvents CmdAktualisieren As PureComponents.EntrySet.Controls.Button
    Friend WithEvents CmdInsProtokoll As PureComponents.EntrySet.Controls.Button
    Friend WithEvents CmdProtokollordner As PureComponents.EntrySet.Controls.Button
    Friend WithEvents CmdProtokollSenden As PureComponents.EntrySet.Controls.Button
    Friend WithEvents LblErgebnis As System.Windows.Forms.Label
End Class
