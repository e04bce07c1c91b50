<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgSW5Migration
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
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.ComboOXUserAlleFelder = New System.Windows.Forms.ComboBox()
        Me.LblOXUserAlleFelder = New System.Windows.Forms.Label()
        Me.CmdOxUserAlleZuweisungenLöschen = New System.Windows.Forms.Button()
        Me.LblOxUserAlleZuweisungenLöschen = New System.Windows.Forms.Label()
        Me.ChkOXUserNur10 = New System.Windows.Forms.CheckBox()
        Me.CmdOXUserZuweisen = New System.Windows.Forms.Button()
        Me.LblFortschritt = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboSW5_ASPSELFELD = New System.Windows.Forms.ComboBox()
        Me.TxtAblauf = New System.Windows.Forms.TextBox()
        Me.LblBPAnspSelFeld_RE = New System.Windows.Forms.Label()
        Me.LblBPAnspSelFeld_Li = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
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
        Me.lblHeadline.Size = New System.Drawing.Size(426, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Migration von Daten aus einem Shopware 5 Shop"
        '
        'pBarFortschritt
        '
        Me.pBarFortschritt.Location = New System.Drawing.Point(19, 384)
        Me.pBarFortschritt.Name = "pBarFortschritt"
        Me.pBarFortschritt.Size = New System.Drawing.Size(619, 18)
        Me.pBarFortschritt.TabIndex = 14
        '
        'LblHinweis
        '
        Me.LblHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHinweis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblHinweis.Location = New System.Drawing.Point(12, 44)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(843, 106)
        Me.LblHinweis.TabIndex = 15
        Me.LblHinweis.Text = "Hinweis"
        '
        'ComboOXUserAlleFelder
        '
        Me.ComboOXUserAlleFelder.FormattingEnabled = True
        Me.ComboOXUserAlleFelder.Location = New System.Drawing.Point(499, 167)
        Me.ComboOXUserAlleFelder.Name = "ComboOXUserAlleFelder"
        Me.ComboOXUserAlleFelder.Size = New System.Drawing.Size(290, 21)
        Me.ComboOXUserAlleFelder.Sorted = True
        Me.ComboOXUserAlleFelder.TabIndex = 16
        '
        'LblOXUserAlleFelder
        '
        Me.LblOXUserAlleFelder.AutoSize = True
        Me.LblOXUserAlleFelder.Location = New System.Drawing.Point(19, 170)
        Me.LblOXUserAlleFelder.Name = "LblOXUserAlleFelder"
        Me.LblOXUserAlleFelder.Size = New System.Drawing.Size(474, 13)
        Me.LblOXUserAlleFelder.TabIndex = 17
        Me.LblOXUserAlleFelder.Text = "in welchem Feld der Tabelle  OXUSER steht die bisherige UserID aus der Shopware 5" &
    " Datenbank?"
        '
        'CmdOxUserAlleZuweisungenLöschen
        '
        Me.CmdOxUserAlleZuweisungenLöschen.Location = New System.Drawing.Point(19, 302)
        Me.CmdOxUserAlleZuweisungenLöschen.Name = "CmdOxUserAlleZuweisungenLöschen"
        Me.CmdOxUserAlleZuweisungenLöschen.Size = New System.Drawing.Size(218, 44)
        Me.CmdOxUserAlleZuweisungenLöschen.TabIndex = 18
        Me.CmdOxUserAlleZuweisungenLöschen.Text = "alle bisherigen Zuweisungen löschen"
        Me.CmdOxUserAlleZuweisungenLöschen.UseVisualStyleBackColor = True
        '
        'LblOxUserAlleZuweisungenLöschen
        '
        Me.LblOxUserAlleZuweisungenLöschen.AutoSize = True
        Me.LblOxUserAlleZuweisungenLöschen.Location = New System.Drawing.Point(32, 349)
        Me.LblOxUserAlleZuweisungenLöschen.Name = "LblOxUserAlleZuweisungenLöschen"
        Me.LblOxUserAlleZuweisungenLöschen.Size = New System.Drawing.Size(191, 13)
        Me.LblOxUserAlleZuweisungenLöschen.TabIndex = 19
        Me.LblOxUserAlleZuweisungenLöschen.Text = "Für Testzwecke kann das nützlich sein"
        '
        'ChkOXUserNur10
        '
        Me.ChkOXUserNur10.AutoSize = True
        Me.ChkOXUserNur10.Location = New System.Drawing.Point(320, 285)
        Me.ChkOXUserNur10.Name = "ChkOXUserNur10"
        Me.ChkOXUserNur10.Size = New System.Drawing.Size(225, 17)
        Me.ChkOXUserNur10.TabIndex = 20
        Me.ChkOXUserNur10.Text = "Für Testzwecke nur 10 Datensätze prüfen"
        Me.ChkOXUserNur10.UseVisualStyleBackColor = True
        '
        'CmdOXUserZuweisen
        '
        Me.CmdOXUserZuweisen.Location = New System.Drawing.Point(320, 308)
        Me.CmdOXUserZuweisen.Name = "CmdOXUserZuweisen"
        Me.CmdOXUserZuweisen.Size = New System.Drawing.Size(218, 44)
        Me.CmdOXUserZuweisen.TabIndex = 18
        Me.CmdOXUserZuweisen.Text = "alle nicht zugewiesenen Ansprechpartner zuweisen"
        Me.CmdOXUserZuweisen.UseVisualStyleBackColor = True
        '
        'LblFortschritt
        '
        Me.LblFortschritt.AutoSize = True
        Me.LblFortschritt.Location = New System.Drawing.Point(16, 368)
        Me.LblFortschritt.Name = "LblFortschritt"
        Me.LblFortschritt.Size = New System.Drawing.Size(53, 13)
        Me.LblFortschritt.TabIndex = 21
        Me.LblFortschritt.Text = "Fortschritt"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 197)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(422, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "in welchem Feld der büro+ Tabelle ANSPRECHPARTNER steht die Shopware User-ID?"
        '
        'ComboSW5_ASPSELFELD
        '
        Me.ComboSW5_ASPSELFELD.FormattingEnabled = True
        Me.ComboSW5_ASPSELFELD.Location = New System.Drawing.Point(499, 194)
        Me.ComboSW5_ASPSELFELD.Name = "ComboSW5_ASPSELFELD"
        Me.ComboSW5_ASPSELFELD.Size = New System.Drawing.Size(290, 21)
        Me.ComboSW5_ASPSELFELD.TabIndex = 23
        '
        'TxtAblauf
        '
        Me.TxtAblauf.Location = New System.Drawing.Point(19, 408)
        Me.TxtAblauf.Multiline = True
        Me.TxtAblauf.Name = "TxtAblauf"
        Me.TxtAblauf.Size = New System.Drawing.Size(519, 127)
        Me.TxtAblauf.TabIndex = 24
        Me.TxtAblauf.Visible = False
        '
        'LblBPAnspSelFeld_RE
        '
        Me.LblBPAnspSelFeld_RE.AutoSize = True
        Me.LblBPAnspSelFeld_RE.Location = New System.Drawing.Point(19, 223)
        Me.LblBPAnspSelFeld_RE.Name = "LblBPAnspSelFeld_RE"
        Me.LblBPAnspSelFeld_RE.Size = New System.Drawing.Size(115, 13)
        Me.LblBPAnspSelFeld_RE.TabIndex = 25
        Me.LblBPAnspSelFeld_RE.Text = "LblBPAnspSelFeld_RE"
        '
        'LblBPAnspSelFeld_Li
        '
        Me.LblBPAnspSelFeld_Li.AutoSize = True
        Me.LblBPAnspSelFeld_Li.Location = New System.Drawing.Point(19, 246)
        Me.LblBPAnspSelFeld_Li.Name = "LblBPAnspSelFeld_Li"
        Me.LblBPAnspSelFeld_Li.Size = New System.Drawing.Size(108, 13)
        Me.LblBPAnspSelFeld_Li.TabIndex = 25
        Me.LblBPAnspSelFeld_Li.Text = "LblBPAnspSelFeld_Li"
        '
        'FrmEinstReorgSW5Migration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(867, 550)
        Me.Controls.Add(Me.LblBPAnspSelFeld_Li)
        Me.Controls.Add(Me.LblBPAnspSelFeld_RE)
        Me.Controls.Add(Me.TxtAblauf)
        Me.Controls.Add(Me.ComboSW5_ASPSELFELD)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblFortschritt)
        Me.Controls.Add(Me.ChkOXUserNur10)
        Me.Controls.Add(Me.LblOxUserAlleZuweisungenLöschen)
        Me.Controls.Add(Me.CmdOXUserZuweisen)
        Me.Controls.Add(Me.CmdOxUserAlleZuweisungenLöschen)
        Me.Controls.Add(Me.LblOXUserAlleFelder)
        Me.Controls.Add(Me.ComboOXUserAlleFelder)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.pBarFortschritt)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgSW5Migration"
        Me.Text = "Daten, die über ein Migrationstool in OXID aus Shopware 5 eingelesen wurden könn" &
    "en hiermit zugewiesen werden"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents pBarFortschritt As ProgressBar
    Friend WithEvents LblHinweis As Label
    Friend WithEvents ComboOXUserAlleFelder As ComboBox
    Friend WithEvents LblOXUserAlleFelder As Label
    Friend WithEvents CmdOxUserAlleZuweisungenLöschen As Button
    Friend WithEvents LblOxUserAlleZuweisungenLöschen As Label
    Friend WithEvents ChkOXUserNur10 As CheckBox
    Friend WithEvents CmdOXUserZuweisen As Button
    Friend WithEvents LblFortschritt As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboSW5_ASPSELFELD As ComboBox
    Friend WithEvents TxtAblauf As TextBox
    Friend WithEvents LblBPAnspSelFeld_RE As Label
    Friend WithEvents LblBPAnspSelFeld_Li As Label
End Class
