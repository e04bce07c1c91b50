<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncVorgangBestellungStatus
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
        Me.chkNoBestellungStatus = New PureComponents.EntrySet.Controls.CheckBox()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.LblVorgangarten = New System.Windows.Forms.Label()
        Me.CmdBestellstatusEinlesen = New PureComponents.EntrySet.Controls.Button()
        Me.CmdSpeichern = New PureComponents.EntrySet.Controls.Button()
        Me.LblAnzahl = New System.Windows.Forms.Label()
        Me.DGVAblaufBestellstatus = New PureComponents.EntrySet.Lists.LightGrid()
        Me.PanelOben.SuspendLayout()
        CType(Me.DGVAblaufBestellstatus, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.LblHeadline.Text = "Regeln für den Abgleich des Bestellstatus"
        Me.LblHeadline.Name = "LblHeadline"
        '
        'chkNoBestellungStatus
        '
        Me.chkNoBestellungStatus.Location = New System.Drawing.Point(15, 55)
        Me.chkNoBestellungStatus.Size = New System.Drawing.Size(700, 20)
        Me.chkNoBestellungStatus.TabIndex = 1
        Me.chkNoBestellungStatus.Text = "Bestellstatus nicht abgleichen (abgeglichen wird er nur, wenn auch der Versandstatus übertragen wird)"
        Me.chkNoBestellungStatus.Name = "chkNoBestellungStatus"
        '
        'LblHinweis
        '
        Me.LblHinweis.Location = New System.Drawing.Point(15, 80)
        Me.LblHinweis.Size = New System.Drawing.Size(970, 70)
        Me.LblHinweis.TabIndex = 2
        Me.LblHinweis.Text = "Eine Bestellung bekommt den Status der ersten Regel (nach Pos), deren Bedingungen alle zutreffen: ein Vorgang der Art (oder der oder-Art) mit den Kennzeichen erledigt / gebucht, ein archivierter Vorgang der Art (oder der oder-Art; mit ""nicht vorhanden"": es darf ihn nicht geben) und eine Sendung im Versand bzw. Versandarchiv zum archivierten Vorgang der Art. Art: ----- = nicht prüfen, sonst die Nummer der Vorgangsart (z.B. 4). Kennzeichen: egal, ja oder nein. Bestellungen in einem Status mit ""nie wieder prüfen"" werden nicht mehr geprüft; ohne eine solche Regel wird kein Status abgeglichen. Regeln mit ""nicht prüfen"" werden übersprungen."
        Me.LblHinweis.Name = "LblHinweis"
        '
        'LblVorgangarten
        '
        Me.LblVorgangarten.Location = New System.Drawing.Point(15, 152)
        Me.LblVorgangarten.Size = New System.Drawing.Size(970, 17)
        Me.LblVorgangarten.TabIndex = 3
        Me.LblVorgangarten.Text = ""
        Me.LblVorgangarten.Name = "LblVorgangarten"
        '
        'CmdBestellstatusEinlesen
        '
        Me.CmdBestellstatusEinlesen.Location = New System.Drawing.Point(15, 175)
        Me.CmdBestellstatusEinlesen.Size = New System.Drawing.Size(230, 26)
        Me.CmdBestellstatusEinlesen.TabIndex = 4
        Me.CmdBestellstatusEinlesen.Text = "Bestellstatus aus dem Shop einlesen"
        Me.CmdBestellstatusEinlesen.Name = "CmdBestellstatusEinlesen"
        '
        'CmdSpeichern
        '
        Me.CmdSpeichern.Location = New System.Drawing.Point(255, 175)
        Me.CmdSpeichern.Size = New System.Drawing.Size(120, 26)
        Me.CmdSpeichern.TabIndex = 5
        Me.CmdSpeichern.Text = "Speichern"
        Me.CmdSpeichern.Name = "CmdSpeichern"
        '
        'LblAnzahl
        '
        Me.LblAnzahl.Location = New System.Drawing.Point(390, 175)
        Me.LblAnzahl.Size = New System.Drawing.Size(200, 26)
        Me.LblAnzahl.TabIndex = 6
        Me.LblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAnzahl.Text = ""
        Me.LblAnzahl.Name = "LblAnzahl"
        '
        'DGVAblaufBestellstatus
        '
        Me.DGVAblaufBestellstatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVAblaufBestellstatus.Location = New System.Drawing.Point(15, 210)
        Me.DGVAblaufBestellstatus.Size = New System.Drawing.Size(970, 330)
        Me.DGVAblaufBestellstatus.TabIndex = 7
        Me.DGVAblaufBestellstatus.HeaderText = "Regeln je Bestellstatus"
        Me.DGVAblaufBestellstatus.AllowAutomaticColumnResizing = True
        Me.DGVAblaufBestellstatus.AllowEditing = True
        Me.DGVAblaufBestellstatus.AllowDeleting = False
        Me.DGVAblaufBestellstatus.AllowSorting = False
        Me.DGVAblaufBestellstatus.Name = "DGVAblaufBestellstatus"
        '
        'FrmEinstSyncVorgangBestellungStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1000, 560)
        Me.Controls.Add(Me.DGVAblaufBestellstatus)
        Me.Controls.Add(Me.LblAnzahl)
        Me.Controls.Add(Me.CmdSpeichern)
        Me.Controls.Add(Me.CmdBestellstatusEinlesen)
        Me.Controls.Add(Me.LblVorgangarten)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.chkNoBestellungStatus)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncVorgangBestellungStatus"
        Me.Text = "FrmEinstSyncVorgangBestellungStatus"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.DGVAblaufBestellstatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents chkNoBestellungStatus As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
    Friend WithEvents LblVorgangarten As System.Windows.Forms.Label
    Friend WithEvents CmdBestellstatusEinlesen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents CmdSpeichern As PureComponents.EntrySet.Controls.Button
    Friend WithEvents LblAnzahl As System.Windows.Forms.Label
    Friend WithEvents DGVAblaufBestellstatus As PureComponents.EntrySet.Lists.LightGrid
End Class
