<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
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
        Me.LblFirma = New System.Windows.Forms.Label()
        Me.ComboFirma = New System.Windows.Forms.ComboBox()
        Me.LblBenutzer = New System.Windows.Forms.Label()
        Me.TxtBenutzer = New System.Windows.Forms.TextBox()
        Me.LblKennwort = New System.Windows.Forms.Label()
        Me.TxtKennwort = New System.Windows.Forms.TextBox()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.CmdAnmelden = New System.Windows.Forms.Button()
        Me.CmdBeenden = New System.Windows.Forms.Button()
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
        Me.PanelOben.Size = New System.Drawing.Size(384, 41)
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
        Me.lblHeadline.Size = New System.Drawing.Size(175, 24)
        Me.lblHeadline.TabIndex = 0
        Me.lblHeadline.Text = "Anmeldung an büro+"
        '
        'LblFirma
        '
        Me.LblFirma.AutoSize = True
        Me.LblFirma.Location = New System.Drawing.Point(16, 60)
        Me.LblFirma.Name = "LblFirma"
        Me.LblFirma.Size = New System.Drawing.Size(85, 13)
        Me.LblFirma.TabIndex = 1
        Me.LblFirma.Text = "Firma / Mandant"
        '
        'ComboFirma
        '
        Me.ComboFirma.FormattingEnabled = True
        Me.ComboFirma.Location = New System.Drawing.Point(120, 57)
        Me.ComboFirma.Name = "ComboFirma"
        Me.ComboFirma.Size = New System.Drawing.Size(248, 21)
        Me.ComboFirma.TabIndex = 2
        '
        'LblBenutzer
        '
        Me.LblBenutzer.AutoSize = True
        Me.LblBenutzer.Location = New System.Drawing.Point(16, 90)
        Me.LblBenutzer.Name = "LblBenutzer"
        Me.LblBenutzer.Size = New System.Drawing.Size(49, 13)
        Me.LblBenutzer.TabIndex = 3
        Me.LblBenutzer.Text = "Benutzer"
        '
        'TxtBenutzer
        '
        Me.TxtBenutzer.Location = New System.Drawing.Point(120, 87)
        Me.TxtBenutzer.Name = "TxtBenutzer"
        Me.TxtBenutzer.Size = New System.Drawing.Size(248, 20)
        Me.TxtBenutzer.TabIndex = 4
        '
        'LblKennwort
        '
        Me.LblKennwort.AutoSize = True
        Me.LblKennwort.Location = New System.Drawing.Point(16, 120)
        Me.LblKennwort.Name = "LblKennwort"
        Me.LblKennwort.Size = New System.Drawing.Size(50, 13)
        Me.LblKennwort.TabIndex = 5
        Me.LblKennwort.Text = "Kennwort"
        '
        'TxtKennwort
        '
        Me.TxtKennwort.Location = New System.Drawing.Point(120, 117)
        Me.TxtKennwort.Name = "TxtKennwort"
        Me.TxtKennwort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtKennwort.Size = New System.Drawing.Size(248, 20)
        Me.TxtKennwort.TabIndex = 6
        '
        'LblStatus
        '
        Me.LblStatus.Location = New System.Drawing.Point(16, 146)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(352, 30)
        Me.LblStatus.TabIndex = 7
        '
        'CmdAnmelden
        '
        Me.CmdAnmelden.Location = New System.Drawing.Point(176, 182)
        Me.CmdAnmelden.Name = "CmdAnmelden"
        Me.CmdAnmelden.Size = New System.Drawing.Size(93, 28)
        Me.CmdAnmelden.TabIndex = 8
        Me.CmdAnmelden.Text = "Anmelden"
        Me.CmdAnmelden.UseVisualStyleBackColor = True
        '
        'CmdBeenden
        '
        Me.CmdBeenden.Location = New System.Drawing.Point(275, 182)
        Me.CmdBeenden.Name = "CmdBeenden"
        Me.CmdBeenden.Size = New System.Drawing.Size(93, 28)
        Me.CmdBeenden.TabIndex = 9
        Me.CmdBeenden.Text = "Beenden"
        Me.CmdBeenden.UseVisualStyleBackColor = True
        '
        'FrmLogin
        '
        Me.AcceptButton = Me.CmdAnmelden
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.CmdBeenden
        Me.ClientSize = New System.Drawing.Size(384, 222)
        Me.Controls.Add(Me.CmdBeenden)
        Me.Controls.Add(Me.CmdAnmelden)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.TxtKennwort)
        Me.Controls.Add(Me.LblKennwort)
        Me.Controls.Add(Me.TxtBenutzer)
        Me.Controls.Add(Me.LblBenutzer)
        Me.Controls.Add(Me.ComboFirma)
        Me.Controls.Add(Me.LblFirma)
        Me.Controls.Add(Me.PanelOben)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ShopConnectOXID - Anmeldung"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents LblFirma As System.Windows.Forms.Label
    Friend WithEvents ComboFirma As System.Windows.Forms.ComboBox
    Friend WithEvents LblBenutzer As System.Windows.Forms.Label
    Friend WithEvents TxtBenutzer As System.Windows.Forms.TextBox
    Friend WithEvents LblKennwort As System.Windows.Forms.Label
    Friend WithEvents TxtKennwort As System.Windows.Forms.TextBox
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents CmdAnmelden As System.Windows.Forms.Button
    Friend WithEvents CmdBeenden As System.Windows.Forms.Button
End Class
