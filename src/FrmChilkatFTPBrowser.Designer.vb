<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmChilkatFTPBrowser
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
        Me.PanelZugang = New System.Windows.Forms.Panel()
        Me.lblFTPHostname = New System.Windows.Forms.Label()
        Me.txtFTPHostname = New System.Windows.Forms.TextBox()
        Me.lblFTPPort = New System.Windows.Forms.Label()
        Me.txtFTPPort = New System.Windows.Forms.TextBox()
        Me.lblFTPUSERID = New System.Windows.Forms.Label()
        Me.txtFTPUSERID = New System.Windows.Forms.TextBox()
        Me.lblFTPPASSWORD = New System.Windows.Forms.Label()
        Me.txtFTPPASSWORD = New System.Windows.Forms.TextBox()
        Me.lblFTPSSL = New System.Windows.Forms.Label()
        Me.ComboFTPSSL = New System.Windows.Forms.ComboBox()
        Me.lblFTPTimeOut = New System.Windows.Forms.Label()
        Me.TxtFTPTimeOut = New System.Windows.Forms.TextBox()
        Me.chkFTPPassiv = New System.Windows.Forms.CheckBox()
        Me.CmdVerbinden = New System.Windows.Forms.Button()
        Me.lblPfad = New System.Windows.Forms.Label()
        Me.TxtPfad = New System.Windows.Forms.TextBox()
        Me.CmdWechseln = New System.Windows.Forms.Button()
        Me.LstVerzeichnis = New System.Windows.Forms.ListBox()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.CmdRootfolderUebernehmen = New System.Windows.Forms.Button()
        Me.CmdSchliessen = New System.Windows.Forms.Button()
        Me.PanelZugang.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelZugang
        '
        Me.PanelZugang.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PanelZugang.Controls.Add(Me.lblFTPHostname)
        Me.PanelZugang.Controls.Add(Me.txtFTPHostname)
        Me.PanelZugang.Controls.Add(Me.lblFTPPort)
        Me.PanelZugang.Controls.Add(Me.txtFTPPort)
        Me.PanelZugang.Controls.Add(Me.lblFTPUSERID)
        Me.PanelZugang.Controls.Add(Me.txtFTPUSERID)
        Me.PanelZugang.Controls.Add(Me.lblFTPPASSWORD)
        Me.PanelZugang.Controls.Add(Me.txtFTPPASSWORD)
        Me.PanelZugang.Controls.Add(Me.lblFTPSSL)
        Me.PanelZugang.Controls.Add(Me.ComboFTPSSL)
        Me.PanelZugang.Controls.Add(Me.lblFTPTimeOut)
        Me.PanelZugang.Controls.Add(Me.TxtFTPTimeOut)
        Me.PanelZugang.Controls.Add(Me.chkFTPPassiv)
        Me.PanelZugang.Controls.Add(Me.CmdVerbinden)
        Me.PanelZugang.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelZugang.Location = New System.Drawing.Point(0, 0)
        Me.PanelZugang.Name = "PanelZugang"
        Me.PanelZugang.Size = New System.Drawing.Size(584, 112)
        Me.PanelZugang.TabIndex = 0
        '
        'lblFTPHostname
        '
        Me.lblFTPHostname.AutoSize = True
        Me.lblFTPHostname.Location = New System.Drawing.Point(10, 12)
        Me.lblFTPHostname.Name = "lblFTPHostname"
        Me.lblFTPHostname.Size = New System.Drawing.Size(55, 13)
        Me.lblFTPHostname.TabIndex = 0
        Me.lblFTPHostname.Text = "Hostname"
        '
        'txtFTPHostname
        '
        Me.txtFTPHostname.Location = New System.Drawing.Point(90, 9)
        Me.txtFTPHostname.Name = "txtFTPHostname"
        Me.txtFTPHostname.Size = New System.Drawing.Size(200, 20)
        Me.txtFTPHostname.TabIndex = 1
        '
        'lblFTPPort
        '
        Me.lblFTPPort.AutoSize = True
        Me.lblFTPPort.Location = New System.Drawing.Point(305, 12)
        Me.lblFTPPort.Name = "lblFTPPort"
        Me.lblFTPPort.Size = New System.Drawing.Size(26, 13)
        Me.lblFTPPort.TabIndex = 2
        Me.lblFTPPort.Text = "Port"
        '
        'txtFTPPort
        '
        Me.txtFTPPort.Location = New System.Drawing.Point(380, 9)
        Me.txtFTPPort.Name = "txtFTPPort"
        Me.txtFTPPort.Size = New System.Drawing.Size(60, 20)
        Me.txtFTPPort.TabIndex = 3
        '
        'lblFTPUSERID
        '
        Me.lblFTPUSERID.AutoSize = True
        Me.lblFTPUSERID.Location = New System.Drawing.Point(10, 38)
        Me.lblFTPUSERID.Name = "lblFTPUSERID"
        Me.lblFTPUSERID.Size = New System.Drawing.Size(49, 13)
        Me.lblFTPUSERID.TabIndex = 4
        Me.lblFTPUSERID.Text = "Benutzer"
        '
        'txtFTPUSERID
        '
        Me.txtFTPUSERID.Location = New System.Drawing.Point(90, 35)
        Me.txtFTPUSERID.Name = "txtFTPUSERID"
        Me.txtFTPUSERID.Size = New System.Drawing.Size(200, 20)
        Me.txtFTPUSERID.TabIndex = 5
        '
        'lblFTPPASSWORD
        '
        Me.lblFTPPASSWORD.AutoSize = True
        Me.lblFTPPASSWORD.Location = New System.Drawing.Point(305, 38)
        Me.lblFTPPASSWORD.Name = "lblFTPPASSWORD"
        Me.lblFTPPASSWORD.Size = New System.Drawing.Size(50, 13)
        Me.lblFTPPASSWORD.TabIndex = 6
        Me.lblFTPPASSWORD.Text = "Kennwort"
        '
        'txtFTPPASSWORD
        '
        Me.txtFTPPASSWORD.Location = New System.Drawing.Point(380, 35)
        Me.txtFTPPASSWORD.Name = "txtFTPPASSWORD"
        Me.txtFTPPASSWORD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFTPPASSWORD.Size = New System.Drawing.Size(190, 20)
        Me.txtFTPPASSWORD.TabIndex = 7
        '
        'lblFTPSSL
        '
        Me.lblFTPSSL.AutoSize = True
        Me.lblFTPSSL.Location = New System.Drawing.Point(10, 64)
        Me.lblFTPSSL.Name = "lblFTPSSL"
        Me.lblFTPSSL.Size = New System.Drawing.Size(27, 13)
        Me.lblFTPSSL.TabIndex = 8
        Me.lblFTPSSL.Text = "SSL"
        '
        'ComboFTPSSL
        '
        Me.ComboFTPSSL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFTPSSL.FormattingEnabled = True
        Me.ComboFTPSSL.Items.AddRange(New Object() {"ohne", "implizit", "auth ssl"})
        Me.ComboFTPSSL.Location = New System.Drawing.Point(90, 61)
        Me.ComboFTPSSL.Name = "ComboFTPSSL"
        Me.ComboFTPSSL.Size = New System.Drawing.Size(100, 21)
        Me.ComboFTPSSL.TabIndex = 9
        '
        'lblFTPTimeOut
        '
        Me.lblFTPTimeOut.AutoSize = True
        Me.lblFTPTimeOut.Location = New System.Drawing.Point(305, 64)
        Me.lblFTPTimeOut.Name = "lblFTPTimeOut"
        Me.lblFTPTimeOut.Size = New System.Drawing.Size(69, 13)
        Me.lblFTPTimeOut.TabIndex = 10
        Me.lblFTPTimeOut.Text = "Timeout (ms)"
        '
        'TxtFTPTimeOut
        '
        Me.TxtFTPTimeOut.Location = New System.Drawing.Point(380, 61)
        Me.TxtFTPTimeOut.Name = "TxtFTPTimeOut"
        Me.TxtFTPTimeOut.Size = New System.Drawing.Size(60, 20)
        Me.TxtFTPTimeOut.TabIndex = 11
        Me.TxtFTPTimeOut.Text = "30000"
        '
        'chkFTPPassiv
        '
        Me.chkFTPPassiv.AutoSize = True
        Me.chkFTPPassiv.Location = New System.Drawing.Point(206, 63)
        Me.chkFTPPassiv.Name = "chkFTPPassiv"
        Me.chkFTPPassiv.Size = New System.Drawing.Size(56, 17)
        Me.chkFTPPassiv.TabIndex = 12
        Me.chkFTPPassiv.Text = "Passiv"
        Me.chkFTPPassiv.UseVisualStyleBackColor = True
        '
        'CmdVerbinden
        '
        Me.CmdVerbinden.Location = New System.Drawing.Point(470, 80)
        Me.CmdVerbinden.Name = "CmdVerbinden"
        Me.CmdVerbinden.Size = New System.Drawing.Size(100, 26)
        Me.CmdVerbinden.TabIndex = 13
        Me.CmdVerbinden.Text = "Verbinden"
        Me.CmdVerbinden.UseVisualStyleBackColor = True
        '
        'lblPfad
        '
        Me.lblPfad.AutoSize = True
        Me.lblPfad.Location = New System.Drawing.Point(10, 124)
        Me.lblPfad.Name = "lblPfad"
        Me.lblPfad.Size = New System.Drawing.Size(29, 13)
        Me.lblPfad.TabIndex = 1
        Me.lblPfad.Text = "Pfad"
        '
        'TxtPfad
        '
        Me.TxtPfad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPfad.Location = New System.Drawing.Point(90, 121)
        Me.TxtPfad.Name = "TxtPfad"
        Me.TxtPfad.Size = New System.Drawing.Size(374, 20)
        Me.TxtPfad.TabIndex = 2
        '
        'CmdWechseln
        '
        Me.CmdWechseln.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdWechseln.Enabled = False
        Me.CmdWechseln.Location = New System.Drawing.Point(470, 118)
        Me.CmdWechseln.Name = "CmdWechseln"
        Me.CmdWechseln.Size = New System.Drawing.Size(100, 26)
        Me.CmdWechseln.TabIndex = 3
        Me.CmdWechseln.Text = "Wechseln"
        Me.CmdWechseln.UseVisualStyleBackColor = True
        '
        'LstVerzeichnis
        '
        Me.LstVerzeichnis.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstVerzeichnis.FormattingEnabled = True
        Me.LstVerzeichnis.IntegralHeight = False
        Me.LstVerzeichnis.Location = New System.Drawing.Point(10, 150)
        Me.LstVerzeichnis.Name = "LstVerzeichnis"
        Me.LstVerzeichnis.Size = New System.Drawing.Size(560, 220)
        Me.LstVerzeichnis.TabIndex = 4
        '
        'LblStatus
        '
        Me.LblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblStatus.Location = New System.Drawing.Point(10, 376)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(560, 30)
        Me.LblStatus.TabIndex = 5
        Me.LblStatus.Text = "Nicht verbunden."
        '
        'CmdRootfolderUebernehmen
        '
        Me.CmdRootfolderUebernehmen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRootfolderUebernehmen.Enabled = False
        Me.CmdRootfolderUebernehmen.Location = New System.Drawing.Point(304, 412)
        Me.CmdRootfolderUebernehmen.Name = "CmdRootfolderUebernehmen"
        Me.CmdRootfolderUebernehmen.Size = New System.Drawing.Size(160, 28)
        Me.CmdRootfolderUebernehmen.TabIndex = 6
        Me.CmdRootfolderUebernehmen.Text = "Als Rootfolder übernehmen"
        Me.CmdRootfolderUebernehmen.UseVisualStyleBackColor = True
        '
        'CmdSchliessen
        '
        Me.CmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSchliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdSchliessen.Location = New System.Drawing.Point(470, 412)
        Me.CmdSchliessen.Name = "CmdSchliessen"
        Me.CmdSchliessen.Size = New System.Drawing.Size(100, 28)
        Me.CmdSchliessen.TabIndex = 7
        Me.CmdSchliessen.Text = "Schliessen"
        Me.CmdSchliessen.UseVisualStyleBackColor = True
        '
        'FrmChilkatFTPBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdSchliessen
        Me.ClientSize = New System.Drawing.Size(584, 450)
        Me.Controls.Add(Me.CmdSchliessen)
        Me.Controls.Add(Me.CmdRootfolderUebernehmen)
        Me.Controls.Add(Me.LblStatus)
        Me.Controls.Add(Me.LstVerzeichnis)
        Me.Controls.Add(Me.CmdWechseln)
        Me.Controls.Add(Me.TxtPfad)
        Me.Controls.Add(Me.lblPfad)
        Me.Controls.Add(Me.PanelZugang)
        Me.MinimizeBox = False
        Me.Name = "FrmChilkatFTPBrowser"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FTP Browser"
        Me.TopMost = True
        Me.PanelZugang.ResumeLayout(False)
        Me.PanelZugang.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelZugang As System.Windows.Forms.Panel
    Friend WithEvents lblFTPHostname As System.Windows.Forms.Label
    Friend WithEvents txtFTPHostname As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPPort As System.Windows.Forms.Label
    Friend WithEvents txtFTPPort As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPUSERID As System.Windows.Forms.Label
    Friend WithEvents txtFTPUSERID As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPPASSWORD As System.Windows.Forms.Label
    Friend WithEvents txtFTPPASSWORD As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPSSL As System.Windows.Forms.Label
    Friend WithEvents ComboFTPSSL As System.Windows.Forms.ComboBox
    Friend WithEvents lblFTPTimeOut As System.Windows.Forms.Label
    Friend WithEvents TxtFTPTimeOut As System.Windows.Forms.TextBox
    Friend WithEvents chkFTPPassiv As System.Windows.Forms.CheckBox
    Friend WithEvents CmdVerbinden As System.Windows.Forms.Button
    Friend WithEvents lblPfad As System.Windows.Forms.Label
    Friend WithEvents TxtPfad As System.Windows.Forms.TextBox
    Friend WithEvents CmdWechseln As System.Windows.Forms.Button
    Friend WithEvents LstVerzeichnis As System.Windows.Forms.ListBox
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents CmdRootfolderUebernehmen As System.Windows.Forms.Button
    Friend WithEvents CmdSchliessen As System.Windows.Forms.Button
End Class
