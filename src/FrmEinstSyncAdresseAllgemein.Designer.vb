<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncAdresseAllgemein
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
      Me.components = New System.ComponentModel.Container()
      Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
      Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
      Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
      Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
      Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
      Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
      Dim CheckBoxStyle3 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
      Dim CheckSignStyle3 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
      Dim CheckBoxLabelStyle3 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
      Dim CheckBoxStyle4 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
      Dim CheckSignStyle4 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
      Dim CheckBoxLabelStyle4 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
      Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
      Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
      Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
      Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
      Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
      Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
      Dim ComboBoxStyle1 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
      Dim ComboBoxStyleList1 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
      Dim ComboBoxStyleListItem1 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
      Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
      Dim Mark3 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
      Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
      Dim Mark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
      Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
      Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
      Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
      Dim ComboBoxStyle2 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
      Dim ComboBoxStyleList2 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
      Dim ComboBoxStyleListItem2 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
      Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
      Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
      Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
      Dim CheckBoxStyle5 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
      Dim CheckSignStyle5 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
      Dim CheckBoxLabelStyle5 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
      Dim CheckBoxStyle6 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
      Dim CheckSignStyle6 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
      Dim CheckBoxLabelStyle6 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
      Dim CheckBoxStyle7 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
      Dim CheckSignStyle7 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
      Dim CheckBoxLabelStyle7 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
      Dim CheckBoxStyle8 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
      Dim CheckSignStyle8 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
      Dim CheckBoxLabelStyle8 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
      Dim TabControlStyle1 As PureComponents.EntrySet.Controls.TabControlStyle = New PureComponents.EntrySet.Controls.TabControlStyle()
      Dim TabButtonStyle1 As PureComponents.EntrySet.Controls.TabButtonStyle = New PureComponents.EntrySet.Controls.TabButtonStyle()
      Dim TabControlStyle2 As PureComponents.EntrySet.Controls.TabControlStyle = New PureComponents.EntrySet.Controls.TabControlStyle()
      Dim TabButtonStyle2 As PureComponents.EntrySet.Controls.TabButtonStyle = New PureComponents.EntrySet.Controls.TabButtonStyle()
      Dim TabControlStyle3 As PureComponents.EntrySet.Controls.TabControlStyle = New PureComponents.EntrySet.Controls.TabControlStyle()
      Dim TabButtonStyle3 As PureComponents.EntrySet.Controls.TabButtonStyle = New PureComponents.EntrySet.Controls.TabButtonStyle()
      Dim CheckBoxStyle9 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
      Dim CheckSignStyle9 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
      Dim CheckBoxLabelStyle9 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
      Me.PanelOben = New System.Windows.Forms.Panel()
      Me.ComboBPVorschauDemoAspNr = New System.Windows.Forms.ComboBox()
      Me.ComboBPVorschauDemoAnsNr = New System.Windows.Forms.ComboBox()
      Me.ComboBPVorschauDemoAdrNr = New System.Windows.Forms.ComboBox()
      Me.lblBPVorschauDemoAspNr = New System.Windows.Forms.Label()
      Me.lblBPVorschauDemoAnsNr = New System.Windows.Forms.Label()
      Me.LBLBPVorschauDemoAdrNr = New System.Windows.Forms.Label()
      Me.lblHeadline = New System.Windows.Forms.Label()
      Me.txtAdrUploadVorgabe = New System.Windows.Forms.TextBox()
      Me.radAdrUploadAlways = New PureComponents.EntrySet.Controls.RadioButton()
      Me.radAdrUploadOnce = New PureComponents.EntrySet.Controls.RadioButton()
      Me.radAdrUploadNever = New PureComponents.EntrySet.Controls.RadioButton()
      Me.chkDublettenCheckAktiv = New PureComponents.EntrySet.Controls.CheckBox()
      Me.ComboBPAnspSelFeld_RE = New PureComponents.EntrySet.Controls.ComboBox()
      Me.ComboBPAnspSelFeld_LI = New PureComponents.EntrySet.Controls.ComboBox()
      Me.txtBPAnspSelFeld_RE = New System.Windows.Forms.TextBox()
      Me.txtBPAnspSelFeld_LI = New System.Windows.Forms.TextBox()
      Me.cmdDubletten_PlaySound = New PureComponents.EntrySet.Controls.Button()
      Me.cmdDubletten_OpenFile = New PureComponents.EntrySet.Controls.Button()
      Me.chkDublettenPlaySound = New PureComponents.EntrySet.Controls.CheckBox()
      Me.chkDublettenSendmail = New PureComponents.EntrySet.Controls.CheckBox()
      Me.chkDublettenCheckAspEmail = New PureComponents.EntrySet.Controls.CheckBox()
      Me.TC_Adressen = New PureComponents.EntrySet.Controls.TabControl()
      Me.TPAdressen_UP = New PureComponents.EntrySet.Controls.TabPage()
      Me.cmdLL_FX_Ansprechpartner = New System.Windows.Forms.Button()
      Me.cmdLL_FX_Adresse = New System.Windows.Forms.Button()
      Me.lblAnsprechpartner_Upload_Bedingung = New System.Windows.Forms.Label()
      Me.LblAdresse_Upload_Bedingung = New System.Windows.Forms.Label()
      Me.LblAnsprechpartner_Upload_Bedingung_Vorschau = New System.Windows.Forms.Label()
      Me.LblAdresse_Upload_Bedingung_Vorschau = New System.Windows.Forms.Label()
      Me.txtAnsprechpartner_Upload_Bedingung = New System.Windows.Forms.TextBox()
      Me.TxtAdresse_Upload_Bedingung = New System.Windows.Forms.TextBox()
      Me.TPAdressen_Down = New PureComponents.EntrySet.Controls.TabPage()
      Me.txtDublettenKlangdatei = New System.Windows.Forms.TextBox()
      Me.txtBPAdrNR_Neu_ab = New System.Windows.Forms.TextBox()
      Me.lblBPAdrNR_Neu_ab = New System.Windows.Forms.Label()
      Me.CmdDublettenMerkerLöschen = New System.Windows.Forms.Button()
      Me.chkAdrOnlyIfOrder = New PureComponents.EntrySet.Controls.CheckBox()
      Me.Timer_VorschauDemoAdrNr = New System.Windows.Forms.Timer(Me.components)
      Me.lblBPAnspSelFeld_RE = New System.Windows.Forms.Label()
      Me.lblBPAnspSelFeld_LI = New System.Windows.Forms.Label()
      Me.Timer_VorschauDemoAnsNr = New System.Windows.Forms.Timer(Me.components)
      Me.Timer_VorschauDemoAspNr = New System.Windows.Forms.Timer(Me.components)
      Me.PanelOben.SuspendLayout()
      CType(Me.radAdrUploadAlways, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.radAdrUploadOnce, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.radAdrUploadNever, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.ComboBPAnspSelFeld_RE, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.ComboBPAnspSelFeld_LI, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.cmdDubletten_PlaySound, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.cmdDubletten_OpenFile, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.TC_Adressen, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.TC_Adressen.SuspendLayout()
      Me.TPAdressen_UP.SuspendLayout()
      Me.TPAdressen_Down.SuspendLayout()
      Me.SuspendLayout()
      '
      'PanelOben
      '
      Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
      Me.PanelOben.Controls.Add(Me.ComboBPVorschauDemoAspNr)
      Me.PanelOben.Controls.Add(Me.ComboBPVorschauDemoAnsNr)
      Me.PanelOben.Controls.Add(Me.ComboBPVorschauDemoAdrNr)
      Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoAspNr)
      Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoAnsNr)
      Me.PanelOben.Controls.Add(Me.LBLBPVorschauDemoAdrNr)
      Me.PanelOben.Controls.Add(Me.lblHeadline)
      Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
      Me.PanelOben.Location = New System.Drawing.Point(0, 0)
      Me.PanelOben.Name = "PanelOben"
      Me.PanelOben.Size = New System.Drawing.Size(837, 97)
      Me.PanelOben.TabIndex = 0
      '
      'ComboBPVorschauDemoAspNr
      '
      Me.ComboBPVorschauDemoAspNr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.ComboBPVorschauDemoAspNr.FormattingEnabled = True
      Me.ComboBPVorschauDemoAspNr.Location = New System.Drawing.Point(455, 66)
      Me.ComboBPVorschauDemoAspNr.Name = "ComboBPVorschauDemoAspNr"
      Me.ComboBPVorschauDemoAspNr.Size = New System.Drawing.Size(219, 21)
      Me.ComboBPVorschauDemoAspNr.TabIndex = 18
      '
      'ComboBPVorschauDemoAnsNr
      '
      Me.ComboBPVorschauDemoAnsNr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.ComboBPVorschauDemoAnsNr.FormattingEnabled = True
      Me.ComboBPVorschauDemoAnsNr.Location = New System.Drawing.Point(455, 39)
      Me.ComboBPVorschauDemoAnsNr.Name = "ComboBPVorschauDemoAnsNr"
      Me.ComboBPVorschauDemoAnsNr.Size = New System.Drawing.Size(219, 21)
      Me.ComboBPVorschauDemoAnsNr.TabIndex = 18
      '
      'ComboBPVorschauDemoAdrNr
      '
      Me.ComboBPVorschauDemoAdrNr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.ComboBPVorschauDemoAdrNr.FormattingEnabled = True
      Me.ComboBPVorschauDemoAdrNr.Location = New System.Drawing.Point(455, 12)
      Me.ComboBPVorschauDemoAdrNr.Name = "ComboBPVorschauDemoAdrNr"
      Me.ComboBPVorschauDemoAdrNr.Size = New System.Drawing.Size(219, 21)
      Me.ComboBPVorschauDemoAdrNr.TabIndex = 18
      '
      'lblBPVorschauDemoAspNr
      '
      Me.lblBPVorschauDemoAspNr.AutoSize = True
      Me.lblBPVorschauDemoAspNr.ForeColor = System.Drawing.Color.White
      Me.lblBPVorschauDemoAspNr.Location = New System.Drawing.Point(325, 69)
      Me.lblBPVorschauDemoAspNr.Name = "lblBPVorschauDemoAspNr"
      Me.lblBPVorschauDemoAspNr.Size = New System.Drawing.Size(126, 13)
      Me.lblBPVorschauDemoAspNr.TabIndex = 17
      Me.lblBPVorschauDemoAspNr.Text = "AspNr für Vorschaudaten"
      '
      'lblBPVorschauDemoAnsNr
      '
      Me.lblBPVorschauDemoAnsNr.AutoSize = True
      Me.lblBPVorschauDemoAnsNr.ForeColor = System.Drawing.Color.White
      Me.lblBPVorschauDemoAnsNr.Location = New System.Drawing.Point(325, 42)
      Me.lblBPVorschauDemoAnsNr.Name = "lblBPVorschauDemoAnsNr"
      Me.lblBPVorschauDemoAnsNr.Size = New System.Drawing.Size(126, 13)
      Me.lblBPVorschauDemoAnsNr.TabIndex = 17
      Me.lblBPVorschauDemoAnsNr.Text = "AnsNr für Vorschaudaten"
      '
      'LBLBPVorschauDemoAdrNr
      '
      Me.LBLBPVorschauDemoAdrNr.AutoSize = True
      Me.LBLBPVorschauDemoAdrNr.ForeColor = System.Drawing.Color.White
      Me.LBLBPVorschauDemoAdrNr.Location = New System.Drawing.Point(325, 16)
      Me.LBLBPVorschauDemoAdrNr.Name = "LBLBPVorschauDemoAdrNr"
      Me.LBLBPVorschauDemoAdrNr.Size = New System.Drawing.Size(124, 13)
      Me.LBLBPVorschauDemoAdrNr.TabIndex = 17
      Me.LBLBPVorschauDemoAdrNr.Text = "AdrNr für Vorschaudaten"
      '
      'lblHeadline
      '
      Me.lblHeadline.AutoSize = True
      Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
      Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
      Me.lblHeadline.ForeColor = System.Drawing.Color.White
      Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
      Me.lblHeadline.Name = "lblHeadline"
      Me.lblHeadline.Size = New System.Drawing.Size(283, 24)
      Me.lblHeadline.TabIndex = 1
      Me.lblHeadline.Text = "Allgemeine Adresseinstellungen"
      '
      'txtAdrUploadVorgabe
      '
      Me.txtAdrUploadVorgabe.Location = New System.Drawing.Point(406, 19)
      Me.txtAdrUploadVorgabe.Name = "txtAdrUploadVorgabe"
      Me.txtAdrUploadVorgabe.Size = New System.Drawing.Size(71, 20)
      Me.txtAdrUploadVorgabe.TabIndex = 6
      '
      'radAdrUploadAlways
      '
      Me.radAdrUploadAlways.Description = Nothing
      Me.radAdrUploadAlways.Location = New System.Drawing.Point(20, 73)
      Me.radAdrUploadAlways.Name = "radAdrUploadAlways"
      Me.radAdrUploadAlways.Size = New System.Drawing.Size(458, 20)
      CheckBoxStyle1.CheckStyle = CheckSignStyle1
      CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
      Me.radAdrUploadAlways.Style = CheckBoxStyle1
      Me.radAdrUploadAlways.TabIndex = 2
      Me.radAdrUploadAlways.Text = "Adresse permanent im Shop mit den evtl. geänderten Daten im büro+ synchronisiere" & _
    "n"
      '
      'radAdrUploadOnce
      '
      Me.radAdrUploadOnce.Description = Nothing
      Me.radAdrUploadOnce.Location = New System.Drawing.Point(20, 47)
      Me.radAdrUploadOnce.Name = "radAdrUploadOnce"
      Me.radAdrUploadOnce.Size = New System.Drawing.Size(402, 20)
      CheckBoxStyle2.CheckStyle = CheckSignStyle2
      CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
      Me.radAdrUploadOnce.Style = CheckBoxStyle2
      Me.radAdrUploadOnce.TabIndex = 1
      Me.radAdrUploadOnce.Text = "Adresse nur einmalig im Shop anlegen - danach nie wieder synchronisieren"
      '
      'radAdrUploadNever
      '
      Me.radAdrUploadNever.Description = Nothing
      Me.radAdrUploadNever.Location = New System.Drawing.Point(20, 21)
      Me.radAdrUploadNever.Name = "radAdrUploadNever"
      Me.radAdrUploadNever.Size = New System.Drawing.Size(312, 20)
      CheckBoxStyle3.CheckStyle = CheckSignStyle3
      CheckBoxStyle3.LabelStyle = CheckBoxLabelStyle3
      Me.radAdrUploadNever.Style = CheckBoxStyle3
      Me.radAdrUploadNever.TabIndex = 0
      Me.radAdrUploadNever.Text = "niemals Adresse von büro+ in den Shop synchronisieren"
      '
      'chkDublettenCheckAktiv
      '
      Me.chkDublettenCheckAktiv.Description = Nothing
      Me.chkDublettenCheckAktiv.Location = New System.Drawing.Point(13, 73)
      Me.chkDublettenCheckAktiv.Name = "chkDublettenCheckAktiv"
      Me.chkDublettenCheckAktiv.Size = New System.Drawing.Size(430, 20)
      CheckBoxStyle4.CheckStyle = CheckSignStyle4
      CheckBoxStyle4.LabelStyle = CheckBoxLabelStyle4
      Me.chkDublettenCheckAktiv.Style = CheckBoxStyle4
      Me.chkDublettenCheckAktiv.TabIndex = 2
      Me.chkDublettenCheckAktiv.Text = "Beim Download von neuen Adressen eine Dublettenprüfung durchführen"
      '
      'ComboBPAnspSelFeld_RE
      '
      Me.ComboBPAnspSelFeld_RE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
      Me.ComboBPAnspSelFeld_RE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
      Me.ComboBPAnspSelFeld_RE.Description = Nothing
      Mark1.Style = MarkStyle1
      Me.ComboBPAnspSelFeld_RE.LeftMark = Mark1
      Me.ComboBPAnspSelFeld_RE.Location = New System.Drawing.Point(16, 138)
      Me.ComboBPAnspSelFeld_RE.Name = "ComboBPAnspSelFeld_RE"
      Mark2.Style = MarkStyle2
      Me.ComboBPAnspSelFeld_RE.RightMark = Mark2
      ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
      ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
      ScreenTip1.FadeColor = System.Drawing.Color.White
      ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
      ScreenTip1.ForeColor = System.Drawing.Color.Black
      Me.ComboBPAnspSelFeld_RE.ScreenTip = ScreenTip1
      Me.ComboBPAnspSelFeld_RE.Size = New System.Drawing.Size(383, 20)
      Me.ComboBPAnspSelFeld_RE.StickyLabel = StickyLabel1
      ComboBoxStyleList1.ItemStyle = ComboBoxStyleListItem1
      ComboBoxStyle1.ListStyle = ComboBoxStyleList1
      ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
      ControlProgressStyle1.FadeColor = System.Drawing.Color.White
      ComboBoxStyle1.ProgressStyle = ControlProgressStyle1
      Me.ComboBPAnspSelFeld_RE.Style = ComboBoxStyle1
      Me.ComboBPAnspSelFeld_RE.TabIndex = 0
      Me.ComboBPAnspSelFeld_RE.Tag = "indirekt"
      '
      'ComboBPAnspSelFeld_LI
      '
      Me.ComboBPAnspSelFeld_LI.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
      Me.ComboBPAnspSelFeld_LI.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
      Me.ComboBPAnspSelFeld_LI.Description = Nothing
      Mark3.Style = MarkStyle3
      Me.ComboBPAnspSelFeld_LI.LeftMark = Mark3
      Me.ComboBPAnspSelFeld_LI.Location = New System.Drawing.Point(16, 190)
      Me.ComboBPAnspSelFeld_LI.Name = "ComboBPAnspSelFeld_LI"
      Mark4.Style = MarkStyle4
      Me.ComboBPAnspSelFeld_LI.RightMark = Mark4
      ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
      ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
      ScreenTip2.FadeColor = System.Drawing.Color.White
      ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
      ScreenTip2.ForeColor = System.Drawing.Color.Black
      Me.ComboBPAnspSelFeld_LI.ScreenTip = ScreenTip2
      Me.ComboBPAnspSelFeld_LI.Size = New System.Drawing.Size(383, 20)
      Me.ComboBPAnspSelFeld_LI.StickyLabel = StickyLabel2
      ComboBoxStyleList2.ItemStyle = ComboBoxStyleListItem2
      ComboBoxStyle2.ListStyle = ComboBoxStyleList2
      ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
      ControlProgressStyle2.FadeColor = System.Drawing.Color.White
      ComboBoxStyle2.ProgressStyle = ControlProgressStyle2
      Me.ComboBPAnspSelFeld_LI.Style = ComboBoxStyle2
      Me.ComboBPAnspSelFeld_LI.TabIndex = 1
      Me.ComboBPAnspSelFeld_LI.Tag = "indirekt"
      '
      'txtBPAnspSelFeld_RE
      '
      Me.txtBPAnspSelFeld_RE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.txtBPAnspSelFeld_RE.Location = New System.Drawing.Point(409, 139)
      Me.txtBPAnspSelFeld_RE.Name = "txtBPAnspSelFeld_RE"
      Me.txtBPAnspSelFeld_RE.Size = New System.Drawing.Size(77, 20)
      Me.txtBPAnspSelFeld_RE.TabIndex = 14
      '
      'txtBPAnspSelFeld_LI
      '
      Me.txtBPAnspSelFeld_LI.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.txtBPAnspSelFeld_LI.Location = New System.Drawing.Point(409, 190)
      Me.txtBPAnspSelFeld_LI.Name = "txtBPAnspSelFeld_LI"
      Me.txtBPAnspSelFeld_LI.Size = New System.Drawing.Size(79, 20)
      Me.txtBPAnspSelFeld_LI.TabIndex = 15
      '
      'cmdDubletten_PlaySound
      '
      Me.cmdDubletten_PlaySound.Description = Nothing
      Me.cmdDubletten_PlaySound.DialogResult = System.Windows.Forms.DialogResult.None
      Me.cmdDubletten_PlaySound.Image = My.Resources.Resources.sound
      Me.cmdDubletten_PlaySound.Location = New System.Drawing.Point(493, 174)
      Me.cmdDubletten_PlaySound.Name = "cmdDubletten_PlaySound"
      Me.cmdDubletten_PlaySound.Size = New System.Drawing.Size(24, 20)
      ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdDubletten_PlaySound.Style = ButtonStyle1
      Me.cmdDubletten_PlaySound.TabIndex = 8
      '
      'cmdDubletten_OpenFile
      '
      Me.cmdDubletten_OpenFile.Description = Nothing
      Me.cmdDubletten_OpenFile.DialogResult = System.Windows.Forms.DialogResult.None
      Me.cmdDubletten_OpenFile.Location = New System.Drawing.Point(463, 174)
      Me.cmdDubletten_OpenFile.Name = "cmdDubletten_OpenFile"
      Me.cmdDubletten_OpenFile.Size = New System.Drawing.Size(24, 20)
      ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdDubletten_OpenFile.Style = ButtonStyle2
      Me.cmdDubletten_OpenFile.TabIndex = 7
      Me.cmdDubletten_OpenFile.Text = "..."
      '
      'chkDublettenPlaySound
      '
      Me.chkDublettenPlaySound.Description = Nothing
      Me.chkDublettenPlaySound.Location = New System.Drawing.Point(32, 151)
      Me.chkDublettenPlaySound.Name = "chkDublettenPlaySound"
      Me.chkDublettenPlaySound.Size = New System.Drawing.Size(229, 20)
      CheckBoxStyle5.CheckStyle = CheckSignStyle5
      CheckBoxStyle5.LabelStyle = CheckBoxLabelStyle5
      Me.chkDublettenPlaySound.Style = CheckBoxStyle5
      Me.chkDublettenPlaySound.TabIndex = 5
      Me.chkDublettenPlaySound.Text = "Klang bei Dublettenfund abspielen"
      '
      'chkDublettenSendmail
      '
      Me.chkDublettenSendmail.Description = Nothing
      Me.chkDublettenSendmail.Location = New System.Drawing.Point(32, 125)
      Me.chkDublettenSendmail.Name = "chkDublettenSendmail"
      Me.chkDublettenSendmail.Size = New System.Drawing.Size(291, 20)
      CheckBoxStyle6.CheckStyle = CheckSignStyle6
      CheckBoxStyle6.LabelStyle = CheckBoxLabelStyle6
      Me.chkDublettenSendmail.Style = CheckBoxStyle6
      Me.chkDublettenSendmail.TabIndex = 4
      Me.chkDublettenSendmail.Text = "Mail bei Dublettenfund senden"
      '
      'chkDublettenCheckAspEmail
      '
      Me.chkDublettenCheckAspEmail.Description = Nothing
      Me.chkDublettenCheckAspEmail.Location = New System.Drawing.Point(32, 99)
      Me.chkDublettenCheckAspEmail.Name = "chkDublettenCheckAspEmail"
      Me.chkDublettenCheckAspEmail.Size = New System.Drawing.Size(551, 20)
      CheckBoxStyle7.CheckStyle = CheckSignStyle7
      CheckBoxStyle7.LabelStyle = CheckBoxLabelStyle7
      Me.chkDublettenCheckAspEmail.Style = CheckBoxStyle7
      Me.chkDublettenCheckAspEmail.TabIndex = 3
      Me.chkDublettenCheckAspEmail.Text = "Dublette automatisch zuweisen, wenn mind. 1 Ansprechpartner der Adresse die gleic" & _
    "he e-Mail Adresse hat."
      '
      'TC_Adressen
      '
      Me.TC_Adressen.Controls.Add(Me.TPAdressen_UP)
      Me.TC_Adressen.Location = New System.Drawing.Point(16, 216)
      Me.TC_Adressen.Name = "TC_Adressen"
      Me.TC_Adressen.Pages.AddRange(New PureComponents.EntrySet.Controls.TabPage() {Me.TPAdressen_UP, Me.TPAdressen_Down})
      Me.TC_Adressen.Size = New System.Drawing.Size(760, 302)
      TabControlStyle1.TabButtonStyle = TabButtonStyle1
      Me.TC_Adressen.Style = TabControlStyle1
      Me.TC_Adressen.TabIndex = 16
      '
      'TPAdressen_UP
      '
      Me.TPAdressen_UP.Controls.Add(Me.cmdLL_FX_Ansprechpartner)
      Me.TPAdressen_UP.Controls.Add(Me.cmdLL_FX_Adresse)
      Me.TPAdressen_UP.Controls.Add(Me.lblAnsprechpartner_Upload_Bedingung)
      Me.TPAdressen_UP.Controls.Add(Me.LblAdresse_Upload_Bedingung)
      Me.TPAdressen_UP.Controls.Add(Me.LblAnsprechpartner_Upload_Bedingung_Vorschau)
      Me.TPAdressen_UP.Controls.Add(Me.LblAdresse_Upload_Bedingung_Vorschau)
      Me.TPAdressen_UP.Controls.Add(Me.txtAnsprechpartner_Upload_Bedingung)
      Me.TPAdressen_UP.Controls.Add(Me.TxtAdresse_Upload_Bedingung)
      Me.TPAdressen_UP.Controls.Add(Me.txtAdrUploadVorgabe)
      Me.TPAdressen_UP.Controls.Add(Me.radAdrUploadNever)
      Me.TPAdressen_UP.Controls.Add(Me.radAdrUploadAlways)
      Me.TPAdressen_UP.Controls.Add(Me.radAdrUploadOnce)
      Me.TPAdressen_UP.Location = New System.Drawing.Point(1, 22)
      Me.TPAdressen_UP.Name = "TPAdressen_UP"
      Me.TPAdressen_UP.Size = New System.Drawing.Size(758, 279)
      TabControlStyle2.TabButtonStyle = TabButtonStyle2
      Me.TPAdressen_UP.Style = TabControlStyle2
      Me.TPAdressen_UP.TabIndex = 0
      Me.TPAdressen_UP.Text = "Upload (büro+ 2 shop)"
      '
      'cmdLL_FX_Ansprechpartner
      '
      Me.cmdLL_FX_Ansprechpartner.Image = My.Resources.Resources.FunctionHS
      Me.cmdLL_FX_Ansprechpartner.Location = New System.Drawing.Point(463, 206)
      Me.cmdLL_FX_Ansprechpartner.Name = "cmdLL_FX_Ansprechpartner"
      Me.cmdLL_FX_Ansprechpartner.Size = New System.Drawing.Size(44, 20)
      Me.cmdLL_FX_Ansprechpartner.TabIndex = 20
      Me.cmdLL_FX_Ansprechpartner.UseVisualStyleBackColor = True
      '
      'cmdLL_FX_Adresse
      '
      Me.cmdLL_FX_Adresse.Image = My.Resources.Resources.FunctionHS
      Me.cmdLL_FX_Adresse.Location = New System.Drawing.Point(463, 135)
      Me.cmdLL_FX_Adresse.Name = "cmdLL_FX_Adresse"
      Me.cmdLL_FX_Adresse.Size = New System.Drawing.Size(44, 20)
      Me.cmdLL_FX_Adresse.TabIndex = 20
      Me.cmdLL_FX_Adresse.UseVisualStyleBackColor = True
      '
      'lblAnsprechpartner_Upload_Bedingung
      '
      Me.lblAnsprechpartner_Upload_Bedingung.AutoSize = True
      Me.lblAnsprechpartner_Upload_Bedingung.Location = New System.Drawing.Point(37, 190)
      Me.lblAnsprechpartner_Upload_Bedingung.Name = "lblAnsprechpartner_Upload_Bedingung"
      Me.lblAnsprechpartner_Upload_Bedingung.Size = New System.Drawing.Size(415, 13)
      Me.lblAnsprechpartner_Upload_Bedingung.TabIndex = 18
      Me.lblAnsprechpartner_Upload_Bedingung.Text = "Ansprechpartner nur dann in den Shop übertragen, wenn folgende Bedingung erfüllt " & _
    "ist"
      '
      'LblAdresse_Upload_Bedingung
      '
      Me.LblAdresse_Upload_Bedingung.Location = New System.Drawing.Point(17, 107)
      Me.LblAdresse_Upload_Bedingung.Name = "LblAdresse_Upload_Bedingung"
      Me.LblAdresse_Upload_Bedingung.Size = New System.Drawing.Size(615, 26)
      Me.LblAdresse_Upload_Bedingung.TabIndex = 18
      Me.LblAdresse_Upload_Bedingung.Text = "Adresse nur dann in den Shop übertragen, wenn folgende Bedingung erfüllt ist (Nur" & _
    " Variablen aus der Tabelle ADRESSEN zugelassen!)"
      '
      'LblAnsprechpartner_Upload_Bedingung_Vorschau
      '
      Me.LblAnsprechpartner_Upload_Bedingung_Vorschau.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.LblAnsprechpartner_Upload_Bedingung_Vorschau.Location = New System.Drawing.Point(40, 229)
      Me.LblAnsprechpartner_Upload_Bedingung_Vorschau.Name = "LblAnsprechpartner_Upload_Bedingung_Vorschau"
      Me.LblAnsprechpartner_Upload_Bedingung_Vorschau.Size = New System.Drawing.Size(417, 20)
      Me.LblAnsprechpartner_Upload_Bedingung_Vorschau.TabIndex = 10
      Me.LblAnsprechpartner_Upload_Bedingung_Vorschau.Text = "Ansprechpartner_Upload_Bedingung_Vorschau"
      Me.LblAnsprechpartner_Upload_Bedingung_Vorschau.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'LblAdresse_Upload_Bedingung_Vorschau
      '
      Me.LblAdresse_Upload_Bedingung_Vorschau.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.LblAdresse_Upload_Bedingung_Vorschau.Location = New System.Drawing.Point(20, 159)
      Me.LblAdresse_Upload_Bedingung_Vorschau.Name = "LblAdresse_Upload_Bedingung_Vorschau"
      Me.LblAdresse_Upload_Bedingung_Vorschau.Size = New System.Drawing.Size(437, 20)
      Me.LblAdresse_Upload_Bedingung_Vorschau.TabIndex = 10
      Me.LblAdresse_Upload_Bedingung_Vorschau.Text = "Adresse_Upload_Bedingung_Vorschau"
      Me.LblAdresse_Upload_Bedingung_Vorschau.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'txtAnsprechpartner_Upload_Bedingung
      '
      Me.txtAnsprechpartner_Upload_Bedingung.Location = New System.Drawing.Point(40, 206)
      Me.txtAnsprechpartner_Upload_Bedingung.Name = "txtAnsprechpartner_Upload_Bedingung"
      Me.txtAnsprechpartner_Upload_Bedingung.Size = New System.Drawing.Size(417, 20)
      Me.txtAnsprechpartner_Upload_Bedingung.TabIndex = 8
      Me.txtAnsprechpartner_Upload_Bedingung.Tag = "INDIREKT"
      '
      'TxtAdresse_Upload_Bedingung
      '
      Me.TxtAdresse_Upload_Bedingung.Location = New System.Drawing.Point(20, 136)
      Me.TxtAdresse_Upload_Bedingung.Name = "TxtAdresse_Upload_Bedingung"
      Me.TxtAdresse_Upload_Bedingung.Size = New System.Drawing.Size(437, 20)
      Me.TxtAdresse_Upload_Bedingung.TabIndex = 8
      Me.TxtAdresse_Upload_Bedingung.Tag = "INDIREKT"
      '
      'TPAdressen_Down
      '
      Me.TPAdressen_Down.Controls.Add(Me.txtDublettenKlangdatei)
      Me.TPAdressen_Down.Controls.Add(Me.txtBPAdrNR_Neu_ab)
      Me.TPAdressen_Down.Controls.Add(Me.lblBPAdrNR_Neu_ab)
      Me.TPAdressen_Down.Controls.Add(Me.CmdDublettenMerkerLöschen)
      Me.TPAdressen_Down.Controls.Add(Me.chkAdrOnlyIfOrder)
      Me.TPAdressen_Down.Controls.Add(Me.chkDublettenCheckAspEmail)
      Me.TPAdressen_Down.Controls.Add(Me.chkDublettenCheckAktiv)
      Me.TPAdressen_Down.Controls.Add(Me.cmdDubletten_PlaySound)
      Me.TPAdressen_Down.Controls.Add(Me.cmdDubletten_OpenFile)
      Me.TPAdressen_Down.Controls.Add(Me.chkDublettenSendmail)
      Me.TPAdressen_Down.Controls.Add(Me.chkDublettenPlaySound)
      Me.TPAdressen_Down.Location = New System.Drawing.Point(1, 22)
      Me.TPAdressen_Down.Name = "TPAdressen_Down"
      Me.TPAdressen_Down.Size = New System.Drawing.Size(656, 279)
      TabControlStyle3.TabButtonStyle = TabButtonStyle3
      Me.TPAdressen_Down.Style = TabControlStyle3
      Me.TPAdressen_Down.TabIndex = 0
      Me.TPAdressen_Down.Text = "Download (shop 2 büro+)"
      '
      'txtDublettenKlangdatei
      '
      Me.txtDublettenKlangdatei.Location = New System.Drawing.Point(32, 174)
      Me.txtDublettenKlangdatei.Name = "txtDublettenKlangdatei"
      Me.txtDublettenKlangdatei.Size = New System.Drawing.Size(424, 20)
      Me.txtDublettenKlangdatei.TabIndex = 18
      '
      'txtBPAdrNR_Neu_ab
      '
      Me.txtBPAdrNR_Neu_ab.Location = New System.Drawing.Point(181, 20)
      Me.txtBPAdrNR_Neu_ab.Name = "txtBPAdrNR_Neu_ab"
      Me.txtBPAdrNR_Neu_ab.Size = New System.Drawing.Size(74, 20)
      Me.txtBPAdrNR_Neu_ab.TabIndex = 18
      '
      'lblBPAdrNR_Neu_ab
      '
      Me.lblBPAdrNR_Neu_ab.AutoSize = True
      Me.lblBPAdrNR_Neu_ab.Location = New System.Drawing.Point(17, 23)
      Me.lblBPAdrNR_Neu_ab.Name = "lblBPAdrNR_Neu_ab"
      Me.lblBPAdrNR_Neu_ab.Size = New System.Drawing.Size(158, 13)
      Me.lblBPAdrNR_Neu_ab.TabIndex = 18
      Me.lblBPAdrNR_Neu_ab.Text = "Neue Adressnummer suchen ab"
      '
      'CmdDublettenMerkerLöschen
      '
      Me.CmdDublettenMerkerLöschen.Location = New System.Drawing.Point(32, 201)
      Me.CmdDublettenMerkerLöschen.Name = "CmdDublettenMerkerLöschen"
      Me.CmdDublettenMerkerLöschen.Size = New System.Drawing.Size(424, 25)
      Me.CmdDublettenMerkerLöschen.TabIndex = 14
      Me.CmdDublettenMerkerLöschen.Text = "Merker, welche Adressdublette zuzuweisen ist löschen (Klick = Erläuterung)"
      Me.CmdDublettenMerkerLöschen.UseVisualStyleBackColor = True
      '
      'chkAdrOnlyIfOrder
      '
      Me.chkAdrOnlyIfOrder.Description = Nothing
      Me.chkAdrOnlyIfOrder.Location = New System.Drawing.Point(13, 45)
      Me.chkAdrOnlyIfOrder.Name = "chkAdrOnlyIfOrder"
      Me.chkAdrOnlyIfOrder.Size = New System.Drawing.Size(466, 20)
      CheckBoxStyle8.CheckStyle = CheckSignStyle8
      CheckBoxStyle8.LabelStyle = CheckBoxLabelStyle8
      Me.chkAdrOnlyIfOrder.Style = CheckBoxStyle8
      Me.chkAdrOnlyIfOrder.TabIndex = 1
      Me.chkAdrOnlyIfOrder.Text = "Adresse nur dann im büro+ anlegen, wenn unbearbeitete Bestellungen vorliegen"
      '
      'Timer_VorschauDemoAdrNr
      '
      Me.Timer_VorschauDemoAdrNr.Interval = 300
      '
      'lblBPAnspSelFeld_RE
      '
      Me.lblBPAnspSelFeld_RE.AutoSize = True
      Me.lblBPAnspSelFeld_RE.Location = New System.Drawing.Point(14, 113)
      Me.lblBPAnspSelFeld_RE.Name = "lblBPAnspSelFeld_RE"
      Me.lblBPAnspSelFeld_RE.Size = New System.Drawing.Size(439, 13)
      Me.lblBPAnspSelFeld_RE.TabIndex = 17
      Me.lblBPAnspSelFeld_RE.Text = "Selektionsfeld des Ansprechpartners, in dem die OXID der RECHNUNGSANSCHRIFT steh" & _
    "t"
      '
      'lblBPAnspSelFeld_LI
      '
      Me.lblBPAnspSelFeld_LI.AutoSize = True
      Me.lblBPAnspSelFeld_LI.Location = New System.Drawing.Point(14, 169)
      Me.lblBPAnspSelFeld_LI.Name = "lblBPAnspSelFeld_LI"
      Me.lblBPAnspSelFeld_LI.Size = New System.Drawing.Size(407, 13)
      Me.lblBPAnspSelFeld_LI.TabIndex = 17
      Me.lblBPAnspSelFeld_LI.Text = "Selektionsfeld des Ansprechpartners, in dem die OXID der LIEFERANSCHRIFT steht"
      '
      'Timer_VorschauDemoAnsNr
      '
      Me.Timer_VorschauDemoAnsNr.Interval = 300
      '
      'Timer_VorschauDemoAspNr
      '
      Me.Timer_VorschauDemoAspNr.Interval = 300
      '
      'FrmEinstSyncAdresseAllgemein
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.AutoSize = True
      Me.BackColor = System.Drawing.Color.LightSteelBlue
      Me.ClientSize = New System.Drawing.Size(837, 584)
      Me.Controls.Add(Me.lblBPAnspSelFeld_LI)
      Me.Controls.Add(Me.lblBPAnspSelFeld_RE)
      Me.Controls.Add(Me.TC_Adressen)
      Me.Controls.Add(Me.txtBPAnspSelFeld_LI)
      Me.Controls.Add(Me.txtBPAnspSelFeld_RE)
      Me.Controls.Add(Me.ComboBPAnspSelFeld_LI)
      Me.Controls.Add(Me.ComboBPAnspSelFeld_RE)
      Me.Controls.Add(Me.PanelOben)
      Me.Name = "FrmEinstSyncAdresseAllgemein"
      Me.Text = "Allgemeine Adresseinstellungen"
      Me.PanelOben.ResumeLayout(False)
      Me.PanelOben.PerformLayout()
      CType(Me.radAdrUploadAlways, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.radAdrUploadOnce, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.radAdrUploadNever, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.ComboBPAnspSelFeld_RE, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.ComboBPAnspSelFeld_LI, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.cmdDubletten_PlaySound, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.cmdDubletten_OpenFile, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.TC_Adressen, System.ComponentModel.ISupportInitialize).EndInit()
      Me.TC_Adressen.ResumeLayout(False)
      Me.TPAdressen_UP.ResumeLayout(False)
      Me.TPAdressen_UP.PerformLayout()
      Me.TPAdressen_Down.ResumeLayout(False)
      Me.TPAdressen_Down.PerformLayout()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents PanelOben As System.Windows.Forms.Panel
   Friend WithEvents lblHeadline As System.Windows.Forms.Label
   Friend WithEvents radAdrUploadAlways As PureComponents.EntrySet.Controls.RadioButton
   Friend WithEvents radAdrUploadOnce As PureComponents.EntrySet.Controls.RadioButton
   Friend WithEvents radAdrUploadNever As PureComponents.EntrySet.Controls.RadioButton
   Friend WithEvents txtAdrUploadVorgabe As System.Windows.Forms.TextBox
   Friend WithEvents chkDublettenCheckAktiv As PureComponents.EntrySet.Controls.CheckBox
   Friend WithEvents ComboBPAnspSelFeld_LI As PureComponents.EntrySet.Controls.ComboBox
   Friend WithEvents ComboBPAnspSelFeld_RE As PureComponents.EntrySet.Controls.ComboBox
   Friend WithEvents txtBPAnspSelFeld_LI As System.Windows.Forms.TextBox
   Friend WithEvents txtBPAnspSelFeld_RE As System.Windows.Forms.TextBox
   Friend WithEvents cmdDubletten_PlaySound As PureComponents.EntrySet.Controls.Button
   Friend WithEvents cmdDubletten_OpenFile As PureComponents.EntrySet.Controls.Button
   Friend WithEvents chkDublettenPlaySound As PureComponents.EntrySet.Controls.CheckBox
   Friend WithEvents chkDublettenSendmail As PureComponents.EntrySet.Controls.CheckBox
   Friend WithEvents Timer_VorschauDemoAdrNr As System.Windows.Forms.Timer
   Friend WithEvents chkDublettenCheckAspEmail As PureComponents.EntrySet.Controls.CheckBox
   Friend WithEvents TC_Adressen As PureComponents.EntrySet.Controls.TabControl
   Friend WithEvents TPAdressen_Down As PureComponents.EntrySet.Controls.TabPage
   Friend WithEvents chkAdrOnlyIfOrder As PureComponents.EntrySet.Controls.CheckBox
   Friend WithEvents TPAdressen_UP As PureComponents.EntrySet.Controls.TabPage
   Friend WithEvents CmdDublettenMerkerLöschen As System.Windows.Forms.Button
   Friend WithEvents TxtAdresse_Upload_Bedingung As System.Windows.Forms.TextBox
   Friend WithEvents LblAdresse_Upload_Bedingung_Vorschau As System.Windows.Forms.Label
   Friend WithEvents LBLBPVorschauDemoAdrNr As System.Windows.Forms.Label
   Friend WithEvents lblBPAnspSelFeld_RE As System.Windows.Forms.Label
   Friend WithEvents ComboBPVorschauDemoAdrNr As System.Windows.Forms.ComboBox
   Friend WithEvents txtDublettenKlangdatei As System.Windows.Forms.TextBox
   Friend WithEvents txtBPAdrNR_Neu_ab As System.Windows.Forms.TextBox
   Friend WithEvents lblBPAdrNR_Neu_ab As System.Windows.Forms.Label
   Friend WithEvents LblAdresse_Upload_Bedingung As System.Windows.Forms.Label
   Friend WithEvents lblBPAnspSelFeld_LI As System.Windows.Forms.Label
   Friend WithEvents ComboBPVorschauDemoAspNr As System.Windows.Forms.ComboBox
   Friend WithEvents ComboBPVorschauDemoAnsNr As System.Windows.Forms.ComboBox
   Friend WithEvents lblBPVorschauDemoAspNr As System.Windows.Forms.Label
   Friend WithEvents lblBPVorschauDemoAnsNr As System.Windows.Forms.Label
   Friend WithEvents cmdLL_FX_Adresse As System.Windows.Forms.Button
   Friend WithEvents cmdLL_FX_Ansprechpartner As System.Windows.Forms.Button
   Friend WithEvents lblAnsprechpartner_Upload_Bedingung As System.Windows.Forms.Label
   Friend WithEvents LblAnsprechpartner_Upload_Bedingung_Vorschau As System.Windows.Forms.Label
   Friend WithEvents txtAnsprechpartner_Upload_Bedingung As System.Windows.Forms.TextBox
   Friend WithEvents Timer_VorschauDemoAnsNr As System.Windows.Forms.Timer
   Friend WithEvents Timer_VorschauDemoAspNr As System.Windows.Forms.Timer
End Class
