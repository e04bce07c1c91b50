<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgMySQL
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
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstAllgMySQL))
        Me.ChkOXIDAutoConnectOnOpenSettings = New PureComponents.EntrySet.Controls.CheckBox()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.LblHeadline = New System.Windows.Forms.Label()
        Me.ChkSSHUse = New PureComponents.EntrySet.Controls.CheckBox()
        Me.LblMySQLServerIP = New System.Windows.Forms.Label()
        Me.LblMySQLDataBase = New System.Windows.Forms.Label()
        Me.LblMySQLUserID = New System.Windows.Forms.Label()
        Me.LblMySQLPassword = New System.Windows.Forms.Label()
        Me.LblMySQLPort = New System.Windows.Forms.Label()
        Me.LblBemMySQLServerIP = New System.Windows.Forms.Label()
        Me.LblMySQLRetryConnectAttempt = New System.Windows.Forms.Label()
        Me.LblMySQLRetryConnectWaitTimeInSeconds = New System.Windows.Forms.Label()
        Me.LblBemMySQLPort = New System.Windows.Forms.Label()
        Me.LblSSHTunnelHost = New System.Windows.Forms.Label()
        Me.LblSSHTunnelUserName = New System.Windows.Forms.Label()
        Me.LblSSHTunnelPassword = New System.Windows.Forms.Label()
        Me.LblSSHTunnelListenIP = New System.Windows.Forms.Label()
        Me.LblBemSSHHostname = New System.Windows.Forms.Label()
        Me.LblSSHTunnelRemotePort = New System.Windows.Forms.Label()
        Me.LblSSHTunnelPort = New System.Windows.Forms.Label()
        Me.LblBemSSHTunnelListenIP = New System.Windows.Forms.Label()
        Me.LblBemSSHTunnelRemotePort = New System.Windows.Forms.Label()
        Me.LblBemSSHTunnelPort = New System.Windows.Forms.Label()
        Me.TxtProtokollSSH = New System.Windows.Forms.TextBox()
        Me.TxtProtokollMySQL = New System.Windows.Forms.TextBox()
        Me.LblSSHTunnelzustand = New System.Windows.Forms.Label()
        Me.LblMySQLzustand = New System.Windows.Forms.Label()
        Me.CmdSSHTunnelPasswordView = New System.Windows.Forms.Button()
        Me.CmdMySQLPasswordView = New System.Windows.Forms.Button()
        Me.Cmd1_SSHTunnelConnectiontest = New System.Windows.Forms.Button()
        Me.Cmd2_MySQLTest = New System.Windows.Forms.Button()
        Me.Cmd3_MySQLDatenbanktest = New System.Windows.Forms.Button()
        Me.PanelShopadresse = New System.Windows.Forms.Panel()
        Me.LblAblauf = New System.Windows.Forms.Label()
        Me.CmdShopadresse = New System.Windows.Forms.Button()
        Me.TxtShopadresse = New System.Windows.Forms.TextBox()
        Me.LblShopadresse = New System.Windows.Forms.Label()
        Me.PanelSSH = New System.Windows.Forms.Panel()
        Me.TxtSSHPort = New System.Windows.Forms.TextBox()
        Me.txtSSHHostPort = New System.Windows.Forms.TextBox()
        Me.TxtSSHListenIP = New System.Windows.Forms.TextBox()
        Me.TxtSSHPassword = New System.Windows.Forms.TextBox()
        Me.TxtSSHUSERID = New System.Windows.Forms.TextBox()
        Me.TxtSSHHostname = New System.Windows.Forms.TextBox()
        Me.PanelMySQL = New System.Windows.Forms.Panel()
        Me.ComboMySQLDataBase = New System.Windows.Forms.ComboBox()
        Me.NudMySQLRetryConnectWaitTimeInSeconds = New System.Windows.Forms.NumericUpDown()
        Me.NUDMySQLRetryConnectAttempt = New System.Windows.Forms.NumericUpDown()
        Me.TxtMySQLPort = New System.Windows.Forms.TextBox()
        Me.TxtMySQLPassword = New System.Windows.Forms.TextBox()
        Me.TxtMySQLUserID = New System.Windows.Forms.TextBox()
        Me.TxtMySQLServerIP = New System.Windows.Forms.TextBox()
        Me.PanelSCO = New System.Windows.Forms.Panel()
        Me.TxtSCODBTabelleTest = New System.Windows.Forms.TextBox()
        Me.Cmd4_SCODBTabelleTest = New System.Windows.Forms.Button()
        Me.LblSCODBTabelle = New System.Windows.Forms.Label()
        Me.PanelHTAccess = New System.Windows.Forms.Panel()
        Me.TxtHTAccessUsername = New System.Windows.Forms.TextBox()
        Me.LblHTAccessPassword = New System.Windows.Forms.Label()
        Me.LblHTAccessUsername = New System.Windows.Forms.Label()
        Me.ChkHTAccessUse = New System.Windows.Forms.CheckBox()
        Me.TxtHTAccessPasssword = New System.Windows.Forms.TextBox()
        Me.CmdHTAccessPassword = New System.Windows.Forms.Button()
        Me.PanelOben.SuspendLayout()
        Me.PanelShopadresse.SuspendLayout()
        Me.PanelSSH.SuspendLayout()
        Me.PanelMySQL.SuspendLayout()
        CType(Me.NudMySQLRetryConnectWaitTimeInSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDMySQLRetryConnectAttempt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSCO.SuspendLayout()
        Me.PanelHTAccess.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkOXIDAutoConnectOnOpenSettings
        '
        Me.ChkOXIDAutoConnectOnOpenSettings.Description = Nothing
        Me.ChkOXIDAutoConnectOnOpenSettings.Location = New System.Drawing.Point(16, 38)
        Me.ChkOXIDAutoConnectOnOpenSettings.Name = "ChkOXIDAutoConnectOnOpenSettings"
        Me.ChkOXIDAutoConnectOnOpenSettings.Size = New System.Drawing.Size(303, 20)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.ChkOXIDAutoConnectOnOpenSettings.Style = CheckBoxStyle1
        Me.ChkOXIDAutoConnectOnOpenSettings.TabIndex = 3
        Me.ChkOXIDAutoConnectOnOpenSettings.Text = "automatisch beim Öffnen der Einstellungen verbinden"
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.LblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(1800, 41)
        Me.PanelOben.TabIndex = 5
        '
        'LblHeadline
        '
        Me.LblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.LblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeadline.ForeColor = System.Drawing.Color.White
        Me.LblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.LblHeadline.Name = "LblHeadline"
        Me.LblHeadline.Size = New System.Drawing.Size(827, 23)
        Me.LblHeadline.TabIndex = 0
        Me.LblHeadline.Text = "Hier sind die Einstellungen für den Datenbankzugriff auf die MySQL Datenbank von" &
    " OXID zu hinterlegen."
        Me.LblHeadline.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChkSSHUse
        '
        Me.ChkSSHUse.Description = Nothing
        Me.ChkSSHUse.Location = New System.Drawing.Point(8, 6)
        Me.ChkSSHUse.Name = "ChkSSHUse"
        Me.ChkSSHUse.Size = New System.Drawing.Size(146, 17)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.ChkSSHUse.Style = CheckBoxStyle2
        Me.ChkSSHUse.TabIndex = 0
        Me.ChkSSHUse.Text = "SSH Tunnel verwenden"
        '
        'LblMySQLServerIP
        '
        Me.LblMySQLServerIP.AutoSize = True
        Me.LblMySQLServerIP.Location = New System.Drawing.Point(55, 19)
        Me.LblMySQLServerIP.Name = "LblMySQLServerIP"
        Me.LblMySQLServerIP.Size = New System.Drawing.Size(113, 13)
        Me.LblMySQLServerIP.TabIndex = 0
        Me.LblMySQLServerIP.Text = "MySQL Serveradresse"
        '
        'LblMySQLDataBase
        '
        Me.LblMySQLDataBase.AutoSize = True
        Me.LblMySQLDataBase.Location = New System.Drawing.Point(44, 135)
        Me.LblMySQLDataBase.Name = "LblMySQLDataBase"
        Me.LblMySQLDataBase.Size = New System.Drawing.Size(124, 13)
        Me.LblMySQLDataBase.TabIndex = 16
        Me.LblMySQLDataBase.Text = "MySQL Datenbankname"
        '
        'LblMySQLUserID
        '
        Me.LblMySQLUserID.AutoSize = True
        Me.LblMySQLUserID.Location = New System.Drawing.Point(55, 45)
        Me.LblMySQLUserID.Name = "LblMySQLUserID"
        Me.LblMySQLUserID.Size = New System.Drawing.Size(113, 13)
        Me.LblMySQLUserID.TabIndex = 3
        Me.LblMySQLUserID.Text = "MySQL Benutzername"
        '
        'LblMySQLPassword
        '
        Me.LblMySQLPassword.AutoSize = True
        Me.LblMySQLPassword.Location = New System.Drawing.Point(78, 71)
        Me.LblMySQLPassword.Name = "LblMySQLPassword"
        Me.LblMySQLPassword.Size = New System.Drawing.Size(90, 13)
        Me.LblMySQLPassword.TabIndex = 7
        Me.LblMySQLPassword.Text = "MySQL Kennwort"
        '
        'LblMySQLPort
        '
        Me.LblMySQLPort.AutoSize = True
        Me.LblMySQLPort.Location = New System.Drawing.Point(104, 97)
        Me.LblMySQLPort.Name = "LblMySQLPort"
        Me.LblMySQLPort.Size = New System.Drawing.Size(64, 13)
        Me.LblMySQLPort.TabIndex = 12
        Me.LblMySQLPort.Text = "MySQL Port"
        '
        'LblBemMySQLServerIP
        '
        Me.LblBemMySQLServerIP.AutoSize = True
        Me.LblBemMySQLServerIP.Location = New System.Drawing.Point(354, 19)
        Me.LblBemMySQLServerIP.Name = "LblBemMySQLServerIP"
        Me.LblBemMySQLServerIP.Size = New System.Drawing.Size(207, 13)
        Me.LblBemMySQLServerIP.TabIndex = 2
        Me.LblBemMySQLServerIP.Text = "bei SSH Verbindungen meistens 127.0.0.1"
        '
        'LblMySQLRetryConnectAttempt
        '
        Me.LblMySQLRetryConnectAttempt.AutoSize = True
        Me.LblMySQLRetryConnectAttempt.Location = New System.Drawing.Point(408, 46)
        Me.LblMySQLRetryConnectAttempt.Name = "LblMySQLRetryConnectAttempt"
        Me.LblMySQLRetryConnectAttempt.Size = New System.Drawing.Size(145, 13)
        Me.LblMySQLRetryConnectAttempt.TabIndex = 6
        Me.LblMySQLRetryConnectAttempt.Text = "Anzahl Verbindungsversuche"
        '
        'LblMySQLRetryConnectWaitTimeInSeconds
        '
        Me.LblMySQLRetryConnectWaitTimeInSeconds.AutoSize = True
        Me.LblMySQLRetryConnectWaitTimeInSeconds.Location = New System.Drawing.Point(408, 71)
        Me.LblMySQLRetryConnectWaitTimeInSeconds.Name = "LblMySQLRetryConnectWaitTimeInSeconds"
        Me.LblMySQLRetryConnectWaitTimeInSeconds.Size = New System.Drawing.Size(156, 13)
        Me.LblMySQLRetryConnectWaitTimeInSeconds.TabIndex = 11
        Me.LblMySQLRetryConnectWaitTimeInSeconds.Text = "Zeit zw. Verbindungsversuchen"
        '
        'LblBemMySQLPort
        '
        Me.LblBemMySQLPort.AutoSize = True
        Me.LblBemMySQLPort.Location = New System.Drawing.Point(230, 97)
        Me.LblBemMySQLPort.Name = "LblBemMySQLPort"
        Me.LblBemMySQLPort.Size = New System.Drawing.Size(75, 13)
        Me.LblBemMySQLPort.TabIndex = 14
        Me.LblBemMySQLPort.Text = "meistens 3306"
        '
        'LblSSHTunnelHost
        '
        Me.LblSSHTunnelHost.AutoSize = True
        Me.LblSSHTunnelHost.Location = New System.Drawing.Point(68, 26)
        Me.LblSSHTunnelHost.Name = "LblSSHTunnelHost"
        Me.LblSSHTunnelHost.Size = New System.Drawing.Size(100, 13)
        Me.LblSSHTunnelHost.TabIndex = 1
        Me.LblSSHTunnelHost.Text = "SSH Serveradresse"
        '
        'LblSSHTunnelUserName
        '
        Me.LblSSHTunnelUserName.AutoSize = True
        Me.LblSSHTunnelUserName.Location = New System.Drawing.Point(68, 52)
        Me.LblSSHTunnelUserName.Name = "LblSSHTunnelUserName"
        Me.LblSSHTunnelUserName.Size = New System.Drawing.Size(100, 13)
        Me.LblSSHTunnelUserName.TabIndex = 4
        Me.LblSSHTunnelUserName.Text = "SSH Benutzername"
        '
        'LblSSHTunnelPassword
        '
        Me.LblSSHTunnelPassword.AutoSize = True
        Me.LblSSHTunnelPassword.Location = New System.Drawing.Point(91, 78)
        Me.LblSSHTunnelPassword.Name = "LblSSHTunnelPassword"
        Me.LblSSHTunnelPassword.Size = New System.Drawing.Size(77, 13)
        Me.LblSSHTunnelPassword.TabIndex = 6
        Me.LblSSHTunnelPassword.Text = "SSH Kennwort"
        '
        'LblSSHTunnelListenIP
        '
        Me.LblSSHTunnelListenIP.AutoSize = True
        Me.LblSSHTunnelListenIP.Location = New System.Drawing.Point(95, 104)
        Me.LblSSHTunnelListenIP.Name = "LblSSHTunnelListenIP"
        Me.LblSSHTunnelListenIP.Size = New System.Drawing.Size(73, 13)
        Me.LblSSHTunnelListenIP.TabIndex = 9
        Me.LblSSHTunnelListenIP.Text = "SSH Listen IP"
        '
        'LblBemSSHHostname
        '
        Me.LblBemSSHHostname.AutoSize = True
        Me.LblBemSSHHostname.Location = New System.Drawing.Point(362, 26)
        Me.LblBemSSHHostname.Name = "LblBemSSHHostname"
        Me.LblBemSSHHostname.Size = New System.Drawing.Size(216, 13)
        Me.LblBemSSHHostname.TabIndex = 3
        Me.LblBemSSHHostname.Text = "IP Adresse um den SSH Server zu erreichen"
        '
        'LblSSHTunnelRemotePort
        '
        Me.LblSSHTunnelRemotePort.AutoSize = True
        Me.LblSSHTunnelRemotePort.Location = New System.Drawing.Point(77, 130)
        Me.LblSSHTunnelRemotePort.Name = "LblSSHTunnelRemotePort"
        Me.LblSSHTunnelRemotePort.Size = New System.Drawing.Size(91, 13)
        Me.LblSSHTunnelRemotePort.TabIndex = 12
        Me.LblSSHTunnelRemotePort.Text = "SSH Remote Port"
        '
        'LblSSHTunnelPort
        '
        Me.LblSSHTunnelPort.AutoSize = True
        Me.LblSSHTunnelPort.Location = New System.Drawing.Point(117, 156)
        Me.LblSSHTunnelPort.Name = "LblSSHTunnelPort"
        Me.LblSSHTunnelPort.Size = New System.Drawing.Size(51, 13)
        Me.LblSSHTunnelPort.TabIndex = 15
        Me.LblSSHTunnelPort.Text = "SSH Port"
        '
        'LblBemSSHTunnelListenIP
        '
        Me.LblBemSSHTunnelListenIP.AutoSize = True
        Me.LblBemSSHTunnelListenIP.Location = New System.Drawing.Point(362, 104)
        Me.LblBemSSHTunnelListenIP.Name = "LblBemSSHTunnelListenIP"
        Me.LblBemSSHTunnelListenIP.Size = New System.Drawing.Size(96, 13)
        Me.LblBemSSHTunnelListenIP.TabIndex = 11
        Me.LblBemSSHTunnelListenIP.Text = "meistens 127.0.0.1"
        '
        'LblBemSSHTunnelRemotePort
        '
        Me.LblBemSSHTunnelRemotePort.AutoSize = True
        Me.LblBemSSHTunnelRemotePort.Location = New System.Drawing.Point(231, 130)
        Me.LblBemSSHTunnelRemotePort.Name = "LblBemSSHTunnelRemotePort"
        Me.LblBemSSHTunnelRemotePort.Size = New System.Drawing.Size(75, 13)
        Me.LblBemSSHTunnelRemotePort.TabIndex = 14
        Me.LblBemSSHTunnelRemotePort.Text = "meistens 3306"
        '
        'LblBemSSHTunnelPort
        '
        Me.LblBemSSHTunnelPort.AutoSize = True
        Me.LblBemSSHTunnelPort.Location = New System.Drawing.Point(231, 156)
        Me.LblBemSSHTunnelPort.Name = "LblBemSSHTunnelPort"
        Me.LblBemSSHTunnelPort.Size = New System.Drawing.Size(120, 13)
        Me.LblBemSSHTunnelPort.TabIndex = 17
        Me.LblBemSSHTunnelPort.Text = "meistens 22 oder 55555"
        '
        'TxtProtokollSSH
        '
        Me.TxtProtokollSSH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtProtokollSSH.BackColor = System.Drawing.SystemColors.Control
        Me.TxtProtokollSSH.Location = New System.Drawing.Point(578, 26)
        Me.TxtProtokollSSH.Multiline = True
        Me.TxtProtokollSSH.Name = "TxtProtokollSSH"
        Me.TxtProtokollSSH.ReadOnly = True
        Me.TxtProtokollSSH.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtProtokollSSH.Size = New System.Drawing.Size(1171, 146)
        Me.TxtProtokollSSH.TabIndex = 20
        Me.TxtProtokollSSH.Tag = "indirekt"
        Me.TxtProtokollSSH.Text = "SSH Tunnel Protokoll"
        '
        'TxtProtokollMySQL
        '
        Me.TxtProtokollMySQL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtProtokollMySQL.BackColor = System.Drawing.SystemColors.Control
        Me.TxtProtokollMySQL.Location = New System.Drawing.Point(570, 32)
        Me.TxtProtokollMySQL.Multiline = True
        Me.TxtProtokollMySQL.Name = "TxtProtokollMySQL"
        Me.TxtProtokollMySQL.ReadOnly = True
        Me.TxtProtokollMySQL.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtProtokollMySQL.Size = New System.Drawing.Size(1178, 127)
        Me.TxtProtokollMySQL.TabIndex = 20
        Me.TxtProtokollMySQL.Tag = "indirekt"
        Me.TxtProtokollMySQL.Text = "MySQL Verbindungsprotokoll"
        '
        'LblSSHTunnelzustand
        '
        Me.LblSSHTunnelzustand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightPink
        Me.LblSSHTunnelzustand.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LblSSHTunnelzustand.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSSHTunnelzustand.Location = New System.Drawing.Point(578, 6)
        Me.LblSSHTunnelzustand.Name = "LblSSHTunnelzustand"
        Me.LblSSHTunnelzustand.Size = New System.Drawing.Size(1171, 17)
        Me.LblSSHTunnelzustand.TabIndex = 19
        Me.LblSSHTunnelzustand.Text = "SSH Tunnel ist nicht aufgebaut"
        Me.LblSSHTunnelzustand.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblMySQLzustand
        '
        Me.LblMySQLzustand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMySQLzustand.BackColor = System.Drawing.Color.LightPink
        Me.LblMySQLzustand.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LblMySQLzustand.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMySQLzustand.Location = New System.Drawing.Point(570, 16)
        Me.LblMySQLzustand.Name = "LblMySQLzustand"
        Me.LblMySQLzustand.Size = New System.Drawing.Size(1178, 13)
        Me.LblMySQLzustand.TabIndex = 19
        Me.LblMySQLzustand.Text = "MySQL Verbindung ist nicht aufgebaut"
        Me.LblMySQLzustand.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdSSHTunnelPasswordView
        '
        Me.CmdSSHTunnelPasswordView.Location = New System.Drawing.Point(323, 75)
        Me.CmdSSHTunnelPasswordView.Name = "CmdSSHTunnelPasswordView"
        Me.CmdSSHTunnelPasswordView.Size = New System.Drawing.Size(28, 20)
        Me.CmdSSHTunnelPasswordView.TabIndex = 8
        Me.CmdSSHTunnelPasswordView.Text = "*"
        Me.CmdSSHTunnelPasswordView.UseVisualStyleBackColor = True
        '
        'CmdMySQLPasswordView
        '
        Me.CmdMySQLPasswordView.Location = New System.Drawing.Point(322, 66)
        Me.CmdMySQLPasswordView.Name = "CmdMySQLPasswordView"
        Me.CmdMySQLPasswordView.Size = New System.Drawing.Size(28, 20)
        Me.CmdMySQLPasswordView.TabIndex = 9
        Me.CmdMySQLPasswordView.Text = "*"
        Me.CmdMySQLPasswordView.UseVisualStyleBackColor = True
        '
        'Cmd1_SSHTunnelConnectiontest
        '
        Me.Cmd1_SSHTunnelConnectiontest.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Cmd1_SSHTunnelConnectiontest.Enabled = False
        Me.Cmd1_SSHTunnelConnectiontest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd1_SSHTunnelConnectiontest.Location = New System.Drawing.Point(399, 145)
        Me.Cmd1_SSHTunnelConnectiontest.Name = "Cmd1_SSHTunnelConnectiontest"
        Me.Cmd1_SSHTunnelConnectiontest.Size = New System.Drawing.Size(173, 30)
        Me.Cmd1_SSHTunnelConnectiontest.TabIndex = 18
        Me.Cmd1_SSHTunnelConnectiontest.Text = "1. SSH Verbindungstest"
        Me.Cmd1_SSHTunnelConnectiontest.UseVisualStyleBackColor = False
        '
        'Cmd2_MySQLTest
        '
        Me.Cmd2_MySQLTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Cmd2_MySQLTest.Enabled = False
        Me.Cmd2_MySQLTest.Location = New System.Drawing.Point(399, 97)
        Me.Cmd2_MySQLTest.Name = "Cmd2_MySQLTest"
        Me.Cmd2_MySQLTest.Size = New System.Drawing.Size(165, 30)
        Me.Cmd2_MySQLTest.TabIndex = 15
        Me.Cmd2_MySQLTest.Text = "2. MySQL Verbindungstest"
        Me.Cmd2_MySQLTest.UseVisualStyleBackColor = False
        '
        'Cmd3_MySQLDatenbanktest
        '
        Me.Cmd3_MySQLDatenbanktest.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Cmd3_MySQLDatenbanktest.Enabled = False
        Me.Cmd3_MySQLDatenbanktest.Location = New System.Drawing.Point(399, 131)
        Me.Cmd3_MySQLDatenbanktest.Name = "Cmd3_MySQLDatenbanktest"
        Me.Cmd3_MySQLDatenbanktest.Size = New System.Drawing.Size(165, 30)
        Me.Cmd3_MySQLDatenbanktest.TabIndex = 18
        Me.Cmd3_MySQLDatenbanktest.Text = "3. MySQL Datenbanktest"
        Me.Cmd3_MySQLDatenbanktest.UseVisualStyleBackColor = False
        '
        'PanelShopadresse
        '
        Me.PanelShopadresse.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PanelShopadresse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelShopadresse.Controls.Add(Me.LblAblauf)
        Me.PanelShopadresse.Controls.Add(Me.CmdShopadresse)
        Me.PanelShopadresse.Controls.Add(Me.TxtShopadresse)
        Me.PanelShopadresse.Controls.Add(Me.LblShopadresse)
        Me.PanelShopadresse.Controls.Add(Me.ChkOXIDAutoConnectOnOpenSettings)
        Me.PanelShopadresse.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelShopadresse.Location = New System.Drawing.Point(0, 41)
        Me.PanelShopadresse.Name = "PanelShopadresse"
        Me.PanelShopadresse.Size = New System.Drawing.Size(1800, 64)
        Me.PanelShopadresse.TabIndex = 0
        '
        'LblAblauf
        '
        Me.LblAblauf.Location = New System.Drawing.Point(361, 38)
        Me.LblAblauf.Name = "LblAblauf"
        Me.LblAblauf.Size = New System.Drawing.Size(489, 13)
        Me.LblAblauf.TabIndex = 4
        Me.LblAblauf.Text = "AblaufFehler"
        Me.LblAblauf.Visible = False
        '
        'CmdShopadresse
        '
        Me.CmdShopadresse.Image = My.Resources.Resources.world
        Me.CmdShopadresse.Location = New System.Drawing.Point(555, 8)
        Me.CmdShopadresse.Name = "CmdShopadresse"
        Me.CmdShopadresse.Size = New System.Drawing.Size(24, 24)
        Me.CmdShopadresse.TabIndex = 2
        Me.CmdShopadresse.UseVisualStyleBackColor = True
        '
        'TxtShopadresse
        '
        Me.TxtShopadresse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtShopadresse.Location = New System.Drawing.Point(181, 6)
        Me.TxtShopadresse.Name = "TxtShopadresse"
        Me.TxtShopadresse.Size = New System.Drawing.Size(368, 26)
        Me.TxtShopadresse.TabIndex = 1
        '
        'LblShopadresse
        '
        Me.LblShopadresse.AutoSize = True
        Me.LblShopadresse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblShopadresse.Location = New System.Drawing.Point(72, 9)
        Me.LblShopadresse.Name = "LblShopadresse"
        Me.LblShopadresse.Size = New System.Drawing.Size(104, 20)
        Me.LblShopadresse.TabIndex = 0
        Me.LblShopadresse.Text = "Shopadresse"
        '
        'PanelSSH
        '
        Me.PanelSSH.Controls.Add(Me.TxtSSHPort)
        Me.PanelSSH.Controls.Add(Me.txtSSHHostPort)
        Me.PanelSSH.Controls.Add(Me.TxtSSHListenIP)
        Me.PanelSSH.Controls.Add(Me.TxtSSHPassword)
        Me.PanelSSH.Controls.Add(Me.TxtSSHUSERID)
        Me.PanelSSH.Controls.Add(Me.TxtSSHHostname)
        Me.PanelSSH.Controls.Add(Me.ChkSSHUse)
        Me.PanelSSH.Controls.Add(Me.Cmd1_SSHTunnelConnectiontest)
        Me.PanelSSH.Controls.Add(Me.LblSSHTunnelHost)
        Me.PanelSSH.Controls.Add(Me.LblSSHTunnelUserName)
        Me.PanelSSH.Controls.Add(Me.LblSSHTunnelPassword)
        Me.PanelSSH.Controls.Add(Me.LblSSHTunnelListenIP)
        Me.PanelSSH.Controls.Add(Me.LblBemSSHHostname)
        Me.PanelSSH.Controls.Add(Me.LblSSHTunnelRemotePort)
        Me.PanelSSH.Controls.Add(Me.LblSSHTunnelPort)
        Me.PanelSSH.Controls.Add(Me.LblBemSSHTunnelListenIP)
        Me.PanelSSH.Controls.Add(Me.LblBemSSHTunnelRemotePort)
        Me.PanelSSH.Controls.Add(Me.LblBemSSHTunnelPort)
        Me.PanelSSH.Controls.Add(Me.CmdSSHTunnelPasswordView)
        Me.PanelSSH.Controls.Add(Me.TxtProtokollSSH)
        Me.PanelSSH.Controls.Add(Me.LblSSHTunnelzustand)
        Me.PanelSSH.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSSH.Location = New System.Drawing.Point(0, 105)
        Me.PanelSSH.Name = "PanelSSH"
        Me.PanelSSH.Size = New System.Drawing.Size(1800, 182)
        Me.PanelSSH.TabIndex = 1
        '
        'TxtSSHPort
        '
        Me.TxtSSHPort.Location = New System.Drawing.Point(174, 153)
        Me.TxtSSHPort.Name = "TxtSSHPort"
        Me.TxtSSHPort.Size = New System.Drawing.Size(50, 20)
        Me.TxtSSHPort.TabIndex = 16
        '
        'txtSSHHostPort
        '
        Me.txtSSHHostPort.Location = New System.Drawing.Point(174, 127)
        Me.txtSSHHostPort.Name = "txtSSHHostPort"
        Me.txtSSHHostPort.Size = New System.Drawing.Size(49, 20)
        Me.txtSSHHostPort.TabIndex = 13
        '
        'TxtSSHListenIP
        '
        Me.TxtSSHListenIP.Location = New System.Drawing.Point(174, 101)
        Me.TxtSSHListenIP.Name = "TxtSSHListenIP"
        Me.TxtSSHListenIP.Size = New System.Drawing.Size(185, 20)
        Me.TxtSSHListenIP.TabIndex = 10
        '
        'TxtSSHPassword
        '
        Me.TxtSSHPassword.Location = New System.Drawing.Point(174, 74)
        Me.TxtSSHPassword.Name = "TxtSSHPassword"
        Me.TxtSSHPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtSSHPassword.Size = New System.Drawing.Size(146, 20)
        Me.TxtSSHPassword.TabIndex = 7
        '
        'TxtSSHUSERID
        '
        Me.TxtSSHUSERID.Location = New System.Drawing.Point(174, 49)
        Me.TxtSSHUSERID.Name = "TxtSSHUSERID"
        Me.TxtSSHUSERID.Size = New System.Drawing.Size(185, 20)
        Me.TxtSSHUSERID.TabIndex = 5
        '
        'TxtSSHHostname
        '
        Me.TxtSSHHostname.Location = New System.Drawing.Point(174, 22)
        Me.TxtSSHHostname.Name = "TxtSSHHostname"
        Me.TxtSSHHostname.Size = New System.Drawing.Size(185, 20)
        Me.TxtSSHHostname.TabIndex = 2
        '
        'PanelMySQL
        '
        Me.PanelMySQL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelMySQL.Controls.Add(Me.ComboMySQLDataBase)
        Me.PanelMySQL.Controls.Add(Me.NudMySQLRetryConnectWaitTimeInSeconds)
        Me.PanelMySQL.Controls.Add(Me.NUDMySQLRetryConnectAttempt)
        Me.PanelMySQL.Controls.Add(Me.TxtMySQLPort)
        Me.PanelMySQL.Controls.Add(Me.TxtMySQLPassword)
        Me.PanelMySQL.Controls.Add(Me.TxtMySQLUserID)
        Me.PanelMySQL.Controls.Add(Me.TxtMySQLServerIP)
        Me.PanelMySQL.Controls.Add(Me.Cmd3_MySQLDatenbanktest)
        Me.PanelMySQL.Controls.Add(Me.Cmd2_MySQLTest)
        Me.PanelMySQL.Controls.Add(Me.LblMySQLServerIP)
        Me.PanelMySQL.Controls.Add(Me.LblMySQLDataBase)
        Me.PanelMySQL.Controls.Add(Me.LblMySQLUserID)
        Me.PanelMySQL.Controls.Add(Me.LblMySQLPassword)
        Me.PanelMySQL.Controls.Add(Me.LblMySQLPort)
        Me.PanelMySQL.Controls.Add(Me.LblBemMySQLServerIP)
        Me.PanelMySQL.Controls.Add(Me.CmdMySQLPasswordView)
        Me.PanelMySQL.Controls.Add(Me.LblMySQLRetryConnectAttempt)
        Me.PanelMySQL.Controls.Add(Me.LblMySQLzustand)
        Me.PanelMySQL.Controls.Add(Me.LblMySQLRetryConnectWaitTimeInSeconds)
        Me.PanelMySQL.Controls.Add(Me.LblBemMySQLPort)
        Me.PanelMySQL.Controls.Add(Me.TxtProtokollMySQL)
        Me.PanelMySQL.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMySQL.Location = New System.Drawing.Point(0, 287)
        Me.PanelMySQL.Name = "PanelMySQL"
        Me.PanelMySQL.Size = New System.Drawing.Size(1800, 172)
        Me.PanelMySQL.TabIndex = 2
        '
        'ComboMySQLDataBase
        '
        Me.ComboMySQLDataBase.FormattingEnabled = True
        Me.ComboMySQLDataBase.Location = New System.Drawing.Point(173, 132)
        Me.ComboMySQLDataBase.Name = "ComboMySQLDataBase"
        Me.ComboMySQLDataBase.Size = New System.Drawing.Size(178, 21)
        Me.ComboMySQLDataBase.TabIndex = 17
        '
        'NudMySQLRetryConnectWaitTimeInSeconds
        '
        Me.NudMySQLRetryConnectWaitTimeInSeconds.Location = New System.Drawing.Point(357, 67)
        Me.NudMySQLRetryConnectWaitTimeInSeconds.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NudMySQLRetryConnectWaitTimeInSeconds.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NudMySQLRetryConnectWaitTimeInSeconds.Name = "NudMySQLRetryConnectWaitTimeInSeconds"
        Me.NudMySQLRetryConnectWaitTimeInSeconds.Size = New System.Drawing.Size(45, 20)
        Me.NudMySQLRetryConnectWaitTimeInSeconds.TabIndex = 10
        Me.NudMySQLRetryConnectWaitTimeInSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudMySQLRetryConnectWaitTimeInSeconds.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUDMySQLRetryConnectAttempt
        '
        Me.NUDMySQLRetryConnectAttempt.Location = New System.Drawing.Point(357, 42)
        Me.NUDMySQLRetryConnectAttempt.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDMySQLRetryConnectAttempt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDMySQLRetryConnectAttempt.Name = "NUDMySQLRetryConnectAttempt"
        Me.NUDMySQLRetryConnectAttempt.Size = New System.Drawing.Size(45, 20)
        Me.NUDMySQLRetryConnectAttempt.TabIndex = 5
        Me.NUDMySQLRetryConnectAttempt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDMySQLRetryConnectAttempt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TxtMySQLPort
        '
        Me.TxtMySQLPort.Location = New System.Drawing.Point(174, 94)
        Me.TxtMySQLPort.Name = "TxtMySQLPort"
        Me.TxtMySQLPort.Size = New System.Drawing.Size(48, 20)
        Me.TxtMySQLPort.TabIndex = 13
        '
        'TxtMySQLPassword
        '
        Me.TxtMySQLPassword.Location = New System.Drawing.Point(174, 67)
        Me.TxtMySQLPassword.Name = "TxtMySQLPassword"
        Me.TxtMySQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtMySQLPassword.Size = New System.Drawing.Size(145, 20)
        Me.TxtMySQLPassword.TabIndex = 8
        '
        'TxtMySQLUserID
        '
        Me.TxtMySQLUserID.Location = New System.Drawing.Point(174, 42)
        Me.TxtMySQLUserID.Name = "TxtMySQLUserID"
        Me.TxtMySQLUserID.Size = New System.Drawing.Size(177, 20)
        Me.TxtMySQLUserID.TabIndex = 4
        '
        'TxtMySQLServerIP
        '
        Me.TxtMySQLServerIP.Location = New System.Drawing.Point(174, 16)
        Me.TxtMySQLServerIP.Name = "TxtMySQLServerIP"
        Me.TxtMySQLServerIP.Size = New System.Drawing.Size(177, 20)
        Me.TxtMySQLServerIP.TabIndex = 1
        '
        'PanelSCO
        '
        Me.PanelSCO.Controls.Add(Me.TxtSCODBTabelleTest)
        Me.PanelSCO.Controls.Add(Me.Cmd4_SCODBTabelleTest)
        Me.PanelSCO.Controls.Add(Me.LblSCODBTabelle)
        Me.PanelSCO.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSCO.Location = New System.Drawing.Point(0, 459)
        Me.PanelSCO.Name = "PanelSCO"
        Me.PanelSCO.Size = New System.Drawing.Size(1800, 45)
        Me.PanelSCO.TabIndex = 3
        '
        'TxtSCODBTabelleTest
        '
        Me.TxtSCODBTabelleTest.Location = New System.Drawing.Point(571, 8)
        Me.TxtSCODBTabelleTest.Name = "TxtSCODBTabelleTest"
        Me.TxtSCODBTabelleTest.ReadOnly = True
        Me.TxtSCODBTabelleTest.Size = New System.Drawing.Size(334, 20)
        Me.TxtSCODBTabelleTest.TabIndex = 2
        Me.TxtSCODBTabelleTest.Tag = "indirekt"
        '
        'Cmd4_SCODBTabelleTest
        '
        Me.Cmd4_SCODBTabelleTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Cmd4_SCODBTabelleTest.Enabled = False
        Me.Cmd4_SCODBTabelleTest.Location = New System.Drawing.Point(400, 8)
        Me.Cmd4_SCODBTabelleTest.Name = "Cmd4_SCODBTabelleTest"
        Me.Cmd4_SCODBTabelleTest.Size = New System.Drawing.Size(165, 30)
        Me.Cmd4_SCODBTabelleTest.TabIndex = 1
        Me.Cmd4_SCODBTabelleTest.Text = "4. SCO Tabelle prüfen"
        Me.Cmd4_SCODBTabelleTest.UseVisualStyleBackColor = False
        '
        'LblSCODBTabelle
        '
        Me.LblSCODBTabelle.AutoSize = True
        Me.LblSCODBTabelle.Location = New System.Drawing.Point(12, 15)
        Me.LblSCODBTabelle.Name = "LblSCODBTabelle"
        Me.LblSCODBTabelle.Size = New System.Drawing.Size(368, 13)
        Me.LblSCODBTabelle.TabIndex = 0
        Me.LblSCODBTabelle.Text = "Prüfen und gegebenenfalls Anlegen der ShopConnectFlex Datenbanktabelle"
        '
        'PanelHTAccess
        '
        Me.PanelHTAccess.Controls.Add(Me.TxtHTAccessUsername)
        Me.PanelHTAccess.Controls.Add(Me.LblHTAccessPassword)
        Me.PanelHTAccess.Controls.Add(Me.LblHTAccessUsername)
        Me.PanelHTAccess.Controls.Add(Me.ChkHTAccessUse)
        Me.PanelHTAccess.Controls.Add(Me.TxtHTAccessPasssword)
        Me.PanelHTAccess.Controls.Add(Me.CmdHTAccessPassword)
        Me.PanelHTAccess.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHTAccess.Location = New System.Drawing.Point(0, 504)
        Me.PanelHTAccess.Name = "PanelHTAccess"
        Me.PanelHTAccess.Size = New System.Drawing.Size(1800, 83)
        Me.PanelHTAccess.TabIndex = 4
        '
        'TxtHTAccessUsername
        '
        Me.TxtHTAccessUsername.Location = New System.Drawing.Point(174, 28)
        Me.TxtHTAccessUsername.Name = "TxtHTAccessUsername"
        Me.TxtHTAccessUsername.Size = New System.Drawing.Size(146, 20)
        Me.TxtHTAccessUsername.TabIndex = 2
        '
        'LblHTAccessPassword
        '
        Me.LblHTAccessPassword.AutoSize = True
        Me.LblHTAccessPassword.Location = New System.Drawing.Point(67, 57)
        Me.LblHTAccessPassword.Name = "LblHTAccessPassword"
        Me.LblHTAccessPassword.Size = New System.Drawing.Size(101, 13)
        Me.LblHTAccessPassword.TabIndex = 3
        Me.LblHTAccessPassword.Text = ".htaccess Kennwort"
        '
        'LblHTAccessUsername
        '
        Me.LblHTAccessUsername.AutoSize = True
        Me.LblHTAccessUsername.Location = New System.Drawing.Point(44, 31)
        Me.LblHTAccessUsername.Name = "LblHTAccessUsername"
        Me.LblHTAccessUsername.Size = New System.Drawing.Size(124, 13)
        Me.LblHTAccessUsername.TabIndex = 1
        Me.LblHTAccessUsername.Text = ".htaccess Benutzername"
        '
        'ChkHTAccessUse
        '
        Me.ChkHTAccessUse.AutoSize = True
        Me.ChkHTAccessUse.Location = New System.Drawing.Point(24, 11)
        Me.ChkHTAccessUse.Name = "ChkHTAccessUse"
        Me.ChkHTAccessUse.Size = New System.Drawing.Size(678, 17)
        Me.ChkHTAccessUse.TabIndex = 0
        Me.ChkHTAccessUse.Text = "HTAccess Schutz nutzen? (Sowas macht bei einem Livebetrieb des Shops natürlich ke" &
    "inen Sinn, kann für Testzwecke aber nützlich sein!)"
        Me.ChkHTAccessUse.UseVisualStyleBackColor = True
        '
        'TxtHTAccessPasssword
        '
        Me.TxtHTAccessPasssword.Location = New System.Drawing.Point(174, 54)
        Me.TxtHTAccessPasssword.Name = "TxtHTAccessPasssword"
        Me.TxtHTAccessPasssword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtHTAccessPasssword.Size = New System.Drawing.Size(146, 20)
        Me.TxtHTAccessPasssword.TabIndex = 4
        '
        'CmdHTAccessPassword
        '
        Me.CmdHTAccessPassword.Location = New System.Drawing.Point(324, 54)
        Me.CmdHTAccessPassword.Name = "CmdHTAccessPassword"
        Me.CmdHTAccessPassword.Size = New System.Drawing.Size(28, 20)
        Me.CmdHTAccessPassword.TabIndex = 5
        Me.CmdHTAccessPassword.Text = "*"
        Me.CmdHTAccessPassword.UseVisualStyleBackColor = True
        '
        'FrmEinstAllgMySQL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1800, 1000)
        Me.Controls.Add(Me.PanelHTAccess)
        Me.Controls.Add(Me.PanelSCO)
        Me.Controls.Add(Me.PanelMySQL)
        Me.Controls.Add(Me.PanelSSH)
        Me.Controls.Add(Me.PanelShopadresse)
        Me.Controls.Add(Me.PanelOben)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmEinstAllgMySQL"
        Me.Text = " "
        Me.PanelOben.ResumeLayout(False)
        Me.PanelShopadresse.ResumeLayout(False)
        Me.PanelShopadresse.PerformLayout()
        Me.PanelSSH.ResumeLayout(False)
        Me.PanelSSH.PerformLayout()
        Me.PanelMySQL.ResumeLayout(False)
        Me.PanelMySQL.PerformLayout()
        CType(Me.NudMySQLRetryConnectWaitTimeInSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDMySQLRetryConnectAttempt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSCO.ResumeLayout(False)
        Me.PanelSCO.PerformLayout()
        Me.PanelHTAccess.ResumeLayout(False)
        Me.PanelHTAccess.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChkOXIDAutoConnectOnOpenSettings As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents PanelOben As Panel
    Friend WithEvents LblHeadline As Label
    Friend WithEvents ChkSSHUse As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblSSHTunnelPort As Label
    Friend WithEvents LblSSHTunnelRemotePort As Label
    Friend WithEvents LblBemSSHHostname As Label
    Friend WithEvents LblSSHTunnelListenIP As Label
    Friend WithEvents LblSSHTunnelPassword As Label
    Friend WithEvents LblSSHTunnelUserName As Label
    Friend WithEvents LblSSHTunnelHost As Label
    Friend WithEvents LblBemMySQLPort As Label
    Friend WithEvents LblMySQLRetryConnectWaitTimeInSeconds As Label
    Friend WithEvents LblMySQLRetryConnectAttempt As Label
    Friend WithEvents LblBemMySQLServerIP As Label
    Friend WithEvents LblMySQLPort As Label
    Friend WithEvents LblMySQLPassword As Label
    Friend WithEvents LblMySQLUserID As Label
    Friend WithEvents LblMySQLDataBase As Label
    Friend WithEvents LblMySQLServerIP As Label
    Friend WithEvents LblBemSSHTunnelPort As Label
    Friend WithEvents LblBemSSHTunnelRemotePort As Label
    Friend WithEvents LblBemSSHTunnelListenIP As Label
    Friend WithEvents TxtProtokollMySQL As TextBox
    Friend WithEvents TxtProtokollSSH As TextBox
    Friend WithEvents LblSSHTunnelzustand As Label
    Friend WithEvents LblMySQLzustand As Label
    Friend WithEvents CmdSSHTunnelPasswordView As Button
    Friend WithEvents CmdMySQLPasswordView As Button
    Friend WithEvents Cmd3_MySQLDatenbanktest As Button
    Friend WithEvents Cmd2_MySQLTest As Button
    Friend WithEvents Cmd1_SSHTunnelConnectiontest As Button
    Friend WithEvents PanelShopadresse As Panel
    Friend WithEvents CmdShopadresse As Button
    Friend WithEvents TxtShopadresse As TextBox
    Friend WithEvents LblShopadresse As Label
    Friend WithEvents PanelMySQL As Panel
    Friend WithEvents PanelSSH As Panel
    Friend WithEvents PanelSCO As Panel
    Friend WithEvents TxtSCODBTabelleTest As TextBox
    Friend WithEvents Cmd4_SCODBTabelleTest As Button
    Friend WithEvents LblSCODBTabelle As Label
    Friend WithEvents TxtMySQLPort As TextBox
    Friend WithEvents TxtMySQLPassword As TextBox
    Friend WithEvents TxtMySQLUserID As TextBox
    Friend WithEvents TxtMySQLServerIP As TextBox
    Friend WithEvents TxtSSHPort As TextBox
    Friend WithEvents txtSSHHostPort As TextBox
    Friend WithEvents TxtSSHListenIP As TextBox
    Friend WithEvents TxtSSHPassword As TextBox
    Friend WithEvents TxtSSHUSERID As TextBox
    Friend WithEvents TxtSSHHostname As TextBox
    Friend WithEvents LblAblauf As Label
    Friend WithEvents NudMySQLRetryConnectWaitTimeInSeconds As NumericUpDown
    Friend WithEvents NUDMySQLRetryConnectAttempt As NumericUpDown
    Friend WithEvents ComboMySQLDataBase As ComboBox
    Friend WithEvents PanelHTAccess As Panel
    Friend WithEvents TxtHTAccessUsername As TextBox
    Friend WithEvents LblHTAccessPassword As Label
    Friend WithEvents LblHTAccessUsername As Label
    Friend WithEvents ChkHTAccessUse As CheckBox
    Friend WithEvents TxtHTAccessPasssword As TextBox
    Friend WithEvents CmdHTAccessPassword As Button
End Class
