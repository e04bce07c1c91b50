<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgFTP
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
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip6 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel6 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle6 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle6 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle9 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip7 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel7 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle7 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle7 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle10 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle11 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip8 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel8 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle8 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle8 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle12 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle13 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip9 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel9 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle9 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle9 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle14 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle15 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip10 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel10 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle10 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle10 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim CheckBoxStyle6 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle6 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle6 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle7 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle7 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle7 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim MarkStyle16 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle17 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip11 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel11 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle11 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle11 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle3 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim MarkStyle18 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle19 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip12 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel12 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle12 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle12 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle20 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark5 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle21 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip13 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel13 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim SpinEditBoxStyle5 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle()
        Dim ControlProgressStyle13 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark6 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle22 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark7 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle23 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip14 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel14 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim SpinEditBoxStyle6 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle()
        Dim ControlProgressStyle14 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim CheckBoxStyle8 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle8 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle8 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle9 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle9 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle9 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim ButtonStyle4 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle5 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Me.txtFTPHostname = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtFTPRootfolder = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtFTPUserID = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtFTPPassword = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtFTPPort = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblFTPVerbindungMeldung = New PureComponents.EntrySet.Controls.Label()
        Me.chkFTPPassiv = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkFTPShowStatus = New PureComponents.EntrySet.Controls.CheckBox()
        Me.txtFTPCryptoFolder = New PureComponents.EntrySet.Controls.EditBox()
        Me.cmdFTPCryptoFolderGenerieren = New PureComponents.EntrySet.Controls.Button()
        Me.cmdPHPScriptUpload = New PureComponents.EntrySet.Controls.Button()
        Me.txtshopadresse = New PureComponents.EntrySet.Controls.EditBox()
        Me.nudFTPRetryConnectWaitTimeInSeconds = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.NUDFTPRetryConnectAttempt = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.chkFTPDiagnoseprotokoll = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkFTPUseQueue = New PureComponents.EntrySet.Controls.CheckBox()
        Me.ControlHighlight = New PureComponents.EntrySet.Controls.ControlHighlight()
        Me.cmdFTPBrowser = New System.Windows.Forms.Button()
        Me.cmdInternetShopoeffnen = New PureComponents.EntrySet.Controls.Button()
        Me.cmdFTPTest = New PureComponents.EntrySet.Controls.Button()
        Me.ComboFTPProtocol = New System.Windows.Forms.ComboBox()
        Me.comboftpssl = New System.Windows.Forms.ComboBox()
        Me.LblShopadresse = New System.Windows.Forms.Label()
        Me.lblFTPHostname = New System.Windows.Forms.Label()
        Me.lblFTPRootfolder = New System.Windows.Forms.Label()
        Me.lblFTPUserID = New System.Windows.Forms.Label()
        Me.lblFTPPassword = New System.Windows.Forms.Label()
        Me.lblFTPPort = New System.Windows.Forms.Label()
        Me.lblFTPProtocol = New System.Windows.Forms.Label()
        Me.lblFTPRetryConnectAttempt = New System.Windows.Forms.Label()
        Me.lblFTPRetryConnectWaitTimeInSeconds = New System.Windows.Forms.Label()
        Me.lblftpssl = New System.Windows.Forms.Label()
        Me.lblFTPCryptoFolder = New System.Windows.Forms.Label()
        Me.CmdFTPPasswordView = New System.Windows.Forms.Button()
        CType(Me.txtFTPHostname, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFTPRootfolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFTPUserID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFTPPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFTPPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFTPVerbindungMeldung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFTPCryptoFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFTPCryptoFolderGenerieren, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPHPScriptUpload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtshopadresse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFTPRetryConnectWaitTimeInSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDFTPRetryConnectAttempt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOben.SuspendLayout()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdInternetShopoeffnen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFTPTest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFTPHostname
        '
        Me.txtFTPHostname.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtFTPHostname.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtFTPHostname.Description = Nothing
        Me.txtFTPHostname.HintText = ""
        Me.txtFTPHostname.LeftMark.Style = MarkStyle6
        Me.txtFTPHostname.Location = New System.Drawing.Point(158, 73)
        Me.txtFTPHostname.Name = "txtFTPHostname"
        Me.txtFTPHostname.RightMark.Style = MarkStyle7
        ScreenTip6.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip6.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip6.FadeColor = System.Drawing.Color.White
        ScreenTip6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip6.ForeColor = System.Drawing.Color.Black
        Me.txtFTPHostname.ScreenTip = ScreenTip6
        Me.txtFTPHostname.Size = New System.Drawing.Size(213, 20)
        Me.txtFTPHostname.StickyLabel = StickyLabel6
        EditBoxStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle6.FadeColor = System.Drawing.Color.White
        EditBoxStyle6.ProgressStyle = ControlProgressStyle6
        Me.txtFTPHostname.Style = EditBoxStyle6
        Me.txtFTPHostname.TabIndex = 2
        '
        'txtFTPRootfolder
        '
        Me.txtFTPRootfolder.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtFTPRootfolder.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtFTPRootfolder.Description = Nothing
        Me.txtFTPRootfolder.HintText = ""
        Me.txtFTPRootfolder.LeftMark.Style = MarkStyle8
        Me.txtFTPRootfolder.Location = New System.Drawing.Point(158, 99)
        Me.txtFTPRootfolder.Name = "txtFTPRootfolder"
        Me.txtFTPRootfolder.RightMark.Style = MarkStyle9
        ScreenTip7.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip7.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip7.FadeColor = System.Drawing.Color.White
        ScreenTip7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip7.ForeColor = System.Drawing.Color.Black
        Me.txtFTPRootfolder.ScreenTip = ScreenTip7
        Me.txtFTPRootfolder.Size = New System.Drawing.Size(213, 20)
        Me.txtFTPRootfolder.StickyLabel = StickyLabel7
        EditBoxStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle7.FadeColor = System.Drawing.Color.White
        EditBoxStyle7.ProgressStyle = ControlProgressStyle7
        Me.txtFTPRootfolder.Style = EditBoxStyle7
        Me.txtFTPRootfolder.TabIndex = 3
        '
        'txtFTPUserID
        '
        Me.txtFTPUserID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtFTPUserID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtFTPUserID.Description = Nothing
        Me.txtFTPUserID.HintText = ""
        Me.txtFTPUserID.LeftMark.Style = MarkStyle10
        Me.txtFTPUserID.Location = New System.Drawing.Point(158, 125)
        Me.txtFTPUserID.Name = "txtFTPUserID"
        Me.txtFTPUserID.RightMark.Style = MarkStyle11
        ScreenTip8.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip8.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip8.FadeColor = System.Drawing.Color.White
        ScreenTip8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip8.ForeColor = System.Drawing.Color.Black
        Me.txtFTPUserID.ScreenTip = ScreenTip8
        Me.txtFTPUserID.Size = New System.Drawing.Size(213, 20)
        Me.txtFTPUserID.StickyLabel = StickyLabel8
        EditBoxStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle8.FadeColor = System.Drawing.Color.White
        EditBoxStyle8.ProgressStyle = ControlProgressStyle8
        Me.txtFTPUserID.Style = EditBoxStyle8
        Me.txtFTPUserID.TabIndex = 4
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtFTPPassword.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtFTPPassword.Description = Nothing
        Me.txtFTPPassword.HintText = ""
        Me.txtFTPPassword.LeftMark.Style = MarkStyle12
        Me.txtFTPPassword.Location = New System.Drawing.Point(158, 151)
        Me.txtFTPPassword.Name = "txtFTPPassword"
        Me.txtFTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtFTPPassword.RightMark.Style = MarkStyle13
        ScreenTip9.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip9.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip9.FadeColor = System.Drawing.Color.White
        ScreenTip9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip9.ForeColor = System.Drawing.Color.Black
        Me.txtFTPPassword.ScreenTip = ScreenTip9
        Me.txtFTPPassword.Size = New System.Drawing.Size(179, 20)
        Me.txtFTPPassword.StickyLabel = StickyLabel9
        EditBoxStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle9.FadeColor = System.Drawing.Color.White
        EditBoxStyle9.ProgressStyle = ControlProgressStyle9
        Me.txtFTPPassword.Style = EditBoxStyle9
        Me.txtFTPPassword.TabIndex = 5
        '
        'txtFTPPort
        '
        Me.txtFTPPort.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtFTPPort.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtFTPPort.Description = Nothing
        Me.txtFTPPort.HintText = ""
        Me.txtFTPPort.LeftMark.Style = MarkStyle14
        Me.txtFTPPort.Location = New System.Drawing.Point(158, 177)
        Me.txtFTPPort.Name = "txtFTPPort"
        Me.txtFTPPort.RightMark.Style = MarkStyle15
        ScreenTip10.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip10.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip10.FadeColor = System.Drawing.Color.White
        ScreenTip10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip10.ForeColor = System.Drawing.Color.Black
        Me.txtFTPPort.ScreenTip = ScreenTip10
        Me.txtFTPPort.Size = New System.Drawing.Size(49, 20)
        Me.txtFTPPort.StickyLabel = StickyLabel10
        EditBoxStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle10.FadeColor = System.Drawing.Color.White
        EditBoxStyle10.ProgressStyle = ControlProgressStyle10
        Me.txtFTPPort.Style = EditBoxStyle10
        Me.txtFTPPort.TabIndex = 6
        '
        'lblFTPVerbindungMeldung
        '
        Me.lblFTPVerbindungMeldung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFTPVerbindungMeldung.BackColor = System.Drawing.Color.Transparent
        Me.lblFTPVerbindungMeldung.ForeColor = System.Drawing.Color.Black
        Me.lblFTPVerbindungMeldung.Location = New System.Drawing.Point(11, 344)
        Me.lblFTPVerbindungMeldung.Name = "lblFTPVerbindungMeldung"
        Me.lblFTPVerbindungMeldung.Size = New System.Drawing.Size(850, 130)
        LabelStyle4.BorderStyle = CType(1, PureComponents.EntrySet.BorderStyle)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFTPVerbindungMeldung.Style = LabelStyle4
        Me.lblFTPVerbindungMeldung.TabIndex = 12
        Me.lblFTPVerbindungMeldung.TabStop = False
        Me.lblFTPVerbindungMeldung.Text = "FTP Verbindung"
        Me.lblFTPVerbindungMeldung.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFTPVerbindungMeldung.Visible = False
        '
        'chkFTPPassiv
        '
        Me.chkFTPPassiv.Description = Nothing
        Me.chkFTPPassiv.Location = New System.Drawing.Point(158, 203)
        Me.chkFTPPassiv.Name = "chkFTPPassiv"
        Me.chkFTPPassiv.Size = New System.Drawing.Size(101, 20)
        CheckBoxStyle6.CheckStyle = CheckSignStyle6
        CheckBoxStyle6.LabelStyle = CheckBoxLabelStyle6
        Me.chkFTPPassiv.Style = CheckBoxStyle6
        Me.chkFTPPassiv.TabIndex = 9
        Me.chkFTPPassiv.Text = "passiver Zugriff"
        '
        'chkFTPShowStatus
        '
        Me.chkFTPShowStatus.Description = Nothing
        Me.chkFTPShowStatus.Location = New System.Drawing.Point(265, 203)
        Me.chkFTPShowStatus.Name = "chkFTPShowStatus"
        Me.chkFTPShowStatus.Size = New System.Drawing.Size(104, 20)
        CheckBoxStyle7.CheckStyle = CheckSignStyle7
        CheckBoxStyle7.LabelStyle = CheckBoxLabelStyle7
        Me.chkFTPShowStatus.Style = CheckBoxStyle7
        Me.chkFTPShowStatus.TabIndex = 10
        Me.chkFTPShowStatus.Text = "Status anzeigen"
        '
        'txtFTPCryptoFolder
        '
        Me.txtFTPCryptoFolder.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtFTPCryptoFolder.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtFTPCryptoFolder.Description = Nothing
        Me.txtFTPCryptoFolder.HintText = ""
        Me.txtFTPCryptoFolder.LeftMark.Style = MarkStyle16
        Me.txtFTPCryptoFolder.Location = New System.Drawing.Point(156, 281)
        Me.txtFTPCryptoFolder.Name = "txtFTPCryptoFolder"
        Me.txtFTPCryptoFolder.RightMark.Style = MarkStyle17
        ScreenTip11.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip11.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip11.FadeColor = System.Drawing.Color.White
        ScreenTip11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip11.ForeColor = System.Drawing.Color.Black
        Me.txtFTPCryptoFolder.ScreenTip = ScreenTip11
        Me.txtFTPCryptoFolder.Size = New System.Drawing.Size(196, 20)
        Me.txtFTPCryptoFolder.StickyLabel = StickyLabel11
        EditBoxStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle11.FadeColor = System.Drawing.Color.White
        EditBoxStyle11.ProgressStyle = ControlProgressStyle11
        Me.txtFTPCryptoFolder.Style = EditBoxStyle11
        Me.txtFTPCryptoFolder.TabIndex = 15
        '
        'cmdFTPCryptoFolderGenerieren
        '
        Me.cmdFTPCryptoFolderGenerieren.Description = Nothing
        Me.cmdFTPCryptoFolderGenerieren.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdFTPCryptoFolderGenerieren.Location = New System.Drawing.Point(358, 281)
        Me.cmdFTPCryptoFolderGenerieren.Name = "cmdFTPCryptoFolderGenerieren"
        Me.cmdFTPCryptoFolderGenerieren.Size = New System.Drawing.Size(86, 20)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFTPCryptoFolderGenerieren.Style = ButtonStyle2
        Me.cmdFTPCryptoFolderGenerieren.TabIndex = 16
        Me.cmdFTPCryptoFolderGenerieren.Text = "generieren"
        '
        'cmdPHPScriptUpload
        '
        Me.cmdPHPScriptUpload.Description = Nothing
        Me.cmdPHPScriptUpload.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdPHPScriptUpload.Enabled = False
        Me.cmdPHPScriptUpload.Location = New System.Drawing.Point(298, 307)
        Me.cmdPHPScriptUpload.Name = "cmdPHPScriptUpload"
        Me.cmdPHPScriptUpload.Size = New System.Drawing.Size(146, 31)
        ButtonStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPHPScriptUpload.Style = ButtonStyle3
        Me.cmdPHPScriptUpload.TabIndex = 19
        Me.cmdPHPScriptUpload.Text = "php Dateien hochladen"
        '
        'txtshopadresse
        '
        Me.txtshopadresse.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtshopadresse.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtshopadresse.Description = Nothing
        Me.txtshopadresse.HintText = ""
        Me.txtshopadresse.LeftMark.Style = MarkStyle18
        Me.txtshopadresse.Location = New System.Drawing.Point(158, 47)
        Me.txtshopadresse.Name = "txtshopadresse"
        Me.txtshopadresse.RightMark.Style = MarkStyle19
        ScreenTip12.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip12.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip12.FadeColor = System.Drawing.Color.White
        ScreenTip12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip12.ForeColor = System.Drawing.Color.Black
        Me.txtshopadresse.ScreenTip = ScreenTip12
        Me.txtshopadresse.Size = New System.Drawing.Size(376, 20)
        Me.txtshopadresse.StickyLabel = StickyLabel12
        EditBoxStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle12.FadeColor = System.Drawing.Color.White
        EditBoxStyle12.ProgressStyle = ControlProgressStyle12
        Me.txtshopadresse.Style = EditBoxStyle12
        Me.txtshopadresse.TabIndex = 0
        '
        'nudFTPRetryConnectWaitTimeInSeconds
        '
        Me.nudFTPRetryConnectWaitTimeInSeconds.DecimalPlaces = 0
        Me.nudFTPRetryConnectWaitTimeInSeconds.Description = Nothing
        Me.nudFTPRetryConnectWaitTimeInSeconds.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark4.Style = MarkStyle20
        Me.nudFTPRetryConnectWaitTimeInSeconds.LeftMark = Mark4
        Me.nudFTPRetryConnectWaitTimeInSeconds.Location = New System.Drawing.Point(156, 255)
        Me.nudFTPRetryConnectWaitTimeInSeconds.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudFTPRetryConnectWaitTimeInSeconds.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudFTPRetryConnectWaitTimeInSeconds.Name = "nudFTPRetryConnectWaitTimeInSeconds"
        Me.nudFTPRetryConnectWaitTimeInSeconds.Prefix = ""
        Mark5.Style = MarkStyle21
        Me.nudFTPRetryConnectWaitTimeInSeconds.RightMark = Mark5
        ScreenTip13.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip13.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip13.FadeColor = System.Drawing.Color.White
        ScreenTip13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip13.ForeColor = System.Drawing.Color.Black
        Me.nudFTPRetryConnectWaitTimeInSeconds.ScreenTip = ScreenTip13
        Me.nudFTPRetryConnectWaitTimeInSeconds.Size = New System.Drawing.Size(51, 20)
        Me.nudFTPRetryConnectWaitTimeInSeconds.StickyLabel = StickyLabel13
        ControlProgressStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle13.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle5.ProgressStyle = ControlProgressStyle13
        Me.nudFTPRetryConnectWaitTimeInSeconds.Style = SpinEditBoxStyle5
        Me.nudFTPRetryConnectWaitTimeInSeconds.Suffix = ""
        Me.nudFTPRetryConnectWaitTimeInSeconds.TabIndex = 14
        Me.nudFTPRetryConnectWaitTimeInSeconds.Text = "1"
        Me.nudFTPRetryConnectWaitTimeInSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudFTPRetryConnectWaitTimeInSeconds.ThousandsSeparator = False
        Me.nudFTPRetryConnectWaitTimeInSeconds.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUDFTPRetryConnectAttempt
        '
        Me.NUDFTPRetryConnectAttempt.DecimalPlaces = 0
        Me.NUDFTPRetryConnectAttempt.Description = Nothing
        Me.NUDFTPRetryConnectAttempt.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark6.Style = MarkStyle22
        Me.NUDFTPRetryConnectAttempt.LeftMark = Mark6
        Me.NUDFTPRetryConnectAttempt.Location = New System.Drawing.Point(156, 229)
        Me.NUDFTPRetryConnectAttempt.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDFTPRetryConnectAttempt.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NUDFTPRetryConnectAttempt.Name = "NUDFTPRetryConnectAttempt"
        Me.NUDFTPRetryConnectAttempt.Prefix = ""
        Mark7.Style = MarkStyle23
        Me.NUDFTPRetryConnectAttempt.RightMark = Mark7
        ScreenTip14.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip14.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip14.FadeColor = System.Drawing.Color.White
        ScreenTip14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip14.ForeColor = System.Drawing.Color.Black
        Me.NUDFTPRetryConnectAttempt.ScreenTip = ScreenTip14
        Me.NUDFTPRetryConnectAttempt.Size = New System.Drawing.Size(51, 20)
        Me.NUDFTPRetryConnectAttempt.StickyLabel = StickyLabel14
        ControlProgressStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle14.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle6.ProgressStyle = ControlProgressStyle14
        Me.NUDFTPRetryConnectAttempt.Style = SpinEditBoxStyle6
        Me.NUDFTPRetryConnectAttempt.Suffix = ""
        Me.NUDFTPRetryConnectAttempt.TabIndex = 12
        Me.NUDFTPRetryConnectAttempt.Text = "1"
        Me.NUDFTPRetryConnectAttempt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDFTPRetryConnectAttempt.ThousandsSeparator = False
        Me.NUDFTPRetryConnectAttempt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(889, 41)
        Me.PanelOben.TabIndex = 86
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(592, 20)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Hier sind die Einstellungen für die FTP Verbindung zum OXID-Shop zu hinterlegen."
        '
        'chkFTPDiagnoseprotokoll
        '
        Me.chkFTPDiagnoseprotokoll.Description = Nothing
        Me.chkFTPDiagnoseprotokoll.Location = New System.Drawing.Point(375, 229)
        Me.chkFTPDiagnoseprotokoll.Name = "chkFTPDiagnoseprotokoll"
        Me.chkFTPDiagnoseprotokoll.Size = New System.Drawing.Size(155, 20)
        CheckBoxStyle8.CheckStyle = CheckSignStyle8
        CheckBoxStyle8.LabelStyle = CheckBoxLabelStyle8
        Me.chkFTPDiagnoseprotokoll.Style = CheckBoxStyle8
        Me.chkFTPDiagnoseprotokoll.TabIndex = 13
        Me.chkFTPDiagnoseprotokoll.Text = "Diagnoseprotokollierung"
        Me.chkFTPDiagnoseprotokoll.Visible = False
        '
        'chkFTPUseQueue
        '
        Me.chkFTPUseQueue.Description = Nothing
        Me.chkFTPUseQueue.Location = New System.Drawing.Point(375, 207)
        Me.chkFTPUseQueue.Name = "chkFTPUseQueue"
        Me.chkFTPUseQueue.Size = New System.Drawing.Size(239, 16)
        CheckBoxStyle9.CheckStyle = CheckSignStyle9
        CheckBoxStyle9.LabelStyle = CheckBoxLabelStyle9
        Me.chkFTPUseQueue.Style = CheckBoxStyle9
        Me.chkFTPUseQueue.TabIndex = 11
        Me.chkFTPUseQueue.Text = "FTP Warteschlange für Upload verwenden"
        '
        'ControlHighlight
        '
        Me.ControlHighlight.DescriptionControl = Nothing
        Me.ControlHighlight.FocusBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ControlHighlight.HostingForm = Me
        '
        'cmdFTPBrowser
        '
        Me.cmdFTPBrowser.Image = My.Resources.Resources.magifier_zoom_out
        Me.cmdFTPBrowser.Location = New System.Drawing.Point(261, 307)
        Me.cmdFTPBrowser.Name = "cmdFTPBrowser"
        Me.cmdFTPBrowser.Size = New System.Drawing.Size(31, 31)
        Me.cmdFTPBrowser.TabIndex = 18
        Me.cmdFTPBrowser.UseVisualStyleBackColor = True
        '
        'cmdInternetShopoeffnen
        '
        Me.cmdInternetShopoeffnen.Description = Nothing
        Me.cmdInternetShopoeffnen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdInternetShopoeffnen.Image = My.Resources.Resources.world
        Me.cmdInternetShopoeffnen.Location = New System.Drawing.Point(540, 47)
        Me.cmdInternetShopoeffnen.Name = "cmdInternetShopoeffnen"
        Me.cmdInternetShopoeffnen.Size = New System.Drawing.Size(20, 20)
        ButtonStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInternetShopoeffnen.Style = ButtonStyle4
        Me.cmdInternetShopoeffnen.TabIndex = 1
        '
        'cmdFTPTest
        '
        Me.cmdFTPTest.Description = Nothing
        Me.cmdFTPTest.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdFTPTest.Image = My.Resources.Resources.Wizard
        Me.cmdFTPTest.Location = New System.Drawing.Point(156, 307)
        Me.cmdFTPTest.Name = "cmdFTPTest"
        Me.cmdFTPTest.Size = New System.Drawing.Size(99, 31)
        ButtonStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFTPTest.Style = ButtonStyle5
        Me.cmdFTPTest.TabIndex = 17
        Me.cmdFTPTest.Text = "testen"
        '
        'ComboFTPProtocol
        '
        Me.ComboFTPProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFTPProtocol.FormattingEnabled = True
        Me.ComboFTPProtocol.Items.AddRange(New Object() {"FTP"})
        Me.ComboFTPProtocol.Location = New System.Drawing.Point(275, 177)
        Me.ComboFTPProtocol.Name = "ComboFTPProtocol"
        Me.ComboFTPProtocol.Size = New System.Drawing.Size(69, 21)
        Me.ComboFTPProtocol.TabIndex = 7
        '
        'comboftpssl
        '
        Me.comboftpssl.FormattingEnabled = True
        Me.comboftpssl.Items.AddRange(New Object() {"ohne", "implizit", "auth ssl"})
        Me.comboftpssl.Location = New System.Drawing.Point(394, 177)
        Me.comboftpssl.Name = "comboftpssl"
        Me.comboftpssl.Size = New System.Drawing.Size(140, 21)
        Me.comboftpssl.TabIndex = 8
        '
        'LblShopadresse
        '
        Me.LblShopadresse.AutoSize = True
        Me.LblShopadresse.Location = New System.Drawing.Point(83, 51)
        Me.LblShopadresse.Name = "LblShopadresse"
        Me.LblShopadresse.Size = New System.Drawing.Size(69, 13)
        Me.LblShopadresse.TabIndex = 96
        Me.LblShopadresse.Text = "Shopadresse"
        '
        'lblFTPHostname
        '
        Me.lblFTPHostname.AutoSize = True
        Me.lblFTPHostname.Location = New System.Drawing.Point(23, 77)
        Me.lblFTPHostname.Name = "lblFTPHostname"
        Me.lblFTPHostname.Size = New System.Drawing.Size(129, 13)
        Me.lblFTPHostname.TabIndex = 96
        Me.lblFTPHostname.Text = "Hostname (IP oder Name)"
        '
        'lblFTPRootfolder
        '
        Me.lblFTPRootfolder.AutoSize = True
        Me.lblFTPRootfolder.Location = New System.Drawing.Point(96, 103)
        Me.lblFTPRootfolder.Name = "lblFTPRootfolder"
        Me.lblFTPRootfolder.Size = New System.Drawing.Size(56, 13)
        Me.lblFTPRootfolder.TabIndex = 96
        Me.lblFTPRootfolder.Text = "Rootfolder"
        '
        'lblFTPUserID
        '
        Me.lblFTPUserID.AutoSize = True
        Me.lblFTPUserID.Location = New System.Drawing.Point(76, 129)
        Me.lblFTPUserID.Name = "lblFTPUserID"
        Me.lblFTPUserID.Size = New System.Drawing.Size(75, 13)
        Me.lblFTPUserID.TabIndex = 96
        Me.lblFTPUserID.Text = "Benutzername"
        '
        'lblFTPPassword
        '
        Me.lblFTPPassword.AutoSize = True
        Me.lblFTPPassword.Location = New System.Drawing.Point(100, 155)
        Me.lblFTPPassword.Name = "lblFTPPassword"
        Me.lblFTPPassword.Size = New System.Drawing.Size(52, 13)
        Me.lblFTPPassword.TabIndex = 96
        Me.lblFTPPassword.Text = "Kennwort"
        '
        'lblFTPPort
        '
        Me.lblFTPPort.AutoSize = True
        Me.lblFTPPort.Location = New System.Drawing.Point(125, 181)
        Me.lblFTPPort.Name = "lblFTPPort"
        Me.lblFTPPort.Size = New System.Drawing.Size(26, 13)
        Me.lblFTPPort.TabIndex = 96
        Me.lblFTPPort.Text = "Port"
        '
        'lblFTPProtocol
        '
        Me.lblFTPProtocol.AutoSize = True
        Me.lblFTPProtocol.Location = New System.Drawing.Point(221, 181)
        Me.lblFTPProtocol.Name = "lblFTPProtocol"
        Me.lblFTPProtocol.Size = New System.Drawing.Size(48, 13)
        Me.lblFTPProtocol.TabIndex = 96
        Me.lblFTPProtocol.Text = "Protokoll"
        '
        'lblFTPRetryConnectAttempt
        '
        Me.lblFTPRetryConnectAttempt.AutoSize = True
        Me.lblFTPRetryConnectAttempt.Location = New System.Drawing.Point(213, 233)
        Me.lblFTPRetryConnectAttempt.Name = "lblFTPRetryConnectAttempt"
        Me.lblFTPRetryConnectAttempt.Size = New System.Drawing.Size(145, 13)
        Me.lblFTPRetryConnectAttempt.TabIndex = 96
        Me.lblFTPRetryConnectAttempt.Text = "Anzahl Verbindungsversuche"
        '
        'lblFTPRetryConnectWaitTimeInSeconds
        '
        Me.lblFTPRetryConnectWaitTimeInSeconds.AutoSize = True
        Me.lblFTPRetryConnectWaitTimeInSeconds.Location = New System.Drawing.Point(213, 259)
        Me.lblFTPRetryConnectWaitTimeInSeconds.Name = "lblFTPRetryConnectWaitTimeInSeconds"
        Me.lblFTPRetryConnectWaitTimeInSeconds.Size = New System.Drawing.Size(211, 13)
        Me.lblFTPRetryConnectWaitTimeInSeconds.TabIndex = 96
        Me.lblFTPRetryConnectWaitTimeInSeconds.Text = "Wartezeit zwischen Verbindungsversuchen"
        '
        'lblftpssl
        '
        Me.lblftpssl.AutoSize = True
        Me.lblftpssl.Location = New System.Drawing.Point(361, 180)
        Me.lblftpssl.Name = "lblftpssl"
        Me.lblftpssl.Size = New System.Drawing.Size(27, 13)
        Me.lblftpssl.TabIndex = 96
        Me.lblftpssl.Text = "SSL"
        '
        'lblFTPCryptoFolder
        '
        Me.lblFTPCryptoFolder.AutoSize = True
        Me.lblFTPCryptoFolder.Location = New System.Drawing.Point(78, 285)
        Me.lblFTPCryptoFolder.Name = "lblFTPCryptoFolder"
        Me.lblFTPCryptoFolder.Size = New System.Drawing.Size(72, 13)
        Me.lblFTPCryptoFolder.TabIndex = 96
        Me.lblFTPCryptoFolder.Text = "Krypto-Ordner"
        '
        'CmdFTPPasswordView
        '
        Me.CmdFTPPasswordView.Location = New System.Drawing.Point(343, 151)
        Me.CmdFTPPasswordView.Name = "CmdFTPPasswordView"
        Me.CmdFTPPasswordView.Size = New System.Drawing.Size(28, 20)
        Me.CmdFTPPasswordView.TabIndex = 97
        Me.CmdFTPPasswordView.Text = "*"
        Me.CmdFTPPasswordView.UseVisualStyleBackColor = True
        '
        'FrmEinstAllgFTP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(889, 501)
        Me.Controls.Add(Me.CmdFTPPasswordView)
        Me.Controls.Add(Me.lblFTPRetryConnectWaitTimeInSeconds)
        Me.Controls.Add(Me.lblFTPRetryConnectAttempt)
        Me.Controls.Add(Me.lblftpssl)
        Me.Controls.Add(Me.lblFTPProtocol)
        Me.Controls.Add(Me.lblFTPCryptoFolder)
        Me.Controls.Add(Me.lblFTPPort)
        Me.Controls.Add(Me.lblFTPPassword)
        Me.Controls.Add(Me.lblFTPUserID)
        Me.Controls.Add(Me.lblFTPRootfolder)
        Me.Controls.Add(Me.lblFTPHostname)
        Me.Controls.Add(Me.LblShopadresse)
        Me.Controls.Add(Me.comboftpssl)
        Me.Controls.Add(Me.ComboFTPProtocol)
        Me.Controls.Add(Me.cmdFTPBrowser)
        Me.Controls.Add(Me.chkFTPUseQueue)
        Me.Controls.Add(Me.chkFTPDiagnoseprotokoll)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.nudFTPRetryConnectWaitTimeInSeconds)
        Me.Controls.Add(Me.NUDFTPRetryConnectAttempt)
        Me.Controls.Add(Me.cmdInternetShopoeffnen)
        Me.Controls.Add(Me.txtshopadresse)
        Me.Controls.Add(Me.cmdPHPScriptUpload)
        Me.Controls.Add(Me.cmdFTPCryptoFolderGenerieren)
        Me.Controls.Add(Me.txtFTPCryptoFolder)
        Me.Controls.Add(Me.chkFTPShowStatus)
        Me.Controls.Add(Me.chkFTPPassiv)
        Me.Controls.Add(Me.lblFTPVerbindungMeldung)
        Me.Controls.Add(Me.cmdFTPTest)
        Me.Controls.Add(Me.txtFTPPort)
        Me.Controls.Add(Me.txtFTPPassword)
        Me.Controls.Add(Me.txtFTPUserID)
        Me.Controls.Add(Me.txtFTPRootfolder)
        Me.Controls.Add(Me.txtFTPHostname)
        Me.Name = "FrmEinstAllgFTP"
        Me.Text = "frmEinstAllgFTP"
        CType(Me.txtFTPHostname, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFTPRootfolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFTPUserID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFTPPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFTPPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFTPVerbindungMeldung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFTPCryptoFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFTPCryptoFolderGenerieren, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPHPScriptUpload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtshopadresse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFTPRetryConnectWaitTimeInSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDFTPRetryConnectAttempt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdInternetShopoeffnen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFTPTest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFTPHostname As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtFTPRootfolder As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents ControlHighlight As PureComponents.EntrySet.Controls.ControlHighlight
    Friend WithEvents txtFTPPassword As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtFTPUserID As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtFTPPort As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdFTPTest As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblFTPVerbindungMeldung As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkFTPShowStatus As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkFTPPassiv As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents cmdPHPScriptUpload As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdFTPCryptoFolderGenerieren As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtFTPCryptoFolder As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdInternetShopoeffnen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtshopadresse As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents nudFTPRetryConnectWaitTimeInSeconds As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents NUDFTPRetryConnectAttempt As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents chkFTPDiagnoseprotokoll As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkFTPUseQueue As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents cmdFTPBrowser As Button
    Friend WithEvents comboftpssl As ComboBox
    Friend WithEvents ComboFTPProtocol As ComboBox
    Friend WithEvents lblFTPRetryConnectWaitTimeInSeconds As Label
    Friend WithEvents lblFTPRetryConnectAttempt As Label
    Friend WithEvents lblftpssl As Label
    Friend WithEvents lblFTPProtocol As Label
    Friend WithEvents lblFTPCryptoFolder As Label
    Friend WithEvents lblFTPPort As Label
    Friend WithEvents lblFTPPassword As Label
    Friend WithEvents lblFTPUserID As Label
    Friend WithEvents lblFTPRootfolder As Label
    Friend WithEvents lblFTPHostname As Label
    Friend WithEvents LblShopadresse As Label
    Friend WithEvents CmdFTPPasswordView As Button
End Class
