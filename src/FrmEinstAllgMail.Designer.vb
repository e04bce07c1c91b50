<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgMail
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
        Me.LblSMTPServer = New System.Windows.Forms.Label()
        Me.txtsmtpserver = New PureComponents.EntrySet.Controls.EditBox()
        Me.LblSMTPPort = New System.Windows.Forms.Label()
        Me.txtSMTPport = New PureComponents.EntrySet.Controls.EditBox()
        Me.chkSMTPEnableSSL = New PureComponents.EntrySet.Controls.CheckBox()
        Me.LblAuthUser = New System.Windows.Forms.Label()
        Me.txtsmtpAuthUser = New PureComponents.EntrySet.Controls.EditBox()
        Me.LblAuthPassword = New System.Windows.Forms.Label()
        Me.txtsmtpauthpassword = New PureComponents.EntrySet.Controls.EditBox()
        Me.LblAbsender = New System.Windows.Forms.Label()
        Me.txtSMTPAbsender = New PureComponents.EntrySet.Controls.EditBox()
        Me.LblEmpfaenger = New System.Windows.Forms.Label()
        Me.txtSMTPEmpfaenger = New PureComponents.EntrySet.Controls.EditBox()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.chkEmailNotice_Hard_Error = New PureComponents.EntrySet.Controls.CheckBox()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.CmdTestmail = New PureComponents.EntrySet.Controls.Button()
        Me.LblTestmail = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.LblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(800, 41)
        Me.PanelOben.TabIndex = 0
        '
        'LblHeadline
        '
        Me.LblHeadline.AutoSize = True
        Me.LblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.LblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeadline.ForeColor = System.Drawing.Color.White
        Me.LblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.LblHeadline.Name = "LblHeadline"
        Me.LblHeadline.Size = New System.Drawing.Size(480, 20)
        Me.LblHeadline.TabIndex = 0
        Me.LblHeadline.Text = "Hier sind die Einstellungen für den E-Mail-Versand zu hinterlegen"
        '
        'LblSMTPServer
        '
        Me.LblSMTPServer.AutoSize = True
        Me.LblSMTPServer.Location = New System.Drawing.Point(15, 62)
        Me.LblSMTPServer.Name = "LblSMTPServer"
        Me.LblSMTPServer.Size = New System.Drawing.Size(110, 13)
        Me.LblSMTPServer.TabIndex = 1
        Me.LblSMTPServer.Text = "SMTP Server"
        '
        'txtsmtpserver
        '
        Me.txtsmtpserver.Location = New System.Drawing.Point(190, 59)
        Me.txtsmtpserver.Name = "txtsmtpserver"
        Me.txtsmtpserver.Size = New System.Drawing.Size(300, 20)
        Me.txtsmtpserver.TabIndex = 2
        '
        'LblSMTPPort
        '
        Me.LblSMTPPort.AutoSize = True
        Me.LblSMTPPort.Location = New System.Drawing.Point(15, 92)
        Me.LblSMTPPort.Name = "LblSMTPPort"
        Me.LblSMTPPort.Size = New System.Drawing.Size(150, 13)
        Me.LblSMTPPort.TabIndex = 3
        Me.LblSMTPPort.Text = "Port (leer: 25)"
        '
        'txtSMTPport
        '
        Me.txtSMTPport.Location = New System.Drawing.Point(190, 89)
        Me.txtSMTPport.Name = "txtSMTPport"
        Me.txtSMTPport.Size = New System.Drawing.Size(70, 20)
        Me.txtSMTPport.TabIndex = 4
        '
        'chkSMTPEnableSSL
        '
        Me.chkSMTPEnableSSL.Location = New System.Drawing.Point(280, 89)
        Me.chkSMTPEnableSSL.Name = "chkSMTPEnableSSL"
        Me.chkSMTPEnableSSL.Size = New System.Drawing.Size(210, 20)
        Me.chkSMTPEnableSSL.TabIndex = 5
        Me.chkSMTPEnableSSL.Text = "verschlüsselt (SSL / TLS)"
        '
        'LblAuthUser
        '
        Me.LblAuthUser.AutoSize = True
        Me.LblAuthUser.Location = New System.Drawing.Point(15, 122)
        Me.LblAuthUser.Name = "LblAuthUser"
        Me.LblAuthUser.Size = New System.Drawing.Size(150, 13)
        Me.LblAuthUser.TabIndex = 6
        Me.LblAuthUser.Text = "Benutzername (Anmeldung)"
        '
        'txtsmtpAuthUser
        '
        Me.txtsmtpAuthUser.Location = New System.Drawing.Point(190, 119)
        Me.txtsmtpAuthUser.Name = "txtsmtpAuthUser"
        Me.txtsmtpAuthUser.Size = New System.Drawing.Size(300, 20)
        Me.txtsmtpAuthUser.TabIndex = 7
        '
        'LblAuthPassword
        '
        Me.LblAuthPassword.AutoSize = True
        Me.LblAuthPassword.Location = New System.Drawing.Point(15, 152)
        Me.LblAuthPassword.Name = "LblAuthPassword"
        Me.LblAuthPassword.Size = New System.Drawing.Size(150, 13)
        Me.LblAuthPassword.TabIndex = 8
        Me.LblAuthPassword.Text = "Kennwort"
        '
        'txtsmtpauthpassword
        '
        Me.txtsmtpauthpassword.Location = New System.Drawing.Point(190, 149)
        Me.txtsmtpauthpassword.Name = "txtsmtpauthpassword"
        Me.txtsmtpauthpassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtsmtpauthpassword.Size = New System.Drawing.Size(300, 20)
        Me.txtsmtpauthpassword.TabIndex = 9
        '
        'LblAbsender
        '
        Me.LblAbsender.AutoSize = True
        Me.LblAbsender.Location = New System.Drawing.Point(15, 182)
        Me.LblAbsender.Name = "LblAbsender"
        Me.LblAbsender.Size = New System.Drawing.Size(150, 13)
        Me.LblAbsender.TabIndex = 10
        Me.LblAbsender.Text = "Absender (E-Mail-Adresse)"
        '
        'txtSMTPAbsender
        '
        Me.txtSMTPAbsender.Location = New System.Drawing.Point(190, 179)
        Me.txtSMTPAbsender.Name = "txtSMTPAbsender"
        Me.txtSMTPAbsender.Size = New System.Drawing.Size(300, 20)
        Me.txtSMTPAbsender.TabIndex = 11
        '
        'LblEmpfaenger
        '
        Me.LblEmpfaenger.AutoSize = True
        Me.LblEmpfaenger.Location = New System.Drawing.Point(15, 212)
        Me.LblEmpfaenger.Name = "LblEmpfaenger"
        Me.LblEmpfaenger.Size = New System.Drawing.Size(160, 13)
        Me.LblEmpfaenger.TabIndex = 12
        Me.LblEmpfaenger.Text = "Empfänger (mehrere mit ; trennen)"
        '
        'txtSMTPEmpfaenger
        '
        Me.txtSMTPEmpfaenger.Location = New System.Drawing.Point(190, 209)
        Me.txtSMTPEmpfaenger.Name = "txtSMTPEmpfaenger"
        Me.txtSMTPEmpfaenger.Size = New System.Drawing.Size(300, 20)
        Me.txtSMTPEmpfaenger.TabIndex = 13
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(15, 240)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(600, 10)
        Me.Divider1.TabIndex = 14
        '
        'chkEmailNotice_Hard_Error
        '
        Me.chkEmailNotice_Hard_Error.Location = New System.Drawing.Point(15, 258)
        Me.chkEmailNotice_Hard_Error.Name = "chkEmailNotice_Hard_Error"
        Me.chkEmailNotice_Hard_Error.Size = New System.Drawing.Size(475, 20)
        Me.chkEmailNotice_Hard_Error.TabIndex = 15
        Me.chkEmailNotice_Hard_Error.Text = "bei schweren Fehlern eine E-Mail mit dem Protokoll an den Empfänger senden"
        '
        'LblHinweis
        '
        Me.LblHinweis.Location = New System.Drawing.Point(15, 284)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(600, 44)
        Me.LblHinweis.TabIndex = 16
        Me.LblHinweis.Text = "Mit diesen Daten gehen das Protokoll, die Meldungen über schwere Fehler (höchstens alle 30 Minuten) und die Hinweise auf gefundene Adressdubletten hinaus."
        '
        'CmdTestmail
        '
        Me.CmdTestmail.Location = New System.Drawing.Point(15, 335)
        Me.CmdTestmail.Name = "CmdTestmail"
        Me.CmdTestmail.Size = New System.Drawing.Size(160, 26)
        Me.CmdTestmail.TabIndex = 17
        Me.CmdTestmail.Text = "Testmail senden"
        '
        'LblTestmail
        '
        Me.LblTestmail.Location = New System.Drawing.Point(190, 335)
        Me.LblTestmail.Name = "LblTestmail"
        Me.LblTestmail.Size = New System.Drawing.Size(425, 26)
        Me.LblTestmail.TabIndex = 18
        Me.LblTestmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmEinstAllgMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.LblTestmail)
        Me.Controls.Add(Me.CmdTestmail)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.chkEmailNotice_Hard_Error)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.txtSMTPEmpfaenger)
        Me.Controls.Add(Me.LblEmpfaenger)
        Me.Controls.Add(Me.txtSMTPAbsender)
        Me.Controls.Add(Me.LblAbsender)
        Me.Controls.Add(Me.txtsmtpauthpassword)
        Me.Controls.Add(Me.LblAuthPassword)
        Me.Controls.Add(Me.txtsmtpAuthUser)
        Me.Controls.Add(Me.LblAuthUser)
        Me.Controls.Add(Me.chkSMTPEnableSSL)
        Me.Controls.Add(Me.txtSMTPport)
        Me.Controls.Add(Me.LblSMTPPort)
        Me.Controls.Add(Me.txtsmtpserver)
        Me.Controls.Add(Me.LblSMTPServer)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstAllgMail"
        Me.Text = "FrmEinstAllgMail"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents LblSMTPServer As System.Windows.Forms.Label
    Friend WithEvents txtsmtpserver As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents LblSMTPPort As System.Windows.Forms.Label
    Friend WithEvents txtSMTPport As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents chkSMTPEnableSSL As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblAuthUser As System.Windows.Forms.Label
    Friend WithEvents txtsmtpAuthUser As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents LblAuthPassword As System.Windows.Forms.Label
    Friend WithEvents txtsmtpauthpassword As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents LblAbsender As System.Windows.Forms.Label
    Friend WithEvents txtSMTPAbsender As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents LblEmpfaenger As System.Windows.Forms.Label
    Friend WithEvents txtSMTPEmpfaenger As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents chkEmailNotice_Hard_Error As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
    Friend WithEvents CmdTestmail As PureComponents.EntrySet.Controls.Button
    Friend WithEvents LblTestmail As System.Windows.Forms.Label
End Class
