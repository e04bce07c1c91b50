<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgMySQL_org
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
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle2 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip3 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel3 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle3 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle4 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle9 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle10 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip5 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel5 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle5 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle5 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle6 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle11 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle12 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip6 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel6 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim SpinEditBoxStyle1 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle()
        Dim ControlProgressStyle6 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark3 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle13 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle14 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip7 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel7 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim SpinEditBoxStyle2 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle()
        Dim ControlProgressStyle7 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle7 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle8 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim MarkStyle15 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle16 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip8 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel8 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle6 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle8 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle9 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle17 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle18 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip9 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel9 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle7 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle9 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle10 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle19 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle20 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip10 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel10 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle8 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle10 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle11 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle21 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle22 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip11 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel11 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle9 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle11 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle12 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim CheckBoxStyle3 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle3 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle3 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim LabelStyle13 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle14 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle15 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle16 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle23 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle24 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip12 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel12 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle10 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle12 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle17 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle18 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle19 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle25 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle26 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip13 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel13 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle11 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle13 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle20 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim LabelStyle21 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle27 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle28 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip14 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel14 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle12 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle14 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle3 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Me.lblMySQLServerIP = New PureComponents.EntrySet.Controls.Label()
        Me.txtMySQLServerIP = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtMySQLDataBase = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblMySQLDataBase = New PureComponents.EntrySet.Controls.Label()
        Me.txtMySQLUserID = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblMySQLUserID = New PureComponents.EntrySet.Controls.Label()
        Me.txtMySQLPassword = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblMySQLPassword = New PureComponents.EntrySet.Controls.Label()
        Me.txtMySQLPort = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblMySQLPort = New PureComponents.EntrySet.Controls.Label()
        Me.lblMySQLVerbindung = New PureComponents.EntrySet.Controls.Label()
        Me.chkOXIDAutoConnectOnOpenSettings = New PureComponents.EntrySet.Controls.CheckBox()
        Me.nudMySQLRetryConnectWaitTimeInSeconds = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.NUDMySQLRetryConnectAttempt = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.lblMySQLRetryConnectAttempt = New PureComponents.EntrySet.Controls.Label()
        Me.lblMySQLRetryConnectWaitTimeInSeconds = New PureComponents.EntrySet.Controls.Label()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.chkSSHDiagnoseprotokoll = New PureComponents.EntrySet.Controls.CheckBox()
        Me.txtSSHUSERID = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSSHUserId = New PureComponents.EntrySet.Controls.Label()
        Me.txtSSHPassword = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSSHPassword = New PureComponents.EntrySet.Controls.Label()
        Me.txtSSHHostname = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSSHHostname = New PureComponents.EntrySet.Controls.Label()
        Me.txtSSHPort = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSSHPort = New PureComponents.EntrySet.Controls.Label()
        Me.chkSSHUse = New PureComponents.EntrySet.Controls.CheckBox()
        Me.lblBemMySQLServerIP = New PureComponents.EntrySet.Controls.Label()
        Me.lblBemMySQLPort = New PureComponents.EntrySet.Controls.Label()
        Me.lblBemSSHHostname = New PureComponents.EntrySet.Controls.Label()
        Me.lblBemSSHPort = New PureComponents.EntrySet.Controls.Label()
        Me.txtSSHListenIP = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSSHListenIP = New PureComponents.EntrySet.Controls.Label()
        Me.lblBemSSHListenIP = New PureComponents.EntrySet.Controls.Label()
        Me.lblBemSSHHostPort = New PureComponents.EntrySet.Controls.Label()
        Me.txtSSHHostPort = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSSHHostPort = New PureComponents.EntrySet.Controls.Label()
        Me.ControlHighlight = New PureComponents.EntrySet.Controls.ControlHighlight()
        Me.cmdPLinkFile = New PureComponents.EntrySet.Controls.Button()
        Me.lblPLinkFile = New PureComponents.EntrySet.Controls.Label()
        Me.txtPLinkFile = New PureComponents.EntrySet.Controls.EditBox()
        Me.cmdSSHView = New PureComponents.EntrySet.Controls.Button()
        Me.cmdMySQLTest = New PureComponents.EntrySet.Controls.Button()
        CType(Me.lblMySQLServerIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMySQLServerIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMySQLDataBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMySQLDataBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMySQLUserID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMySQLUserID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMySQLPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMySQLPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMySQLPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMySQLPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMySQLVerbindung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMySQLRetryConnectWaitTimeInSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDMySQLRetryConnectAttempt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMySQLRetryConnectAttempt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMySQLRetryConnectWaitTimeInSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOben.SuspendLayout()
        CType(Me.txtSSHUSERID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSSHUserId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSSHPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSSHPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSSHHostname, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSSHHostname, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSSHPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSSHPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBemMySQLServerIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBemMySQLPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBemSSHHostname, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBemSSHPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSSHListenIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSSHListenIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBemSSHListenIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBemSSHHostPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSSHHostPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSSHHostPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPLinkFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPLinkFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPLinkFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSSHView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMySQLTest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMySQLServerIP
        '
        Me.lblMySQLServerIP.BackColor = System.Drawing.Color.Transparent
        Me.lblMySQLServerIP.ForeColor = System.Drawing.Color.Black
        Me.lblMySQLServerIP.Location = New System.Drawing.Point(12, 51)
        Me.lblMySQLServerIP.Name = "lblMySQLServerIP"
        Me.lblMySQLServerIP.Size = New System.Drawing.Size(160, 20)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQLServerIP.Style = LabelStyle1
        Me.lblMySQLServerIP.TabIndex = 0
        Me.lblMySQLServerIP.TabStop = False
        Me.lblMySQLServerIP.Text = "Serveradresse (IP oder Name)"
        Me.lblMySQLServerIP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMySQLServerIP
        '
        Me.txtMySQLServerIP.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtMySQLServerIP.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtMySQLServerIP.Description = Nothing
        Me.txtMySQLServerIP.HintText = ""
        Me.txtMySQLServerIP.LeftMark.Style = MarkStyle1
        Me.txtMySQLServerIP.Location = New System.Drawing.Point(178, 51)
        Me.txtMySQLServerIP.Name = "txtMySQLServerIP"
        Me.txtMySQLServerIP.RightMark.Style = MarkStyle2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.txtMySQLServerIP.ScreenTip = ScreenTip1
        Me.txtMySQLServerIP.Size = New System.Drawing.Size(200, 20)
        Me.txtMySQLServerIP.StickyLabel = StickyLabel1
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.txtMySQLServerIP.Style = EditBoxStyle1
        Me.txtMySQLServerIP.TabIndex = 0
        '
        'txtMySQLDataBase
        '
        Me.txtMySQLDataBase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtMySQLDataBase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtMySQLDataBase.Description = Nothing
        Me.txtMySQLDataBase.HintText = ""
        Me.txtMySQLDataBase.LeftMark.Style = MarkStyle3
        Me.txtMySQLDataBase.Location = New System.Drawing.Point(178, 75)
        Me.txtMySQLDataBase.Name = "txtMySQLDataBase"
        Me.txtMySQLDataBase.RightMark.Style = MarkStyle4
        ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip2.FadeColor = System.Drawing.Color.White
        ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.txtMySQLDataBase.ScreenTip = ScreenTip2
        Me.txtMySQLDataBase.Size = New System.Drawing.Size(200, 20)
        Me.txtMySQLDataBase.StickyLabel = StickyLabel2
        EditBoxStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        EditBoxStyle2.ProgressStyle = ControlProgressStyle2
        Me.txtMySQLDataBase.Style = EditBoxStyle2
        Me.txtMySQLDataBase.TabIndex = 1
        '
        'lblMySQLDataBase
        '
        Me.lblMySQLDataBase.BackColor = System.Drawing.Color.Transparent
        Me.lblMySQLDataBase.ForeColor = System.Drawing.Color.Black
        Me.lblMySQLDataBase.Location = New System.Drawing.Point(12, 75)
        Me.lblMySQLDataBase.Name = "lblMySQLDataBase"
        Me.lblMySQLDataBase.Size = New System.Drawing.Size(160, 20)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQLDataBase.Style = LabelStyle2
        Me.lblMySQLDataBase.TabIndex = 3
        Me.lblMySQLDataBase.TabStop = False
        Me.lblMySQLDataBase.Text = "Datenbankname"
        Me.lblMySQLDataBase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMySQLUserID
        '
        Me.txtMySQLUserID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtMySQLUserID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtMySQLUserID.Description = Nothing
        Me.txtMySQLUserID.HintText = ""
        Me.txtMySQLUserID.LeftMark.Style = MarkStyle5
        Me.txtMySQLUserID.Location = New System.Drawing.Point(178, 99)
        Me.txtMySQLUserID.Name = "txtMySQLUserID"
        Me.txtMySQLUserID.RightMark.Style = MarkStyle6
        ScreenTip3.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip3.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip3.FadeColor = System.Drawing.Color.White
        ScreenTip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip3.ForeColor = System.Drawing.Color.Black
        Me.txtMySQLUserID.ScreenTip = ScreenTip3
        Me.txtMySQLUserID.Size = New System.Drawing.Size(200, 20)
        Me.txtMySQLUserID.StickyLabel = StickyLabel3
        EditBoxStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        EditBoxStyle3.ProgressStyle = ControlProgressStyle3
        Me.txtMySQLUserID.Style = EditBoxStyle3
        Me.txtMySQLUserID.TabIndex = 2
        '
        'lblMySQLUserID
        '
        Me.lblMySQLUserID.BackColor = System.Drawing.Color.Transparent
        Me.lblMySQLUserID.ForeColor = System.Drawing.Color.Black
        Me.lblMySQLUserID.Location = New System.Drawing.Point(12, 99)
        Me.lblMySQLUserID.Name = "lblMySQLUserID"
        Me.lblMySQLUserID.Size = New System.Drawing.Size(160, 20)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQLUserID.Style = LabelStyle3
        Me.lblMySQLUserID.TabIndex = 5
        Me.lblMySQLUserID.TabStop = False
        Me.lblMySQLUserID.Text = "Benutzername"
        Me.lblMySQLUserID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMySQLPassword
        '
        Me.txtMySQLPassword.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtMySQLPassword.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtMySQLPassword.Description = Nothing
        Me.txtMySQLPassword.HintText = ""
        Me.txtMySQLPassword.LeftMark.Style = MarkStyle7
        Me.txtMySQLPassword.Location = New System.Drawing.Point(178, 125)
        Me.txtMySQLPassword.Name = "txtMySQLPassword"
        Me.txtMySQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtMySQLPassword.RightMark.Style = MarkStyle8
        ScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip4.FadeColor = System.Drawing.Color.White
        ScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.txtMySQLPassword.ScreenTip = ScreenTip4
        Me.txtMySQLPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtMySQLPassword.StickyLabel = StickyLabel4
        EditBoxStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        EditBoxStyle4.ProgressStyle = ControlProgressStyle4
        Me.txtMySQLPassword.Style = EditBoxStyle4
        Me.txtMySQLPassword.TabIndex = 4
        '
        'lblMySQLPassword
        '
        Me.lblMySQLPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblMySQLPassword.ForeColor = System.Drawing.Color.Black
        Me.lblMySQLPassword.Location = New System.Drawing.Point(15, 125)
        Me.lblMySQLPassword.Name = "lblMySQLPassword"
        Me.lblMySQLPassword.Size = New System.Drawing.Size(160, 20)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQLPassword.Style = LabelStyle4
        Me.lblMySQLPassword.TabIndex = 7
        Me.lblMySQLPassword.TabStop = False
        Me.lblMySQLPassword.Text = "Kennwort"
        Me.lblMySQLPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMySQLPort
        '
        Me.txtMySQLPort.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtMySQLPort.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtMySQLPort.Description = Nothing
        Me.txtMySQLPort.HintText = ""
        Me.txtMySQLPort.LeftMark.Style = MarkStyle9
        Me.txtMySQLPort.Location = New System.Drawing.Point(178, 151)
        Me.txtMySQLPort.Name = "txtMySQLPort"
        Me.txtMySQLPort.RightMark.Style = MarkStyle10
        ScreenTip5.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip5.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip5.FadeColor = System.Drawing.Color.White
        ScreenTip5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip5.ForeColor = System.Drawing.Color.Black
        Me.txtMySQLPort.ScreenTip = ScreenTip5
        Me.txtMySQLPort.Size = New System.Drawing.Size(51, 20)
        Me.txtMySQLPort.StickyLabel = StickyLabel5
        EditBoxStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle5.FadeColor = System.Drawing.Color.White
        EditBoxStyle5.ProgressStyle = ControlProgressStyle5
        Me.txtMySQLPort.Style = EditBoxStyle5
        Me.txtMySQLPort.TabIndex = 6
        '
        'lblMySQLPort
        '
        Me.lblMySQLPort.BackColor = System.Drawing.Color.Transparent
        Me.lblMySQLPort.ForeColor = System.Drawing.Color.Black
        Me.lblMySQLPort.Location = New System.Drawing.Point(15, 151)
        Me.lblMySQLPort.Name = "lblMySQLPort"
        Me.lblMySQLPort.Size = New System.Drawing.Size(160, 20)
        LabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQLPort.Style = LabelStyle5
        Me.lblMySQLPort.TabIndex = 9
        Me.lblMySQLPort.TabStop = False
        Me.lblMySQLPort.Text = "Port"
        Me.lblMySQLPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMySQLVerbindung
        '
        Me.lblMySQLVerbindung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMySQLVerbindung.BackColor = System.Drawing.Color.Transparent
        Me.lblMySQLVerbindung.ForeColor = System.Drawing.Color.Black
        Me.lblMySQLVerbindung.Location = New System.Drawing.Point(12, 424)
        Me.lblMySQLVerbindung.Name = "lblMySQLVerbindung"
        Me.lblMySQLVerbindung.Size = New System.Drawing.Size(631, 41)
        LabelStyle6.BorderStyle = CType(1, PureComponents.EntrySet.BorderStyle)
        LabelStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQLVerbindung.Style = LabelStyle6
        Me.lblMySQLVerbindung.TabIndex = 12
        Me.lblMySQLVerbindung.TabStop = False
        Me.lblMySQLVerbindung.Text = "MySQL Verbindung"
        Me.lblMySQLVerbindung.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMySQLVerbindung.Visible = False
        '
        'chkOXIDAutoConnectOnOpenSettings
        '
        Me.chkOXIDAutoConnectOnOpenSettings.Description = Nothing
        Me.chkOXIDAutoConnectOnOpenSettings.Location = New System.Drawing.Point(12, 398)
        Me.chkOXIDAutoConnectOnOpenSettings.Name = "chkOXIDAutoConnectOnOpenSettings"
        Me.chkOXIDAutoConnectOnOpenSettings.Size = New System.Drawing.Size(303, 20)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkOXIDAutoConnectOnOpenSettings.Style = CheckBoxStyle1
        Me.chkOXIDAutoConnectOnOpenSettings.TabIndex = 19
        Me.chkOXIDAutoConnectOnOpenSettings.Text = "automatisch beim Öffnen der Einstellungen verbinden"
        '
        'nudMySQLRetryConnectWaitTimeInSeconds
        '
        Me.nudMySQLRetryConnectWaitTimeInSeconds.DecimalPlaces = 0
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Description = Nothing
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark1.Style = MarkStyle11
        Me.nudMySQLRetryConnectWaitTimeInSeconds.LeftMark = Mark1
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Location = New System.Drawing.Point(384, 125)
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Name = "nudMySQLRetryConnectWaitTimeInSeconds"
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Prefix = ""
        Mark2.Style = MarkStyle12
        Me.nudMySQLRetryConnectWaitTimeInSeconds.RightMark = Mark2
        ScreenTip6.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip6.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip6.FadeColor = System.Drawing.Color.White
        ScreenTip6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip6.ForeColor = System.Drawing.Color.Black
        Me.nudMySQLRetryConnectWaitTimeInSeconds.ScreenTip = ScreenTip6
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Size = New System.Drawing.Size(43, 20)
        Me.nudMySQLRetryConnectWaitTimeInSeconds.StickyLabel = StickyLabel6
        ControlProgressStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle6.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle1.ProgressStyle = ControlProgressStyle6
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Style = SpinEditBoxStyle1
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Suffix = ""
        Me.nudMySQLRetryConnectWaitTimeInSeconds.TabIndex = 5
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Text = "1"
        Me.nudMySQLRetryConnectWaitTimeInSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudMySQLRetryConnectWaitTimeInSeconds.ThousandsSeparator = False
        Me.nudMySQLRetryConnectWaitTimeInSeconds.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUDMySQLRetryConnectAttempt
        '
        Me.NUDMySQLRetryConnectAttempt.DecimalPlaces = 0
        Me.NUDMySQLRetryConnectAttempt.Description = Nothing
        Me.NUDMySQLRetryConnectAttempt.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark3.Style = MarkStyle13
        Me.NUDMySQLRetryConnectAttempt.LeftMark = Mark3
        Me.NUDMySQLRetryConnectAttempt.Location = New System.Drawing.Point(384, 99)
        Me.NUDMySQLRetryConnectAttempt.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDMySQLRetryConnectAttempt.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NUDMySQLRetryConnectAttempt.Name = "NUDMySQLRetryConnectAttempt"
        Me.NUDMySQLRetryConnectAttempt.Prefix = ""
        Mark4.Style = MarkStyle14
        Me.NUDMySQLRetryConnectAttempt.RightMark = Mark4
        ScreenTip7.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip7.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip7.FadeColor = System.Drawing.Color.White
        ScreenTip7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip7.ForeColor = System.Drawing.Color.Black
        Me.NUDMySQLRetryConnectAttempt.ScreenTip = ScreenTip7
        Me.NUDMySQLRetryConnectAttempt.Size = New System.Drawing.Size(43, 20)
        Me.NUDMySQLRetryConnectAttempt.StickyLabel = StickyLabel7
        ControlProgressStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle7.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle2.ProgressStyle = ControlProgressStyle7
        Me.NUDMySQLRetryConnectAttempt.Style = SpinEditBoxStyle2
        Me.NUDMySQLRetryConnectAttempt.Suffix = ""
        Me.NUDMySQLRetryConnectAttempt.TabIndex = 3
        Me.NUDMySQLRetryConnectAttempt.Text = "1"
        Me.NUDMySQLRetryConnectAttempt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDMySQLRetryConnectAttempt.ThousandsSeparator = False
        Me.NUDMySQLRetryConnectAttempt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblMySQLRetryConnectAttempt
        '
        Me.lblMySQLRetryConnectAttempt.BackColor = System.Drawing.Color.Transparent
        Me.lblMySQLRetryConnectAttempt.ForeColor = System.Drawing.Color.Black
        Me.lblMySQLRetryConnectAttempt.Location = New System.Drawing.Point(433, 100)
        Me.lblMySQLRetryConnectAttempt.Name = "lblMySQLRetryConnectAttempt"
        Me.lblMySQLRetryConnectAttempt.Size = New System.Drawing.Size(160, 18)
        LabelStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQLRetryConnectAttempt.Style = LabelStyle7
        Me.lblMySQLRetryConnectAttempt.TabIndex = 71
        Me.lblMySQLRetryConnectAttempt.TabStop = False
        Me.lblMySQLRetryConnectAttempt.Text = "Anzahl Verbindungsversuche"
        Me.lblMySQLRetryConnectAttempt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMySQLRetryConnectWaitTimeInSeconds
        '
        Me.lblMySQLRetryConnectWaitTimeInSeconds.BackColor = System.Drawing.Color.Transparent
        Me.lblMySQLRetryConnectWaitTimeInSeconds.ForeColor = System.Drawing.Color.Black
        Me.lblMySQLRetryConnectWaitTimeInSeconds.Location = New System.Drawing.Point(433, 126)
        Me.lblMySQLRetryConnectWaitTimeInSeconds.Name = "lblMySQLRetryConnectWaitTimeInSeconds"
        Me.lblMySQLRetryConnectWaitTimeInSeconds.Size = New System.Drawing.Size(225, 18)
        LabelStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQLRetryConnectWaitTimeInSeconds.Style = LabelStyle8
        Me.lblMySQLRetryConnectWaitTimeInSeconds.TabIndex = 72
        Me.lblMySQLRetryConnectWaitTimeInSeconds.TabStop = False
        Me.lblMySQLRetryConnectWaitTimeInSeconds.Text = "Wartezeit zwischen Verbindungsversuchen"
        Me.lblMySQLRetryConnectWaitTimeInSeconds.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(670, 41)
        Me.PanelOben.TabIndex = 88
        '
        'lblHeadline
        '
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(655, 23)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Hier sind die Einstellungen für den Datenbankzugriff auf die MySQL Datenbank von " &
    "Oxid zu hinterlegen."
        '
        'chkSSHDiagnoseprotokoll
        '
        Me.chkSSHDiagnoseprotokoll.Description = Nothing
        Me.chkSSHDiagnoseprotokoll.Location = New System.Drawing.Point(502, 302)
        Me.chkSSHDiagnoseprotokoll.Name = "chkSSHDiagnoseprotokoll"
        Me.chkSSHDiagnoseprotokoll.Size = New System.Drawing.Size(155, 20)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.chkSSHDiagnoseprotokoll.Style = CheckBoxStyle2
        Me.chkSSHDiagnoseprotokoll.TabIndex = 17
        Me.chkSSHDiagnoseprotokoll.Text = "Diagnoseprotokollierung"
        Me.chkSSHDiagnoseprotokoll.Visible = False
        '
        'txtSSHUSERID
        '
        Me.txtSSHUSERID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSSHUSERID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSSHUSERID.Description = Nothing
        Me.txtSSHUSERID.HintText = ""
        Me.txtSSHUSERID.LeftMark.Style = MarkStyle15
        Me.txtSSHUSERID.Location = New System.Drawing.Point(178, 227)
        Me.txtSSHUSERID.Name = "txtSSHUSERID"
        Me.txtSSHUSERID.RightMark.Style = MarkStyle16
        ScreenTip8.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip8.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip8.FadeColor = System.Drawing.Color.White
        ScreenTip8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip8.ForeColor = System.Drawing.Color.Black
        Me.txtSSHUSERID.ScreenTip = ScreenTip8
        Me.txtSSHUSERID.Size = New System.Drawing.Size(185, 20)
        Me.txtSSHUSERID.StickyLabel = StickyLabel8
        EditBoxStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle8.FadeColor = System.Drawing.Color.White
        EditBoxStyle6.ProgressStyle = ControlProgressStyle8
        Me.txtSSHUSERID.Style = EditBoxStyle6
        Me.txtSSHUSERID.TabIndex = 11
        '
        'lblSSHUserId
        '
        Me.lblSSHUserId.BackColor = System.Drawing.Color.Transparent
        Me.lblSSHUserId.ForeColor = System.Drawing.Color.Black
        Me.lblSSHUserId.Location = New System.Drawing.Point(12, 227)
        Me.lblSSHUserId.Name = "lblSSHUserId"
        Me.lblSSHUserId.Size = New System.Drawing.Size(160, 18)
        LabelStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSHUserId.Style = LabelStyle9
        Me.lblSSHUserId.TabIndex = 112
        Me.lblSSHUserId.TabStop = False
        Me.lblSSHUserId.Text = "SSH Benutzername"
        Me.lblSSHUserId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSSHPassword
        '
        Me.txtSSHPassword.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSSHPassword.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSSHPassword.Description = Nothing
        Me.txtSSHPassword.HintText = ""
        Me.txtSSHPassword.LeftMark.Style = MarkStyle17
        Me.txtSSHPassword.Location = New System.Drawing.Point(178, 252)
        Me.txtSSHPassword.Name = "txtSSHPassword"
        Me.txtSSHPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSSHPassword.RightMark.Style = MarkStyle18
        ScreenTip9.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip9.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip9.FadeColor = System.Drawing.Color.White
        ScreenTip9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip9.ForeColor = System.Drawing.Color.Black
        Me.txtSSHPassword.ScreenTip = ScreenTip9
        Me.txtSSHPassword.Size = New System.Drawing.Size(185, 20)
        Me.txtSSHPassword.StickyLabel = StickyLabel9
        EditBoxStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle9.FadeColor = System.Drawing.Color.White
        EditBoxStyle7.ProgressStyle = ControlProgressStyle9
        Me.txtSSHPassword.Style = EditBoxStyle7
        Me.txtSSHPassword.TabIndex = 12
        '
        'lblSSHPassword
        '
        Me.lblSSHPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblSSHPassword.ForeColor = System.Drawing.Color.Black
        Me.lblSSHPassword.Location = New System.Drawing.Point(84, 250)
        Me.lblSSHPassword.Name = "lblSSHPassword"
        Me.lblSSHPassword.Size = New System.Drawing.Size(88, 18)
        LabelStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSHPassword.Style = LabelStyle10
        Me.lblSSHPassword.TabIndex = 111
        Me.lblSSHPassword.TabStop = False
        Me.lblSSHPassword.Text = "SSH Kennwort"
        Me.lblSSHPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSSHHostname
        '
        Me.txtSSHHostname.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSSHHostname.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSSHHostname.Description = Nothing
        Me.txtSSHHostname.HintText = ""
        Me.txtSSHHostname.LeftMark.Style = MarkStyle19
        Me.txtSSHHostname.Location = New System.Drawing.Point(178, 201)
        Me.txtSSHHostname.Name = "txtSSHHostname"
        Me.txtSSHHostname.RightMark.Style = MarkStyle20
        ScreenTip10.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip10.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip10.FadeColor = System.Drawing.Color.White
        ScreenTip10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip10.ForeColor = System.Drawing.Color.Black
        Me.txtSSHHostname.ScreenTip = ScreenTip10
        Me.txtSSHHostname.Size = New System.Drawing.Size(185, 20)
        Me.txtSSHHostname.StickyLabel = StickyLabel10
        EditBoxStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle10.FadeColor = System.Drawing.Color.White
        EditBoxStyle8.ProgressStyle = ControlProgressStyle10
        Me.txtSSHHostname.Style = EditBoxStyle8
        Me.txtSSHHostname.TabIndex = 10
        '
        'lblSSHHostname
        '
        Me.lblSSHHostname.BackColor = System.Drawing.Color.Transparent
        Me.lblSSHHostname.ForeColor = System.Drawing.Color.Black
        Me.lblSSHHostname.Location = New System.Drawing.Point(63, 201)
        Me.lblSSHHostname.Name = "lblSSHHostname"
        Me.lblSSHHostname.Size = New System.Drawing.Size(109, 20)
        LabelStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSHHostname.Style = LabelStyle11
        Me.lblSSHHostname.TabIndex = 110
        Me.lblSSHHostname.TabStop = False
        Me.lblSSHHostname.Text = "SSH Serveradresse"
        Me.lblSSHHostname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSSHPort
        '
        Me.txtSSHPort.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSSHPort.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSSHPort.Description = Nothing
        Me.txtSSHPort.HintText = ""
        Me.txtSSHPort.LeftMark.Style = MarkStyle21
        Me.txtSSHPort.Location = New System.Drawing.Point(178, 331)
        Me.txtSSHPort.Name = "txtSSHPort"
        Me.txtSSHPort.RightMark.Style = MarkStyle22
        ScreenTip11.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip11.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip11.FadeColor = System.Drawing.Color.White
        ScreenTip11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip11.ForeColor = System.Drawing.Color.Black
        Me.txtSSHPort.ScreenTip = ScreenTip11
        Me.txtSSHPort.Size = New System.Drawing.Size(51, 20)
        Me.txtSSHPort.StickyLabel = StickyLabel11
        EditBoxStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle11.FadeColor = System.Drawing.Color.White
        EditBoxStyle9.ProgressStyle = ControlProgressStyle11
        Me.txtSSHPort.Style = EditBoxStyle9
        Me.txtSSHPort.TabIndex = 15
        '
        'lblSSHPort
        '
        Me.lblSSHPort.BackColor = System.Drawing.Color.Transparent
        Me.lblSSHPort.ForeColor = System.Drawing.Color.Black
        Me.lblSSHPort.Location = New System.Drawing.Point(105, 331)
        Me.lblSSHPort.Name = "lblSSHPort"
        Me.lblSSHPort.Size = New System.Drawing.Size(67, 20)
        LabelStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSHPort.Style = LabelStyle12
        Me.lblSSHPort.TabIndex = 109
        Me.lblSSHPort.TabStop = False
        Me.lblSSHPort.Text = "SSH Port"
        Me.lblSSHPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSSHUse
        '
        Me.chkSSHUse.Description = Nothing
        Me.chkSSHUse.Location = New System.Drawing.Point(12, 178)
        Me.chkSSHUse.Name = "chkSSHUse"
        Me.chkSSHUse.Size = New System.Drawing.Size(146, 17)
        CheckBoxStyle3.CheckStyle = CheckSignStyle3
        CheckBoxStyle3.LabelStyle = CheckBoxLabelStyle3
        Me.chkSSHUse.Style = CheckBoxStyle3
        Me.chkSSHUse.TabIndex = 7
        Me.chkSSHUse.Text = "SSH Tunnel verwenden"
        '
        'lblBemMySQLServerIP
        '
        Me.lblBemMySQLServerIP.BackColor = System.Drawing.Color.Transparent
        Me.lblBemMySQLServerIP.ForeColor = System.Drawing.Color.Black
        Me.lblBemMySQLServerIP.Location = New System.Drawing.Point(384, 53)
        Me.lblBemMySQLServerIP.Name = "lblBemMySQLServerIP"
        Me.lblBemMySQLServerIP.Size = New System.Drawing.Size(228, 15)
        LabelStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBemMySQLServerIP.Style = LabelStyle13
        Me.lblBemMySQLServerIP.TabIndex = 114
        Me.lblBemMySQLServerIP.TabStop = False
        Me.lblBemMySQLServerIP.Text = "bei SSH Verbindungen meistens 127.0.0.1"
        '
        'lblBemMySQLPort
        '
        Me.lblBemMySQLPort.BackColor = System.Drawing.Color.Transparent
        Me.lblBemMySQLPort.ForeColor = System.Drawing.Color.Black
        Me.lblBemMySQLPort.Location = New System.Drawing.Point(238, 152)
        Me.lblBemMySQLPort.Name = "lblBemMySQLPort"
        Me.lblBemMySQLPort.Size = New System.Drawing.Size(94, 16)
        LabelStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBemMySQLPort.Style = LabelStyle14
        Me.lblBemMySQLPort.TabIndex = 115
        Me.lblBemMySQLPort.TabStop = False
        Me.lblBemMySQLPort.Text = "meistens 3306"
        '
        'lblBemSSHHostname
        '
        Me.lblBemSSHHostname.BackColor = System.Drawing.Color.Transparent
        Me.lblBemSSHHostname.ForeColor = System.Drawing.Color.Black
        Me.lblBemSSHHostname.Location = New System.Drawing.Point(369, 203)
        Me.lblBemSSHHostname.Name = "lblBemSSHHostname"
        Me.lblBemSSHHostname.Size = New System.Drawing.Size(243, 15)
        LabelStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBemSSHHostname.Style = LabelStyle15
        Me.lblBemSSHHostname.TabIndex = 116
        Me.lblBemSSHHostname.TabStop = False
        Me.lblBemSSHHostname.Text = "IP Adresse um den SSH Server zu erreichen"
        '
        'lblBemSSHPort
        '
        Me.lblBemSSHPort.BackColor = System.Drawing.Color.Transparent
        Me.lblBemSSHPort.ForeColor = System.Drawing.Color.Black
        Me.lblBemSSHPort.Location = New System.Drawing.Point(238, 331)
        Me.lblBemSSHPort.Name = "lblBemSSHPort"
        Me.lblBemSSHPort.Size = New System.Drawing.Size(82, 17)
        LabelStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBemSSHPort.Style = LabelStyle16
        Me.lblBemSSHPort.TabIndex = 117
        Me.lblBemSSHPort.TabStop = False
        Me.lblBemSSHPort.Text = "meistens 22"
        '
        'txtSSHListenIP
        '
        Me.txtSSHListenIP.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSSHListenIP.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSSHListenIP.Description = Nothing
        Me.txtSSHListenIP.HintText = ""
        Me.txtSSHListenIP.LeftMark.Style = MarkStyle23
        Me.txtSSHListenIP.Location = New System.Drawing.Point(178, 278)
        Me.txtSSHListenIP.Name = "txtSSHListenIP"
        Me.txtSSHListenIP.RightMark.Style = MarkStyle24
        ScreenTip12.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip12.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip12.FadeColor = System.Drawing.Color.White
        ScreenTip12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip12.ForeColor = System.Drawing.Color.Black
        Me.txtSSHListenIP.ScreenTip = ScreenTip12
        Me.txtSSHListenIP.Size = New System.Drawing.Size(185, 20)
        Me.txtSSHListenIP.StickyLabel = StickyLabel12
        EditBoxStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle12.FadeColor = System.Drawing.Color.White
        EditBoxStyle10.ProgressStyle = ControlProgressStyle12
        Me.txtSSHListenIP.Style = EditBoxStyle10
        Me.txtSSHListenIP.TabIndex = 13
        '
        'lblSSHListenIP
        '
        Me.lblSSHListenIP.BackColor = System.Drawing.Color.Transparent
        Me.lblSSHListenIP.ForeColor = System.Drawing.Color.Black
        Me.lblSSHListenIP.Location = New System.Drawing.Point(84, 276)
        Me.lblSSHListenIP.Name = "lblSSHListenIP"
        Me.lblSSHListenIP.Size = New System.Drawing.Size(88, 18)
        LabelStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSHListenIP.Style = LabelStyle17
        Me.lblSSHListenIP.TabIndex = 119
        Me.lblSSHListenIP.TabStop = False
        Me.lblSSHListenIP.Text = "SSH Listen IP"
        Me.lblSSHListenIP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBemSSHListenIP
        '
        Me.lblBemSSHListenIP.BackColor = System.Drawing.Color.Transparent
        Me.lblBemSSHListenIP.ForeColor = System.Drawing.Color.Black
        Me.lblBemSSHListenIP.Location = New System.Drawing.Point(369, 279)
        Me.lblBemSSHListenIP.Name = "lblBemSSHListenIP"
        Me.lblBemSSHListenIP.Size = New System.Drawing.Size(127, 18)
        LabelStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBemSSHListenIP.Style = LabelStyle18
        Me.lblBemSSHListenIP.TabIndex = 120
        Me.lblBemSSHListenIP.TabStop = False
        Me.lblBemSSHListenIP.Text = "meistens 127.0.0.1"
        Me.lblBemSSHListenIP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBemSSHHostPort
        '
        Me.lblBemSSHHostPort.BackColor = System.Drawing.Color.Transparent
        Me.lblBemSSHHostPort.ForeColor = System.Drawing.Color.Black
        Me.lblBemSSHHostPort.Location = New System.Drawing.Point(236, 306)
        Me.lblBemSSHHostPort.Name = "lblBemSSHHostPort"
        Me.lblBemSSHHostPort.Size = New System.Drawing.Size(127, 18)
        LabelStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBemSSHHostPort.Style = LabelStyle19
        Me.lblBemSSHHostPort.TabIndex = 123
        Me.lblBemSSHHostPort.TabStop = False
        Me.lblBemSSHHostPort.Text = "meistens 3306"
        Me.lblBemSSHHostPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSSHHostPort
        '
        Me.txtSSHHostPort.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSSHHostPort.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSSHHostPort.Description = Nothing
        Me.txtSSHHostPort.HintText = ""
        Me.txtSSHHostPort.LeftMark.Style = MarkStyle25
        Me.txtSSHHostPort.Location = New System.Drawing.Point(178, 304)
        Me.txtSSHHostPort.Name = "txtSSHHostPort"
        Me.txtSSHHostPort.RightMark.Style = MarkStyle26
        ScreenTip13.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip13.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip13.FadeColor = System.Drawing.Color.White
        ScreenTip13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip13.ForeColor = System.Drawing.Color.Black
        Me.txtSSHHostPort.ScreenTip = ScreenTip13
        Me.txtSSHHostPort.Size = New System.Drawing.Size(51, 20)
        Me.txtSSHHostPort.StickyLabel = StickyLabel13
        EditBoxStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle13.FadeColor = System.Drawing.Color.White
        EditBoxStyle11.ProgressStyle = ControlProgressStyle13
        Me.txtSSHHostPort.Style = EditBoxStyle11
        Me.txtSSHHostPort.TabIndex = 14
        '
        'lblSSHHostPort
        '
        Me.lblSSHHostPort.BackColor = System.Drawing.Color.Transparent
        Me.lblSSHHostPort.ForeColor = System.Drawing.Color.Black
        Me.lblSSHHostPort.Location = New System.Drawing.Point(56, 306)
        Me.lblSSHHostPort.Name = "lblSSHHostPort"
        Me.lblSSHHostPort.Size = New System.Drawing.Size(116, 18)
        LabelStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSHHostPort.Style = LabelStyle20
        Me.lblSSHHostPort.TabIndex = 122
        Me.lblSSHHostPort.TabStop = False
        Me.lblSSHHostPort.Text = "SSH Remote Port"
        Me.lblSSHHostPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ControlHighlight
        '
        Me.ControlHighlight.DescriptionControl = Nothing
        Me.ControlHighlight.FocusBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ControlHighlight.HostingForm = Me
        '
        'cmdPLinkFile
        '
        Me.cmdPLinkFile.Description = Nothing
        Me.cmdPLinkFile.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdPLinkFile.Location = New System.Drawing.Point(617, 383)
        Me.cmdPLinkFile.Name = "cmdPLinkFile"
        Me.cmdPLinkFile.Size = New System.Drawing.Size(26, 20)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPLinkFile.Style = ButtonStyle1
        Me.cmdPLinkFile.TabIndex = 9
        Me.cmdPLinkFile.Text = "..."
        Me.cmdPLinkFile.Visible = False
        '
        'lblPLinkFile
        '
        Me.lblPLinkFile.BackColor = System.Drawing.Color.Transparent
        Me.lblPLinkFile.ForeColor = System.Drawing.Color.Black
        Me.lblPLinkFile.Location = New System.Drawing.Point(511, 361)
        Me.lblPLinkFile.Name = "lblPLinkFile"
        Me.lblPLinkFile.Size = New System.Drawing.Size(147, 20)
        LabelStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPLinkFile.Style = LabelStyle21
        Me.lblPLinkFile.TabIndex = 113
        Me.lblPLinkFile.TabStop = False
        Me.lblPLinkFile.Text = "Pfad zur PLink.EXE Datei"
        Me.lblPLinkFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPLinkFile.Visible = False
        '
        'txtPLinkFile
        '
        Me.txtPLinkFile.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtPLinkFile.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtPLinkFile.Description = Nothing
        Me.txtPLinkFile.HintText = ""
        Me.txtPLinkFile.LeftMark.Style = MarkStyle27
        Me.txtPLinkFile.Location = New System.Drawing.Point(561, 384)
        Me.txtPLinkFile.Name = "txtPLinkFile"
        Me.txtPLinkFile.RightMark.Style = MarkStyle28
        ScreenTip14.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip14.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip14.FadeColor = System.Drawing.Color.White
        ScreenTip14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip14.ForeColor = System.Drawing.Color.Black
        Me.txtPLinkFile.ScreenTip = ScreenTip14
        Me.txtPLinkFile.Size = New System.Drawing.Size(51, 20)
        Me.txtPLinkFile.StickyLabel = StickyLabel14
        EditBoxStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle14.FadeColor = System.Drawing.Color.White
        EditBoxStyle12.ProgressStyle = ControlProgressStyle14
        Me.txtPLinkFile.Style = EditBoxStyle12
        Me.txtPLinkFile.TabIndex = 8
        Me.txtPLinkFile.Visible = False
        '
        'cmdSSHView
        '
        Me.cmdSSHView.Description = Nothing
        Me.cmdSSHView.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdSSHView.Image = My.Resources.Resources.zoom
        Me.cmdSSHView.Location = New System.Drawing.Point(521, 326)
        Me.cmdSSHView.Name = "cmdSSHView"
        Me.cmdSSHView.Size = New System.Drawing.Size(137, 29)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSSHView.Style = ButtonStyle2
        Me.cmdSSHView.TabIndex = 16
        Me.cmdSSHView.Text = "PLink Aufruf ansehen"
        Me.cmdSSHView.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSSHView.Visible = False
        '
        'cmdMySQLTest
        '
        Me.cmdMySQLTest.Description = Nothing
        Me.cmdMySQLTest.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdMySQLTest.Image = My.Resources.Resources.Wizard
        Me.cmdMySQLTest.Location = New System.Drawing.Point(15, 361)
        Me.cmdMySQLTest.Name = "cmdMySQLTest"
        Me.cmdMySQLTest.Size = New System.Drawing.Size(141, 31)
        ButtonStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMySQLTest.Style = ButtonStyle3
        Me.cmdMySQLTest.TabIndex = 18
        Me.cmdMySQLTest.Text = "testen / verbinden"
        '
        'FrmEinstAllgMySQL_org
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(670, 494)
        Me.Controls.Add(Me.cmdSSHView)
        Me.Controls.Add(Me.lblBemSSHHostPort)
        Me.Controls.Add(Me.txtSSHHostPort)
        Me.Controls.Add(Me.lblSSHHostPort)
        Me.Controls.Add(Me.lblBemSSHListenIP)
        Me.Controls.Add(Me.txtSSHListenIP)
        Me.Controls.Add(Me.lblSSHListenIP)
        Me.Controls.Add(Me.lblBemSSHPort)
        Me.Controls.Add(Me.lblBemSSHHostname)
        Me.Controls.Add(Me.lblBemMySQLPort)
        Me.Controls.Add(Me.lblBemMySQLServerIP)
        Me.Controls.Add(Me.chkSSHDiagnoseprotokoll)
        Me.Controls.Add(Me.cmdPLinkFile)
        Me.Controls.Add(Me.lblPLinkFile)
        Me.Controls.Add(Me.txtPLinkFile)
        Me.Controls.Add(Me.txtSSHUSERID)
        Me.Controls.Add(Me.lblSSHUserId)
        Me.Controls.Add(Me.txtSSHPassword)
        Me.Controls.Add(Me.lblSSHPassword)
        Me.Controls.Add(Me.txtSSHHostname)
        Me.Controls.Add(Me.lblSSHHostname)
        Me.Controls.Add(Me.txtSSHPort)
        Me.Controls.Add(Me.lblSSHPort)
        Me.Controls.Add(Me.chkSSHUse)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.lblMySQLRetryConnectWaitTimeInSeconds)
        Me.Controls.Add(Me.lblMySQLRetryConnectAttempt)
        Me.Controls.Add(Me.nudMySQLRetryConnectWaitTimeInSeconds)
        Me.Controls.Add(Me.NUDMySQLRetryConnectAttempt)
        Me.Controls.Add(Me.chkOXIDAutoConnectOnOpenSettings)
        Me.Controls.Add(Me.lblMySQLVerbindung)
        Me.Controls.Add(Me.cmdMySQLTest)
        Me.Controls.Add(Me.txtMySQLPort)
        Me.Controls.Add(Me.lblMySQLPort)
        Me.Controls.Add(Me.txtMySQLPassword)
        Me.Controls.Add(Me.lblMySQLPassword)
        Me.Controls.Add(Me.txtMySQLUserID)
        Me.Controls.Add(Me.lblMySQLUserID)
        Me.Controls.Add(Me.txtMySQLDataBase)
        Me.Controls.Add(Me.lblMySQLDataBase)
        Me.Controls.Add(Me.txtMySQLServerIP)
        Me.Controls.Add(Me.lblMySQLServerIP)
        Me.Name = "FrmEinstAllgMySQL_org"
        Me.Text = "frmEinstAllgMySQL"
        CType(Me.lblMySQLServerIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMySQLServerIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMySQLDataBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMySQLDataBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMySQLUserID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMySQLUserID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMySQLPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMySQLPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMySQLPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMySQLPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMySQLVerbindung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMySQLRetryConnectWaitTimeInSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDMySQLRetryConnectAttempt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMySQLRetryConnectAttempt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMySQLRetryConnectWaitTimeInSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOben.ResumeLayout(False)
        CType(Me.txtSSHUSERID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSSHUserId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSSHPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSSHPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSSHHostname, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSSHHostname, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSSHPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSSHPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBemMySQLServerIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBemMySQLPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBemSSHHostname, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBemSSHPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSSHListenIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSSHListenIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBemSSHListenIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBemSSHHostPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSSHHostPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSSHHostPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPLinkFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPLinkFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPLinkFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSSHView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMySQLTest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtMySQLServerIP As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblMySQLServerIP As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtMySQLDataBase As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblMySQLDataBase As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ControlHighlight As PureComponents.EntrySet.Controls.ControlHighlight
    Friend WithEvents txtMySQLPassword As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblMySQLPassword As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtMySQLUserID As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblMySQLUserID As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtMySQLPort As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblMySQLPort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdMySQLTest As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblMySQLVerbindung As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkOXIDAutoConnectOnOpenSettings As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents nudMySQLRetryConnectWaitTimeInSeconds As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents NUDMySQLRetryConnectAttempt As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents lblMySQLRetryConnectWaitTimeInSeconds As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblMySQLRetryConnectAttempt As PureComponents.EntrySet.Controls.Label
    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents chkSSHDiagnoseprotokoll As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents txtSSHUSERID As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSSHUserId As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSSHPassword As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSSHPassword As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSSHHostname As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSSHHostname As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSSHPort As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSSHPort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkSSHUse As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents lblBemSSHHostPort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSSHHostPort As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSSHHostPort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBemSSHListenIP As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSSHListenIP As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSSHListenIP As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBemSSHPort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBemSSHHostname As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBemMySQLPort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBemMySQLServerIP As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdSSHView As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdPLinkFile As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblPLinkFile As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtPLinkFile As PureComponents.EntrySet.Controls.EditBox
End Class
